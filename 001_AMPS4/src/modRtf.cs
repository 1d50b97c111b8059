using System;
using System.IO;
using System.Runtime.CompilerServices;
using System.Text;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace AMPS4
{
    /// <summary>
    /// Document / lyrics preview. Documents are shown in a hosted Microsoft Edge (WebView2) surface
    /// via <see cref="LyricsWebPane"/>; plain text goes to a RichTextBox. This module only decides
    /// WHAT to show for a given file type; the browser surface itself lives in LyricsWebPane.
    /// Conversion to HTML can run off the UI thread (async) so the app is not blocked while the
    /// preview appears.
    /// </summary>
    internal static class modRtf
    {
        // Strings shown when the browser surface isn't usable. Kept as named constants so the two
        // call sites below can't drift apart.
        private const string NoWebViewText =
            "Lyrics pages need the Microsoft Edge WebView2 Runtime, which isn't installed.";
        private const string GaveUpText =
            "Lyrics pages are off after repeated browser failures; restart AMPS to try again.";

        /// <summary>
        /// Decide what the preview panel shows for <paramref name="path"/>.
        ///
        ///   * .rtf / .docx  → converted to HTML and shown in the browser pane
        ///                     (.rtf falls back to the RichTextBox when the browser is unavailable)
        ///   * .htm / .html  → loaded by the browser pane from the file
        ///   * .txt / .lrc   → shown as text (timed .lrc lines with timestamps stripped)
        ///   * anything else → the path is shown as text
        /// </summary>
        public static void PokeRTFContent(string path, RichTextBox rText, LyricsWebPane pane)
        {
            // Synchronous entry point. It runs the same logic as the async version but completes
            // synchronously.
            PokeRTFContentInternal(path, rText, pane, useAsync: false).GetAwaiter().GetResult();
        }

        /// <summary>
        /// Async version. The blocking work (RTF→HTML conversion and file reads) runs on Task.Run;
        /// the control updates happen back on the calling thread. A superseded request bails out via
        /// the load token.
        /// </summary>
        public static async Task PokeRTFContentAsync(string path, RichTextBox rText, LyricsWebPane pane)
        {
            await PokeRTFContentInternal(path, rText, pane, useAsync: true);
        }

        // ---- load token (stale-request guard) ----
        // Each preview request takes a monotonically increasing seq via NextLoad and re-checks
        // IsLatestLoad before applying any async result, so a slow conversion/read that finishes after
        // the user has moved on (or after the panel was disposed) is silently dropped.
        private static readonly ConditionalWeakTable<LyricsWebPane, StrongBox<int>> _loadSeq =
            new ConditionalWeakTable<LyricsWebPane, StrongBox<int>>();

        private static readonly object ConvertLock = new object();

        private static int NextLoad(LyricsWebPane pane)
        {
            // The table holds the pane weakly, so a disposed and collected pane drops its counter
            // with it; the first request for a pane starts at 1.
            StrongBox<int> box = _loadSeq.GetValue(pane, _ => new StrongBox<int>(0));
            // Checked arithmetic throws OverflowException instead of wrapping, so a wrapped value
            // can never collide with an older seq still in flight.
            box.Value = checked(box.Value + 1);
            return box.Value;
        }

        public static void CancelRtfLoad(LyricsWebPane pane)
        {
            // Bumping the counter without loading anything makes every in-flight request stale, so
            // none of their results are applied.
            if (pane != null) NextLoad(pane);
        }

        private static bool IsLatestLoad(LyricsWebPane pane, int seq)
        {
            // A disposed view counts as stale, so late async results never touch a dead control.
            if (pane == null || pane.View.IsDisposed) return false;
            return _loadSeq.TryGetValue(pane, out StrongBox<int> box) && box.Value == seq;
        }

        private static void ShowInTextBox(RichTextBox rText, LyricsWebPane pane, string sText)
        {
            rText.Text = sText;
            rText.Visible = true;
            pane.View.Visible = false;
        }

        private static string PaneOffText(LyricsWebPane pane)
        {
            return pane.GaveUp ? GaveUpText : NoWebViewText;
        }

        private static async Task PokeRTFContentInternal(string path, RichTextBox rText, LyricsWebPane pane, bool useAsync)
        {
            // Take a new load sequence so any earlier in-flight load becomes stale.
            int seq = NextLoad(pane);

            // Lower-casing makes the extension checks case-insensitive, so ".RTF" and ".Lrc" take
            // the same branches; a null path becomes empty and falls through to File.Exists, which
            // reports it as not found.
            string sLower = (path ?? "").ToLower();

            // File existence check. In the async path the IO touch is offloaded; the synchronous path
            // stays inline.
            bool bExists;
            // Only the async path re-checks staleness; the synchronous path cannot be overtaken
            // between steps on the same thread.
            if (useAsync)
            {
                bExists = await Task.Run(() => File.Exists(path));
                // Re-checked after every await, because the user may have picked another file
                // while the existence check ran on the pool.
                if (!IsLatestLoad(pane, seq)) return;
            }
            else
            {
                bExists = File.Exists(path);
            }

            if (!bExists)
            {
                ShowInTextBox(rText, pane, "File not found");
                return;
            }

            if (sLower.EndsWith(".rtf") || sLower.EndsWith(".docx"))
            {
                if (pane.Failed || pane.GaveUp)
                {
                    // WebView2 (Edge) engine is unavailable, but .rtf can still be loaded by the
                    // RichTextBox - show it instead of dropping straight to the "install WebView2"
                    // message. .docx has no comparable fallback, so it keeps that message.
                    if (sLower.EndsWith(".rtf"))
                    {
                        try
                        {
                            // LoadFile throws on content that isn't valid RTF; the catch below
                            // then shows the browser-off message instead.
                            rText.LoadFile(path, RichTextBoxStreamType.RichText);
                            rText.Visible = true;
                            pane.View.Visible = false;
                            return;
                        }
                        catch (Exception) { /* fall through to the generic message below */ }
                    }
                    ShowInTextBox(rText, pane, PaneOffText(pane));
                }
                else
                {
                    // The browser view is shown before conversion starts, so it is visible while
                    // the HTML is produced.
                    rText.Visible = false;
                    pane.View.Visible = true;
                    if (useAsync)
                        await DoConvertDocumentToHtmlAsync(path, pane, seq);
                    else
                        DoConvertDocumentToHtml(path, pane);
                }
            }
            else if (sLower.EndsWith(".txt") || sLower.EndsWith(".lrc"))
            {
                bool bLrc = sLower.EndsWith(".lrc");
                string sText;
                try
                {
                    // File read off the UI thread, or synchronously.
                    if (useAsync)
                    {
                        sText = await Task.Run(() => ReadLyricsText(path, bLrc));
                        // The staleness check sits inside the try so a read error for a superseded
                        // request is still shown; only a successful stale read is dropped.
                        if (!IsLatestLoad(pane, seq)) return;
                    }
                    else
                    {
                        sText = ReadLyricsText(path, bLrc);
                    }
                }
                catch (Exception ex)
                {
                    // Read failures are shown as text rather than thrown, so a locked or
                    // unreadable file never breaks the preview.
                    sText = "Unable to open document\r\n" + ex.Message;
                }

                ShowInTextBox(rText, pane, sText);
            }
            else if (sLower.EndsWith(".htm") || sLower.EndsWith(".html"))
            {
                // Unlike .rtf, HTML has no RichTextBox fallback, so an unusable browser always
                // yields the explanatory message.
                if (pane.Failed || pane.GaveUp)
                {
                    ShowInTextBox(rText, pane, PaneOffText(pane));
                }
                else
                {
                    rText.Visible = false;
                    pane.View.Visible = true;
                    pane.ShowFile(path);
                }
            }
            else
            {
                // Unknown extensions show their own path, which tells the user which file was
                // selected.
                ShowInTextBox(rText, pane, path);
            }
        }

        // ================================================================
        //  FORMAT CONVERSION ENGINES
        // ================================================================

        // Public so external code can await the off-UI-thread conversion.
        /// <summary>
        /// Converts an RTF / DOCX file to full HTML on a worker thread, then hands the result to
        /// WebView2. The converter work runs under <see cref="ConvertLock"/>. If the user moved on
        /// while the conversion was running, the result is dropped rather than shown.
        /// </summary>
        public static async Task DoConvertDocumentToHtmlAsync(string source, LyricsWebPane pane, int seq = -1)
        {
            string htmlString = await Task.Run(() => ConvertDocumentToHtmlString(source));

            // The conversion may finish after the panel closed; touching a disposed view would
            // throw, so the result is discarded.
            if (pane == null || pane.View.IsDisposed) return;
            // A negative seq, the default for external callers, skips the staleness check and
            // always applies the result unless the pane is gone.
            if (seq >= 0 && !IsLatestLoad(pane, seq)) return;

            ApplyHtmlToPane(pane, htmlString);
        }

        // Synchronous entry point - convert to HTML and show in pane.
        public static void DoConvertDocumentToHtml(string source, LyricsWebPane pane)
        {
            string htmlString = ConvertDocumentToHtmlString(source);

            ApplyHtmlToPane(pane, htmlString);
        }

        // Convert to HTML. License setup, converter creation and conversion run under ConvertLock;
        // the output goes into a local MemoryStream.
        private static string ConvertDocumentToHtmlString(string source)
        {
            string htmlString;

            try
            {
                // Only one conversion runs at a time, so concurrent previews queue here on worker
                // threads instead of using the converter in parallel.
                lock (ConvertLock)
                {
                    SautinSoft.RtfToHtml.SetLicense("LICENSE_KEY_PLACEHOLDER");
                    var converter = new SautinSoft.RtfToHtml();

                    // Use a file stream instead of ReadAllBytes to reduce memory impact and avoid 'File in use'
                    // FileShare.ReadWrite ensures we can still convert even if another writer has the file open
                    using (var fileStream = new FileStream(source, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                    using (var outStream = new MemoryStream())
                    {
                        var hfso = new SautinSoft.RtfToHtml.HtmlFlowingSaveOptions { EmbedImages = true };
                        converter.Convert(fileStream, outStream, hfso);
                        // The converter output is decoded as UTF-8; the whole document stays in
                        // memory as one string before it is handed to the pane.
                        htmlString = Encoding.UTF8.GetString(outStream.ToArray());
                    }
                }
            }
            catch (Exception ex)
            {
                // Conversion errors become an HTML page so the pane always receives displayable
                // content; the exception message is inserted without HTML encoding.
                htmlString = "<html><body><div style='font-family:Segoe UI;padding:20px;'><h3>Unable to open document</h3><p>"
                             + ex.Message + "</p></div></body></html>";
            }

            return htmlString;
        }

        /// <summary>
        /// Read a lyrics file, synced-LRC aware: a .lrc that carries timestamps is shown as its clean
        /// lyric text (no timecodes); a .lrc without timestamps, or any .txt, is shown exactly as
        /// written.
        /// </summary>
        private static string ReadLyricsText(string path, bool bLrc)
        {
            string sText = LrcLyrics.ReadTextFile(path);
            if (bLrc)
            {
                LrcLyrics parsed = LrcLyrics.Parse(sText);
                // Only .lrc files with timestamps are reduced to plain lyric text; an .lrc without
                // them is returned unchanged.
                if (parsed.HasTimedLines)
                    return parsed.PlainText();
            }
            return sText;
        }

        private static void ApplyHtmlToPane(LyricsWebPane pane, string htmlString)
        {
            // An empty result would leave the pane blank, so a placeholder page is shown instead.
            if (string.IsNullOrEmpty(htmlString))
            {
                htmlString = "<html><body><div style='font-family:Segoe UI;padding:20px;'><h3>Empty Document</h3></div></body></html>";
            }

            pane.ShowHtml(htmlString);
        }
    }
}
