Imports System.IO

Namespace AMPS4.MP3Gain
    ''' <summary>
    ''' Analysis result with fields useful to callers.
    ''' </summary>
    Public Class AnalysisResult
        Public Property TrackGain As Double
        Public Property TrackPeak As Double
        Public Property MaxNoClipGain As Integer
        Public Property HasTags As Boolean
        Public Property HasUndo As Boolean
        Public Property UndoLeft As Integer
        Public Property UndoRight As Integer
    End Class

    ''' <summary>
    ''' Wraps the MP3Gain DLL for analysis and gain application.
    ''' </summary>
    Public Class Mp3GainEngine
        Implements IDisposable

        Private _initialized As Boolean = False

        ''' <summary>The native engine started (MP3G_Init succeeded).</summary>
        Public ReadOnly Property Initialized As Boolean
            Get
                Return _initialized
            End Get
        End Property

        ''' <summary>
        ''' A failed init does not throw here; each public method checks _initialized and throws
        ''' instead, so the object can exist without a usable engine.
        ''' </summary>
        Public Sub New()
            Dim result = NativeMethods.MP3G_Init()
            If result = 0 Then
                _initialized = True
            End If
        End Sub

        ''' <summary>
        ''' Returns the last native error message from the MP3Gain engine.
        ''' </summary>
        Public Function GetLastErrorMessage() As String
            Dim sb As New System.Text.StringBuilder(2048)
            NativeMethods.MP3G_GetLastError(sb, sb.Capacity)
            Dim s = sb.ToString()
            Return If(String.IsNullOrEmpty(s), "Unknown native error", s)
        End Function

        ''' <summary>
        ''' Returns file path unchanged if the system ANSI code page can represent it.
        ''' Falls back to 8.3 short path when characters are unmappable.
        ''' Throws if the filename cannot be represented even as a short path.
        ''' </summary>
        Private Shared Function AnsiSafePath(ByVal filePath As String) As String
            Dim enc = System.Text.Encoding.Default
            ' Round-trips the path through the system ANSI code page; a character the code page
            ' cannot map comes back changed, so inequality marks a path that does not survive ANSI
            ' conversion.
            Dim ansi = enc.GetString(enc.GetBytes(filePath))
            If ansi = filePath Then Return filePath
            ' Fallback: try 8.3 short path via Win32
            Dim buf As New System.Text.StringBuilder(1024)
            Dim n = GetShortPathNameW(filePath, buf, buf.Capacity)
            ' When the buffer is too small the call returns the size it needs, including the
            ' terminating null, so the buffer is grown and the call repeated.
            If n > buf.Capacity Then buf.Capacity = n : n = GetShortPathNameW(filePath, buf, buf.Capacity)
            Dim shortPath As String = If(n > 0, buf.ToString(), "")
            If shortPath.Length > 0 Then
                Dim shortAnsi = enc.GetString(enc.GetBytes(shortPath))
                If shortAnsi = shortPath Then Return shortPath
            End If
            Throw New Exception("The file name has characters MP3Gain can't open, and the drive has no short (8.3) names to use instead: " & filePath)
        End Function

        <System.Runtime.InteropServices.DllImport("kernel32.dll", SetLastError:=True, CharSet:=System.Runtime.InteropServices.CharSet.Unicode)>
        Private Shared Function GetShortPathNameW(ByVal longPath As String, ByVal shortPath As System.Text.StringBuilder, ByVal bufferLength As Integer) As Integer
        End Function

        ''' <summary>
        ''' Default target loudness in dB.
        ''' </summary>
        Public Const DefaultTargetDb As Double = 89.0

        ''' <summary>
        ''' Analyze a file and return the track gain and clipping info.
        ''' Also reads existing tags to check for UndoInfo and TrackGain.
        ''' </summary>
        Public Function AnalyzeFile(ByVal filePath As String, Optional ByVal ignoreTags As Boolean = False, Optional ByVal recalcTags As Boolean = False) As AnalysisResult
            If Not _initialized Then Throw New Exception("MP3Gain engine not initialized.")

            filePath = AnsiSafePath(filePath)

            ' Analyze
            Dim nativeResult As New NativeMethods.MP3G_AnalysisResult()
            Dim errCode = NativeMethods.MP3G_AnalyzeFile(filePath, nativeResult, If(ignoreTags, 1, 0), If(recalcTags, 1, 0))

            If errCode <> 0 Then
                Throw New Exception("Analysis failed: " & GetLastErrorMessage())
            End If

            ' Read existing tags for UndoInfo / TrackGain presence
            Dim tagInfo As New NativeMethods.MP3G_TagInfo()
            NativeMethods.MP3G_ReadTags(filePath, tagInfo)

            Return New AnalysisResult() With {
                .TrackGain = nativeResult.TrackGain,
                .TrackPeak = nativeResult.TrackPeak,
                .MaxNoClipGain = nativeResult.MaxNoClipGain,
                .HasTags = tagInfo.HaveTrackGain <> 0,
                .HasUndo = tagInfo.HaveUndo <> 0,
                .UndoLeft = tagInfo.UndoLeft,
                .UndoRight = tagInfo.UndoRight
            }
        End Function

        ''' <summary>
        ''' Apply track gain to an MP3 file: read existing tags, modify fields we need, write.
        ''' </summary>
        Public Function ApplyTrackGain(ByVal filePath As String, ByVal targetDb As Double, Optional ByVal preserveTimestamp As Boolean = True) As Double
            If Not _initialized Then Throw New Exception("MP3Gain engine not initialized.")

            filePath = AnsiSafePath(filePath)

            ' Step 1: re-analyze
            Dim nativeResult As New NativeMethods.MP3G_AnalysisResult()
            ' Always analyzes with recalcTags set, whatever flags the caller used with
            ' AnalyzeFile.
            If NativeMethods.MP3G_AnalyzeFile(filePath, nativeResult, 0, 1) <> 0 Then
                Throw New Exception("Failed to analyze before applying gain: " & GetLastErrorMessage())
            End If

            ' Step 2: re-read tags
            Dim tagInfo As New NativeMethods.MP3G_TagInfo()
            NativeMethods.MP3G_ReadTags(filePath, tagInfo)

            ' Step 3: calculate gain steps, using actual trackGain from analysis
            Dim sourceGain As Double = targetDb - DefaultTargetDb + nativeResult.TrackGain
            ' Each step is 1.5 dB; CInt rounds to nearest with ties to even, so 4.0 dB gives 2.67,
            ' which is 3 steps, and 3.75 dB gives 2.5, which is 2 steps.
            Dim steps As Integer = CInt(sourceGain / 1.5)

            ' Safety: if steps is positive and exceeds maxNoClipGain, cap it
            If steps > 0 AndAlso steps > nativeResult.MaxNoClipGain Then
                steps = Math.Max(0, nativeResult.MaxNoClipGain)
            End If

            If NativeMethods.MP3G_ApplyGain(filePath, steps, If(preserveTimestamp, 1, 0)) <> 0 Then
                Throw New Exception("Failed to apply track gain: " & GetLastErrorMessage())
            End If

            ' Apply same step to gain and peak
            nativeResult.TrackGain -= steps * 1.5
            nativeResult.TrackPeak *= Math.Pow(10.0, (steps * 1.5) / 20.0)

            ' Step 4: update undo info
            tagInfo.HaveUndo = 1
            ' Undo values accumulate across runs: a file already holding 2 that receives 3 more
            ' steps is tagged with 5.
            tagInfo.UndoLeft += steps
            tagInfo.UndoRight += steps

            ' Step 5: write tags
            If NativeMethods.MP3G_WriteTags(
                filePath, nativeResult, targetDb,
                tagInfo.HaveUndo, tagInfo.UndoLeft, tagInfo.UndoRight,
                If(preserveTimestamp, 1, 0)) <> 0 Then
                Throw New Exception("Failed to write tags: " & GetLastErrorMessage())
            End If

            ' Returns the dB left unapplied by rounding or the clip cap; 4.0 dB with 3 steps
            ' returns -0.5.
            Return (sourceGain - steps * 1.5)
        End Function

        ''' <summary>
        ''' Shutdown errors are swallowed and the flag cleared, so repeated Dispose calls reach the
        ''' native shutdown at most once.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            If _initialized Then
                Try
                    NativeMethods.MP3G_Shutdown()
                Catch
                End Try
                _initialized = False
            End If
        End Sub
    End Class

End Namespace
