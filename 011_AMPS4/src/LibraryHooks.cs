using System;
using System.Collections.Generic;
using Microsoft.VisualBasic;

namespace AMPS4
{
    /// <summary>
    /// What the data model asks of the library window. The main form sets each hook when it
    /// starts (frmMain's load), so the model classes reach the library without referring to the form.
    /// </summary>
    public static class LibraryHooks
    {
        public static Func<int, Song> FindSongByID;
        public static Action<Action<Song>> ForEachSong;
        /// <summary>Each distinct non-null value that the function gives for a song, with its count.</summary>
        public static Func<Func<Song, string>, SortedList<string, int>> ForEachSongList;
        public static Func<Song, Song> LibraryInstanceOf;
        public static Action<Song> ColorizeRow;
        public static Func<string, int> GetFileLength;
        public static Func<bool, string> ChoreographerKey;
        public static Action<int, string, object> SetLibraryCell;
        public static Func<string, bool> IsFileLoadedInPlayer;
        public static Func<string, MsgBoxStyle, string, MsgBoxResult> ShowMessage;
        public static Func<string, string, string> TranslateText;
    }
}
