using System;
using System.Diagnostics;
using Microsoft.Web.WebView2.Core;
using Microsoft.Web.WebView2.WinForms;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using SysPath = System.IO.Path;

namespace AMPS4
{
	/// <summary>
	/// A lyrics-page pane: a WebView2 with its own right-click menu.
	///
	/// Html text is not loaded directly. <see cref="ShowHtml"/> writes the page into DataFolder\LyricsPages\
	/// and navigates to it, so the page gets a real file address.
	/// </summary>
	public class LyricsWebPane
	{
		// The WebView2 environment is shared by every LyricsWebPane in the process (one user data folder),
		// so it is created once and each pane waits on the same task.
		private static System.Threading.Tasks.Task<CoreWebView2Environment> _environment = null;
		private static bool _failureLogged = false;	// WebView2 missing: logged once, not on every track
		private static bool _everStarted = false;	// the environment worked at some point, so a later failure is not "runtime missing"
		public delegate void PageTextEventHandler( LyricsWebPane sender, string text );
		public event PageTextEventHandler PageText;
		public enum ScrollStyles
		{
			Native,		// the browser's own scrollbars
			Indicator,	// a thin page-built scroll indicator, no scrollbar
			Hidden,	// no scrollbar, no indicator
		}
		public ScrollStyles ScrollStyle { get; set; }
		// Applied to each document before its own script; the indicator follows the page's own text color (currentColor)
		private static string ScrollScript( ScrollStyles style )
		{
			return "(function(){" +
				"var css='html,body{scrollbar-width:none !important;}" +
				"html::-webkit-scrollbar,body::-webkit-scrollbar{display:none !important;width:0 !important;height:0 !important;}" +
				"#__ampsScroll{position:fixed;top:0;width:4px;border-radius:2px;background:currentColor;opacity:0.3;pointer-events:none;z-index:2147483647;display:none;transition:top .3s linear;}';" +
				"function setup(){var st=document.createElement('style');st.textContent=css;(document.head||document.documentElement).appendChild(st);" +
				( style == ScrollStyles.Indicator
				? "if(!document.body)return;var bar=document.createElement('div');bar.id='__ampsScroll';document.body.appendChild(bar);" +
				  "function upd(){var d=document.scrollingElement||document.documentElement;var h=window.innerHeight,sh=d.scrollHeight;" +
				  "if(sh<=h+2){bar.style.display='none';return;}var rtl=getComputedStyle(document.body).direction==='rtl';" +
				  "bar.style.left=rtl?'3px':'';bar.style.right=rtl?'':'3px';" +
				  "var len=Math.max(24,h*h/sh);" +	// the bar's length is the page's visible fraction, at least 24 pixels
				  "bar.style.height=len+'px';bar.style.top=((h-len)*Math.min(1,d.scrollTop/(sh-h)))+'px';bar.style.display='block';}" +
				  "window.addEventListener('scroll',upd,{passive:true});window.addEventListener('resize',upd);window.addEventListener('load',upd);upd();"
				: "" ) +
				"}if(document.readyState==='loading')document.addEventListener('DOMContentLoaded',setup);else setup();})();";
		}
		private readonly Stopwatch _restartClock = new Stopwatch();	// a run of isolated crashes, spaced out, must not turn into "off until the program restarts"
		private int _restarts;
		private const int MAX_RESTARTS = 5;	// restarts after which the pane stays off

		/// <summary>
		/// Set only while the view is not ready; Initialize carries it out once and clears it, and
		/// a restart fills it with the last address.
		/// </summary>
		private string _pendingUri;
		private WebView2 _view;
		private readonly string _name;
		private bool _ready;
		private bool _failed;
		private bool _gaveUp;
		private string _lastUri;
		private ContextMenuStrip _menu;
		private Color _backColor;
		/// <summary>
		/// Raised by every Navigate call, even one that is dropped or queued, so any text read for
		/// an earlier request is recognised as stale.
		/// </summary>
		private int _navSeq;
		private ulong _startedNavId;
		private int _startedNavSeq = -1;	// _navSeq when the current navigation started; -1 before the first one
		/// <summary>
		/// Alternates between 0 and 1, so the pane writes a page to one of two files, never to the
		/// one the current page may still be reading.
		/// </summary>
		private int _pageSerial;
		private double _zoom = 1.0;
		/// <summary>
		/// Compared by reference with the shared task before clearing it, so one pane's failure
		/// does not throw away an environment another pane already re-created.
		/// </summary>
		private System.Threading.Tasks.Task<CoreWebView2Environment> _myEnvironment;	// the environment THIS pane's initialization is using, so a failed one can be re-created rather than reused
		private int _initRetries;	// consecutive failed restarts, so a dead environment ends instead of retrying forever

