/*
 * Runs the player's side of the link to a separate agent process, plus the application's shutdown
 * sequence. Messages from the agent arrive through a listener on the AgentToPlayer channel and are
 * routed by prefix. Outgoing plays wait in LiveOutgoingQueue as "session|payload" entries and are
 * sent under LivePipeLock, either by a background flush or, at exit, within a time budget; the
 * CONFIG message uses the same lock. Starting the agent launches its executable if needed, then
 * polls it with wake messages. DoShutDown runs a fixed order of save and cleanup steps, each
 * isolated so one failure does not stop the rest.
 */
using AMPS4.Properties;
using Infragistics.Win;
using Infragistics.Win.UltraWinDock;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Runtime.CompilerServices;
using System.Text;
using System.Threading;
using System.Timers;
using System.Windows.Forms;


#nullable enable
namespace AMPS4
{
  public partial class frmMain : Form
  {
    /// <summary>
    /// The setter unhooks Opening from the old menu before hooking the new one, so a replaced strip
    /// keeps no handler and the new one never gets it twice; both accessors lock on the instance.
    /// </summary>
    private ContextMenuStrip cmsLiveZoom
    {
      [MethodImpl(MethodImplOptions.Synchronized)] get => _cmsLiveZoom;
      [MethodImpl(MethodImplOptions.Synchronized)]
      set
      {
        if (_cmsLiveZoom != null)
          _cmsLiveZoom.Opening -= cmsLiveZoom_Opening;
        _cmsLiveZoom = value;
        if (_cmsLiveZoom == null)
          return;
        _cmsLiveZoom.Opening += cmsLiveZoom_Opening;
      }
    }

    /// <summary>
    /// The 50 ms timer is created on the first call and reused afterwards, so Elapsed is subscribed
    /// only once. Clearing the dragging flag means a button already held at start is taken as a
    /// fresh press on the next tick.
    /// </summary>
    private void StartDragPoll()
    {
      if (_tmrDragPoll == null)
      {
        _tmrDragPoll = new System.Timers.Timer();
        _tmrDragPoll.Interval = 50.0;
        _tmrDragPoll.Elapsed += DragPoll_Elapsed;
      }
      _dragPollIsDragging = false;
      _tmrDragPoll.Start();
    }

    private void StopDragPoll()
    {
      // Copied to a local so the null check and Stop act on the same reference.
      System.Timers.Timer tmrDragPoll = _tmrDragPoll;
      if (tmrDragPoll != null)
        tmrDragPoll.Stop();
      _dragPollIsDragging = false;
    }

    /// <summary>
    /// Runs on a timer thread. It reads the global button state, so drags that end outside the form
    /// are seen too. A press and release that both fall between two ticks is missed. Example: down
    /// at (100,100), up at (140,180) gives dx 40 and dy 80; dy is over 50, so a repaint is
    /// scheduled. Up at (130,130) gives 30 and 30, so nothing happens.
    /// </summary>
    private void DragPoll_Elapsed(object sender, ElapsedEventArgs e)
    {
      // The high bit (0x8000) of the returned state is set while the button is held down.
      if ((frmMain.GetAsyncKeyState(VK_LBUTTON) & 32768) != 0)
      {
        if (_dragPollIsDragging)
          return;
        _dragPollMouseDownPos = Control.MousePosition;
        _dragPollIsDragging = true;
      }
      else
      {
        if (!_dragPollIsDragging)
          return;
        _dragPollIsDragging = false;
        Point mousePosition = Control.MousePosition;
        int dx = Math.Abs(mousePosition.X - _dragPollMouseDownPos.X);
        int dy = Math.Abs(mousePosition.Y - _dragPollMouseDownPos.Y);
        if (dx <= 50 && dy <= 50)
          return;
        // The repaint fix touches controls, so it is posted to the UI thread rather than run on
        // the timer thread.
        this.BeginInvoke(new Action(() => this.ScheduleDockRepaintFix()));
      }
    }

    /// <summary>
    /// The lock makes the test-and-set atomic. Callers on the UI thread and on the pool thread in
    /// DoStartLiveAgentProcess therefore start listening only once while the flag stays set.
    /// StartListening itself runs outside the lock.
    /// </summary>
    private void StartLiveAgentListener()
    {
      lock (this._listenerLock)
      {
        if (this.bListenerRunning)
          return;
        this.bListenerRunning = true;
      }
      this.AgentToPlayer.StartListening(new Action<string>(this.ProcessLiveAgentMessage));
    }

