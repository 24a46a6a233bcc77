/*
 * Mutable value holding the state of a row drag in a grid.
 */
using System.Drawing;

namespace Jaltazo.Common.GUI
{
    public struct GridRowDragInfo
    {
        public bool Dragging;

        public bool CheckDrag;

        public int Row;

        public Point MouseDown;
    }
}
