' Reads and writes settings through iniAMPS4, passing only the last backslash-separated part of
' the key.
Namespace AMPS4
Module modReg
    Function ReadSetting(sKey As String, sItem As String, sDef As String) As String

        Dim ret As String = ""
        Dim sub_Key As String = ""

        If sKey.Contains("\") Then
            ' For example "Software\AMPS4\Options" becomes "Options".
            sub_Key = sKey.Substring(sKey.LastIndexOf("\") + 1)
        Else
            sub_Key = sKey
        End If

        ret = iniAMPS4.GetSetting(sub_Key, sItem, sDef)

        ' An empty stored value also falls back to sDef.
        If ret = "" Then ret = sDef

        Return ret
    End Function

    Sub WriteSetting(sKey As String, sItem As String, sVal As String)

        Dim sub_Key As String = ""

        If sKey.Contains("\") Then
            sub_Key = sKey.Substring(sKey.LastIndexOf("\") + 1)
        Else
            sub_Key = sKey
        End If

        iniAMPS4.SaveSetting(sub_Key, sItem, sVal)

    End Sub
End Module
End Namespace
