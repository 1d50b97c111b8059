using Microsoft.VisualBasic.CompilerServices;
namespace AMPS4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmDebugOutput : System.Windows.Forms.Form
    {
        #region "Windows Form Designer generated code "

        // Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing)
                {
                    if ((components is not null))
                    {
                        components.Dispose();
                    }
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Required by the Windows Form Designer

        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.Panel pnlTop;
        internal System.Windows.Forms.Button cmdClear;
        internal System.Windows.Forms.StatusStrip StatusStrip1;
        internal System.Windows.Forms.ListBox lstOutput;
        internal System.Windows.Forms.Button cmdEnd;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmDebugOutput));
            pnlTop = new System.Windows.Forms.Panel();
            cmdEnd = new System.Windows.Forms.Button();
            cmdEnd.Click += new System.EventHandler(cmdEnd_Click);
            cmdClear = new System.Windows.Forms.Button();
            cmdClear.Click += new System.EventHandler(cmdClear_Click);
            StatusStrip1 = new System.Windows.Forms.StatusStrip();
            lstOutput = new System.Windows.Forms.ListBox();
            pnlTop.SuspendLayout();
            SuspendLayout();
            // 
            // pnlTop
            // 
            pnlTop.Controls.Add(cmdEnd);
            pnlTop.Controls.Add(cmdClear);
            pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
            pnlTop.Location = new System.Drawing.Point(0, 0);
            pnlTop.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            pnlTop.Name = "pnlTop";
            pnlTop.Size = new System.Drawing.Size(789, 55);
            pnlTop.TabIndex = 0;
            // 
            // cmdEnd
            // 
            cmdEnd.Location = new System.Drawing.Point(232, 12);
            cmdEnd.Name = "cmdEnd";
            cmdEnd.Size = new System.Drawing.Size(198, 37);
            cmdEnd.TabIndex = 1;
            cmdEnd.Text = "Kill Process";
            cmdEnd.UseVisualStyleBackColor = true;
            // 
            // cmdClear
            // 
            cmdClear.Location = new System.Drawing.Point(12, 12);
            cmdClear.Name = "cmdClear";
            cmdClear.Size = new System.Drawing.Size(198, 37);
            cmdClear.TabIndex = 0;
            cmdClear.Text = "Clear";
            cmdClear.UseVisualStyleBackColor = true;
            // 
            // StatusStrip1
            // 
            StatusStrip1.Location = new System.Drawing.Point(0, 342);
            StatusStrip1.Name = "StatusStrip1";
            StatusStrip1.Size = new System.Drawing.Size(789, 22);
            StatusStrip1.TabIndex = 1;
            StatusStrip1.Text = "StatusStrip1";
            // 
            // lstOutput
            // 
            lstOutput.Dock = System.Windows.Forms.DockStyle.Fill;
            lstOutput.FormattingEnabled = true;
            lstOutput.ItemHeight = 17;
            lstOutput.Location = new System.Drawing.Point(0, 55);
            lstOutput.Name = "lstOutput";
            lstOutput.Size = new System.Drawing.Size(789, 287);
            lstOutput.TabIndex = 2;
            // 
            // frmDebugOutput
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            ClientSize = new System.Drawing.Size(789, 364);
            Controls.Add(lstOutput);
            Controls.Add(StatusStrip1);
            Controls.Add(pnlTop);
            Font = new System.Drawing.Font("Segoe UI", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            Location = new System.Drawing.Point(10, 10);
            Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            Name = "frmDebugOutput";
            StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            Text = "Debug Output";
            TopMost = true;
            pnlTop.ResumeLayout(false);
            Load += new System.EventHandler(frmDebugOutput_Load);
            FormClosing += new System.Windows.Forms.FormClosingEventHandler(frmDebugOutput_FormClosing);
            ResumeLayout(false);
            PerformLayout();
        }

        #endregion
    }
}
