// Stand-in for ComponentOne C1.Win.C1FlexGrid: cell styles. A style holds only what was set on
// it; what it leaves unset is taken from the grid's Normal (or Fixed) style when a cell is drawn.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;

namespace C1.Win.C1FlexGrid
{
    [Serializable]
    public class CellBorder
    {
        /// <summary>
        /// The C1FlexGrid CellBorder also has a Style, which picks flat, raised, inset and similar
        /// borders; this stub has no Style.
        /// </summary>
        public BorderDirEnum Direction { get; set; } = BorderDirEnum.Both;
        public Color Color { get; set; } = Color.LightGray;
        public int Width { get; set; } = 1;
    }

    [Serializable]
    public class CellStyle
    {
        internal Color? backColor, foreColor;
        internal Font font;
        internal TextAlignEnum? textAlign;
        internal ImageAlignEnum? imageAlign;
        internal bool? wordWrap;
        [NonSerialized] internal CellStyleCollection owner;

        internal CellStyle(string name, CellStyleCollection owner) { Name = name; this.owner = owner; }

        public string Name { get; }
        public CellBorder Border { get; } = new CellBorder();

        CellStyle Parent => owner != null && owner.Normal != this ? owner.Normal : null;

        public Color BackColor { get => backColor ?? Parent?.BackColor ?? SystemColors.Window; set { backColor = value; owner?.Changed(); } }
        public Color ForeColor { get => foreColor ?? Parent?.ForeColor ?? SystemColors.WindowText; set { foreColor = value; owner?.Changed(); } }
        public Font Font { get => font ?? Parent?.Font ?? owner?.GridFont ?? Control_DefaultFont; set { font = value; owner?.Changed(); } }
        public TextAlignEnum TextAlign { get => textAlign ?? Parent?.TextAlign ?? TextAlignEnum.LeftCenter; set { textAlign = value; owner?.Changed(); } }
        public ImageAlignEnum ImageAlign { get => imageAlign ?? Parent?.ImageAlign ?? ImageAlignEnum.LeftCenter; set { imageAlign = value; owner?.Changed(); } }
        public bool WordWrap { get => wordWrap ?? Parent?.WordWrap ?? false; set { wordWrap = value; owner?.Changed(); } }

        static Font Control_DefaultFont => System.Windows.Forms.Control.DefaultFont;
    }

    public class CellStyleCollection : IEnumerable<CellStyle>
    {
        readonly C1FlexGrid grid;
        readonly List<CellStyle> styles = new List<CellStyle>();

        internal CellStyleCollection(C1FlexGrid grid)
        {
            this.grid = grid;
            Normal = Add("Normal");
            Fixed = Add("Fixed");
            Fixed.BackColor = SystemColors.Control;
            Highlight = Add("Highlight");
            Highlight.BackColor = SystemColors.Highlight;
            Highlight.ForeColor = SystemColors.HighlightText;
        }

        internal Font GridFont => grid?.Font;
        internal void Changed() => grid?.Invalidate();

        /// <summary>
        /// The C1FlexGrid style collection also has built-in styles such as Alternate, Focus and
        /// EmptyArea; this stub creates only Normal, Fixed and Highlight.
        /// </summary>
        public CellStyle Normal { get; }
        public CellStyle Fixed { get; }
        public CellStyle Highlight { get; }
        public int Count => styles.Count;

        public CellStyle this[string name] => styles.Find(s => s.Name == name);

        /// <summary>Adds a style of that name, or gives back the one that already has it.</summary>
        public CellStyle Add(string name)
        {
            CellStyle s = this[name];
            if (s == null)
            {
                s = new CellStyle(name, this);
                styles.Add(s);
            }
            return s;
        }

        public bool Contains(string name) => this[name] != null;

        public IEnumerator<CellStyle> GetEnumerator() => styles.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => styles.GetEnumerator();
    }
}
