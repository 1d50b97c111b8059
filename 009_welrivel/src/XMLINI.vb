' Keeps INI-style settings in an XML document shaped as
' /sections/section[@name]/item[@key][@value], finding and inserting values through XPath. The
' file constructor loads an existing file, or starts an empty sections document when the file is
' missing, unreadable or lacks that root. Changes stay in memory until Commit saves them. The
' parameterless constructor has no file, so its Commit returns False.
Imports System.Xml
Public Class XMLINI
    Dim doc As New XmlDocument()
    Dim xmlfile As String
    Public Sub New(ByVal Filename As String)
        Dim GoodFile As Boolean = True
        xmlfile = Filename

        If Not System.IO.File.Exists(Filename) Then
            GoodFile = False
        End If

        Try
            If GoodFile Then
                ' With no resolver, external resources such as a DTD referenced by the file are
                ' not fetched during Load.
                doc.XmlResolver = Nothing
                doc.Load(Filename)
            End If
        Catch ex As Exception
            GoodFile = False
        End Try
        If Not GoodFile Then
            BuildXML()
        End If
        If GoodFile Then
            Dim node As XmlNode = doc.SelectSingleNode("/sections")
            ' A file that parses but has a different root is replaced with an empty document,
            ' which Commit would then write over the file.
            If node Is Nothing Then
                BuildXML()
            End If
        End If
    End Sub
    Private Sub BuildXML() 'Used by both blank ini constructor and if xml in file can't be read.
        doc = New XmlDocument()
        Dim encoding As String = "UTF-16"
        ' XmlDocument.Save writes the file in the encoding named in this declaration.
        Dim declarationNode As XmlDeclaration = doc.CreateXmlDeclaration("1.0", encoding, Nothing)
        doc.AppendChild(declarationNode)
        'add the root element (enclosing everything else)
        Dim sectionsNode As XmlElement = doc.CreateElement("sections")
        doc.AppendChild(sectionsNode)
    End Sub

    Public Sub New()
        doc = New XmlDocument()
        xmlfile = ""
        BuildXML()

    End Sub

    Public Function Commit() As Boolean
        If xmlfile = "" Then
            Return False
        End If
        doc.Save(xmlfile)
        Return True
    End Function
    Public Function GetSetting(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String) As String
        Try
            ' Section and Key are placed inside quoted XPath literals. A value containing an
            ' apostrophe makes the expression invalid; that exception, like an item without a
            ' value attribute, returns "" rather than DefaultValue.
            Dim node As XmlNode = doc.SelectSingleNode("/sections/section[@name='" & Section & "']/item[@key='" & Key & "']")
            If node Is Nothing Then
                Return DefaultValue
            Else
                Return node.Attributes("value").Value
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function GetSetting(ByVal Index As String, ByVal DefaultValue As String) As String
        ' "Audio/Volume" reads section Audio and key Volume; in "a/b/c" the parts after the second
        ' are ignored, and an index without "/" returns "".
        If Not Index.Contains("/") Then
            Return ""
        End If
        Dim keys = Index.Split(CChar("/"))
        Dim Section As String = keys(0)
        Dim Key As String = keys(1)

        Try
            Dim node As XmlNode = doc.SelectSingleNode("/sections/section[@name='" & Section & "']/item[@key='" & Key & "']")
            If node Is Nothing Then
                Return DefaultValue
            Else
                Return node.Attributes("value").Value
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Sub SaveSetting(ByVal Section As String, ByVal Key As String, ByVal NewValue As String)
        ' Errors are swallowed, so callers get no sign of a failed save.
        Try
            ' If several sections share a name, the first in document order is used.
            Dim section_node As XmlNode = doc.SelectSingleNode("/sections/section[@name='" & Section & "']")
            If section_node Is Nothing Then
                section_node = doc.SelectSingleNode("/sections")
                Dim new_section As XmlElement = doc.CreateElement("section")
                Dim new_sec_attribute As XmlAttribute = doc.CreateAttribute("name")
                new_sec_attribute.Value = Section
                new_section.Attributes.Append(new_sec_attribute)
                section_node.AppendChild(new_section)
                ' Re-selected so that the new item below is appended to the new section rather
                ' than to the root.
                section_node = doc.SelectSingleNode("/sections/section[@name='" & Section & "']")
            End If


            Dim key_node As XmlNode = doc.SelectSingleNode("/sections/section[@name='" & Section & "']/item[@key='" & Key & "']")
            If key_node Is Nothing Then
                Dim new_item As XmlElement = doc.CreateElement("item")
                Dim new_key As XmlAttribute = doc.CreateAttribute("key")
                new_key.Value = Key
                new_item.Attributes.Append(new_key)
                Dim new_value As XmlAttribute = doc.CreateAttribute("value")
                new_value.Value = NewValue
                new_item.Attributes.Append(new_value)
                section_node.AppendChild(new_item)
                Exit Sub
            End If
            ' An existing item keeps its key; only its value changes.
            key_node.Attributes("value").Value = NewValue
        Catch ex As Exception

        End Try

    End Sub
End Class
