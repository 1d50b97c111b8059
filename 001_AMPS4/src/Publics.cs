/*
 * Holds program-wide shared state (the main and version-info forms, mark colours, three
 * song-playing slots, an engine-ready flag and a scale factor) plus helpers for library dates and
 * edits. The date helpers turn a database value that may be null or DBNull into display text or a
 * DateTime. The SetLibrarySongField overloads write an edit to the Song object stored in the
 * grid's "SongObj" column and to the matching "#"-prefixed cell, so fMain must be assigned before
 * they are called.
 */
using System;
using System.Data;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
	static class Publics
	{
        public static frmMain fMain = null;
        public static frmVersionInfo fVersionInfo = null;

        public static Color cMarkBlue = Color.Blue;
        public static Color cMarkRed = Color.Red;
        public static Color cMarkPurple = Color.Purple;
        public static Color cMarkHighlight = SystemColors.Info;

        // array of song playing objects
        public static SongPlayObject[] SongPlaying = new SongPlayObject[3];

        // audio engine objects and declarations
        public static bool bEngineReady = false;
        public static double scaleFactor = 1.0D;

        public static string FormatLastPlayedDate(object v)
        {
            // Both null and a DBNull database value give an empty string, so a song that was never
            // played shows a blank cell instead of failing the date conversion.
            if (v is null || (v is object && Information.TypeName(RuntimeHelpers.GetObjectValue(v)) == "DBNull"))
                return "";
            else
                return modCommon.LibraryDateFormat(Conversions.ToDate(v));
        }

        public static DateTime GetDate(object v)
        {
            if (v is null || (v is object && Information.TypeName(RuntimeHelpers.GetObjectValue(v)) == "DBNull"))
                return new DateTime();
            else
                return Conversions.ToDate(v);
        }

        public static void SetDateCell(TenTec.Windows.iGridLib.iGCell c, Song SongToBeAdded)
        {
            DateTime dt = default;
            long l;

            // A missing date comes back as the default DateTime, whose Ticks is 0, so the sort
            // value becomes 0 and the visible Value is left untouched.
            dt = GetDate(SongToBeAdded.GetField(c.ColKey));
            l = dt.Ticks;

            c.AuxValue = l;
            if (l > 0L)
                c.Value = modCommon.LibraryDateFormat(dt);
        }

        public static void SetLibrarySongField(int RowIndex, FieldKeyValue key, string value)
        {
            Song s;

            // Rows with no Song object in "SongObj" are skipped, so neither the object nor the
            // cell changes; the cell key is "#" plus the numeric field key, for example "#7".
            s = (Song)fMain.iGridLibrary.Cells[RowIndex, "SongObj"].Value;
            if (!(s is null))
            {
                s.SetField(key, value);
                fMain.iGridLibrary.Cells[RowIndex, "#" + Conversions.ToString((int)key)].Value = value;
            }
        }

        public static void SetLibrarySongField(int RowIndex, FieldKeyValue key, DateTime value)
        {
            Song s;

            s = (Song)fMain.iGridLibrary.Cells[RowIndex, "SongObj"].Value;
            if (!(s is null))
            {
                s.SetField(key, value);
                fMain.iGridLibrary.Cells[RowIndex, "#" + Conversions.ToString((int)key)].Value = value;
                // Storing the ticks keeps AuxValue in the same form that SetDateCell writes.
                fMain.iGridLibrary.Cells[RowIndex, "#" + Conversions.ToString((int)key)].AuxValue = value.Ticks;
            }
        }
    }
}
