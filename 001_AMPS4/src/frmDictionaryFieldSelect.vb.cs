/*
 * Lets the user choose which catalog values from a dictionary match to copy onto a record. The
 * constructor sets text direction from the display language, builds four columns (an Update
 * checkbox, the field name, Before and After), and then adds one row for each non-empty catalog
 * value, pre-checking rows whose value differs. Callers read the Apply properties after the dialog
 * closes. Each property searches the grid for its row key, so a field that got no row reports
 * false. The edit handlers lock everything except the checkboxes, and in hybrid mode they stop
 * both Type rows from being checked together.
 */
using System;
using System.ComponentModel;
using System.Drawing;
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
	public partial class frmDictionaryFieldSelect : Form
	{
		/// <summary>
		/// Row keys link grid rows to the Apply properties, and IsFieldChecked matches them by
		/// exact string equality, so each key must match the one passed to AddRow.
		/// </summary>
		private const string ROW_KEYS = "Keys";
		private const string ROW_TITLE_EN = "TitleEn";
		private const string ROW_TITLE_HE = "TitleHe";
		private const string ROW_CHOR_EN = "ChorEn";
		private const string ROW_CHOR_HE = "ChorHe";
		private const string ROW_TYPE_EN = "TypeEn";
		private const string ROW_TYPE_HE = "TypeHe";
		private const string ROW_YEAR = "Year";
		private const string ROW_YEAR_HE = "YearHe";

		public bool ApplyTitleEn => IsFieldChecked(ROW_TITLE_EN);
		public bool ApplyTitleHe => IsFieldChecked(ROW_TITLE_HE);
		public bool ApplyChorEn => IsFieldChecked(ROW_CHOR_EN);
		public bool ApplyChorHe => IsFieldChecked(ROW_CHOR_HE);
		public bool ApplyTypeEn => IsFieldChecked(ROW_TYPE_EN);
		public bool ApplyTypeHe => IsFieldChecked(ROW_TYPE_HE);
		public bool ApplyYear => IsFieldChecked(ROW_YEAR);
		public bool ApplyYearHe => IsFieldChecked(ROW_YEAR_HE);

		/// <summary>
		/// Current values of the record being updated, shown in the Before column. Every property
		/// defaults to an empty string, so a caller can set only some of them and the rest compare
		/// as empty.
		/// </summary>
		public class BeforeValues
		{
			public string Keys { get; set; } = "";
			public string TitleEn { get; set; } = "";
			public string TitleHe { get; set; } = "";
			public string ChorEn { get; set; } = "";
			public string ChorHe { get; set; } = "";
			public string TypeEn { get; set; } = "";
			public string TypeHe { get; set; } = "";
			public string Year { get; set; } = "";
			public string YearHe { get; set; } = "";
		}

		/// <summary>
		/// With no before-values every Before cell is empty, so every non-empty catalog value
		/// counts as changed and starts checked.
		/// </summary>
		public frmDictionaryFieldSelect(CatalogRecord cat)
			: this(cat, null) { }

		public frmDictionaryFieldSelect(CatalogRecord cat, BeforeValues before)
		{
			if (AppState.sDisplayLanguage == "HEB")
			{
				RightToLeft = RightToLeft.Yes;
				RightToLeftLayout = true;
			}
			else
			{
				RightToLeft = RightToLeft.No;
				RightToLeftLayout = false;
			}
			InitializeComponent();
			// Columns must exist before PopulateGrid runs, because AddRow addresses cells by the
			// keys Update, Field, Before and After.
			SetupGridColumns();
			PopulateGrid(cat, before);
		}

		private void SetupGridColumns()
		{
			iGridFields.Cols.Clear();
			iGridFields.Rows.Clear();
			iGridFields.ReadOnly = false;

			var colUpdate = iGridFields.Cols.Add();
			colUpdate.Key = "Update";
			colUpdate.Text = "Update";
			colUpdate.CellStyle.Type = iGCellType.Bool;
			colUpdate.CellStyle.SingleClickEdit = iGBool.True;
			colUpdate.CellStyle.ImageAlign = iGContentAlignment.MiddleCenter;
			colUpdate.CellStyle.TextAlign = iGContentAlignment.MiddleCenter;
			colUpdate.Width = 55;

			var colField = iGridFields.Cols.Add();
			colField.Key = "Field";
			colField.Text = "Field";
			colField.Width = 120;

			var colBefore = iGridFields.Cols.Add();
			colBefore.Key = "Before";
			colBefore.Text = "Before";
			colBefore.Width = 160;

			var colAfter = iGridFields.Cols.Add();
			colAfter.Key = "After";
			colAfter.Text = "After";
			colAfter.Width = 160;
		}

		private string GetFieldNameByKey(FieldKeyValue key, string defaultName)
		{
			// The lookup key is '#' followed by the enum's integer value, so a member worth 3
			// gives "#3". An unknown key falls back to defaultName.
			var fld = Field.GetByKeyValue("#" + ((int)key).ToString());
			return fld != null ? fld.Name : defaultName;
		}

		private string GetFieldNameById(int id, string defaultName)
		{
			// The first field whose ID column converts to the given id wins, and fields with no ID
			// are skipped.
			foreach (Field fld in Field.GetAll(false))
			{
				object val = fld.GetColumn("ID");
				if (val != null && Conversions.ToInteger(val) == id)
					return fld.Name;
			}
			return defaultName;
		}

		private string GetChoreographerName(bool isHebrew)
		{
			// The name is resolved in three stages: the field with the fixed ID for the language,
			// then a field whose name looks like a choreographer field, then a generic label.
			string defaultName = isHebrew ? "Choreographer (Hebrew)" : "Choreographer (English)";
			int hardwoodId = isHebrew ? 144 : 108;

			foreach (Field fld in Field.GetAll(false))
			{
				object val = fld.GetColumn("ID");
				if (val != null && Conversions.ToInteger(val) == hardwoodId)
					return fld.Name;
			}

			// For English the lower-cased name must equal "choreographer" or contain
			// "choreographer (eng". For Hebrew it may contain "yotzer", "choreographer (heb" or
			// the Hebrew literal, which is checked against the name as written. The first match in
			// GetAll order is returned.
			foreach (Field fld in Field.GetAll(false))
			{
				string name = fld.Name;
				if (name != null)
				{
					string nLower = name.ToLower();
					if (isHebrew)
					{
						if (nLower.Contains("yotzer") || name.Contains("יוצר") || nLower.Contains("choreographer (heb"))
							return fld.Name;
					}
					else
					{
						if (nLower == "choreographer" || nLower.Contains("choreographer (eng"))
							return fld.Name;
					}
				}
			}
			return defaultName;
		}

		private void PopulateGrid(CatalogRecord cat, BeforeValues before)
		{
			if (before == null) before = new BeforeValues();

			iGridFields.Rows.Clear();

			string enTitleName = GetFieldNameByKey(FieldKeyValue.ENGLISH_TITLE, "Title (English)");
			string heTitleName = GetFieldNameById(40, "Title (Hebrew)");
			string enChorName = GetChoreographerName(false);
			string heChorName = GetChoreographerName(true);
			string enTypeName = GetFieldNameByKey(FieldKeyValue.Type, "Type");
			string heTypeName = GetFieldNameByKey(FieldKeyValue.HEBREW_TYPE, "סוג");

			// The keys row is always added and checked, showing DbKey and VersionKey as "dbkey /
			// versionkey". RequestEdit locks its checkbox, and no Apply property reads it.
			string combinedKeys = string.Format("{0} / {1}", cat.DbKey, cat.VersionKey);
			AddRow(ROW_KEYS, "Catalog Keys", before.Keys, combinedKeys, true, false);
			// TitleEn
			if (!string.IsNullOrEmpty(cat.EnName))
			{
				// The comparison ignores case, so Before "Abc" against catalog "abc" gives an
				// unchecked row. An empty catalog value gets no row at all, so its Apply property
				// stays false.
				bool isChanged = !string.Equals(before.TitleEn, cat.EnName, StringComparison.OrdinalIgnoreCase);
				AddRow(ROW_TITLE_EN, enTitleName, before.TitleEn, cat.EnName, isChanged, true);
			}

			// TitleHe
			if (!string.IsNullOrEmpty(cat.HeName))
			{
				bool isChanged = !string.Equals(before.TitleHe, cat.HeName, StringComparison.OrdinalIgnoreCase);
				AddRow(ROW_TITLE_HE, heTitleName, before.TitleHe, cat.HeName, isChanged, true);
			}

			// ChorEn
			if (!string.IsNullOrEmpty(cat.EnChoreographer))
			{
				bool isChanged = !string.Equals(before.ChorEn, cat.EnChoreographer, StringComparison.OrdinalIgnoreCase);
				AddRow(ROW_CHOR_EN, enChorName, before.ChorEn, cat.EnChoreographer, isChanged, true);
			}

			// ChorHe
			if (!string.IsNullOrEmpty(cat.HeChoreographer))
			{
				bool isChanged = !string.Equals(before.ChorHe, cat.HeChoreographer, StringComparison.OrdinalIgnoreCase);
				AddRow(ROW_CHOR_HE, heChorName, before.ChorHe, cat.HeChoreographer, isChanged, true);
			}

			// TypeEn
			if (!string.IsNullOrEmpty(cat.EnType))
			{
				// English mode shows only the English Type and Year rows, Hebrew mode only the
				// Hebrew ones, and hybrid mode shows both.
				if (AppState.sDisplayLanguage == "ENG" || AppState.bHybridLanguage)
				{
					bool isChanged = !string.Equals(before.TypeEn, cat.EnType, StringComparison.OrdinalIgnoreCase);
					AddRow(ROW_TYPE_EN, enTypeName, before.TypeEn, cat.EnType, isChanged, true);
				}
			}

			// TypeHe
			if (!string.IsNullOrEmpty(cat.HeType))
			{
				if (AppState.sDisplayLanguage == "HEB" || AppState.bHybridLanguage)
				{
					bool isChanged = !string.Equals(before.TypeHe, cat.HeType, StringComparison.OrdinalIgnoreCase);
					AddRow(ROW_TYPE_HE, heTypeName, before.TypeHe, cat.HeType, isChanged, true);
				}
			}

			// Year
			if (!string.IsNullOrEmpty(cat.Year))
			{
				if (AppState.sDisplayLanguage == "ENG" || AppState.bHybridLanguage)
				{
					bool isChanged = !string.Equals(before.Year, cat.Year, StringComparison.OrdinalIgnoreCase);
					AddRow(ROW_YEAR, ROW_YEAR, before.Year, cat.Year, isChanged, true);
				}
			}
			// The Hebrew year row shows the same catalog Year but compares it with before.YearHe,
			// so in hybrid mode the two year rows can start in different checked states.
			if (!string.IsNullOrEmpty(cat.Year))
			{
				if (AppState.sDisplayLanguage == "HEB" || AppState.bHybridLanguage)
				{
					bool isChanged = !string.Equals(before.YearHe, cat.Year, StringComparison.OrdinalIgnoreCase);
					AddRow(ROW_YEAR_HE, "שנה", before.YearHe, cat.Year, isChanged, true);
				}
			}

			foreach (iGCol c in iGridFields.Cols)
			{
				c.AutoWidth();
			}
		}

		/// <summary>
		/// The checkbox is stored as 1 or 0, which both IsFieldChecked and the AfterCommitEdit
		/// handler read back.
		/// </summary>
		private void AddRow(string rowKey, string fieldName, string beforeVal, string afterVal, bool isChecked, bool isEditable)
		{
			var row = iGridFields.Rows.Add();
			row.Key = rowKey;
			row.Cells["Update"].Value = isChecked ? 1 : 0;
			row.Cells["Field"].Value = fieldName;
			row.Cells["Before"].Value = beforeVal;
			row.Cells["After"].Value = afterVal;

			// Green marks a real change: After differs from Before ignoring case and is not empty.
			// For example, Before "" and After "Abc" is highlighted.
			if (!string.Equals(beforeVal, afterVal, StringComparison.OrdinalIgnoreCase) && !string.IsNullOrEmpty(afterVal))
			{
				row.Cells["After"].BackColor = Color.LightGreen;
			}
		}

		private bool IsFieldChecked(string rowKey)
		{
			if (iGridFields == null || iGridFields.Rows.Count == 0) return false;

			foreach (iGRow row in iGridFields.Rows)
			{
				var rKeyStr = row.Key?.ToString() ?? "";
				if (rKeyStr == rowKey)
				{
					var cell = row.Cells["Update"];
					if (cell.Value != null)
					{
						string val = cell.Value.ToString();
						// Any case of "1", "-1", "True" or "Checked" counts as checked. Any other
						// number counts when it is non-zero, and a bool is used as it is. A null
						// value or anything else reads as unchecked.
						if (val == "1" || val == "-1" || val.Equals("True", StringComparison.OrdinalIgnoreCase) || val.Equals("Checked", StringComparison.OrdinalIgnoreCase))
							return true;
						if (Information.IsNumeric(cell.Value))
							return Conversions.ToInteger(cell.Value) != 0;
						if (cell.Value is bool b)
							return b;
					}
					return false;
				}
			}
			return false;
		}

		private void iGridFields_RequestEdit(object sender, iGRequestEditEventArgs e)
		{
			// Setting DoDefault to false cancels the edit, so only the Update column can change,
			// and the keys row cannot change at all.
			if (e.ColIndex != iGridFields.Cols["Update"].Index)
			{
				e.DoDefault = false;
				return;
			}

			var rowKey = iGridFields.Rows[e.RowIndex].Key?.ToString() ?? "";
			if (rowKey == ROW_KEYS)
			{
				e.DoDefault = false;
				return;
			}
		}

		private void iGridFields_AfterCommitEdit(object sender, iGAfterCommitEditEventArgs e)
		{
			// If in hybrid mode, ensure Type(En) and Type(Heb) are mutually exclusive
			if (AppState.bHybridLanguage)
			{
				var rKey = iGridFields.Rows[e.RowIndex].Key?.ToString() ?? "";
				if (rKey == ROW_TYPE_EN || rKey == ROW_TYPE_HE)
				{
					// Checking one Type row clears the other, so after this handler runs at most
					// one of ApplyTypeEn and ApplyTypeHe is true. Unchecking a row leaves its
					// partner alone.
					if (Conversions.ToInteger(iGridFields.Cells[e.RowIndex, "Update"].Value) == 1)
					{
						var pairedKey = rKey == ROW_TYPE_EN ? ROW_TYPE_HE : ROW_TYPE_EN;
						foreach (iGRow row in iGridFields.Rows)
						{
							if ((row.Key?.ToString() ?? "") == pairedKey)
							{
								row.Cells["Update"].Value = 0;
							}
						}
					}
				}
			}
		}

		private void AutoApplyTranslation_Load(object sender, EventArgs e)
		{
			// Translation is applied on Load, after the constructor has already filled the grid.
			modTranslation.ApplyTranslation(this);
		}
	}
}
