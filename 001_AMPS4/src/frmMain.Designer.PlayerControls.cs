/*
 * Exposes the main form's player-control widgets as properties: speed, pitch, volume and
 * pitch-bend labels and sliders, the mode buttons and the fade picture boxes. Each setter moves
 * the form's event handlers from the control in the backing field to the newly assigned one. It
 * detaches from the old control first, then stores the new value, then attaches, so each handler
 * stays on exactly one control. The status labels only store their value, because nothing is
 * subscribed to them. Every accessor is marked Synchronized, so all gets and sets on one form take
 * the same instance lock and run one at a time.
 */
using Infragistics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using SharpLibrary;
using SharpLibrary.WinControls;
namespace AMPS4
{
	public partial class frmMain : Form
	{
		/// <summary>
		/// Routes the Click of whichever Label is assigned here to lblSpeedMinus_Click. For
		/// example, replacing label A with label B removes the handler from A, stores B and adds
		/// the handler to B, so clicking A afterwards no longer reaches the form.
		/// </summary>
		internal virtual Label lblSpeedMinus
		{
			// With MethodImplOptions.Synchronized, an instance accessor locks on the form itself,
			// so this getter waits while any setter in this class is swapping a control.
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblSpeedMinus;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// The backing field is null on the first assignment, so there is nothing to remove
				// yet. The null test keeps the -= from dereferencing a missing control.
				if (_lblSpeedMinus != null)
				{
					// The handler must come off before the field is overwritten. Once the field
					// holds the new value, the old reference is gone and the old control would
					// keep firing this handler.
					_lblSpeedMinus.Click -= lblSpeedMinus_Click;
				}

				// Assigning the control that is already stored is harmless. The handler was just
				// removed and is added back, so it stays subscribed once instead of twice.
				_lblSpeedMinus = value;
				// Assigning null ends here with the field null and no subscription, which fully
				// detaches the form from the previous label.
				if (_lblSpeedMinus != null)
				{
					_lblSpeedMinus.Click += lblSpeedMinus_Click;
				}
			}
		}

