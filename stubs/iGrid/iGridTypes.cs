// Stand-in for TenTec's iGrid control library (TenTec.Windows.iGridLib), which cannot be had:
// the enums, event arguments, delegates and the drop-down interface that the suite's code names.
// Only the values and members that the code uses are here; the control is in iGrid.cs.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace TenTec.Windows.iGridLib
{
    /// <summary>
    /// Declares the grid's enums, the cell and column-header event argument classes with a handler
    /// delegate for each, and the drop-down list interface. Each argument class only keeps what its
    /// internal constructor is given, so only code in the same assembly can create one. Every
    /// DoDefault property starts true.
    /// </summary>
    public enum iGContentAlignment { NotSet, TopCenter, TopRight, MiddleLeft, MiddleCenter, MiddleRight }
    public enum iGSortType { None, ByValue, ByText, Alphabetic, Custom, Other }
    public enum iGSortOrder { Ascending, Descending }
    public enum iGBool { NotSet, True, False }
    public enum iGSelectionMode { One = 1, MultiSimple = 2, MultiExtended = 3 }
    public enum iGRowType { Normal, AutoGroupRow }
    public enum iGCellType { Text, Check, Bool, Note }
    public enum iGGridLinesMode { None, Horizontal, Grid }
    public enum iGBorderStyle { None, Standard, Flat, Flat3D, Etched, FixedSingle, Double, Image }
    public enum iGRenderStyle { Standard, Office2007, NoScript }
    public enum iGScrollBarVisibility { OnDemand, Hide }
    public enum iGPressedMouseMoveMode { None, MarqueeSelection, RowMove }
    public enum iGEditResult { Default, Cancel }
    public enum iGMatchRule { StartsWith }
    public enum iGRowResizeMode { Default, None }
    [Flags] public enum iGCustomDrawFlags { None = 0, Background = 1, Foreground = 2 }
    [Flags] public enum iGColHdrFlags { None = 0, DrawNothing = 1, Hot = 2, Image = 4 }
    [Flags] public enum iGCellFlags { None = 0, AllowRowSpan = 1, ImageOnly = 2 }
    [Flags] public enum iGStringFormatFlags { None = 0, DirectionRightToLeft = 1, NoClip = 2, NoWrap = 4 }
    [Flags]
    public enum iGCellTypeFlags
    {
        None = 0, Text = 1, NoTextEdit = 2, ReadOnly = 4, DropDownList = 8, SimpleDropDown = 16,
        AutoComplete = 32, ComboPreferValue = 64, DelayReadCell = 128
    }
    public enum iGActions
    {
        GoFirstRow, GoToFirstRow, MoveFirst, GoLastRow, GoNextRow, GoPrevRow, GoNextPage, GoPrevPage,
        SelectAllRows, KeyCtrlA, DeselectAllRows, ClearSelection, SelectOnlyThisRow, SelectFirstCol,
        CancelEdit, Cancel, Reset, KeyCtrlX, AdjustRowHeights, ResizeColsToFit
    }

    /// <summary>A list the grid shows under a cell being edited; the cell keeps the chosen item's value.</summary>
    public interface IiGDropDownControl
    {
        Control GetDropDownControl(iGrid grid, Font font, Type interfaceType);
        object GetItemByText(string text);
        object GetItemByValue(object value, bool firstByOrder);
        object GetItemValue(object item);
        int GetItemImageIndex(object item);
        void OnShowing();
        void OnShow();
        void OnHide();
        void SetTextRenderingHint(System.Drawing.Text.TextRenderingHint textRenderingHint);
        int Width { get; }
        int Height { get; }
        ImageList ImageList { get; }
        object SelectedItem { get; set; }
        bool Sizeable { get; }
        bool CommitOnHide { get; }
        bool AutoSubstitution { get; }
        bool CloseButton { get; }
        bool HideColHdrDropDown { get; }
        string Text { get; }
    }

    public class iGCellEventArgsBase : EventArgs
    {
        internal iGCellEventArgsBase(int row, int col) { RowIndex = row; ColIndex = col; }
        public int RowIndex { get; }
        public int ColIndex { get; }
    }
    public class iGCellClickEventArgs : iGCellEventArgsBase { internal iGCellClickEventArgs(int r, int c) : base(r, c) { } }
    public class iGCellDoubleClickEventArgs : iGCellEventArgsBase { internal iGCellDoubleClickEventArgs(int r, int c) : base(r, c) { } }
    public class iGAfterCommitEditEventArgs : iGCellEventArgsBase { internal iGAfterCommitEditEventArgs(int r, int c) : base(r, c) { } }
    public class iGCancelEditEventArgs : iGCellEventArgsBase { internal iGCancelEditEventArgs(int r, int c) : base(r, c) { } }
    public class iGCellDynamicContentsEventArgs : iGCellEventArgsBase { internal iGCellDynamicContentsEventArgs(int r, int c) : base(r, c) { } }
    public class iGEllipsisButtonClickEventArgs : iGCellEventArgsBase { internal iGEllipsisButtonClickEventArgs(int r, int c) : base(r, c) { } }
    public class iGStartDragCellEventArgs : iGCellEventArgsBase { internal iGStartDragCellEventArgs(int r, int c) : base(r, c) { } }
    public class iGCellMouseMoveEventArgs : iGCellEventArgsBase
    {
        internal iGCellMouseMoveEventArgs(int r, int c, Point p) : base(r, c) { MousePos = p; }
        public Point MousePos { get; }
    }
    public class iGCellMouseEnterLeaveEventArgs : iGCellEventArgsBase
    {
        internal iGCellMouseEnterLeaveEventArgs(int r, int c, Rectangle b) : base(r, c) { Bounds = b; }
        public Rectangle Bounds { get; }
    }
    public class iGCellMouseUpEventArgs : iGCellMouseEnterLeaveEventArgs
    {
        internal iGCellMouseUpEventArgs(int r, int c, Rectangle b, MouseButtons button) : base(r, c, b) { Button = button; }
        public MouseButtons Button { get; }
    }
    public class iGCellMouseDownEventArgs : iGCellMouseUpEventArgs
    {
        internal iGCellMouseDownEventArgs(int r, int c, Rectangle b, MouseButtons button) : base(r, c, b, button) { }
        public bool DoDefault { get; set; } = true;
    }
    public class iGRequestEditEventArgs : iGCellEventArgsBase
    {
        internal iGRequestEditEventArgs(int r, int c, char key) : base(r, c) { KeyChar = key; }
        public char KeyChar { get; }
        public bool DoDefault { get; set; } = true;
    }
    public class iGBeforeCommitEditEventArgs : iGCellEventArgsBase
    {
        internal iGBeforeCommitEditEventArgs(int r, int c, string text) : base(r, c) { NewText = text; }
        public string NewText { get; }
        public iGEditResult Result { get; set; }
    }
    public class iGRequestCellToolTipTextEventArgs : iGCellEventArgsBase
    {
        internal iGRequestCellToolTipTextEventArgs(int r, int c, string text) : base(r, c) { Text = text; }
        public string Text { get; set; }
    }
    public class iGCustomDrawCellEventArgs : iGCellEventArgsBase
    {
        internal iGCustomDrawCellEventArgs(int r, int c, Graphics g, Rectangle b, bool selected) : base(r, c)
        { Graphics = g; Bounds = b; RowSelected = selected; }
        public Graphics Graphics { get; }
        public Rectangle Bounds { get; }
        public bool RowSelected { get; set; }
    }
    public class iGCellDynamicFormattingEventArgs : iGCellEventArgsBase
    {
        internal iGCellDynamicFormattingEventArgs(int r, int c, bool rowSelected, bool selected) : base(r, c)
        { RowSelected = rowSelected; Selected = selected; }
        public bool RowSelected { get; }
        public bool Selected { get; }
        public Color BackColor { get; set; }
        public Color ForeColor { get; set; }
        public Font Font { get; set; }
    }
    public class iGColHdrEventArgs : EventArgs
    {
        internal iGColHdrEventArgs(int col, Rectangle b, MouseButtons button) { ColIndex = col; Bounds = b; Button = button; }
        public int ColIndex { get; }
        public Rectangle Bounds { get; }
        public MouseButtons Button { get; }
    }
    public class iGColHdrMouseEnterLeaveEventArgs : iGColHdrEventArgs
    {
        internal iGColHdrMouseEnterLeaveEventArgs(int c, Rectangle b) : base(c, b, MouseButtons.None) { }
    }
    public class iGColHdrMouseUpEventArgs : iGColHdrEventArgs
    {
        internal iGColHdrMouseUpEventArgs(int c, Rectangle b, MouseButtons button) : base(c, b, button) { }
    }
    public class iGColHdrMouseDownEventArgs : iGColHdrEventArgs
    {
        internal iGColHdrMouseDownEventArgs(int c, Rectangle b, MouseButtons button) : base(c, b, button) { }
        public bool DoDefault { get; set; } = true;
    }
    public class iGColHdrClickEventArgs : iGColHdrEventArgs
    {
        internal iGColHdrClickEventArgs(int c, Rectangle b, MouseButtons button, Keys modifiers) : base(c, b, button) { ModifierKeys = modifiers; }
        public Keys ModifierKeys { get; }
        public bool DoDefault { get; set; } = true;
    }

    public delegate void iGCellClickEventHandler(object sender, iGCellClickEventArgs e);
    public delegate void iGCellDoubleClickEventHandler(object sender, iGCellDoubleClickEventArgs e);
    public delegate void iGAfterCommitEditEventHandler(object sender, iGAfterCommitEditEventArgs e);
    public delegate void iGBeforeCommitEditEventHandler(object sender, iGBeforeCommitEditEventArgs e);
    public delegate void iGCancelEditEventHandler(object sender, iGCancelEditEventArgs e);
    public delegate void iGCellDynamicContentsEventHandler(object sender, iGCellDynamicContentsEventArgs e);
    public delegate void iGCellDynamicFormattingEventHandler(object sender, iGCellDynamicFormattingEventArgs e);
    public delegate void iGEllipsisButtonClickEventHandler(object sender, iGEllipsisButtonClickEventArgs e);
    public delegate void iGStartDragCellEventHandler(object sender, iGStartDragCellEventArgs e);
    public delegate void iGCellMouseMoveEventHandler(object sender, iGCellMouseMoveEventArgs e);
    public delegate void iGCellMouseEnterLeaveEventHandler(object sender, iGCellMouseEnterLeaveEventArgs e);
    public delegate void iGCellMouseUpEventHandler(object sender, iGCellMouseUpEventArgs e);
    public delegate void iGCellMouseDownEventHandler(object sender, iGCellMouseDownEventArgs e);
    public delegate void iGRequestEditEventHandler(object sender, iGRequestEditEventArgs e);
    public delegate void iGRequestCellToolTipTextEventHandler(object sender, iGRequestCellToolTipTextEventArgs e);
    public delegate void iGCustomDrawCellEventHandler(object sender, iGCustomDrawCellEventArgs e);
    public delegate void iGColHdrMouseEnterLeaveEventHandler(object sender, iGColHdrMouseEnterLeaveEventArgs e);
    public delegate void iGColHdrMouseUpEventHandler(object sender, iGColHdrMouseUpEventArgs e);
    public delegate void iGColHdrMouseDownEventHandler(object sender, iGColHdrMouseDownEventArgs e);
    public delegate void iGColHdrClickEventHandler(object sender, iGColHdrClickEventArgs e);
    public delegate void iGCurRowChangedEventHandler(object sender, EventArgs e);
}
