using System;
using System.Drawing;
using System.Globalization;

namespace PL.Symeza
{
    /// <summary>
    /// Colour text forms and colour sets for maps and contours.
    /// </summary>
    public static partial class ColorHelpers
    {
        /// <summary>
        /// "#RRGGBB".
        /// </summary>
        public static string ColorToRGBHexString(Color c)
        {
            return "#" + c.R.ToString("X2") + c.G.ToString("X2") + c.B.ToString("X2");
        }

        /// <summary>
        /// Reads "#RRGGBB" (the # may be left out); throws FormatException on anything else.
        /// </summary>
        public static Color ColorFromRGBHexString(string s)
        {
            string hex = s.Trim().TrimStart('#');
            if (hex.Length != 6)
                throw new FormatException("Not an RGB colour: " + s);
            int rgb = int.Parse(hex, NumberStyles.HexNumber, CultureInfo.InvariantCulture);
            return Color.FromArgb((rgb >> 16) & 0xFF, (rgb >> 8) & 0xFF, rgb & 0xFF);
        }

        /// <summary>
        /// count colours of the hue and saturation of baseColor, from light to dark: the lightness
        /// runs evenly from (100 - marginPercent) % down to marginPercent %.
        /// </summary>
        public static Color[] CreateSaturatedGradientHSL(int count, Color baseColor, int marginPercent)
        {
            double h = baseColor.GetHue();
            double s = baseColor.GetSaturation();
            double lMax = (100 - marginPercent) / 100.0;
            double lMin = marginPercent / 100.0;
            Color[] colors = new Color[count];
            for (int i = 0; i < count; i++)
            {
                double l = count == 1 ? (lMax + lMin) / 2 : lMax - (lMax - lMin) * i / (count - 1);
                colors[i] = FromHSL(h, s, l);
            }
            return colors;
        }

        /// <summary>
        /// count colours blended evenly through the given colours, the first and last included.
        /// </summary>
        public static Color[] CreateRGBGradient(int count, Color[] stops)
        {
            Color[] colors = new Color[count];
            for (int i = 0; i < count; i++)
            {
                double pos = count == 1 ? 0 : (double)i * (stops.Length - 1) / (count - 1);
                int k = Math.Min((int)Math.Floor(pos), stops.Length - 2);
                if (k < 0)
                {
                    colors[i] = stops[0];
                    continue;
                }
                double t = pos - k;
                Color a = stops[k], b = stops[k + 1];
                colors[i] = Color.FromArgb(
                    (int)Math.Round(a.R + (b.R - a.R) * t),
                    (int)Math.Round(a.G + (b.G - a.G) * t),
                    (int)Math.Round(a.B + (b.B - a.B) * t));
            }
            return colors;
        }

        static Color FromHSL(double h, double s, double l)
        {
            double c = (1 - Math.Abs(2 * l - 1)) * s;
            double hp = h / 60.0;
            double x = c * (1 - Math.Abs(hp % 2 - 1));
            double r = 0, g = 0, b = 0;
            if (hp < 1) { r = c; g = x; }
            else if (hp < 2) { r = x; g = c; }
            else if (hp < 3) { g = c; b = x; }
            else if (hp < 4) { g = x; b = c; }
            else if (hp < 5) { r = x; b = c; }
            else { r = c; b = x; }
            double m = l - c / 2;
            return Color.FromArgb(To255(r + m), To255(g + m), To255(b + m));
        }

        static int To255(double v)
        {
            return Math.Max(0, Math.Min(255, (int)Math.Round(v * 255)));
        }
    }
}
