' Sets up the folder tree under the root, then opens the library and program settings stores as
' shared module fields. These fields stay Nothing until InitializeSettings runs. If the library
' store has no database name, it is given one and written to disk.
Imports System.IO

Module Common
    Public Const AMPS_ROOT As String = "C:\AMPS\"
    Public Const SETTINGS_LIBRARY_PATH = "C:\AMPS\xml\SettingsLibrary.xml"
    Public Const SETTINGS_AMPS4_PATH = "C:\AMPS\xml\SettingsAMPS4.xml"

    'Initialize global objects()
    Public iniLibrary As XMLINI
    Public iniSettings As XMLINI
    Public sLang As String = "EN"

    Public Sub InitializeSettings()
        If Not Directory.Exists(AMPS_ROOT) Then
            Directory.CreateDirectory(AMPS_ROOT)
        End If

        ' The xml folder must exist before Commit below writes the library file into it.
        If Not Directory.Exists("C:\AMPS\xml\") Then
            Directory.CreateDirectory("C:\AMPS\xml\")
        End If

        If Not Directory.Exists("C:\AMPS\database\4\") Then
            Directory.CreateDirectory("C:\AMPS\database\4\")
        End If
        iniLibrary = New XMLINI(SETTINGS_LIBRARY_PATH)
        iniSettings = New XMLINI(SETTINGS_AMPS4_PATH)
        'check on database
        If iniLibrary.GetSetting("General", "Database", "") = "" Then
            iniLibrary.SaveSetting("General", "Database", "MyLibrary")
            iniLibrary.Commit()
        End If
    End Sub

End Module
