Imports System.Windows.Forms

Namespace AMPS4
    ''' <summary>
    ''' The category matrix that ContentMatrixDropDown shows in a grid cell: the categories that have
    ''' a button, three rows of them in button order; clicking one makes its button number the value.
    ''' </summary>
    Public Class ControlMatrixButton
        Inherits UserControl

        ''' <summary>The button number (ButtonID) of the category picked; 0 for none.</summary>
        Public Property Value As Object = 0

        ''' <summary>The grid whose cell the matrix is open in.</summary>
        Public Property Grid As iGrid

        Public Sub New()
            Dim matrix As New TableLayoutPanel With {.Dock = DockStyle.Fill, .RowCount = 3, .ColumnCount = 8}
            Size = New Drawing.Size(8 * 60, 3 * 24)
            For Each c As Category In Category.GetAllButtons()
                Dim id As Integer = CInt(c.GetColumn("ButtonID"))
                Dim b As New Button With {.Text = CStr(c.GetColumn("Name")), .Dock = DockStyle.Fill, .Margin = New Padding(1)}
                AddHandler b.Click, Sub(s, e) Value = id
                matrix.Controls.Add(b, (id - 1) \ 3, (id - 1) Mod 3)
            Next
            Controls.Add(matrix)
        End Sub
    End Class
End Namespace