		// The folder under which the pane keeps its WebView2 user data and its page files.
		public static string DataFolder { get; set; } = SysPath.Combine( Environment.GetFolderPath( Environment.SpecialFolder.LocalApplicationData ), "AMPSvmm" );
		// Null until the form sets it, in which case a failure is ignored.
		public static Action<string> Logger { get; set; } = null;
		private static bool _oldPagesRemoved = false;

		public LyricsWebPane( WebView2 view, string name )
		{
			_view = view;
			_name = name;
		}

		public WebView2 View => _view;
		/// <summary>True when WebView2 could not start at all - the runtime is not installed. The pane stays off
		/// for the rest of the program instead of retrying on every track.</summary>
		public bool Failed => _failed;

		/// <summary>True when WebView2 failed after it had been working and the restarts allowed were used up.
		/// The pane stays off until the program restarts.</summary>
		public bool GaveUp => _gaveUp;

		/// <summary>Passes a problem to <see cref="Logger"/>, if one is set; a failing logger is ignored.</summary>
		private static void Report( string message ) { try { if ( Logger != null ) Logger( message ); } catch { } }

		/// <summary>Starts WebView2 on the pane and routes its right-click to <paramref name="menu"/>.
		/// <paramref name="backColor"/> is shown while a page loads. A navigation requested before
		/// initialization finishes is remembered and carried out afterwards.</summary>
		public async void Initialize( ContextMenuStrip menu, Color backColor )
		{
			// A restart may call this after the form closed and disposed the control.
			if ( _view == null || _view.IsDisposed ) return;
			_menu = menu;
			_backColor = backColor;
			try
			{
				_view.DefaultBackgroundColor = Color.FromArgb( 255, backColor );
				if ( _environment == null )
					_environment = CoreWebView2Environment.CreateAsync( null, SysPath.Combine( DataFolder, "WebView2" ), null );
				_myEnvironment = _environment;
				// All panes await the same task; a faulted task throws here for each of them until
				// some pane sets the shared field back to null.
				var environment = await _environment;
				await _view.EnsureCoreWebView2Async( environment );
				var core = _view.CoreWebView2;
				var settings = core.Settings;
				settings.AreDefaultContextMenusEnabled = false;	// replaced by the pane's own right-click menu
				settings.AreDevToolsEnabled = false;
				settings.AreBrowserAcceleratorKeysEnabled = false;
				// not a general browser - no status bar, no Ctrl+wheel zoom, no swipe between pages:
				settings.IsStatusBarEnabled = false;
				settings.IsZoomControlEnabled = false;
				settings.IsSwipeNavigationEnabled = false;

				// The WebView never opens a window of its own, and a right-click shows the pane's menu.
				core.ContextMenuRequested += ( s, e ) => { e.Handled = true; if ( menu != null ) menu.Show( Cursor.Position ); };
				core.NewWindowRequested += ( s, e ) => { e.Handled = true; };
				core.NavigationStarting += OnNavigationStarting;
				core.NavigationCompleted += OnNavigationCompleted;
				core.ProcessFailed += OnProcessFailed;
				if ( ScrollStyle != ScrollStyles.Native )
					await core.AddScriptToExecuteOnDocumentCreatedAsync( ScrollScript( ScrollStyle ) );

				_view.ZoomFactor = _zoom;
				_ready = true;
				_everStarted = true;
				// Reset only after a full success, so three failed tries in a row end the retries
				// while a later crash starts with three again.
				_initRetries = 0;	// a LATER restart gets its own allowance
				// Navigate is called with _ready already true, so the pending address goes
				// straight to the control instead of being queued again.
				if ( _pendingUri != null )
				{
					string pending = _pendingUri;
					_pendingUri = null;
					Navigate( pending );
				}
			}
			catch ( Exception ex )
			{
				// After a restart the initialization is tried again a few times before the pane gives up.
				if ( _restarts > 0 && _initRetries < 3 )
				{
					if ( _view == null || _view.IsDisposed ) return;	// the form went away; another try would attach to a dead handle
					_initRetries++;
					Report( "Lyrics pane " + _name + ": WebView2 restart failed, trying again (" + ex.Message + ")" );
					// Drop the environment this pane used - only if it is still the current one - so the retry
					// builds a new one rather than waiting on the same, possibly faulted one.
					if ( _environment == _myEnvironment )
					{
						_environment = null;
					}
					Later( 2000, () => Initialize( _menu, _backColor ) );
				}
				else if ( _everStarted )
				{
					_gaveUp = true;
					Report( "Lyrics pane " + _name + ": WebView2 couldn't restart; lyrics pages are off until the program restarts " + ex.ToString() );
				}
				else
				{
					_failed = true;
					if ( !_failureLogged )
					{
						_failureLogged = true;
						Report( "Lyrics pages can't be shown: WebView2 didn't start (is the Microsoft Edge WebView2 Runtime installed?) " + ex.ToString() );
					}
				}
			}
		}

