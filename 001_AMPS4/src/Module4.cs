/*
 * Declares enums for song play state, playlist and play modes, DTWMode, tag sync and blank-tag
 * handling, and duplicate reasons. Every member has an explicit number, and several enums start at
 * 1 rather than 0.
 */
using System;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;
using SharpLibrary.WinControls;
using Infragistics.Win;
using System.Drawing.Printing;

namespace AMPS4
{
    public enum SongPlayState : int
    {
        Empty = 0,
        Playing = 1,
        Paused = 2,
        Ready = 3
    }

    public enum PlayListModeEnum : int
    {
        Destructive = 1,
        Sequential = 2,
        Looping = 3,
        Shuffle = 4
    }

    public enum PlayModeEnum : int
    {
        /// <summary>
        /// Undefined (-1) sits below every real mode.
        /// </summary>
        Undefined = -1,
        AutoPlay = 0,
        PlayStop = 1,
        PlayLoop = 2
    }

    public enum DTWMode : int
    {
        DoNothing = 1,
        CopySource = 2,
        Source2Target = 3,
        SetTarget = 4
    }

    public enum TagSyncError : int
    {
        DoNothing = 1,
        FileWins = 2,
        DatabaseWins = 3
    }

    public enum TagBlankError : int
    {
        DoNothing = 1,
        FileWins = 2,
        DatabaseWins = 3,
        Copy = 4
    }

    /// <summary>
    /// Each reason is its own bit, so reasons combine: SameTitle | NearTitle is 6, and None (0)
    /// means no flag is set.
    /// </summary>
    [Flags]
    public enum DupReason
    {
        None = 0,
        SameFile = 1,
        SameTitle = 2,
        NearTitle = 4,
        SameFileNameLength = 8
    }
}
