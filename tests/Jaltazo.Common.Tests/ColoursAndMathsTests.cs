/*
 * Checks how scan rows in a FlexGrid are coloured, plus two helpers: reading a palette from an
 * image and parsing a matrix string. ColorItemCollection is the colour list; it supplies named
 * colours, special ids such as source, intensity and by-plane colouring, and the combo text the
 * grid edits. DataGroupsCollection paints a row's visible-column cell from a FileEntry's colour.
 * After a colour cell is edited, it pushes the chosen colour to the selected scans. Intensity
 * builds the project settings whose intensity range decides which entries the list offers.
 */
using System.Drawing;
using System.Drawing.Imaging;
using C1.Win.C1FlexGrid;
using Jaltazo.Common.Coloring;
using Jaltazo.Common.Data;
using Jaltazo.Common.GUI;
using Jaltazo.Common.Geometry;
using Xunit;

namespace Jaltazo.Common.Tests
{
    public class ColoursAndMathsTests
    {
        /// <summary>
        /// Only the intensity bounds are set; every other setting keeps its default.
        /// </summary>
        static PointCloudEngine.PROJECT_SETTINGS Intensity(double min, double max) =>
            new PointCloudEngine.PROJECT_SETTINGS { intensityMin = min, intensityMax = max };

        [Fact]
        public void ScanRowsArePaintedFromTheColourList()
        {
            // With false and an empty intensity range, the list leaves out the plane and intensity
            // entries, as the third test shows.
            var colors = new ColorItemCollection(Color.Violet.ToArgb(), false, Intensity(0, 0));
            var groups = new DataGroupsCollection();
            var green = new FileEntry(1) { Color = Color.Green.ToArgb() };
            // A scan whose colour is the ColorSourceID entry gets a white cell, not a colour
            // swatch.
            var source = new FileEntry(2) { Color = ColorItemCollection.ColorSourceID };
            // When Color equals ColorCustom, the colour column shows the custom keyword while the
            // cell is still painted orange.
            var custom = new FileEntry(3) { Color = Color.Orange.ToArgb(), ColorCustom = Color.Orange.ToArgb() };
            using (var grid = new C1FlexGrid())
            {
                // Row 0 is the header, so the scans go in rows 1 to 3. Setting colCount makes
                // every GridConst column index valid.
                grid.Rows.Count = 4;
                grid.Cols.Count = GridConst.colCount;

                groups.SetRowColor(green, grid, 1, GridConst.colColor, GridConst.colV, colors);
                groups.SetRowColor(source, grid, 2, GridConst.colColor, GridConst.colV, colors);
                groups.SetRowColor(custom, grid, 3, GridConst.colColor, GridConst.colV, colors);

                Assert.Equal(Color.Green.ToArgb(), grid.GetCellStyle(1, GridConst.colV).BackColor.ToArgb());
                Assert.Equal(Color.White.ToArgb(), grid.GetCellStyle(2, GridConst.colV).BackColor.ToArgb());
                Assert.Equal(Color.Orange.ToArgb(), grid.GetCellStyle(3, GridConst.colV).BackColor.ToArgb());
                Assert.Equal(ColorItemCollection.ColorCustomKWord, grid[3, GridConst.colColor]);
                // Each row gets its own CellStyle. A shared style would recolour every row that
                // uses it at once.
                Assert.NotSame(grid.GetCellStyle(1, GridConst.colV), grid.GetCellStyle(2, GridConst.colV));

                // Painting row 3 again with another entry replaces its orange, so the last call
                // decides the colour.
                groups.SetRowColor(green, grid, 3, GridConst.colColor, GridConst.colV, colors);
                Assert.Equal(Color.Green.ToArgb(), grid.GetCellStyle(3, GridConst.colV).BackColor.ToArgb());
            }
        }

