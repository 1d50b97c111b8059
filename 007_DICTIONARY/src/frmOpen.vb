Imports System.Xml
Imports System.IO

Public Class frmOpen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds only the file name, without the folder. It is Public so it can be read after the
    ''' dialog closes.
    ''' </summary>
    Public sFileName As String = ""
    Private iFileCount As Integer = 0

    ' buffer for dictionary award information
    Dim sRealm As String
    Dim sDictionaryName As String
    Dim sUsage As String
    Dim sSource As String
    Dim sValue1 As String
    Dim sValue2 As String


    Private Sub frmOpen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' clear preview information
        sbStatus.Text = ""
        sRealm = ""
        sDictionaryName = ""
        sUsage = ""
        sSource = ""
        sValue1 = ""
        sValue2 = ""

        DoShowPreview()

        ' initialize the file list
        Call ListInit()

        ' list candidate files to open
        Call PopulateFiles()
    End Sub

    Private Sub ListInit()
        ' configure the list to display the AMPS
        ' dictionaries candidate for opening

        lvwFiles.Columns.Clear()
        lvwFiles.Columns.Add("File", 200, HorizontalAlignment.Left)
        lvwFiles.Columns.Add("Size (KB)", 80, HorizontalAlignment.Center)
        lvwFiles.Columns.Add("Modified", 180, HorizontalAlignment.Center)
        lvwFiles.View = View.Details
    End Sub


    Private Sub PopulateFiles()
        ' identify the AMPS accounting files contained with the AMPS directory,
        ' display the files in the dictionary list.

        lvwFiles.Items.Clear()
        Dim dir As New DirectoryInfo(sDocLoadPath)
        Dim files() As FileInfo = dir.GetFiles

        Dim xFileInfo As FileInfo
        Dim sType As String
        Dim fileLVItem As ListViewItem
        Dim sFileDetail As String

        iFileCount = 0
        For Each xFileInfo In files
            sType = xFileInfo.Extension
            ' Empty files are never listed.
            If TestExtension(sType) And xFileInfo.Length > 0 Then
                ' assume it is a candidate file
                sFileDetail = xFileInfo.Name
                fileLVItem = lvwFiles.Items.Add(sFileDetail, 3)
                ' Rounds up by always adding one KB, so 100 bytes shows 1 and exactly 2048 bytes
                ' shows 3.
                fileLVItem.SubItems.Add(CStr(xFileInfo.Length \ 1024 + 1))
                fileLVItem.SubItems.Add(CStr(xFileInfo.LastWriteTime))
                iFileCount += 1
            End If
        Next

    End Sub

    Private Function TestExtension(ByVal strEx As String) As Boolean
        Dim bTest As Boolean = False

        ' Only the .xml extension is supported.
        ' Subsequent AmpsDictionary class must enforce a valid extension
        ' as a last instance test.

        Select Case LCase(strEx)
            Case ".xml"
                bTest = True
            Case Else
                Debug.Assert(bTest = False)
        End Select

        Return bTest
    End Function

    Private Sub lvwFiles_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwFiles.DoubleClick
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub


    Private Sub lvwFiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwFiles.SelectedIndexChanged
        ' we only respond to single row selects
        Call PublishStatus()
    End Sub

    Private Sub PublishStatus()
        ' Empty or multiple selections leave sFileName and the preview as they were.
        If lvwFiles.SelectedItems.Count = 1 Then
            sFileName = lvwFiles.SelectedItems(0).Text
            ' The folder path is joined by plain concatenation, so sDocLoadPath must already end
            ' with a path separator.
            Call DoLoadPreview(sDocLoadPath & sFileName)
        End If
    End Sub

    Private Sub DoLoadPreview(ByVal XmlFilePath As String)
        ' short read of an AMPS.xml file to get dictionary loadaward information
        ' (proceed optimistically, but availability is not guaranteed)

        Try
            If File.Exists(XmlFilePath) Then
                ' ensure the document exists 
                Dim xpDoc As New XmlDocument
                Dim xpNd As XmlNode
                Dim xpCol As XmlNodeList

                ' load the .xml document at the XmlFilePath
                xpDoc.Load(XmlFilePath)

                ' DictionaryNode shoud contain a realm declaration
                xpNd = xpDoc.SelectSingleNode("/AmpsDictionary")
                ' A missing root makes xpNd Nothing and throws into the Catch below. Attributes
                ' without NameSpace throw the same way.
                If xpNd.Attributes.Count > 0 Then
                    sRealm = xpNd.Attributes("NameSpace").Value
                Else
                    sRealm = "L"
                End If

                ' get the informational dictionary element
                xpNd = xpDoc.SelectSingleNode("/AmpsDictionary/DocumentInformation")
                ' Each child element must exist. One missing element sends the whole preview to
                ' the error state.
                sDictionaryName = xpNd("Name").InnerText
                sUsage = xpNd("Usage").InnerText
                sSource = xpNd("Source").InnerText
                sValue1 = xpNd("Value1").InnerText
                sValue2 = xpNd("Value2").InnerText


                xpCol = xpDoc.SelectNodes("/AmpsDictionary/Key")

            Else
                MessageBox.Show(XmlFilePath & " file does not exists", "File Not Found", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Catch ex As Exception
            sDictionaryName = "Error"
            sUsage = "Unable to load AMPS dictionary data"
            sSource = ""
            sValue1 = ""
            sValue2 = ""
            ' Clearing the name means accepting the dialog after a failed preview returns an empty
            ' file name.
            sFileName = ""

        Finally
            ' Runs on every path. When the file is missing, the previous preview values are shown
            ' again.
            DoShowPreview()
        End Try

    End Sub

    Private Sub DoShowPreview()
        ' display dictionary information gathered with dom traversal
        ' using XmlDocument class (DOM kind of thing)
        sbStatus.Text = sFileName
        txtDictionary.Text = sDictionaryName
        txtUsage.Text = sUsage
    End Sub

End Class
