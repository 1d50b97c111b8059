/*
 * Makes iGrid cells act as hyperlinks: after Attach, the owner answers CellIsLink for each cell
 * asked about, and link cells are drawn blue and underlined. When the pointer enters a link cell,
 * the measured text rectangle is stored in that cell's AuxValue. Mouse moves test the pointer
 * against this rectangle to switch to a hand cursor and set fPointerOverLink, and a mouse down
 * reads that flag to raise CellLinkClick instead of the default handling. Dispose releases the
 * font and unhooks the grid.
 */
using System;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using TenTec.Windows.iGridLib;

namespace WeltaRel
{
	public class iGHyperlinkCellManager : IDisposable
	{
		public class iGHCMCellIsLinkEventArgs : EventArgs
		{
			private iGCell fCell;

			private bool fIsLink;

			public iGCell Cell => fCell;

			public bool IsLink
			{
				get
				{
					return fIsLink;
				}
				set
				{
					fIsLink = value;
				}
			}

			public iGHCMCellIsLinkEventArgs(iGCell Cell, bool IsLink)
			{
				fCell = Cell;
				fIsLink = IsLink;
			}
		}

		public class iGHCMCellLinkClickEventArgs : EventArgs
		{
			private iGCell fCell;

			public iGCell Cell => fCell;

			public iGHCMCellLinkClickEventArgs(iGCell Cell)
			{
				fCell = Cell;
			}
		}

		public delegate void CellIsLinkEventHandler(object sender, iGHCMCellIsLinkEventArgs e);

		public delegate void CellLinkClickEventHandler(object sender, iGHCMCellLinkClickEventArgs e);

		private iGrid _fGrid;

		private Font fHyperlinkFont;

		/// <summary>
		/// Set only by SetLinkCursor; true means the last move over a link cell was inside its text
		/// rectangle.
		/// </summary>
		private bool fPointerOverLink;

		private iGrid fGrid
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _fGrid;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_fGrid = value;
			}
		}

		public event CellIsLinkEventHandler CellIsLink;

		public event CellLinkClickEventHandler CellLinkClick;

		public void Attach(iGrid grid)
		{
			fGrid = grid;
			// The underline font is derived from the grid font at attach time and is owned here
			// until Dispose.
			fHyperlinkFont = new Font(fGrid.Font, FontStyle.Underline);
			fGrid.CellDynamicFormatting += fGrid_CellDynamicFormatting;
			fGrid.CellMouseEnter += fGrid_CellMouseEnter;
			fGrid.CellMouseLeave += fGrid_CellMouseLeave;
			fGrid.CellMouseDown += fGrid_CellMouseDown;
			fGrid.CellMouseMove += fGrid_CellMouseMove;
		}

		public void Dispose()
		{
			if (fHyperlinkFont != null)
			{
				fHyperlinkFont.Dispose();
				fHyperlinkFont = null;
			}
			if (fGrid != null)
			{
				fGrid.CellDynamicFormatting -= fGrid_CellDynamicFormatting;
				fGrid.CellMouseEnter -= fGrid_CellMouseEnter;
				fGrid.CellMouseLeave -= fGrid_CellMouseLeave;
				fGrid.CellMouseDown -= fGrid_CellMouseDown;
				fGrid.CellMouseMove -= fGrid_CellMouseMove;
				fGrid = null;
			}
		}

		/// <summary>
		/// Each query starts at false, so a cell counts as a link only if a CellIsLink handler sets
		/// IsLink; with no handlers, no cell is a link.
		/// </summary>
		private bool CellIsHyperlink(iGCell cell)
		{
			iGHCMCellIsLinkEventArgs iGHCMCellIsLinkEventArgs2 = new iGHCMCellIsLinkEventArgs(cell, IsLink: false);
			this.CellIsLink?.Invoke(this, iGHCMCellIsLinkEventArgs2);
			return iGHCMCellIsLinkEventArgs2.IsLink;
		}

		private void fGrid_CellDynamicFormatting(object sender, iGCellDynamicFormattingEventArgs e)
		{
			if (CellIsHyperlink(fGrid.Cells[e.RowIndex, e.ColIndex]))
			{
				e.ForeColor = Color.Blue;
				e.Font = fHyperlinkFont;
			}
		}

		private void fGrid_CellMouseEnter(object sender, iGCellMouseEnterLeaveEventArgs e)
		{
			if (!CellIsHyperlink(fGrid.Cells[e.RowIndex, e.ColIndex]))
			{
				return;
			}
			using (Graphics graphics = fGrid.CreateGraphics())
			{
				iGCell iGCell2 = fGrid.Cells[e.RowIndex, e.ColIndex];
				// The rectangle keeps the text origin but takes the measured text size, so only
				// the text itself is clickable, not the whole cell; it replaces any AuxValue the
				// cell held.
				SizeF sizeF = graphics.MeasureString(iGCell2.Text, iGCell2.EffectiveFont);
				Rectangle textBounds = iGCell2.TextBounds;
				textBounds.Width = checked((int)Math.Round(sizeF.Width));
				textBounds.Height = checked((int)Math.Round(sizeF.Height));
				iGCell2.AuxValue = textBounds;
			}
		}

		private void fGrid_CellMouseLeave(object sender, iGCellMouseEnterLeaveEventArgs e)
		{
			SetLinkCursor(isLink: false);
		}

		private void fGrid_CellMouseDown(object sender, iGCellMouseDownEventArgs e)
		{
			if (fPointerOverLink)
			{
				// Default handling is turned off for link clicks, but the clicked cell is still
				// made current before CellLinkClick is raised.
				e.DoDefault = false;
				fGrid.SetCurCell(e.RowIndex, e.ColIndex);
				this.CellLinkClick?.Invoke(this, new iGHCMCellLinkClickEventArgs(fGrid.Cells[e.RowIndex, e.ColIndex]));
			}
		}

		private void fGrid_CellMouseMove(object sender, iGCellMouseMoveEventArgs e)
		{
			iGCell iGCell2 = fGrid.Cells[e.RowIndex, e.ColIndex];
			if (CellIsHyperlink(iGCell2))
			{
				object auxValue = iGCell2.AuxValue;
				bool isLink = false;
				// A link cell with no stored rectangle, e.g. one that became a link after its
				// MouseEnter ran, gets the default cursor.
				if (auxValue is Rectangle rectangle)
				{
					isLink = rectangle.Contains(e.MousePos);
				}
				SetLinkCursor(isLink);
			}
		}

		private void SetLinkCursor(bool isLink)
		{
			fPointerOverLink = isLink;
			fGrid.Cursor = (Cursor)Interaction.IIf(isLink, Cursors.Hand, Cursors.Default);
		}
	}
}