    private void StopLiveAgentListener()
    {
      // The flag is cleared first so a later StartLiveAgentListener call listens again. Dispose
      // errors are swallowed so that shutdown goes on.
      this.bListenerRunning = false;
      try
      {
        MmfChannel agentToPlayer = this.AgentToPlayer;
        if (agentToPlayer != null)
          agentToPlayer.Dispose();
        MmfChannel playerToAgent = this.PlayerToAgent;
        if (playerToAgent != null)
          playerToAgent.Dispose();
      }
      catch (Exception ex)
      {
      }
    }

    private void ProcessLiveAgentMessage(string message)
    {
      if (message.StartsWith("SessionError"))
      {
        // BeginInvoke needs a live window handle, so the reset is skipped when the form has none.
        if (!this.IsHandleCreated || this.IsDisposed)
          return;
        this.BeginInvoke(new MethodInvoker(() =>
        {
          // The in-memory flags are cleared before anything else, so queue filters that read them
          // drop plays for the dead session from now on.
          modCommon.liveSession = 0;
          modCommon.liveMagic = 0;
          modCommon.bLiveOnAir = false;
          modCommon.bLivePublisher = false;
          modCommon.bLiveSubscriber = false;
          modCommon.liveSecurityMode = "Open Door";
          modCommon.liveExtraCredential = "";
          try
          {
            // The cleared values are persisted so the next start does not restore the failed
            // session.
            clsINI clsIni = new clsINI(modCommon.sLiveIniFile);
            clsIni.Load();
            clsIni.WriteInteger("Live", "Session", 0);
            clsIni.WriteInteger("Live", "Magic", 0);
            clsIni.WriteBoolean("Live", "Valid", false);
            clsIni.WriteBoolean("Live", "LiveOnAir", false);
            clsIni.WriteBoolean("Live", "LivePublisher", false);
            clsIni.WriteBoolean("Live", "LiveSubscriber", false);
            clsIni.WriteString("Live", "SecurityMode", "Open Door");
            clsIni.WriteString("Live", "ExtraCredential", "");
            clsIni.Flush();
          }
          catch (Exception ex)
          {
            AppState.Log(ex, AppState.LogLevels.Errors);
          }
          // SendConfigToLiveAgent waits on LivePipeLock and sends with 250 ms timeouts, so it runs
          // on a pool thread to keep this UI delegate from blocking. With session 0, online is
          // sent as false.
          ThreadPool.QueueUserWorkItem(_ =>
          {
            try
            {
              this.SendConfigToLiveAgent();
            }
            catch (Exception ex)
            {
              AppState.Log(ex, AppState.LogLevels.Errors);
            }
          });
          try
          {
            if (this.fLiveSingleton != null)
            {
              if (!this.fLiveSingleton.IsDisposed)
                this.fLiveSingleton.ResetSessionOnError();
            }
          }
          catch (Exception ex)
          {
            AppState.Log(ex, AppState.LogLevels.Errors);
          }
          // The message box is modal and pumps messages, so a second SessionError posted meanwhile
          // runs this delegate again. The flag allows only one box, while the reset above still
          // runs each time.
          if (this._sessionErrorShowing)
            return;
          this._sessionErrorShowing = true;
          try
          {
            string reason = "an invalid session";
            // "SessionError" is 12 characters, so index 13 also skips one separator. For example,
            // "SessionError: expired" yields "expired". A message of 13 characters or fewer keeps
            // the default reason.
            if (message.Length > 13)
              reason = message.Substring(13).Trim();
            frmFancyMsgBox.ShowMsg("LiveAgent reported a session error: " + reason + ". \r\n\r\nLive features have been disabled.", MsgBoxStyle.Critical, "Session Error", null);
          }
          finally
          {
            this._sessionErrorShowing = false;
          }
        }));
      }
      else if (message.Equals("I am awake", StringComparison.OrdinalIgnoreCase))
      {
        // Setting bAwake ends the wake-up polling loop in DoStartLiveAgentProcess.
        this.bAwake = true;
        AppState.Log("[Pipe] LiveAgent is awake!", AppState.LogLevels.Info);
        // Plays queued while the agent was not answering are sent now.
        this.FlushLiveOutgoingQueue();
      }
      else
      {
        if (!message.StartsWith("Event:"))
          return;
        // "Event:" is 6 characters. The event is tagged with the current session, so "Event: X"
        // during session 42 is queued as "42|X".
        string eventText = message.Substring(6).Trim();
        this.LiveEventQueue.Enqueue(modCommon.liveSession.ToString() + "|" + eventText);
      }
    }

