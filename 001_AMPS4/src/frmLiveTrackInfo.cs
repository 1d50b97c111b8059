/*
 * Displays details about one live track: a title label and a read-only multiline text box holding
 * an optional machine line, an optional match-rule summary and the raw JSON payload broken onto
 * separate lines. LoadData works from a LiveSongItem, while LoadJson takes plain strings. Both
 * share GenerateStatusText and the same textual line-breaking of the payload. ExtractJsonString
 * picks single values out of the payload by scanning characters rather than parsing JSON.
 * Translation of the form's controls runs from the Load event, after InitializeComponent has
 * created them in the constructor.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
    [DesignerGenerated()]
    public class frmLiveTrackInfo : Form
    {
        private IContainer components;
        internal TextBox txtJSON;
        internal Label lblTitle;

        public frmLiveTrackInfo()
        {
            InitializeComponent();
        }

        public void LoadData(AMPS4.LiveSongItem item)
        {
            if (item == null) return;
            
            string title = "Unknown Track";
            if (item.SongObj != null)
            {
                // The Name field is fetched twice, once for the null test and once for the text;
                // if it is null the title stays "Unknown Track".
                title = item.SongObj.GetField(FieldKeyValue.Name) != null ? item.SongObj.GetField(FieldKeyValue.Name).ToString() : "Unknown Track";
            }
            else
            {
                // With no song object, the payload's "name" value is used instead; an empty
                // result, including from a null payload, keeps the default title.
                string fallbackTitle = ExtractJsonString(item.Payload, "name");
                if (!string.IsNullOrEmpty(fallbackTitle)) title = fallbackTitle;
            }
            
            lblTitle.Text = title;
            
            string statusText = "";
            if (!string.IsNullOrEmpty(item.MatchRule))
            {
                statusText = GenerateStatusText(item.MatchRule);
            }
            
            string jsonText = "";
            if (item.Payload != null)
            {
                jsonText = item.Payload;
                // The line breaks are added by plain text replacement, so {"a":1,"b":2} becomes
                // "{", then "  \"a\":1,", then "  \"b\":2", then "}"; commas inside string values
                // are split the same way, and nested objects get no deeper indent.
                jsonText = jsonText.Replace("{", "{\r\n  ").Replace(",", ",\r\n  ").Replace("}", "\r\n}");
            }
            
            string machineText = "";
            // The machine line is built only for items from a machine source whose payload
            // contains an idMachine value.
            if (item.Source == LiveSongSource.Machine && item.Payload != null)
            {
                string machId = ExtractJsonString(item.Payload, "idMachine");
                if (!string.IsNullOrEmpty(machId))
                {
                    string alias = AMPS4.LiveMachineAliases.GetAlias(machId);
                    string displayId = machId;
                    // Ids longer than 8 characters are cut to their first 8 characters plus "...",
                    // so a 12-character id shows as 11 characters.
                    if (displayId.Length > 8) displayId = displayId.Substring(0, 8) + "...";
                    
                    if (!string.IsNullOrEmpty(alias))
                        machineText = "Machine: " + alias + " (" + displayId + ")\r\n\r\n";
                    else
                        machineText = "Machine: " + displayId + "\r\n\r\n";
                }
            }
            
            // The parts are joined in a fixed order: machine line, then test summary, then JSON;
            // each part is empty when its input was missing.
            this.txtJSON.Text = machineText + statusText + jsonText;
        }

        private string GenerateStatusText(string matchRule)
        {
            if (string.IsNullOrEmpty(matchRule)) return "";
            
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("=== MATCH LOGIC TESTS ===");
            
            string test1 = "miss";
            string test2 = "miss";
            string test3 = "miss";
            string test4 = "miss";
            
            // The rule is lowercased and then checked for keywords in priority order, and the
            // first one found wins. Tests before the winner stay "miss" and those after it become
            // "skipped", so a rule containing "fullpath" gives miss, miss, match, skipped. If no
            // keyword is found, all four tests read "miss".
            string lowerRule = matchRule.ToLower();
            if (lowerRule.Contains("israelidance key"))
            {
                test1 = "match";
                test2 = "skipped";
                test3 = "skipped";
                test4 = "skipped";
            }
            else if (lowerRule.Contains("songid"))
            {
                test2 = "match";
                test3 = "skipped";
                test4 = "skipped";
            }
            else if (lowerRule.Contains("fullpath"))
            {
                test3 = "match";
                test4 = "skipped";
            }
            else if (lowerRule.Contains("calculated"))
            {
                test4 = "match";
            }
            
            sb.AppendLine("DanceKey comparison = " + test1);
            sb.AppendLine("SongID test = " + test2);
            sb.AppendLine("FilePath test = " + test3);
            sb.AppendLine("FileName/Name calculated test = " + test4);
            // The verdict line repeats the caller's rule text unchanged, not the lowercased copy.
            sb.AppendLine("Final Verdict: " + matchRule);
            sb.AppendLine("=========================");
            sb.AppendLine();
            
            return sb.ToString();
        }
        
        public void LoadJson(string title, string payload, string matchRule = "")
        {
            lblTitle.Text = title;
            
            string statusText = "";
            if (!string.IsNullOrEmpty(matchRule))
            {
                statusText = GenerateStatusText(matchRule);
            }
            
            // A null or empty payload is passed through untouched; concatenating null adds
            // nothing, so only the summary is shown.
            string jsonText = payload;
            if (!string.IsNullOrEmpty(jsonText))
            {
                jsonText = jsonText.Replace("{", "{\r\n  ").Replace(",", ",\r\n  ").Replace("}", "\r\n}");
            }
            
            this.txtJSON.Text = statusText + jsonText;
        }
        
        internal static string ExtractJsonString(string payload, string key)
        {
            try
            {
                // The search looks for the first quoted occurrence of the key, ignoring case, and
                // then expects optional whitespace followed by a colon. A quoted value runs up to
                // the next double-quote character. An unquoted value runs up to the next comma or
                // closing brace and is trimmed, so "idMachine": 42} yields "42".
                string search = "\"" + key + "\"";
                int idx = payload.IndexOf(search, System.StringComparison.OrdinalIgnoreCase);
                if (idx >= 0)
                {
                    idx += search.Length;
                    while (idx < payload.Length && char.IsWhiteSpace(payload[idx])) idx++;
                    
                    if (idx < payload.Length && payload[idx] == ':')
                    {
                        idx++;
                        while (idx < payload.Length && char.IsWhiteSpace(payload[idx])) idx++;
                        
                        if (idx < payload.Length && payload[idx] == '"')
                        {
                            idx++;
                            int end = payload.IndexOf('"', idx);
                            // This test rules out both an empty string value, where end equals
                            // idx, and a missing closing quote, where end is -1; both cases return
                            // "".
                            if (end > idx)
                            {
                                return payload.Substring(idx, end - idx);
                            }
                        }
                        else
                        {
                            int end = idx;
                            while (end < payload.Length && payload[end] != ',' && payload[end] != '}') end++;
                            if (end > idx)
                            {
                                return payload.Substring(idx, end - idx).Trim();
                            }
                        }
                    }
                }
            }
            catch { }
            return "";
        }

        private void AutoApplyTranslation_Load(object sender, EventArgs e)
        {
            // This handler is attached to Load in InitializeComponent, so control texts are
            // translated before the form first appears.
            modTranslation.ApplyTranslation(this);
        }

        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frmLiveTrackInfo));
            this.txtJSON = new TextBox();
            this.lblTitle = new Label();
            this.SuspendLayout();
            // 
            // txtJSON
            // 
            this.txtJSON.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.txtJSON.Location = new Point(14, 52);
            this.txtJSON.Multiline = true;
            this.txtJSON.Name = "txtJSON";
            this.txtJSON.ReadOnly = true;
            this.txtJSON.ScrollBars = ScrollBars.Vertical;
            this.txtJSON.Size = new Size(536, 235);
            this.txtJSON.TabIndex = 0;
            // 
            // lblTitle
            // 
            this.lblTitle.AutoSize = true;
            this.lblTitle.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.lblTitle.Location = new Point(14, 21);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new Size(110, 16);
            this.lblTitle.TabIndex = 1;
            this.lblTitle.Text = "Live Track Info";
            // 
            // frmLiveTrackInfo
            // 
            this.AutoScaleDimensions = new SizeF(7f, 15f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(565, 301);
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.txtJSON);
            this.Font = new Font("Segoe UI", 9f, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmLiveTrackInfo";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Live Track Information";
            this.Load += new EventHandler(this.AutoApplyTranslation_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
