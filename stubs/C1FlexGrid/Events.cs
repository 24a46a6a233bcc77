// Stand-in for ComponentOne C1.Win.C1FlexGrid: event arguments and delegates.
using System;
using System.Drawing;

namespace C1.Win.C1FlexGrid
{
    public class RowColEventArgs : EventArgs
    {
        public RowColEventArgs(int row, int col) { Row = row; Col = col; }
        public int Row { get; }
        public int Col { get; }
        public bool Cancel { get; set; }
    }

    public delegate void RowColEventHandler(object sender, RowColEventArgs e);

    /// <summary>
    /// The C1FlexGrid CellRange also has LeftCol and RightCol, which this stub leaves out.
    /// </summary>
    public struct CellRange
    {
        public int r1, c1, r2, c2;
        public CellRange(int r1, int c1, int r2, int c2) { this.r1 = r1; this.c1 = c1; this.r2 = r2; this.c2 = c2; }
        public int TopRow => Math.Min(r1, r2);
        public int BottomRow => Math.Max(r1, r2);
    }

    public class RangeEventArgs : EventArgs
    {
        public RangeEventArgs(CellRange oldRange, CellRange newRange) { OldRange = oldRange; NewRange = newRange; }
        public CellRange OldRange { get; }
        public CellRange NewRange { get; }
        public bool Cancel { get; set; }
    }

    public delegate void RangeEventHandler(object sender, RangeEventArgs e);

    /// <summary>Raised for each cell when DrawMode is OwnerDraw; Handled skips the default drawing.</summary>
    public class OwnerDrawCellEventArgs : EventArgs
    {
        readonly C1FlexGrid grid;
        internal OwnerDrawCellEventArgs(C1FlexGrid grid, Graphics g, int row, int col, Rectangle bounds, CellStyle style, string text)
        {
            this.grid = grid; Graphics = g; Row = row; Col = col; Bounds = bounds; Style = style; Text = text;
        }
        /// <summary>
        /// This stub has no Image property and no DrawCell(DrawCellFlags) overload, both of which
        /// the C1FlexGrid class has.
        /// </summary>
        public Graphics Graphics { get; }
        public int Row { get; }
        public int Col { get; }
        public Rectangle Bounds { get; }
        public CellStyle Style { get; set; }
        public string Text { get; set; }
        public bool Handled { get; set; }
        /// <summary>Draws the cell the default way now (so the handler can paint over it).</summary>
        public void DrawCell()
        {
            grid.DrawCellDefault(Graphics, Row, Col, Bounds, Style, Text);
            Handled = true;
        }
    }

    public delegate void OwnerDrawCellEventHandler(object sender, OwnerDrawCellEventArgs e);

    public class HitTestInfo
    {
        internal HitTestInfo(int row, int col, HitTestTypeEnum type) { Row = row; Column = col; Type = type; }
        public int Row { get; }
        public int Column { get; }
        public HitTestTypeEnum Type { get; }
    }
}
namespace C1.Win.C1FlexGrid.Util
{
    /// <summary>The project imports this namespace; nothing in it is called.</summary>
    internal static class UtilNamespace { }
}
