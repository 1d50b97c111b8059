/*
 * Read-only review window that lists either catalog records or artist entries in a grid with an
 * AutoFilter attached. The constructor sets the title and an optional right-to-left layout,
 * attaches the filter manager to the grid, and then loads the rows. LoadData picks its columns
 * from the runtime type of the records argument.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;
using Switch;
using PlayProgressBar4;
using static SharpLibrary.DB.SQLiteTableUtils;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using static SharpLibrary.DB.SQLiteTableUtils;
using System.IO.Compression;


namespace AMPS4
{
	public partial class frmDictionaryReview : Form
	{
		private TenTec.Windows.iGridLib.Filtering.iGAutoFilterManager filterManager;

		public frmDictionaryReview(string title, object records, bool isRightToLeft)
		{
			InitializeComponent();
			this.Text = title;

			if (isRightToLeft)
			{
				this.RightToLeft = RightToLeft.Yes;
				this.RightToLeftLayout = true;
			}

			// Setup AutoFilter manager
			filterManager = new TenTec.Windows.iGridLib.Filtering.iGAutoFilterManager();
			filterManager.Grid = iGridData;

			LoadData(records);
		}

		private void LoadData(object records)
		{
			// Layout is suspended while columns and rows are rebuilt and resumed after the widths
			// are fitted.
			iGridData.SuspendLayout();
			iGridData.Rows.Clear();
			iGridData.Cols.Clear();

			// The columns depend on the exact list type: a List of CatalogRecord gets six, a List
			// of frmDanceKey.ArtistItem gets four, and anything else, null included, leaves the
			// grid with no columns or rows.
			if (records is List<CatalogRecord> localRecords)
			{
				iGridData.Cols.Add("DbKey", "IdDk");
				iGridData.Cols.Add("VersionKey", "IdVk");
				iGridData.Cols.Add("EnName", "Name");
				iGridData.Cols.Add("EnChoreographer", "Choreographer");
				iGridData.Cols.Add("HeName", "Name (HEB)");
				iGridData.Cols.Add("HeChoreographer", "Choreographer (HEB)");

				foreach (var rec in localRecords)
				{
					var row = iGridData.Rows.Add();
					row.Cells["DbKey"].Value = rec.DbKey;
					row.Cells["VersionKey"].Value = rec.VersionKey;
					row.Cells["EnName"].Value = rec.EnName;
					row.Cells["EnChoreographer"].Value = rec.EnChoreographer;
					row.Cells["HeName"].Value = rec.HeName;
					row.Cells["HeChoreographer"].Value = rec.HeChoreographer;
				}
			}
			else if (records is List<frmDanceKey.ArtistItem> artists)
			{
				iGridData.Cols.Add("ID", "ID");
				iGridData.Cols.Add("Name", "Name");
				iGridData.Cols.Add("HeName", "Name (HEB)");
				iGridData.Cols.Add("AltNames", "Alt Names");

				foreach (var item in artists)
				{
					var row = iGridData.Rows.Add();
					row.Cells["ID"].Value = item.Id;
					row.Cells["Name"].Value = item.EnName;
					row.Cells["HeName"].Value = item.HeName;
					
				// Alternate names are joined with ", ", so A and B give "A, B", and a null list
				// shows as an empty cell.
				row.Cells["AltNames"].Value = item.AltNames != null ? string.Join(", ", item.AltNames) : "";
				}
			}

			foreach (iGCol col in iGridData.Cols)
			{
				col.AutoWidth();
			}
			iGridData.ResumeLayout();
		}

		private void AutoApplyTranslation_Load(object sender, EventArgs e)
		{
			modTranslation.ApplyTranslation(this);
		}
	}
}
