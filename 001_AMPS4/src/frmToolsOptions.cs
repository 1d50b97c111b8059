/*
 * Builds one tab per list, each holding a grid whose column keys are the table's column names, and
 * keeps each entry object in its row's Tag. A committed cell edit goes straight to Save, which
 * writes by the entry's type and raises that list's dirty flag. Add and Remove change the store
 * first and then refill every grid through FillAll. Category edits, inserts and deletes go through
 * SQL on PooledConnection, whereas the other lists use their own object methods.
 */
using System;
using System.Data.OleDb;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	/// <summary>
	/// Tools > AMPS Data Options: the library's lists, one tab each: fields (names of the user
	/// fields, where each field shows), track types, categories (name, letter, button), groups and
	/// music paths. An edit is saved at once; Add puts a new entry to rename in the grid, Remove
	/// takes the chosen one out. The dirty flags tell the main window what to reload after Close.
	/// </summary>
	public class frmToolsOptions : Form
	{
		/// <summary>
		/// One flag per list the caller must reload; music paths have none.
		/// </summary>
		public bool bUDFDirty, bTypeDirty, bCatsDirty, bGroupDirty;
		internal iGrid iGridUDF, iGridTypes, iGridCats, iGridGroups, iGridPaths;
		internal UltraTabControl uTabOptions;
		internal Button cmdAdd, cmdRemove, cmdClose;

		public frmToolsOptions()
		{
			Text = "AMPS Data Options";
			MinimizeBox = ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(640, 480);
			uTabOptions = new UltraTabControl { Dock = DockStyle.Fill };
			// Each tuple is (column key, which must match the table's column name, header text,
			// whether the column is a checkbox).
			iGridUDF = Page("Fields", "Fields", ("Name", "Name", false), ("Language", "Language", false), ("LibraryHide", "Hide in Library", true),
				("PropertyHide", "Hide in Properties", true), ("AutoComplete", "Auto Complete", true));
			iGridTypes = Page("Types", "Types", ("Name", "Name", false), ("AltLangName", "Hebrew Name", false), ("HideTab", "Hide Tab", true));
			iGridCats = Page("Categories", "Categories", ("Name", "Name", false), ("AltLangName", "Hebrew Name", false), ("CharID", "Letter", false), ("ButtonID", "Button", false));
			iGridGroups = Page("Groups", "Groups", ("Name", "Name", false), ("Active", "Active", true));
			iGridPaths = Page("Paths", "Music Paths", ("Name", "Name", false), ("Path", "Path", false));
			// A field's language is shown but cannot be edited.
			iGridUDF.Cols["Language"].CellStyle = new iGCellStyle { ReadOnly = iGBool.True };
			var pnlButtons = new Panel { Dock = DockStyle.Bottom, Height = 44 };
			cmdAdd = new Button { Location = new Point(10, 8), Size = new Size(94, 28), Text = "Add" };
			cmdRemove = new Button { Location = new Point(110, 8), Size = new Size(94, 28), Text = "Remove" };
			// Edits are saved as they are made, so closing always hands the main window its reloads.
			cmdClose = new Button { Location = new Point(536, 8), Size = new Size(94, 28), Text = "Close", DialogResult = DialogResult.OK };
			cmdAdd.Click += cmdAdd_Click;
			cmdRemove.Click += cmdRemove_Click;
			pnlButtons.Controls.AddRange(new Control[] { cmdAdd, cmdRemove, cmdClose });
			Controls.Add(uTabOptions);
			Controls.Add(pnlButtons);
			// Any way of closing, the title bar included, reports OK, not only the Close button.
			FormClosing += (s, e) => DialogResult = DialogResult.OK;
			// Grids are filled on Load, once all tabs exist, and the first tab is selected.
			Load += (s, e) => { FillAll(); uTabOptions.SelectedTab = uTabOptions.Tabs[0]; };
		}

		/// <summary>A tab holding a grid whose columns are keyed by the table's column names.</summary>
		private iGrid Page(string key, string text, params (string Col, string Header, bool Check)[] cols)
		{
			// Needs uTabOptions to exist already; the grid is the tab page's only control, which
			// CurrentGrid relies on.
			UltraTab tab = uTabOptions.Tabs.Add(key, text);
			var grid = new iGrid { Dock = DockStyle.Fill, RowMode = false };
			foreach (var c in cols)
			{
				iGCol col = grid.Cols.Add(c.Col, c.Header);
				// Checkbox columns are 90 pixels wide, text columns 170.
				col.Width = c.Check ? 90 : 170;
				if (c.Check)
					col.CellStyle = new iGCellStyle { Type = iGCellType.Check };
			}
			// Saves on each committed edit, passing the row's entry, the column key as the table
			// column name and the cell's new value.
			grid.AfterCommitEdit += (s, e) => Save(grid.Rows[e.RowIndex].Tag, grid.Cols[e.ColIndex].Key, grid.Cells[e.RowIndex, e.ColIndex].Value);
			tab.TabPage.Controls.Add(grid);
			return grid;
		}

		/// <summary>
		/// Assumes the grid is the first control on the selected tab page, as Page sets up.
		/// </summary>
		private iGrid CurrentGrid => (iGrid)uTabOptions.SelectedTab.TabPage.Controls[0];

		/// <summary>
		/// Rebuilds a grid from scratch: one row per item with the item in Tag, each cell filled by
		/// asking the item for the column named by that cell's key.
		/// </summary>
		private static void Fill(iGrid grid, System.Collections.IEnumerable items, Func<object, string, object> column)
		{
			grid.BeginUpdate();
			grid.Rows.Clear();
			foreach (object item in items)
			{
				iGRow r = grid.Rows.Add();
				r.Tag = item;
				foreach (iGCol c in grid.Cols)
					r.Cells[c.Key].Value = column(item, c.Key);
			}
			grid.EndUpdate();
		}

		private void FillAll()
		{
			var fields = new System.Collections.Generic.List<Field>();
			foreach (Field f in Field.GetAll(true))
			{
				// Internal fields are shown nowhere.
				if (Conversions.ToInteger(f.GetColumn("AlwaysHidden")) == 0)
					fields.Add(f);
			}
			Fill(iGridUDF, fields, (o, c) => ((Field)o).GetColumn(c));
			Fill(iGridTypes, SongType.GetAll(), (o, c) => ((SongType)o).GetColumn(c));
			Fill(iGridCats, Category.GetAll(), (o, c) => ((Category)o).GetColumn(c));
			Fill(iGridGroups, Group.GetAll(), (o, c) => ((Group)o).GetColumn(c));
			Fill(iGridPaths, MusicPath.GetAll(), (o, c) => ((MusicPath)o).GetColumn(c));
			// A built-in field keeps its name; only user fields (Key 0) are renamed here.
			foreach (iGRow r in iGridUDF.Rows)
			{
				if (((Field)r.Tag).Key != FieldKeyValue.UserField)
					r.Cells["Name"].ReadOnly = iGBool.True;
			}
		}

		/// <summary>Saves one edited value of an entry and marks what the main window must reload.</summary>
		private void Save(object item, string col, object value)
		{
			// Checkbox values arrive as bool and keep that type for fields and groups, while text
			// goes as a string; types take the raw value, and music paths raise no flag.
			switch (item)
			{
				case Field f:
					if (value is bool b) f.SetColumn(col, b); else f.SetColumn(col, Conversions.ToString(value));
					bUDFDirty = true;
					break;
				case SongType t:
					t.SetColumn(col, value);
					bTypeDirty = true;
					break;
				case Category c:
					// The column name comes from the grid column key (Name, AltLangName, CharID or
					// ButtonID) while the value and ID go as parameters; an int value is typed
					// Integer and anything else text. The connection is released in finally.
					PooledConnection cn = PooledConnection.MakeNew();
					try
					{
						OleDbCommand cmd = cn.GetCommand();
						cmd.CommandText = "update Categories set [" + col + "]=? where ID=?";
						cmd.Parameters.Add("@p1", value is int ? OleDbType.Integer : OleDbType.VarWChar).Value = value;
						cmd.Parameters.Add("@p2", OleDbType.Integer).Value = c.GetColumn("ID");
						cmd.ExecuteNonQuery();
					}
					finally
					{
						cn.Release();
					}
					bCatsDirty = true;
					break;
				case Group g:
					if (value is bool a) g.SetColumn(col, a); else g.SetColumn(col, Conversions.ToString(value));
					bGroupDirty = true;
					break;
				case MusicPath p:
					p.SetColumn(col, Conversions.ToString(value));
					break;
			}
		}

		/// <summary>
		/// Creates a default-named entry for the current tab's list, raises its flag, refills every
		/// grid and moves to the last row of the current one.
		/// </summary>
		private void cmdAdd_Click(object sender, EventArgs e)
		{
			iGrid grid = CurrentGrid;
			if (grid == iGridUDF)
			{
				Field.MakeNew("New Field", AppState.sDisplayLanguage == "HEB" ? "HEB" : "ENG");
				bUDFDirty = true;
			}
			else if (grid == iGridTypes)
			{
				SongType.MakeNew("New Type", "", "");
				bTypeDirty = true;
			}
			else if (grid == iGridCats)
			{
				// A new category gets only its name and ButtonID 0.
				PooledConnection.ExecuteUpdate("insert into Categories ([Name], ButtonID) values (?, 0)", "New Category", OleDbType.VarWChar);
				bCatsDirty = true;
			}
			else if (grid == iGridGroups)
			{
				Group.MakeNew("New Group");
				bGroupDirty = true;
			}
			else
			{
				MusicPath.MakeNew("New Path");
			}
			FillAll();
			// SetCurRow needs a valid index, so an empty grid is left alone.
			if (grid.Rows.Count > 0)
				grid.SetCurRow(grid.Rows.Count - 1);
		}

		/// <summary>
		/// The current group (AppState.GroupID) and the type with ID 1 are refused before any
		/// prompt; removing a group adds a warning to the confirmation.
		/// </summary>
		private void cmdRemove_Click(object sender, EventArgs e)
		{
			iGrid grid = CurrentGrid;
			if (grid.CurRow == null)
				return;
			object item = grid.CurRow.Tag;
			// Every tab has a Name column, so this read works on any tab.
			string name = Conversions.ToString(grid.CurRow.Cells["Name"].Value);
			if (item is Group g && Conversions.ToInteger(g.GetColumn("ID")) == AppState.GroupID)
			{
				frmFancyMsgBox.ShowMsg("The current group can't be removed.", MsgBoxStyle.OkOnly, Text, this);
				return;
			}
			if (item is SongType t && Conversions.ToInteger(t.GetColumn("ID")) == 1)
			{
				frmFancyMsgBox.ShowMsg("The default type can't be removed.", MsgBoxStyle.OkOnly, Text, this);
				return;
			}
			string warn = item is Group ? "\r\n\r\nThe group's play history and play settings are removed too." : "";
			if (frmFancyMsgBox.ShowMsg("Remove " + name + "?" + warn, MsgBoxStyle.YesNo, Text, this) != MsgBoxResult.Yes)
				return;
			switch (item)
			{
				case Field f: f.Remove(); bUDFDirty = true; break;
				case SongType st: st.Delete(); bTypeDirty = true; break;
				case Category c:
					// Categories are deleted by ID through SQL, like their edits.
					PooledConnection.ExecuteUpdate("delete from Categories where ID=?", c.GetColumn("ID"), OleDbType.Integer);
					bCatsDirty = true;
					break;
				case Group gr: gr.Delete(); bGroupDirty = true; break;
				case MusicPath p: p.Delete(); break;
			}
			// Refills every grid so the removed entry disappears.
			FillAll();
		}
	}
}
