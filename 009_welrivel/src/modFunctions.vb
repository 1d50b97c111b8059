' Gathers a hardware signature and shared helpers. When constructed, MachineID reads a volume
' serial, the C drive size and the processor, motherboard and network adapter IDs through WMI and
' DriveInfo. It renders them as key=value lines and compares two of them with a registration
' Collection, leaving the reason for a mismatch in ErrorString. modCommon holds shared settings
' objects and a helper that writes through a temporary file. modReg reads and writes registry
' string values addressed by backslash paths, and creates missing keys on save.
Imports System.Management

Class MachineID

    ''' <summary>
    ''' Set by Verify before VerifySingle reads it.
    ''' </summary>
    Dim reg As Collection
    ''' <summary>
    ''' SortedList orders the keys, so ToString emits DriveSerial, DriveSize, MAC, MotherBoardID and
    ''' ProcessorID in that order.
    ''' </summary>
    Dim data As SortedList(Of String, String)
    ''' <summary>
    ''' Stays Nothing until a Verify check fails, then holds the message with its numbered code.
    ''' </summary>
    Public ErrorString As String = Nothing

    Public Sub New()
        data = New SortedList(Of String, String)
        data.Add("DriveSerial", GetVolumeSerial("C"))
        data.Add("DriveSize", GetDriveDataSize())
        data.Add("ProcessorID", GetProcessorId())
        data.Add("MotherBoardID", GetMotherBoardID())
        data.Add("MAC", GetMACAddress())
    End Sub

    Public Overrides Function ToString() As String
        Dim str As String = ""
        For Each key As String In data.Keys
            str = str & key & "=" & data(key) & vbCrLf
        Next
        Return str
    End Function

    ''' <summary>
    ''' Only DriveSerial (code 10) and DriveSize (code 11) are compared; the other three keys pass
    ''' through the loop unchecked, and the first failing check returns False.
    ''' </summary>
    Public Function Verify(ByVal _reg As Collection) As Boolean
        reg = _reg
        For Each key As String In data.Keys
            If key = "DriveSerial" Then
                If Not VerifySingle(key, 10) Then
                    Return False
                End If
                Continue For
            End If
            If key = "DriveSize" Then
                If Not VerifySingle(key, 11) Then
                    Return False
                End If
                Continue For
            End If
        Next
        Return True
    End Function

    Private Function VerifySingle(ByVal name As String, ByVal code As Integer) As Boolean
        ' Visual Basic Collection key lookup ignores case, so a differently cased key still counts
        ' as present.
        If Not reg.Contains(name) Then
            ErrorString = "Missing data in registration file (" & code & ")"
            Return False
        End If
        ' A stored value of another type, or text that differs from the current reading, fails
        ' with the mismatch message.
        If Not reg(name).Equals(data(name)) Then
            ErrorString = "System signature does not match registration (" & code & ")"
            Return False
        End If
        Return True
    End Function

    Private Function GetProcessorId() As String
        Dim strProcessorId As String = String.Empty
        Dim count As Integer = 0
        Try
            Dim query As New SelectQuery("Win32_processor")
            Dim search As New ManagementObjectSearcher(query)
            ' With several processors the last one listed is kept; count separates an empty
            ' result, which becomes ERROR.
            For Each info As ManagementObject In search.Get()
                strProcessorId = info("processorId").ToString()
                count += 1
            Next
        Catch ex As Exception
            ' A WMI failure shows the message and then ends the whole program through End.
            MsgBox(ex.Message, , "WMI Error")
            End
        End Try
        If count = 0 Then
            strProcessorId = "ERROR"
        End If
        Return strProcessorId
    End Function

    'Return first Mac Address found on this system
    Private Function GetMACAddress() As String
        Dim mc As ManagementClass = New ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim moc As ManagementObjectCollection = mc.GetInstances()
        Dim MACAddress As String = String.Empty
        For Each mo As ManagementObject In moc
            If (MACAddress.Equals(String.Empty)) Then
                If CBool(mo("IPEnabled")) Then MACAddress = mo("MacAddress").ToString()
                mo.Dispose()
            End If
            MACAddress = MACAddress.Replace(":", String.Empty)
        Next
        Return MACAddress
    End Function

    Private Function GetVolumeSerial(Optional ByVal strDriveLetter As String = "C") As String
        Dim strRetVal As String = ""
        Try
            ' For the default letter the path reads win32_logicaldisk.deviceid="C:"; any failure
            ' here yields hd_error.
            Dim disk As ManagementObject = New ManagementObject(String.Format("win32_logicaldisk.deviceid=""{0}:""", strDriveLetter))
            disk.Get()
            strRetVal = disk("VolumeSerialNumber").ToString
        Catch ex As Exception
            strRetVal = "hd_error"
        End Try
        Return strRetVal
    End Function

    'Return Hard Drive capacity
    Private Function GetDriveDataSize() As String
        ' The first drive whose root begins with C supplies TotalSize in bytes, turned into a
        ' string; with no such drive the value is Nothing.
        For Each drive As System.IO.DriveInfo In My.Computer.FileSystem.Drives
            If drive.RootDirectory.FullName.StartsWith("C") Then
                Return drive.TotalSize
            End If
        Next
        Return Nothing
    End Function

    Private Function GetMotherBoardID() As String
        Dim strMotherBoardID As String = String.Empty
        Try
            Dim query As SelectQuery
            query = New SelectQuery("Win32_BaseBoard")
            Dim search As New ManagementObjectSearcher(query)
            ' The last baseboard listed wins; any exception gives Error!, a different marker from
            ' the processor and disk ones.
            For Each info As ManagementObject In search.Get()
                strMotherBoardID = info("SerialNumber").ToString()
            Next
        Catch ex As Exception
            strMotherBoardID = "Error!"
        End Try
        Return strMotherBoardID
    End Function

