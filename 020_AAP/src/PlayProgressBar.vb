''' <summary>
''' The designers' name for part 008's play progress bar; the control itself, with its Text1 to
''' Text3 captions, is PlayProgressBar4.
''' </summary>
Public Class PlayProgressBar
    Inherits PlayProgressBar4.PlayProgressBar4
End Class
