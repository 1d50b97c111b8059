' Turns signal files in a watched folder into player-1 commands on the main form. The constructor
' prepares the folder, clears old signals and starts a watcher, and each matching rename runs one
' action before the file is deleted.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.IO

Namespace AMPS4
Class PlaySignal
    Public Sub New()
        If Not Directory.Exists("C:\AMPS") Then Directory.CreateDirectory("C:\AMPS")
        If Not Directory.Exists("C:\AMPS\signal") Then Directory.CreateDirectory("C:\AMPS\signal")
        Dim di As New DirectoryInfo("C:\AMPS\signal")
        ' Stale signal files are cleared before watching starts.
        For Each fi As FileInfo In di.GetFiles("*.PlaySignal")
            fi.Delete()
        Next

        ' Create a new FileSystemWatcher and set its properties.
        _SignalWatcher = New FileSystemWatcher("c:\amps\signal", "*.PlaySignal")
        ' Only Renamed is handled, so a sender must rename a file into a .PlaySignal name;
        ' creating one directly does nothing.
        _SignalWatcher.NotifyFilter = NotifyFilters.FileName

        ' Add event handlers.
        AddHandler _SignalWatcher.Renamed, AddressOf OnPlaySignal

        ' Begin watching.
        _SignalWatcher.EnableRaisingEvents = True
    End Sub
    Private _SignalWatcher As System.IO.FileSystemWatcher

    ' Define the event handlers.
    Private Shared Sub OnPlaySignal(ByVal source As Object, ByVal e As System.IO.RenamedEventArgs)
        ' Names must match exactly, and an unlisted name runs no action.
        Select Case e.Name
            Case "Player1.Play.PlaySignal"
                fMain.DoPlaySong(1)
            Case "Player1.Stop.PlaySignal"
                fMain.DoStopBtn(1)
            Case "Player1.Pause.PlaySignal"
                fMain.DoPauseBtn(1)
            Case "Player1.Back.PlaySignal"
                fMain.DoBackBtn(1)
            Case "Player1.Next.PlaySignal"
                fMain.DoNextBtn(1)
            Case "Player1.AutoPlay.PlaySignal"
                ' The mode is locked before play starts.
                fMain.LockPlayer1Mode(PlayModeEnum.AutoPlay)
                fMain.DoPlaySong(1)
            Case "Player1.PlayStop.PlaySignal"
                fMain.LockPlayer1Mode(PlayModeEnum.PlayStop)
                fMain.DoPlaySong(1)

        End Select
        ' The file is deleted whether or not its name matched.
        My.Computer.FileSystem.DeleteFile(e.FullPath)
    End Sub
End Class
End Namespace
