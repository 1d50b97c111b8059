/*
 * Each test gets a fresh instance, so the constructor opens the database and resets the group to 1
 * and the display language to ENG before every test. Tests create songs with AmpsDb.NewSong,
 * change them, then read them back through Reload. Reload drains BackgroundWriter before calling
 * Song.MakeNew with the song's ID. Where a value alone cannot show whether a write changed a row
 * or added one, the test counts rows directly with PooledConnection.ExecuteInteger. Playlists,
 * play history, settings, grouped updates that roll back and the live history file are covered in
 * the same way.
 */
using System;
using System.IO;
using System.Linq;
using AMPS4;
using Xunit;

namespace CsTests.AMPS4Tests
{
    /// <summary>The data model of the AMPS4 library (part 011) on a database made from the shipped schema.</summary>
    public class ModelTests
    {
        public ModelTests()
        {
            AmpsDb.Open();
            // Tests that switch GroupID put it back to 1 themselves, because per-group values are
            // read and written under whatever group is current.
            AppState.GroupID = 1;
            AppState.sDisplayLanguage = "ENG";
        }

        // Song writes go through the background writer; reading back waits for it, as the program does.
        private static Song Reload(Song s)
        {
            BackgroundWriter.Flush();
            // The object is rebuilt from s.ID alone, so the asserts see the values that were
            // stored rather than the object that was just changed.
            return Song.MakeNew(s.ID);
        }

        [Fact]
        public void SongIsReadWithItsFieldsTypeAndGroupValues()
        {
            Song s = AmpsDb.NewSong("Hora");
            s.SetField(FieldKeyValue.Title, "Hora Medura");
            s.SetField(FieldKeyValue.ShowForGroup, "True");
            s.SetField(FieldKeyValue.SpeedAdjustment, "-5");
            // SpeedAdjustment is kept per group: -5 is written while group 1 is current and 7
            // while group 2 is current, and then the group goes back to 1 so the reload reads
            // group 1's values.
            AppState.GroupID = 2;
            s.SetField(FieldKeyValue.SpeedAdjustment, "7");
            AppState.GroupID = 1;

            Song r = Reload(s);
            Assert.Equal("Hora Medura", r.Title);
            // NewSong("Hora") gives the path C:\Music\Hora.mp3 and the type General without any
            // SetField call.
            Assert.Equal(@"C:\Music\Hora.mp3", r.GetField(FieldKeyValue.FullPath));
            Assert.Equal("General", r.GetField(FieldKeyValue.Type));
            // The string "True" written to ShowForGroup comes back as the boolean true.
            Assert.Equal(true, r.GetField(FieldKeyValue.ShowForGroup));
            Assert.Equal(-5, Convert.ToInt32(r.GetField(FieldKeyValue.SpeedAdjustment)));
            AppState.GroupID = 2;
            // Reloading with group 2 current gives 7, and ShowForGroup is false there because it
            // was only set while group 1 was current.
            r = Song.MakeNew(s.ID);
            AppState.GroupID = 1;
            Assert.Equal(7, Convert.ToInt32(r.GetField(FieldKeyValue.SpeedAdjustment)));
            Assert.Equal(false, r.GetField(FieldKeyValue.ShowForGroup));
        }

        [Fact]
        public void FieldValuesOfEachDataSourceAreChangedAndReadBack()
        {
            // Each of the three keys stands for a different data source, and the next assert pins
            // which one.
            Field title = Field.GetByKeyValue("#1"), notes = Field.GetByKeyValue("#16"), lyrics = Field.GetByKeyValue("#17");
            Assert.Equal(new[] { DataSource.StringData, DataSource.MemoData, DataSource.FileData },
                new[] { title.DataSource, notes.DataSource, lyrics.DataSource });
            Directory.CreateDirectory(@"D:\AmpsTests\lyrics");
            // For the file-data field the song stores a path, and reading it back with
            // GetExtendedField returns the file's text.
            File.WriteAllText(@"D:\AmpsTests\lyrics\a.txt", "la la la");
            // A 400-character memo replaces the short note so that the second write changes a memo
            // row that already exists.
            string memo = new string('m', 400);
            Song s = AmpsDb.NewSong("Tzadik");
            s.SetField(title, "First");
            s.SetField(notes, "short note");
            s.SetField(lyrics, @"D:\AmpsTests\lyrics\a.txt");
            // This reload sits between the two rounds, so the second SetField calls update stored
            // rows instead of creating the first ones.
            s = Reload(s);
            s.SetField(title, "Second");
            s.SetField(notes, memo);

            Song r = Reload(s);
            Assert.Equal("Second", r.GetExtendedField(title));
            Assert.Equal(memo, r.GetExtendedField(notes));
            Assert.Equal("la la la", r.GetExtendedField(lyrics));
            // The memo is changed in place, not added again.
            Assert.Equal(1, PooledConnection.ExecuteInteger("select count(*) from MemoData where SongID=" + s.ID));
        }