    private void FlushLiveOutgoingQueue()
    {
      ThreadPool.QueueUserWorkItem(_ =>
      {
        try
        {
          lock (this.LivePipeLock)
          {
            while (!this.LiveOutgoingQueue.IsEmpty)
            {
              string entry;
              if (this.LiveOutgoingQueue.TryPeek(out entry))
              {
                // The split is at the first '|', so the play text itself may contain '|'.
                int separator = entry.IndexOf('|');
                string play = entry.Substring(separator + 1);
                // An entry is dropped when its session differs from the current one, when neither
                // on-air nor broadcast is set, or when neither publisher flag is set. Example:
                // "42|abc" with liveSession 43 is dropped.
                if (entry.Substring(0, separator) != modCommon.liveSession.ToString() || !modCommon.bLiveOnAir && !modCommon.bLiveBroadcast || !modCommon.bLivePublisher && !modCommon.bLivePublisherLAN)
                {
                  this.LiveOutgoingQueue.TryDequeue(out entry);
                  AppState.Log("Live: dropped a play queued for another session or with Live off", AppState.LogLevels.Info);
                }
                else
                {
                  bool sent = false;
                  MmfChannel playerToAgent = this.PlayerToAgent;
                  if (playerToAgent != null)
                    sent = playerToAgent.SendMessage(play, 250);
                  if (sent)
                  {
                    this.LiveOutgoingQueue.TryDequeue(out entry);
                  }
                  else
                  {
                    this.bAwake = false;
                    break;
                  }
                }
              }
            }
          }
        }
        catch (Exception ex)
        {
          AppState.Log(ex, AppState.LogLevels.Errors);
        }
      });
    }

    /// <summary>
    /// Synchronous flush used at exit. The maxMs budget bounds both the wait for the lock and the
    /// loop, although the last send can overrun it by up to its 250 ms timeout. Example: with 1500
    /// ms and the lock taken after 1000 ms, about 500 ms remain for sends.
    /// </summary>
    private void SendQueuedLivePlays(int maxMs)
    {
      if (this.LiveOutgoingQueue.IsEmpty || this.PlayerToAgent == null)
        return;
      Stopwatch stopwatch = Stopwatch.StartNew();
      // If a background flush holds the lock past the budget, nothing is sent here.
      if (!Monitor.TryEnter(this.LivePipeLock, maxMs))
        return;
      try
      {
        string entry;
        while (stopwatch.ElapsedMilliseconds < maxMs && this.LiveOutgoingQueue.TryPeek(out entry))
        {
          int separator = entry.IndexOf('|');
          // Uses the same drop rules as FlushLiveOutgoingQueue, and in addition drops entries that
          // have no '|' separator.
          if (separator < 0 || !(entry.Substring(0, separator) == modCommon.liveSession.ToString()) || !modCommon.bLiveOnAir && !modCommon.bLiveBroadcast || !modCommon.bLivePublisher && !modCommon.bLivePublisherLAN)
          {
            this.LiveOutgoingQueue.TryDequeue(out entry);
          }
          else
          {
            // Stops at the first unanswered send and logs how many entries remain.
            if (!this.PlayerToAgent.SendMessage(entry.Substring(separator + 1), 250))
            {
              AppState.Log("Live: " + this.LiveOutgoingQueue.Count.ToString() + " queued play(s) not sent at exit (LiveAgent not reading)", AppState.LogLevels.Info);
              break;
            }
            this.LiveOutgoingQueue.TryDequeue(out entry);
          }
        }
      }
      finally
      {
        // Runs only after TryEnter succeeded, so every exit is paired with an entry.
        Monitor.Exit(this.LivePipeLock);
      }
    }

    public void ConnectToLiveAgent() => this.StartLiveAgentListener();

