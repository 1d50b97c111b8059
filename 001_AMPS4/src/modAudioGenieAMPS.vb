' Maps an integer audio-format code to a display name, for example 4 to "FLAC", covering codes -1
' through 11.
Namespace AMPS4
Module modAudioGenieAMPS
    Public Function AudioFormatToText(ByVal index As Integer) As String

        Select Case index

            Case -1
                Return "Not found"
            Case 0
                Return "Unknown"
            Case 1
                Return "MP3"
            Case 2
                Return "WMA"
            Case 3
                Return "MONKEY"
            Case 4
                Return "FLAC"
            Case 5
                Return "WAV"
            Case 6
                Return "OGG VORBIS"
            Case 7
                Return "MPP"
            Case 8
                Return "AAC"
            Case 9
                Return "MP4/M4A"
            Case 10
                Return "TTA"
            Case 11
                Return "WAVPACK"
            ' Any code outside -1 to 11, such as 12 or -2, returns "Error", so an unexpected code
            ' never raises an exception here.
            Case Else
                Return "Error"
        End Select


    End Function


End Module
End Namespace
