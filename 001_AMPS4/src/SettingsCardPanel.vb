' Draws a panel as a rounded card. The area outside the outline shows the parent's background
' colour, the inside is filled with BackColor, and an optional border is traced along the same
' outline. CornerRadius, BorderColor and BorderThickness control its shape and border.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Namespace AMPS4
Public Class SettingsCardPanel
    Inherits Panel

    Public Property CornerRadius As Integer = 8
    Public Property BorderColor As Color = Color.FromArgb(229, 229, 229)
    Public Property BorderThickness As Integer = 1

    Public Sub New()

        ' Enable double buffering
        Me.DoubleBuffered = True
        ' UserPaint and AllPaintingInWmPaint send all drawing through OnPaintBackground and
        ' OnPaint. ResizeRedraw repaints the whole card on resize, so the corners follow the new
        ' size.
        Me.SetStyle(ControlStyles.UserPaint Or
                   ControlStyles.ResizeRedraw Or
                   ControlStyles.AllPaintingInWmPaint Or
                   ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Using path As New GraphicsPath()
            Dim bounds As Rectangle = Me.ClientRectangle
            ' Shrinking by one pixel keeps the right and bottom edges of the path inside the
            ' client area, so the border is not clipped.
            bounds.Width -= 1
            bounds.Height -= 1


            If bounds.Width <= 0 OrElse bounds.Height <= 0 Then
                Return
            End If

            ' Arcs take a bounding box, so its side is twice the radius: a radius of 8 gives a
            ' 16x16 box at each corner.
            Dim cornerSize As Integer = CornerRadius * 2


            ' A zero or negative radius falls back to square corners.
            If cornerSize <= 0 Then
                path.AddRectangle(bounds)
            Else
                path.AddArc(bounds.X, bounds.Y, cornerSize, cornerSize, 180, 90)               ' Top left
                path.AddArc(bounds.X + bounds.Width - cornerSize, bounds.Y, cornerSize, cornerSize, 270, 90) ' Top right
                path.AddArc(bounds.X + bounds.Width - cornerSize, bounds.Y + bounds.Height - cornerSize, cornerSize, cornerSize, 0, 90) ' Bottom right
                path.AddArc(bounds.X, bounds.Y + bounds.Height - cornerSize, cornerSize, cornerSize, 90, 90)    ' Bottom left
            End If
            path.CloseFigure()


            Using backgroundBrush As New SolidBrush(BackColor)
                e.Graphics.FillPath(backgroundBrush, path)
            End Using


            If BorderThickness > 0 Then
                Using borderPen As New Pen(BorderColor, BorderThickness)
                    e.Graphics.DrawPath(borderPen, path)
                End Using
            End If
        End Using
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)

        If Parent IsNot Nothing Then
            Using backgroundBrush As New SolidBrush(Parent.BackColor)
                e.Graphics.FillRectangle(backgroundBrush, Me.ClientRectangle)
            End Using
        Else
            MyBase.OnPaintBackground(e)
        End If
    End Sub
End Class
End Namespace
