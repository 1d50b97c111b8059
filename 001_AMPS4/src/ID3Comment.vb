' Holds one comment's language, description and text as public fields, all set by the constructor.
Namespace AMPS4
	Public Class ID3Comment
		Public Language As String
		Public Description As String
		Public Comment As String


		Public Sub New(ByVal _Language As String, ByVal _Description As String, ByVal _Comment As String)
			Me.Language = _Language
			Me.Description = _Description
			Me.Comment = _Comment
		End Sub
	End Class
End Namespace
