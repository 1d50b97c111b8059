Public Module modCommon

    ''' <summary>
    ''' Find a bundled FFMPEG tool: in the ffmpeg folder next to the app, next to the app itself, or in C:\Tools\ffmpeg.
    ''' If none exists yet, return where it would be in the app's ffmpeg folder.
    ''' </summary>
    Public Function FfmpegToolPath(ByVal exeName As String) As String
        Dim baseDir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim candidates As String() = {
            System.IO.Path.Combine(baseDir, "ffmpeg", exeName),
            System.IO.Path.Combine(baseDir, exeName),
            System.IO.Path.Combine("C:\Tools\ffmpeg", exeName)}
        For Each c As String In candidates
            ' The first existing candidate wins, so a copy in the ffmpeg folder hides one beside
            ' the exe or under C:\Tools\ffmpeg.
            If System.IO.File.Exists(c) Then Return c
        Next
        ' This path may not exist, so callers still have to check before starting the tool.
        Return System.IO.Path.Combine(baseDir, "ffmpeg", exeName)
    End Function

    ' App defaults
    Public g_transformChannels As String = "Copy"
    Public g_pitchFactor As Double = 1.0
    Public g_speedFactor As Double = 1.0
    Public g_timeStretch As Integer = 100
    Public g_keyShiftSemis As Double = 0
    Public g_keyMacroIndex As Integer = 12
    ' Output format for the join/write step: "MP3" by default
    Public g_outputFormatType As String = "MP3"
    ''' <summary>
    ''' These output values match the AppSettings defaults, so change both together.
    ''' </summary>
    Public g_outputMp3VbrQuality As Integer = 0
    Public g_outputMp3Bitrate As String = "160"   ' CBR rate (kbps)
    Public g_outputMp3Channels As String = "Mono"
    Public g_outputAacBitrate As String = "256"
    Public g_outputOpusBitrate As String = "160"  ' kbps
    Public g_outputVorbisQuality As Integer = 6   ' -q:a 0-10 (VBR)
    Public g_outputFlacLevel As Integer = 5       ' -compression_level 0-8 (FLAC is lossless)

End Module
