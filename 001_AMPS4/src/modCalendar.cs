using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace AMPS4;

/// <summary>
/// Backing arrays for the calendar widget and the day-count-to-cell helper that
/// locates a date in the grid.
/// </summary>
internal static class modCalendar
{
    /// <summary>The 7x7 grid of displayed dates.</summary>
    public static string[,] CalCells;

    /// <summary>The 7x7 grid of history dates.</summary>
    public static string[,] CalHistory;

    /// <summary>
    /// A (Col, Row) position inside the 7x7 calendar grid.
    /// </summary>
    public struct CalSquare
    {
        /// <summary>The zero-based column.</summary>
        public int Col;

        /// <summary>The zero-based row.</summary>
        public int Row;
    }

    #region Plotting Subs

    /// <summary>
    /// Converts a day offset from today into a calendar grid position
    /// (0-41 days back, anchored on today's weekday column); (-1, -1) when out of range.
    /// </summary>
    public static CalSquare PlotDate(int DayCount)
    {
        // A new CalSquare starts at (0, 0). Each out-of-range return overwrites the two fields
        // with -1.
        CalSquare argCalendarSquare = new CalSquare();

        // Too far back for the grid.
        if (DayCount > 41)
        {
            argCalendarSquare.Col = -1;
            argCalendarSquare.Row = -1;
            return argCalendarSquare;
        }
        // A future date is not on the grid either.
        if (DayCount < 0)
        {
            argCalendarSquare.Col = -1;
            argCalendarSquare.Row = -1;
            return argCalendarSquare;
        }

        argCalendarSquare.Row = 6;
        // Weekday with Sunday first returns 1-7, so this is today's zero-based column, the same
        // column PokeCalendarDates uses.
        argCalendarSquare.Col = DateAndTime.Weekday(modCommon.dtToday, FirstDayOfWeek.Sunday) - 1;
        // This counts whole weeks back: Fix truncates, so 13 days is one row up.
        argCalendarSquare.Row -= (int)Math.Round(Conversion.Fix(DayCount / (double)7));
        // From here to the final subtraction the column is one-based, and a value below 1 means
        // the day lies in the row above. Today Wednesday (column 3), 5 days back: 3 - 4 = -1,
        // which wraps to 6 in row 5 and then becomes 5, the Friday column.
        argCalendarSquare.Col -= (DayCount % 7) - 1;
        if (argCalendarSquare.Col < 1)
        {
            argCalendarSquare.Col = 7 + argCalendarSquare.Col;
            argCalendarSquare.Row -= 1;
        }

        argCalendarSquare.Col -= 1;
        // Row 0 holds the day initials, so a day that lands there is not on the grid.
        if (argCalendarSquare.Row < 1)
        {
            argCalendarSquare.Col = -1;
            argCalendarSquare.Row = -1;
        }
        return argCalendarSquare;
    }

    #endregion

    #region Prepping Subs

