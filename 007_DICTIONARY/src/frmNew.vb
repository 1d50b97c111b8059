''' <summary>
''' Collects the details for a new dictionary: a file name, title, usage text, source and the names
''' of the lookup and result columns. The load handler fills in default text. The OK handler checks
''' the fields in turn and stops at the first problem, showing a message and selecting the box at
''' fault. The public fields are filled only after every check passes, so a caller should read them
''' only when the dialog returns OK.
''' </summary>
Public Class frmNew
    Public sFileName As String
    Public sDictionaryName As String
    Public sUsage As String
    Public sValue1 As String
    Public sValue2 As String
    Public sSource As String = "Local"
    Public sNameSpace As String = "L"
    Private Sub frmNew_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtValue1.Text = "Value 1"
        txtValue2.Text = "Value 2"
        txtSource.Text = "Local"
        txtFileName.Text = "MyDictionary"
        ' Replaces the default set above with sSource, so a value the caller assigns before the
        ' form loads is shown.
        txtSource.Text = sSource
    End Sub
    Private Function VerifyValue(ByVal sName As String, _
                              ByVal sMessage As String, _
                              ByVal sValue As String) As Boolean
        ' Only an empty string fails here. A value made only of spaces has a length above zero and
        ' passes.
        If sValue.Length < 1 Then
            MsgBox(sMessage, , sName)
            Return False
        End If
        Return True
    End Function
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim sFile As String
        sFile = txtFileName.Text
        If sFile = "" Then
            MsgBox("A file name is required", , "File Name error")
            Exit Sub
        End If
        ' The name is typed without an extension, so ".xml" is added for this check, in the local
        ' folder that the new dictionary is saved to.
        If System.IO.File.Exists("C:\AMPS\xml\local\" & sFile & ".xml") Then
            MsgBox("That file name already exists", , "File Name error")
            txtFileName.SelectAll()
            txtFileName.Focus()
            Exit Sub
        End If
        If VerifyValue("Title", "You must provide a dictionary title.", txtDictionary.Text) = False Then
            txtDictionary.SelectAll()
            txtDictionary.Focus()
            Exit Sub
        End If
        If VerifyValue("Usage", "You must provide a usage description.", txtUsage.Text) = False Then
            txtUsage.SelectAll()
            txtUsage.Focus()
            Exit Sub
        End If
        If VerifyValue("Lookup", "You must provide a name for the lookup column.", txtValue1.Text) = False Then
            txtValue1.SelectAll()
            txtValue1.Focus()
            Exit Sub
        End If
        If VerifyValue("Result", "You must provide a name for the result column.", txtValue2.Text) = False Then
            txtValue2.SelectAll()
            txtValue2.Focus()
            Exit Sub
        End If
        sDictionaryName = txtDictionary.Text
        sUsage = txtUsage.Text
        sSource = txtSource.Text
        sValue1 = txtValue1.Text
        sValue2 = txtValue2.Text
        ' Adds the extension to the typed name, so "MyDictionary" becomes "MyDictionary.xml", the
        ' same name tested above.
        sFileName = txtFileName.Text & ".xml"
        ' Setting DialogResult closes a modal form and returns OK to the ShowDialog caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
