// Stand-in for the GstarCAD .NET API, namespace Gssoft.Gscad.DatabaseServices: entities (layer,
// colour, transformation, extents, grips) and the curves: polylines with bulges, lines, circles,
// arcs, and texts.
using System;
using System.Collections.Generic;
using System.Linq;
using Gssoft.Gscad.Colors;
using Gssoft.Gscad.Geometry;
using Gssoft.Gscad.Runtime;

namespace Gssoft.Gscad.DatabaseServices
{
    /// <summary>
    /// Gives entities a layer, a colour, a transform and the defining points used for extents and
    /// grips. Curves are reduced to point chains by Sample, which splits circles, arcs and bulged
    /// polyline segments into chords of at most pi/64 radians. Start and end points and area come
    /// from those chains unless a subclass overrides them.
    /// </summary>
    public abstract class Entity : DBObject
    {
        private string layer;
        private Color color = Color.FromColorIndex(ColorMethod.ByLayer, 256);

        internal string Layer
        {
            get => layer ?? "0";
            set
            {
                AssertWriteEnabled();
                if (db != null && !((LayerTable)db.LayerTableId.Obj).Has(value))
                    throw new Runtime.Exception(ErrorStatus.KeyNotFound, "No layer " + value);
                layer = value;
            }
        }
        public Color Color { internal get => color; set { AssertWriteEnabled(); color = value; } }
        public int ColorIndex { internal get => color.ColorIndex; set { AssertWriteEnabled(); color = Color.FromColorIndex(ColorMethod.ByAci, (short)value); } }

        /// <summary>Gives the entity the database's current layer when it has none.</summary>
        internal void SetDatabaseDefaults(Database database)
        {
            // Only the layer is taken from the database here, while the host's SetDatabaseDefaults
            // also sets colour, linetype, lineweight and other properties from the current
            // settings.
            if (layer == null && database != null && database.Clayer.Obj is LayerTableRecord l) layer = l.Name;
        }

        public void SetPropertiesFrom(Entity entity)
        {
            AssertWriteEnabled();
            layer = entity.layer;
            color = entity.color;
        }

        public void TransformBy(Matrix3d transform)
        {
            AssertWriteEnabled();
            Transform(transform);
        }

        protected abstract void Transform(Matrix3d m);

        internal Entity GetTransformedCopy(Matrix3d transform)
        {
            var c = (Entity)Clone();
            c.Transform(transform);
            return c;
        }

        /// <summary>The points that define the entity, for its extents and the host's listing.</summary>
        internal abstract IEnumerable<Point3d> DefiningPoints();

        public virtual void Explode(DBObjectCollection entitySet) =>
            throw new Runtime.Exception(ErrorStatus.NotApplicable, GetType().Name + " cannot be exploded");

        /// <summary>The entity's grips; registered grip overrules get them first while overruling is on.</summary>
        internal void GetGripPoints(GripDataCollection grips, double curViewUnitSize, int gripSize, Vector3d curViewDir, GetGripPointsFlags bitFlags)
        {
            GripOverrule o = Overrule.For<GripOverrule>(this).FirstOrDefault();
            if (o != null) o.GetGripPoints(this, grips, curViewUnitSize, gripSize, curViewDir, bitFlags);
            else AddOwnGripPoints(grips);
        }

        internal virtual void AddOwnGripPoints(GripDataCollection grips)
        {
            foreach (Point3d p in DefiningPoints()) grips.Add(new GripData { GripPoint = p });
        }
    }

    public abstract class Curve : Entity
    {
        public virtual Point3d StartPoint => Sample().First();
        public virtual Point3d EndPoint => Sample().Last();
        public virtual bool Closed { get => false; set => throw new Runtime.Exception(ErrorStatus.NotApplicable, "The curve cannot be closed"); }

        /// <summary>The curve as a chain of points (arcs split into short chords).</summary>
        internal abstract List<Point3d> Sample();

        internal override IEnumerable<Point3d> DefiningPoints() => Sample();

