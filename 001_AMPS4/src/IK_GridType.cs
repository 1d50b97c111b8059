/*
 * Declares IK_GridType, an int enum numbering four grid kinds 0 to 3.
 */
using System.Windows.Forms;
using TenTec.Windows.iGridLib;
using SharpLibrary.WinControls;
using Infragistics.Win;
using System.Drawing.Printing;

namespace AMPS4
{
    public enum IK_GridType : int
    {
        Library = 0,
        PlayList = 1,
        PlayHist = 2,
        ReqList = 3
    }
}
