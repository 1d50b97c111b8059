/*
 * Sets up the main form's two field grids and keeps them in step: the library grid iGridLibrary,
 * whose columns are fields, and the property grid IGridFields, whose rows are fields.
 * PrepareFields builds the property rows from Field.GetAll. PreparePropertyHideRows and
 * PrepareLibraryHideCols then apply header text, visibility and styles from AppState's language
 * flags, with separate handling for the MediumKind and MediumType type entries. Both grids use the
 * key "#" plus the integer of a FieldKeyValue, so a property row and a library column for the same
 * field share one key. A commit in the property grid is copied to every visible selected library
 * row, and a commit in the library grid is copied back into the property row with the same key.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
namespace AMPS4
{
	public partial class frmMain
	{
		/// <summary>
		/// Walks every field that has a column in the library grid and sets that column's header
		/// text, visibility and styles for the current display language; afterwards it handles the
		/// MediumType and MediumKind columns on their own.
		/// </summary>
		private void PrepareLibraryHideCols()
		{
			// The BeginUpdate/SuspendLayout pair here is matched by ResumeLayout/EndUpdate at the
			// end of the method, so the grid is not redrawn for each column change.
			iGridLibrary.BeginUpdate();
			this.iGridLibrary.SuspendLayout();

			TenTec.Windows.iGridLib.iGCol c;
			bool hebOn;

			// Alignment of the Hebrew title and Hebrew type columns depends on this flag:
			// MiddleLeft when the grid is right-to-left, MiddleRight otherwise.
			hebOn = (this.iGridLibrary.RightToLeft == System.Windows.Forms.RightToLeft.Yes);
			// Fields without a matching column key are skipped, so a field that the library grid
			// does not show costs nothing here.
			foreach (Field field in Field.GetAll(false))
			{
				if (iGridLibrary.Cols.KeyExists(field.KeyValue))
				{
					c = iGridLibrary.Cols[field.KeyValue];
					// Set header text based on language
					if (field.Key == FieldKeyValue.MediumType)
					{
						// The MediumType column gets this fixed header in every language; the
						// block after the loop assigns it again when HebrewData is set.
						c.Text = "סוג";
					}
                    else if (AppState.sDisplayLanguage == "HEB")
					{
						// In HEB mode the header is taken from AltLangName and falls back to Name
						// when AltLangName is blank. The non-short-circuit | means the Language
						// column is read every time.
						object altLangNameObj = field.GetColumn("AltLangName");
						string hebrewName = altLangNameObj.ToString();
						
						// Fallback logic: if AltLangName is null/empty or if Field is originally Hebrew
						if (string.IsNullOrWhiteSpace(hebrewName) | field.GetColumn("Language").ToString() == "HEB")
						{
							object nameObj = field.GetColumn("Name");
							hebrewName = nameObj.ToString();
						}
						
						c.Text = hebrewName;
					}
					else
					{
						object nameObj = field.GetColumn("Name");
						string nameStr = nameObj.ToString();
						c.Text = nameStr;
					}
                    string fk = field.KeyValue ?? "";
                    // The key is compared as text, so the same "#" plus integer form used for
                    // column keys has to be rebuilt from the enum value.
                    if (fk == "#" + ((int)FieldKeyValue.Title).ToString())
					{
                        // Normal title (#1): only visible in English mode or HYBRID mode
                        if (AppState.sDisplayLanguage == "ENG")
						{
							c.Visible = true;
						}
						else if (AppState.bHybridLanguage)
						{
							c.Visible = true;
						}
						else
						{
							c.Visible = false; // Hebrew column shows title for HEB
						}
                        // Fresh style objects replace any shared defaults, so left alignment, no
                        // clipping and foreground custom drawing apply to this column alone.
                        if (c.Visible)
                        {
                            c.CellStyle = new TenTec.Windows.iGridLib.iGCellStyle();
                            c.ColHdrStyle = new TenTec.Windows.iGridLib.iGColHdrStyle();
                            c.CellStyle.TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleLeft;
                            c.ColHdrStyle.TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleLeft;
                            c.CellStyle.TextFormatFlags = TenTec.Windows.iGridLib.iGStringFormatFlags.NoClip;
                            c.ColHdrStyle.TextFormatFlags = TenTec.Windows.iGridLib.iGStringFormatFlags.NoClip;
                            c.CellStyle.CustomDrawFlags = TenTec.Windows.iGridLib.iGCustomDrawFlags.Foreground;
                        }
					}
                    else if (fk == "#" + ((int)FieldKeyValue.TitleHebrew).ToString())
					{
						// Hebrew title (#21): only on library grid when -HEB or HYBRID
						if (AppState.HebrewData)
						{
							c.Visible = true;
						}
						else if (AppState.HybridData)
						{
							c.Visible = true;
						}
						else
						{
							c.Visible = false;
						}
                        // For example, with HebrewData set and a right-to-left grid, the Hebrew
                        // title column is shown left-aligned; with a left-to-right grid it is
                        // right-aligned.
                        if (c.Visible)
                        {
                            c.CellStyle = new TenTec.Windows.iGridLib.iGCellStyle();
                            c.ColHdrStyle = new TenTec.Windows.iGridLib.iGColHdrStyle();
                            if (hebOn)
                            {
                                c.CellStyle.TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleLeft;
                                c.ColHdrStyle.TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleLeft;
                            }
                            else
                            {
                                c.CellStyle.TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleRight;
                                c.ColHdrStyle.TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleRight;
                            }
                            c.CellStyle.CustomDrawFlags = TenTec.Windows.iGridLib.iGCustomDrawFlags.Foreground;
                        }
					}
					else
					{
						// Every field other than the two title columns takes its visibility from
						// the field's own per-language rule.
						c.Visible = field.LibraryVisible(AppState.sDisplayLanguage);
					}

					// A ReadOnly column is never hidden by the AlwaysHidden test, because of the
					// else-if. In this grid, AlwaysHidden values 1 and 3 hide the column; value 2
					// is used by the property grid instead.
					if (Conversions.ToInteger(field.GetColumn("ReadOnly")) == 1)
					{
						c.CellStyle.ReadOnly = TenTec.Windows.iGridLib.iGBool.True;
					}
					else if (Conversions.ToInteger(field.GetColumn("AlwaysHidden")) == 3 | Conversions.ToInteger(field.GetColumn("AlwaysHidden")) == 1)
					{
						c.Visible = false;
					}
				}
			}

			// Computed Hebrew Type column (hidden unless HEB)
			bool showHebType;
			// Starts as true, so when no MediumKind field exists the type columns are limited only
			// by the language conditions below.
			showHebType = true;
			Field fHebType;
			fHebType = Field.GetByKeyValue("#" + ((int)FieldKeyValue.MediumKind).ToString());
			if (fHebType != null)
			{
				showHebType = fHebType.LibraryVisible(AppState.sDisplayLanguage);
			}
			// The MediumType column follows MediumKind's library visibility, but only while
			// HebrewData is set; otherwise it is always hidden.
			if (iGridLibrary.Cols.KeyExists("#" + ((int)FieldKeyValue.MediumType).ToString()))
			{
				TenTec.Windows.iGridLib.iGCol cHeb;
				cHeb = iGridLibrary.Cols["#" + ((int)FieldKeyValue.MediumType).ToString()];
				if (AppState.HebrewData)
				{
					cHeb.Visible = showHebType;
					cHeb.CellStyle = new TenTec.Windows.iGridLib.iGCellStyle();
					cHeb.ColHdrStyle = new TenTec.Windows.iGridLib.iGColHdrStyle();
					cHeb.Text = "סוג";
                    if (hebOn)
                    {
                        cHeb.CellStyle.TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleLeft;
                        cHeb.ColHdrStyle.TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleLeft;
                    }
					else
					{
						cHeb.CellStyle.TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleRight;
						cHeb.ColHdrStyle.TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleRight;
					}
				}
				else
				{
					cHeb.Visible = false;
				}
				// When HebrewData is off the style was not replaced above, so the existing style
				// is configured instead. In utility mode the type cell only accepts a pick from
				// the drop-down; otherwise typed text auto-completes.
				if (cHeb.CellStyle != null)
				{
					if (TypeDropHebrew != null)
					{
						cHeb.CellStyle.DropDownControl = TypeDropHebrew;
					}
					if (modCommon.bUtilityMode)
					{
						cHeb.CellStyle.TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.NoTextEdit;
					}
					else
					{
						cHeb.CellStyle.TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.AutoComplete;
					}
				}
			}

			// The MediumKind column takes its header from the field's Name and is shown only in
			// ENG mode, limited by the same showHebType result.
			if (iGridLibrary.Cols.KeyExists("#" + ((int)FieldKeyValue.MediumKind).ToString()))
			{
				TenTec.Windows.iGridLib.iGCol cLat;
				cLat = iGridLibrary.Cols["#" + ((int)FieldKeyValue.MediumKind).ToString()];
				Field fLat;
				fLat = Field.GetByKeyValue("#" + ((int)FieldKeyValue.MediumKind).ToString());
				if (fLat != null)
				{
					cLat.Text = fLat.GetColumn("Name").ToString();
				}
				// Latin Type column only in English mode
				if (AppState.sDisplayLanguage == "ENG")
				{
					cLat.Visible = showHebType;
				}
				else
				{
					cLat.Visible = false;
				}
				if (cLat.CellStyle != null)
				{
					if (TypeDrop != null)
					{
						cLat.CellStyle.DropDownControl = TypeDrop;
					}
					if (modCommon.bUtilityMode)
					{
						cLat.CellStyle.TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.NoTextEdit;
					}
					else
					{
						cLat.CellStyle.TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.AutoComplete;
					}
				}
			}

			this.iGridLibrary.ResumeLayout();
			iGridLibrary.EndUpdate();
		}

		/// <summary>
		/// Reapplies row visibility to the rows PrepareFields already built, without rebuilding
		/// them. The loop skips the two type rows, which are decided afterwards.
		/// </summary>
		private void PreparePropertyHideRows()
		{
			IGridFields.BeginUpdate();
			this.IGridFields.SuspendLayout();

			// Initialize rows based on field visibility and data availability
			foreach (TenTec.Windows.iGridLib.iGRow row in IGridFields.Rows)
			{
				// A null key is treated as empty, so a keyless row does not break the comparisons
				// and is handled as an ordinary field row.
				string rk = row.Key ?? "";
				if (rk != "#" + ((int)FieldKeyValue.MediumKind).ToString() && rk != "#" + ((int)FieldKeyValue.MediumType).ToString())
				{
					// Get the field from the row's Obj cell
					Field field = (Field)row.Cells["Obj"].Value;
					if (field != null)
					{
						row.Visible = field.FieldVisible(AppState.sDisplayLanguage);
						// AlwaysHidden value 2 hides the row in the property grid even when the
						// language rule would show it.
						if (Conversions.ToInteger(field.GetColumn("AlwaysHidden")) == 2)
						{
							row.Visible = false;
						}
					}
				}
			}

			// Handle special computed rows
			bool showHebType;
			showHebType = true;
			if (IGridFields.Rows.KeyExists("#" + ((int)FieldKeyValue.MediumKind).ToString()))
			{
				Field fHebType;
				fHebType = Field.GetByKeyValue("#" + ((int)FieldKeyValue.MediumKind).ToString());
				if (fHebType != null)
				{
					showHebType = fHebType.FieldVisible(AppState.sDisplayLanguage);
				}
			}
			if (IGridFields.Rows.KeyExists("#" + ((int)FieldKeyValue.MediumType).ToString()))
			{
				TenTec.Windows.iGridLib.iGRow tr;
				tr = IGridFields.Rows["#" + ((int)FieldKeyValue.MediumType).ToString()];
				// Here the MediumType row is shown only when the display language is HEB, while
				// PrepareFields tests AppState.HebrewData for the same row.
				if (AppState.sDisplayLanguage == "HEB")
				{
					tr.Visible = showHebType;
				}
				else
				{
					tr.Visible = false;
				}
			}
			if (IGridFields.Rows.KeyExists("#" + ((int)FieldKeyValue.MediumKind).ToString()))
			{
				TenTec.Windows.iGridLib.iGRow m;
				m = IGridFields.Rows["#" + ((int)FieldKeyValue.MediumKind).ToString()];
				if (AppState.sDisplayLanguage == "ENG")
				{
					m.Visible = showHebType;
				}
				else
				{
					m.Visible = false;
				}
			}

			this.IGridFields.ResumeLayout();
			IGridFields.EndUpdate();
		}

		/// <summary>
		/// Builds a Library and hands the form's AddSongToGrid method to its constructor.
		/// </summary>
		private Library initialLibrary()
		{
			Library loadLibrary;
			loadLibrary = new Library(AddSongToGrid);
			return loadLibrary;
		}

		/// <summary>
		/// Clears the library grid's load path and restarts it: pending background writes are
		/// flushed first, then rows are pre-allocated and songs are fetched, and a timer continues
		/// the load.
		/// </summary>
		private void PrepareLibraryReloadSongs()
		{
			BackgroundWriter.Flush();
			int iAllCount;
			iAllCount = library.GetAllCount();
			iGridLibrary.BeginUpdate();
			// Only pre-allocate rows when there is something to add
			if (iAllCount > 0)
			{
				// Pre-allocates one empty row per song so the grid is sized once instead of
				// growing row by row.
				iGridLibrary.Rows.AddRange(checked(iAllCount));
			}
			bool fromCache;
			// The return value reports whether the songs came from the cache; it chooses the timer
			// delay below.
			fromCache = library.GetAll2Cached();
			iGridLibrary.EndUpdate();
			try
			{
				// A failure to mark the cache dirty is logged and does not stop the reload.
				LibraryCache.MarkDirty();
			}
			catch (System.Exception ex)
			{
				AppState.Log(ex, AppState.LogLevels.ErrorLog);
			}
			// A cached load starts the delayed step after 1 ms; a load that did not come from the
			// cache waits 150 ms.
			if (fromCache)
			{
				tmrLoadDelay.Interval = 1;
				tmrLoadDelay.Enabled = true;
			}
			else
			{
				tmrLoadDelay.Interval = 150;
				tmrLoadDelay.Enabled = true;
			}
		}

		/// <summary>
		/// Rebuilds the property grid: three columns (Name, Value, hidden Obj) and one row per
		/// field from Field.GetAll, with drop-down and edit settings per field kind. It then
		/// ensures a MediumType row exists, sets the two type rows for the language, and sizes the
		/// Name column.
		/// </summary>
		private void PrepareFields()
		{
			TenTec.Windows.iGridLib.iGrid grid;
			grid = this.IGridFields;

			grid.BeginUpdate();
			grid.RenderStyle = TenTec.Windows.iGridLib.iGRenderStyle.NoScript;
			grid.SuspendLayout();
			grid.Rows.Clear();
			grid.Cols.Clear();

			// setup column headers and columns we need

			grid.Header.AllowPress = false;
			grid.Header.Visible = false;
			grid.FocusRect = false;
			// These two temporary rows and columns exist only so GetPreferredRowHeight can measure
			// a row. The result is cached in m_iFieldsRowHeight, measured once while it is still
			// zero, and the grid is cleared again right after.
			grid.Rows.AddRange(2);
			grid.Cols.AddRange(2);

			if (m_iFieldsRowHeight == 0)
				m_iFieldsRowHeight = grid.GetPreferredRowHeight(true, true);

			grid.DefaultRow.Height = m_iFieldsRowHeight;

			grid.Rows.Clear();
			grid.Cols.Clear();

			// For Name Column
			TenTec.Windows.iGridLib.iGCol c;
			// The Name column holds the field labels: read-only, left out of selection and not
			// resizable by the user.
			c = grid.Cols.Add("Name", "Name");
			c.CellStyle.ReadOnly = TenTec.Windows.iGridLib.iGBool.True;
			c.IncludeInSelect = false;
			c.AllowSizing = false;
			c.CellStyle.TextFormatFlags = TenTec.Windows.iGridLib.iGStringFormatFlags.NoClip;
			c.ColHdrStyle.TextFormatFlags = TenTec.Windows.iGridLib.iGStringFormatFlags.NoClip;

			// For Value Column
			c = grid.Cols.Add("Value", "Value");
			// One click starts editing a value; the Value column cannot be moved.
			c.CellStyle.SingleClickEdit = TenTec.Windows.iGridLib.iGBool.True;
			c.AllowMoving = false;

			// For Obj Column
			c = grid.Cols.Add("Obj", "Obj");
			// The hidden Obj column keeps the Field for each row; PreparePropertyHideRows reads it
			// back.
			c.Visible = false;

			// Invalid input is rejected without the grid showing a message.
			grid.SilentValidation = true;


			bool titleHasDanceKey;
			bool titleHasThemeKey;
			// Both results are computed once before the loop: the false form decides the Title
			// row's drop-down and the true form decides the TitleHebrew row's drop-down.
			titleHasDanceKey = TitleHasDanceKey(false);
			titleHasThemeKey = TitleHasDanceKey(true);
			foreach (Field field in Field.GetAll(false))
			{
				TenTec.Windows.iGridLib.iGRow row;
				row = grid.Rows.Add();
				string sfType;
				sfType = field.Name;
				// The row key is the field's KeyValue, the same key as the matching library
				// column, so commits can address that column directly.
				row.Key = field.KeyValue;
				row.Cells["Name"].Value = sfType;
				// Have to hold the object
				row.Cells["Obj"].Value = field;
				// Only display fields visible in all languages
				row.Visible = field.FieldVisible(AppState.sDisplayLanguage);
				// As in PreparePropertyHideRows, AlwaysHidden value 2 hides the row regardless of
				// the language rule.
				if (Conversions.ToInteger(field.GetColumn("AlwaysHidden")) == 2)
				{
					row.Visible = false;
				}

					// In hybrid mode, HEB fields keep their MouseOverText in the Name cell's
					// AuxValue, where it is shown on mouseover.
					if (AppState.bHybridLanguage & field.GetColumn("Language").Equals("HEB"))
				{
					// Use AuxValue to store the Alternative Language RowHeading
					// shows on mouseover
					row.Cells["Name"].AuxValue = field.GetColumn("MouseOverText");
				}

				if (Conversions.ToInteger(field.GetColumn("ReadOnly")) == 1)
				{
					row.CellStyle.ReadOnly = TenTec.Windows.iGridLib.iGBool.True;
				}

				// DropDownList Kind Columns
				switch (field.Key)
				{
					case FieldKeyValue.Title:
						if (titleHasDanceKey)
							row.Cells["Value"].TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.DropDownList;
						break;
					case FieldKeyValue.TitleHebrew:
						if (titleHasThemeKey)
							row.Cells["Value"].TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.DropDownList;
						break;
					case FieldKeyValue.Group:
						row.Cells["Value"].TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.DropDownList;
						break;
					case FieldKeyValue.BookMarker:
						row.Cells["Value"].DropDownControl = this.BooleanDrop;
						break;
					// Both type rows use a drop-down of types. Utility mode blocks typed text, so
					// only a pick from the list is accepted.
					case FieldKeyValue.MediumKind:
						row.Cells["Value"].DropDownControl = this.TypeDrop;
						if (modCommon.bUtilityMode)
						{
							// don't allow edit
							row.Cells["Value"].TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.NoTextEdit;
						}
						else
						{
							row.Cells["Value"].TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.AutoComplete;
						}
						row.Cells["Name"].Value = field.GetColumn("Name").ToString(); // Override
						break;
					case FieldKeyValue.MediumType:
						row.Cells["Value"].DropDownControl = this.TypeDropHebrew;
						if (modCommon.bUtilityMode)
						{
							// don't allow edit
							row.Cells["Value"].TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.NoTextEdit;
						}
						else
						{
							row.Cells["Value"].TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.AutoComplete;
						}
						break;

				}
			}

			// When GetAll produced no MediumType row, a row is created here. It goes right after
			// the MediumKind row when that row exists, or at the end otherwise, and it shares the
			// MediumKind Field in its Obj cell.
			if (!grid.Rows.KeyExists("#" + ((int)FieldKeyValue.MediumType).ToString()))
			{
				TenTec.Windows.iGridLib.iGRow tr;
				if (grid.Rows.KeyExists("#" + ((int)FieldKeyValue.MediumKind).ToString()))
				{
					tr = grid.Rows.Insert(checked(grid.Rows["#" + ((int)FieldKeyValue.MediumKind).ToString()].Index + 1));
				}
				else
				{
					tr = grid.Rows.Add();
				}
				tr.Key = "#" + ((int)FieldKeyValue.MediumType).ToString();
				Field typeHebField;
				typeHebField = Field.GetByKeyValue("#" + ((int)FieldKeyValue.MediumKind).ToString());
				if (typeHebField != null)
				{
					string typeHebName;
					typeHebName = typeHebField.GetColumn("AltLangName").ToString();
					if (string.IsNullOrWhiteSpace(typeHebName))
					{
						typeHebName = typeHebField.GetColumn("Name").ToString();
					}
					tr.Cells["Name"].Value = typeHebName;
					tr.Cells["Obj"].Value = typeHebField;
					tr.Visible = typeHebField.FieldVisible(AppState.sDisplayLanguage);
				}
				else
				{
					// Without a MediumKind field the row gets a plain label, no Field object, and
					// stays hidden.
					tr.Cells["Name"].Value = "Type";
					tr.Visible = false;
				}
				tr.Cells["Value"].DropDownControl = this.TypeDropHebrew;
				if (modCommon.bUtilityMode)
				{
					// don't allow edit
					tr.Cells["Value"].TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.NoTextEdit;
				}
				else
				{
					tr.Cells["Value"].TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.AutoComplete;
				}
			}

			bool showHebTypeF;
			showHebTypeF = true;
			if (grid.Rows.KeyExists("#" + ((int)FieldKeyValue.MediumKind).ToString()))
			{
				Field hebField;
				hebField = Field.GetByKeyValue("#" + ((int)FieldKeyValue.MediumKind).ToString());
				if (hebField != null)
				{
					showHebTypeF = hebField.FieldVisible(AppState.sDisplayLanguage);
				}
			}
			// Runs for a created row or one from GetAll alike. With HebrewData the label is
			// AltLangName, or the fixed header when that is blank; without HebrewData the row is
			// hidden.
			if (grid.Rows.KeyExists("#" + ((int)FieldKeyValue.MediumType).ToString()))
			{
				TenTec.Windows.iGridLib.iGRow tr;
				tr = grid.Rows["#" + ((int)FieldKeyValue.MediumType).ToString()];
				if (AppState.HebrewData)
				{
					tr.Visible = showHebTypeF;
					Field hebField;
					hebField = Field.GetByKeyValue("#" + ((int)FieldKeyValue.MediumKind).ToString());
					if (hebField != null && !string.IsNullOrWhiteSpace(hebField.GetColumn("AltLangName").ToString()))
					{
						tr.Cells["Name"].Value = hebField.GetColumn("AltLangName").ToString();
					}
					else
					{
						tr.Cells["Name"].Value = "סוג";
					}
				}
				else
				{
					tr.Visible = false;
					tr.Cells["Name"].Value = "TypeHebrew";
				}
			}

			// The Latin type row is only shown in English mode
			if (grid.Rows.KeyExists("#" + ((int)FieldKeyValue.MediumKind).ToString()))
			{
				TenTec.Windows.iGridLib.iGRow latTypeRow;
				latTypeRow = grid.Rows["#" + ((int)FieldKeyValue.MediumKind).ToString()];
				if (AppState.sDisplayLanguage == "ENG")
				{
					latTypeRow.Visible = showHebTypeF;
				}
				else
				{
					latTypeRow.Visible = false;
				}
			}


			// Automatic column resizing is off while the Name width is fixed, then turned back on.
			grid.AutoResizeCols = false;

			// Autosize Name Col
			TenTec.Windows.iGridLib.iGCol name;
			name = grid.Cols["name"];
			// Width starts at 90, AutoWidth fits it to the labels, and it is capped at half the
			// client width. For example, a client width of 400 gives a cap of 200, so a fitted
			// width of 230 becomes 200.
			name.Width = 90;
			name.AutoWidth();
			int iMax;
			iMax = checked((int)System.Math.Round((IGridFields.ClientSize.Width * 0.5d)));
			// The iMax > 0 test skips the cap when the grid has no client width yet, which would
			// otherwise shrink the column to zero.
			if (iMax > 0 && name.Width > iMax)
				name.Width = iMax;
			// Setting MinWidth and MaxWidth to the same value locks the Name width, so the later
			// auto-resize only changes the Value column.
			name.MinWidth = name.Width;
			name.MaxWidth = name.Width;

			grid.AutoResizeCols = true;
			grid.ResumeLayout();
			grid.EndUpdate();

		}

/// <summary>
/// Cancels a commit whose text matches the cell's current text by ordinal comparison, with null
/// treated as empty, so an unchanged value is not copied to the library rows.
/// </summary>
private void IGridFields_BeforeCommitEdit(object sender, TenTec.Windows.iGridLib.iGBeforeCommitEditEventArgs e)
		{
			// skip edit if value is the same
			string oldValue = this.IGridFields.Cells[e.RowIndex, e.ColIndex].Text ?? "";
			if (string.Equals(e.NewText ?? "", oldValue, System.StringComparison.Ordinal))
			{
				e.Result = TenTec.Windows.iGridLib.iGEditResult.Cancel;
			}
		}

		/// <summary>
		/// Copies a committed property value to the library. It runs only while a library row is
		/// current, and the PerformanceTime row is left out here because that field is edited
		/// through DoPickMatrix from the library grid.
		/// </summary>
		private void IGridFields_AfterCommitEdit(object sender, TenTec.Windows.iGridLib.iGAfterCommitEditEventArgs e)
		{
			try
			{
				if (iGridLibrary.CurRow != null)
				{
					if ((IGridFields.Rows[e.RowIndex].Key ?? "") != "#" + ((int)FieldKeyValue.PerformanceTime).ToString())
					{
						// Data values are stored first, then the grid cells are updated.
						CommitSelRowsDataValues(IGridFields.Rows[e.RowIndex].Key, Conversions.ToString(IGridFields.Cells[e.RowIndex, "Value"].Value));

						CommitSelRowsGridValues(IGridFields.Rows[e.RowIndex].Key.ToString(), IGridFields.Cells[e.RowIndex, "Value"].Value);
						// Update type column color if this is the Song Type field
						if ((IGridFields.Rows[e.RowIndex].Key ?? "") == "#" + ((int)FieldKeyValue.MediumKind).ToString() || (IGridFields.Rows[e.RowIndex].Key ?? "") == "#" + ((int)FieldKeyValue.MediumType).ToString())
						{
							CommitSelRowsTypeColor(IGridFields.Cells[e.RowIndex, "Value"].Value);
							FillFields((Song)iGridLibrary.CurRow.Cells["SongObj"].Value, (iGridLibrary.SelectedRows.Count > 1));
						}
					}
				}
			}
			catch (System.Exception ex)
			{
				AppState.Log(ex, AppState.LogLevels.ErrorLog);
			}
		}

		/// <summary>
		/// Writes the value through modTasks.AdjustFieldValue for each selected library row that is
		/// visible; hidden rows are left unchanged even when selected.
		/// </summary>
		private void CommitSelRowsDataValues(string key, string value)
		{
			foreach (TenTec.Windows.iGridLib.iGRow row in iGridLibrary.SelectedRows)
			{
				if (row.Visible)
				{
					modTasks.AdjustFieldValue(row, key, value);
				}
			}
		}

/// <summary>
/// Updates the library cells in the column named by colkey for the visible selected rows. A field
/// with an ImageID above zero shows a non-empty value as an icon: with ImageID 5 and value "x",
/// each cell gets ImageIndex 5 and its Value is left unchanged.
/// </summary>
private void CommitSelRowsGridValues(string colkey, object value)
		{
			int iValueImageIndex;
			iValueImageIndex = 0;
			Field iGField;
			iGField = Field.GetByKeyValue(colkey);
			if ((iGField != null) && (Conversions.ToInteger(iGField.GetColumn("ImageID")) > 0) && (value != null) && Conversions.ToString(value).Length > 0)
			{
				// We need to save the ImageIndex
				iValueImageIndex = Conversions.ToInteger(iGField.GetColumn("ImageID"));
			}

			foreach (TenTec.Windows.iGridLib.iGRow row in iGridLibrary.SelectedRows)
			{
				if (row.Visible)
				{
					if (iValueImageIndex > 0)
					{
						// We stored an Image value not a Value
						row.Cells[colkey].ImageIndex = iValueImageIndex;
					}
					else
					{
						row.Cells[colkey].Value = value;
					}
				}
			}
		}

		/// <summary>
		/// Resolves a type value as a numeric ID first and as a type name second; it returns
		/// without changes when the value is null or neither lookup finds a type.
		/// </summary>
		private void CommitSelRowsTypeColor(object TypeValue)
		{
			if (TypeValue == null)
				return;

			string tvs;
			tvs = TypeValue.ToString();
			SongType songType;
			songType = null;
			int tvid;
			if (int.TryParse(tvs, out tvid))
				songType = SongType.GetSongTypeByID(tvid);
			if (songType == null)
				songType = SongType.GetSongTypeByName(tvs);
			if (songType == null)
				return;
			// Apply type foreground color to all selected rows
			foreach (TenTec.Windows.iGridLib.iGRow row in iGridLibrary.SelectedRows)
			{
				if (row.Visible)
				{
					// Update both Type and Hebrew Type values for the row
					row.Cells["#" + ((int)FieldKeyValue.TypeID).ToString()].Value = songType.GetColumn("ID");
					if (row.Grid.Cols.KeyExists("#" + ((int)FieldKeyValue.MediumKind).ToString()))
						row.Cells["#" + ((int)FieldKeyValue.MediumKind).ToString()].Value = Conversions.ToInteger(songType.GetColumn("ID"));
					if (row.Grid.Cols.KeyExists("#" + ((int)FieldKeyValue.MediumType).ToString()))
					    row.Cells["#" + ((int)FieldKeyValue.MediumType).ToString()].Value = Conversions.ToInteger(songType.GetColumn("ID"));

					// share the Color code with Type/Subtype color
					if (songType.GetColumn("Color") != null && Conversions.ToString(songType.GetColumn("Color")).Length > 0)
					{
						row.Cells["Color"].BackColor = System.Drawing.Color.FromName(Conversions.ToString(songType.GetColumn("Color")));
					}
					else
					{
						row.Cells["Color"].BackColor = System.Drawing.Color.Black;
					}
				}
			}
		}

		/// <summary>
		/// Stores a library-grid edit for the edited row, then copies the new value into the
		/// property row that has the column's key.
		/// </summary>
		private void iGridLibrary_AfterCommitEdit(object sender, TenTec.Windows.iGridLib.iGAfterCommitEditEventArgs e)
		{
			modTasks.AdjustFieldValue(iGridLibrary.Rows[e.RowIndex], iGridLibrary.Cols[e.ColIndex].Key, Conversions.ToString(iGridLibrary.Cells[e.RowIndex, e.ColIndex].Value));
			//this works best as we edit the cell in the selected row to reflect what we edit in the grid.
			IGridFields.Cells[iGridLibrary.Cols[e.ColIndex].Key, "Value"].Value = iGridLibrary.Cells[e.RowIndex, e.ColIndex].Value;

			// For a type column the value is read from CurRow, not from e.RowIndex, and then
			// applied to all selected rows.
			if ((iGridLibrary.Cols[e.ColIndex].Key ?? "") == "#" + ((int)FieldKeyValue.MediumKind).ToString() || (iGridLibrary.Cols[e.ColIndex].Key ?? "") == "#" + ((int)FieldKeyValue.MediumType).ToString())
			{
				// Handle type column color when Type or TypeHebrew is changed
				CommitSelRowsTypeColor(iGridLibrary.CurRow.Cells[iGridLibrary.Cols[e.ColIndex].Key].Value);
			}

			// After a commit in the column keyed "#9", the current cell moves to the "color"
			// column of the same row.
			if (e.ColIndex == iGridLibrary.Cols["#9"].Index)
			{
				iGridLibrary.SetCurCell(e.RowIndex, iGridLibrary.Cols["color"].Index);
			}
		}

		private void iGridLibrary_CancelEdit(object sender, TenTec.Windows.iGridLib.iGCancelEditEventArgs e)
		{
		}

		/// <summary>
		/// Handles mouse presses in the library grid. A left click on the FlagColor column toggles
		/// the flag. A right click, or any click in utility mode, opens the PerformanceTime matrix
		/// or the extended-value editor for fields whose DataSource is above zero.
		/// </summary>
		private void iGridLibrary_CellMouseDown(object sender, TenTec.Windows.iGridLib.iGCellMouseDownEventArgs e)
		{
			// Mouse use takes priority over prior keyboard navigation in the library grid.
			_libraryKeyNav = false;

			// Left click on FlagColor cell toggles between a red flag and no flag
			if (e.Button == System.Windows.Forms.MouseButtons.Left)
			{
				if ((iGridLibrary.Cols[e.ColIndex].Key ?? "") == "#" + ((int)FieldKeyValue.FlagColor).ToString())
				{
					TenTec.Windows.iGridLib.iGCell cell;
					cell = iGridLibrary.Cells[e.RowIndex, e.ColIndex];
					modCommon.LetterFlag currentFlag;
					currentFlag = GetFlagFromImageIndex(cell.ImageIndex);
					// Any flag other than Clear, not only Red, is cleared by a click; only a Clear
					// flag becomes Red.
					switch (currentFlag)
					{
						case modCommon.LetterFlag.Clear:
							SelectFlag(e.RowIndex, modCommon.LetterFlag.Red, true);
							break;
						default:
							SelectFlag(e.RowIndex, modCommon.LetterFlag.Clear, true);
							break;
					}
					// Returning here means a left click on the flag never also opens the
					// extended-value editor, even in utility mode.
					return;
				}
			}

			// Right click (or any click in utility mode) opens extended values
			if (modCommon.bUtilityMode || e.Button == System.Windows.Forms.MouseButtons.Right)
			{
				if ((iGridLibrary.Cols[e.ColIndex].Key ?? "") == "#" + ((int)FieldKeyValue.PerformanceTime).ToString())
				{
					DoPickMatrix(iGridLibrary.Rows[e.RowIndex]);
					return;
				}
				Field extField;
				extField = Field.GetByKeyValue(iGridLibrary.Cols[e.ColIndex].Key);
				if (extField != null && (int)extField.DataSource > 0)
				{
					Song song;
					song = (Song)iGridLibrary.Cells[e.RowIndex, "SongObj"].Value;
					FocusGrid();
					string newValue;
					newValue = modTasks.ViewEditExtendedValue(song, extField, false);
					// A null result means the editor made no change. A non-empty value shows the
					// field's image; an empty value sets ImageIndex to -1, which removes the icon.
					if (newValue != null)
					{
						song.SetField(extField, newValue);
						if (newValue.Length > 0)
						{
							iGridLibrary.Cells[e.RowIndex, e.ColIndex].ImageIndex = Conversions.ToInteger(extField.GetColumn("ImageID"));
						}
						else
						{
							iGridLibrary.Cells[e.RowIndex, e.ColIndex].ImageIndex = -1;
						}
						DoRowDisplay();
					}
				}
			}

		}

		/// <summary>
		/// Setting the text to null keeps the grid's built-in tooltip from appearing.
		/// </summary>
		private void iGridLibrary_RequestCellToolTipText(object sender, TenTec.Windows.iGridLib.iGRequestCellToolTipTextEventArgs e)
		{
			// Live events now show in the custom popup (see ShowLibraryInfoTip).
			e.Text = null;
		}

		/// <summary>
		/// Shows the reusable info popup for one library row. It returns silently when there is no
		/// SongObj column, no song, a White or Clear song color, or an empty title; any exception
		/// is swallowed.
		/// </summary>
		private void ShowLibraryInfoTip(int rowIndex, int colIndex, bool isKeyboard = false)
		{
			try
			{
				if (!iGridLibrary.Cols.KeyExists("SongObj"))
					return;

				Song song;
				song = iGridLibrary.Rows[rowIndex].Cells["SongObj"].Value as Song;
				if (song == null)
					return;

				CellColor songColor;
				songColor = song.Color;
				if (songColor == CellColor.White || songColor == CellColor.Clear)
					return;

				bool hebMode;
				hebMode = AppState.HebrewData;

				string title;
				// HebrewData selects the Hebrew title as the main line; in hybrid mode the other
				// language's title becomes the subtitle.
				if (hebMode)
				{
					title = System.Convert.ToString(song.GetField(FieldKeyValue.TitleHebrew));
				}
				else
				{
					title = System.Convert.ToString(song.GetField(FieldKeyValue.Title));
				}
				if (string.IsNullOrEmpty(title))
					return;

				string sub;
				sub = "";
				if (AppState.bHybridLanguage)
				{
					if (hebMode)
					{
						sub = System.Convert.ToString(song.GetField(FieldKeyValue.Title));
					}
					else
					{
						sub = System.Convert.ToString(song.GetField(FieldKeyValue.TitleHebrew));
					}
				}

				System.Collections.Generic.List<string> details = TrackInfoDetails(song, hebMode);
				string body = string.Join("\r\n", details.ToArray());

				// Reuse one popup instance across tooltips.
				if (_libraryInfoPopup == null || _libraryInfoPopup.IsDisposed)
					_libraryInfoPopup = new TrackInfoPopup();

				// The row index is stored before the popup is shown.
				_libraryInfoTipRowIndex = rowIndex;
				System.Drawing.Point anchor;
				if (isKeyboard)
				{
					System.Drawing.Rectangle rowBounds;
					rowBounds = iGridLibrary.Rows[rowIndex].Bounds;
					int anchorX;
					// The keyboard anchor sits 50 pixels in from the reading-start edge, at the
					// row's bottom. For example, with a grid width of 600 in Hebrew mode, x is 550
					// before conversion to screen coordinates.
					if (hebMode)
					{
						anchorX = checked(this.iGridLibrary.Width - 50);
					}
					else
					{
						anchorX = 50;
					}
					// Anchor just below the row in screen coords.
					anchor = this.iGridLibrary.PointToScreen(new System.Drawing.Point(anchorX, rowBounds.Bottom));
				}
				else
				{
					// Mouse hover: anchor near the cursor so the popup follows the pointer.
					System.Drawing.Point cursor;
					cursor = System.Windows.Forms.Cursor.Position;
					// A mouse-triggered popup is placed 16 pixels right of and below the cursor,
					// so it does not sit under the pointer.
					anchor = new System.Drawing.Point(checked(cursor.X + 16), checked(cursor.Y + 16));
				}

				HighlightTrackInLists(song);

				_libraryInfoPopup.ShowTip(title, sub, body, anchor, hebMode, this);
			}
			catch (System.Exception)
			{
			}
		}

	}
}
