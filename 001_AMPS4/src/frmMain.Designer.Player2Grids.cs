using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    public partial class frmMain : System.Windows.Forms.Form
    {

        internal virtual System.Windows.Forms.Label lblSpeedMinus2
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _lblSpeedMinus2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_lblSpeedMinus2 != null)
                {
                    _lblSpeedMinus2.Click -= lblSpeedMinus2_Click;
                }

                _lblSpeedMinus2 = value;
                if (_lblSpeedMinus2 != null)
                {
                    _lblSpeedMinus2.Click += lblSpeedMinus2_Click;
                }
            }
        }

        internal virtual System.Windows.Forms.Label lblSpeedPlus2
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _lblSpeedPlus2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_lblSpeedPlus2 != null)
                {
                    _lblSpeedPlus2.Click -= lblSpeedPlus2_Click;
                }

                _lblSpeedPlus2 = value;
                if (_lblSpeedPlus2 != null)
                {
                    _lblSpeedPlus2.Click += lblSpeedPlus2_Click;
                }
            }
        }

        internal virtual System.Windows.Forms.Label lblSpeedZero2
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _lblSpeedZero2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_lblSpeedZero2 != null)
                {
                    _lblSpeedZero2.Click -= lblSpeedZero2_Click;
                }

                _lblSpeedZero2 = value;
                if (_lblSpeedZero2 != null)
                {
                    _lblSpeedZero2.Click += lblSpeedZero2_Click;
                }
            }
        }

        internal virtual System.Windows.Forms.Label lblPitchMinus2
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _lblPitchMinus2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_lblPitchMinus2 != null)
                {
                    _lblPitchMinus2.Click -= lblPitchMinus2_Click;
                }

                _lblPitchMinus2 = value;
                if (_lblPitchMinus2 != null)
                {
                    _lblPitchMinus2.Click += lblPitchMinus2_Click;
                }
            }
        }

        internal virtual System.Windows.Forms.Label lblPitchPlus2
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _lblPitchPlus2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_lblPitchPlus2 != null)
                {
                    _lblPitchPlus2.Click -= lblPitchPlus2_Click;
                }

                _lblPitchPlus2 = value;
                if (_lblPitchPlus2 != null)
                {
                    _lblPitchPlus2.Click += lblPitchPlus2_Click;
                }
            }
        }

        internal virtual System.Windows.Forms.Label lblPitchZero2
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _lblPitchZero2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_lblPitchZero2 != null)
                {
                    _lblPitchZero2.Click -= lblPitchZero2_Click;
                }

                _lblPitchZero2 = value;
                if (_lblPitchZero2 != null)
                {
                    _lblPitchZero2.Click += lblPitchZero2_Click;
                }
            }
        }

        internal virtual System.Windows.Forms.Label lblVolMinus2
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _lblVolMinus2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_lblVolMinus2 != null)
                {
                    _lblVolMinus2.Click -= lblVolMinus2_Click;
                }

                _lblVolMinus2 = value;
                if (_lblVolMinus2 != null)
                {
                    _lblVolMinus2.Click += lblVolMinus2_Click;
                }
            }
        }

        internal virtual System.Windows.Forms.Label lblVolPlus2
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _lblVolPlus2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_lblVolPlus2 != null)
                {
                    _lblVolPlus2.Click -= lblVolPlus2_Click;
                }

                _lblVolPlus2 = value;
                if (_lblVolPlus2 != null)
                {
                    _lblVolPlus2.Click += lblVolPlus2_Click;
                }
            }
        }

        internal virtual System.Windows.Forms.Label lblVolZero2
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _lblVolZero2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_lblVolZero2 != null)
                {
                    _lblVolZero2.Click -= lblVolZero2_Click;
                }

                _lblVolZero2 = value;
                if (_lblVolZero2 != null)
                {
                    _lblVolZero2.Click += lblVolZero2_Click;
                }
            }
        }

        internal virtual System.Windows.Forms.Label lblPitchStatus2
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _lblPitchStatus2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _lblPitchStatus2 = value;
            }
        }

        internal virtual SharpLibrary.WinControls.VSkinnedSlider slPitchSlider2
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _slPitchSlider2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_slPitchSlider2 != null)
                {
                    _slPitchSlider2.ValueChange -= slPitchSlider2_ValueChange;
                }

                _slPitchSlider2 = value;
                if (_slPitchSlider2 != null)
                {
                    _slPitchSlider2.ValueChange += slPitchSlider2_ValueChange;
                }
            }
        }

        internal virtual System.Windows.Forms.Label lblSpeedStatus2
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _lblSpeedStatus2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _lblSpeedStatus2 = value;
            }
        }

        internal virtual SharpLibrary.WinControls.VSkinnedSlider slSpeedSlider2
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _slSpeedSlider2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_slSpeedSlider2 != null)
                {
                    _slSpeedSlider2.ValueChange -= slSpeedSlider2_ValueChange;
                }

                _slSpeedSlider2 = value;
                if (_slSpeedSlider2 != null)
                {
                    _slSpeedSlider2.ValueChange += slSpeedSlider2_ValueChange;
                }
            }
        }

        internal virtual System.Windows.Forms.Label lblVolumeStatus2
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _lblVolumeStatus2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _lblVolumeStatus2 = value;
            }
        }

        internal virtual SharpLibrary.WinControls.VSkinnedSlider slVolSlider2
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _slVolSlider2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_slVolSlider2 != null)
                {
                    _slVolSlider2.ValueChange -= slVolSlider2_ValueChange;
                }

                _slVolSlider2 = value;
                if (_slVolSlider2 != null)
                {
                    _slVolSlider2.ValueChange += slVolSlider2_ValueChange;
                }
            }
        }

        public virtual TenTec.Windows.iGridLib.iGrid IGridFields
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _IGridFields;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_IGridFields != null)
                {
                    _IGridFields.BeforeCommitEdit -= IGridFields_BeforeCommitEdit;
                    _IGridFields.AfterCommitEdit -= IGridFields_AfterCommitEdit;
                    _IGridFields.RequestCellToolTipText -= IGridFields_RequestCellToolTipText;
                    _IGridFields.RequestEdit -= IGridFields_RequestEdit;
                    _IGridFields.CellEllipsisButtonClick -= IGridFields_CellEllipsisButtonClick;
                }

                _IGridFields = value;
                if (_IGridFields != null)
                {
                    _IGridFields.BeforeCommitEdit += IGridFields_BeforeCommitEdit;
                    _IGridFields.AfterCommitEdit += IGridFields_AfterCommitEdit;
                    _IGridFields.RequestCellToolTipText += IGridFields_RequestCellToolTipText;
                    _IGridFields.RequestEdit += IGridFields_RequestEdit;
                    _IGridFields.CellEllipsisButtonClick += IGridFields_CellEllipsisButtonClick;
                }
            }
        }

        public virtual TenTec.Windows.iGridLib.iGrid iGridLibrary
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _iGridLibrary;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_iGridLibrary != null)
                {
                    _iGridLibrary.AfterCommitEdit -= iGridLibrary_AfterCommitEdit;
                    _iGridLibrary.CancelEdit -= iGridLibrary_CancelEdit;
                    _iGridLibrary.CellMouseDown -= iGridLibrary_CellMouseDown;
                    _iGridLibrary.RequestCellToolTipText -= iGridLibrary_RequestCellToolTipText;
                    _iGridLibrary.CellMouseEnter -= iGridLibrary_CellMouseEnter;
                    _iGridLibrary.CustomDrawCellForeground -= iGridLibrary_CustomDrawCellForeground;
                    _iGridLibrary.CellDynamicContents -= iGridLibrary_CellDynamicContents;
                    _iGridLibrary.CurRowChanged -= iGridLibrary_CurRowChanged;
                    _iGridLibrary.SelectionChanged -= iGridLibrary_SelectionChanged;
                    _iGridLibrary.RequestEdit -= iGridLibrary_RequestEdit;
                    _iGridLibrary.KeyDown -= iGridLibrary_KeyDown;
                    _iGridLibrary.KeyPress -= iGridLibrary_KeyPress;
                    _iGridLibrary.CellMouseLeave -= iGridLibrary_CellMouseLeave;
                    _iGridLibrary.CellMouseUp -= iGridLibrary_CellMouseUp;
                    _iGridLibrary.ColHdrMouseUp -= iGridLibrary_ColHdrMouseUp;
                    _iGridLibrary.ColHdrMouseDown -= iGridLibrary_ColHdrMouseDown;
                    _iGridLibrary.ColHdrMouseEnter -= iGridLibrary_ColHdrMouseEnter;
                    _iGridLibrary.ColHdrMouseLeave -= iGridLibrary_ColHdrMouseLeave;
                    _iGridLibrary.Resize -= iGridLibrary_Resize;
                    _iGridLibrary.VScrollBarValueChanged -= iGridLibrary_VScrollBarValueChanged;
                    _iGridLibrary.BeforeContentsSorted -= iGridLibrary_BeforeContentsSorted;
                    _iGridLibrary.ColHdrClick -= iGridLibrary_ColHdrClick;
                    _iGridLibrary.Click -= iGridLibrary_Click;
                }

                _iGridLibrary = value;
                if (_iGridLibrary != null)
                {
                    _iGridLibrary.AfterCommitEdit += iGridLibrary_AfterCommitEdit;
                    _iGridLibrary.CancelEdit += iGridLibrary_CancelEdit;
                    _iGridLibrary.CellMouseDown += iGridLibrary_CellMouseDown;
                    _iGridLibrary.RequestCellToolTipText += iGridLibrary_RequestCellToolTipText;
                    _iGridLibrary.CellMouseEnter += iGridLibrary_CellMouseEnter;
                    _iGridLibrary.CustomDrawCellForeground += iGridLibrary_CustomDrawCellForeground;
                    _iGridLibrary.CellDynamicContents += iGridLibrary_CellDynamicContents;
                    _iGridLibrary.CurRowChanged += iGridLibrary_CurRowChanged;
                    _iGridLibrary.SelectionChanged += iGridLibrary_SelectionChanged;
                    _iGridLibrary.RequestEdit += iGridLibrary_RequestEdit;
                    _iGridLibrary.KeyDown += iGridLibrary_KeyDown;
                    _iGridLibrary.KeyPress += iGridLibrary_KeyPress;
                    _iGridLibrary.CellMouseLeave += iGridLibrary_CellMouseLeave;
                    _iGridLibrary.CellMouseUp += iGridLibrary_CellMouseUp;
                    _iGridLibrary.ColHdrMouseUp += iGridLibrary_ColHdrMouseUp;
                    _iGridLibrary.ColHdrMouseDown += iGridLibrary_ColHdrMouseDown;
                    _iGridLibrary.ColHdrMouseEnter += iGridLibrary_ColHdrMouseEnter;
                    _iGridLibrary.ColHdrMouseLeave += iGridLibrary_ColHdrMouseLeave;
                    _iGridLibrary.Resize += iGridLibrary_Resize;
                    _iGridLibrary.VScrollBarValueChanged += iGridLibrary_VScrollBarValueChanged;
                    _iGridLibrary.BeforeContentsSorted += iGridLibrary_BeforeContentsSorted;
                    _iGridLibrary.ColHdrClick += iGridLibrary_ColHdrClick;
                    _iGridLibrary.Click += iGridLibrary_Click;
                }
            }
        }

        public virtual TenTec.Windows.iGridLib.iGrid iGridPlayList1
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _iGridPlayList1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_iGridPlayList1 != null)
                {
                    _iGridPlayList1.CellMouseEnter -= PlaylistGrids_CellMouseEnter;
                    _iGridPlayList1.CellMouseLeave -= PlaylistGrids_CellMouseLeave;
                    _iGridPlayList1.CustomDrawCellForeground -= iGridLibrary_CustomDrawCellForeground;
                    _iGridPlayList1.CellDynamicContents -= iGridLibrary_CellDynamicContents;
                    _iGridPlayList1.Click -= iGridPlayList1_Click;
                }

                _iGridPlayList1 = value;
                if (_iGridPlayList1 != null)
                {
                    _iGridPlayList1.CellMouseEnter += PlaylistGrids_CellMouseEnter;
                    _iGridPlayList1.CellMouseLeave += PlaylistGrids_CellMouseLeave;
                    _iGridPlayList1.CustomDrawCellForeground += iGridLibrary_CustomDrawCellForeground;
                    _iGridPlayList1.CellDynamicContents += iGridLibrary_CellDynamicContents;
                    _iGridPlayList1.Click += iGridPlayList1_Click;
                }
            }
        }

        public virtual TenTec.Windows.iGridLib.iGrid iGridHistoryList1
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _iGridHistoryList1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_iGridHistoryList1 != null)
                {
                    _iGridHistoryList1.CustomDrawCellForeground -= iGridLibrary_CustomDrawCellForeground;
                    _iGridHistoryList1.CellDynamicContents -= iGridLibrary_CellDynamicContents;
                }

                _iGridHistoryList1 = value;
                if (_iGridHistoryList1 != null)
                {
                    _iGridHistoryList1.CustomDrawCellForeground += iGridLibrary_CustomDrawCellForeground;
                    _iGridHistoryList1.CellDynamicContents += iGridLibrary_CellDynamicContents;
                }
            }
        }

        public virtual TenTec.Windows.iGridLib.iGrid iGridPlayList2
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _iGridPlayList2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_iGridPlayList2 != null)
                {
                    _iGridPlayList2.CellMouseEnter -= PlaylistGrids_CellMouseEnter;
                    _iGridPlayList2.CellMouseLeave -= PlaylistGrids_CellMouseLeave;
                    _iGridPlayList2.CustomDrawCellForeground -= iGridLibrary_CustomDrawCellForeground;
                    _iGridPlayList2.CellDynamicContents -= iGridLibrary_CellDynamicContents;
                }

                _iGridPlayList2 = value;
                if (_iGridPlayList2 != null)
                {
                    _iGridPlayList2.CellMouseEnter += PlaylistGrids_CellMouseEnter;
                    _iGridPlayList2.CellMouseLeave += PlaylistGrids_CellMouseLeave;
                    _iGridPlayList2.CustomDrawCellForeground += iGridLibrary_CustomDrawCellForeground;
                    _iGridPlayList2.CellDynamicContents += iGridLibrary_CellDynamicContents;
                }
            }
        }

        public virtual TenTec.Windows.iGridLib.iGrid iGridHistoryList2
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _iGridHistoryList2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_iGridHistoryList2 != null)
                {
                    _iGridHistoryList2.CustomDrawCellForeground -= iGridLibrary_CustomDrawCellForeground;
                    _iGridHistoryList2.CellDynamicContents -= iGridLibrary_CellDynamicContents;
                }

                _iGridHistoryList2 = value;
                if (_iGridHistoryList2 != null)
                {
                    _iGridHistoryList2.CustomDrawCellForeground += iGridLibrary_CustomDrawCellForeground;
                    _iGridHistoryList2.CellDynamicContents += iGridLibrary_CellDynamicContents;
                }
            }
        }

        public virtual TenTec.Windows.iGridLib.iGrid iGridHistoryAll
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _iGridHistoryAll;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_iGridHistoryAll != null)
                {
                    _iGridHistoryAll.CustomDrawCellForeground -= iGridLibrary_CustomDrawCellForeground;
                    _iGridHistoryAll.CellDynamicContents -= iGridLibrary_CellDynamicContents;
                }

                _iGridHistoryAll = value;
                if (_iGridHistoryAll != null)
                {
                    _iGridHistoryAll.CustomDrawCellForeground += iGridLibrary_CustomDrawCellForeground;
                    _iGridHistoryAll.CellDynamicContents += iGridLibrary_CellDynamicContents;
                }
            }
        }

        public virtual TenTec.Windows.iGridLib.iGrid iGridRequestList1
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _iGridRequestList1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_iGridRequestList1 != null)
                {
                    _iGridRequestList1.CellMouseEnter -= PlaylistGrids_CellMouseEnter;
                    _iGridRequestList1.CellMouseLeave -= PlaylistGrids_CellMouseLeave;
                    _iGridRequestList1.CustomDrawCellForeground -= iGridLibrary_CustomDrawCellForeground;
                    _iGridRequestList1.CellDynamicContents -= iGridLibrary_CellDynamicContents;
                }

                _iGridRequestList1 = value;
                if (_iGridRequestList1 != null)
                {
                    _iGridRequestList1.CellMouseEnter += PlaylistGrids_CellMouseEnter;
                    _iGridRequestList1.CellMouseLeave += PlaylistGrids_CellMouseLeave;
                    _iGridRequestList1.CustomDrawCellForeground += iGridLibrary_CustomDrawCellForeground;
                    _iGridRequestList1.CellDynamicContents += iGridLibrary_CellDynamicContents;
                }
            }
        }
    }
}
