using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Gscad.StandIn;
using Gssoft.Gscad.ApplicationServices;
using Gssoft.Gscad.DatabaseServices;
using Gssoft.Gscad.Geometry;
using Gssoft.Gscad.Runtime;
using PL.Symeza;
using Xunit;

namespace Sunpath.Tests
{
    /// <summary>
    /// Buildings, shadow contours, the overshadowing map and its removal, the insolation triangles
    /// and the colour dialog, run as commands in the stand-in on a drawing made here.
    /// </summary>
    [Collection("Sunpath")]
    public class ShadowTests
    {
        /// <summary>
        /// Run, Environment and all the helpers read this field, so when the triangle test swaps in
        /// an opened drawing, every later step follows that drawing.
        /// </summary>
        Document doc;

        public ShadowTests()
        {
            // This is static and set before any entity exists, so the heights written by Rectangle
            // and the extended data read in LongShadowArea use the same registered app name.
            XDataHelpers.regAppName = "SUNPATH_BUILDING";
            Host.Commands.ExternalReader = () => null;
            doc = Host.NewDocument();
            // All lengths in the assertions are in metres, such as the height 12.5 and the
            // 12.8–13.1 shadow length.
            doc.Database.Insunits = UnitsValue.Meters;
        }

        /// <summary>
        /// Runs the command as the host does, with the typed answers (each space is Enter).
        /// </summary>
        void Run(string name, CommandFlags flags, Action<SunpathCommands> command, string input)
        {
            // The answers are queued before the command starts, so its prompts find them already
            // waiting.
            Host.Commands.Send(doc, input);
            Host.Commands.BeginCommand(name, flags);
            try
            {
                command(new SunpathCommands());
            }
            finally
            {
                // EndCommand runs even when the command throws, and the queue is emptied
                // afterwards, so answers the command never read cannot feed the next Run.
                Host.Commands.EndCommand();
                while (Host.Commands.TryDequeue(out string _)) { }
            }
        }

        /// <summary>
        /// The contour test changes fields on this per-document object before running LSSC, so it
        /// relies on the command reading the same instance.
        /// </summary>
        Sunpath Environment => CommonData.GetDocData(doc).Sunpath;

        /// <summary>
        /// A rectangle as a closed polyline, marked as a building when height is above 0; its handle.
        /// </summary>
        string Rectangle(double x, double y, double w, double h, double height = 0, bool closed = true)
        {
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                BlockTableRecord ms = (BlockTableRecord)tr.GetObject(doc.Database.CurrentSpaceId, OpenMode.ForWrite);
                Polyline pl = new Polyline();
                pl.AddVertexAt(0, new Point2d(x, y), 0, 0, 0);
                pl.AddVertexAt(1, new Point2d(x + w, y), 0, 0, 0);
                pl.AddVertexAt(2, new Point2d(x + w, y + h), 0, 0, 0);
                pl.AddVertexAt(3, new Point2d(x, y + h), 0, 0, 0);
                pl.Closed = closed;
                ms.AppendEntity(pl);
                tr.AddNewlyCreatedDBObject(pl, true);
                // A height of 0, the default, leaves a plain polyline with no building mark, which
                // HeightOf then reports as 0.
                if (height > 0)
                    Sunpath.SetBuildingHeight(pl, tr, height);
                tr.Commit();
                // The handle string serves two purposes: it is typed as the selection answer
                // (several are joined with commas), and it is matched again in All and HeightOf.
                return pl.Handle.ToString();
            }
        }

