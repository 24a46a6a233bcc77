// Stand-in for the GstarCAD .NET API, namespace Gssoft.Gscad.DatabaseServices: regions (flat areas
// bounded by closed loops, in the XY plane) made from closed curves, with boolean operations done
// by polygon clipping (Clipper2), area, and explode into loops or separate regions.
using System;
using System.Collections.Generic;
using System.Linq;
using Clipper2Lib;
using Gssoft.Gscad.Geometry;
using Gssoft.Gscad.Runtime;

namespace Gssoft.Gscad.DatabaseServices
{
    public enum BooleanOperationType { BoolUnite = 0, BoolIntersect = 1, BoolSubtract = 2 }

    public class Region : Entity
    {
        // Loops as closed polygons: outer loops counter-clockwise, holes clockwise (non-zero fill).
        private PathsD paths = new PathsD();
        internal const int Precision = 6;

        public Region() { }
        internal Region(PathsD paths) { this.paths = paths; }

        protected override void CopyLists() { paths = Copy(paths); }
        private static PathsD Copy(PathsD p) => new PathsD(p.Select(x => new PathD(x)));

        internal PathsD Paths => paths;
        /// <summary>
        /// Always the Z axis, because loops are stored as XY polygons; the library's Region gives
        /// the normal of whatever plane it lies in.
        /// </summary>
        public Vector3d Normal => Vector3d.ZAxis;
        /// <summary>
        /// Measured on the sampled polygons, so loops made from arcs or splines give an approximate
        /// area, where the library's Region measures the true curves.
        /// </summary>
        public double Area => Math.Abs(Clipper.Area(paths));
        private static double Dist(PointD a, PointD b) => Math.Sqrt((a.x - b.x) * (a.x - b.x) + (a.y - b.y) * (a.y - b.y));

        /// <summary>One region for each closed loop found among the curves; open curves are chained end to end into loops.</summary>
        public static DBObjectCollection CreateFromCurves(DBObjectCollection curveSegments)
        {
            var result = new DBObjectCollection();
            var open = new List<List<Point3d>>();
            foreach (DBObject o in curveSegments)
            {
                if (!(o is Curve c)) throw new Runtime.Exception(ErrorStatus.NotApplicable, "Not a curve: " + o.GetType().Name);
                List<Point3d> pts = c.Sample();
                bool closed = c.Closed || (pts.Count > 2 && pts[0].IsEqualTo(pts[pts.Count - 1], new Tolerance(1e-9, 1e-9)));
                if (closed) AddLoop(result, c, pts);
                else open.Add(pts);
            }
            // Chain open curves whose ends meet.
            var tol = new Tolerance(1e-6, 1e-6);
            while (open.Count > 0)
            {
                var chain = new List<Point3d>(open[0]);
                open.RemoveAt(0);
                bool grew = true;
                while (grew && !(chain.Count > 2 && chain[0].IsEqualTo(chain[chain.Count - 1], tol)))
                {
                    grew = false;
                    for (int i = 0; i < open.Count; i++)
                    {
                        List<Point3d> s = open[i];
                        if (s[0].IsEqualTo(chain[chain.Count - 1], tol)) chain.AddRange(s.Skip(1));
                        else if (s[s.Count - 1].IsEqualTo(chain[chain.Count - 1], tol)) chain.AddRange(Enumerable.Reverse(s).Skip(1));
                        else continue;
                        open.RemoveAt(i);
                        grew = true;
                        break;
                    }
                }
                if (chain.Count > 2 && chain[0].IsEqualTo(chain[chain.Count - 1], tol))
                    AddLoop(result, curveSegments[0] as Entity, chain);
            }
            if (result.Count == 0) throw new Runtime.Exception(ErrorStatus.InvalidInput, "No closed loop among the curves");
            return result;
        }