		/// <summary>A one-shot Timer that calls work on the UI thread after ms milliseconds.</summary>
		private static void Later( int ms, Action work )
		{
			// Interval is clamped to at least 1; the timer is stopped and disposed before work
			// runs, so it fires only once.
			var t = new System.Windows.Forms.Timer { Interval = Math.Max( 1, ms ) };	// the Timer does not accept an interval of 0
			t.Tick += ( s, e ) => { t.Stop(); t.Dispose(); work(); };
			t.Start();
		}

		/// <summary>The WebView2 control was replaced after a crash; <see cref="View"/> holds the new one.</summary>
		public event EventHandler ViewReplaced;

		private void OnProcessFailed( object sender, CoreWebView2ProcessFailedEventArgs e )
		{
			try
			{
				Report( "Lyrics pane " + _name + ": WebView2 " + e.ProcessFailedKind.ToString() + " (" + e.Reason.ToString() + ")" );
				switch ( e.ProcessFailedKind )
				{
					// The page's renderer died: the control itself is fine, so re-navigating brings the page back.
					case CoreWebView2ProcessFailedKind.RenderProcessExited:
					// Re-navigating to _lastUri gives a new navigation id, and _navSeq is
					// unchanged, so the page's text is still delivered afterwards.
					case CoreWebView2ProcessFailedKind.RenderProcessUnresponsive:
					case CoreWebView2ProcessFailedKind.FrameRenderProcessExited:
						if ( _lastUri != null && _view.CoreWebView2 != null ) _view.CoreWebView2.Navigate( _lastUri );
						break;
					// The browser process died: the control does not recover by itself, so it is replaced.
					case CoreWebView2ProcessFailedKind.BrowserProcessExited:
						// Cleared at once, so Navigate calls made during the 1.5 second wait are
						// queued in _pendingUri instead of going to the dead control.
						_ready = false;
						Later( 1500, RestartView );
						break;
				}
			}
			catch ( Exception ex )
			{
				Report( ex.ToString() );
			}
		}

		/// <summary>Replaces the WebView2 control after a crash with a new one that Initialize() then
		/// sets up in the same way as on the first start.</summary>
		private void RestartView()
		{
			// A stretch of an hour in which nothing failed means the count starts over.
			if ( _restartClock.IsRunning && _restartClock.Elapsed.TotalHours >= 1 ) _restarts = 0;
			// Restarted on every crash, including the final one that gives up.
			_restartClock.Restart();
			if ( _restarts >= MAX_RESTARTS )
			{
				_gaveUp = true; Report( "Lyrics pane " + _name + ": WebView2 restarted " + MAX_RESTARTS + " times; lyrics pages are off until the program restarts" ); return;
			}
			_restarts = checked( _restarts + 1 );
			var oldView = _view;
			var parent = oldView.Parent;
			// The form closed or removed the control; no new view is built and the pane stays not
			// ready.
			if ( parent == null || oldView.IsDisposed ) { _ready = false; return; }
			var newView = new WebView2 {
				Name = oldView.Name, Dock = oldView.Dock, Anchor = oldView.Anchor,
				Bounds = oldView.Bounds, MinimumSize = oldView.MinimumSize,
				TabIndex = oldView.TabIndex, Visible = OwnVisible( oldView )
			};
			// The new view takes the old one's index, so docking order and z-order stay as they
			// were.
			int index = parent.Controls.GetChildIndex( oldView );
			parent.Controls.Add( newView );
			parent.Controls.SetChildIndex( newView, index );
			parent.Controls.Remove( oldView );
			try { oldView.Dispose(); } catch ( Exception ) { }
			_view = newView;
			_ready = false;
			// Restores the page that was showing or requested, so Initialize shows it again on the
			// new view.
			_pendingUri = _lastUri;
			if ( _environment == _myEnvironment ) { _environment = null; }	// re-create the environment only if the failed one was not already replaced
			// Raised before Initialize, so handlers can hook the new control before it starts
			// loading.
			ViewReplaced?.Invoke( this, EventArgs.Empty );
			Initialize( _menu, _backColor );
		}

