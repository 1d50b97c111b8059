' Extends WebClient so each request it creates gets TimeoutMs, applied to the request timeout and,
' for HTTP requests, also to stream reads and writes.
Imports System.Net

Namespace AMPS4
	Public Class TimedWebClient
		Inherits WebClient
		' Timeout in millisecond. Default = 15 seconds.
		Property TimeoutMs As Integer

		Public Sub New(Optional timeoutMs As Integer = 15000)
			Me.TimeoutMs = timeoutMs
		End Sub

		Protected Overrides Function GetWebRequest(address As Uri) As WebRequest
			Dim request = MyBase.GetWebRequest(address)
			If request IsNot Nothing Then
				request.Timeout = TimeoutMs
			End If
			Dim httpRequest = TryCast(request, HttpWebRequest)
			If httpRequest IsNot Nothing Then
				httpRequest.ReadWriteTimeout = TimeoutMs
			End If
			Return request
		End Function
	End Class
End Namespace
