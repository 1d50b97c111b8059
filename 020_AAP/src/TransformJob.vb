Option Strict On
Option Explicit On

''' <summary>
''' One source file plus the transform settings to apply to it. OutputChannels
''' is a channels picker value.
''' </summary>
Public Class TransformJob
    ''' <summary>
    ''' These fields have no initialisers, so the doubles start at 0 and the strings at Nothing.
    ''' </summary>
    Public SourcePath As String         ' the source file
    Public PitchFactor As Double
    Public TimeStretch As Double
    Public KeyShiftSemis As Double      ' semitones
    Public OutputChannels As String
End Class