        List<T> All<T>() where T : Entity
        {
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                BlockTableRecord ms = (BlockTableRecord)tr.GetObject(doc.Database.CurrentSpaceId, OpenMode.ForRead);
                List<T> list = new List<T>();
                foreach (ObjectId id in ms)
                {
                    // Every model-space object is opened, but only those of type T are kept, so
                    // All<Entity>() counts everything while All<Region>() returns only the map
                    // regions.
                    if (tr.GetObject(id, OpenMode.ForRead) is T e)
                        list.Add(e);
                }
                tr.Commit();
                return list;
            }
        }

        double HeightOf(string handle)
        {
            // Single throws if no polyline has this handle, so a test that loses its building
            // fails here rather than reading a height of 0.
            Entity e = All<Polyline>().Single(p => p.Handle.ToString() == handle);
            return Sunpath.GetBuildingHeight(e);
        }

        [Fact]
        public void MarkAsBuildingKeepsTheHeightOnClosedPolylinesOnly()
        {
            string closed = Rectangle(0, 0, 10, 10);
            string open = Rectangle(20, 0, 10, 10, closed: false);
            // In the answer, the space acts as Enter: the two handles form the selection and 12.5
            // is the height. The open polyline is selected too but must stay unmarked.
            Run("LSMAB", CommandFlags.UsePickSet, c => c.MarkBuilding(), closed + "," + open + " 12.5");
            Assert.Equal(12.5, HeightOf(closed));
            Assert.Equal(0, HeightOf(open));
        }

        [Fact]
        public void RemoveBuildingMarkDropsTheHeight()
        {
            string a = Rectangle(0, 0, 10, 10, 12);
            string b = Rectangle(20, 0, 10, 10, 20);
            // Only a is selected, so b keeps its height of 20 and shows that removal does not
            // reach unselected buildings.
            Run("LSRBM", CommandFlags.UsePickSet, c => c.RemoveBuilding(), a);
            Assert.Equal(0, HeightOf(a));
            Assert.Equal(20, HeightOf(b));
        }

        [Fact]
        public void ContourAtNoonPointsAwayFromTheSunAsLongAsTheSunsHeightGives()
        {
            string a = Rectangle(0, 0, 10, 10, 10);
            Sunpath env = Environment;
            // Setting start and end to the same hour gives a single shadow at 12:00 instead of a
            // sweep.
            env.shadowStartTime = env.shadowEndTime = 12;
            Run("LSSC", CommandFlags.Modal, c => c.ShadowsContours(), a);
            Polyline contour = All<Polyline>().Single(p => p.Handle.ToString() != a);
            // the far corners of the shadow: the roof's corners moved away from the sun
            double altitude = Sunpath.SunAltitude(12, env) * Math.PI / 180;
            double azimuth = Sunpath.HourToAngle(12, env) * Math.PI / 180;
            // Worked example: the sun stands 37.7° high and tan 37.7° ≈ 0.773, so 10 / 0.773 ≈
            // 12.9, which lies inside the range checked below.
            double length = 10 / Math.Tan(altitude);
            // The sine of the azimuth gives X and its cosine gives Y, so a small positive azimuth
            // moves the two roof corners mostly north and slightly east.
            Vector2d shadow = new Vector2d(Math.Sin(azimuth), Math.Cos(azimuth)) * length;
            Point2d[] pts = Enumerable.Range(0, contour.NumberOfVertices).Select(i => contour.GetPoint2dAt(i)).ToArray();
            Assert.Contains(pts, p => p.GetDistanceTo(new Point2d(0, 10) + shadow) < 1e-4);
            Assert.Contains(pts, p => p.GetDistanceTo(new Point2d(10, 10) + shadow) < 1e-4);
            // Warsaw at the equinox: the sun stands 37.7° high at noon, a little west of south
            Assert.InRange(length, 12.8, 13.1);
            Assert.InRange(shadow.X, 0.5, 3.0);
        }

        [Fact]
        public void ContoursRefuseAnEmptySelection()
        {
            Rectangle(0, 0, 10, 10, 10);
            // The answer selects nothing, so the only entity left afterwards is the building
            // itself.
            Run("LSSC", CommandFlags.Modal, c => c.ShadowsContours(), "none");
            Assert.Single(All<Entity>());
        }

        /// <summary>
        /// The area in shadow for more than 4 hours, with the map of the given buildings.
        /// </summary>
        double LongShadowArea(string buildings)
        {
            Run("LSOM", CommandFlags.UsePickSet, c => c.OvershadowingMap(), buildings);
            // Item 1 of a map region's extended data holds its hour count; regions with 4 or more
            // hours are summed.
            double area = All<Region>().Where(r => Sunpath.IsMapRegion(r) && Convert.ToInt32(XDataHelpers.GetXData(r)[1].Value) >= 4).Sum(r => r.Area);
            // The map is removed straight away, so the next call measures only its own regions.
            Run("LSRM", CommandFlags.UsePickSet, c => c.RemoveMap(), "");
            return area;
        }

        [Fact]
        public void MapGrowsWhereTwoShadowsMeetAndUnmarkedBuildingsDropOut()
        {
            // a building to the east shades the gap in the morning, one to the west in the afternoon
            string west = Rectangle(0, 0, 10, 10, 20);
            string east = Rectangle(30, 0, 10, 10, 20);
            double westAlone = LongShadowArea(west);
            double eastAlone = LongShadowArea(east);
            double both = LongShadowArea(west + "," + east);
            // The combined area must exceed the sum of the two single areas by more than 1 m²,
            // which is the area shaded only by the two shadows together.
            Assert.True(both > westAlone + eastAlone + 1, both + " <= " + westAlone + " + " + eastAlone);
            Run("LSRBM", CommandFlags.UsePickSet, c => c.RemoveBuilding(), east);
            // Once east is unmarked, selecting both buildings gives the same area as west alone to
            // 6 decimals, so unmarked polylines add no shadow.
            Assert.Equal(westAlone, LongShadowArea(west + "," + east), 6);
        }

        [Fact]
        public void RemoveMapsLeavesTheBuildings()
        {
            string a = Rectangle(0, 0, 10, 10, 10);
            Run("LSOM", CommandFlags.UsePickSet, c => c.OvershadowingMap(), a);
            Assert.NotEmpty(All<Region>());
            Assert.All(All<Region>(), r => Assert.True(Sunpath.IsMapRegion(r)));
            Run("LSRM", CommandFlags.UsePickSet, c => c.RemoveMap(), "");
            Assert.Empty(All<Region>());
            Assert.Equal(10, HeightOf(a));
        }
        [Fact]
        public void TriangleRunsFromTheRulerTowardsTheSunAtTheStartAndEndOfItsTime()
        {
            // a drawing that holds the plug-in's block definitions (the runner may run a copy of the
            // plug-in away from its files)
            doc = Host.OpenDocument(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Sunpath.BLOCKS_FILE));
            doc.Database.Insunits = UnitsValue.Meters;
            Run("LSIBL", CommandFlags.Modal, c => c.InsertBlockLin(), "100,100");
            BlockReference ruler = All<BlockReference>().Single();
            Run("LSIT", CommandFlags.UsePickSet, c => c.InsertTriangles(), ruler.Handle.ToString());
            Polyline triangle = All<Polyline>().Single();
            Sunpath env = Environment;
            double start, end, height;
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                // BlockState reads the ruler's first time window, its start and end angles, and
                // its building height.
                BlockState state = new BlockState((BlockReference)tr.GetObject(ruler.ObjectId, OpenMode.ForRead), tr, env);
                start = state.start_angle_1 * Math.PI / 180;
                end = state.end_angle_1 * Math.PI / 180;
                height = state.height_1;
                tr.Commit();
            }
            // the sides are as long as the noon shadow of the ruler's building height
            double length = height / Sunpath.AngleToSunHeight(env.szerokosc_geogr);
            Assert.Equal(3, triangle.NumberOfVertices);
            Assert.True(triangle.GetPoint2dAt(0).GetDistanceTo(new Point2d(100, 100)) < 1e-6);
            // Each far vertex is the insertion point minus length times (sin, cos) of its angle,
            // which puts it on the side opposite that direction vector.
            Assert.True(triangle.GetPoint2dAt(1).GetDistanceTo(new Point2d(100 - length * Math.Sin(start), 100 - length * Math.Cos(start))) < 1e-6);
            Assert.True(triangle.GetPoint2dAt(2).GetDistanceTo(new Point2d(100 - length * Math.Sin(end), 100 - length * Math.Cos(end))) < 1e-6);
            // the morning sun of the ruler's first time is in the south-east
            Assert.True(triangle.GetPoint2dAt(1).X > 100 && triangle.GetPoint2dAt(1).Y < 100);
        }

        [Fact]
        public void ColourDialogClosedWithoutOkKeepsTheSetsAsTheyWere()
        {
            // MapColorSet is static, so it is reset first to give the final check a known value to
            // return to.
            SPColors.MapColorSet = 0;
            using (ShadowsOptionsDlg dlg = new ShadowsOptionsDlg())
            {
                dlg.Show();
                // The combo box is a private field, reached by reflection so the test can pick a
                // set as a user would.
                ComboBox sets = (ComboBox)typeof(ShadowsOptionsDlg).GetField("cbMapSet", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(dlg);
                sets.SelectedIndex = (int)SPColors.ColorSet.userDefinedSATgradient;
                // Picking a set changes MapColorSet at once, before the dialog is closed.
                Assert.Equal(2, SPColors.MapColorSet);
                dlg.Close();
            }
            // Closing without OK must put back the value held before the dialog opened.
            Assert.Equal(0, SPColors.MapColorSet);
        }
    }
}
