using System;
using System.Collections.Generic;
using System.Globalization;
using Gssoft.Gscad.ApplicationServices;
using Gssoft.Gscad.DatabaseServices;
using Gssoft.Gscad.EditorInput;
using Gssoft.Gscad.Geometry;
using PL.Symeza;
using Application = Gssoft.Gscad.ApplicationServices.Core.Application;
using CadColor = Gssoft.Gscad.Colors.Color;

namespace Sunpath
{
    /// <summary>
    /// Buildings and their shadows: marking closed polylines as buildings (LSMAB, LSRBM), the shadow
    /// contours (LSSC), the overshadowing map (LSOM) and its removal (LSRM), and the insolation
    /// triangles of the sun rulers (LSIT).
    /// </summary>
    internal partial class Sunpath
    {
        /// <summary>
        /// The map's regions carry this text in their XData, after the plug-in's application name.
        /// </summary>
        internal const string MAP_TAG = "MAP";

        /// <summary>
        /// The map counts the shadow at the middle of each step of this many minutes of the hours
        /// chosen on the palette.
        /// </summary>
        internal const int MAP_STEP_MINUTES = 10;

        /// <summary>
        /// The selected buildings (closed polylines marked with a height) and their heights [m].
        /// </summary>
        internal Dictionary<ObjectId, double> CurrentBuildings = new Dictionary<ObjectId, double>();

        /// <summary>
        /// 0: no building selected; above 0: the height [m] all selected buildings share; -1: their
        /// heights differ.
        /// </summary>
        internal double selectedBuildingsHeight = 0;

        /// <summary>
        /// The height last given to LSMarkAsBuilding, offered as the default the next time.
        /// </summary>
        double lastBuildingHeight = 10.0;

        /// <summary>
        /// A marked building: its outline and its height in metres.
        /// </summary>
        internal class Building
        {
            internal Point2d[] Outline;
            internal double Height;
        }

        #region commands

