Imports AMPS4

' The VB layers of the AMPS4 library (001: SongType, ModMigrate) on a database copied once per run from the
' template that the build makes from the shipped schema (bin/Templates/Standard.mdb). tests/run preloads the
' Windows-paths stand-in, so D:\ is $WINDRIVES/d/.
Public Class LibraryTests
    Private Shared open As Boolean

    Public Sub New()
        AppState.sDisplayLanguage = "ENG"
        If open Then Return
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(root, "Suite.slnx"))
            root = Path.GetDirectoryName(root.TrimEnd("/"c))
        Loop
        AppState.iniAMPS4 = New HeadStart.XMLINI()
        AppState.iniLibrary = New HeadStart.XMLINI()
        AppState.iniAMPS4.SaveSetting("General", "RootPath", "D:\AmpsTests\")
        AppState.iniLibrary.SaveSetting("General", "Database", "VbTests")
        Directory.CreateDirectory("D:\AmpsTests\database\4")
        File.Copy(Path.Combine(root, "bin", "Templates", "Standard.mdb"), "D:\AmpsTests\database\4\VbTests.mdb", True)
        open = True
    End Sub

    <Fact>
    Public Sub SongTypesAreFoundByNameAndIdInBothLanguages()
        Dim waltz As SongType = SongType.MakeNew("Waltz", "#FF0000", "ואלס")
        Dim id As Integer = CInt(waltz.GetColumn("ID"))

        Assert.Equal("Waltz", SongType.GetSongTypeByID(id).Name)
        AppState.sDisplayLanguage = "HEB"
        Assert.Equal("ואלס", SongType.GetSongTypeByID(id).Name)
        ' A type without a Hebrew name shows its English one.
        Dim polka As SongType = SongType.MakeNew("Polka", "", "")
        Assert.Equal("Polka", polka.Name)

        Assert.Equal(id, CInt(SongType.GetSongTypeByName(" WALTZ ").GetColumn("ID")))
        Assert.Equal(id, CInt(SongType.GetSongTypeByName("ואלס").GetColumn("ID")))
        Assert.Null(SongType.GetSongTypeByName("Tango"))
        ' A Hebrew name with an apostrophe (geresh) is found as typed.
        Dim chacha As SongType = SongType.MakeNew("Cha Cha", "", "צ'ה צ'ה")
        Assert.Equal(CInt(chacha.GetColumn("ID")), CInt(SongType.GetSongTypeByName("צ'ה צ'ה").GetColumn("ID")))
        ' An unknown ID gives the default type 1.
        Assert.Equal(1, CInt(SongType.GetSongTypeByID(9999).GetColumn("ID")))
    End Sub

    ' An old library lacks the fields (and columns) that later versions add; ModMigrate adds them once.
    <Fact>
    Public Sub MigrationFromAnOldVersionAddsItsFieldsOnce()
        PooledConnection.ExecuteUpdate("delete from Fields where Key between 31 and 41")
        PooledConnection.ExecuteUpdate("alter table Songs drop column Categories")
        PooledConnection.ExecuteUpdate("alter table SongGroup drop column BPM")
        PooledConnection.ExecuteUpdate("insert into SongGroup (SongID, GroupID) values (1, 1)")
        Dim fields As Integer = PooledConnection.ExecuteInteger("select count(*) from Fields")

        ' A 4.0 library gets the fields of 4.0 and of every later version.
        ModMigrate.Migrate("4.0.2", "4.3.0")
        Assert.Equal(fields + 11, PooledConnection.ExecuteInteger("select count(*) from Fields"))
        Assert.Equal(21, PooledConnection.ExecuteInteger("select ImageID from Fields where Key=37"))
        Assert.Equal(0, PooledConnection.ExecuteInteger("select count(Categories) from Songs"))
        ModMigrate.Migrate("4.2.5", "4.3.0")
        Assert.Equal(fields + 11, PooledConnection.ExecuteInteger("select count(*) from Fields"))
        Assert.Equal(0, PooledConnection.ExecuteInteger("select count(BPM) from SongGroup"))

        ModMigrate.Migrate("4.0.2", "4.3.0")
        ModMigrate.Migrate("4.2.5", "4.3.0")
        ModMigrate.Migrate(Nothing, "4.3.0")
        Assert.Equal(fields + 11, PooledConnection.ExecuteInteger("select count(*) from Fields"))
        Assert.Equal(1, PooledConnection.ExecuteInteger("select count(*) from Fields where Key=38"))
    End Sub

    <Fact>
    Public Sub DictionaryIsReloadedFromItsXmlFile()
        Dim xml As String = "D:\AmpsTests\words.xml"
        File.WriteAllText(xml, "<IDPDP><WORD><KEY>7</KEY><ENG>song</ENG><ENGP>songs</ENGP><ENGT>track</ENGT>" &
                          "<ENGTP>tracks</ENGTP><HEB>שיר</HEB><HEBP>שירים</HEBP></WORD></IDPDP>")
        Word.ReloadDictionary(xml)
        Word.ReloadDictionary(xml)
        Assert.Equal(6, PooledConnection.ExecuteInteger("select count(*) from Dictionary"))
        Assert.Equal("שירים", PooledConnection.ExecuteScaler("select Word from Dictionary where [Key]=7 and Language='HEB' and Plural=True"))
    End Sub

    ' Settings live in SettingsAMPS4.xml under the last part of the registry-style key; an empty value
    ' reads as the default.
    <Fact>
    Public Sub RegistrySettingsAreKeptInTheAmps4SettingsFile()
        modReg.WriteSetting("Software\AMPS\Options", "Language", "HEB")
        modReg.WriteSetting("Options", "Splash", "")
        Assert.Equal("HEB", modReg.ReadSetting("Options", "Language", "ENG"))
        Assert.Equal("HEB", AppState.iniAMPS4.GetSetting("Options", "Language", ""))
        Assert.Equal("1", modReg.ReadSetting("Options", "Splash", "1"))
    End Sub
End Class
