using System;
using System.IO;
using AMPS4;

namespace CsTests.AMPS4Tests
{
    /// <summary>
    /// The library database the model opens (&lt;RootPath&gt;database\4\&lt;name&gt;.mdb), copied once per drives folder from
    /// the template that the build makes from the shipped schema (bin/Templates/Standard.mdb). tests/run
    /// preloads the Windows-paths stand-in, so D:\ is $WINDRIVES/d/. The hooks are those the main form sets
    /// for the library window, which the tests stand in for.
    /// </summary>
    internal static class AmpsDb
    {
        private static bool open;

        public static void Open()
        {
            if (open) return;
            string root = Path.GetDirectoryName(typeof(AmpsDb).Assembly.Location);
            while (!File.Exists(Path.Combine(root, "Suite.slnx")))
                root = Path.GetDirectoryName(root.TrimEnd('/'));
            AppState.iniAMPS4 = new HeadStart.XMLINI();
            AppState.iniLibrary = new HeadStart.XMLINI();
            AppState.iniAMPS4.SaveSetting("General", "RootPath", @"D:\AmpsTests\");
            AppState.iniLibrary.SaveSetting("General", "Database", "CsTests");
            Directory.CreateDirectory(@"D:\AmpsTests\database\4");
            if (!File.Exists(@"D:\AmpsTests\database\4\CsTests.mdb"))
                File.Copy(Path.Combine(root, "bin", "Templates", "Standard.mdb"), @"D:\AmpsTests\database\4\CsTests.mdb");
            LibraryHooks.FindSongByID = Song.MakeNew;
            LibraryHooks.LibraryInstanceOf = s => s;
            LibraryHooks.ColorizeRow = s => { };
            open = true;
        }

        public static Song NewSong(string name)
        {
            Open();
            return Song.MakeNew(@"C:\Music\", name, "mp3");
        }
    }
}
