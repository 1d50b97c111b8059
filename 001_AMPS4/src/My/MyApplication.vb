' Startup configuration for the application: the constructor sets single-instance, visual-style
' and shutdown behaviour, and the Startup handler prepares folders, launches external helpers and
' stops the process when required files are absent, loads the XML settings objects, and reads
' language options before the main form is shown. The two handlers registered first log unhandled
' exceptions: UI-thread ones go through a dialog that can quit the app, while fatal background
' ones are only logged.
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Management
Imports System.IO
Imports System.Xml
Imports System.Threading
Imports System.Windows.Forms
Imports System.Threading.Thread
Namespace My
    Partial Class MyApplication
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            ' A second launch does not start a new process; the framework hands its arguments to
            ' the running instance.
            Me.IsSingleInstance = True
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            ' The process ends when frmMain closes, even if other forms are still open.
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.AMPS4.frmMain
        End Sub


        Private Sub MyApplication_Startup(
sender As Object,
e As StartupEventArgs) Handles Me.Startup

            ' ============================================
            ' Global unhandled exception handlers
            ' ============================================
            AddHandler System.Windows.Forms.Application.ThreadException, AddressOf OnUiThreadException
            ' Covers exceptions from non-UI threads, which the ThreadException handler above never
            ' sees.
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnFatalException

            Dim BasePath As String = ""
            Dim MyPath As String = ""

            ' Every folder below is built from this setting, so it is expected to end with a
            ' backslash.
            BasePath = ReadSetting("General", "RootPath", "C:\AMPS\")

            MyPath = BasePath
            If Not My.Computer.FileSystem.DirectoryExists(MyPath) Then MkDir(MyPath)

            MyPath = BasePath & "database\"
            If Not My.Computer.FileSystem.DirectoryExists(MyPath) Then MkDir(MyPath)

            MyPath = BasePath & "database\4\"
            If Not My.Computer.FileSystem.DirectoryExists(MyPath) Then MkDir(MyPath)

            MyPath = BasePath & "xml\"
            If Not My.Computer.FileSystem.DirectoryExists(MyPath) Then MkDir(MyPath)

            Dim registFile As String = IO.Path.Combine("C:\AMPS_47", "Registration.txt")

            Dim keyFile As String = My.Application.Info.DirectoryPath & "\welrivel.exe"
            ' End in the Finally block terminates the process whether or not keyFile started, so
            ' startup never continues without Registration.txt.
            If Not IO.File.Exists(registFile) Then
                Try
                    System.Diagnostics.Process.Start(keyFile)
                Catch ex As Exception
                Finally
                    End
                End Try
            End If

            ' These paths are fixed and do not use BasePath, but the xml folder was just created
            ' under BasePath.
            iniAMPS4 = New XMLINI("C:\AMPS\xml\SettingsAMPS4.xml")
            iniLibrary = New XMLINI("C:\AMPS\xml\SettingsLibrary.xml")
            iniMiniFx = New XMLINI("C:\AMPS\xml\SettingsMiniFx.xml")
            iniABCS = New XMLINI("C:\AMPS_47\ABCS.xml")

            PrepareLiveDataFolder()

            ' With BasePath "C:\AMPS\" and a MyLibrary value of "Lib", the checked file is
            ' C:\AMPS\database\4\Lib.mdb.
            MyPath = iniLibrary.GetSetting("General/Database", "MyLibrary")
            MyPath = BasePath & "database\4\" & MyPath & ".mdb"
            If Not IO.File.Exists(MyPath) Then
                Try
                    MyPath = My.Application.Info.DirectoryPath & "\dbmngr.exe"
                    System.Diagnostics.Process.Start(MyPath)
                Catch ex As Exception
                    frmFancyMsgBox.ShowMsg("Unable to open database manager", MsgBoxStyle.OkOnly, "Fatal Database Error", Nothing)
                End Try
                End
            End If

            WriteSetting("General", "Start", Now())

            ' The setting string is converted to Boolean, so "1" gives True and "0" gives False; a
            ' non-numeric, non-boolean value would throw.
            bUseSplashScreen = ReadSetting("Options", "Splash", "1")

            bComplexLanguage = ReadSetting("Options", "MultiLanguage", "0")
            ' Hybrid mode is forced off whenever multi-language is disabled, so its stored value
            ' is ignored in that case.
            If Not bComplexLanguage Then
                sDisplayLanguage = "ENG"
                bHybridLanguage = False
            Else
                sDisplayLanguage = ReadSetting("Options", "Language", "ENG")
                bHybridLanguage = ReadSetting("Options", "Hybrid", "0")
            End If

            LoadTranslations(Path.Combine(My.Application.Info.DirectoryPath, "heb-txt.csv"))

            ' The first argument is the executable path, and the test is case-insensitive, so
            ' "/ENGLISH" also matches.
            For Each cmd As String In System.Environment.GetCommandLineArgs()
                If cmd.ToLower = "/english" Then
                    bForceEnglishUI = True
                    Exit For
                End If
            Next cmd

        End Sub

        ''' <summary>
        ''' Handles any unhandled exception that occurs on the UI thread.
        ''' PREVENTS the default Windows crash dialog from appearing.
        ''' Shows the standard ThreadExceptionDialog with the full error info.
        ''' 
        ''' This catches nearly everything because most code in the app runs
        ''' on the main thread (forms, controls, timers that invoke on UI, etc.).
        ''' </summary>
        Private Sub OnUiThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
            ' Log the error before showing the dialog
            Log("Unhandled exception: " & e.Exception.ToString(), LogLevels.Severe)

            ' Show the standard .NET exception dialog
            ' Abort = close the app (user chose to quit)
            Dim dr As DialogResult
            ' Using disposes the dialog once it closes; only its result is kept.
            Using tedg As New ThreadExceptionDialog(e.Exception)
                dr = tedg.ShowDialog()
            End Using

            ' Any other result, such as Continue, simply returns and leaves the app running after
            ' the exception.
            If dr = DialogResult.Abort Then
                Log("Unhandled exception: user chose Quit", LogLevels.Severe)
                Try
                    ' The shutdown is wrapped in its own Try so a failure there is logged and the
                    ' exits below still run.
                    If fMain IsNot Nothing AndAlso Not fMain.IsDisposed Then
                        fMain.DoShutdown()
                    End If
                Catch ex As Exception
                    Log("Unhandled exception: shutdown after Quit failed: " & ex.ToString(), LogLevels.Severe)
                End Try
                System.Windows.Forms.Application.Exit()
                ' Environment.Exit ends the process even if Application.Exit leaves threads or
                ' message loops alive.
                Environment.Exit(0)
            End If
        End Sub

        ''' <summary>
        ''' Handles truly fatal/terminating exceptions on background threads.
        ''' This fires when .NET considers the exception unrecoverable.
        ''' We log everything we can before the process exits.
        ''' </summary>
        Private Sub OnFatalException(ByVal sender As Object,
                                      ByVal e As System.UnhandledExceptionEventArgs)
            ' Only logs; when IsTerminating is True the runtime still ends the process after this
            ' returns.
            Log("Fatal unhandled exception (terminating=" & e.IsTerminating &
                "): " & e.ExceptionObject.ToString(), LogLevels.Severe)
        End Sub


    End Class
End Namespace
