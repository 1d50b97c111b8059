' Adapts a ControlMatrixButton to iGrid's IiGDropDownControl interface so that a grid cell can
' open it as its drop-down editor. When the grid calls GetDropDownControl, the Control property
' builds the button on first use, scales it to the screen DPI and records its size, and the button
' is then given the grid. Width and Height report that recorded size, so both read zero until the
' button has been built. Items, values and text pass through unchanged, so the cell value is the
' button's Value itself.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports TenTec.Windows.iGridLib
Imports System.Drawing

Namespace AMPS4
	Public Class ContentMatrixDropDown
		Implements IiGDropDownControl
		Private fControl As ControlMatrixButton
		Private fControlSize As Size
		''' <summary>
		''' Creates the button once and caches it in fControl, so every later call works on that
		''' same instance.
		''' </summary>
		Private ReadOnly Property Control() As ControlMatrixButton
			Get
				If fControl Is Nothing Then
					Dim LGraphics As Graphics
					fControl = New ControlMatrixButton
					LGraphics = fControl.CreateGraphics()
					Try
						' Scales from a 96 DPI design baseline: at 144 DPI both factors are 1.5,
						' so a 100x40 layout becomes 150x60.
						fControl.Scale(New SizeF(LGraphics.DpiX / 96, LGraphics.DpiY / 96))
					Finally
						LGraphics.Dispose()
					End Try
					' The size is captured after scaling, so Width and Height report the scaled
					' dimensions.
					fControlSize = fControl.Size
				End If
				Return fControl
			End Get
		End Property

		''' <summary>
		''' Treats the typed text as the item itself, which matches the pass-through value mapping
		''' below.
		''' </summary>
		Public Function GetItemByText(ByVal text As String) As Object Implements IiGDropDownControl.GetItemByText
			Try
				Return text
			Catch
				Return Nothing
			End Try
		End Function

		Public Sub OnHide() Implements IiGDropDownControl.OnHide
			'Do nothing for now. This event is fired when a drop-down control is hidden on the grid.
		End Sub

		Public Sub OnShow() Implements IiGDropDownControl.OnShow
			'Do nothing for now. This event is fired when a drop-down control is shown on the grid.
		End Sub

		Public Sub SetTextRenderingHint(ByVal textRenderingHint As Drawing.Text.TextRenderingHint) Implements IiGDropDownControl.SetTextRenderingHint
			'No need to support this method.
		End Sub


		''' <summary>
		''' Minus one means no image for any item, which fits with ImageList returning Nothing.
		''' </summary>
		Public Function GetItemImageIndex(ByVal item As Object) As Integer Implements IiGDropDownControl.GetItemImageIndex
			Return -1
		End Function

		Public ReadOnly Property Width() As Integer Implements IiGDropDownControl.Width
			Get
				Return fControlSize.Width
			End Get
		End Property

		Public ReadOnly Property ImageList() As ImageList Implements IiGDropDownControl.ImageList
			Get
				Return Nothing
			End Get
		End Property

		Public Property SelectedItem() As Object Implements IiGDropDownControl.SelectedItem
			Get
				Return Control.Value
			End Get
			Set(ByVal Value As Object)
				' Only a null assignment changes the button, resetting its Value to zero.
				If Value Is Nothing Then
					Control.Value = 0
				End If
			End Set
		End Property

		Public ReadOnly Property Sizeable() As Boolean Implements IiGDropDownControl.Sizeable
			Get
				Return False
			End Get
		End Property

		Public ReadOnly Property Height() As Integer Implements IiGDropDownControl.Height
			Get
				Return fControlSize.Height
			End Get
		End Property

		Public ReadOnly Property CommitOnHide() As Boolean Implements IiGDropDownControl.CommitOnHide
			Get
				Return False
			End Get
		End Property

		Public Function GetDropDownControl(ByVal grid As iGrid, _
			ByVal font As Drawing.Font, _
			ByVal interfaceType As Type) As Windows.Forms.Control _
			Implements IiGDropDownControl.GetDropDownControl
			' Reading Control here is what triggers creation and DPI scaling on the first call.
			Control.Grid = grid
			Return Control
		End Function

		Public Function GetItemByValue(ByVal value As Object, ByVal firstByOrder As Boolean) As Object _
			Implements IiGDropDownControl.GetItemByValue
			Return value
		End Function

		Public Function GetItemValue(ByVal item As Object) As Object Implements IiGDropDownControl.GetItemValue
			Return item
		End Function

		Public ReadOnly Property AutoSubstitution() As Boolean Implements IiGDropDownControl.AutoSubstitution
			Get
				Return True
			End Get
		End Property

		Public ReadOnly Property CloseButton() As Boolean Implements IiGDropDownControl.CloseButton
			Get

			End Get
		End Property

		Public ReadOnly Property HideColHdrDropDown() As Boolean Implements IiGDropDownControl.HideColHdrDropDown
			Get

			End Get
		End Property

		Public Sub OnShowing() Implements IiGDropDownControl.OnShowing
		End Sub

		Public ReadOnly Property Text() As String Implements IiGDropDownControl.Text
			Get
				Return String.Empty
			End Get
		End Property
	End Class
End Namespace
