/*
 * Holds the catalog record picked in the lookup grid for callers to read.
 */
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    public partial class frmCatalogLookup : Form
    {
        /// <summary>
        /// Follows the current grid row's tag, and is null when no rows match.
        /// </summary>
        public CatalogRecord SelectedRecord { get; set; }
    }
}
