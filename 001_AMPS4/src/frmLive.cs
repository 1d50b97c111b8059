/*
 * A window over modCommon's live state: ShowState copies that state into the controls, and Changed
 * copies the controls back. Each change writes live.ini, tells the main window about a new
 * session, starts LiveAgent when needed, and sends the configuration on a pool thread. The saved
 * sessions are read from sessions.json when the window is built and written back after New, Edit
 * or Remove. While _showing is set, control events do not reach Changed, so code can set controls
 * without sending anything on. A one-second timer keeps the status line current. LoadSettings and
 * SaveSettings are static and work without an open window.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Threading;
using System.Web.Script.Serialization;
using System.Windows.Forms;

namespace AMPS4
{
    /// <summary>
    /// AudioBox.Live: puts this player on air in a live session (its plays are published, the
    /// plays of the other players of the session are received into the live grid) or broadcasts
    /// on the local network. The sessions (ID, magic number, name, security) are kept in
    /// sessions.json, the state in live.ini (modCommon's live data folder); each change is handed
    /// to LiveAgent, which is started when Live is on.
    /// </summary>
    public sealed class frmLive : Form
    {
        /// <summary>One saved session, as sessions.json holds it.</summary>
        public sealed class LiveSession
        {
            /// <summary>
            /// A session is identified by the pair of Session and Magic; LoadSettings ignores it
            /// unless both are non-zero.
            /// </summary>
            public int Session { get; set; }
            public int Magic { get; set; }
            public string Label { get; set; } = "";
            /// <summary>
            /// When sessions.json lacks one of these properties, JavaScriptSerializer leaves the
            /// default given here.
            /// </summary>
            public string SecurityMode { get; set; } = "Open Door";
            public string ExtraCredential { get; set; } = "";

            public override string ToString()
            {
                // For example, label "Studio", session 42 and magic 7 give "Studio  000042-007";
                // with no label, only "000042-007".
                return (Label.Length > 0 ? Label + "  " : "") + Session.ToString("000000") + "-" + Magic.ToString("000");
            }
        }

        /// <summary>
        /// The toggle switch is used as a CheckBox; its CheckedChanged event runs Changed like the
        /// other controls.
        /// </summary>
        internal CheckBox TogglePower = new Switch.ToggleSwitch { Width = 60, Height = 26 };
        readonly ComboBox _cmbSession = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 260 };
        readonly CheckBox _chkPublisher = new CheckBox { AutoSize = true };
        readonly CheckBox _chkSubscriber = new CheckBox { AutoSize = true };
        readonly CheckBox _chkPublisherLAN = new CheckBox { AutoSize = true };
        readonly CheckBox _chkSubscriberLAN = new CheckBox { AutoSize = true };
        readonly CheckBox _chkBroadcast = new CheckBox { AutoSize = true };
        readonly Label _lblStatus = new Label { AutoSize = true, ForeColor = Color.DimGray };
        /// <summary>
        /// Static and reset on every LoadSessions call, so it reflects only the latest read of
        /// sessions.json.
        /// </summary>
        static bool _sessionsUnread;
        /// <summary>
        /// The initializer runs before the constructor body, so each window reads sessions.json
        /// once, when it is created.
        /// </summary>
        readonly List<LiveSession> _sessions = LoadSessions();
        /// <summary>
        /// A Windows Forms timer, so ShowStatus runs on the window's thread; it is disposed when
        /// the window closes.
        /// </summary>
        readonly System.Windows.Forms.Timer _tmrStatus = new System.Windows.Forms.Timer { Interval = 1000 };
        /// <summary>
        /// True while code sets the controls, so their change events do not call Changed.
        /// </summary>
        bool _showing;

        static string T(string key, string english)
        {
            var t = modTranslation.GetText("frmLive", key);
            return string.IsNullOrEmpty(t) ? english : t;
        }

        public frmLive()
        {
            Text = "AudioBox.Live";
            Font = new Font("Segoe UI", 9.75f);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(430, 330);

            var power = new Label { Text = T("lblPower", "Live"), AutoSize = true, Font = new Font("Segoe UI Semibold", 12f), Location = new Point(16, 16) };
            TogglePower.Location = new Point(80, 14);
            var lblSession = new Label { Text = T("lblSession", "Session:"), AutoSize = true, Location = new Point(16, 62) };
            _cmbSession.Location = new Point(90, 58);
            var btnNew = new FluentButton { Text = T("btnNew", "New..."), Size = new Size(70, 28), Location = new Point(90, 90) };
            var btnEdit = new FluentButton { Text = T("btnEdit", "Edit..."), Size = new Size(70, 28), Location = new Point(166, 90) };
            var btnRemove = new FluentButton { Text = T("btnRemove", "Remove"), Size = new Size(70, 28), Location = new Point(242, 90) };
            _chkPublisher.Text = T("chkPublisher", "Publish my plays to the session");
            _chkSubscriber.Text = T("chkSubscriber", "Receive the session's plays");
            _chkPublisherLAN.Text = T("chkPublisherLAN", "Publish my plays on the local network");
            _chkSubscriberLAN.Text = T("chkSubscriberLAN", "Receive plays from the local network");
            _chkBroadcast.Text = T("chkBroadcast", "Broadcast on the local network when Live is off");
            // The five check boxes are stacked 26 px apart from y = 130, which puts the status
            // label at 130 + 5 × 26 + 6 = 266.
            int y = 130;
            foreach (CheckBox check in new[] { _chkPublisher, _chkSubscriber, _chkPublisherLAN, _chkSubscriberLAN, _chkBroadcast })
            {
                check.Location = new Point(16, y);
                y += 26;
                check.CheckedChanged += (s, e) => Changed();
            }
            _lblStatus.Location = new Point(16, y + 6);
            var btnClose = new FluentButton { Text = T("btnClose", "Close"), Variant = FluentButtonVariant.Accent, Size = new Size(100, 30), Location = new Point(314, 290), DialogResult = DialogResult.Cancel };
            // DialogResult alone closes only a modal window; the explicit Close also covers a
            // window shown modeless.
            btnClose.Click += (s, e) => Close();
            Controls.AddRange(new Control[] { power, TogglePower, lblSession, _cmbSession, btnNew, btnEdit, btnRemove,
                _chkPublisher, _chkSubscriber, _chkPublisherLAN, _chkSubscriberLAN, _chkBroadcast, _lblStatus, btnClose });
            CancelButton = btnClose;

            TogglePower.CheckedChanged += (s, e) => Changed();
            _cmbSession.SelectedIndexChanged += (s, e) => Changed();
            btnNew.Click += (s, e) => EditSession(null);
            btnEdit.Click += (s, e) => EditSession(_cmbSession.SelectedItem as LiveSession);
            btnRemove.Click += (s, e) => RemoveSession();
            _tmrStatus.Tick += (s, e) => ShowStatus();
            // The controls are filled before the timer starts, and ShowState sets them under the
            // _showing guard.
            Load += (s, e) => { ShowState(); _tmrStatus.Start(); };
            FormClosed += (s, e) => _tmrStatus.Dispose();
        }

        // ---- The saved state ---------------------------------------------------------------------

        /// <summary>The live state of live.ini into modCommon (a session counts only with its magic number).</summary>
        public static void LoadSettings()
        {
            var ini = new clsINI(modCommon.sLiveIniFile);
            ini.Load();
            // Without Valid, both session and magic read as 0 (no session); the on/off flags are
            // read either way.
            bool valid = ini.ReadBoolean("Live", "Valid", false);
            modCommon.liveSession = valid ? ini.ReadInteger("Live", "Session", 0) : 0;
            modCommon.liveMagic = valid ? ini.ReadInteger("Live", "Magic", 0) : 0;
            modCommon.bLiveOnAir = ini.ReadBoolean("Live", "LiveOnAir", false);
            modCommon.bLivePublisher = ini.ReadBoolean("Live", "LivePublisher", false);
            modCommon.bLiveSubscriber = ini.ReadBoolean("Live", "LiveSubscriber", false);
            modCommon.bLiveBroadcast = ini.ReadBoolean("Live", "LiveBroadcast", false);
            modCommon.bLiveSubscriberLAN = ini.ReadBoolean("Live", "LiveSubscribeLAN", false);
            modCommon.bLivePublisherLAN = ini.ReadBoolean("Live", "LivePublisherLAN", false);
            modCommon.liveSecurityMode = ini.ReadString("Live", "SecurityMode", "Open Door");
            modCommon.liveExtraCredential = ini.ReadString("Live", "ExtraCredential", "");
        }

        /// <summary>modCommon's live state into live.ini, under the keys the main window writes too.</summary>
        public static void SaveSettings()
        {
            var ini = new clsINI(modCommon.sLiveIniFile);
            // The file is loaded first; these keys are then overwritten, and Flush writes it out.
            ini.Load();
            ini.WriteInteger("Live", "Session", modCommon.liveSession);
            ini.WriteInteger("Live", "Magic", modCommon.liveMagic);
            // Valid is true only when both the ID and the magic number are non-zero, which is the
            // rule LoadSettings applies on reading.
            ini.WriteBoolean("Live", "Valid", modCommon.liveSession != 0 && modCommon.liveMagic != 0);
            ini.WriteBoolean("Live", "LiveOnAir", modCommon.bLiveOnAir);
            ini.WriteBoolean("Live", "LivePublisher", modCommon.bLivePublisher);
            ini.WriteBoolean("Live", "LiveSubscriber", modCommon.bLiveSubscriber);
            ini.WriteBoolean("Live", "LiveBroadcast", modCommon.bLiveBroadcast);
            ini.WriteBoolean("Live", "LiveSubscribeLAN", modCommon.bLiveSubscriberLAN);
            ini.WriteBoolean("Live", "LivePublisherLAN", modCommon.bLivePublisherLAN);
            ini.WriteString("Live", "SecurityMode", modCommon.liveSecurityMode);
            ini.WriteString("Live", "ExtraCredential", modCommon.liveExtraCredential);
            ini.Flush();
        }

        public static List<LiveSession> LoadSessions()
        {
            // Cleared first, so only a failure of this read can set it.
            _sessionsUnread = false;
            try
            {
                if (File.Exists(modCommon.sLiveSessionsFile))
                    return new JavaScriptSerializer().Deserialize<List<LiveSession>>(File.ReadAllText(modCommon.sLiveSessionsFile)) ?? new List<LiveSession>();
            }
            catch (Exception ex)
            {
                // A file that could not be read (locked, no access) is not written over with the
                // sessions of this window.
                _sessionsUnread = ex is IOException || ex is UnauthorizedAccessException;
                AppState.Log(ex, AppState.LogLevels.Warning);
            }
            // A missing file, or one that fails to parse, gives an empty list with the flag
            // cleared, so the next save writes this window's list over it.
            return new List<LiveSession>();
        }

        private void SaveSessions()
        {
            // While the file could not be read, edits stay in memory and sessions.json is left as
            // it is.
            if (_sessionsUnread)
                return;
            File.WriteAllText(modCommon.sLiveSessionsFile, new JavaScriptSerializer().Serialize(_sessions));
        }

        // ---- The window --------------------------------------------------------------------------

        /// <summary>The controls from modCommon's live state, without handing anything on.</summary>
        private void ShowState()
        {
            _showing = true;
            _cmbSession.Items.Clear();
            _cmbSession.Items.AddRange(_sessions.ToArray());
            // Selects the saved session with the same ID and magic number; when none matches,
            // nothing is selected.
            _cmbSession.SelectedItem = _sessions.FirstOrDefault(x => x.Session == modCommon.liveSession && x.Magic == modCommon.liveMagic);
            TogglePower.Checked = modCommon.bLiveOnAir;
            _chkPublisher.Checked = modCommon.bLivePublisher;
            _chkSubscriber.Checked = modCommon.bLiveSubscriber;
            _chkPublisherLAN.Checked = modCommon.bLivePublisherLAN;
            _chkSubscriberLAN.Checked = modCommon.bLiveSubscriberLAN;
            _chkBroadcast.Checked = modCommon.bLiveBroadcast;
            _showing = false;
            ShowStatus();
        }

        private void ShowStatus()
        {
            // "Off" when neither on air nor broadcasting; otherwise the main window's
            // LiveAgentAwake decides between connected and waiting, re-checked every second by the
            // timer.
            string agent = !modCommon.bLiveOnAir && !modCommon.bLiveBroadcast ? T("msgOff", "Live is off.")
                : Publics.fMain.LiveAgentAwake ? T("msgAwake", "LiveAgent is connected.") : T("msgWaiting", "Waiting for LiveAgent...");
            // For example, session 42 adds "  Session 000042".
            _lblStatus.Text = agent + (modCommon.liveSession != 0 ? "  " + T("lblSessionShort", "Session") + " " + modCommon.liveSession.ToString("000000") : "");
        }

        /// <summary>A control changed: the state is kept, handed to LiveAgent (started when Live is on), and a new session's history shown.</summary>
        private void Changed()
        {
            // Ignores changes made by ShowState, EditSession and RemoveSession while they fill the
            // controls.
            if (_showing)
                return;
            var session = _cmbSession.SelectedItem as LiveSession;
            // Going on air needs a session unless broadcasting is on; ShowState then puts back the
            // unchanged modCommon state, which turns the switch off again.
            if (TogglePower.Checked && session == null && !_chkBroadcast.Checked)
            {
                frmFancyMsgBox.ShowMsg(T("msgNoSession", "Choose or add a session first."), Microsoft.VisualBasic.MsgBoxStyle.Information, Text, null);
                ShowState();
                return;
            }
            // Kept so that SwitchLiveSession runs only when the session ID really changes; a
            // change of magic number alone does not trigger it.
            int before = modCommon.liveSession;
            // With no session selected, the ID and magic become 0 and the security settings return
            // to their defaults.
            modCommon.liveSession = session?.Session ?? 0;
            modCommon.liveMagic = session?.Magic ?? 0;
            modCommon.liveSecurityMode = session?.SecurityMode ?? "Open Door";
            modCommon.liveExtraCredential = session?.ExtraCredential ?? "";
            modCommon.bLiveOnAir = TogglePower.Checked;
            modCommon.bLivePublisher = _chkPublisher.Checked;
            modCommon.bLiveSubscriber = _chkSubscriber.Checked;
            modCommon.bLivePublisherLAN = _chkPublisherLAN.Checked;
            modCommon.bLiveSubscriberLAN = _chkSubscriberLAN.Checked;
            modCommon.bLiveBroadcast = _chkBroadcast.Checked;
            // A failed write of live.ini is logged, and the change is still handed to the main
            // window and LiveAgent.
            try
            {
                SaveSettings();
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Error);
            }
            // Taken once here so that the pool thread uses the same main window.
            frmMain main = Publics.fMain;
            if (modCommon.liveSession != before)
                main.SwitchLiveSession(modCommon.liveSession);
            // Turning both off starts nothing; the configuration sent next carries the off state.
            if (modCommon.bLiveOnAir || modCommon.bLiveBroadcast)
                main.StartLiveAgentProcess();
            // SendConfigToLiveAgent waits up to 250 ms for each message: off the window's thread.
            ThreadPool.QueueUserWorkItem(_ =>
            {
                try
                {
                    main.SendConfigToLiveAgent();
                }
                catch (Exception ex)
                {
                    AppState.Log(ex, AppState.LogLevels.Error);
                }
            });
            ShowStatus();
        }

        private void EditSession(LiveSession session)
        {
            using (var dlg = new frmLiveSession())
            {
                if (session != null)
                {
                    // An existing session's values fill the dialog, with the ID padded to six
                    // digits and the magic number to three.
                    dlg.txtSession.Text = session.Session.ToString("000000");
                    dlg.txtMagic.Text = session.Magic.ToString("000");
                    dlg.SecurityMode = session.SecurityMode;
                    dlg.ExtraCredential = session.ExtraCredential;
                    dlg.SessionLabel = session.Label;
                }
                if (dlg.ShowDialog(this) != DialogResult.OK)
                    return;
                // A failed parse leaves 0, so text that is not a number is caught by the check
                // below.
                int.TryParse(dlg.txtSession.Text, out int id);
                int.TryParse(dlg.txtMagic.Text, out int magic);
                // Both numbers must be non-zero; when they are not, the session list is left
                // unchanged.
                if (id == 0 || magic == 0)
                {
                    frmFancyMsgBox.ShowMsg(T("msgBadSession", "A session needs its ID and its number after the dash."), Microsoft.VisualBasic.MsgBoxStyle.Exclamation, Text, null);
                    return;
                }
                if (session == null)
                {
                    // New with an ID and magic already saved edits that entry instead of adding a
                    // second one.
                    session = _sessions.FirstOrDefault(x => x.Session == id && x.Magic == magic) ?? new LiveSession();
                    if (!_sessions.Contains(session))
                        _sessions.Add(session);
                }
                session.Session = id;
                session.Magic = magic;
                session.Label = dlg.SessionLabel;
                session.SecurityMode = dlg.SecurityMode;
                session.ExtraCredential = dlg.ExtraCredential;
            }
            SaveSessions();
            // Clearing and refilling the combo box raises its change events, so the guard keeps
            // them from reaching Changed.
            _showing = true;
            _cmbSession.Items.Clear();
            _cmbSession.Items.AddRange(_sessions.ToArray());
            _showing = false;
            // Setting the selection may already run Changed; the explicit call below also covers a
            // selection that stays the same while its values changed.
            _cmbSession.SelectedItem = session;
            Changed();
        }

        private void RemoveSession()
        {
            var session = _cmbSession.SelectedItem as LiveSession;
            if (session == null)
                return;
            _sessions.Remove(session);
            SaveSessions();
            _showing = true;
            // Live is switched off under the guard, and removing the item clears the selection;
            // Changed then stores no session and Live off in a single pass.
            TogglePower.Checked = false;
            _cmbSession.Items.Remove(session);
            _showing = false;
            Changed();
        }

        /// <summary>LiveAgent refused the session: the main window has switched Live off; the window shows it.</summary>
        public void ResetSessionOnError()
        {
            // The main window has already changed modCommon, so reloading the controls from it is
            // enough.
            ShowState();
        }
    }
}
