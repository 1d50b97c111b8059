Namespace AMPS4
    ''' <summary>
    ''' Both Tick and Print take a message and return without acting on it.
    ''' </summary>
    Public Class DebugLog
        Sub New()

        End Sub
        Public Sub Tick(ByVal message As String)
        End Sub
        Public Shared Sub Print(ByVal message As String)
        End Sub
    End Class
End Namespace
