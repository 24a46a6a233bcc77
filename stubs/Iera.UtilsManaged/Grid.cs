// Stand-in for Iera.UtilsManaged.WinForms.Grid: the project's flex grid with DPI scaling.
using System.Drawing;

namespace Iera.UtilsManaged.WinForms
{
    public class Grid : C1.Win.C1FlexGrid.C1FlexGrid
    {
        /// <summary>Scales the default row height and the column widths from 96 dpi to the
        /// screen's resolution.</summary>
        public void AdjustFlexGridForDpiScaling()
        {
            float scale;
            using (Graphics g = CreateGraphics())
                scale = g.DpiY / 96f;
            if (scale == 1f) return;
            Rows.DefaultSize = (int)(Rows.DefaultSize * scale);
            Cols.DefaultSize = (int)(Cols.DefaultSize * scale);
            foreach (var c in Cols)
                if (c.Width > 0) c.Width = (int)(c.Width * scale);
        }
    }
}