		// The control's own visible flag, which Control.Visible does not give when a parent is hidden;
		// Control.Visible is the fallback.
		private static bool OwnVisible(Control c)
		{
			// GetState is internal to System.Windows.Forms, so it is reached by reflection.
			try
			{
				var get = typeof(Control).GetMethod("GetState", System.Reflection.BindingFlags.Instance
					| System.Reflection.BindingFlags.NonPublic, null, new[] { typeof(int) }, null);
				// The constant 2 is the internal visible-state flag that GetState reads.
				if (get != null) return (bool)get.Invoke(c, new object[] { /* STATE_VISIBLE */ 2 });
			}
			catch (Exception) { }
			return c.Visible;
		}

		// Remembers which navigation is current, so the completion of a cancelled or superseded navigation
		// does not deliver a stale page's text.
		private void OnNavigationStarting( object sender, CoreWebView2NavigationStartingEventArgs e )
		{
			_startedNavId = e.NavigationId;
			_startedNavSeq = _navSeq;	// the serial of the Navigate() call that began this navigation
		}

		/// <summary>True when the navigation is the one last started and no newer
		/// <c>Navigate</c> has been issued since.</summary>
		private bool IsCurrentNavigation( ulong navId )
		{
			return navId == _startedNavId && _startedNavSeq == _navSeq;
		}

		// Navigation completed: read the rendered page's text and hand it to the form.
		private async void OnNavigationCompleted( object sender, CoreWebView2NavigationCompletedEventArgs e )
		{
			if ( PageText == null ) return;	// nobody listens
			ulong navId = e.NavigationId;
			if ( !IsCurrentNavigation( navId ) ) return;	// navigation cancelled or superseded before it finished - its text is stale
			// Captured before the await, so a Navigate call during the script is detected
			// afterwards.
			int seq = _navSeq;
			// document.body may be null, so the script answers '' then.
			string text = "";
			try
			{
				if ( e.IsSuccess )
				{
					string json = await _view.ExecuteScriptAsync( "document.body ? document.body.innerText : ''" );
					text = JsonString( json );
				}
			}
			catch ( Exception ) { text = ""; }
			// Another page was requested while the script ran - this text is stale.
			if ( seq != _navSeq || !IsCurrentNavigation( navId ) ) return;
			PageText?.Invoke( this, text );
		}

		// Decodes WebView2's script result (a JSON string literal: quotes and escapes included) into text.
		private static string JsonString( string sJson )
		{
			// Anything that is not a JSON string literal, such as null from a script, gives empty
			// text.
			if ( string.IsNullOrEmpty( sJson ) || sJson.Length < 2 || sJson[0] != '"' ) return "";
			var sb = new StringBuilder( sJson.Length );
			// Skips the surrounding quotes; a backslash just before the closing quote is copied as
			// it is.
			for ( int i = 1; i < sJson.Length - 1; i++ )
			{
				char c = sJson[i];
				if ( c == '\\' && i + 1 < sJson.Length - 1 )
				{
					i++;
					switch ( sJson[i] )
					{
						case 'n': sb.Append( '\n' ); break;
						case 'r': sb.Append( '\r' ); break;
						case 't': sb.Append( '\t' ); break;
						case 'b': sb.Append( '\b' ); break;
						case 'f': sb.Append( '\f' ); break;
						case 'u':
							if ( i + 4 < sJson.Length ) { sb.Append( (char)Convert.ToInt32( sJson.Substring( i + 1, 4 ), 16 ) ); i += 4; }
							break;
						default: sb.Append( sJson[i] ); break;	// \" \\ and \/
					}
				}
				else sb.Append( c );
			}
			return sb.ToString();
		}

		public Color BackColor
		{
			set
			{
				_backColor = value;
				try { _view.DefaultBackgroundColor = Color.FromArgb( 255, value ); } catch ( Exception ) { }
			}
		}

