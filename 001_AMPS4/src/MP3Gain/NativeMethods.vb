Imports System.Runtime.InteropServices

Namespace AMPS4.MP3Gain
    ''' <summary>
    ''' Entry points of the native MP3Gain library (mp3gain), as Mp3GainEngine calls them. Each
    ''' returns 0 on success; the message of a failure is read with MP3G_GetLastError.
    ''' </summary>
    Friend NotInheritable Class NativeMethods
        ''' <summary>
        ''' The name has no extension, so the runtime's loader finds the library for each platform,
        ''' adding the usual prefix or suffix when it first looks for the file at the first call.
        ''' </summary>
        Private Const DllName As String = "mp3gain"

        ''' <summary>
        ''' Sequential layout keeps the three fields in their declared order to match the native
        ''' struct; passed ByRef, the native side gets its address and fills it in place.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)>
        Public Structure MP3G_AnalysisResult
            Public TrackGain As Double
            Public TrackPeak As Double
            Public MaxNoClipGain As Integer
        End Structure

        ''' <summary>
        ''' Four 32-bit integers in declared order, filled in place by MP3G_ReadTags through its
        ''' ByRef parameter.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)>
        Public Structure MP3G_TagInfo
            Public HaveTrackGain As Integer
            Public HaveUndo As Integer
            Public UndoLeft As Integer
            Public UndoRight As Integer
        End Structure

        ''' <summary>
        ''' There is no CharSet here or on MP3G_Shutdown, since neither passes a string.
        ''' </summary>
        <DllImport(DllName, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function MP3G_Init() As Integer
        End Function

        ''' <summary>
        ''' The StringBuilder's capacity is the buffer the native side writes the message into, so
        ''' it needs at least bufferLength characters before the call.
        ''' </summary>
        <DllImport(DllName, CallingConvention:=CallingConvention.Cdecl, CharSet:=CharSet.Ansi)>
        Public Shared Function MP3G_GetLastError(ByVal buffer As System.Text.StringBuilder, ByVal bufferLength As Integer) As Integer
        End Function

        ''' <summary>
        ''' CharSet.Ansi sends each path through the system's ANSI code page, here and in every
        ''' later entry point that takes a filePath.
        ''' </summary>
        <DllImport(DllName, CallingConvention:=CallingConvention.Cdecl, CharSet:=CharSet.Ansi)>
        Public Shared Function MP3G_AnalyzeFile(ByVal filePath As String, ByRef result As MP3G_AnalysisResult, ByVal ignoreTags As Integer, ByVal recalcTags As Integer) As Integer
        End Function

        <DllImport(DllName, CallingConvention:=CallingConvention.Cdecl, CharSet:=CharSet.Ansi)>
        Public Shared Function MP3G_ReadTags(ByVal filePath As String, ByRef tags As MP3G_TagInfo) As Integer
        End Function

        <DllImport(DllName, CallingConvention:=CallingConvention.Cdecl, CharSet:=CharSet.Ansi)>
        Public Shared Function MP3G_ApplyGain(ByVal filePath As String, ByVal gainSteps As Integer, ByVal preserveTimestamp As Integer) As Integer
        End Function

        <DllImport(DllName, CallingConvention:=CallingConvention.Cdecl, CharSet:=CharSet.Ansi)>
        Public Shared Function MP3G_WriteTags(ByVal filePath As String, ByRef result As MP3G_AnalysisResult, ByVal targetDb As Double,
                                              ByVal haveUndo As Integer, ByVal undoLeft As Integer, ByVal undoRight As Integer,
                                              ByVal preserveTimestamp As Integer) As Integer
        End Function

        <DllImport(DllName, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function MP3G_Shutdown() As Integer
        End Function
    End Class
End Namespace