    /// <summary>
    /// Makes sure the listener runs, refreshes the Live icons on the UI thread, then builds and
    /// sends the CONFIG message under LivePipeLock, followed by either a wake-up or a shutdown. It
    /// returns true when a PlayerToAgent channel existed to take the config, whatever SendMessage
    /// returned.
    /// </summary>
    public bool SendConfigToLiveAgent()
    {
      bool handedOver = false;
      this.ConnectToLiveAgent();
      Action invokeUi = () =>
      {
        if (modCommon.bLiveOnAir || modCommon.bLiveBroadcast)
        {
          this.picLive.Visible = true;
          this.picLiveDark.Visible = false;
          this.picCloudPublish.Image = modCommon.bLivePublisher ? this.picCloudPublishHot.BackgroundImage : this.picCloudPublish.BackgroundImage;
          this.picCloudSubscribe.Image = modCommon.bLiveSubscriber ? this.picCloudSubscribeHot.BackgroundImage : this.picCloudSubscribe.BackgroundImage;
        }
        else
        {
          this.picLiveDark.Visible = true;
          this.picLive.Visible = false;
          this.picCloudPublish.Image = null;
          this.picCloudSubscribe.Image = null;
        }
      };
      // Without a handle the icon update is skipped, and UI errors are swallowed so the config is
      // still sent.
      if (this.IsHandleCreated)
      {
        if (this.InvokeRequired)
        {
          try
          {
            // BeginInvoke rather than Invoke, so pool-thread callers never wait on the UI thread.
            this.BeginInvoke(invokeUi);
          }
          catch (Exception ex)
          {
          }
        }
        else
        {
          try
          {
            invokeUi();
          }
          catch (Exception ex)
          {
          }
        }
      }
      lock (this.LivePipeLock)
      {
        // A machine key is created once: the 32-hex-digit GUID cut to its first 10 characters,
        // then stored in settings.
        if (string.IsNullOrEmpty(modCommon.liveKey))
        {
          modCommon.liveKey = Guid.NewGuid().ToString("N").Substring(0, 10);
          // Copied to a local so the posted write stores exactly this key.
          string newKey = modCommon.liveKey;
          if (this.InvokeRequired && this.IsHandleCreated)
            this.BeginInvoke(new MethodInvoker(() => modReg.WriteSetting("Live", "LiveKey", newKey)));
          else
            modReg.WriteSetting("Live", "LiveKey", newKey);
        }
        // Only an agent that runs before the Live flags are read is told to shut down: one started
        // later, when Live was switched on, would read the shutdown first.
        bool agentWasRunning = this.IsProcessRunning("LiveAgent", true);
        // Both session and magic must be nonzero. Example: session 42 with magic 0 sends session 0
        // and magic 0, and online false even when bLiveOnAir is set.
        bool hasSession = modCommon.liveSession != 0 && modCommon.liveMagic != 0;
        int session = hasSession ? modCommon.liveSession : 0;
        int magic = hasSession ? modCommon.liveMagic : 0;
        bool online = hasSession && modCommon.bLiveOnAir;
        StringBuilder sb = new StringBuilder();
        sb.Append("CONFIG:{");
        sb.Append("\"session\":").Append(session).Append(",");
        sb.Append("\"magic\":").Append(magic).Append(",");
        // bool.ToString gives "True" or "False", which is lowercased to the JSON literals; numbers
        // are written bare.
        sb.Append("\"broadcast\":").Append(modCommon.bLiveBroadcast.ToString().ToLower()).Append(",");
        sb.Append("\"online\":").Append(online.ToString().ToLower()).Append(",");
        // Every string value goes through JsonEscape, so quotes or control characters cannot break
        // the message.
        sb.Append("\"machine\":\"").Append(frmMain.JsonEscape(modCommon.liveKey)).Append("\",");
        sb.Append("\"publisher\":").Append(modCommon.bLivePublisher.ToString().ToLower()).Append(",");
        sb.Append("\"subscriber\":").Append(modCommon.bLiveSubscriber.ToString().ToLower()).Append(",");
        sb.Append("\"publisherLAN\":").Append(modCommon.bLivePublisherLAN.ToString().ToLower()).Append(",");
        sb.Append("\"subscriberLAN\":").Append(modCommon.bLiveSubscriberLAN.ToString().ToLower()).Append(",");
        sb.Append("\"securityMode\":\"").Append(frmMain.JsonEscape(modCommon.liveSecurityMode)).Append("\",");
        sb.Append("\"extraCredential\":\"").Append(frmMain.JsonEscape(modCommon.liveExtraCredential)).Append("\"");
        sb.Append("}");
        string config = sb.ToString();
        MmfChannel playerToAgent = this.PlayerToAgent;
        if (playerToAgent != null)
        {
          playerToAgent.SendMessage(config, 250);
          // Set whenever a channel exists, even if the send timed out.
          handedOver = true;
        }
        // The agent is woken when this player is online or broadcasting and is told to shut down
        // otherwise, when it runs.
        if (online || modCommon.bLiveBroadcast)
        {
          if (this.PlayerToAgent != null)
          {
            this.PlayerToAgent.SendMessage("Wake up!", 250);
            AppState.Log("[Pipe] Wake up! message sent successfully", AppState.LogLevels.Info);
          }
        }
        else
        {
          if (this.PlayerToAgent != null && agentWasRunning)
            this.PlayerToAgent.SendMessage("shutdown", 250);
        }
      }
      return handedOver;
    }

