// Stand-in for the ComponentOne C1.Win.C1FlexGrid.C1FlexGrid grid control: a working WinForms
// grid with the members the project calls - cell values, rows and columns with their counts,
// visibility, sizes and selection, cell styles, check boxes, tree nodes with level and expansion,
// in-place editing (text box or drop-down list) and the grid events.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid
{
    /// <summary>
    /// Imitates the ComponentOne grid as a hand-painted WinForms control with only a vertical
    /// scroll bar. Rows and columns sit in collections owned by the grid, and each cell carries a
    /// value, a check state and a style. Row and column layout lists turn these into pixel
    /// rectangles, which painting, hit-testing and the in-place editors all share. Mouse clicks,
    /// keys and the editor raise the Before events first, where listeners may cancel; then comes
    /// the change, then the After events.
    /// </summary>
    public class C1FlexGrid : Control, ISupportInitialize
    {
        const int CheckSize = 13;
        readonly RowCollection rows;
        readonly ColumnCollection cols;
        readonly CellStyleCollection styles;
        readonly GridTree tree;
        /// <summary>
        /// The ComponentOne grid can scroll both ways, but this stub has no horizontal scroll bar.
        /// Columns past the right edge are simply cut off.
        /// </summary>
        readonly VScrollBar vScroll = new VScrollBar { Dock = DockStyle.Right, Visible = false };
        bool redraw = true;
        int topRow = -1, anchorRow = -1, cursorRow = -1, cursorCol = -1;
        Control editor;
        int editRow = -1, editCol = -1;
        bool editCancelled;

        public event EventHandler SelChange;
        public event RangeEventHandler BeforeSelChange;
        public event RowColEventHandler BeforeEdit;
        public event RowColEventHandler StartEdit;
        public event RowColEventHandler AfterEdit;
        public event RowColEventHandler CellChecked;
        public event RowColEventHandler BeforeCollapse;
        public event RowColEventHandler AfterCollapse;
        public event OwnerDrawCellEventHandler OwnerDrawCell;

        public C1FlexGrid()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
            BackColor = SystemColors.Window;
            rows = new RowCollection(this);
            cols = new ColumnCollection(this);
            styles = new CellStyleCollection(this);
            tree = new GridTree(this);
            rows.Count = 1;
            cols.Count = 1;
            vScroll.Scroll += (s, e) => { topRow = vScroll.Value; Invalidate(); };
            Controls.Add(vScroll);
        }

        internal List<Row> RowList => rows.list;
        internal List<Column> ColList => cols.list;

        public RowCollection Rows => rows;
        public ColumnCollection Cols => cols;
        public CellStyleCollection Styles => styles;
        public GridTree Tree => tree;

        public bool AllowEditing { get; set; } = true;
        /// <summary>
        /// AllowDelete, AllowSorting, AllowDragging, AllowResizing and AllowMerging are only stored
        /// in this stub. It never deletes, sorts, drags, resizes or merges anything, and clicks on
        /// fixed rows do nothing. The ComponentOne grid acts on these settings, for example sorting
        /// when a column header is clicked.
        /// </summary>
        public bool AllowDelete { get; set; }
        public AllowSortingEnum AllowSorting { get; set; }
        public AllowDraggingEnum AllowDragging { get; set; }
        public AllowResizingEnum AllowResizing { get; set; }
        public AllowMergingEnum AllowMerging { get; set; }
        public DrawModeEnum DrawMode { get; set; }
        public EditFlags EditOptions { get; set; }
        public SelectionModeEnum SelectionMode { get; set; }
        public bool ExtendLastCol { get; set; }

        /// <summary>"count,fixed,...,defaultWidth,Columns:" as the designer writes it.</summary>
        public string ColumnInfo
        {
            // The ComponentOne grid stores and restores per-column settings after "Columns:". This
            // stub reads and writes only the column count, the fixed count and the default width;
            // it writes zeros for the other fields and ignores everything after "Columns:".
            get => string.Format("{0},{1},0,0,0,{2},Columns:", cols.Count, cols.Fixed, cols.DefaultSize);
            set
            {
                string[] parts = (value ?? "").Split(',');
                if (parts.Length > 0 && int.TryParse(parts[0], out int n)) cols.Count = n;
                if (parts.Length > 1 && int.TryParse(parts[1], out int f)) cols.Fixed = f;
                if (parts.Length > 5 && int.TryParse(parts[5], out int w)) cols.DefaultSize = w;
            }
        }

        /// <summary>While false the grid does not repaint; setting it back repaints once.</summary>
        public bool Redraw
        {
            get => redraw;
            set { redraw = value; if (value) LayoutChanged(); }
        }

        /// <summary>The cursor cell.</summary>
        public int Row { get => cursorRow; set { cursorRow = value; Invalidate(); } }
        /// <summary>
        /// Setting Row or Col here only moves the cursor cell. Unlike in the ComponentOne grid, the
        /// row selection stays as it was and the grid does not scroll to the cell.
        /// </summary>
        public int Col { get => cursorCol; set { cursorCol = value; Invalidate(); } }
        /// <summary>The cell under the mouse when read, -1 off the grid.</summary>
        public int MouseRow => MouseHit().Row;
        public int MouseCol => MouseHit().Column;
        public Control Editor => editor;

        public object this[int row, int col]
        {
            get => rows[row].Cell(col, false)?.Data;
            set
            {
                CheckRange(row, col);
                rows[row].Cell(col, true).Data = value;
                Invalidate();
            }
        }

        void CheckRange(int row, int col)
        {
            if (row < 0 || row >= rows.Count || col < 0 || col >= cols.Count)
                throw new ArgumentOutOfRangeException(nameof(row), string.Format("Cell {0},{1} is outside the grid.", row, col));
        }

        public CheckEnum GetCellCheck(int row, int col) => rows[row].Cell(col, false)?.Check ?? CheckEnum.None;

        public void SetCellCheck(int row, int col, CheckEnum check)
        {
            CheckRange(row, col);
            rows[row].Cell(col, true).Check = check;
            Invalidate();
        }

        /// <summary>The cell's own style, or null when it has none.</summary>
        public CellStyle GetCellStyle(int row, int col) => rows[row].Cell(col, false)?.Style;

        public void SetCellStyle(int row, int col, CellStyle style)
        {
            CheckRange(row, col);
            rows[row].Cell(col, true).Style = style;
            Invalidate();
        }

        public void SetCellStyle(int row, int col, string styleName)
        {
            SetCellStyle(row, col, styles[styleName]);
        }

        /// <summary>
        /// The display text here is just the value's ToString. The ComponentOne grid also applies
        /// the column's Format and DataMap.
        /// </summary>
        public string GetDataDisplay(int row, int col) => this[row, col]?.ToString() ?? "";

        public void Select(int row, int col)
        {
            SelectRows(row, col, false, false, true);
        }

        public void BeginInit() { }
        public void EndInit() { LayoutChanged(); }

        internal void LayoutChanged()
        {
            if (!redraw) return;
            UpdateScroll();
            Invalidate();
        }

        // ---- tree ----

        internal bool NodeHasChildren(int row)
        {
            return row >= 0 && row + 1 < rows.Count && rows[row + 1].isNode && rows[row + 1].level > rows[row].level;
        }

        /// <summary>Shows or hides the rows under a node after its Expanded changed.</summary>
        internal void ApplyTree(int row)
        {
            if (row < 0) return;
            Row node = rows[row];
            var ancestors = new List<Row> { node };
            for (int i = row + 1; i < rows.Count; i++)
            {
                Row r = rows[i];
                if (r.isNode)
                {
                    if (r.level <= node.level) break;
                    while (ancestors.Count > 1 && ancestors[ancestors.Count - 1].level >= r.level)
                        ancestors.RemoveAt(ancestors.Count - 1);
                }
                r.visible = ancestors.TrueForAll(a => a.expanded);
                if (r.isNode) ancestors.Add(r);
            }
            LayoutChanged();
        }

        void ToggleNode(int row)
        {
            var args = new RowColEventArgs(row, tree.Column);
            BeforeCollapse?.Invoke(this, args);
            if (args.Cancel) return;
            rows[row].Node.Expanded = !rows[row].expanded;
            AfterCollapse?.Invoke(this, new RowColEventArgs(row, tree.Column));
        }

        // ---- layout ----

        int ColWidth(int c)
        {
            return cols[c].WidthDisplay;
        }

        /// <summary>Visible columns with their left edge and width; the last one is stretched to
        /// the right edge when ExtendLastCol is set.</summary>
        List<(int col, int x, int w)> ColLayout()
        {
            var list = new List<(int, int, int)>();
            int x = 0;
            for (int c = 0; c < cols.Count; c++)
            {
                if (!cols[c].Visible) continue;
                int w = ColWidth(c);
                list.Add((c, x, w));
                x += w;
            }
            int right = ClientSize.Width - (vScroll.Visible ? vScroll.Width : 0);
            if (ExtendLastCol && list.Count > 0 && x < right)
            {
                var last = list[list.Count - 1];
                list[list.Count - 1] = (last.Item1, last.Item2, last.Item3 + right - x);
            }
            return list;
        }

        List<int> ScrollableVisibleRows()
        {
            var list = new List<int>();
            for (int r = rows.Fixed; r < rows.Count; r++)
                if (rows[r].Visible) list.Add(r);
            return list;
        }

        /// <summary>Displayed rows with their top edge and height: the fixed rows, then the
        /// visible rows from the scroll position on.</summary>
        List<(int row, int y, int h)> RowLayout()
        {
            var list = new List<(int, int, int)>();
            int y = 0;
            for (int r = 0; r < Math.Min(rows.Fixed, rows.Count); r++)
            {
                if (!rows[r].Visible) continue;
                list.Add((r, y, rows[r].HeightDisplay));
                y += rows[r].HeightDisplay;
            }
            List<int> scrollable = ScrollableVisibleRows();
            int first = Math.Max(0, Math.Min(topRow, scrollable.Count - 1));
            for (int i = first; i < scrollable.Count && y < ClientSize.Height; i++)
            {
                int r = scrollable[i];
                list.Add((r, y, rows[r].HeightDisplay));
                y += rows[r].HeightDisplay;
            }
            return list;
        }

        void UpdateScroll()
        {
            List<int> scrollable = ScrollableVisibleRows();
            int fixedHeight = 0;
            for (int r = 0; r < Math.Min(rows.Fixed, rows.Count); r++)
                if (rows[r].Visible) fixedHeight += rows[r].HeightDisplay;
            int total = 0;
            foreach (int r in scrollable) total += rows[r].HeightDisplay;
            bool need = fixedHeight + total > ClientSize.Height && scrollable.Count > 0;
            vScroll.Visible = need;
            if (need)
            {
                int perPage = Math.Max(1, (ClientSize.Height - fixedHeight) / Math.Max(1, rows.DefaultSize));
                vScroll.Minimum = 0;
                vScroll.LargeChange = perPage;
                vScroll.Maximum = Math.Max(0, scrollable.Count - 1);
                topRow = Math.Max(0, Math.Min(topRow, scrollable.Count - perPage));
                vScroll.Value = Math.Min(Math.Max(topRow, 0), vScroll.Maximum);
            }
            else
                topRow = 0;
        }

        public Rectangle GetCellRect(int row, int col)
        {
            foreach (var r in RowLayout())
            {
                if (r.row != row) continue;
                foreach (var c in ColLayout())
                    if (c.col == col) return new Rectangle(c.x, r.y, c.w, r.h);
            }
            return Rectangle.Empty;
        }

        public HitTestInfo HitTest(int x, int y)
        {
            int row = -1, col = -1;
            Rectangle rc = Rectangle.Empty;
            foreach (var r in RowLayout())
                if (y >= r.y && y < r.y + r.h) { row = r.row; rc.Y = r.y; rc.Height = r.h; }
            foreach (var c in ColLayout())
                if (x >= c.x && x < c.x + c.w) { col = c.col; rc.X = c.x; rc.Width = c.w; }
            if (row < 0 || col < 0) return new HitTestInfo(row, col, HitTestTypeEnum.None);
            if (row < rows.Fixed) return new HitTestInfo(row, col, HitTestTypeEnum.ColumnHeader);
            if (col < cols.Fixed) return new HitTestInfo(row, col, HitTestTypeEnum.RowHeader);
            int left = rc.X + TreeIndent(row, col);
            if (col == tree.Column && rows[row].isNode && NodeHasChildren(row) && x >= left - tree.Indent && x < left)
                return new HitTestInfo(row, col, HitTestTypeEnum.OutlineTree);
            if (GetCellCheck(row, col) != CheckEnum.None && CheckRect(row, col, rc).Contains(x, y))
                return new HitTestInfo(row, col, HitTestTypeEnum.Checkbox);
            return new HitTestInfo(row, col, HitTestTypeEnum.Cell);
        }

        int TreeIndent(int row, int col)
        {
            if (col != tree.Column || row < rows.Fixed || !rows[row].isNode) return 0;
            return (rows[row].level + 1) * tree.Indent;
        }

        CellStyle BaseStyle(int row, int col) => row < rows.Fixed || col < cols.Fixed ? styles.Fixed : styles.Normal;

        CellStyle EffectiveStyle(int row, int col)
        {
            return GetCellStyle(row, col) ?? (row >= rows.Fixed ? cols[col].Style : null) ?? BaseStyle(row, col);
        }

        Rectangle CheckRect(int row, int col, Rectangle cell)
        {
            int left = cell.X + TreeIndent(row, col) + 2;
            CellStyle st = EffectiveStyle(row, col);
            if (st.ImageAlign == ImageAlignEnum.CenterCenter)
                left = cell.X + (cell.Width - CheckSize) / 2;
            return new Rectangle(left, cell.Y + (cell.Height - CheckSize) / 2, CheckSize, CheckSize);
        }

        // ---- painting ----

        protected override void OnPaint(PaintEventArgs e)
        {
            if (!redraw) return;
            Graphics g = e.Graphics;
            g.Clear(BackColor);
            List<(int col, int x, int w)> colLayout = ColLayout();
            foreach (var r in RowLayout())
            {
                foreach (var c in colLayout)
                {
                    var bounds = new Rectangle(c.x, r.y, c.w, r.h);
                    CellStyle st = EffectiveStyle(r.row, c.col);
                    string text = GetDataDisplay(r.row, c.col);
                    if (DrawMode == DrawModeEnum.OwnerDraw && OwnerDrawCell != null)
                    {
                        var args = new OwnerDrawCellEventArgs(this, g, r.row, c.col, bounds, st, text);
                        OwnerDrawCell(this, args);
                        if (args.Handled) continue;
                        st = args.Style ?? st;
                        text = args.Text;
                    }
                    DrawCellDefault(g, r.row, c.col, bounds, st, text);
                }
            }
            base.OnPaint(e);
        }

        internal void DrawCellDefault(Graphics g, int row, int col, Rectangle bounds, CellStyle st, string text)
        {
            bool selected = row >= rows.Fixed && col >= cols.Fixed && rows[row].selected;
            Color back = selected ? styles.Highlight.BackColor : st.BackColor;
            Color fore = selected ? styles.Highlight.ForeColor : st.ForeColor;
            using (var b = new SolidBrush(back)) g.FillRectangle(b, bounds);
            using (var p = new Pen(st.Border.Color))
            {
                if (st.Border.Direction != BorderDirEnum.Horizontal)
                    g.DrawLine(p, bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom - 1);
                if (st.Border.Direction != BorderDirEnum.Vertical || row < rows.Fixed)
                    g.DrawLine(p, bounds.Left, bounds.Bottom - 1, bounds.Right - 1, bounds.Bottom - 1);
            }
            var textRect = bounds;
            int indent = TreeIndent(row, col);
            if (indent > 0)
            {
                if (NodeHasChildren(row))
                {
                    var glyph = new Rectangle(bounds.X + indent - tree.Indent + 3, bounds.Y + (bounds.Height - 9) / 2, 9, 9);
                    g.DrawRectangle(Pens.Gray, glyph);
                    g.DrawLine(Pens.Black, glyph.Left + 2, glyph.Top + 4, glyph.Right - 2, glyph.Top + 4);
                    if (!rows[row].expanded)
                        g.DrawLine(Pens.Black, glyph.Left + 4, glyph.Top + 2, glyph.Left + 4, glyph.Bottom - 2);
                }
                textRect.X += indent;
                textRect.Width -= indent;
            }
            CheckEnum check = GetCellCheck(row, col);
            if (check != CheckEnum.None)
            {
                Rectangle cr = CheckRect(row, col, bounds);
                ButtonState bs = check == CheckEnum.Checked ? ButtonState.Checked : check == CheckEnum.Grayed ? ButtonState.Checked | ButtonState.Inactive : ButtonState.Normal;
                ControlPaint.DrawCheckBox(g, cr, bs | ButtonState.Flat);
                if (st.ImageAlign != ImageAlignEnum.CenterCenter)
                {
                    textRect.X = cr.Right + 2;
                    textRect.Width = bounds.Right - textRect.X;
                }
                else
                    text = text.Trim();
            }
            if (text.Length > 0)
                TextRenderer.DrawText(g, text, st.Font, textRect, fore, TextFlags(st));
        }

        static TextFormatFlags TextFlags(CellStyle st)
        {
            TextFormatFlags f = TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix;
            f |= st.WordWrap ? TextFormatFlags.WordBreak : TextFormatFlags.SingleLine;
            switch (st.TextAlign)
            {
                case TextAlignEnum.LeftTop: case TextAlignEnum.CenterTop: case TextAlignEnum.RightTop: f |= TextFormatFlags.Top; break;
                case TextAlignEnum.LeftBottom: case TextAlignEnum.CenterBottom: case TextAlignEnum.RightBottom: f |= TextFormatFlags.Bottom; break;
                default: f |= TextFormatFlags.VerticalCenter; break;
            }
            switch (st.TextAlign)
            {
                case TextAlignEnum.CenterTop: case TextAlignEnum.CenterCenter: case TextAlignEnum.CenterBottom: f |= TextFormatFlags.HorizontalCenter; break;
                case TextAlignEnum.RightTop: case TextAlignEnum.RightCenter: case TextAlignEnum.RightBottom: f |= TextFormatFlags.Right; break;
            }
            return f;
        }

        // ---- sizes ----

        public void AutoSizeRows()
        {
            for (int r = 0; r < rows.Count; r++)
            {
                int h = rows.DefaultSize;
                for (int c = 0; c < cols.Count; c++)
                {
                    if (!cols[c].Visible) continue;
                    string text = GetDataDisplay(r, c);
                    if (text.Length == 0) continue;
                    CellStyle st = EffectiveStyle(r, c);
                    Size s = st.WordWrap
                        ? TextRenderer.MeasureText(text, st.Font, new Size(Math.Max(1, ColWidth(c)), int.MaxValue), TextFormatFlags.WordBreak)
                        : TextRenderer.MeasureText(text, st.Font);
                    h = Math.Max(h, s.Height + 4);
                }
                rows[r].height = h;
            }
            LayoutChanged();
        }

        public void AutoSizeCols()
        {
            for (int c = 0; c < cols.Count; c++)
            {
                int w = 20;
                for (int r = 0; r < rows.Count; r++)
                {
                    int extra = TreeIndent(r, c) + (GetCellCheck(r, c) != CheckEnum.None ? CheckSize + 4 : 0);
                    string text = GetDataDisplay(r, c);
                    int tw = text.Length == 0 ? 0 : TextRenderer.MeasureText(text, EffectiveStyle(r, c).Font).Width;
                    w = Math.Max(w, tw + extra + 8);
                }
                cols[c].Width = w;
            }
            LayoutChanged();
        }

        // ---- selection ----

        void SelectRows(int row, int col, bool ctrl, bool shift, bool fire)
        {
            if (row < rows.Fixed || row >= rows.Count) return;
            var args = new RangeEventArgs(new CellRange(cursorRow, cursorCol, cursorRow, cursorCol), new CellRange(row, col, row, col));
            BeforeSelChange?.Invoke(this, args);
            if (args.Cancel) return;
            var before = rows.list.FindAll(r => r.selected);
            // This stub always selects whole rows. SelectionMode matters only for ListBox, where
            // Ctrl and Shift change how rows are picked; in every other mode the ComponentOne grid
            // selects cell ranges instead.
            if (SelectionMode == SelectionModeEnum.ListBox && ctrl)
            {
                rows[row].selected = !rows[row].selected;
                anchorRow = row;
            }
            else if (SelectionMode == SelectionModeEnum.ListBox && shift && anchorRow >= rows.Fixed && anchorRow < rows.Count)
            {
                foreach (Row r in rows.list) r.selected = false;
                for (int i = Math.Min(anchorRow, row); i <= Math.Max(anchorRow, row); i++)
                    if (rows[i].visible) rows[i].selected = true;
            }
            else
            {
                foreach (Row r in rows.list) r.selected = false;
                rows[row].selected = true;
                anchorRow = row;
            }
            bool changed = cursorRow != row || cursorCol != col;
            cursorRow = row;
            cursorCol = col;
            var after = rows.list.FindAll(r => r.selected);
            changed |= before.Count != after.Count || !before.TrueForAll(after.Contains);
            Invalidate();
            if (fire && changed) SelChange?.Invoke(this, EventArgs.Empty);
        }

        // ---- mouse and keys ----

        HitTestInfo MouseHit()
        {
            Point p = PointToClient(MousePosition);
            return ClientRectangle.Contains(p) ? HitTest(p.X, p.Y) : new HitTestInfo(-1, -1, HitTestTypeEnum.None);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (editor != null) FinishEditing();
            if (CanFocus) Focus();
            HitTestInfo hit = HitTest(e.X, e.Y);
            if (e.Button == MouseButtons.Left && hit.Row >= rows.Fixed && hit.Column >= 0)
            {
                if (hit.Type == HitTestTypeEnum.OutlineTree)
                    ToggleNode(hit.Row);
                else
                {
                    SelectRows(hit.Row, hit.Column, (ModifierKeys & Keys.Control) != 0, (ModifierKeys & Keys.Shift) != 0, true);
                    if (GetCellCheck(hit.Row, hit.Column) != CheckEnum.None && hit.Column >= cols.Fixed)
                        ToggleCheck(hit.Row, hit.Column);
                }
            }
            base.OnMouseDown(e);
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            HitTestInfo hit = HitTest(e.X, e.Y);
            if (e.Button == MouseButtons.Left && AllowEditing && (EditOptions & EditFlags.EditOnRequest) == 0
                && hit.Row >= rows.Fixed && hit.Column >= cols.Fixed && GetCellCheck(hit.Row, hit.Column) == CheckEnum.None)
                StartEditing(hit.Row, hit.Column);
            base.OnMouseDoubleClick(e);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            if (vScroll.Visible)
            {
                topRow = Math.Max(0, Math.Min(vScroll.Maximum, topRow - Math.Sign(e.Delta) * 3));
                vScroll.Value = topRow;
                Invalidate();
            }
            base.OnMouseWheel(e);
        }

        /// <summary>A click (or space) on a check box flips it as an edit: BeforeEdit may cancel,
        /// then CellChecked and AfterEdit follow.</summary>
        void ToggleCheck(int row, int col)
        {
            if (!AllowEditing || !cols[col].AllowEditing) return;
            var before = new RowColEventArgs(row, col);
            BeforeEdit?.Invoke(this, before);
            if (before.Cancel) return;
            SetCellCheck(row, col, GetCellCheck(row, col) == CheckEnum.Checked ? CheckEnum.Unchecked : CheckEnum.Checked);
            CellChecked?.Invoke(this, new RowColEventArgs(row, col));
            AfterEdit?.Invoke(this, new RowColEventArgs(row, col));
        }

        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Up: case Keys.Down: return true;
            }
            return base.IsInputKey(keyData);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled || editor != null) return;
            // Only Up, Down, Space and F2 are handled here. The ComponentOne grid also moves with
            // Left, Right and the paging keys, and it starts editing when a character is typed.
            List<int> visible = ScrollableVisibleRows();
            int pos = visible.IndexOf(cursorRow);
            int col = cursorCol < 0 ? Math.Min(cols.Fixed, cols.Count - 1) : cursorCol;
            if (e.KeyCode == Keys.Down && pos + 1 < visible.Count)
                SelectRows(visible[pos + 1], col, false, e.Shift, true);
            else if (e.KeyCode == Keys.Up && pos > 0)
                SelectRows(visible[pos - 1], col, false, e.Shift, true);
            else if (e.KeyCode == Keys.Space && cursorRow >= rows.Fixed && cursorCol >= 0 && GetCellCheck(cursorRow, cursorCol) != CheckEnum.None)
                ToggleCheck(cursorRow, cursorCol);
            else if (e.KeyCode == Keys.F2 && AllowEditing && cursorRow >= rows.Fixed && cursorCol >= 0)
                StartEditing(cursorRow, cursorCol);
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            LayoutChanged();
        }

        // ---- editing ----

        /// <summary>Opens the cell's editor (a drop-down list when the column has a ComboList);
        /// BeforeEdit may cancel. Enter or leaving the editor commits and raises AfterEdit, Escape
        /// cancels.</summary>
        public bool StartEditing(int row, int col)
        {
            if (row < 0 || row >= rows.Count || col < 0 || col >= cols.Count) return false;
            if (editor != null) FinishEditing();
            var before = new RowColEventArgs(row, col);
            BeforeEdit?.Invoke(this, before);
            if (before.Cancel) return false;
            string value = GetDataDisplay(row, col);
            string combo = cols[col].ComboList;
            // Each non-empty item becomes a fixed choice in a drop-down list. A leading bar or an
            // ellipsis, which the ComponentOne grid reads as an editable combo or a button, has no
            // special meaning in this stub.
            if (!string.IsNullOrEmpty(combo))
            {
                var cb = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList };
                foreach (string item in combo.Split('|'))
                    if (item.Length > 0) cb.Items.Add(item);
                cb.SelectedItem = cb.Items.Contains(value) ? value : null;
                editor = cb;
            }
            else
                editor = new TextBox { Text = value, BorderStyle = BorderStyle.None };
            editRow = row;
            editCol = col;
            editCancelled = false;
            Rectangle rc = GetCellRect(row, col);
            if (rc.IsEmpty) rc = new Rectangle(0, 0, ColWidth(col), rows[row].HeightDisplay);
            int indent = TreeIndent(row, col);
            rc.X += indent;
            rc.Width = Math.Max(20, rc.Width - indent);
            editor.Bounds = rc;
            editor.Font = EffectiveStyle(row, col).Font;
            editor.KeyDown += Editor_KeyDown;
            editor.Leave += (s, a) => FinishEditing();
            Controls.Add(editor);
            editor.BringToFront();
            editor.Focus();
            StartEdit?.Invoke(this, new RowColEventArgs(row, col));
            return true;
        }

        void Editor_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter) { e.Handled = true; FinishEditing(); }
            else if (e.KeyCode == Keys.Escape) { e.Handled = true; FinishEditing(true); }
        }

        /// <summary>Closes the open editor, storing its text unless cancelled.</summary>
        public void FinishEditing(bool cancel = false)
        {
            if (editor == null) return;
            Control ed = editor;
            editor = null;
            int row = editRow, col = editCol;
            cancel |= editCancelled;
            string text = ed is ComboBox cb ? (cb.SelectedItem?.ToString() ?? cb.Text) : ed.Text;
            Controls.Remove(ed);
            ed.Dispose();
            if (CanFocus) Focus();
            if (cancel || row >= rows.Count || col >= cols.Count) return;
            // The stub stores the edited text as a string. The ComponentOne grid converts it to
            // the column's DataType first.
            this[row, col] = text;
            AfterEdit?.Invoke(this, new RowColEventArgs(row, col));
        }
    }
}
