' Describes one encode job's output: the chosen format, the channel mode and per-codec quality
' values. It turns them into a file extension, a cover-art flag, a readable summary and an encoder
' argument string. FromGlobals fills an instance from the shared globals, and every other member
' reads only the instance's own fields. Out-of-range numbers are clamped or replaced by fallbacks,
' so an argument string is produced for any field values.
Option Strict On
Option Explicit On

''' <summary>
''' The encode options for one job. FromGlobals snapshots the currently selected
''' output settings from the globals so the existing picker dialogs keep working
''' unchanged - the UI writes the globals, the job carries the snapshot.
''' </summary>
Public Class EncodeOptions
    Public Format As String = "MP3"                ' WAV, MP3, MP3 VBR, M4A AAC, ...
    Public Channels As String = "Mono"             ' Mono, Stereo, Stereo (Joint)
    Public Mp3BitratePerChannel As String = "160"  ' kbps per channel (8 to 320)
    Public VbrQuality As Integer = 0               ' LAME quality, 0 best to 9 smallest
    Public AacBitrate As String = "256"            ' kbps total
    Public OpusBitrate As String = "160"           ' kbps total
    Public VorbisQuality As Integer = 6            ' libvorbis -q:a, 0 to 10
    Public FlacLevel As Integer = 5                ' compression level, 0 to 8
    Public TempoRatio As Double = 1                ' tempo ratio; 1 = off
    Public KeyShift As Double = 0                  ' semitones; 0 = off

    ''' <summary>
    ''' Copies only the format and codec fields, so TempoRatio and KeyShift keep their defaults of 1
    ''' and 0 on the returned instance.
    ''' </summary>
    Public Shared Function FromGlobals() As EncodeOptions
        Return New EncodeOptions With {
            .Format = g_outputFormatType,
            .Channels = g_outputMp3Channels,
            .Mp3BitratePerChannel = g_outputMp3Bitrate,
            .VbrQuality = g_outputMp3VbrQuality,
            .AacBitrate = g_outputAacBitrate,
            .OpusBitrate = g_outputOpusBitrate,
            .VorbisQuality = g_outputVorbisQuality,
            .FlacLevel = g_outputFlacLevel
        }
    End Function

    Public ReadOnly Property IsWav As Boolean
        Get
            Return Format = "WAV"
        End Get
    End Property

    Public ReadOnly Property IsVbr As Boolean
        Get
            Return Format = "MP3 VBR"
        End Get
    End Property

    Public ReadOnly Property IsMp3 As Boolean
        Get
            Return Format = "MP3" OrElse Format = "MP3 VBR"
        End Get
    End Property

    Public ReadOnly Property Ext As String
        Get
            Select Case Format
                Case "WAV" : Return ".wav"
                Case "M4A AAC", "M4A ALAC" : Return ".m4a"
                Case "OGG OPUS" : Return ".opus"
                Case "OGG VORBIS" : Return ".ogg"
                Case "FLAC" : Return ".flac"
                ' Any format not listed, including "MP3 VBR", lands here and gets ".mp3".
                Case Else : Return ".mp3"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' True for the formats that keep cover art (MP3, M4A, FLAC).
    ''' </summary>
    Public ReadOnly Property KeepsArt As Boolean
        Get
            Return IsMp3 OrElse Ext = ".m4a" OrElse Ext = ".flac"
        End Get
    End Property

    ''' <summary>
    ''' Collapses "Stereo (Joint)" and any other non-Mono value to "Stereo", for the formats that
    ''' have no joint-stereo mode.
    ''' </summary>
    Public ReadOnly Property PlainChannels As String
        Get
            Return If(Channels = "Mono", "Mono", "Stereo")
        End Get
    End Property

    ''' <summary>
    ''' The MP3 cases show the raw Channels value so that "Stereo (Joint)" stays visible, while the
    ''' other formats show PlainChannels.
    ''' </summary>
    Public ReadOnly Property Summary As String
        Get
            Select Case Format
                Case "WAV"
                    Return String.Format("WAV 44.1k 16-bit PCM ({0})", PlainChannels)
                Case "MP3 VBR"
                    Return String.Format("MP3 VBR -V {0} ({1})", VbrQuality, Channels)
                Case "M4A AAC"
                    Return String.Format("M4A AAC {0} kbps ({1})", AacBitrate, PlainChannels)
                Case "M4A ALAC"
                    Return String.Format("M4A ALAC lossless ({0})", PlainChannels)
                Case "OGG OPUS"
                    Return String.Format("OGG Opus {0} kbps ({1})", OpusBitrate, PlainChannels)
                Case "OGG VORBIS"
                    Return String.Format("OGG Vorbis q{0} ({1})", VorbisQuality, PlainChannels)
                Case "FLAC"
                    Return String.Format("FLAC level {0} ({1})", FlacLevel, PlainChannels)
                Case Else
                    Return String.Format("MP3 {0} kbps ({1})", Mp3TotalBitrate, Channels)
            End Select
        End Get
    End Property

    Public ReadOnly Property Mp3TotalBitrate As Integer
        Get
            Dim perChannel As Integer
            ' A bitrate that does not parse, or lies outside 8 to 320, becomes 160. For example,
            ' "192" in Stereo gives 384, and "abc" in Mono gives 160.
            If Not Integer.TryParse(Mp3BitratePerChannel, perChannel) OrElse perChannel < 8 OrElse perChannel > 320 Then
                perChannel = 160
            End If
            Return If(Channels = "Mono", perChannel, perChannel * 2)
        End Get
    End Property

    ''' <summary>
    ''' Builds the encoder arguments from the codec name, its rate or quality, and the channel
    ''' count. Each numeric setting passes through ValidBitrate, a clamp or Mp3TotalBitrate first.
    ''' For example, FlacLevel 12 is emitted as 8.
    ''' </summary>
    Public ReadOnly Property CodecArgs As String
        Get
            ' Any Channels value other than "Mono" maps to two channels. The MP3 branch ignores
            ' this and builds its own channel arguments.
            Dim channelArg As String = " -ac " & If(Channels = "Mono", "1", "2")
            Select Case Format
                Case "WAV"
                    Return "-c:a pcm_s16le -ar 44100" & channelArg
                Case "M4A AAC"
                    Return "-c:a aac -b:a " & ValidBitrate(AacBitrate, 256) & "k" & channelArg
                Case "M4A ALAC"
                    Return "-c:a alac -sample_fmt s16p" & channelArg
                Case "OGG OPUS"
                    Return "-c:a libopus -b:a " & ValidBitrate(OpusBitrate, 160) & "k" & channelArg
                Case "OGG VORBIS"
                    Return "-c:a libvorbis -q:a " & CStr(Math.Max(0, Math.Min(10, VorbisQuality))) & channelArg
                Case "FLAC"
                    Return "-c:a flac -sample_fmt s16 -compression_level " & CStr(Math.Max(0, Math.Min(8, FlacLevel))) & channelArg
                Case Else
                    Dim joint As String
                    ' Plain "Stereo" turns joint stereo off, and every other non-Mono value turns
                    ' it on. For example, MP3 with "Stereo (Joint)" and "160" yields "-c:a
                    ' libmp3lame -b:a 320k -ac 2 -joint_stereo 1".
                    Select Case Channels
                        Case "Mono" : joint = " -ac 1"
                        Case "Stereo" : joint = " -ac 2 -joint_stereo 0"
                        Case Else : joint = " -ac 2 -joint_stereo 1"
                    End Select
                    ' VBR uses the clamped 0 to 9 quality and ignores the bitrate. CBR passes the
                    ' total across all channels, not the per-channel figure.
                    Dim rate As String = If(IsVbr,
                        "-q:a " & CStr(Math.Max(0, Math.Min(9, VbrQuality))),
                        "-b:a " & CStr(Mp3TotalBitrate) & "k")
                    Return "-c:a libmp3lame " & rate & joint
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Accepts 32 to 512 kbps and otherwise returns the caller's fallback. For example, "1000" or
    ''' "" for AAC yields 256.
    ''' </summary>
    Private Shared Function ValidBitrate(text As String, fallback As Integer) As Integer
        Dim value As Integer
        If Not Integer.TryParse(text, value) OrElse value < 32 OrElse value > 512 Then
            value = fallback
        End If
        Return value
    End Function
End Class