    private static string JsonEscape(string s)
    {
      if (string.IsNullOrEmpty(s))
        return "";
      StringBuilder stringBuilder = new StringBuilder(s.Length + 8);
      foreach (char c in s)
      {
        switch (c)
        {
          case '"':
            stringBuilder.Append("\\\"");
            // continue skips the generic append after the switch.
            continue;
          case '\\':
            stringBuilder.Append("\\\\");
            continue;
          case '\r':
            stringBuilder.Append("\\r");
            continue;
          case '\n':
            stringBuilder.Append("\\n");
            continue;
          case '\t':
            stringBuilder.Append("\\t");
            continue;
        }
        if (c < 32)
          stringBuilder.Append("\\u").Append(((int) c).ToString("x4"));
        else
          stringBuilder.Append(c);
      }
      return stringBuilder.ToString();
    }

    /// <summary>
    /// Does nothing unless on-air or broadcast is set. Because the message boxes in
    /// DoStartLiveAgentProcess pump messages, _startingLiveAgent blocks re-entry meanwhile. The
    /// flag only covers the synchronous part, since the wake-up loop runs later on a pool thread.
    /// LiveAgentExpectedRunning is set here and cleared by each failure path.
    /// </summary>
    public void StartLiveAgentProcess(bool isStartup = false)
    {
      if (!modCommon.bLiveOnAir && !modCommon.bLiveBroadcast)
        return;
      if (this._startingLiveAgent)
        return;
      this._startingLiveAgent = true;
      this.LiveAgentExpectedRunning = true;
      try
      {
        this.DoStartLiveAgentProcess(isStartup);
      }
      finally
      {
        this._startingLiveAgent = false;
      }
    }

