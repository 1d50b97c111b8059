using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
	/// <summary>
	/// The categories of a track or of the selected tracks (DoPickMatrix): every category, those
	/// of the given song checked; OK leaves the checked ones in cats.
	/// </summary>
	public class frmPickCategories : Form
	{
		public Collection cats = new Collection();
		internal CheckedListBox lstCats;

		public frmPickCategories()
		{
			Name = "frmPickCategories";
			Text = "Categories";
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(300, 340);
			lstCats = new CheckedListBox { Location = new Point(12, 12), Size = new Size(276, 280), CheckOnClick = true };
			var btnOK = new Button { Location = new Point(102, 302), Size = new Size(90, 28), Text = "OK", DialogResult = DialogResult.OK };
			var btnCancel = new Button { Location = new Point(198, 302), Size = new Size(90, 28), Text = "Cancel", DialogResult = DialogResult.Cancel };
			btnOK.Click += (s, e) =>
			{
				cats = new Collection();
				foreach (CategoryItem item in lstCats.CheckedItems)
					cats.Add(item.Category);
			};
			Controls.AddRange(new Control[] { lstCats, btnOK, btnCancel });
			AcceptButton = btnOK;
			CancelButton = btnCancel;
			Load += (s, e) => modTranslation.ApplyTranslation(this);
		}

		/// <summary>Lists the categories, checking the song's own (none for no song); bSingle: the choice is for that one song.</summary>
		public void Initialize(Song s, bool bSingle)
		{
			string has = s == null ? "" : Conversions.ToString(s.GetField(FieldKeyValue.Categories)) ?? "";
			if (s != null && bSingle)
				Text = "Categories - " + s.Title;
			lstCats.Items.Clear();
			foreach (Category c in Category.GetAll())
			{
				string charId = Conversions.ToString(c.GetColumn("CharID"));
				lstCats.Items.Add(new CategoryItem(c), charId.Length > 0 && has.Contains(charId));
			}
		}

		private sealed class CategoryItem
		{
			public readonly Category Category;

			public CategoryItem(Category c)
			{
				Category = c;
			}

			public override string ToString()
			{
				string alt = Conversions.ToString(Category.GetColumn("AltLangName"));
				return AppState.sDisplayLanguage == "HEB" && alt.Trim().Length > 0 ? alt : Conversions.ToString(Category.GetColumn("Name"));
			}
		}
	}
}
