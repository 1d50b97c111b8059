' Gathers identifying values of this machine into a sorted list when constructed: the C volume
' serial, the C drive total size and the processor ID. Verify stores a registration collection for
' VerifySingle, which compares one value by name and records the reason for any mismatch in
' ErrorString. ToString renders the same values as name=value lines in key order.
Imports System.Management
Namespace AMPS4
	Friend Class MachineID
		Private reg As Collection
		Private data As SortedList(Of String, String)

		Public ErrorString As String = Nothing

		Public Sub New()
			data = New SortedList(Of String, String)

			data.Add("DriveSerial", GetVolumeSerial("C"))
			data.Add("DriveSize", GetDriveDataSize())
			data.Add("ProcessorID", GetProcessorId())
		End Sub

		Public Overrides Function ToString() as string
			dim k as string=""
			for each key as string in data.keys
				k &= key & "=" & data(key) & ControlChars.NewLine
			next
			return k 
		End Function
		Public Function Verify(_reg As Collection) As Boolean
			reg = _reg
			' Limit gains one per match and loses one per miss, so with three values at least two
			' must match: two matches and one miss give 1 and pass, while one match and two misses
			' give -1 and fail.
			Dim Limit As Integer = 0
			For Each key As String In data.Keys
				If Not VerifySingle(key) Then
					Limit = Limit - 1

				Else
					Limit = Limit + 1
				End If
			Next
			If Limit < 1 Then
				Return False
			End If

			Return True
		End Function
		Private Function VerifySingle(name As String) As Boolean
			If Not reg.Contains(name) Then
				' Each failure overwrites ErrorString, so only the last failing key's message
				' remains.
				ErrorString = "Could not locate " & name & " during Registration Verification"
				Return False
			End If
			If Not reg.Item(name).Equals(data(name)) Then
				ErrorString = "Registration does not match this computer"
				Return False
			End If
			Return True
		End Function


		Private Function GetProcessorId() As String
			Dim results As String = String.Empty
			Dim count As Integer = 0
			Try
				Dim selectQuery = New SelectQuery("Win32_processor")
				Dim searcher = New ManagementObjectSearcher(selectQuery)

				For Each obj As ManagementObject In searcher.Get()

					' With several processors, the loop keeps the last one's ID.
					results = obj.Item("processorId").ToString
					count = count + 1
				Next

			Catch ex As Exception

				' Any exception, even after some IDs were read, resets count, so the result
				' becomes ERROR.
				count = 0
			End Try
			If count = 0 Then
				results = "ERROR"
			End If
			Return results

		End Function

		Private Function GetMACAddress() As String
			Dim mc As New ManagementClass("Win32_NetworkAdapterConfiguration")
			Dim moc As ManagementObjectCollection = mc.GetInstances()
			Dim MacAddress__1 As String = String.Empty
			For Each mo As ManagementObject In moc

				' Only the first IP-enabled adapter's address is kept, and its colons are then
				' stripped.
				If MacAddress__1.Equals(String.Empty) Then
					If mo("IPEnabled") Then
						MacAddress__1 = mo("MacAddress").ToString()
					End If
					mo.Dispose()
				End If

				MacAddress__1 = MacAddress__1.Replace(":", String.Empty)
			Next

			Return MacAddress__1
		End Function

		Private Function GetVolumeSerial(Optional ByVal strDriveLetter As String = "C") As String
			Dim disk As New ManagementObject(String.Format("win32_logicaldisk.deviceid=""{0}:""", strDriveLetter))
			disk.[Get]()
			Return disk("VolumeSerialNumber").ToString()
		End Function
		Private Function GetDriveDataSize() As String
			For Each drive As System.IO.DriveInfo In My.Computer.FileSystem.Drives
				If drive.RootDirectory.FullName.StartsWith("C") Then
					' TotalSize is returned as its decimal string; Nothing is returned when no
					' drive root starts with C.
					Return drive.TotalSize
				End If
			Next
			Return Nothing
		End Function
		Private Function GetMotherBoardID() As String

			Dim mbInfo As String = String.Empty
			Dim query As New SelectQuery("Win32_BaseBoard")
			Dim search As New ManagementObjectSearcher(query)
			For Each info As ManagementObject In search.Get()


				' Keeps the serial of the last base board listed.
				mbInfo = info("SerialNumber").ToString()

			Next

			Return mbInfo


		End Function
	End Class

End Namespace