    private void DoStartLiveAgentProcess(bool isStartup)
    {
      string agentPath = Path.Combine(Application.StartupPath, "LiveAgent", "LiveAgent.exe");
      if (System.IO.File.Exists(agentPath))
      {
        // This is the Zone.Identifier alternate data stream that marks a downloaded file.
        string path = agentPath + ":Zone.Identifier";
        // GetFileAttributesW returns 0xFFFFFFFF (uint.MaxValue) when the path is absent, so any
        // other value means the stream exists.
        if (modCommon.GetFileAttributesW(path) != uint.MaxValue)
        {
          if (frmFancyMsgBox.ShowMsg("Windows SmartScreen has blocked LiveAgent.exe from running correctly. Would you like AMPS4 to unblock it?", MsgBoxStyle.YesNo | MsgBoxStyle.Question, "Live Agent Blocked", null) != MsgBoxResult.Yes)
          {
            this.LiveAgentExpectedRunning = false;
            return;
          }
          // Deleting the stream removes the mark; if that fails, the file's properties dialog is
          // opened so the user can unblock it.
          if (!modCommon.DeleteFileW(path))
          {
            frmFancyMsgBox.ShowMsg("Could not unblock automatically. The file properties will now be shown. Please check the 'Unblock' box at the bottom and click OK.", MsgBoxStyle.Information, "Manual Unblock Required", null);
            shell32.DisplayFileProperties(agentPath);
            this.LiveAgentExpectedRunning = false;
            return;
          }
        }
        if (!this.IsProcessRunning("LiveAgent", true))
        {
          try
          {
            // Start may return null; the returned handle is released at once, and the process
            // keeps running.
            System.Diagnostics.Process.Start(agentPath)?.Dispose();
          }
          catch (Exception ex)
          {
            this.LiveAgentExpectedRunning = false;
            frmFancyMsgBox.ShowMsg("Error starting Live Agent: " + ex.Message, MsgBoxStyle.Critical, "Error", null);
            return;
          }
        }
        ThreadPool.QueueUserWorkItem(state =>
        {
          try
          {
            this.StartLiveAgentListener();
            this.bAwake = false;
            // Up to 20 wake-ups 500 ms apart, each with a 250 ms send timeout, give the agent
            // roughly 10 to 15 seconds to answer.
            for (int index = 0; !this.bAwake && index < 20; ++index)
            {
              MmfChannel playerToAgent = this.PlayerToAgent;
              if (playerToAgent != null)
                playerToAgent.SendMessage("Wake up!", 250);
              Thread.Sleep(500);
            }
            // While shutting down, neither the config is sent nor the silent-start counter
            // changed.
            if (this.bAwake && !this.bShuttingDown)
            {
              this.LiveAgentSilentStarts = 0;
              this.SendConfigToLiveAgent();
            }
            else if (!this.bAwake && !this.bShuttingDown)
            {
              // The counter survives between starts and resets on any answer. On the third silent
              // start in a row it reaches 3, restarting stops being expected, and the counter
              // returns to 0.
              this.LiveAgentSilentStarts = this.LiveAgentSilentStarts + 1;
              AppState.Log("LiveAgent started but never answered (" + this.LiveAgentSilentStarts.ToString() + " of " + 3.ToString() + ")", AppState.LogLevels.Errors);
              if (this.LiveAgentSilentStarts >= 3)
              {
                this.LiveAgentExpectedRunning = false;
                this.LiveAgentSilentStarts = 0;
                if (this.IsHandleCreated)
                  this.BeginInvoke(new Action(() => frmFancyMsgBox.ShowMsg("LiveAgent keeps exiting without answering, so AMPS has stopped restarting it.\r\n\r\nCheck that the .NET 10 Desktop Runtime is installed (see C:\\ProgramData\\AlteNor\\LiveAgent\\crash.log). Turning Live on tries again.", MsgBoxStyle.Exclamation, "Live Agent", null)));
              }
            }
          }
          catch (Exception ex)
          {
            AppState.Log(ex, AppState.LogLevels.Errors);
          }
          try
          {
            // The icons are refreshed whether or not the agent answered.
            if (this.IsHandleCreated)
              this.BeginInvoke(new Action(() =>
              {
                if (modCommon.bLiveOnAir || modCommon.bLiveBroadcast)
                {
                  this.picLive.Visible = true;
                  this.picLiveDark.Visible = false;
                  this.picCloudPublish.Image = modCommon.bLivePublisher ? this.picCloudPublishHot.BackgroundImage : this.picCloudPublish.BackgroundImage;
                  this.picCloudSubscribe.Image = modCommon.bLiveSubscriber ? this.picCloudSubscribeHot.BackgroundImage : this.picCloudSubscribe.BackgroundImage;
                }
                else
                {
                  this.picLiveDark.Visible = true;
                  this.picLive.Visible = false;
                  this.picCloudPublish.Image = null;
                  this.picCloudSubscribe.Image = null;
                }
              }));
          }
          catch (Exception ex)
          {
          }
        });
      }
      else
      {
        this.LiveAgentExpectedRunning = false;
        frmFancyMsgBox.ShowMsg("Live Agent executable not found.", MsgBoxStyle.Critical, "Error", null);
        // Only at startup is the user offered to switch Live off.
        if (!isStartup)
          return;
        this.DeactivateLiveAgentConfig();
      }
    }

    private void DeactivateLiveAgentConfig()
    {
      // Cancel and No both leave the configuration unchanged.
      if (frmFancyMsgBox.ShowMsg("Live Agent is missing critical files\r\n\r\nWould you like to deactivate the Live Agent configuration?", MsgBoxStyle.YesNoCancel | MsgBoxStyle.Exclamation, "Configuration Mismatch", null) != MsgBoxResult.Yes)
        return;
      frmLive fLiveSingleton = this.fLiveSingleton;
      if (fLiveSingleton != null && !fLiveSingleton.IsDisposed)
      {
        // With the Live form open, clearing its power toggle is left to that form.
        this.fLiveSingleton.TogglePower.Checked = false;
      }
      else
      {
        // Without the form, all six flags are cleared and saved here. The config sent next has
        // online and broadcast false, so an agent that is running is told to shut down.
        modCommon.bLiveOnAir = false;
        modCommon.bLivePublisher = false;
        modCommon.bLiveSubscriber = false;
        modCommon.bLiveBroadcast = false;
        modCommon.bLiveSubscriberLAN = false;
        modCommon.bLivePublisherLAN = false;
        clsINI clsIni = new clsINI(modCommon.sLiveIniFile);
        clsIni.Load();
        clsIni.WriteBoolean("Live", "LiveOnAir", false);
        clsIni.WriteBoolean("Live", "LivePublisher", false);
        clsIni.WriteBoolean("Live", "LiveSubscriber", false);
        clsIni.WriteBoolean("Live", "LiveBroadcast", false);
        clsIni.WriteBoolean("Live", "LiveSubscribeLAN", false);
        clsIni.WriteBoolean("Live", "LivePublisherLAN", false);
        clsIni.Flush();
        this.SendConfigToLiveAgent();
      }
    }

