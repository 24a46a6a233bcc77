// Stand-in for the GstarCAD .NET API, namespace Gssoft.Gscad.Colors: entity colours, by index
// (1..255, 0 by block, 256 by layer) or true colour.
using System;

namespace Gssoft.Gscad.Colors
{
    /// <summary>
    /// The public API enum is public and also has LayerOff and LayerFrozen; here it is internal and
    /// lacks both.
    /// </summary>
    internal enum ColorMethod { ByLayer = 192, ByBlock = 193, ByColor = 194, ByAci = 195, ByPen = 196, Foreground = 197, None = 200 }

    public sealed class Color
    {
        private Color(ColorMethod method, short index, byte r, byte g, byte b)
        {
            ColorMethod = method; ColorIndex = index; Red = r; Green = g; Blue = b;
        }
        /// <summary>
        /// In the API, ColorMethod, ColorIndex, Red, Green and Blue are public; here they are
        /// internal, so code outside this assembly cannot read them.
        /// </summary>
        internal ColorMethod ColorMethod { get; }
        /// <summary>The index; a true colour gives the nearest of the basic seven.</summary>
        internal short ColorIndex { get; }
        internal byte Red { get; }
        internal byte Green { get; }
        internal byte Blue { get; }
        internal bool IsByLayer => ColorMethod == ColorMethod.ByLayer;
        internal bool IsByBlock => ColorMethod == ColorMethod.ByBlock;
        internal bool IsByAci => ColorMethod == ColorMethod.ByAci;
        internal bool IsByColor => ColorMethod == ColorMethod.ByColor;

        public static Color FromRgb(byte red, byte green, byte blue) =>
            new Color(ColorMethod.ByColor, Nearest(red, green, blue), red, green, blue);

        /// <summary>
        /// Color.FromColorIndex is public in the API; here only code in this assembly can call it.
        /// </summary>
        internal static Color FromColorIndex(ColorMethod colorMethod, short colorIndex)
        {
            if (colorIndex == 256 || colorMethod == ColorMethod.ByLayer) return new Color(ColorMethod.ByLayer, 256, 255, 255, 255);
            if (colorIndex == 0 || colorMethod == ColorMethod.ByBlock) return new Color(ColorMethod.ByBlock, 0, 255, 255, 255);
            if (colorIndex < 0 || colorIndex > 256) throw new Runtime.Exception(Runtime.ErrorStatus.InvalidInput, "Colour index out of range");
            var rgb = Basic(colorIndex);
            return new Color(ColorMethod.ByAci, colorIndex, rgb.Item1, rgb.Item2, rgb.Item3);
        }

        private static readonly (byte, byte, byte)[] basic =
        {
            (255, 0, 0), (255, 255, 0), (0, 255, 0), (0, 255, 255), (0, 0, 255), (255, 0, 255), (255, 255, 255),
        };

        private static (byte, byte, byte) Basic(short index)
        {
            if (index >= 1 && index <= 7) return basic[index - 1];
            if (index == 8) return (128, 128, 128);
            if (index == 9) return (192, 192, 192);
            if (index >= 250) { byte v = (byte)(51 + (index - 250) * 40); return (v, v, v); }
            // 10..249: 24 hues in steps of 15 degrees, five shades each, light and dark variants.
            int hue = (index - 10) / 10 * 15;
            int shade = (index - 10) % 10;
            double value = new[] { 1.0, 1.0, 0.8, 0.8, 0.6, 0.6, 0.5, 0.5, 0.3, 0.3 }[shade];
            double sat = shade % 2 == 0 ? 1.0 : 0.5;
            return Hsv(hue, sat, value);
        }

        private static (byte, byte, byte) Hsv(double h, double s, double v)
        {
            double c = v * s, x = c * (1 - Math.Abs(h / 60 % 2 - 1)), m = v - c;
            double r = 0, g = 0, b = 0;
            if (h < 60) { r = c; g = x; } else if (h < 120) { r = x; g = c; } else if (h < 180) { g = c; b = x; }
            else if (h < 240) { g = x; b = c; } else if (h < 300) { r = x; b = c; } else { r = c; b = x; }
            return ((byte)Math.Round((r + m) * 255), (byte)Math.Round((g + m) * 255), (byte)Math.Round((b + m) * 255));
        }

        private static short Nearest(byte r, byte g, byte b)
        {
            short best = 7;
            int bd = int.MaxValue;
            for (short i = 1; i <= 7; i++)
            {
                var c = basic[i - 1];
                int d = (c.Item1 - r) * (c.Item1 - r) + (c.Item2 - g) * (c.Item2 - g) + (c.Item3 - b) * (c.Item3 - b);
                if (d < bd) { bd = d; best = i; }
            }
            return best;
        }

    }
}
