' Keeps string settings in memory as an XML tree of sections/section[@name]/item[@key,@value],
' loaded from a file when constructed and written back only by Commit. Reads find an item by an
' XPath built from the section and key names. Writes create missing section and item nodes and
' mark the store dirty until the next Commit. Typed readers parse the stored string and fall back
' to a caller default.
Imports System.Xml

Public Class XMLINI
    Dim doc As New Xml.XmlDocument
    Dim xmlfile As String
    Dim bDirty As Boolean
    Public Sub New(ByVal Filename As String)
        Dim bError As Boolean = False
        xmlfile = Filename
        Try
            doc.Load(Filename)
            ' bError ends True when the file loaded, and False when Load threw, as for a missing
            ' or malformed file, which leads to a fresh empty tree.
            bError = True
        Catch ex As Exception
            bError = False
        End Try
        If bError = False Then
            BuildXML()
        End If
        If bError = True Then
            ' A file that parses but has no sections root is replaced in memory by an empty tree;
            ' the file on disk is unchanged until Commit.
            Dim oNode As XmlNode = doc.SelectSingleNode("/sections")
            If IsNothing(oNode) Then
                BuildXML()
            End If
        End If
    End Sub
    Private Sub BuildXML()
        doc = New Xml.XmlDocument

        Dim sEncoding As String = "UTF-16"

        Dim xmlDec As XmlDeclaration = doc.CreateXmlDeclaration(
            "1.0", sEncoding, Nothing)

        doc.AppendChild(xmlDec)

        Dim sec As XmlElement = doc.CreateElement("sections")
        doc.AppendChild(sec)
    End Sub
    Public Sub New()
        xmlfile = ""
        BuildXML()
    End Sub

    ''' <summary>A setting was saved since the file was last written.</summary>
    Public ReadOnly Property Dirty As Boolean
        Get
            Return bDirty
        End Get
    End Property

    Public Function Commit() As Boolean

        ' A store built without a file name is never saved and stays Dirty.
        If xmlfile = "" Then
            Return False
        Else
            doc.Save(xmlfile)
            bDirty = False
            Return True
        End If

    End Function

    Public Function GetSetting(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String) As String

        Try

            ' For "General" and "Database" this selects
            ' /sections/section[@name='General']/item[@key='Database']; if there are duplicates,
            ' the first match is used.
            Dim nodeSetting As XmlNode = doc.SelectSingleNode("/sections/section[@name='" & Section & "']/item[@key='" & Key & "']")

            If nodeSetting Is Nothing Then
                Return DefaultValue
            End If

            Return nodeSetting.Attributes("value").Value

        Catch ex As Exception

            ' Any failure during the lookup, such as an item with no value attribute, returns an
            ' empty string rather than DefaultValue.
            Return ""

        End Try

    End Function

    Public Function GetSetting(ByVal Index As String, ByVal DefaultValue As String) As String
        ' Without a slash the result is an empty string, not DefaultValue.
        If Index.Contains("/") = False Then
            GetSetting = ""
            Return ""
        End If

        ' "General/Database" splits into section "General" and key "Database"; any parts after the
        ' second are ignored.
        Dim indexes() As String = Index.Split("/"c)
        Dim sSection As String = indexes(0)
        Dim sKey As String = indexes(1)


        Try

            Dim nodeSetting As XmlNode = doc.SelectSingleNode("/sections/section[@name='" & sSection & "']/item[@key='" & sKey & "']")

            If nodeSetting Is Nothing Then
                Return DefaultValue
            End If

            Return nodeSetting.Attributes("value").Value

        Catch ex As Exception

            Return ""

        End Try
    End Function

    ''' <summary>
    ''' The setting at Index ("Section/Key") as a whole number; a missing or unreadable value gives
    ''' DefaultValue.
    ''' </summary>
    Public Function GetInteger(ByVal Index As String, ByVal DefaultValue As Integer) As Integer
        Dim result As Integer
        ' The empty default makes a missing item fail TryParse: a stored "42" gives 42, while a
        ' missing item, "4.5" or "abc" gives DefaultValue.
        If Integer.TryParse(GetSetting(Index, ""), result) Then Return result
        Return DefaultValue
    End Function

    ''' <summary>
    ''' The setting at Index ("Section/Key") saved as "1"/"0" or "True"/"False"; any other value
    ''' gives DefaultValue.
    ''' </summary>
    Public Function GetBoolean(ByVal Index As String, ByVal DefaultValue As Boolean) As Boolean
        Dim value As String = GetSetting(Index, "")
        ' Case is ignored for the words, so "TRUE" gives True; "yes" or a missing item gives
        ' DefaultValue.
        If value = "1" OrElse String.Equals(value, "True", StringComparison.OrdinalIgnoreCase) Then Return True
        If value = "0" OrElse String.Equals(value, "False", StringComparison.OrdinalIgnoreCase) Then Return False
        Return DefaultValue
    End Function

    Public Sub SaveSetting(ByVal Section As String, ByVal Key As String, ByVal NewValue As String)

        Try

            Dim nodeSection As XmlNode = doc.SelectSingleNode("/sections/section[@name='" & Section & "']")

            If nodeSection Is Nothing Then

                nodeSection = doc.SelectSingleNode("/sections")

                Dim newSection As XmlNode = doc.CreateElement("section")
                Dim nodeName As XmlAttribute = doc.CreateAttribute("name")
                nodeName.Value = Section
                newSection.Attributes.Append(nodeName)

                nodeSection.AppendChild(newSection)

                ' Selects the section again so that nodeSection refers to the node now in the
                ' tree, ready to hold the item.
                nodeSection = doc.SelectSingleNode("/sections/section[@name='" & Section & "']")

            End If


            ' An existing item has only its value attribute replaced; a new item is appended with
            ' its key and then its value attribute.
            Dim nodeSetting As XmlNode = doc.SelectSingleNode("/sections/section[@name='" & Section & "']/item[@key='" & Key & "']")

            If nodeSetting Is Nothing Then

                Dim newSetting As XmlNode = doc.CreateElement("item")

                Dim nodeKey As XmlAttribute = doc.CreateAttribute("key")
                nodeKey.Value = Key
                newSetting.Attributes.Append(nodeKey)

                Dim nodeValue As XmlAttribute = doc.CreateAttribute("value")
                nodeValue.Value = NewValue
                newSetting.Attributes.Append(nodeValue)

                nodeSection.AppendChild(newSetting)

            Else

                nodeSetting.Attributes("value").Value = NewValue

            End If
            ' Reached only when no exception occurred; a failed save is ignored without notice and
            ' leaves Dirty as it was.
            bDirty = True

        Catch ex As Exception

        End Try

    End Sub

End Class