    private void mnuFileExit_Click(object sender, EventArgs e) => this.DoShutDownRequest();

    private void DoShutDownRequest()
    {
      // Decks 1 and 2 are both checked; a Playing state on either one asks for confirmation.
      if (Publics.SongPlaying[1] != null && Publics.SongPlaying[1].State == SongPlayState.Playing || Publics.SongPlaying[2] != null && Publics.SongPlaying[2].State == SongPlayState.Playing)
      {
        if (frmFancyMsgBox.ShowMsg("Track is playing - do you want to quit", MsgBoxStyle.YesNoCancel | MsgBoxStyle.Question | MsgBoxStyle.DefaultButton3, "Active Track", null) != MsgBoxResult.Yes)
        {
          this.FocusGrid();
          return;
        }
      }
      // The exit prompt is shown unless the ExitPrompt setting is off; it defaults to "1".
      if (Conversions.ToBoolean(modReg.ReadSetting("Options", "ExitPrompt", "1")))
      {
        DialogResult dialogResult;
        string sQuitProgram;
        string sExitAmps;
        // The Hebrew display language takes its captions from the translation form's labels.
        if (AppState.sDisplayLanguage == "HEB")
        {
          sQuitProgram = modCommon.fTranslate.lblQuitProgram.Text;
          sExitAmps = modCommon.fTranslate.lblExitAmps.Text;
        }
        else
        {
          sQuitProgram = "Quit program?";
          sExitAmps = "Exit AMPS";
        }
        using (frmExitPrompt frmExitPrompt = new frmExitPrompt(AppState.sDisplayLanguage, sQuitProgram, sExitAmps))
          dialogResult = frmExitPrompt.ShowDialog(this);
        DialogResult dr = dialogResult;
        // The non-short-circuit | evaluates both tests; the result matches ||.
        if (dr == DialogResult.Cancel | dr == DialogResult.No)
        {
          this.FocusGrid();
          return;
        }
      }
      this.DoShutDown();
    }

    /// <summary>
    /// Exits with code 1 and saves nothing; Environment.Exit does not return.
    /// </summary>
    public void DoEmergencyShutDown()
    {
      try
      {
        SongPlayObject.Kill();
      }
      catch (Exception ex)
      {
      }
      this.StopLiveAgentListener();
      Environment.Exit(1);
    }

    /// <summary>
    /// Logging has its own catch, so a failing logger cannot stop the shutdown sequence.
    /// </summary>
    private void ShutdownStep(string name, Action work)
    {
      try
      {
        work();
      }
      catch (Exception ex)
      {
        try
        {
          AppState.Log("Shutdown: " + name + " failed: " + ex.Message, AppState.LogLevels.Errors);
          AppState.Log(ex, AppState.LogLevels.Errors);
        }
        catch
        {
        }
      }
    }

