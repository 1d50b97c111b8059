using System;
using System.Collections.Generic;
using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
    public partial class frmDanceKey : global::System.Windows.Forms.Form
    {
        internal TenTec.Windows.iGridLib.iGrid iGridLocalHE;

        private static TitleSuffix[] _titleSuffixes = new TitleSuffix[]
{
    new TitleSuffix { HeSuffix = "מלא", EnSuffix = "Full" },
    new TitleSuffix { HeSuffix = "קצר", EnSuffix = "Short" }
};

        private void ll(TenTec.Windows.iGridLib.iGrid grd, string prop, string val, string fkStr, string cellKey)
        {
            TenTec.Windows.iGridLib.iGRow row = grd.Rows.Add();
            row.Cells[0].Value = prop;
            row.Cells[1].Value = val;
            row.Tag = cellKey;

            // --- Type Dropdown ---
            if (fkStr == "#8" || fkStr == "#43")
            {
                TenTec.Windows.iGridLib.iGDropDownList dDrop = (grd == iGridLocalHE) ? Publics.fMain.TypeDropHebrew : Publics.fMain.TypeDrop;
                row.Cells[1].DropDownControl = dDrop;
                row.Cells[1].TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.ComboPreferValue;

                foreach (TenTec.Windows.iGridLib.iGDropDownListItem item in dDrop.Items)
                {
                    if (item.Text != null && val != null && string.Equals(item.Text.Trim(), val.Trim(), StringComparison.OrdinalIgnoreCase))
                    {
                        row.Cells[1].Value = item.Value;
                        break;
                    }
                }
            }
            // --- FIELD AUTOCOMPLETE ---
            else
            {
                Field rawField = Field.GetByKeyValue(fkStr);

                if (rawField != null && Conversions.ToBoolean(rawField.GetColumn("AutoComplete")) && rawField.AutoCompleteList != null)
                {
                    Field f = rawField;

                    row.Cells[1].DropDownControl = f.AutoCompleteList;
                    row.Cells[1].TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.AutoComplete;
                }
            }
        }

        public class ArtistItem
        {
            public int Id { get; set; }
            public string EnName { get; set; }
            public string HeName { get; set; }
            public List<string> AltNames { get; set; }

            public ArtistItem()
            {
            }
        }

        private class TitleSuffix
        {
            public string HeSuffix;
            public string EnSuffix;
        }
    }
}