		/// <summary>
		/// Same detach, store, attach sequence as lblSpeedMinus, wired to lblSpeedPlus_Click.
		/// </summary>
		internal virtual Label lblSpeedPlus
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblSpeedPlus;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_lblSpeedPlus != null)
				{
					_lblSpeedPlus.Click -= lblSpeedPlus_Click;
				}

				_lblSpeedPlus = value;
				if (_lblSpeedPlus != null)
				{
					_lblSpeedPlus.Click += lblSpeedPlus_Click;
				}
			}
		}

		/// <summary>
		/// Same pattern, wired to lblSpeedZero_Click. Each of these labels has its own handler, so
		/// swapping one never affects the others.
		/// </summary>
		internal virtual Label lblSpeedZero
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblSpeedZero;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_lblSpeedZero != null)
				{
					_lblSpeedZero.Click -= lblSpeedZero_Click;
				}

				_lblSpeedZero = value;
				if (_lblSpeedZero != null)
				{
					_lblSpeedZero.Click += lblSpeedZero_Click;
				}
			}
		}

		/// <summary>
		/// Pitch labels follow the same Click-swapping sequence, each with its own handler.
		/// </summary>
		internal virtual Label lblPitchMinus
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblPitchMinus;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_lblPitchMinus != null)
				{
					_lblPitchMinus.Click -= lblPitchMinus_Click;
				}

				_lblPitchMinus = value;
				if (_lblPitchMinus != null)
				{
					_lblPitchMinus.Click += lblPitchMinus_Click;
				}
			}
		}

		internal virtual Label lblPitchPlus
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblPitchPlus;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_lblPitchPlus != null)
				{
					_lblPitchPlus.Click -= lblPitchPlus_Click;
				}

				_lblPitchPlus = value;
				if (_lblPitchPlus != null)
				{
					_lblPitchPlus.Click += lblPitchPlus_Click;
				}
			}
		}

		internal virtual Label lblPitchZero
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblPitchZero;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_lblPitchZero != null)
				{
					_lblPitchZero.Click -= lblPitchZero_Click;
				}

				_lblPitchZero = value;
				if (_lblPitchZero != null)
				{
					_lblPitchZero.Click += lblPitchZero_Click;
				}
			}
		}

		/// <summary>
		/// Volume labels follow the same Click-swapping sequence, each with its own handler.
		/// </summary>
		internal virtual Label lblVolMinus
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblVolMinus;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_lblVolMinus != null)
				{
					_lblVolMinus.Click -= lblVolMinus_Click;
				}

				_lblVolMinus = value;
				if (_lblVolMinus != null)
				{
					_lblVolMinus.Click += lblVolMinus_Click;
				}
			}
		}

		internal virtual Label lblVolPlus
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblVolPlus;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_lblVolPlus != null)
				{
					_lblVolPlus.Click -= lblVolPlus_Click;
				}

				_lblVolPlus = value;
				if (_lblVolPlus != null)
				{
					_lblVolPlus.Click += lblVolPlus_Click;
				}
			}
		}

		internal virtual Label lblVolZero
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblVolZero;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_lblVolZero != null)
				{
					_lblVolZero.Click -= lblVolZero_Click;
				}

				_lblVolZero = value;
				if (_lblVolZero != null)
				{
					_lblVolZero.Click += lblVolZero_Click;
				}
			}
		}

		/// <summary>
		/// A display-only label. The setter just stores the reference because no event of it is
		/// subscribed, so replacing it needs no handler bookkeeping.
		/// </summary>
		internal virtual Label lblPitchStatus
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblPitchStatus;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_lblPitchStatus = value;
			}
		}

		/// <summary>
		/// VSkinnedSlider properties forward the slider's ValueChange event instead of Click. The
		/// same swap order applies, so only the currently stored slider reports value changes to
		/// the form.
		/// </summary>
		internal virtual VSkinnedSlider slPitchSlider
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _slPitchSlider;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// The "is object" test is true exactly when the field is not null, the same
				// condition the label setters write as "!= null".
				if (_slPitchSlider is object)
				{
					_slPitchSlider.ValueChange -= slPitchSlider_ValueChange;
				}

				_slPitchSlider = value;
				if (_slPitchSlider is object)
				{
					_slPitchSlider.ValueChange += slPitchSlider_ValueChange;
				}
			}
		}

		/// <summary>
		/// Plain setter like lblPitchStatus: no events, just the stored reference.
		/// </summary>
		internal virtual Label lblSpeedStatus
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblSpeedStatus;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_lblSpeedStatus = value;
			}
		}

		/// <summary>
		/// Same ValueChange swap as slPitchSlider, wired to slSpeedSlider_ValueChange.
		/// </summary>
		internal virtual VSkinnedSlider slSpeedSlider
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _slSpeedSlider;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_slSpeedSlider is object)
				{
					_slSpeedSlider.ValueChange -= slSpeedSlider_ValueChange;
				}

				_slSpeedSlider = value;
				if (_slSpeedSlider is object)
				{
					_slSpeedSlider.ValueChange += slSpeedSlider_ValueChange;
				}
			}
		}

		internal virtual Label lblVolumeStatus
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblVolumeStatus;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_lblVolumeStatus = value;
			}
		}

		/// <summary>
		/// Same ValueChange swap, wired to slVolSlider_ValueChange.
		/// </summary>
		internal virtual VSkinnedSlider slVolSlider
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _slVolSlider;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_slVolSlider is object)
				{
					_slVolSlider.ValueChange -= slVolSlider_ValueChange;
				}

				_slVolSlider = value;
				if (_slVolSlider is object)
				{
					_slVolSlider.ValueChange += slVolSlider_ValueChange;
				}
			}
		}

		/// <summary>
		/// The two pitch-bend status labels carry no handlers, so their setters only store the
		/// value.
		/// </summary>
		internal virtual Label lblPitchBStatus
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblPitchBStatus;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_lblPitchBStatus = value;
			}
		}

		internal virtual Label lblPitchTStatus
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblPitchTStatus;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_lblPitchTStatus = value;
			}
		}

		/// <summary>
		/// The pitch-bend control is an HSkinnedSlider rather than a VSkinnedSlider, but its
		/// ValueChange wiring follows the same detach, store, attach order.
		/// </summary>
		internal virtual HSkinnedSlider slPitchBend
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _slPitchBend;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_slPitchBend is object)
				{
					_slPitchBend.ValueChange -= slPitchBend_ValueChange;
				}

				_slPitchBend = value;
				if (_slPitchBend is object)
				{
					_slPitchBend.ValueChange += slPitchBend_ValueChange;
				}
			}
		}

		/// <summary>
		/// The pitch-bend labels use the same Click-swapping sequence as the speed, pitch and
		/// volume labels.
		/// </summary>
		internal virtual Label lblPitchBendZero
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblPitchBendZero;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_lblPitchBendZero != null)
				{
					_lblPitchBendZero.Click -= lblPitchBendZero_Click;
				}

				_lblPitchBendZero = value;
				if (_lblPitchBendZero != null)
				{
					_lblPitchBendZero.Click += lblPitchBendZero_Click;
				}
			}
		}

		internal virtual Label lblPitchBMinus
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblPitchBMinus;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_lblPitchBMinus != null)
				{
					_lblPitchBMinus.Click -= lblPitchBMinus_Click;
				}

				_lblPitchBMinus = value;
				if (_lblPitchBMinus != null)
				{
					_lblPitchBMinus.Click += lblPitchBMinus_Click;
				}
			}
		}

		internal virtual Label lblPitchBPlus
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblPitchBPlus;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_lblPitchBPlus != null)
				{
					_lblPitchBPlus.Click -= lblPitchBPlus_Click;
				}

				_lblPitchBPlus = value;
				if (_lblPitchBPlus != null)
				{
					_lblPitchBPlus.Click += lblPitchBPlus_Click;
				}
			}
		}

		/// <summary>
		/// UltraButton properties swap a Click subscription exactly like the Label ones, using the
		/// "is object" null test.
		/// </summary>
		internal virtual Infragistics.Win.Misc.UltraButton btnModeLoop
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _btnModeLoop;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_btnModeLoop is object)
				{
					_btnModeLoop.Click -= btnModeLoop_Click;
				}

				_btnModeLoop = value;
				if (_btnModeLoop is object)
				{
					_btnModeLoop.Click += btnModeLoop_Click;
				}
			}
		}

		internal virtual Infragistics.Win.Misc.UltraButton btnModePlay
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _btnModePlay;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_btnModePlay is object)
				{
					_btnModePlay.Click -= btnModePlay_Click;
				}

				_btnModePlay = value;
				if (_btnModePlay is object)
				{
					_btnModePlay.Click += btnModePlay_Click;
				}
			}
		}

		internal virtual Infragistics.Win.Misc.UltraButton btnModeAuto
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _btnModeAuto;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_btnModeAuto is object)
				{
					_btnModeAuto.Click -= btnModeAuto_Click;
				}

				_btnModeAuto = value;
				if (_btnModeAuto is object)
				{
					_btnModeAuto.Click += btnModeAuto_Click;
				}
			}
		}

		/// <summary>
		/// This picture box has five subscriptions: MouseDown, Paint, MouseUp, MouseMove and Click.
		/// Each must be listed in both blocks, because one that is added but never removed stays on
		/// a replaced control, and one that is removed but never added is lost on the new one.
		/// </summary>
		internal virtual Infragistics.Win.UltraWinEditors.UltraPictureBox picFade
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _picFade;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// All five handlers are removed together, so the old picture box stops both
				// painting through picFade_Paint and feeding mouse events to the form.
				if (_picFade != null)
				{
					_picFade.MouseDown -= picFade_MouseDown;
					_picFade.Paint -= picFade_Paint;
					_picFade.MouseUp -= picFade_MouseUp;
					_picFade.MouseMove -= picFade_MouseMove;
					_picFade.Click -= picFade_Click;
				}

				_picFade = value;
				if (_picFade != null)
				{
					// Re-attaching in the same set keeps the new control wired exactly as the old
					// one was. The order of the += lines does not affect which handlers run.
					_picFade.MouseDown += picFade_MouseDown;
					_picFade.Paint += picFade_Paint;
					_picFade.MouseUp += picFade_MouseUp;
					_picFade.MouseMove += picFade_MouseMove;
					_picFade.Click += picFade_Click;
				}
			}
		}

		/// <summary>
		/// The numbered fade picture boxes subscribe only MouseClick and Paint, each to its own
		/// numbered handler. A press, drag and release on them raises no handler here.
		/// </summary>
		internal virtual Infragistics.Win.UltraWinEditors.UltraPictureBox picFade6
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _picFade6;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_picFade6 != null)
				{
					// Both subscriptions are removed before the field changes, for the same reason
					// as in the label setters.
					_picFade6.MouseClick -= picFade6_MouseClick;
					_picFade6.Paint -= picFade6_Paint;
				}

				_picFade6 = value;
				if (_picFade6 != null)
				{
					_picFade6.MouseClick += picFade6_MouseClick;
					_picFade6.Paint += picFade6_Paint;
				}
			}
		}

		/// <summary>
		/// Same two-event swap as picFade6, wired to the picFade5 handlers.
		/// </summary>
		internal virtual Infragistics.Win.UltraWinEditors.UltraPictureBox picFade5
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _picFade5;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_picFade5 != null)
				{
					_picFade5.MouseClick -= picFade5_MouseClick;
					_picFade5.Paint -= picFade5_Paint;
				}

				_picFade5 = value;
				if (_picFade5 != null)
				{
					_picFade5.MouseClick += picFade5_MouseClick;
					_picFade5.Paint += picFade5_Paint;
				}
			}
		}

		/// <summary>
		/// Same two-event swap, wired to the picFade4 handlers.
		/// </summary>
		internal virtual Infragistics.Win.UltraWinEditors.UltraPictureBox picFade4
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _picFade4;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_picFade4 != null)
				{
					_picFade4.MouseClick -= picFade4_MouseClick;
					_picFade4.Paint -= picFade4_Paint;
				}

				_picFade4 = value;
				if (_picFade4 != null)
				{
					_picFade4.MouseClick += picFade4_MouseClick;
					_picFade4.Paint += picFade4_Paint;
				}
			}
		}

		/// <summary>
		/// Same two-event swap, wired to the picFade3 handlers.
		/// </summary>
		internal virtual Infragistics.Win.UltraWinEditors.UltraPictureBox picFade3
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _picFade3;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_picFade3 != null)
				{
					_picFade3.MouseClick -= picFade3_MouseClick;
					_picFade3.Paint -= picFade3_Paint;
				}

				_picFade3 = value;
				if (_picFade3 != null)
				{
					_picFade3.MouseClick += picFade3_MouseClick;
					_picFade3.Paint += picFade3_Paint;
				}
			}
		}

		/// <summary>
		/// Same two-event swap, wired to the picFade2 handlers.
		/// </summary>
		internal virtual Infragistics.Win.UltraWinEditors.UltraPictureBox picFade2
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _picFade2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_picFade2 != null)
				{
					_picFade2.MouseClick -= picFade2_MouseClick;
					_picFade2.Paint -= picFade2_Paint;
				}

				_picFade2 = value;
				if (_picFade2 != null)
				{
					_picFade2.MouseClick += picFade2_MouseClick;
					_picFade2.Paint += picFade2_Paint;
				}
			}
		}

		/// <summary>
		/// Unlike the other numbered fade boxes, this one also subscribes Click in addition to
		/// MouseClick and Paint. All three are detached and re-attached together.
		/// </summary>
		internal virtual Infragistics.Win.UltraWinEditors.UltraPictureBox picFade1
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _picFade1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_picFade1 != null)
				{
					_picFade1.MouseClick -= picFade1_MouseClick;
					_picFade1.Paint -= picFade1_Paint;
					_picFade1.Click -= picFade1_Click;
				}

				_picFade1 = value;
				if (_picFade1 != null)
				{
					_picFade1.MouseClick += picFade1_MouseClick;
					_picFade1.Paint += picFade1_Paint;
					_picFade1.Click += picFade1_Click;
				}
			}
		}

		/// <summary>
		/// A second set of mode buttons with their own handlers, separate from btnModeLoop,
		/// btnModePlay and btnModeAuto. Replacing one set leaves the other's subscriptions
		/// untouched.
		/// </summary>
		internal virtual Infragistics.Win.Misc.UltraButton btnModeLoop2
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _btnModeLoop2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_btnModeLoop2 is object)
				{
					_btnModeLoop2.Click -= btnModeLoop2_Click;
				}

				_btnModeLoop2 = value;
				if (_btnModeLoop2 is object)
				{
					_btnModeLoop2.Click += btnModeLoop2_Click;
				}
			}
		}

		/// <summary>
		/// Same Click swap, wired to btnModePlay2_Click.
		/// </summary>
		internal virtual Infragistics.Win.Misc.UltraButton btnModePlay2
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _btnModePlay2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_btnModePlay2 is object)
				{
					_btnModePlay2.Click -= btnModePlay2_Click;
				}

				_btnModePlay2 = value;
				if (_btnModePlay2 is object)
				{
					_btnModePlay2.Click += btnModePlay2_Click;
				}
			}
		}

		/// <summary>
		/// Same Click swap, wired to btnModeAuto2_Click.
		/// </summary>
		internal virtual Infragistics.Win.Misc.UltraButton btnModeAuto2
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _btnModeAuto2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_btnModeAuto2 is object)
				{
					_btnModeAuto2.Click -= btnModeAuto2_Click;
				}

				_btnModeAuto2 = value;
				if (_btnModeAuto2 is object)
				{
					_btnModeAuto2.Click += btnModeAuto2_Click;
				}
			}
		}

		/// <summary>
		/// The second pitch-bend group's labels use handlers distinct from the first group's.
		/// Clicking a label here reaches only the "2" handlers.
		/// </summary>
		internal virtual Label lblPitchBMinus2
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblPitchBMinus2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_lblPitchBMinus2 != null)
				{
					_lblPitchBMinus2.Click -= lblPitchBMinus2_Click;
				}

				_lblPitchBMinus2 = value;
				if (_lblPitchBMinus2 != null)
				{
					_lblPitchBMinus2.Click += lblPitchBMinus2_Click;
				}
			}
		}

		internal virtual Label lblPitchBPlus2
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblPitchBPlus2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_lblPitchBPlus2 != null)
				{
					_lblPitchBPlus2.Click -= lblPitchBPlus2_Click;
				}

				_lblPitchBPlus2 = value;
				if (_lblPitchBPlus2 != null)
				{
					_lblPitchBPlus2.Click += lblPitchBPlus2_Click;
				}
			}
		}

		/// <summary>
		/// Same Click swap, wired to lblPitchBendZero2_Click.
		/// </summary>
		internal virtual Label lblPitchBendZero2
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblPitchBendZero2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_lblPitchBendZero2 != null)
				{
					_lblPitchBendZero2.Click -= lblPitchBendZero2_Click;
				}

				_lblPitchBendZero2 = value;
				if (_lblPitchBendZero2 != null)
				{
					_lblPitchBendZero2.Click += lblPitchBendZero2_Click;
				}
			}
		}

		/// <summary>
		/// The second group's status labels are display-only like lblPitchBStatus and
		/// lblPitchTStatus, so their setters only store the value.
		/// </summary>
		internal virtual Label lblPitchBStatus2
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblPitchBStatus2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_lblPitchBStatus2 = value;
			}
		}

		internal virtual Label lblPitchTStatus2
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _lblPitchTStatus2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_lblPitchTStatus2 = value;
			}
		}

		/// <summary>
		/// The second pitch-bend slider sends ValueChange to slPitchBend2_ValueChange, not to the
		/// first slider's handler, so the two sliders report changes independently.
		/// </summary>
		internal virtual HSkinnedSlider slPitchBend2
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _slPitchBend2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_slPitchBend2 is object)
				{
					_slPitchBend2.ValueChange -= slPitchBend2_ValueChange;
				}

				_slPitchBend2 = value;
				if (_slPitchBend2 is object)
				{
					_slPitchBend2.ValueChange += slPitchBend2_ValueChange;
				}
			}
		}
	}
}
