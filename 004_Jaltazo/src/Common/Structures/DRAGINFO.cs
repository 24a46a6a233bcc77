/*
 * Mutable drag state like GridRowDragInfo, but tracking a column as well as a row.
 */
using System.Drawing;

namespace Jaltazo.Common.Structures
{
    public struct DRAGINFO
    {
        public bool dragging;

        public bool checkDrag;

        public int row;

        public int col;

        public Point mouseDown;
    }
}
