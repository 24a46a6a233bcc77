/*
 * Mutable struct grouping drag flags, row index and mouse-down point.
 */
using System.Drawing;

namespace Jaltazo.Common.GUI.CustomControls
{
  public struct GridRowDragInfo
  {
    public bool Dragging;
    public bool CheckDrag;
    public int Row;
    public Point MouseDown;
  }
}