        internal virtual double Area
        {
            get
            {
                // The area is the shoelace sum over the sampled chain, so bulged segments give a
                // chord approximation, where the host computes the exact area.
                var pts = Sample();
                double a = 0;
                for (int i = 0; i < pts.Count; i++)
                {
                    Point3d p = pts[i], q = pts[(i + 1) % pts.Count];
                    a += p.X * q.Y - q.X * p.Y;
                }
                return Math.Abs(a / 2);
            }
        }

        internal double SampledLength
        {
            get
            {
                var pts = Sample();
                double l = 0;
                for (int i = 1; i < pts.Count; i++) l += pts[i].DistanceTo(pts[i - 1]);
                return l;
            }
        }

        internal static List<Point3d> ArcPoints(Point3d center, double radius, double start, double end)
        {
            while (end <= start) end += 2 * Math.PI;
            int n = Math.Max(2, (int)Math.Ceiling((end - start) / (Math.PI / 64)));
            var pts = new List<Point3d>();
            for (int i = 0; i <= n; i++)
            {
                double a = start + (end - start) * i / n;
                pts.Add(new Point3d(center.X + radius * Math.Cos(a), center.Y + radius * Math.Sin(a), center.Z));
            }
            return pts;
        }
    }

    public class Polyline : Curve
    {
        internal struct Vertex
        {
            public Point2d Point;
            public double Bulge, StartWidth, EndWidth;
        }

        private List<Vertex> vertices = new List<Vertex>();
        private bool closed;
        private double elevation;

        public Polyline() { }

        protected override void CopyLists() { vertices = new List<Vertex>(vertices); }

        public int NumberOfVertices => vertices.Count;
        public override bool Closed { get => closed; set { AssertWriteEnabled(); closed = value; } }
        internal double Elevation { get => elevation; set { AssertWriteEnabled(); elevation = value; } }

        public void AddVertexAt(int index, Point2d pt, double bulge, double startWidth, double endWidth)
        {
            AssertWriteEnabled();
            if (index < 0 || index > vertices.Count) throw new Runtime.Exception(ErrorStatus.InvalidIndex);
            vertices.Insert(index, new Vertex { Point = pt, Bulge = bulge, StartWidth = startWidth, EndWidth = endWidth });
        }
        private void Check(int index)
        {
            if (index < 0 || index >= vertices.Count) throw new Runtime.Exception(ErrorStatus.InvalidIndex);
        }
        public Point2d GetPoint2dAt(int index) { Check(index); return vertices[index].Point; }
        internal Point3d GetPoint3dAt(int index) { Check(index); return To3d(vertices[index].Point); }
        internal double GetBulgeAt(int index) { Check(index); return vertices[index].Bulge; }
        public void SetBulgeAt(int index, double bulge)
        {
            AssertWriteEnabled(); Check(index);
            Vertex v = vertices[index]; v.Bulge = bulge; vertices[index] = v;
        }
        internal double GetStartWidthAt(int index) { Check(index); return vertices[index].StartWidth; }
        internal double GetEndWidthAt(int index) { Check(index); return vertices[index].EndWidth; }

        private Point3d To3d(Point2d p) => new Point3d(p.X, p.Y, elevation);

        public override Point3d StartPoint => vertices.Count == 0 ? Point3d.Origin : GetPoint3dAt(0);
        public override Point3d EndPoint => vertices.Count == 0 ? Point3d.Origin : (closed ? GetPoint3dAt(0) : GetPoint3dAt(vertices.Count - 1));
        /// <summary>
        /// The length is the sum of the sampled chords, a little shorter than the host's exact
        /// length on bulged segments.
        /// </summary>
        internal double Length => SampledLength;

