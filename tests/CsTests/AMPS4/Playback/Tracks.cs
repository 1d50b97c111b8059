using System;
using System.IO;
using System.Linq;
using AMPS4;
using TenTec.Windows.iGridLib;

namespace CsTests.AMPS4Tests
{
    /// <summary>
    /// The library of the players' and playlists' tests: emptied, then songs whose files are short
    /// silent WAV files under C:\Music (the engine stand-in plays them for their length).
    /// </summary>
    internal static class Tracks
    {
        public static void Reset()
        {
            AmpsDb.Open();
            AppState.GroupID = 1;
            AppState.sDisplayLanguage = "ENG";
            LibraryHooks.FindSongByID = Song.MakeNew;
            LibraryHooks.LibraryInstanceOf = s => s;
            LibraryHooks.ColorizeRow = s => { };
            BackgroundWriter.Flush();
            PooledConnection.ExecuteUpdates("delete from PlayListSongs", "delete from PlayLists", "delete from FieldData", "delete from SongGroup",
                "delete from History", "delete from Songs", "delete from Groups where ID<>1", "update Groups set Active=1");
            typeof(Group).GetField("cache", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.NonPublic).SetValue(null, null);
            // Each test's window opens a new engine, as a new start of the program does: the players
            // of an earlier window no longer take its events.
            foreach (string field in new[] { "Objects", "eventSink" })
                typeof(SongPlayObject).GetField(field, System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.NonPublic).SetValue(null, null);
        }

        /// <summary>A song of the given title and length (seconds) with its file.</summary>
        public static Song Add(string title, int seconds)
        {
            Directory.CreateDirectory(@"C:\Music");
            string file = @"C:\Music\" + title + ".wav";
            const int rate = 8000;
            using (var w = new BinaryWriter(File.Create(file)))
            {
                // 8-bit mono PCM: a RIFF header, then one byte a sample.
                int data = rate * seconds;
                w.Write("RIFF".ToCharArray()); w.Write(36 + data); w.Write("WAVEfmt ".ToCharArray());
                w.Write(16); w.Write((short)1); w.Write((short)1); w.Write(rate); w.Write(rate); w.Write((short)1); w.Write((short)8);
                w.Write("data".ToCharArray()); w.Write(data); w.Write(Enumerable.Repeat((byte)128, data).ToArray());
            }
            Song s = Song.MakeNew(@"C:\Music", title, "wav");
            s.SetField(FieldKeyValue.Title, title);
            s.SetField(FieldKeyValue.Length, seconds.ToString());
            return s;
        }

        /// <summary>Puts songs on a list stored in the library (a deck's own list is "Default", "Default2").</summary>
        public static void OnList(string list, params Song[] songs)
        {
            PlayList pl = PlayList.GetOrCreate(list);
            foreach (Song s in songs)
                PlayListSong.MakeNew(pl, s);
            BackgroundWriter.Flush();
        }

        /// <summary>The titles a grid shows, "STOP" for a stop.</summary>
        public static string[] Titles(iGrid grid)
        {
            return grid.Rows.Cast<iGRow>().Select(r =>
            {
                var pls = r.Cells["SongObj"].Value as PlayListSong;
                return pls == null ? "STOP" : pls.SongObj.Title;
            }).ToArray();
        }
    }
}
