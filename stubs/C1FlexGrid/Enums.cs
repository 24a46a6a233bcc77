// Stand-in for ComponentOne C1.Win.C1FlexGrid: the enumerations the project uses.
using System;

namespace C1.Win.C1FlexGrid
{
    public enum CheckEnum { None, Checked, Unchecked, Grayed }

    public enum SelectionModeEnum { Default, Cell, Row, ListBox }

    public enum AllowSortingEnum { None, SingleColumn }

    public enum AllowDraggingEnum { None, Columns, Rows, Both }

    public enum AllowResizingEnum { None, Columns, Rows, Both }

    public enum AllowMergingEnum { None, FixedOnly, Nodes }

    public enum DrawModeEnum { Normal, OwnerDraw }

    /// <summary>EditOnRequest: editing starts only through StartEditing (check boxes still toggle).</summary>
    [Flags]
    public enum EditFlags { None = 0, Default = 0, EditOnRequest = 1 }

    public enum TextAlignEnum { LeftTop, LeftCenter, LeftBottom, CenterTop, CenterCenter, CenterBottom, RightTop, RightCenter, RightBottom }

    public enum ImageAlignEnum { LeftCenter, CenterCenter, RightCenter }

    public enum BorderDirEnum { Both, Horizontal, Vertical }

    [Flags]
    public enum TreeStyleFlags { None = 0, Lines = 1, Symbols = 2, ButtonBar = 4, Simple = Lines | Symbols, Complete = Lines | Symbols | ButtonBar }

    /// <summary>
    /// The C1FlexGrid enum has more hit types, such as column and row resize areas; this stub lists
    /// only six.
    /// </summary>
    public enum HitTestTypeEnum { None, Cell, ColumnHeader, RowHeader, Checkbox, OutlineTree }
}
