/*
 * Inspects one audio file and can cut the silence at its ends or set its volume to TargetDb.
 * Analyze runs four background steps in order (open check, silence detection, volume measurement,
 * waveform), fills the info rows and the waveform view, and keeps the results in _check, _silence
 * and _gain. Trim silence and Gain volume reuse those results, analyze again first when there are
 * none or the file's size or write time has changed, run the edit on a worker task, then analyze
 * once more. _busy, _cancel and _closePending tie running work to closing: a close while busy
 * cancels the token, and the form closes once the work returns.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using AMPS4.MP3Gain;
using Microsoft.VisualBasic;

namespace AMPS4;

[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
public partial class frmFileInspect : Form
{
	// ---- Constants ---------------------------------------------------------------

	private const double TargetDb = 89.0;

	// Size of one mp3gain gain step in dB.
	private const double Mp3GainStepDb = 1.50514997831991;

	// Every call into the mp3gain engine takes this lock, so only one task uses it at a time.
	private static readonly object EngineLock = new object();

	// ---- Fields ------------------------------------------------------------------

	protected string _fullPath;
	/// <summary>
	/// Maps a row key to its value label; AddRow fills it during Load, and SetValue quietly ignores
	/// keys that are not in it.
	/// </summary>
	private readonly Dictionary<string, Label> _values = new();
	private bool _busy;
	/// <summary>
	/// Set by FormClosing while work is running; each operation checks it when it finishes and
	/// calls CloseLater instead of carrying on.
	/// </summary>
	private bool _closePending;
	/// <summary>
	/// Source for the operation now running; NewToken replaces it and FormClosing cancels it.
	/// </summary>
	private CancellationTokenSource _cancel;

	/// <summary>
	/// Results of the last analysis; AnalyzeAsync sets them to null first, and UpdateButtons reads
	/// _check to enable Trim and Gain.
	/// </summary>
	private FileInspector.OpenCheck _check;
	private FileInspector.SilenceResult _silence;
	private GainInfo _gain;
	/// <summary>
	/// -1 means no analysis has finished; together with _analyzedWriteUtc it is the file stamp that
	/// ChangedSinceAnalysis compares against.
	/// </summary>
	private long _analyzedSize = -1;
	private DateTime _analyzedWriteUtc;

	// Shared engine; made again when the previous one is no longer initialized.
	private static Mp3GainEngine _engine;

	// ---- Construction / init -----------------------------------------------------

	public frmFileInspect(string fullPath) : base()
	{
		// The controls must exist before Load, which reads _fullPath to set the title.
		InitializeComponent();
		_fullPath = fullPath;
	}

	private static string T(string key, string english)
	{
		// Looks the key up in this form's translation section and falls back to the English text
		// when the result is null or empty.
		string t = modTranslation.GetText("frmFileInspect", key);
		return string.IsNullOrEmpty(t) ? english : t;
	}

	protected override void OnHandleCreated(EventArgs e)
	{
		base.OnHandleCreated(e);
		// Dark title bar.
		try
		{
			// 1 turns the attribute on; the returned HRESULT is not checked.
			int value = 1;
			DwmSetWindowAttribute(Handle, DWMWA_USE_IMMERSIVE_DARK_MODE, ref value, sizeof(int));
		}
		catch (Exception ex) when (ex is DllNotFoundException or EntryPointNotFoundException)
		{
			// Not on this version of Windows - the title bar stays light, nothing else changes.
		}

	}

	private void frmFileInspect_Load(object sender, EventArgs e)
	{
		// Translation runs before the rows are added, so the rows take their captions from T
		// instead.
		modTranslation.ApplyTranslation(this);

		try
		{
			Text = Path.GetFileName(_fullPath);
		}
		catch (ArgumentException)
		{
			// If GetFileName throws ArgumentException, the whole path string is used as the title.
			Text = _fullPath;
		}

		ToolTip1.SetToolTip(btnAnalyze, T("tipAnalyze", "Check the file, find silence at the ends, measure the volume and draw the waveform"));
		// Tooltips start with the MP3 wording; AnalyzeAsync sets them again once the real format
		// is known.
		SetToolTips(true);

		AddRow("file", T("rowFile", "File"));
		AddRow("length", T("rowLength", "Length"));
		AddRow("format", T("rowFormat", "Format"));
		AddRow("silStart", T("rowSilenceStart", "Silence at start"));
		AddRow("silEnd", T("rowSilenceEnd", "Silence at end"));
		AddRow("volume", T("rowVolume", "Volume"));
		AddRow("peak", T("rowPeak", "Peak"));
		// The caption includes the target formatted with the invariant culture, giving "To 89.0
		// dB".
		AddRow("gain", string.Format(T("rowGain", "To {0} dB"), TargetDb.ToString("0.0", CultureInfo.InvariantCulture)));

		waveView.Message = T("msgPressAnalyze", "Press Analyze to check the file and draw its waveform.");
		// With _check still null, only Analyze is enabled here.
		UpdateButtons();
	}

	private void SetToolTips(bool mp3)
	{
		string db = TargetDb.ToString("0.0", CultureInfo.InvariantCulture);
		if (mp3)
		{
			ToolTip1.SetToolTip(btnTrimSilence, T("tipTrimSilence", "Cut the silence at the start and end (1 second or more), without re-encoding"));
			ToolTip1.SetToolTip(btnGainVolume, string.Format(T("tipGainVolume", "Set the volume to {0} dB with mp3gain (lossless, can be undone)"), db));
		}
		else
		{
			ToolTip1.SetToolTip(btnTrimSilence, T("tipTrimSilenceFx", "Cut the silence at the start and end (1 second or more)"));
			ToolTip1.SetToolTip(btnGainVolume, string.Format(T("tipGainVolumeFx", "Set the volume to {0} dB (changes the audio in the file)"), db));
		}
	}

	// ---- Info rows ---------------------------------------------------------------

	private void AddRow(string key, string caption)
	{
		// Each call appends one row at index r, the old RowCount, with the caption in column 0 and
		// the value in column 1.
		int r = tlpInfo.RowCount;
		tlpInfo.RowCount = r + 1;

		var cap = new Label { Text = caption, AutoSize = true, ForeColor = Color.Gray, UseMnemonic = false, Margin = new Padding(0, 4, 14, 4) };
		tlpInfo.Controls.Add(cap, 0, r);

		// A MaximumSize height of 0 leaves the height free, so long messages wrap at 220 pixels.
		var val = new Label { Text = "", AutoSize = true, ForeColor = Color.Gainsboro, UseMnemonic = false, MaximumSize = new Size(220, 0), Margin = new Padding(0, 4, 0, 4) };
		tlpInfo.Controls.Add(val, 1, r);
		// A repeated key only points the dictionary at the new label; the old labels stay in the
		// table.
		_values[key] = val;
	}

	private void SetValue(string key, string text, bool warn = false)
	{
		if (!_values.TryGetValue(key, out Label lbl))
			return;
		lbl.Text = text;
		// Always sets the color, so a row that showed a warning goes back to normal when it is
		// written again without one.
		lbl.ForeColor = warn ? Color.FromArgb(240, 150, 80) : Color.Gainsboro;
	}

	private void SetStatus(string text, bool isError = false)
	{
		// Awaited steps can resume after the form has been disposed, so writes to the label are
		// skipped then.
		if (IsDisposed)
			return;
		lblStatus.Text = text;
		lblStatus.ForeColor = isError ? Color.FromArgb(240, 120, 100) : Color.Silver;
	}

	// ---- Buttons -----------------------------------------------------------------

	private void SetBusy(bool busy)
	{
		// _busy is set before the disposed check, so it still reflects the real state after the
		// form is gone.
		_busy = busy;
		if (IsDisposed)
			return;
		UpdateButtons();
		Cursor = busy ? Cursors.AppStarting : Cursors.Default;
	}

	private void UpdateButtons()
	{
		btnAnalyze.Enabled = !_busy;
		// The property pattern is false when _check is null, so Trim and Gain need a successful
		// check plus their own capability.
		btnTrimSilence.Enabled = !_busy && _check is { Ok: true, CanTrim: true };
		btnGainVolume.Enabled = !_busy && _check is { Ok: true, CanGain: true };
	}

	private string ToolsNote()
	{
		// Returns text with a leading space, for appending to a status line, or "" when nothing
		// was checked or both tools are available.
		if (_check is null || (_check.CanTrim && _check.CanGain))
			return "";

		if (!_check.IsMp3 && !_check.CanTrim && !_check.CanGain)
		{
			// For a non-MP3 file with neither tool, a reported install problem is shown; when
			// there is none, the generic format message follows.
			string problem = FxTools.InstallProblem();
			if (!string.IsNullOrEmpty(problem))
				return " " + T("msgFxToolsMissing", "Trim silence and Gain volume aren't available:") + " " + problem;
		}

		if (!_check.CanTrim && !_check.CanGain)
			return " " + T("msgNoToolsFormat", "Trim silence and Gain volume aren't available for this file's format.");

		return " " + (_check.CanTrim ? T("msgNoGainFormat", "Gain volume isn't available for this file's format.") : T("msgNoTrimFormat", "Trim silence isn't available for this file's format."));
	}

	private CancellationToken NewToken()
	{
		// The previous source is disposed before being replaced; FormClosing cancels whichever
		// source is current.
		_cancel?.Dispose();
		var cts = new CancellationTokenSource();
		_cancel = cts;
		return cts.Token;
	}

	// ---- Helpers -----------------------------------------------------------------

	private static string Seconds(double value)
	{
		// For example 1.5 becomes "1.50 s".
		return value.ToString("0.00", CultureInfo.InvariantCulture) + " s";
	}

	private static string LengthText(double sec)
	{
		// Negative input counts as 0; 125.25 s gives "2:05.25" and 3725.5 s gives "1:02:05.50".
		var span = TimeSpan.FromSeconds(Math.Max(0.0, sec));
		if (span.TotalHours >= 1.0)
			return ((int)Math.Round(Math.Floor(span.TotalHours))).ToString() + ":" + span.ToString("mm\\:ss\\.ff");
		return ((int)Math.Round(Math.Floor(span.TotalMinutes))).ToString() + ":" + span.ToString("ss\\.ff");
	}

	private bool FileInUse()
	{
		// A null player hook gives null, which is not true, so it counts as not loaded.
		return AudioTranscoder.IsFileInUse(_fullPath)
			|| LibraryHooks.IsFileLoadedInPlayer?.Invoke(_fullPath) == true;
	}

	private static Mp3GainEngine Engine()
	{
		lock (EngineLock)
		{
			// An engine that is no longer initialized is disposed, with any error ignored, and
			// replaced; callers already hold EngineLock, and a lock taken again on the same thread
			// does not block.
			if (_engine is not null && !_engine.Initialized)
			{
				try
				{
					_engine.Dispose();
				}
				catch
				{
				}
				_engine = null;
			}

			if (_engine is null)
			{
				_engine = new Mp3GainEngine();
			}

			return _engine;
		}
	}

	private void ReadStamp(ref long size, ref DateTime writeUtc)
	{
		// Defaults of -1 and MinValue remain when the file is missing or one of the listed
		// exceptions is thrown.
		size = -1;
		writeUtc = DateTime.MinValue;
		try
		{
			var fi = new FileInfo(_fullPath);
			if (fi.Exists)
			{
				size = fi.Length;
				writeUtc = fi.LastWriteTimeUtc;
			}
		}
		catch (Exception ex) when (ex is IOException or UnauthorizedAccessException or ArgumentException or NotSupportedException)
		{
		}
	}

	// False only once ANALYZE has been run and the file hasn't changed since.
	private bool ChangedSinceAnalysis()
	{
		long size = 0;
		var writeUtc = default(DateTime);
		ReadStamp(ref size, ref writeUtc);
		// A missing file reads as size -1, which never matches a finished analysis, so it counts
		// as changed.
		return _analyzedSize < 0L || size != _analyzedSize || writeUtc != _analyzedWriteUtc;
	}

	private bool Stopped()
	{
		// Used after an awaited re-analysis to stop an action when a close is pending, the form is
		// gone or the token was cancelled.
		return _closePending || IsDisposed || _cancel is { IsCancellationRequested: true };
	}

	private double AudioLength()
	{
		// Prefers the decoded length from silence detection, then the length from the open check,
		// then 0.
		if (_silence is { Ok: true, DecodedSec: > 0.0 })
			return _silence.DecodedSec;
		return _check?.DurationSec ?? 0.0;
	}

	// ---- Analyze -----------------------------------------------------------------

	private async void btnAnalyze_Click(object sender, EventArgs e)
	{
		// Stops a second run from starting while one is still running.
		if (_busy)
			return;
		await AnalyzeAsync();
	}

	/// <summary>
	/// A non-empty doneMessage replaces "Analyzed." in the final status, followed by ToolsNote.
	/// </summary>
	private async Task AnalyzeAsync(string doneMessage = "")
	{
		SetBusy(true);
		CancellationToken token = NewToken();

		// Clearing the results and the stamp first means a failed or cancelled run leaves no stale
		// values, and ChangedSinceAnalysis reports a change until a run completes.
		_check = null;
		_silence = null;
		_gain = null;
		_analyzedSize = -1;
		long stampSize = 0;
		var stampWriteUtc = default(DateTime);
		// The stamp is read before the file is, so a write during analysis later shows up as a
		// change.
		ReadStamp(ref stampSize, ref stampWriteUtc);

		foreach (Label lbl in _values.Values)
			lbl.Text = "";
		waveView.Clear();
		waveView.Message = T("msgAnalyzing", "Analyzing...");

		try
		{
			SetStatus(T("msgChecking", "Checking the file..."));
			_check = await Task.Run(() => FileInspector.CheckFile(_fullPath, token));

			if (!_check.Ok)
			{
				SetValue("file", _check.Message, true);
				SetStatus(_check.Message, true);
				waveView.Message = _check.Message;
				// The finally block still clears busy; the stamp stays at -1, so Trim and Gain
				// will analyze again.
				return;
			}

			string format;
			if (_check.IsMp3)
			{
				format = T("msgOpensMp3", "Opens · MP3");
			}
			else
			{
				format = T("msgOpens", "Opens") + " · " + (!string.IsNullOrEmpty(_check.CodecLong) ? _check.CodecLong : _check.Codec);
			}

			SetValue("file", format);
			SetValue("length", LengthText(_check.DurationSec));
			var det = new List<string>();
			if (_check.BitrateKbps > 0) det.Add(_check.BitrateKbps.ToString() + " kbps");
			// Each detail is added only when known; 44100 Hz shows as "44.1 kHz" and 48000 as
			// "48.0 kHz".
			if (_check.SampleRate > 0) det.Add((_check.SampleRate / 1000.0).ToString("0.0##", CultureInfo.InvariantCulture) + " kHz");
			if (_check.Channels > 0) det.Add(_check.Channels == 1 ? "mono" : _check.Channels == 2 ? "stereo" : _check.Channels.ToString() + " channels");
			SetValue("format", string.Join(" · ", det));

			SetToolTips(_check.IsMp3);

			SetStatus(T("msgSilence", "Detecting silence..."));
			double duration = _check.DurationSec;
			// duration is a local copy so the lambda does not read _check from the worker thread.
			_silence = await Task.Run(() => FileInspector.DetectSilence(_fullPath, duration, token));

			if (_silence.Ok)
			{
				SetValue("length", LengthText(_silence.DecodedSec));
				// Silence of 1 second or more is shown as a warning, matching the threshold Trim
				// uses.
				SetValue("silStart", _silence.LeadingSec > 0.0 ? Seconds(_silence.LeadingSec) : T("msgNone", "none"), _silence.LeadingSec >= 1.0);
				SetValue("silEnd", _silence.TrailingSec > 0.0 ? Seconds(_silence.TrailingSec) : T("msgNone", "none"), _silence.TrailingSec >= 1.0);
				waveView.SetSilence(_silence.LeadingSec, _silence.TrailingStartSec);
			}
			else
			{
				// A failed detection shows its message in the start row only, and Trim stays
				// unavailable.
				SetValue("silStart", _silence.Message, true);
			}

			if (_check.IsMp3)
			{
				// mp3gain reads - no re-encoding.
				SetStatus(T("msgVolume", "Measuring the volume (mp3gain)..."));
				try
				{
					// The mp3gain call receives no token, so a cancel is only noticed at
					// ThrowIfCancellationRequested below.
					AnalysisResult res = await Task.Run(() =>
					{
						lock (EngineLock)
						{
							return Engine().AnalyzeFile(_fullPath);
						}
					});
					// The engine reports the no-clip room in steps, so it is converted to dB; 4
					// steps give about 6.02 dB.
					_gain = new GainInfo { TrackGain = res.TrackGain, TrackPeak = res.TrackPeak, NoClipDb = res.MaxNoClipGain * Mp3GainStepDb, StepDb = Mp3GainStepDb };
					ShowGain();
				}
				catch (Exception ex) when (ex is not OperationCanceledException)
				{
					// The filter lets a cancellation reach the outer handler, while other errors
					// only mark the volume row.
					SetValue("volume", ex.Message, true);
				}
			}
			else if (_check.CanGain)
			{
				SetStatus(T("msgVolumeFx", "Measuring the volume..."));
				try
				{
					FxTools.GainResult res = await Task.Run(() => FxTools.AnalyzeGain(_fullPath, token));
					// FxTools already gives the room in dB along with its own step size, so no
					// conversion is needed.
					_gain = new GainInfo { TrackGain = res.TrackGain, TrackPeak = res.TrackPeak, NoClipDb = res.MaxNoClipGain, StepDb = res.StepDb };
					ShowGain();
				}
				catch (Exception ex) when (ex is not OperationCanceledException)
				{
					SetValue("volume", ex.Message, true);
				}
			}
			else
			{
				SetValue("volume", T("msgNoVolumeFormat", "Not available for this format"));
			}

			// Needed here because the mp3gain step does not watch the token.
			token.ThrowIfCancellationRequested();

			SetStatus(T("msgWaveform", "Drawing the waveform..."));
			waveView.Message = T("msgDrawing", "Drawing the waveform...");
			FileInspector.WaveformResult wf = await Task.Run(() => FileInspector.BuildWaveform(_fullPath, duration, token));
			if (wf.Ok)
				waveView.SetWaveform(wf.Peaks, 200, wf.DurationSec);
			else
				waveView.Message = wf.Message;

			// The stamp is stored only after every step succeeded; a cancel or an error leaves it
			// at -1.
			_analyzedSize = stampSize;
			_analyzedWriteUtc = stampWriteUtc;

			SetStatus((!string.IsNullOrEmpty(doneMessage) ? doneMessage : T("msgAnalyzed", "Analyzed.")) + ToolsNote());
		}
		catch (OperationCanceledException)
		{
			SetStatus(T("msgCancelled", "Cancelled."));
		}
		catch (Exception ex)
		{
			AppState.Log(ex);
			SetStatus(ex.Message, true);
		}
		finally
		{
			// Busy is cleared before CloseLater, so FormClosing lets the requested close go
			// through.
			SetBusy(false);
			if (_closePending)
				CloseLater();
		}
	}

	private sealed class GainInfo
	{
		public double TrackGain;
		public double TrackPeak;
		public double NoClipDb;
		public double StepDb;

		/// <summary>
		/// Half a gain step, but never less than 0.05 dB; an mp3gain step gives about 0.753.
		/// </summary>
		public double Tolerance => Math.Max(StepDb / 2.0, 0.05);
	}

	private void ShowGain()
	{
		if (_gain is null)
			return;

		// With TrackGain 3.2, the volume row shows 85.8 dB and the gain row works from finalTrack
		// 3.2.
		double change = TargetDb - _gain.TrackGain;
		double finalTrack = 0.0 + _gain.TrackGain;

		SetValue("volume", change.ToString("0.0", CultureInfo.InvariantCulture) + " dB");

		// Converts the linear peak with 20·log10, so 0.5 shows as -6.0 dBFS; peaks of 0 or below
		// get no dB text, and 1.0 or more is marked as clipping.
		string peakText = _gain.TrackPeak > 0.0 ? (20.0 * Math.Log10(_gain.TrackPeak)).ToString("0.0", CultureInfo.InvariantCulture) + " dBFS" : "";
		SetValue("peak", _gain.TrackPeak.ToString("0.000", CultureInfo.InvariantCulture) + (!string.IsNullOrEmpty(peakText) ? "  (" + peakText + ")" : "") + (_gain.TrackPeak >= 1.0 ? "  " + T("msgClipping", "clipping") : ""), warn: _gain.TrackPeak >= 1.0);

		// Values within the tolerance read "at the target"; 0.4 with the mp3gain tolerance does.
		string goal = Math.Abs(finalTrack) < _gain.Tolerance ? T("msgAtTarget", "at the target") : (finalTrack > 0.0 ? "+" : "") + finalTrack.ToString("0.0", CultureInfo.InvariantCulture) + " dB";

		// How much further the file could grow without clipping.
		double room = _gain.NoClipDb;
		// With finalTrack 5, room 3.01 and tolerance 0.753, 5 exceeds 3.763, so "(+3.0 dB without
		// clipping)" is added and the row is marked; negative room is shown as 0.0.
		bool limited = finalTrack > 0.0 && finalTrack > room + _gain.Tolerance;
		if (limited)
			goal += "  (" + string.Format(T("msgNoClip", "+{0} dB without clipping"), Math.Max(0.0, room).ToString("0.0", CultureInfo.InvariantCulture)) + ")";

		SetValue("gain", goal, limited);
	}

	// ---- Trim silence ------------------------------------------------------------

	private async void btnTrimSilence_Click(object sender, EventArgs e)
	{
		if (_busy)
			return;

		// Analyzes again when no usable silence result exists or the file changed, and stops if
		// the form is closing or the run was cancelled.
		if (_silence is not { Ok: true } || ChangedSinceAnalysis())
		{
			await AnalyzeAsync();
			if (Stopped())
				return;
		}

		// A fresh analysis can still leave trimming unavailable.
		if (_check is not { CanTrim: true } || _silence is not { Ok: true })
			return;

		bool mp3 = _check.IsMp3;

		// Only silence of 1 second or more is cut.
		double cutStart = _silence.LeadingSec >= 1.0 ? _silence.LeadingSec : 0.0;
		// cutEndAt is the time where the trailing silence begins, 0 meaning the end is kept;
		// leading 0.6 s and trailing 2.3 s from 180.0 give cutStart 0 and cutEndAt 180.0.
		double cutEndAt = _silence.TrailingSec >= 1.0 ? _silence.TrailingStartSec : 0.0;

		if (cutStart == 0.0 && cutEndAt == 0.0)
		{
			SetStatus(T("msgNoSilence", "No silence to trim: less than 1 second at each end."));
			return;
		}

		// Refuses when less than 1 second would remain; cutStart 2.0 with cutEndAt 2.5 leaves 0.5
		// s.
		double lengthNow = cutEndAt > 0.0 ? cutEndAt : AudioLength();
		if (lengthNow - cutStart < 1.0)
		{
			SetStatus(T("msgAllSilent", "The whole file is silence (below -50 dB): trimming it would leave nothing, so it was left as it is."), true);
			return;
		}

		var what = new List<string>();
		if (cutStart > 0.0)
			what.Add(string.Format(T("msgFromStart", "{0} from the start"), Seconds(cutStart)));
		if (cutEndAt > 0.0)
			what.Add(string.Format(T("msgFromEnd", "{0} from the end"), Seconds(_silence.TrailingSec)));

		// Both cuts are joined with the translated "and"; the lyrics note is added only when the
		// start is cut, since timings shift by cutStart.
		string confirm = string.Format(mp3 ? T("msgTrimConfirm", "Trim {0}? The file is changed in place (no re-encoding).") : T("msgTrimConfirmFx", "Trim {0}? The file is changed in place."), string.Join(" " + T("msgAnd", "and") + " ", what));
		if (cutStart > 0.0)
			confirm += " " + string.Format(T("msgTrimLrc", "Synced lyrics (LRC) for it will then be {0} late."), Seconds(cutStart));
		if (frmFancyMsgBox.ShowMsg(confirm, MsgBoxStyle.OkCancel, T("titleTrim", "Trim Silence"), null) != MsgBoxResult.Ok)
			return;

		// Checked after the confirmation and before going busy, so a refusal leaves the form idle.
		if (FileInUse())
		{
			SetStatus(T("msgTrimFailed", "Not trimmed:") + " " + T("msgFileInUse", "the file is in use (loaded in a player)."), true);
			return;
		}

		SetBusy(true);
		SetStatus(T("msgTrimming", "Trimming silence..."));
		CancellationToken token = NewToken();
		double duration = AudioLength();

		string problem;
		try
		{
			// MP3 files are trimmed by FileInspector, which also receives the length, and other
			// formats by FxTools; an empty result means success.
			problem = await Task.Run(() => mp3 ? FileInspector.TrimSilence(_fullPath, cutStart, cutEndAt, duration, token) : FxTools.TrimSilence(_fullPath, cutStart, cutEndAt, token));
		}
		catch (OperationCanceledException)
		{
			problem = T("msgCancelledUnchanged", "cancelled; the file was left as it was.");
		}
		catch (Exception ex)
		{
			AppState.Log(ex);
			problem = ex.Message;
		}

		// Busy is cleared before the outcome is handled; the follow-up AnalyzeAsync sets it again.
		SetBusy(false);
		if (!string.IsNullOrEmpty(problem))
		{
			SetStatus(T("msgTrimFailed", "Not trimmed:") + " " + problem, true);
			if (_closePending)
				CloseLater();
			return;
		}

		// Lets the caller know the file was modified; the library's stored length is refreshed to
		// match.
		FileChanged = true;
		AudioTranscoder.RefreshLengthInLibrary(_fullPath);
		if (_closePending)
		{
			CloseLater();
		}
		else
		{
			// The status shows what was cut, followed by any ToolsNote.
			await AnalyzeAsync(string.Format(T("msgTrimmed", "Trimmed {0}, and analyzed again."), string.Join(" " + T("msgAnd", "and") + " ", what)));
		}
	}

	// ---- Gain volume -------------------------------------------------------------

	private async void btnGainVolume_Click(object sender, EventArgs e)
	{
		if (_busy)
			return;

		// Only a missing check or a changed file forces analysis here; the gain step measures
		// again on its own.
		if (_check is null || ChangedSinceAnalysis())
		{
			await AnalyzeAsync();
			if (Stopped())
				return;
		}

		if (_check is not { CanGain: true })
			return;

		bool mp3 = _check.IsMp3;

		// OGG Vorbis is encoded again, so it needs a confirmation first.
		if (_check.FxFormat == FxTools.FxFormat.OggVorbis && frmFancyMsgBox.ShowMsg(string.Format(T("msgGainReencode", "Gain volume encodes this OGG Vorbis file again to set it to {0} dB: some sound quality is lost each time. Go on?"), TargetDb.ToString("0.0", CultureInfo.InvariantCulture)), MsgBoxStyle.OkCancel, T("titleGain", "Gain Volume"), null) != MsgBoxResult.Ok)
			return;

		// Uses the last measurement's tolerance, or half an mp3gain step when there was none.
		double tolerance = _gain is not null ? _gain.Tolerance : Mp3GainStepDb / 2.0;

		if (FileInUse())
		{
			SetStatus(T("msgGainFailed", "Gain not applied:") + " " + T("msgFileInUse", "the file is in use (loaded in a player)."), true);
			return;
		}

		SetBusy(true);
		SetStatus(string.Format(mp3 ? T("msgGaining", "Analyzing and applying mp3gain to {0} dB...") : T("msgGainingFx", "Analyzing and setting the volume to {0} dB..."), TargetDb.ToString("0.0", CultureInfo.InvariantCulture)));
		CancellationToken token = NewToken();

		double remaining = 0.0;
		string problem = "";
		string appliedNote = "";
		try
		{
			// The result is how many dB the file stays below the target; the mp3gain call runs
			// under EngineLock and FxTools watches the token.
			remaining = mp3 ? await Task.Run(() =>
			{
				lock (EngineLock)
				{
					return Engine().ApplyTrackGain(_fullPath, TargetDb);
				}
			}) : await Task.Run(() => FxTools.ApplyGain(_fullPath, TargetDb, token));
		}
		catch (OperationCanceledException)
		{
			problem = T("msgCancelledUnchanged", "cancelled; the file was left as it was.");
		}
		catch (GainAppliedException ex)
		{
			// The gain was written before a later step failed, so the file counts as changed and
			// is analyzed again with this message.
			AppState.Log(ex);
			appliedNote = ex.Message;
		}
		catch (Exception ex)
		{
			AppState.Log(ex);
			problem = ex.Message;
		}

		SetBusy(false);

		// The gain reached the file although a later step failed: show the volume it's at now,
		// with what went wrong.
		if (!string.IsNullOrEmpty(appliedNote))
		{
			FileChanged = true;
			if (_closePending)
			{
				CloseLater();
			}
			else
			{
				await AnalyzeAsync(appliedNote);
			}

			return;
		}

		// Any other failure leaves the file as reported, and FileChanged is not set.
		if (!string.IsNullOrEmpty(problem))
		{
			SetStatus(T("msgGainFailed", "Gain not applied:") + " " + problem, true);
			if (_closePending)
				CloseLater();
			return;
		}

		FileChanged = true;
		string doneMessage;
		if (_closePending)
		{
			CloseLater();
			return;
		}

		// A remaining gap of 0.5 within a 0.753 tolerance counts as done; 2.3 gives "2.3 dB short
		// of the target".
		if (remaining <= tolerance)
		{
			doneMessage = string.Format(T("msgGainDone", "Gain applied: the volume is now {0} dB. Analyzed again."), TargetDb.ToString("0.0", CultureInfo.InvariantCulture));
		}
		else
		{
			doneMessage = string.Format(T("msgGainLimited", "Gain applied, {0} dB short of the target: any louder would clip. Analyzed again."), remaining.ToString("0.0", CultureInfo.InvariantCulture));
		}

		await AnalyzeAsync(doneMessage);
	}

	// ---- Keys / closing ----------------------------------------------------------

	private void frmFileInspect_KeyDown(object sender, KeyEventArgs e)
	{
		// FormClosing decides whether the close can go ahead while work is running.
		if (e.KeyCode == Keys.Escape)
			Close();
	}

	private void CloseLater()
	{
		if (IsDisposed || !IsHandleCreated)
			return;
		// Posting Close lets the current handler return first; it needs a window handle, hence the
		// check above.
		BeginInvoke(new Action(Close));
	}

	private void frmFileInspect_FormClosing(object sender, FormClosingEventArgs e)
	{
		// When idle, the form closes without interference.
		if (!_busy)
			return;

		_cancel?.Cancel();
		// When Windows is shutting down, the Task Manager is closing this window or the
		// application is exiting, let the window close.
		if (e.CloseReason is CloseReason.WindowsShutDown or CloseReason.TaskManagerClosing or CloseReason.ApplicationExitCall)
		{
			_closePending = true;
			return;
		}
		// Otherwise the close is held back; the running operation sees _closePending and calls
		// CloseLater once it ends.
		e.Cancel = true;
		_closePending = true;
		_cancel?.Cancel();
		SetStatus(T("msgStopping", "Stopping..."));
	}

	private void frmFileInspect_FormClosed(object sender, FormClosedEventArgs e)
	{
		// While work is still running its token is in use, so the source is kept.
		if (_busy)
			return;
		_cancel?.Dispose();
		_cancel = null;
	}
}