        internal override List<Point3d> Sample()
        {
            var pts = new List<Point3d>();
            int n = vertices.Count;
            if (n == 0) return pts;
            int segs = closed ? n : n - 1;
            pts.Add(To3d(vertices[0].Point));
            for (int i = 0; i < segs; i++)
            {
                Point2d a = vertices[i].Point, b = vertices[(i + 1) % n].Point;
                double bulge = vertices[i].Bulge;
                if (bulge != 0 && a.GetDistanceTo(b) > 0)
                {
                    // Arc through a and b with included angle 4·atan(bulge), positive counter-clockwise.
                    double theta = 4 * Math.Atan(bulge);
                    double chord = a.GetDistanceTo(b);
                    double r = chord / (2 * Math.Sin(Math.Abs(theta) / 2));
                    Vector2d ab = b - a;
                    Point2d mid = new Point2d((a.X + b.X) / 2, (a.Y + b.Y) / 2);
                    double h = Math.Sqrt(Math.Max(0, r * r - chord * chord / 4));
                    Vector2d left = new Vector2d(-ab.Y, ab.X).GetNormal();
                    double side = (Math.Abs(theta) < Math.PI) == (theta > 0) ? 1 : -1;
                    Point2d c = mid + left * (h * side);
                    double a0 = Math.Atan2(a.Y - c.Y, a.X - c.X);
                    int steps = Math.Max(2, (int)Math.Ceiling(Math.Abs(theta) / (Math.PI / 64)));
                    for (int k = 1; k <= steps; k++)
                    {
                        double ang = a0 + theta * k / steps;
                        pts.Add(new Point3d(c.X + r * Math.Cos(ang), c.Y + r * Math.Sin(ang), elevation));
                    }
                    pts[pts.Count - 1] = To3d(b);
                }
                else pts.Add(To3d(b));
            }
            return pts;
        }

        internal override IEnumerable<Point3d> DefiningPoints() => vertices.Select(v => To3d(v.Point));

        protected override void Transform(Matrix3d m)
        {
            double scale = m.GetScale();
            bool mirrored = m.Apply(Vector3d.XAxis).CrossProduct(m.Apply(Vector3d.YAxis)).Z < 0;
            vertices = vertices.Select(v =>
            {
                // Only X and Y of each transformed vertex are kept, and this stub has no normal,
                // so a transform out of the XY plane loses the points' Z, unlike the host's
                // polyline, which keeps its Normal.
                Point3d p = m.Apply(To3d(v.Point));
                v.Point = new Point2d(p.X, p.Y);
                v.StartWidth *= scale; v.EndWidth *= scale;
                if (mirrored) v.Bulge = -v.Bulge;
                return v;
            }).ToList();
            if (vertices.Count > 0) elevation = m.Apply(new Point3d(0, 0, elevation)).Z;
        }

        public override void Explode(DBObjectCollection entitySet)
        {
            int n = vertices.Count;
            int segs = closed ? n : n - 1;
            for (int i = 0; i < segs; i++)
            {
                // Every segment becomes a Line, bulged ones too, where the host's Explode gives
                // arcs for bulged segments.
                var line = new Line(GetPoint3dAt(i), GetPoint3dAt((i + 1) % n));
                line.SetPropertiesFrom(this);
                entitySet.Add(line);
            }
        }
    }

    /// <summary>A line (the edges of an exploded region or polyline, and lines of block definitions).</summary>
    internal class Line : Curve
    {
        private Point3d start, end;
        /// <summary>
        /// The constructor and the class are internal here, while the host's Line and its two-point
        /// constructor are public.
        /// </summary>
        internal Line(Point3d pointer1, Point3d pointer2) { start = pointer1; end = pointer2; }
        public override Point3d StartPoint => start;
        public override Point3d EndPoint => end;
        internal override List<Point3d> Sample() => new List<Point3d> { start, end };
        protected override void Transform(Matrix3d m) { start = m.Apply(start); end = m.Apply(end); }
    }

    /// <summary>A circle (in block definitions).</summary>
    internal class Circle : Curve
    {
        private Point3d center;
        private double radius;
        internal Circle(Point3d center, double radius) { this.center = center; this.radius = radius; }
        internal Point3d Center => center;
        internal double Radius => radius;
        public override bool Closed => true;
        internal override double Area => Math.PI * radius * radius;
        internal override List<Point3d> Sample()
        {
            var pts = ArcPoints(center, radius, 0, 2 * Math.PI);
            pts.RemoveAt(pts.Count - 1);
            return pts;
        }
        public override Point3d StartPoint => new Point3d(center.X + radius, center.Y, center.Z);
        public override Point3d EndPoint => StartPoint;
        internal override IEnumerable<Point3d> DefiningPoints() => new[] { center, new Point3d(center.X - radius, center.Y - radius, center.Z), new Point3d(center.X + radius, center.Y + radius, center.Z) };
        protected override void Transform(Matrix3d m) { center = m.Apply(center); radius *= m.GetScale(); }
    }