    /// <summary>
    /// Sets up the 7x7 calendar grid: read-only, no scroll bars, a black day-initials row on
    /// top, and one uniform row height.
    /// </summary>
    public static void PrepareCalendarGrid(ref TenTec.Windows.iGridLib.iGrid myGrid)
    {
        myGrid.ReadOnly = true;
        myGrid.FocusRect = false;
        myGrid.RightToLeft = RightToLeft.No;

        // The iGrid header stays hidden; row 0 holds the day initials, Sunday first.
        myGrid.Header.Visible = false;
        myGrid.SelectionMode = TenTec.Windows.iGridLib.iGSelectionMode.One;
        myGrid.VScrollBar.Visibility = TenTec.Windows.iGridLib.iGScrollBarVisibility.Hide;
        myGrid.HScrollBar.Visibility = TenTec.Windows.iGridLib.iGScrollBarVisibility.Hide;
        if (myGrid.Cols.Count < 7)
        {
            // Only missing columns and rows are added, so a grid with more than seven keeps the
            // extras.
            myGrid.Cols.AddRange(7 - myGrid.Cols.Count);
        }

        if (myGrid.Rows.Count < 7)
        {
            myGrid.Rows.AddRange(7 - myGrid.Rows.Count);
        }

        for (int c = 0; c <= 6; c++)
        {
            for (int r = 0; r <= 6; r++)
            {
                myGrid.Cells[r, c].TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleCenter;
                myGrid.Cells[r, c].Value = "";
            }
        }

        myGrid.Cells[0, 0].Value = "S";
        myGrid.Cells[0, 1].Value = "M";
        myGrid.Cells[0, 2].Value = "T";
        myGrid.Cells[0, 3].Value = "W";
        myGrid.Cells[0, 4].Value = "T";
        myGrid.Cells[0, 5].Value = "F";
        myGrid.Cells[0, 6].Value = "S";
        // Row 0 holds the initials, and these colors set it apart from the date rows.
        int r2 = 0;
        for (int c = 0; c <= 6; c++)
        {
            myGrid.Cells[r2, c].BackColor = Color.Black;
            myGrid.Cells[r2, c].ForeColor = Color.White;
        }

        // Every row gets the same height, slightly below the preferred one.
        myGrid.DefaultRow.Height = myGrid.GetPreferredRowHeight(true, false) - 3;
        // The rows already present are set one by one to the new default height.
        foreach (TenTec.Windows.iGridLib.iGRow iGRow in myGrid.Rows)
        {
            iGRow.Height = myGrid.DefaultRow.Height;
        }
    }

    /// <summary>
    /// Configures the one-column history list, which sizes its column to its content.
    /// </summary>
    public static void PrepareCalendarList(ref TenTec.Windows.iGridLib.iGrid myGrid)
    {
        // The scratch columns and rows exist only while the preferred row height is measured. Both
        // are then cleared, leaving the single "History" column.
        myGrid.Cols.AddRange(2);
        myGrid.Rows.AddRange(2);
        myGrid.DefaultRow.Height = myGrid.GetPreferredRowHeight(true, true);
        myGrid.Rows.Clear();
        myGrid.Cols.Clear();
        myGrid.Cols.AddRange(1);
        myGrid.Cols[0].Key = "History";
        myGrid.Cols[0].Text = "History";
        myGrid.Cols[0].SortType = TenTec.Windows.iGridLib.iGSortType.ByValue;
        myGrid.AutoResizeCols = true;
        myGrid.ReadOnly = true;
    }

    #endregion

    #region Calendar Data Subs

    /// <summary>
    /// Fills the 7x7 date table, walking backwards from today so the final cell holds the
    /// oldest displayed date, and records each cell's date in <see cref="CalCells"/>.
    /// </summary>
    public static void PokeCalendarDates(TenTec.Windows.iGridLib.iGrid myGrid)
    {
        // Start the walk from today's local date.
        DateTime dtClicked = modCommon.dtToday.Date;
        // Today goes in row 6 at its weekday column, and row 6 is filled from there back to column
        // 0. Rows 5 to 1 take the earlier days, and row 0 is left for the initials. With today a
        // Wednesday, row 6 holds four days and row 1, column 0 is 38 days back.
        int ColStart = DateAndTime.Weekday(dtClicked, FirstDayOfWeek.Sunday) - 1;
        int RowStart = 6;

        //Hilight today's date
        myGrid.Cells[RowStart, ColStart].Style.ForeColor = Color.White;
        myGrid.Cells[RowStart, ColStart].Style.BackColor = Color.Blue;

        for (int c = ColStart; c >= 0; c -= 1)
        {
            myGrid.Cells[RowStart, c].Value = dtClicked.Day;
            // CalCells is indexed [col, row], the reverse of the grid's Cells[row, col], and must
            // already be allocated at least 7x7.
            CalCells[c, RowStart] = Conversions.ToString(dtClicked);
            dtClicked = DateAndTime.DateAdd(DateInterval.Day, -1, dtClicked);
        }

        for (int r = 5; r >= 1; r -= 1)
        {
            for (int c = 6; c >= 0; c -= 1)
            {
                myGrid.Cells[r, c].Value = dtClicked.Day;
                CalCells[c, r] = Conversions.ToString(dtClicked);
                dtClicked = DateAndTime.DateAdd(DateInterval.Day, -1, dtClicked);
            }
        }
    }
    #endregion
}
