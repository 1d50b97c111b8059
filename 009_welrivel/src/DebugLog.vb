''' <summary>
''' Both members discard their messages.
''' </summary>
Public Class DebugLog ' This is a substitute for the real debugLog
    Public Sub Tick(ByVal message As String)
    End Sub
    ''' <summary>
    ''' Produces no output, so calls elsewhere cost nothing.
    ''' </summary>
    Public Shared Sub Print(ByVal message As String)
    End Sub
End Class
