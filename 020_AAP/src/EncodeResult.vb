Option Strict On
Option Explicit On

''' <summary>
''' The outcome of one encode: Ok true on success, Cancelled true when the
''' encode was stopped rather than failing. Warning carries a non-error notice
''' that the caller may show even though the encode succeeded.
''' </summary>
Public Class EncodeResult
    Public Ok As Boolean
    Public Cancelled As Boolean
    ''' <summary>
    ''' The three text fields start empty, not Nothing, until a caller assigns them.
    ''' </summary>
    Public ErrorText As String = ""
    Public Warning As String = ""
    Public Info As String = ""
End Class