    public class Arc : Curve
    {
        private Point3d center;
        private double radius, startAngle, endAngle;
        internal Arc(Point3d center, double radius, double startAngle, double endAngle)
        {
            this.center = center; this.radius = radius;
            this.startAngle = Norm(startAngle); this.endAngle = Norm(endAngle);
        }
        private static double Norm(double a) { a %= 2 * Math.PI; return a < 0 ? a + 2 * Math.PI : a; }
        internal Point3d Center => center;
        internal double Radius => radius;
        public double StartAngle => startAngle;
        public double EndAngle => endAngle;
        private double TotalAngle { get { double t = endAngle - startAngle; return t <= 0 ? t + 2 * Math.PI : t; } }
        public override Point3d StartPoint => new Point3d(center.X + radius * Math.Cos(startAngle), center.Y + radius * Math.Sin(startAngle), center.Z);
        public override Point3d EndPoint => new Point3d(center.X + radius * Math.Cos(endAngle), center.Y + radius * Math.Sin(endAngle), center.Z);
        internal override List<Point3d> Sample() => ArcPoints(center, radius, startAngle, startAngle + TotalAngle);
        protected override void Transform(Matrix3d m)
        {
            Vector3d rot = m.Apply(Vector3d.XAxis);
            double da = Math.Atan2(rot.Y, rot.X);
            center = m.Apply(center); radius *= m.GetScale();
            startAngle = Norm(startAngle + da); endAngle = Norm(endAngle + da);
        }
    }

    public class DBText : Entity
    {
        private Point3d position;
        private string textString = "";
        private double height = 2.5, rotation;

        internal DBText() { }
        internal Point3d Position { get => position; set { AssertWriteEnabled(); position = value; } }
        public string TextString { get => textString; set { AssertWriteEnabled(); textString = value ?? ""; } }
        internal double Height { get => height; set { AssertWriteEnabled(); height = value; } }
        internal double Rotation { get => rotation; set { AssertWriteEnabled(); rotation = value; } }

        internal override IEnumerable<Point3d> DefiningPoints() => new[] { position };
        protected override void Transform(Matrix3d m)
        {
            Vector3d rot = m.Apply(Vector3d.XAxis);
            position = m.Apply(position);
            height *= m.GetScale();
            rotation += Math.Atan2(rot.Y, rot.X);
        }
    }

    public class AttributeDefinition : DBText
    {
        private string tag = "", prompt = "";
        private bool constant, invisible;
        internal AttributeDefinition() { }
        internal string Tag { get => tag; set { AssertWriteEnabled(); tag = (value ?? "").ToUpperInvariant(); } }
        internal string Prompt { get => prompt; set { AssertWriteEnabled(); prompt = value ?? ""; } }
        public bool Constant { get => constant; internal set { AssertWriteEnabled(); constant = value; } }
        internal bool Invisible { get => invisible; set { AssertWriteEnabled(); invisible = value; } }
    }

    public class AttributeReference : DBText
    {
        private string tag = "";
        private bool invisible;
        public AttributeReference() { }
        public string Tag { get => tag; internal set { AssertWriteEnabled(); tag = (value ?? "").ToUpperInvariant(); } }
        internal bool Invisible { get => invisible; set { AssertWriteEnabled(); invisible = value; } }

        /// <summary>Takes tag, text, height and place from the definition, placed by the block's transform.</summary>
        public void SetAttributeFromBlock(AttributeDefinition attDef, Matrix3d blockTransform)
        {
            AssertWriteEnabled();
            tag = attDef.Tag;
            invisible = attDef.Invisible;
            TextString = attDef.TextString;
            Height = attDef.Height;
            Rotation = attDef.Rotation;
            Layer = attDef.Layer;
            Position = attDef.Position;
            Transform(blockTransform);
        }
    }
}
