' Reads and writes string values under HKEY_CURRENT_USER or HKEY_LOCAL_MACHINE, given a
' backslash-separated key path. fnGetRegKey opens the path read-only through fnGetSubKey and
' returns a default when nothing usable is found. fnSaveRegKey walks the path through
' fnGetAddSubKey, which creates missing segments and opens the last one writable, then stores the
' value. Parent keys are closed as the walk proceeds, and the final key is closed by the public
' method that opened it.
Imports System.Text, Microsoft.Win32

Namespace BELVEDOR
Module modReg

    ''' <summary>
    ''' Compares names case-insensitively and stops at the first match or after SubKeyCount names.
    ''' </summary>
    Private Function fnSubKeyExist(ByVal regKey As RegistryKey, ByVal strSubKey As String) As Boolean
        Dim myCount As Integer
        Dim myExist As Boolean
        Dim myMax As Integer

        myExist = False
        myMax = regKey.SubKeyCount
        While myExist = False And myCount <> myMax
            If regKey.GetSubKeyNames(myCount).ToLower = strSubKey.ToLower Then myExist = True
            myCount += 1
        End While
        Return (myExist)
    End Function

    ''' <summary>
    ''' Same case-insensitive scan as fnSubKeyExist, but over the key's value names.
    ''' </summary>
    Private Function fnValueExist(ByVal regKey As RegistryKey, ByVal strValueName As String) As Boolean
        Dim myCount As Integer
        Dim myExist As Boolean
        Dim myMax As Integer

        myExist = False
        myMax = regKey.ValueCount
        While myExist = False And myCount <> myMax
            If regKey.GetValueNames(myCount).ToLower = strValueName.ToLower Then myExist = True
            myCount += 1
        End While
        Return (myExist)
    End Function

    ''' <summary>
    ''' Opens the first path segment read-only, then the rest of the path under it, also read-only.
    ''' Returns Nothing when any segment of "A\B\C" is missing.
    ''' </summary>
    Private Function fnGetSubKey(ByVal regKey As RegistryKey, ByVal strKey As String) As RegistryKey
        Dim myRegKey As RegistryKey

        If InStr(strKey, "\") > 0 Then
            myRegKey = regKey.OpenSubKey(Microsoft.VisualBasic.Left(strKey, InStr(strKey, "\") - 1))
            If myRegKey IsNot Nothing Then
                Dim myParent As RegistryKey = myRegKey
                ' Everything after the first backslash goes to OpenSubKey in one call, so deeper
                ' segments such as "B\C" are resolved there. The parent is closed only after the
                ' child handle is obtained.
                myRegKey = myParent.OpenSubKey(Microsoft.VisualBasic.Mid(strKey, InStr(strKey, "\") + 1))
                myParent.Close()
            End If
        Else : myRegKey = regKey.OpenSubKey(strKey)
        End If
        Return (myRegKey)
    End Function

    ''' <summary>
    ''' Recursive: for "A\B\C" it opens or creates A writable, recurses with "B\C", then with "C".
    ''' The last segment is returned writable and must be closed by the caller.
    ''' </summary>
    Private Function fnGetAddSubKey(ByVal regKey As RegistryKey, ByVal strKey As String) As RegistryKey
        Dim myRegKey As RegistryKey
        Dim myParent As RegistryKey

        If InStr(strKey, "\") > 0 Then
            If fnSubKeyExist(regKey, Microsoft.VisualBasic.Left(strKey, InStr(strKey, "\") - 1)) Then
                myParent = regKey.OpenSubKey(Microsoft.VisualBasic.Left(strKey, InStr(strKey, "\") - 1), True)
                myRegKey = fnGetAddSubKey(myParent, Microsoft.VisualBasic.Mid(strKey, InStr(strKey, "\") + 1))
                myParent.Close()
            Else
                myParent = regKey.CreateSubKey(Microsoft.VisualBasic.Left(strKey, InStr(strKey, "\") - 1))
                myRegKey = fnGetAddSubKey(myParent, Microsoft.VisualBasic.Mid(strKey, InStr(strKey, "\") + 1))
                myParent.Close()
            End If
        Else
            myRegKey = regKey.OpenSubKey(strKey)
            If myRegKey IsNot Nothing Then myRegKey.Close()
            ' An existing final segment is opened writable; a missing one is created.
            If fnSubKeyExist(regKey, strKey) Then
                myRegKey = regKey.OpenSubKey(strKey, True)
            Else : myRegKey = regKey.CreateSubKey(strKey)
            End If
        End If
        Return (myRegKey)
    End Function

    ''' <summary>
    ''' Used only to choose between Registry.CurrentUser and Registry.LocalMachine.
    ''' </summary>
    Public Enum enRegRoot
        HKEY_CURRENT_USER = &H80000001
        HKEY_LOCAL_MACHINE = &H80000002
    End Enum

    Public Function fnGetRegKey(ByVal enRoot As enRegRoot,
                           ByVal strKey As String,
                           ByVal strItem As String,
                           ByVal strDef As String) As String
        Dim myRegKey As RegistryKey = Nothing

        Select Case enRoot
            Case enRegRoot.HKEY_CURRENT_USER
                myRegKey = fnGetSubKey(Registry.CurrentUser, strKey)
            Case enRegRoot.HKEY_LOCAL_MACHINE
                myRegKey = fnGetSubKey(Registry.LocalMachine, strKey)
        End Select

        If myRegKey IsNot Nothing Then
            ' CStr of a missing value yields an empty string, which the next check turns into
            ' strDef.
            fnGetRegKey = CStr(myRegKey.GetValue(strItem))
            myRegKey.Close()
        End If
        ' A missing key, a missing value or a stored empty string all return strDef; e.g. reading
        ' "Dev" under absent key "X\Y" with default "0" returns "0".
        If fnGetRegKey = "" Then fnGetRegKey = strDef
    End Function

    Public Sub fnSaveRegKey(ByVal enRoot As enRegRoot,
                            ByVal strKey As String,
                            ByVal strItem As String,
                            ByVal strVal As String)

        Dim myRegKey As RegistryKey = Nothing

        Select Case enRoot
            Case enRegRoot.HKEY_CURRENT_USER
                myRegKey = fnGetAddSubKey(Registry.CurrentUser, strKey)
            Case enRegRoot.HKEY_LOCAL_MACHINE
                myRegKey = fnGetAddSubKey(Registry.LocalMachine, strKey)
        End Select

        ' The value is written as a string, matching what fnGetRegKey reads back with CStr.
        myRegKey.SetValue(strItem, strVal)
        myRegKey.Close()
    End Sub
End Module
End Namespace
