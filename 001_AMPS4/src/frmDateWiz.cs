using System;
using System.Data.OleDb;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace AMPS4
{
	/// <summary>
	/// Tools > Play History Cleanup Wizard: removes the plays recorded before a date, of the
	/// current group or of all groups, after showing how many that is.
	/// </summary>
	public class frmDateWiz : Form
	{
		internal DateTimePicker dtpBefore;
		internal RadioButton rbGroup, rbAll;
		internal Label lblCount;
		internal Button cmdRemove, cmdClose;

		public frmDateWiz()
		{
			Text = "Play History Cleanup Wizard";
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = MinimizeBox = ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(400, 190);
			var lblBefore = new Label { Location = new Point(12, 14), Size = new Size(200, 20), Text = "Remove the plays recorded before:" };
			dtpBefore = new DateTimePicker { Location = new Point(216, 10), Size = new Size(172, 24), Format = DateTimePickerFormat.Short, Value = DateTime.Today.AddYears(-1) };
			rbGroup = new RadioButton { Location = new Point(12, 44), Size = new Size(376, 22), Checked = true, Text = "Of the current group" };
			rbAll = new RadioButton { Location = new Point(12, 68), Size = new Size(376, 22), Text = "Of all groups" };
			lblCount = new Label { Location = new Point(12, 100), Size = new Size(376, 40) };
			cmdRemove = new Button { Location = new Point(196, 150), Size = new Size(94, 28), Text = "Remove" };
			cmdClose = new Button { Location = new Point(296, 150), Size = new Size(94, 28), Text = "Close", DialogResult = DialogResult.Cancel };
			dtpBefore.ValueChanged += (s, e) => ShowCount();
			rbGroup.CheckedChanged += (s, e) => ShowCount();
			cmdRemove.Click += cmdRemove_Click;
			Controls.AddRange(new Control[] { lblBefore, dtpBefore, rbGroup, rbAll, lblCount, cmdRemove, cmdClose });
			CancelButton = cmdClose;
			Load += (s, e) => ShowCount();
		}

		/// <summary>Runs the statement on the plays of the choices made: before the date, of the current group or all.</summary>
		private object Run(string sql, bool scalar)
		{
			PooledConnection cn = PooledConnection.MakeNew();
			try
			{
				OleDbCommand cmd = cn.GetCommand();
				cmd.CommandText = sql + " where [At] < ?" + (rbGroup.Checked ? " and GroupID=?" : "");
				cmd.Parameters.Add("@p1", OleDbType.Date).Value = dtpBefore.Value.Date;
				if (rbGroup.Checked)
					cmd.Parameters.Add("@p2", OleDbType.Integer).Value = AppState.GroupID;
				return scalar ? cmd.ExecuteScalar() : cmd.ExecuteNonQuery();
			}
			finally
			{
				cn.Release();
			}
		}

		private void ShowCount()
		{
			int n = Convert.ToInt32(Run("select count(*) from History", true));
			lblCount.Text = n + " plays were recorded before " + dtpBefore.Value.ToShortDateString() + ".";
			cmdRemove.Enabled = n > 0;
		}

		private void cmdRemove_Click(object sender, EventArgs e)
		{
			if (frmFancyMsgBox.ShowMsg("Remove these plays from the play history? This cannot be undone.", MsgBoxStyle.YesNo, "Play History Cleanup", this) != MsgBoxResult.Yes)
				return;
			// Plays still queued for writing go in first, so that none is added after the cleanup.
			BackgroundWriter.Flush();
			Run("delete from History", false);
			ShowCount();
			Publics.fMain.DoRestartWorld(ReBuild: false);
		}
	}
}
