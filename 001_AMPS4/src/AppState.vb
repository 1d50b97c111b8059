Imports System.IO
Imports HeadStart

Namespace AMPS4
''' <summary>
''' The program's globals: the display language and its flags, the settings files, the working
''' group and the log. VB code uses the members unqualified, C# as AppState.X.
''' </summary>
Public Module AppState
    Public sDisplayLanguage As String = "ENG"
    Public bHybridLanguage As Boolean = False
    Public bHybridChoice As Boolean = False
    Public bComplexLanguage As Boolean = False
    Public bForceEnglishUI As Boolean = False
    Public bUseSplashScreen As Boolean = True
    Public bDanceDatabase As Boolean = False
    Public GroupID As Integer = 1   'Holds Group ID for working operations.
    Public iUseSsDSP As Integer = 0
    Public MetadataLevel As Integer = 0
    Public bVoiceIntro As Boolean = False
    Public bAutoMarkShowOnPlay As Boolean = False
    Public lRedMarkTicks As Long = 0
    Public bID3Capture As Boolean = False
    Public bID3Advanced As Boolean = False
    Public bID3GetType As Boolean = False
    Public sID3GetTypeValue As String = ""
    Public bCatalogUpdatesFile As Boolean = False
    Public bCatalogUpdatesDatabase As Boolean = False

    ' The program reads its root path (modReg) before its start opens the settings files, so this
    ' one is open from the first use, on the file the start opens again.
    Public iniAMPS4 As XMLINI = New XMLINI("C:\AMPS\xml\SettingsAMPS4.xml")
    Public iniLibrary As XMLINI
    Public iniMiniFx As XMLINI
    Public iniABCS As XMLINI

    ''' <summary>The library's data shows in Hebrew: the display language is Hebrew.</summary>
    Public ReadOnly Property HebrewData As Boolean
        Get
            Return sDisplayLanguage = "HEB"
        End Get
    End Property

    ''' <summary>The library's data shows in both languages: hybrid language mode (a dance database only).</summary>
    Public ReadOnly Property HybridData As Boolean
        Get
            Return bHybridLanguage
        End Get
    End Property

    ''' <summary>
    ''' Log compares these numerically, so higher values are more verbose. The names after Debug
    ''' are the other spellings the code uses, each equal to the level it means.
    ''' </summary>
    Public Enum LogLevels
        None
        Severe
        Warning
        Information
        Debug
        Zero = None
        [Error] = Severe
        Errors = Severe
        Err = Severe
        Critical = Severe
        vbLogError = Severe
        Exception = Severe
        LogError = Severe
        ErrorLog = Severe
        ProgramError = Severe
        Error_Inform = Severe
        Top = Severe
        Important = Severe
        Warn = Warning
        Info = Information
        Normal = Information
        Minimal = Information
        Detailed = Debug
        Details = Debug
        Verbose = Debug
        Timing = Debug
        Diagnostics = Debug
    End Enum

    Public Sub Log(ByVal Ex As Exception, Optional ByVal _LogLevel As LogLevels = LogLevels.Severe)
        Log(Ex.Message & vbCrLf & Ex.StackTrace, _LogLevel)
    End Sub

    Private LogLevel As LogLevels = LogLevels.Severe
    Private bLogLevelRead As Boolean = False
    Private ReadOnly LogLock As New Object
    ' The level's own name (ToString may give one of its other spellings).
    Private ReadOnly LevelNames() As String = {"None", "Severe", "Warning", "Information", "Debug"}

    ''' <summary>
    ''' A message is written to C:\AMPS\LOG\Player-yyyyMMdd.log when its level is at or below the
    ''' one in C:\AMPS\LOG\LogLevel.txt (Severe when there is none). A failed write is dropped.
    ''' </summary>
    Public Sub Log(ByVal message As String, Optional ByVal _LogLevel As LogLevels = LogLevels.Severe)
        If _LogLevel > GetLogLevel() Then Return
        SyncLock LogLock
            Try
                Directory.CreateDirectory("C:\AMPS\LOG")
                File.AppendAllText("C:\AMPS\LOG\Player-" & Date.Now.ToString("yyyyMMdd") & ".log",
                                   Date.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " " & LevelNames(_LogLevel) & " " & message & vbCrLf)
            Catch
            End Try
        End SyncLock
    End Sub

    Private Function GetLogLevel() As LogLevels
        If Not bLogLevelRead Then
            Try
                If File.Exists("C:\AMPS\LOG\LogLevel.txt") Then
                    LogLevel = CType(Integer.Parse(File.ReadAllLines("C:\AMPS\LOG\LogLevel.txt")(0)), LogLevels)
                    bLogLevelRead = True
                End If
            Catch
            End Try
        End If
        Return LogLevel
    End Function
End Module
End Namespace