        /// <summary>
        /// LSMarkAsBuilding: the selected closed polylines become buildings of the height given.
        /// </summary>
        internal void MakeBuilding()
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            Editor ed = doc.Editor;
            ObjectId[] ids = SelectPolylines(ed, "\nWskaż zamknięte polilinie obrysów budynków: ");
            if (ids == null)
                return;
            PromptDoubleOptions pdo = new PromptDoubleOptions("\nWysokość budynku [m]: ");
            pdo.AllowNegative = false;
            pdo.AllowZero = false;
            pdo.DefaultValue = lastBuildingHeight;
            pdo.UseDefaultValue = true;
            PromptDoubleResult pdr = ed.GetDouble(pdo);
            if (pdr.Status != PromptStatus.OK)
                return;
            double height = pdr.Value;
            lastBuildingHeight = height;
            int marked = 0;
            using (doc.LockDocument())
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                foreach (ObjectId id in ids)
                {
                    Polyline pl = tr.GetObject(id, OpenMode.ForRead) as Polyline;
                    if (pl == null || !pl.Closed || pl.NumberOfVertices < 3)
                        continue;
                    pl.UpgradeOpen();
                    SetBuildingHeight(pl, tr, height);
                    marked++;
                }
                tr.Commit();
            }
            if (marked == 0)
            {
                ed.WriteMessage("\nWśród wybranych obiektów nie ma zamkniętych polilinii.");
                return;
            }
            ed.WriteMessage("\nOznaczone budynki: " + marked + ", wysokość " + height.ToString("0.00", CultureInfo.InvariantCulture) + " m");
            UpdateBlockStates();
            UpdateSunpathCtrl();
        }

        /// <summary>
        /// LSRemoveBuildingMark: the selected buildings become plain polylines again.
        /// </summary>
        internal void RemoveBuilding()
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            Editor ed = doc.Editor;
            ObjectId[] ids = SelectPolylines(ed, "\nWskaż polilinie oznaczone jako budynki: ");
            if (ids == null)
                return;
            int removed = 0;
            using (doc.LockDocument())
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                foreach (ObjectId id in ids)
                {
                    Polyline pl = tr.GetObject(id, OpenMode.ForRead) as Polyline;
                    if (pl == null || GetBuildingHeight(pl) <= 0)
                        continue;
                    pl.UpgradeOpen();
                    XDataHelpers.RemoveXData(pl);
                    removed++;
                }
                tr.Commit();
            }
            if (removed == 0)
            {
                ed.WriteMessage("\nWśród wybranych obiektów nie ma budynków.");
                return;
            }
            ed.WriteMessage("\nUsunięto oznaczenie budynków: " + removed);
            UpdateBlockStates();
            UpdateSunpathCtrl();
        }

        /// <summary>
        /// LSShadowsContours: for each whole hour of the palette's range, the outline of the shadows
        /// of the selected buildings, as polylines in the contour colour of the hour.
        /// </summary>
        internal void InsertMultiplePolyShadowsGUI()
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            Editor ed = doc.Editor;
            ObjectId[] ids = SelectPolylines(ed, "\nWskaż budynki: ");
            if (ids == null)
                return;
            int count = 0;
            using (doc.LockDocument())
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                List<Building> buildings = ReadBuildings(tr, ids);
                if (buildings.Count == 0)
                {
                    ed.WriteMessage("\nWśród wybranych obiektów nie ma budynków.");
                    return;
                }
                BlockTableRecord btr = (BlockTableRecord)tr.GetObject(doc.Database.CurrentSpaceId, OpenMode.ForWrite);
                System.Drawing.Color[] colors = SPColors.GetContourColors((SPColors.ColorSet)SPColors.ContourColorSet);
                for (int hour = shadowStartTime; hour <= shadowEndTime; hour++)
                {
                    // the contour colours are those of the hours 7:00 to 17:00
                    count += InsertShadowOutlines(tr, btr, buildings, hour, colors[Math.Max(0, Math.Min(colors.Length - 1, hour - 7))]);
                }
                tr.Commit();
            }
            ed.WriteMessage("\nKontury cieni (" + shadowStartTime + ":00 - " + shadowEndTime + ":00): " + count);
        }

        /// <summary>
        /// LSOvershadowingMap: around the selected buildings, regions coloured by how long they lie in
        /// shadow during the palette's hours: the map's colours are bands of 60 minutes (up to 60, 70 -
        /// 120, ..., above 540). The buildings' own outlines are left out of the map.
        /// </summary>
        internal void InsertMultiplePolyShadowsMapGUI()
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            Editor ed = doc.Editor;
            ObjectId[] ids = SelectPolylines(ed, "\nWskaż budynki: ");
            if (ids == null)
                return;
            Logger.LogTimes("LSOM");
            int count = 0;
            using (doc.LockDocument())
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                List<Building> buildings = ReadBuildings(tr, ids);
                if (buildings.Count == 0)
                {
                    ed.WriteMessage("\nWśród wybranych obiektów nie ma budynków.");
                    Logger.LogTimes("LSOM", true);
                    return;
                }
                BlockTableRecord btr = (BlockTableRecord)tr.GetObject(doc.Database.CurrentSpaceId, OpenMode.ForWrite);
                SPColors.ColorSet set = (SPColors.ColorSet)SPColors.MapColorSet;
                SPColors.RecalculateMapColors(set);
                System.Drawing.Color[] colors = SPColors.GetMapColors(set);
                Region[] bands;
                try
                {
                    bands = ShadowMapBands(tr, btr, buildings, colors.Length);
                }
                catch (OperationCanceledException)
                {
                    // Esc at the memory prompt: nothing of the map stays in the drawing
                    ed.WriteMessage("\n*Anuluj*");
                    Logger.LogTimes("LSOM", true);
                    return;
                }
                for (int b = 0; b < bands.Length; b++)
                {
                    Region band = bands[b];
                    if (band == null || band.IsNull || band.Area <= 1e-9)
                        continue;
                    band.Color = CadColor.FromRgb(colors[b].R, colors[b].G, colors[b].B);
                    btr.AppendEntity(band);
                    tr.AddNewlyCreatedDBObject(band, true);
                    XDataHelpers.SetXData(band, tr,
                        new TypedValue((int)DxfCode.ExtendedDataAsciiString, MAP_TAG),
                        new TypedValue((int)DxfCode.ExtendedDataInteger16, (short)b));
                    count++;
                }
                tr.Commit();
            }
            ed.WriteMessage("\nMapa zacienienia (" + shadowStartTime + ":00 - " + shadowEndTime + ":00): " + count + " obszarów");
            Logger.LogTimes("LSOM");
        }

        /// <summary>
        /// LSRemoveMaps: erases all the maps' regions of the drawing; the buildings stay.
        /// </summary>
        internal void RemoveMaps()
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            Editor ed = doc.Editor;
            int removed = 0;
            using (doc.LockDocument())
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                BlockTableRecord btr = (BlockTableRecord)tr.GetObject(doc.Database.CurrentSpaceId, OpenMode.ForRead);
                foreach (ObjectId id in btr)
                {
                    Region region = tr.GetObject(id, OpenMode.ForRead) as Region;
                    if (region == null || !IsMapRegion(region))
                        continue;
                    region.UpgradeOpen();
                    region.Erase();
                    removed++;
                }
                tr.Commit();
            }
            ed.WriteMessage(removed == 0 ? "\nW rysunku nie ma map zacienienia." : "\nUsunięto obszary map zacienienia: " + removed);
        }

        /// <summary>
        /// LSInsertTriangles: for each selected sun ruler, the insolation triangle of its first time
        /// window (and of the second, when it has one): from the ruler's point towards the sun at the
        /// start and at the end of the window, as long as the shadow at noon of the equinox of the
        /// building height set on the ruler.
        /// </summary>
        internal void InsertTriangles()
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            Editor ed = doc.Editor;
            PromptSelectionOptions pso = new PromptSelectionOptions();
            pso.MessageForAdding = "\nWskaż linijki słońca: ";
            PromptSelectionResult res = ed.GetSelection(pso, new SelectionFilter(new TypedValue[] { new TypedValue((int)DxfCode.Start, "INSERT") }));
            if (res.Status != PromptStatus.OK || res.Value == null || res.Value.Count == 0)
            {
                ed.WriteMessage("\nNie wybrano obiektów.");
                return;
            }
            int count = 0;
            using (doc.LockDocument())
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                BlockTableRecord btr = (BlockTableRecord)tr.GetObject(doc.Database.CurrentSpaceId, OpenMode.ForWrite);
                foreach (ObjectId id in res.Value.GetObjectIds())
                {
                    BlockReference br = tr.GetObject(id, OpenMode.ForRead) as BlockReference;
                    if (br == null || BlockUtilities.EffectiveName(br, tr) != BLOCK_NAME)
                        continue;
                    BlockState state = new BlockState(br, tr, this);
                    AppendTriangle(tr, btr, br, state.start_angle_1, state.end_angle_1, state.HeightToRaw(state.height_1));
                    count++;
                    if (state.second_time)
                    {
                        double height = state.second_building ? state.height_2 : state.height_1;
                        AppendTriangle(tr, btr, br, state.start_angle_2, state.end_angle_2, state.HeightToRaw(height));
                        count++;
                    }
                }
                tr.Commit();
            }
            ed.WriteMessage(count == 0 ? "\nWśród wybranych obiektów nie ma linijek słońca." : "\nTrójkąty nasłonecznienia: " + count);
        }

        #endregion

        #region the palette

        /// <summary>
        /// Reads the buildings among the selected objects (any kind of object may be among them).
        /// </summary>
        internal void LoadSelectedBuildings(Transaction tr, ObjectId[] selected)
        {
            CurrentBuildings.Clear();
            selectedBuildingsHeight = 0;
            foreach (ObjectId id in selected)
            {
                if (id.IsNull || id.IsErased)
                    continue;
                Polyline pl = tr.GetObject(id, OpenMode.ForRead) as Polyline;
                if (pl == null)
                    continue;
                double h = GetBuildingHeight(pl);
                if (h <= 0)
                    continue;
                CurrentBuildings[id] = h;
                if (CurrentBuildings.Count == 1)
                    selectedBuildingsHeight = h;
                else if (Math.Abs(selectedBuildingsHeight - h) > 1e-6)
                    selectedBuildingsHeight = -1;
            }
        }

        /// <summary>
        /// The height of the selected buildings from the palette's text (e.g. "12.50 m"); text that is
        /// not a number above 0 is ignored.
        /// </summary>
        internal void SetShadowBuildingHeight(string text)
        {
            double value;
            if (!double.TryParse(text.Replace("m", "").Replace("M", "").Trim(), out value) || value <= 0 || CurrentBuildings.Count == 0)
                return;
            Document doc = Application.DocumentManager.MdiActiveDocument;
            if (doc == null)
                return;
            using (doc.LockDocument())
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                foreach (ObjectId id in CurrentBuildings.Keys)
                {
                    if (id.IsErased)
                        continue;
                    SetBuildingHeight(tr.GetObject(id, OpenMode.ForWrite), tr, value);
                }
                tr.Commit();
            }
            UpdateBlockStates();
        }

        #endregion

        #region buildings and shadows

        /// <summary>
        /// The height [m] kept in the object's XData; 0 when it is not a building.
        /// </summary>
        internal static double GetBuildingHeight(DBObject obj)
        {
            foreach (TypedValue v in XDataHelpers.GetXData(obj))
            {
                if (v.TypeCode == (int)DxfCode.ExtendedDataReal)
                    return Convert.ToDouble(v.Value);
            }
            return 0;
        }

        internal static void SetBuildingHeight(DBObject obj, Transaction tr, double height)
        {
            XDataHelpers.SetXData(obj, tr, new TypedValue((int)DxfCode.ExtendedDataReal, height));
        }

        internal static bool IsMapRegion(DBObject obj)
        {
            TypedValue[] values = XDataHelpers.GetXData(obj);
            return values.Length > 0 && values[0].TypeCode == (int)DxfCode.ExtendedDataAsciiString && (string)values[0].Value == MAP_TAG;
        }

        /// <summary>
        /// The buildings among the objects: closed polylines marked with a height.
        /// </summary>
        internal static List<Building> ReadBuildings(Transaction tr, IEnumerable<ObjectId> ids)
        {
            List<Building> buildings = new List<Building>();
            foreach (ObjectId id in ids)
            {
                Polyline pl = tr.GetObject(id, OpenMode.ForRead) as Polyline;
                if (pl == null || !pl.Closed || pl.NumberOfVertices < 3)
                    continue;
                double h = GetBuildingHeight(pl);
                if (h <= 0)
                    continue;
                Point2d[] outline = new Point2d[pl.NumberOfVertices];
                for (int i = 0; i < outline.Length; i++)
                    outline[i] = pl.GetPoint2dAt(i);
                buildings.Add(new Building { Outline = outline, Height = h });
            }
            return buildings;
        }

        /// <summary>
        /// Where the shadows fall at the hour: the unit vector in the drawing pointing away from the
        /// sun (north at noon, turned with the drawing's north), and the shadow's length in drawing
        /// units per metre of height, 1 / tan(sun's altitude). False when the sun is not above the
        /// horizon.
        /// </summary>
        internal bool ShadowDirection(double hour, out Vector2d direction, out double lengthPerMetre)
        {
            double altitude = SunAltitude(hour, this);
            if (altitude <= 0)
            {
                direction = new Vector2d(0, 0);
                lengthPerMetre = 0;
                return false;
            }
            // the azimuth counts from the south, positive to the west; the sun at azimuth a throws
            // the shadow towards (sin a, cos a) when north is the drawing's Y axis
            double a = HourToAngle(hour, this) * Math.PI / 180.0;
            double n = NorthRotation();
            double x = Math.Sin(a), y = Math.Cos(a);
            direction = new Vector2d(x * Math.Cos(n) - y * Math.Sin(n), x * Math.Sin(n) + y * Math.Cos(n));
            lengthPerMetre = 1.0 / Math.Tan(altitude * Math.PI / 180.0) / wspolczynnik_konwersji_skali;
            return true;
        }

        /// <summary>
        /// The pieces a building's shadow is the union of: its outline, and for each edge the
        /// parallelogram between the edge and the edge moved by the shadow vector (their union holds
        /// the moved outline as well). Edges along the shadow give no piece.
        /// </summary>
        internal static List<Polyline> ShadowPieces(Building building, Vector2d shadow)
        {
            List<Polyline> pieces = new List<Polyline>();
            pieces.Add(ClosedPolyline(building.Outline));
            Point2d[] pts = building.Outline;
            for (int i = 0; i < pts.Length; i++)
            {
                Point2d a = pts[i];
                Point2d b = pts[(i + 1) % pts.Length];
                Vector2d edge = b - a;
                // twice the parallelogram's area over its size: skips edges parallel to the shadow
                double cross = edge.X * shadow.Y - edge.Y * shadow.X;
                if (Math.Abs(cross) <= 1e-9 * (edge.Length * shadow.Length + 1e-12) || edge.Length < 1e-9)
                    continue;
                pieces.Add(ClosedPolyline(new Point2d[] { a, b, b + shadow, a + shadow }));
            }
            return pieces;
        }

        /// <summary>
        /// The shadow of the buildings at the hour as one region in btr (through RegionHelpers: the
        /// pieces become regions and are united); null when the sun is down.
        /// </summary>
        internal Region ShadowRegion(Transaction tr, BlockTableRecord btr, List<Building> buildings, double hour)
        {
            Vector2d direction;
            double lengthPerMetre;
            if (!ShadowDirection(hour, out direction, out lengthPerMetre))
                return null;
            List<Polyline> pieces = new List<Polyline>();
            foreach (Building building in buildings)
            {
                pieces.AddRange(ShadowPieces(building, direction * (building.Height * lengthPerMetre)));
            }
            foreach (Polyline piece in pieces)
            {
                btr.AppendEntity(piece);
                tr.AddNewlyCreatedDBObject(piece, true);
            }
            Region[] regions = RegionHelpers.ConvertPolylinesToRegions(tr, btr, pieces);
            return RegionHelpers.CombineRegions(regions);
        }

        /// <summary>
        /// Appends the outline of the buildings' shadow at the hour as polylines of the colour;
        /// returns how many.
        /// </summary>
        internal int InsertShadowOutlines(Transaction tr, BlockTableRecord btr, List<Building> buildings, double hour, System.Drawing.Color color)
        {
            Region shadow = ShadowRegion(tr, btr, buildings, hour);
            if (shadow == null)
                return 0;
            int count = 0;
            foreach (DBObject obj in RegionHelpers.PolylinesFromRegion(shadow))
            {
                Entity outline = (Entity)obj;
                outline.Color = CadColor.FromRgb(color.R, color.G, color.B);
                btr.AppendEntity(outline);
                tr.AddNewlyCreatedDBObject(outline, true);
                count++;
            }
            shadow.Erase();
            return count;
        }

        /// <summary>
        /// The map's bands, not yet in the drawing: band b holds the ground in shadow for more than
        /// b * 60 and up to (b + 1) * 60 minutes (the last band: more than its lower bound). The
        /// shadow is taken at the middle of each step of MAP_STEP_MINUTES; atLeast[k] is the ground
        /// in shadow during at least k steps, built up step by step with Add's region operations.
        /// Before each step the memory is checked (Memory.TestMemory); Esc there cancels the map
        /// (OperationCanceledException).
        /// </summary>
        internal Region[] ShadowMapBands(Transaction tr, BlockTableRecord btr, List<Building> buildings, int bandCount)
        {
            int stepsPerBand = 60 / MAP_STEP_MINUTES;
            int steps = (shadowEndTime - shadowStartTime) * 60 / MAP_STEP_MINUTES;
            int levels = Math.Min(steps, (bandCount - 1) * stepsPerBand + 1);
            Region[] atLeast = new Region[levels + 2];
            for (int k = 0; k < atLeast.Length; k++)
                atLeast[k] = new Region();
            for (int i = 0; i < steps; i++)
            {
                try
                {
                    Memory.TestMemory(50, 5);
                }
                catch (NotImplementedException)
                {
                    // the runtime has no memory reservation (MemoryFailPoint): the map goes on unchecked
                }
                double hour = shadowStartTime + (i + 0.5) * MAP_STEP_MINUTES / 60.0;
                Region shadow = ShadowRegion(tr, btr, buildings, hour);
                if (shadow == null)
                    continue;
                for (int k = Math.Min(i + 1, levels); k >= 2; k--)
                {
                    Region part = atLeast[k - 1].Clone() as Region;
                    Region arg = shadow.Clone() as Region;
                    Add.ForceBoolIntersect(ref part, ref arg);
                    arg.Dispose();
                    Add.ForceBoolUnite(ref atLeast[k], ref part);
                    part.Dispose();
                }
                Region first = shadow.Clone() as Region;
                Add.ForceBoolUnite(ref atLeast[1], ref first);
                first.Dispose();
                shadow.Erase();
            }
            // the buildings themselves are not part of the map
            Region footprints = new Region();
            foreach (Building building in buildings)
            {
                DBObjectCollection curves = new DBObjectCollection();
                curves.Add(ClosedPolyline(building.Outline));
                Region footprint = Region.CreateFromCurves(curves)[0] as Region;
                Add.ForceBoolUnite(ref footprints, ref footprint);
            }
            Region[] bands = new Region[bandCount];
            for (int b = 0; b < bandCount; b++)
            {
                int from = b * stepsPerBand + 1;
                if (from > levels)
                    break;
                Region band = atLeast[from].Clone() as Region;
                int to = (b + 1) * stepsPerBand + 1;
                if (b < bandCount - 1 && to <= levels)
                {
                    Region longer = atLeast[to].Clone() as Region;
                    Add.ForceBoolSubtract(ref band, ref longer);
                }
                Region inside = footprints.Clone() as Region;
                Add.ForceBoolSubtract(ref band, ref inside);
                bands[b] = band;
            }
            return bands;
        }

        static Polyline ClosedPolyline(Point2d[] points)
        {
            Polyline pl = new Polyline();
            for (int i = 0; i < points.Length; i++)
                pl.AddVertexAt(i, points[i], 0, 0, 0);
            pl.Closed = true;
            return pl;
        }

        /// <summary>
        /// The triangle from the ruler's point towards the sun at the two angles (azimuths from the
        /// south, turned as the ruler is turned), its sides of the given length.
        /// </summary>
        void AppendTriangle(Transaction tr, BlockTableRecord btr, BlockReference br, double startAngle, double endAngle, double length)
        {
            Point3d p = br.Position;
            Point3d p1 = p + TowardsSun(br, startAngle) * length;
            Point3d p2 = p + TowardsSun(br, endAngle) * length;
            Polyline triangle = ClosedPolyline(new Point2d[] { new Point2d(p.X, p.Y), new Point2d(p1.X, p1.Y), new Point2d(p2.X, p2.Y) });
            triangle.SetPropertiesFrom(br);
            btr.AppendEntity(triangle);
            tr.AddNewlyCreatedDBObject(triangle, true);
        }

        /// <summary>
        /// The unit vector from the ruler towards the sun at the azimuth: in the block (north up) the
        /// direction (-sin a, -cos a), then turned with the block.
        /// </summary>
        static Vector3d TowardsSun(BlockReference br, double angleDeg)
        {
            double a = angleDeg * Math.PI / 180.0;
            return new Vector3d(-Math.Sin(a), -Math.Cos(a), 0).TransformBy(Matrix3d.Rotation(br.Rotation, Vector3d.ZAxis, Point3d.Origin));
        }

        /// <summary>
        /// The polylines selected (those selected before a command that takes them, or else asked
        /// for); null (with a message) when nothing is selected.
        /// </summary>
        static ObjectId[] SelectPolylines(Editor ed, string message)
        {
            PromptSelectionOptions pso = new PromptSelectionOptions();
            pso.MessageForAdding = message;
            PromptSelectionResult res = ed.GetSelection(pso, new SelectionFilter(new TypedValue[] { new TypedValue((int)DxfCode.Start, "LWPOLYLINE") }));
            if (res.Status != PromptStatus.OK || res.Value == null || res.Value.Count == 0)
            {
                ed.WriteMessage("\nNie wybrano obiektów.");
                return null;
            }
            return res.Value.GetObjectIds();
        }

        #endregion
    }
}