End Class

Module modCommon

    Public iniABCS As New XMLINI
    Public iniABCSlegacy As New XMLINI
    Public sValidName As String = ""
    Public appDataFolder As String = ""
    Public sRegTxtPath As String = ""
    Public sRegTmpPath As String = ""

    ''' <summary>
    ''' Writes a file through a temporary one beside it (MyWebClient's downloads), so a write that
    ''' fails leaves the old file whole.
    ''' </summary>
    Public Sub SafeWriteFile(ByVal target As String, ByVal write As Action(Of IO.Stream), ByVal keepBackup As Boolean)
        ' The temp file sits beside the target, so File.Replace and File.Move act within one
        ' folder.
        Dim tempPath As String = target & ".tmp"
        Try
            Using fs As New IO.FileStream(tempPath, IO.FileMode.Create, IO.FileAccess.Write)
                write(fs)
            End Using
            If IO.File.Exists(target) Then
                ' With keepBackup the old content is kept as target.bak; otherwise it is dropped.
                IO.File.Replace(tempPath, target, If(keepBackup, target & ".bak", Nothing))
            Else
                IO.File.Move(tempPath, target)
            End If
        Finally
            ' After success the temp file has already been renamed away, so this only removes
            ' leftovers when writing or replacing throws, and that exception still reaches the
            ' caller.
            If IO.File.Exists(tempPath) Then IO.File.Delete(tempPath)
        End Try
    End Sub

End Module


Module modReg

    Public Enum enRegRoot
        HKEY_CURRENT_USER = Microsoft.Win32.RegistryHive.CurrentUser
        HKEY_LOCAL_MACHINE = Microsoft.Win32.RegistryHive.LocalMachine
    End Enum
    ''' <summary>
    ''' Compares names after lowercasing, so the lookup ignores case, and stops at the first match.
    ''' </summary>
    Private Function fnSubKeyExist(ByVal regKey As Microsoft.Win32.RegistryKey, ByVal strSubKey As String) As Boolean
        Dim bRet As Boolean = False
        Dim i As Integer = 0
        Dim iCount As Integer = regKey.SubKeyCount
        Do Until bRet Or i = iCount
            If regKey.GetSubKeyNames(i).ToLower = strSubKey.ToLower Then bRet = True
            i += 1
        Loop
        fnSubKeyExist = bRet
    End Function
    Private Function fnValueExist(ByVal regKey As Microsoft.Win32.RegistryKey, ByVal strValueName As String) As Boolean
        Dim bRet As Boolean = False
        Dim i As Integer = 0
        Dim iCount As Integer = regKey.ValueCount
        Do Until bRet Or i = iCount
            If regKey.GetValueNames(i).ToLower = strValueName.ToLower Then bRet = True
            i += 1
        Loop
        fnValueExist = bRet
    End Function
    ''' <summary>
    ''' Every path segment is opened read-only. Nothing is returned when a segment is missing.
    ''' </summary>
    Private Function fnGetSubKey(ByVal regKey As Microsoft.Win32.RegistryKey, ByVal strKey As String) As Microsoft.Win32.RegistryKey
        Dim regChild As Microsoft.Win32.RegistryKey
        ' Splits at the first backslash: for Software\A\B it opens Software, recurses with A\B,
        ' then closes the parent once the child is open.
        If InStr(strKey, "\") > 0 Then
            Dim regParent As Microsoft.Win32.RegistryKey = regKey.OpenSubKey(Left(strKey, InStr(strKey, "\") - 1))
            If regParent Is Nothing Then Return Nothing
            regChild = fnGetSubKey(regParent, Mid(strKey, InStr(strKey, "\") + 1))
            regParent.Close()
        Else
            regChild = regKey.OpenSubKey(strKey)
        End If
        fnGetSubKey = regChild
    End Function
    ''' <summary>
    ''' Works like fnGetSubKey but opens each segment writable and creates any that are absent, so
    ''' the returned key accepts SetValue; the caller must close it.
    ''' </summary>
    Private Function fnGetAddSubKey(ByVal regKey As Microsoft.Win32.RegistryKey, ByVal strKey As String) As Microsoft.Win32.RegistryKey
        Dim regChild As Microsoft.Win32.RegistryKey
        If InStr(strKey, "\") > 0 Then
            Dim regParent As Microsoft.Win32.RegistryKey
            If fnSubKeyExist(regKey, Left(strKey, InStr(strKey, "\") - 1)) Then
                regParent = regKey.OpenSubKey(Left(strKey, InStr(strKey, "\") - 1), True)
                regChild = fnGetAddSubKey(regParent, Mid(strKey, InStr(strKey, "\") + 1))
            Else
                regParent = regKey.CreateSubKey(Left(strKey, InStr(strKey, "\") - 1))
                regChild = fnGetAddSubKey(regParent, Mid(strKey, InStr(strKey, "\") + 1))
            End If
            regParent.Close()
        Else
            regChild = regKey.OpenSubKey(strKey)
            If regChild IsNot Nothing Then regChild.Close()
            If fnSubKeyExist(regKey, strKey) Then
                regChild = regKey.OpenSubKey(strKey, True)
            Else
                regChild = regKey.CreateSubKey(strKey)
            End If
        End If
        fnGetAddSubKey = regChild
    End Function

    ''' <summary>
    ''' A missing key, a missing value or an empty string all return strDef, since CStr of Nothing
    ''' gives an empty string.
    ''' </summary>
    Public Function fnGetRegKey(ByVal enRoot As enRegRoot, ByVal strKey As String, ByVal strItem As String, ByVal strDef As String) As String
        Dim regMain As Microsoft.Win32.RegistryKey = Nothing
        Select Case enRoot
            Case enRegRoot.HKEY_CURRENT_USER
                regMain = fnGetSubKey(Microsoft.Win32.Registry.CurrentUser, strKey)
            Case enRegRoot.HKEY_LOCAL_MACHINE
                regMain = fnGetSubKey(Microsoft.Win32.Registry.LocalMachine, strKey)
        End Select
        If regMain Is Nothing Then Return strDef
        fnGetRegKey = CStr(regMain.GetValue(strItem))
        regMain.Close()
        If fnGetRegKey = "" Then fnGetRegKey = strDef
    End Function
    ''' <summary>
    ''' Missing keys along the path are created, and the value is stored as a string.
    ''' </summary>
    Public Sub fnSaveRegKey(ByVal enRoot As enRegRoot, ByVal strKey As String, ByVal strItem As String, ByVal strVal As String)
        Dim regMain As Microsoft.Win32.RegistryKey = Nothing
        Select Case enRoot
            Case enRegRoot.HKEY_CURRENT_USER
                regMain = fnGetAddSubKey(Microsoft.Win32.Registry.CurrentUser, strKey)
            Case enRegRoot.HKEY_LOCAL_MACHINE
                regMain = fnGetAddSubKey(Microsoft.Win32.Registry.LocalMachine, strKey)
        End Select
        regMain.SetValue(strItem, strVal)
        regMain.Close()
    End Sub
End Module