        private static void AddLoop(DBObjectCollection result, Entity from, List<Point3d> pts)
        {
            var path = new PathD(pts.Select(p => new PointD(p.X, p.Y)));
            if (path.Count > 1 && Dist(path[0], path[path.Count - 1]) < 1e-12) path.RemoveAt(path.Count - 1);
            PathsD clean = Clipper.Union(new PathsD { path }, new PathsD(), FillRule.NonZero, Precision);
            if (clean.Count == 0 || Math.Abs(Clipper.Area(clean)) < 1e-12)
                throw new Runtime.Exception(ErrorStatus.DegenerateGeometry, "The loop encloses no area");
            var r = new Region(clean);
            if (from != null) r.SetPropertiesFrom(from);
            result.Add(r);
        }

        /// <summary>Changes this region to the union, intersection or difference with the other; the other region is left empty.</summary>
        public void BooleanOperation(BooleanOperationType operation, Region otherRegion)
        {
            AssertWriteEnabled();
            if (otherRegion.db != null && !otherRegion.IsWriteEnabled)
                throw new Runtime.Exception(ErrorStatus.NotOpenForWrite, "The other region is not open for write");
            ClipType ct = operation == BooleanOperationType.BoolUnite ? ClipType.Union
                : operation == BooleanOperationType.BoolIntersect ? ClipType.Intersection : ClipType.Difference;
            paths = Clipper.BooleanOp(ct, paths, otherRegion.paths, FillRule.NonZero, Precision);
            otherRegion.tx_modified = true;
            otherRegion.paths = new PathsD();
        }

        /// <summary>
        /// A region of several separate areas explodes into one region per area; a region of one
        /// area explodes into the lines of its loops.
        /// </summary>
        public override void Explode(DBObjectCollection entitySet)
        {
            List<PathsD> parts = Components();
            if (parts.Count > 1)
            {
                foreach (PathsD part in parts)
                {
                    var r = new Region(part);
                    r.SetPropertiesFrom(this);
                    entitySet.Add(r);
                }
                return;
            }
            // A single area explodes only into straight Lines between polygon vertices, where the
            // library explodes a region into its boundary curves, arcs included.
            foreach (PathD loop in paths)
                for (int i = 0; i < loop.Count; i++)
                {
                    PointD a = loop[i], b = loop[(i + 1) % loop.Count];
                    var line = new Line(new Point3d(a.x, a.y, 0), new Point3d(b.x, b.y, 0));
                    line.SetPropertiesFrom(this);
                    entitySet.Add(line);
                }
        }

        /// <summary>The separate areas: each outer loop with its holes.</summary>
        internal List<PathsD> Components()
        {
            var tree = new PolyTreeD();
            var c = new ClipperD(Precision);
            c.AddSubject(paths);
            c.Execute(ClipType.Union, FillRule.NonZero, tree);
            var parts = new List<PathsD>();
            void Walk(PolyPathD node)
            {
                for (int i = 0; i < node.Count; i++)
                {
                    PolyPathD outer = node[i];
                    var part = new PathsD { outer.Polygon };
                    for (int j = 0; j < outer.Count; j++)
                    {
                        part.Add(outer[j].Polygon);
                        Walk(outer[j]);
                    }
                    parts.Add(part);
                }
            }
            Walk(tree);
            return parts;
        }

        internal override IEnumerable<Point3d> DefiningPoints() => paths.SelectMany(p => p).Select(p => new Point3d(p.x, p.y, 0));

        protected override void Transform(Matrix3d m)
        {
            bool mirrored = m.Apply(Vector3d.XAxis).CrossProduct(m.Apply(Vector3d.YAxis)).Z < 0;
            paths = new PathsD(paths.Select(p =>
            {
                // The Z of each transformed point is dropped, so a transform that tilts the region
                // out of the XY plane flattens it, unlike the library's Region, which can lie in
                // any plane.
                var q = new PathD(p.Select(v => { Point3d t = m.Apply(new Point3d(v.x, v.y, 0)); return new PointD(t.X, t.Y); }));
                if (mirrored) q.Reverse();
                return q;
            }));
        }
    }
}
