' Keeps the user's folder and output format choices between runs in a Settings.xml file under the
' per-user application data folder, in an "AAP" subfolder. Load starts from a default instance and
' overwrites each property from the matching child element of the Settings root. Save writes those
' same element names back. Both Load and Save swallow every exception, so a failure gives defaults
' or leaves the file unwritten without raising an error. ValidatePaths is not called by Load, so a
' caller must run it to drop folders that have since vanished.
Imports System.IO
Imports System.Xml

''' <summary>
''' Settings saved across runs - the last folders and the output format choices.
''' </summary>
Public Class AppSettings
    Private Shared ReadOnly SETTINGS_FOLDER As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "AAP")
    Private Shared ReadOnly SETTINGS_FILE As String = Path.Combine(SETTINGS_FOLDER, "Settings.xml")

    Public Property SourceFolder As String = ""
    Public Property OutputFolder As String = ""
    Public Property OutputFormat As String = "MP3"
    Public Property Mp3Bitrate As String = "160"
    Public Property Mp3Channels As String = "Mono"
    Public Property Mp3VbrQuality As Integer = 0
    Public Property AacBitrate As String = "256"
    Public Property OpusBitrate As String = "160"
    Public Property VorbisQuality As Integer = 6          ' -q:a value, 0 ... 10
    Public Property FlacLevel As Integer = 5              ' -compression_level value, 0 ... 8

    ''' <summary>
    ''' Load the saved settings (if there are any).
    ''' </summary>
    Public Shared Function Load() As AppSettings
        Dim settings As New AppSettings()

        Try
            ' With no settings file yet, every property keeps its declared default.
            If Not File.Exists(SETTINGS_FILE) Then Return settings

            Dim doc As New XmlDocument()
            doc.Load(SETTINGS_FILE)

            Dim root As XmlNode = doc.SelectSingleNode("Settings")
            ' A file whose root element is not named Settings also yields all defaults.
            If root Is Nothing Then Return settings

            settings.SourceFolder = GetNodeText(root, "SourceFolder", "")
            settings.OutputFolder = GetNodeText(root, "OutputFolder", "")
            settings.OutputFormat = GetNodeText(root, "OutputFormat", "MP3")
            settings.Mp3Bitrate = GetNodeText(root, "Mp3Bitrate", "160")
            settings.Mp3Channels = GetNodeText(root, "Mp3Channels", "Mono")

            Dim i As Integer = 0
            ' Unlike VorbisQuality and FlacLevel, this value has no range check, so a saved "-3"
            ' loads as -3, while a non-number leaves 0.
            Dim vbrQuality As String = GetNodeText(root, "Mp3VbrQuality", "0")
            If Integer.TryParse(vbrQuality, i) Then settings.Mp3VbrQuality = i

            settings.AacBitrate = GetNodeText(root, "AacBitrate", "256")
            settings.OpusBitrate = GetNodeText(root, "OpusBitrate", "160")
            ' Values outside the inclusive bounds fall back to the default, so a saved
            ' VorbisQuality of "12" loads as 6.
            settings.VorbisQuality = GetNodeInt(root, "VorbisQuality", 6, 0, 10)
            settings.FlacLevel = GetNodeInt(root, "FlacLevel", 5, 0, 8)

        Catch ex As Exception
            ' Dont want a bad settings file to stop the app
        End Try

        ' If an exception struck midway, properties read before it keep their loaded values and
        ' the rest stay at their defaults.
        Return settings
    End Function

    ''' <summary>
    ''' Save the settings as xml.
    ''' </summary>
    Public Sub Save()
        Try
            If Not Directory.Exists(SETTINGS_FOLDER) Then
                Directory.CreateDirectory(SETTINGS_FOLDER)
            End If

            Dim doc As New XmlDocument()

            ' The declaration gives utf-8 as the encoding, which suits folder paths with non-ASCII
            ' characters.
            Dim declaration As XmlDeclaration = doc.CreateXmlDeclaration("1.0", "utf-8", Nothing)
            doc.AppendChild(declaration)

            Dim root As XmlElement = doc.CreateElement("Settings")
            doc.AppendChild(root)

            AddElement(doc, root, "SourceFolder", SourceFolder)
            AddElement(doc, root, "OutputFolder", OutputFolder)
            AddElement(doc, root, "OutputFormat", OutputFormat)
            AddElement(doc, root, "Mp3Bitrate", Mp3Bitrate)
            AddElement(doc, root, "Mp3Channels", Mp3Channels)
            AddElement(doc, root, "Mp3VbrQuality", Mp3VbrQuality.ToString())
            AddElement(doc, root, "AacBitrate", AacBitrate)
            AddElement(doc, root, "OpusBitrate", OpusBitrate)
            AddElement(doc, root, "VorbisQuality", VorbisQuality.ToString())
            AddElement(doc, root, "FlacLevel", FlacLevel.ToString())

            ' Any earlier settings file at this path is overwritten.
            doc.Save(SETTINGS_FILE)

        Catch ex As Exception
            ' Saving the settings must never stop the user from closing the app
        End Try
    End Sub

    ''' <summary>
    ''' If a saved folder no longer exists, blank it.
    ''' </summary>
    Public Sub ValidatePaths()
        ' Empty paths skip the disk check, so only a non-empty folder that is gone gets blanked.
        If Not String.IsNullOrEmpty(SourceFolder) AndAlso Not Directory.Exists(SourceFolder) Then SourceFolder = ""
        If Not String.IsNullOrEmpty(OutputFolder) AndAlso Not Directory.Exists(OutputFolder) Then OutputFolder = ""
    End Sub

    Private Shared Function GetNodeText(parent As XmlNode, name As String, defaultValue As String) As String
        Dim target As XmlNode = parent.SelectSingleNode(name)
        ' An element that is present but empty counts as missing, so a saved empty OutputFormat
        ' loads back as "MP3".
        If target IsNot Nothing AndAlso Not String.IsNullOrEmpty(target.InnerText) Then Return target.InnerText
        Return defaultValue
    End Function

    Private Shared Function GetNodeInt(parent As XmlNode, name As String, defaultValue As Integer, min As Integer, max As Integer) As Integer
        Dim value As Integer
        ' A missing or empty element becomes "", which fails TryParse and returns the default.
        If Integer.TryParse(GetNodeText(parent, name, ""), value) AndAlso value >= min AndAlso value <= max Then Return value
        Return defaultValue
    End Function

    Private Shared Sub AddElement(doc As XmlDocument, parent As XmlElement, name As String, value As String)
        Dim element As XmlElement = doc.CreateElement(name)
        ' A Nothing value is written as an empty element, which GetNodeText later reads back as
        ' the default.
        element.InnerText = If(value, "")
        parent.AppendChild(element)
    End Sub

End Class
