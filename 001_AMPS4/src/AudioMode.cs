/*
 * Declares AudioMode, a short-based enum with explicit values 0 to 4.
 */
using System.Windows.Forms;
using Infragistics.Win;

namespace AMPS4
{
    public enum AudioMode : short
    {
        Mono = 0,
        Stereo = 1,
        MonoSplitLeft = 2,
        MonoSplitRight = 3,
        MonoSplitPro = 4
    }
}
