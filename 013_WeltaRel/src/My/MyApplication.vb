Imports System.IO

Namespace My

	Partial Class MyApplication

		' Log every unhandled exception, on both the UI thread and background
		' threads, so that a crash leaves a durable trail on the client.
		Private Shared ReadOnly ErrorLogPath As String = Path.Combine(
			Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
			"WeltaRel", "WeltaRel_errors.log")

		Private Sub MyApplication_UnhandledException(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
			LogException("UI thread", e.Exception)
			' Logging happens before this dialog, so the trail survives even if the user closes
			' the application.
			Dim result As DialogResult = MessageBox.Show(
				"WeltaRel hit an unexpected error:" & vbCrLf & vbCrLf & _
				e.Exception.Message & vbCrLf & vbCrLf & _
				"Details were saved to " & ErrorLogPath & vbCrLf & vbCrLf & _
				"Keep running? Choose No to close WeltaRel.",
				"WeltaRel Error", MessageBoxButtons.YesNo, MessageBoxIcon.Error)
			' Only No ends the application; Yes keeps it running.
			e.ExitApplication = (result = DialogResult.No)
		End Sub

		Private Sub Domain_UnhandledException(sender As Object, e As UnhandledExceptionEventArgs)
			' ExceptionObject need not be an Exception, so TryCast can give Nothing, which
			' LogException writes as a placeholder.
			LogException("background thread", TryCast(e.ExceptionObject, Exception))
		End Sub

		Private Shared Sub LogException(source As String, ex As Exception)
			Try
				' AppendAllText does not create missing folders; CreateDirectory does nothing if
				' the folder already exists.
				Directory.CreateDirectory(Path.GetDirectoryName(ErrorLogPath))
				File.AppendAllText(ErrorLogPath,
					String.Format("{0:yyyy-MM-dd HH:mm:ss}  WeltaRel {1}  unhandled exception on {2}{3}{4}{3}{3}",
						DateTime.Now, Global.System.Windows.Forms.Application.ProductVersion, source, vbCrLf,
						If(ex Is Nothing, "(no exception object)", ex.ToString())))
			Catch
				' Logging must never throw - we are already dying.
			End Try
		End Sub

		Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
			' Catch every unhandled throw on every app thread and log it.
			AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Domain_UnhandledException
			' CBool reads "0" as False and any other number as True.
			bUseSplashScreen = CBool(fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Options", "Splash", "1"))
		End Sub

	End Class
End Namespace
