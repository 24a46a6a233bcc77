// Stand-in for ComponentOne C1.Win.C1FlexGrid: rows, columns, tree nodes and their collections.
using System;
using System.Collections;
using System.Collections.Generic;

namespace C1.Win.C1FlexGrid
{
    [Serializable]
    internal class CellData
    {
        public object Data;
        public CheckEnum Check = CheckEnum.None;
        public CellStyle Style;
    }

    [Serializable]
    public class Row
    {
        [NonSerialized] internal C1FlexGrid grid;
        internal readonly Dictionary<int, CellData> cells = new Dictionary<int, CellData>();
        internal bool visible = true, selected, isNode, expanded = true;
        internal int level, height = -1;
        Node node;

        internal Row(C1FlexGrid grid) { this.grid = grid; }

        internal CellData Cell(int col, bool create)
        {
            if (!cells.TryGetValue(col, out CellData c) && create)
                cells[col] = c = new CellData();
            return c;
        }

        public int Index => grid == null ? -1 : grid.RowList.IndexOf(this);
        public bool Visible { get => visible; set { visible = value; grid?.LayoutChanged(); } }
        public bool Selected { get => selected; set { selected = value; grid?.Invalidate(); } }
        public int Height { get => height; set { height = value; grid?.LayoutChanged(); } }
        public int HeightDisplay => height < 0 ? (grid?.Rows.DefaultSize ?? 17) : height;
        public object this[int col] { get => grid[Index, col]; set => grid[Index, col] = value; }

        /// <summary>A row becomes a tree node here; Node works on any row.</summary>
        public bool IsNode { get => isNode; set { isNode = value; grid?.LayoutChanged(); } }
        public Node Node => node ?? (node = new Node(this));
    }

    /// <summary>
    /// The C1FlexGrid Node also has Parent, Children and AddNode; this stub gives only the row, its
    /// level and expansion.
    /// </summary>
    [Serializable]
    public class Node
    {
        internal Node(Row row) { Row = row; }
        public Row Row { get; }
        public int Level { get => Row.level; set { Row.level = value; Row.grid?.Invalidate(); } }
        /// <summary>Collapsing hides the rows under the node; expanding shows them again as far as
        /// their own nodes are expanded.</summary>
        public bool Expanded { get => Row.expanded; set { Row.expanded = value; Row.grid?.ApplyTree(Row.Index); } }
        public bool Collapsed { get => !Expanded; set => Expanded = !value; }
    }

    [Serializable]
    public class RowCollection : IEnumerable<Row>
    {
        [NonSerialized] readonly C1FlexGrid grid;
        internal readonly List<Row> list;
        int fixedRows = 1;

        internal RowCollection(C1FlexGrid grid) { this.grid = grid; list = new List<Row>(); }
        internal RowCollection(List<Row> rows) { list = rows; }

        public int Count
        {
            get => list.Count;
            set
            {
                while (list.Count > value) list.RemoveAt(list.Count - 1);
                while (list.Count < value) list.Add(new Row(grid));
                grid?.LayoutChanged();
            }
        }
        public int Fixed { get => fixedRows; set { fixedRows = value; grid?.LayoutChanged(); } }
        public int DefaultSize { get; set; } = 17;
        public Row this[int index] => list[index];

        public Row Add()
        {
            Row r = new Row(grid);
            list.Add(r);
            grid?.LayoutChanged();
            return r;
        }

        public Row Insert(int index)
        {
            Row r = new Row(grid);
            list.Insert(index, r);
            grid?.LayoutChanged();
            return r;
        }

        public void Remove(Row row) { list.Remove(row); grid?.LayoutChanged(); }
        public void Remove(int index) { list.RemoveAt(index); grid?.LayoutChanged(); }
        public void RemoveRange(int index, int count) { list.RemoveRange(index, count); grid?.LayoutChanged(); }

        /// <summary>A copy of the selected rows, top to bottom; removing rows while going
        /// through it is safe.</summary>
        public RowCollection Selected => new RowCollection(list.FindAll(r => r.selected));

        public IEnumerator<Row> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }

    public class Column
    {
        internal readonly C1FlexGrid grid;
        bool visible = true;
        int width = -1;
        CellStyle style;
        internal Column(C1FlexGrid grid) { this.grid = grid; }

        public int Index => grid.ColList.IndexOf(this);
        public bool Visible { get => visible; set { visible = value; grid.LayoutChanged(); } }
        /// <summary>-1 means the collection's DefaultSize.</summary>
        public int Width { get => width; set { width = value; grid.LayoutChanged(); } }
        public int WidthDisplay => width < 0 ? grid.Cols.DefaultSize : width;
        public CellStyle Style { get => style; set { style = value; grid.Invalidate(); } }
        /// <summary>"a|b|c": the cells of the column are edited with a drop-down list of these.</summary>
        public string ComboList { get; set; }
        public string Caption { get => grid[0, Index]?.ToString(); set => grid[0, Index] = value; }
        public bool AllowEditing { get; set; } = true;
    }

    /// <summary>
    /// The C1FlexGrid column collection also has Add, Insert, Remove and a by-name indexer; this
    /// stub has only Count, Fixed, DefaultSize and an int indexer.
    /// </summary>
    public class ColumnCollection : IEnumerable<Column>
    {
        readonly C1FlexGrid grid;
        internal readonly List<Column> list = new List<Column>();
        int fixedCols = 1;
        internal ColumnCollection(C1FlexGrid grid) { this.grid = grid; }

        public int Count
        {
            get => list.Count;
            set
            {
                while (list.Count > value)
                {
                    list.RemoveAt(list.Count - 1);
                    foreach (Row r in grid.RowList) r.cells.Remove(list.Count);
                }
                while (list.Count < value) list.Add(new Column(grid));
                grid.LayoutChanged();
            }
        }
        public int Fixed { get => fixedCols; set { fixedCols = value; grid.LayoutChanged(); } }
        public int DefaultSize { get; set; } = 85;
        public Column this[int index] => list[index];

        public IEnumerator<Column> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }

    /// <summary>Which column shows the tree, and how.</summary>
    public class GridTree
    {
        readonly C1FlexGrid grid;
        int column = -1;
        internal GridTree(C1FlexGrid grid) { this.grid = grid; }
        public int Column { get => column; set { column = value; grid.Invalidate(); } }
        public TreeStyleFlags Style { get; set; } = TreeStyleFlags.Complete;
        public int Indent { get; set; } = 16;
    }
}
