Imports System.Threading

Module Module1
    Private sMyPath As String
    Private sTarget As String
    Private iCounter As Integer
    Private bTrigger As Boolean = False
    Private bTest As Boolean = False

    Sub Main()
        'Wait for old amps4.exe to close
        Thread.Sleep(500)

        'Set path parameters
        sMyPath = My.Application.Info.DirectoryPath
        sTarget = sMyPath & "\AMPS4.exe"

        'Look for 10 secs
        iCounter = 20
        bTest = True
        While bTest
            ' The loop stops on the first check that finds no AMPS4 process, and bTrigger then
            ' allows the restart.
            bTest = FindAMPS()
            If Not bTest Then
                bTrigger = True
            End If
            Thread.Sleep(500)
            iCounter -= 1
            ' After 20 checks 500 ms apart (about 10 s), stop looking. bTrigger stays False, so
            ' the warning is shown.
            If iCounter < 1 Then
                bTest = False
            End If
        End While

        'Check if AMPS4 load can be triggered
        If bTrigger Then
            Try
                'Restart AMPS4
                Shell(sTarget, vbNormalFocus)
            Catch ex As Exception
                MsgBox("Unable to load " & sTarget, vbOKOnly, "File Error")
            End Try
        Else
            MsgBox("AMPS4 still running", vbOKOnly, "File Error")
            End
        End If
    End Sub

    Private Function FindAMPS() As Boolean
        Dim bFound As Boolean = False
        ' ProcessName has no .exe extension, and LCase lets "AMPS4" match in any case.
        For Each processinstance As Process In Process.GetProcesses
            'Select each instance of each process
            ' Under Mono ProcessName throws for a process that ended since the list was made: it runs no more.
            Try
                If LCase(processinstance.ProcessName) = "amps4" Then
                    bFound = True
                End If
            Catch ex As InvalidOperationException
            End Try
        Next processinstance
        Return bFound
    End Function

End Module