        [Fact]
        public void PlayListIsSavedWithThreeSongsAndReloadedInOrder()
        {
            Song[] songs = { AmpsDb.NewSong("One"), AmpsDb.NewSong("Two"), AmpsDb.NewSong("Three") };
            PlayList pl = PlayList.MakeNew("Evening");
            foreach (Song s in songs)
                PlayListSong.MakeNew(pl, s);

            PlayList again = PlayList.GetByName("Evening");
            // GetSongs gives PlayListSong items, and the order of their song IDs must equal the
            // order in which the songs were added.
            int[] ids = again.GetSongs().Cast<PlayListSong>().Select(p => p.SongObj.ID).ToArray();
            Assert.Equal(songs.Select(s => s.ID).ToArray(), ids);
            // Making a list under an existing name empties it and keeps its row.
            Assert.Equal(again.GetColumn("ID"), PlayList.MakeNew("Evening").GetColumn("ID"));
            Assert.Equal(0, PlayList.GetByName("Evening").GetSongs().Count);

            // A staging list's songs replace the list's own, also when the staging rows are older.
            PlayList staging = PlayList.MakeNew("Evening staging");
            // The staging row is written before the list's own new row for songs[0], so the
            // staging row is the older one.
            PlayListSong.MakeNew(staging, songs[2]);
            PlayListSong.MakeNew(pl, songs[0]);
            pl.TakeSongsFrom(staging);
            // After TakeSongsFrom only songs[2] is left, and the staging list itself is gone.
            Assert.Equal(new[] { songs[2].ID }, PlayList.GetByName("Evening").GetSongs().Cast<PlayListSong>().Select(p => p.SongObj.ID).ToArray());
            Assert.Null(PlayList.GetByName("Evening staging"));
        }

        [Fact]
        public void PlayIsRecordedInHistoryAndCountedForTheGroup()
        {
            Song s = AmpsDb.NewSong("Mayim");
            DateTime start = new DateTime(2024, 5, 1, 20, 15, 0);
            // Two plays an hour apart; the second is recorded on a reloaded object.
            s.SetLastPlayed(start);
            Song r = Reload(s);
            r.SetLastPlayed(start.AddHours(1));

            r = Reload(r);
            // TotalPlays counts both plays, and LastPlayed holds the later time, start plus one
            // hour.
            Assert.Equal(2, Convert.ToInt32(r.GetField(FieldKeyValue.TotalPlays)));
            Assert.Equal(start.AddHours(1), r.GetField(FieldKeyValue.LastPlayed));
            Assert.Equal(2, PooledConnection.ExecuteInteger("select count(*) from History where GroupID=1 and SongID=" + s.ID));
            Assert.True(PlayListSong.GetLastPlayed(r, 1) > DateTime.Now.AddMinutes(-5));
        }

        [Fact]
        public void SettingIsKept()
        {
            // A name of the test's own: the window tests' starts migrate from LastStartVersion.
            Setting.Set("ModelTestsVersion", "4.1.0");
            // The second Set overwrites the first, so Get returns 4.2.7 and only one row exists.
            Setting.Set("ModelTestsVersion", "4.2.7");
            Assert.Equal("4.2.7", Setting.Get("ModelTestsVersion"));
            // A name with no row returns the given default.
            Assert.Equal("none", Setting.Get("NoSuchSetting", "none"));
            Assert.Equal(1, PooledConnection.ExecuteInteger("select count(*) from Settings where Name='ModelTestsVersion'"));
        }

        [Fact]
        public void FailedStepRollsBackTheWholeGroupOfUpdates()
        {
            Song s = AmpsDb.NewSong("Rollback");
            // The flush puts the song's row in the database before the update group tries to
            // delete it.
            BackgroundWriter.Flush();
            // Both statements run as one group; the second fails on an unknown table, so the
            // delete is undone and the song still exists.
            Assert.ThrowsAny<Exception>(() => PooledConnection.ExecuteUpdates(
                "delete from Songs where ID=" + s.ID,
                "update NoSuchTable set x=1"));
            Assert.True(s.ExistsInDatabase());
            s.Delete();
            Assert.False(s.ExistsInDatabase());
        }

        // The live window adds plays under the names it uses (Local, Pending, Confirmed, Remote); the history
        // file keeps each by the enum's name and reads back the same source.
        [Fact]
        public void LiveHistoryKeepsTheSourceOfEachEvent()
        {
            var store = new LiveHistoryStore();
            store.EnsureBasePath();
            // The store gets its base path and a session before any event is appended.
            store.SetSession(4711);
            LiveSongSource[] sources = { LiveSongSource.play, LiveSongSource.Pending, LiveSongSource.Confirmed, LiveSongSource.Remote };
            DateTime t = DateTime.Now;
            // Each event is i seconds older than the one before it, so T0 is the newest.
            for (int i = 0; i < sources.Length; i++)
                store.AppendEvent(new LiveSongItem { Source = sources[i], TimeAdded = t.AddSeconds(-i), TrackingId = "T" + i });

            var loaded = store.LoadHistory();
            // Events come back in the order they were appended, T0 to T3, even though that order
            // runs from newest to oldest.
            Assert.Equal(new[] { "T0", "T1", "T2", "T3" }, loaded.Select(li => li.TrackingId).ToArray());
            Assert.Equal(sources, loaded.Select(li => li.Source).ToArray());
            Assert.Equal(LiveSongSource.Local, loaded[0].Source);
        }
    }
}
