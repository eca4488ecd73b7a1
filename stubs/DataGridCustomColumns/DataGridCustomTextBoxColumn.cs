// Stand-in for DataGridCustomColumns.dll (DataGridCustomColumns.DataGridCustomTextBoxColumn), the
// text column of the document line grid (modUtility.DataGridColumnsFormat/1). A desktop
// DataGridTextBoxColumn with the grid it belongs to (Owner) and a back colour for every other row.
using System.Drawing;
using System.Windows.Forms;

namespace DataGridCustomColumns
{
    public class DataGridCustomTextBoxColumn : DataGridTextBoxColumn
    {
        public DataGrid Owner { get; set; }
        public Color AlternatingBackColor { get; set; } = Color.Empty;

        protected override void Paint(Graphics g, Rectangle bounds, CurrencyManager source, int rowNum,
                                      Brush backBrush, Brush foreBrush, bool alignToRight)
        {
            DataGrid grid = Owner ?? (DataGridTableStyle != null ? DataGridTableStyle.DataGrid : null);
            // Selected rows keep the grid's selection brush.
            if (rowNum % 2 == 1 && !AlternatingBackColor.IsEmpty && (grid == null || !grid.IsSelected(rowNum)))
            {
                using (Brush alt = new SolidBrush(AlternatingBackColor))
                    base.Paint(g, bounds, source, rowNum, alt, foreBrush, alignToRight);
                return;
            }
            base.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight);
        }
    }
}
