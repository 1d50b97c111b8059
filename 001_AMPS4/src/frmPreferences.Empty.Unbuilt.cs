using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
namespace AMPS4
{
    [DesignerGenerated()]
    public partial class frmPreferences : Form
    {

    } // End of Class frmPreferences
} // End of Namespace AMPS4