    public void DoShutDown()
    {
      // bShuttingDown makes repeat calls no-ops and also stops the wake-up loop from sending
      // config.
      if (this.bShuttingDown)
        return;
      this.bShuttingDown = true;
      // Queued plays are sent while the channel is still open, before "shutdown" tells the agent
      // to stop.
      this.ShutdownStep("live queue", () => this.SendQueuedLivePlays(1500));
      try
      {
        MmfChannel playerToAgent = this.PlayerToAgent;
        if (playerToAgent != null)
          playerToAgent.SendMessage("shutdown", 250);
      }
      catch (Exception ex)
      {
      }
      AppState.Log("Exiting ... Version " + Application.ProductVersion.ToString(), AppState.LogLevels.Info);
      this.ShutdownStep("ffmpeg temps", () => AudioTranscoder.AbortAllForShutdown());
      // After a failed load the process exits here with code 1, and every save below is skipped.
      if (!modCommon.bLoadSuccessful)
        this.DoEmergencyShutDown();
      this.ShutdownStep("vmmShow stop", () =>
      {
        if (this._vmmSongId < 0)
          return;
        this.SignalVMMPosition(this._vmmDeck, true);
      });
      this.ShutdownStep("startup settings", new Action(this.DoSaveStartupSettings));
      if (!modCommon.bProPanels && this.iPanelMode > -1)
        this.ShutdownStep("panel layout", () => this.SavePanelsBinary("amps"));
      if (modCommon.bAutoLoadRequestListsPerGroup)
        this.ShutdownStep("request list", () => this.SaveGroupRequestList(AppState.GroupID));
      this.ShutdownStep("library load cancel", () =>
      {
        if (!this.library.Loading)
          return;
        this.library.Cancel();
      });
      this.tmrClock.Enabled = false;
      this.ShutdownStep("signal watcher", () =>
      {
        if (this.fWatcher == null)
          return;
        this.fWatcher.StopWatcher();
        this.fWatcher.Dispose();
      });
      // Cleared even when stopping the watcher failed.
      this.fWatcher = null;
      this.ShutdownStep("notepad", new Action(this.DoSaveNotepad));
      this.ShutdownStep("notes file", new Action(this.DoSaveNotepadBinary));
      this.myNotepads = null;
      this.ShutdownStep("Settings", () => Settings.Default.Save());
      this.ShutdownStep("MiniFx", new Action(this.DoSaveMiniFx));
      this.ShutdownStep("options", () =>
      {
        if (this.bFastKeys)
          modReg.WriteSetting("Options", "FastKeys", "1");
        else
          modReg.WriteSetting("Options", "FastKeys", "0");
        modReg.WriteSetting("Options", "Language", AppState.sDisplayLanguage);
        if (AppState.bHybridChoice)
          modReg.WriteSetting("Options", "Hybrid", "1");
        else
          modReg.WriteSetting("Options", "Hybrid", "0");
      });
      this.ShutdownStep("settings file", () => AppState.iniAMPS4.Commit());
      this.ShutdownStep("column format", new Action(this.CommitLibraryColumnFormat));
      this.ShutdownStep("sound core", () => SongPlayObject.Kill());
      this.ShutdownStep("held-back tag writes", () => ID3Tag.WritePendingAtShutdown());
      this.ShutdownStep("audio form", () => modCommon.fAudio.Dispose());
      this.ShutdownStep("translation form", () => modCommon.fTranslate.Dispose());
      // Shut down before the cache decision, so LostWrites below counts the whole session.
      try
      {
        BackgroundWriter.Shutdown();
      }
      catch (Exception ex)
      {
        AppState.Log("BackgroundWriter shutdown failed: " + ex.Message, AppState.LogLevels.Errors);
      }
      this.ShutdownStep("live agent listener", new Action(this.StopLiveAgentListener));
      // The cache is deleted on request or when writes were lost. A snapshot is saved only after a
      // complete, successful load with fast load enabled, and it is marked clean only when
      // SaveSnapshot returns true.
      if (this._noCacheOnExit)
      {
        try
        {
          LibraryCache.DeleteCache();
        }
        catch (Exception ex)
        {
          AppState.Log(ex, AppState.LogLevels.Errors);
        }
      }
      else if (BackgroundWriter.LostWrites > 0)
      {
        AppState.Log("Fast-load cache not saved: " + BackgroundWriter.LostWrites.ToString() + " database write(s) were lost this session", AppState.LogLevels.Errors);
        try
        {
          LibraryCache.DeleteCache();
        }
        catch (Exception ex)
        {
          AppState.Log(ex, AppState.LogLevels.Errors);
        }
      }
      else if (modCommon.bLoadSuccessful && !this.library.Loading && !this.library.LoadFailed && !modCommon.bDisableFastLoadCache)
      {
        try
        {
          if (LibraryCache.SaveSnapshot(this.iGridLibrary))
            LibraryCache.MarkClean();
        }
        catch (Exception ex)
        {
        }
      }
      if (this.bRestartFlag)
      {
        try
        {
          // The reload helper is launched before this process exits.
          System.Diagnostics.Process.Start(AppInfo.DirectoryPath + "\\reload.exe");
        }
        catch (Exception ex)
        {
          AppState.Log(ex, AppState.LogLevels.Errors);
        }
      }
      try
      {
        Application.Exit();
      }
      catch (Exception ex)
      {
        AppState.Log(ex, AppState.LogLevels.Errors);
      }
      // Ends the process with code 0 even if Application.Exit returns while other threads are
      // still running.
      Environment.Exit(0);
    }
  }
}
