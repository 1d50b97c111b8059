' Creates the fixed C:\AMPS folder tree on demand and holds the path of its local XML folder for
' loading documents.
Imports System.IO.File
Module Module1
Public sDocLoadPath As String = "C:\AMPS\xml\local\"
    Public Sub CheckPaths()
        Dim sBase As String = "C:\AMPS\"
        CheckMakePath(sBase)
        CheckMakePath(sBase & "xml\")
        CheckMakePath(sBase & "xml\local\")
        CheckMakePath(sBase & "xml\cache\")
    End Sub
    Public Sub CheckMakePath(ByVal sPath As String)
        ' Existing folders are left alone; only missing ones are created.
        If Not My.Computer.FileSystem.DirectoryExists(sPath) Then
            MkDir(sPath)
        End If
    End Sub
    Public Class WORD
        Public Property V1() As String
        Public Property V2() As String
    End Class
End Module