        [Fact]
        public void ColourChosenInOneRowGoesToEverySelectedScan()
        {
            var colors = new ColorItemCollection(Color.Violet.ToArgb());
            var groups = new DataGroupsCollection();
            // A root group, id 0 with parent -1, holds all three scans, so GetFile can find each
            // of them by id.
            var root = new DataGroup(0, -1, 0);
            root.Files.AddRange(new[] { new FileEntry(1), new FileEntry(2), new FileEntry(3) });
            groups.Groups.Add(root);
            using (var grid = new C1FlexGrid())
            {
                grid.Rows.Count = 4;
                grid.Cols.Count = GridConst.colCount;
                for (int r = 1; r <= 3; r++)
                {
                    // colPath and colID tie each grid row to its scan.
                    grid[r, GridConst.colPath] = "scan" + r;
                    grid[r, GridConst.colID] = r.ToString();
                }
                // Rows 1 and 3 are selected. Row 2 is not, so its scan must keep the FileEntry
                // default colour of 0.
                grid.Rows[1].Selected = grid.Rows[3].Selected = true;
                // Without the localization library every colour name is "", which reads as red.
                string red = ColorItemCollection.ID_To_KWord(Color.Red.ToArgb());
                grid[1, GridConst.colColor] = red;

                // The event names row 1 and the colour column. The expected results show the
                // keyword turned back into an ARGB value and set on every selected scan and on its
                // row's cell.
                groups.UpdateColorAfterEdit(new RowColEventArgs(1, GridConst.colColor), grid, colors, null);

                Assert.Equal(Color.Red.ToArgb(), groups.GetFile(1).Color);
                Assert.Equal(Color.Red.ToArgb(), groups.GetFile(3).Color);
                Assert.Equal(0, groups.GetFile(2).Color);
                Assert.Equal(Color.Red.ToArgb(), grid.GetCellStyle(3, GridConst.colV).BackColor.ToArgb());
            }
        }

        [Fact]
        public void IntensityAndPlaneAreOfferedOnlyWhenTheyApply()
        {
            // Min equal to max (5 and 5) is an empty range, and false leaves out by-plane
            // colouring. A 0 to 100 range with true offers both entries.
            var flat = new ColorItemCollection(Color.Violet.ToArgb(), false, Intensity(5, 5));
            var slice = new ColorItemCollection(Color.Violet.ToArgb(), true, Intensity(0, 100));

            // Get returns null for an entry the list does not offer.
            Assert.Null(flat.Get(ColorItemCollection.ColorIntensID));
            Assert.Null(flat.Get(ColorItemCollection.ColorByPlane));
            Assert.NotNull(slice.Get(ColorItemCollection.ColorIntensID));
            Assert.NotNull(slice.Get(ColorItemCollection.ColorByPlane));
            // ComboList joins the entries with '|' and holds one fewer than Groups. Two entries,
            // for example, give one '|' and split into two.
            Assert.Equal(slice.Groups.Count - 1, slice.ComboList.Split('|').Length);
        }

        [Fact]
        public void PaletteIsReadFromTheMiddleRowOfAnImage()
        {
            using (var dir = new TempDir())
            using (var bmp = new Bitmap(3, 5))
            {
                // The 3 by 5 image is lime everywhere except its middle row, y = 2, which holds
                // red, red, blue.
                for (int x = 0; x < 3; x++)
                    for (int y = 0; y < 5; y++)
                        bmp.SetPixel(x, y, Color.Lime);
                bmp.SetPixel(0, 2, Color.Red);
                bmp.SetPixel(1, 2, Color.Red);
                bmp.SetPixel(2, 2, Color.Blue);
                bmp.Save(dir.File("palette.png"), ImageFormat.Png);

                // Only the middle row is read, and repeated colours count once. Two red pixels and
                // one blue give two colours, and no lime.
                var palette = BitmapHelper.RetreiveColorPalette(dir.File("palette.png"));

                Assert.Equal(2, palette.Count);
                Assert.Contains(palette, c => c.ToArgb() == Color.Red.ToArgb());
                Assert.Contains(palette, c => c.ToArgb() == Color.Blue.ToArgb());
            }
        }

        [Fact]
        public void MatrixStringIsReadRowByRowAndOnlyWithSixteenValues()
        {
            // Values are read row by row. The fourth value of each row lands in M14, M24 and M34,
            // so the translation 5.5, -2, 3 sits in the last column.
            Matrix m = Mathematics.StringToMatrix("1 0 0 5.5  0 1 0 -2  0 0 1 3  0 0 0 1");
            Assert.Equal((1.0, 5.5, -2.0, 3.0, 1.0), (m.M11, m.M14, m.M24, m.M34, m.M44));

            // Fifteen values give the default Matrix rather than a partly filled one.
            Matrix bad = Mathematics.StringToMatrix("1 0 0 5.5 0 1 0 -2 0 0 1 3 0 0 0");
            Assert.Equal(default(Matrix), bad);
        }
    }
}