		public double Zoom
		{
			get { return _zoom; }
			// Clamped to 0.25..5.0; before initialization the value is only stored, and Initialize
			// applies it.
			set { _zoom = Math.Max( 0.25, Math.Min( 5.0, value ) ); if ( _ready ) try { _view.ZoomFactor = _zoom; } catch ( Exception ) { } }
		}

		public void ShowHtml( string sHtml )
		{
			// A byte order mark in the text would otherwise end up as page content.
			if ( sHtml != null ) sHtml = sHtml.TrimStart( '\uFEFF' );
			// An empty value clears the pane.
			if ( string.IsNullOrEmpty( sHtml ) ) { Clear(); return; }
			// Checked after the empty test, so Clear still raises _navSeq on a pane that is off.
			if ( _failed || _gaveUp ) return;
			try
			{
				string folder = SysPath.Combine( DataFolder, "LyricsPages" );
				Directory.CreateDirectory( folder );
				RemoveOldPages( folder );
				// Example: serial 0 becomes 1 and writes name-1.html, the next call writes
				// name-0.html.
				_pageSerial = 1 - _pageSerial;	// two pages, alternating
				string path = SysPath.Combine( folder, _name + "-" + _pageSerial + ".html" );
				// Written as UTF-8 with a byte order mark
				File.WriteAllText( path, sHtml, new UTF8Encoding( true ) );
				// A unique query string, so a page written to a file name used before is not served from cache
				Navigate( new Uri( path ).AbsoluteUri + "?v=" + Environment.TickCount );
			}
			catch ( Exception ex ) { Report( ex.ToString() ); }
		}

		/// <summary>Deletes both page files of this pane.</summary>
		public void DeletePages()
		{
			try
			{
				string folder = SysPath.Combine( DataFolder, "LyricsPages" );
				for ( int i = 0; i <= 1; i++ )
				{
					string path = SysPath.Combine( folder, _name + "-" + i + ".html" );
					try { if ( File.Exists( path ) ) File.Delete( path ); } catch { }
				}
			}
			catch { }
		}

		/// <summary>Deletes page files older than a day, once per program run.</summary>
		private static void RemoveOldPages( string sFolder )
		{
			if ( _oldPagesRemoved ) return;
			// Set before the delete runs, so even a failed cleanup is not tried again in this run.
			_oldPagesRemoved = true;
			try
			{
				foreach ( var file in new DirectoryInfo( sFolder ).GetFiles( "*.html" ) )
				{
					try { if ( file.LastWriteTime < DateTime.Now.AddDays( -1 ) ) file.Delete(); } catch { }
				}
			}
			catch { }
		}

		/// <summary>A page that came from a file: navigated to directly, so the links
		/// inside it resolve relative to its own folder.</summary>
		public void ShowFile( string sPath )
		{
			try
			{
				Navigate( new Uri( sPath ).AbsoluteUri );
			}
			catch ( Exception ex ) { Report( ex.ToString() ); }
		}

		public void Clear() => Navigate( "about:blank" );

		/// <summary>Navigates the pane to <paramref name="sUri"/>, queueing it if the WebView is not yet
		/// initialized (ShowHtml, ShowFile, Clear all go through here)</summary>
		private void Navigate( string sUri )
		{
			// The counter is raised before the failure check, so a superseded completion is
			// dropped even when the pane is off.
			_navSeq++; if ( _failed || _gaveUp ) return;
			_lastUri = sUri;
			// Only the newest request is kept; earlier ones queued before initialization are
			// replaced.
			if ( !_ready ) { _pendingUri = sUri; return; }
			try { _view.CoreWebView2.Navigate( sUri ); } catch ( Exception ex ) { Report( ex.ToString() ); }
		}

		/// <summary>Puts the page at <paramref name="fraction"/> of its scrollable height (0..1). The number is
		/// written with the invariant culture, so a decimal comma never reaches the script.</summary>
		public void ScrollToFraction( double fraction )
		{
			if ( !_ready ) return;
			// Example: 1.7 becomes "1", and 0.33333 becomes "0.3333".
			string f = Math.Max( 0, Math.Min( 1, fraction ) ).ToString( "0.####", System.Globalization.CultureInfo.InvariantCulture );
			try { _view.ExecuteScriptAsync( "(function(){var d=document.scrollingElement||document.documentElement;" +
				"if(d){window.scrollTo(0,Math.max(0,d.scrollHeight-window.innerHeight)*" + f + ");}})();" ); }
			catch ( Exception ) { }
		}
	}
}
