/*
 * Reads an image file and collects the distinct pixel colors found along its middle row, giving a
 * palette taken from one horizontal line; it also declares the ColorTypes enumeration.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows;
using System.Windows.Controls.Primitives;

namespace Jaltazo
{
    namespace Common
    {
        namespace Coloring
        {
            public static class BitmapHelper
            {
                public static List<Color> RetreiveColorPalette(string file)
                {
                    HashSet<Color> colors = new HashSet<Color>();
                    using (System.Drawing.Bitmap bitmap = new System.Drawing.Bitmap(file))
                    if (bitmap != null)
                    {
                        // Truncation picks the middle row: a height of 5 gives row 2, and a height
                        // of 4 also gives row 2.
                        int row = (int)(((double)bitmap.Height) / 2.0);
                        for (int col = 0; col < bitmap.Width; col++)
                        {
                            // The HashSet drops repeated colors, so a row of one uniform color
                            // yields a one-entry palette.
                            colors.Add(bitmap.GetPixel(col, row));
                        }
                    }
                    return colors.ToList();
                }
            }
            /// <summary>
            /// The values are not in declaration order: Z is 1 and INTENS is 2.
            /// </summary>
            public enum ColorTypes
            {
                NOT_SET = -1, RGB = 0, INTENS = 2, Z = 1, BW = 3, PLANE = 4, FACES = 5
            }
        }
    }
}
