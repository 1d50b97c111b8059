using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace AMPS4
{
	/// <summary>
	/// The program's message box: the text and title in the program's own colours, with the
	/// buttons that the MsgBoxStyle asks for, right to left in Hebrew.
	/// </summary>
	public class frmFancyMsgBox : Form
	{
		/// <summary>
		/// Replaced at the end of the constructor by the answer for closing without a click, and
		/// then by the clicked button's answer.
		/// </summary>
		private MsgBoxResult result = MsgBoxResult.Cancel;

		private frmFancyMsgBox(string text, MsgBoxStyle style, string title)
		{
			Text = title ?? "";
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			BackColor = Color.FromArgb(45, 45, 48);
			ForeColor = Color.White;
			Font = new Font("Segoe UI", 10f);
			AutoSize = true;
			AutoSizeMode = AutoSizeMode.GrowAndShrink;
			if (AppState.sDisplayLanguage == "HEB")
			{
				RightToLeft = RightToLeft.Yes;
				RightToLeftLayout = true;
			}

			var layout = new TableLayoutPanel { AutoSize = true, ColumnCount = 1, Padding = new Padding(16), Dock = DockStyle.Fill };
			layout.Controls.Add(new Label { Text = text ?? "", AutoSize = true, MaximumSize = new Size(520, 0), Margin = new Padding(0, 0, 0, 16) });
			var buttons = new FlowLayoutPanel { AutoSize = true, FlowDirection = FlowDirection.RightToLeft, Dock = DockStyle.Fill };
			layout.Controls.Add(buttons);
			Controls.Add(layout);

			MsgBoxResult[] kinds;
			// Only the low three bits count, so icon flags (16 and up) are ignored; for example
			// YesNo (4) gives Yes, No, and 0, 6 or 7 give a single OK.
			switch ((int)style & 7)
			{
				case 1: kinds = new[] { MsgBoxResult.Ok, MsgBoxResult.Cancel }; break;
				case 2: kinds = new[] { MsgBoxResult.Abort, MsgBoxResult.Retry, MsgBoxResult.Ignore }; break;
				case 3: kinds = new[] { MsgBoxResult.Yes, MsgBoxResult.No, MsgBoxResult.Cancel }; break;
				case 4: kinds = new[] { MsgBoxResult.Yes, MsgBoxResult.No }; break;
				case 5: kinds = new[] { MsgBoxResult.Retry, MsgBoxResult.Cancel }; break;
				default: kinds = new[] { MsgBoxResult.Ok }; break;
			}
			// The default button is the first, second or third (MsgBoxStyle.DefaultButton2/3).
			int defaultIndex = Math.Min(((int)style & 0x300) >> 8, kinds.Length - 1);
			// Buttons are added last-first into a right-to-left flow panel, so they read in kinds
			// order from left to right; for example, Yes, No puts Yes on the left.
			for (int i = kinds.Length - 1; i >= 0; i--)
			{
				MsgBoxResult kind = kinds[i];
				var button = new Button { Text = kind == MsgBoxResult.Ok ? "OK" : kind.ToString(), AutoSize = true, FlatStyle = FlatStyle.Flat, BackColor = Color.FromArgb(63, 63, 70) };
				// kind is declared inside the loop, so each lambda keeps its own button's answer.
				button.Click += (s, e) => { result = kind; Close(); };
				buttons.Controls.Add(button);
				if (i == defaultIndex)
					AcceptButton = button;
				// Escape presses Cancel when the set has one, or the only button otherwise.
				if (kind == MsgBoxResult.Cancel || kinds.Length == 1)
					CancelButton = button;
			}
			// Closing the box another way answers Cancel, or the only button's answer.
			result = Array.IndexOf(kinds, MsgBoxResult.Cancel) >= 0 ? MsgBoxResult.Cancel : kinds[kinds.Length - 1];
		}

		public static MsgBoxResult ShowMsg(string text, MsgBoxStyle style, string title, IWin32Window owner = null)
		{
			using (var box = new frmFancyMsgBox(text, style, title))
			{
				// Without an owner there is no parent to centre on, so the box is centred on the
				// screen.
				if (owner == null)
					box.StartPosition = FormStartPosition.CenterScreen;
				box.ShowDialog(owner);
				// Read before the using block disposes the form.
				return box.result;
			}
		}
	}
}
