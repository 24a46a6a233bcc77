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
    public struct Extents3d
    {
        public Extents3d(Point3d min, Point3d max) { MinPoint = min; MaxPoint = max; }
        public Point3d MinPoint { get; private set; }
        public Point3d MaxPoint { get; private set; }
        public void AddPoint(Point3d p)
        {
            MinPoint = new Point3d(Math.Min(MinPoint.X, p.X), Math.Min(MinPoint.Y, p.Y), Math.Min(MinPoint.Z, p.Z));
            MaxPoint = new Point3d(Math.Max(MaxPoint.X, p.X), Math.Max(MaxPoint.Y, p.Y), Math.Max(MaxPoint.Z, p.Z));
        }
        public void AddExtents(Extents3d e) { AddPoint(e.MinPoint); AddPoint(e.MaxPoint); }
        public override string ToString() => "(" + MinPoint + "," + MaxPoint + ")";
    }

    public abstract class Entity : DBObject
    {
        private string layer;
        private Color color = Color.FromColorIndex(ColorMethod.ByLayer, 256);
        private string linetype = "ByLayer";
        private bool visible = true;

        public string Layer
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
        public ObjectId LayerId
        {
            get => db == null ? ObjectId.Null : ((LayerTable)db.LayerTableId.Obj)[Layer];
            set
            {
                if (!(value.Obj is LayerTableRecord l)) throw new Runtime.Exception(ErrorStatus.InvalidInput);
                AssertWriteEnabled();
                layer = l.Name;
            }
        }
        public Color Color { get => color; set { AssertWriteEnabled(); color = value; } }
        public int ColorIndex { get => color.ColorIndex; set { AssertWriteEnabled(); color = Color.FromColorIndex(ColorMethod.ByAci, (short)value); } }
        public string Linetype { get => linetype; set { AssertWriteEnabled(); linetype = value; } }
        public bool Visible { get => visible; set { AssertWriteEnabled(); visible = value; } }
        public ObjectId BlockId => OwnerId;
        public string BlockName => (OwnerId.Obj as BlockTableRecord)?.Name ?? "";

        /// <summary>Gives the entity the database's current layer when it has none.</summary>
        public void SetDatabaseDefaults() => SetDatabaseDefaults(db ?? HostApplicationServices.WorkingDatabase);
        public void SetDatabaseDefaults(Database database)
        {
            if (layer == null && database != null && database.Clayer.Obj is LayerTableRecord l) layer = l.Name;
        }

        public void SetPropertiesFrom(Entity entity)
        {
            AssertWriteEnabled();
            layer = entity.layer;
            color = entity.color;
            linetype = entity.linetype;
            visible = entity.visible;
        }

        public void TransformBy(Matrix3d transform)
        {
            AssertWriteEnabled();
            Transform(transform);
        }

        protected abstract void Transform(Matrix3d m);

        public Entity GetTransformedCopy(Matrix3d transform)
        {
            var c = (Entity)Clone();
            c.Transform(transform);
            return c;
        }

        /// <summary>The points that define the entity, for its extents and the host's listing.</summary>
        internal abstract IEnumerable<Point3d> DefiningPoints();

        public virtual Extents3d GeometricExtents
        {
            get
            {
                var pts = DefiningPoints().ToList();
                if (pts.Count == 0) throw new Runtime.Exception(ErrorStatus.InvalidInput, "No extents");
                var e = new Extents3d(pts[0], pts[0]);
                foreach (Point3d p in pts) e.AddPoint(p);
                return e;
            }
        }

        public virtual void Explode(DBObjectCollection entitySet) =>
            throw new Runtime.Exception(ErrorStatus.NotApplicable, GetType().Name + " cannot be exploded");

        /// <summary>The entity's grips; registered grip overrules get them first while overruling is on.</summary>
        public void GetGripPoints(GripDataCollection grips, double curViewUnitSize, int gripSize, Vector3d curViewDir, GetGripPointsFlags bitFlags)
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
        public virtual Point3d StartPoint { get => Sample().First(); set => throw new Runtime.Exception(ErrorStatus.NotApplicable); }
        public virtual Point3d EndPoint { get => Sample().Last(); set => throw new Runtime.Exception(ErrorStatus.NotApplicable); }
        public virtual bool Closed { get => false; set => throw new Runtime.Exception(ErrorStatus.NotApplicable); }
        public bool IsPeriodic => false;
        public virtual Vector3d Normal => Vector3d.ZAxis;

        /// <summary>The curve as a chain of points (arcs split into short chords).</summary>
        internal abstract List<Point3d> Sample();

        internal override IEnumerable<Point3d> DefiningPoints() => Sample();

        public virtual double Area
        {
            get
            {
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

        public Point3d GetClosestPointTo(Point3d givenPoint, bool extend)
        {
            var pts = Sample();
            Point3d best = pts[0];
            double bd = double.MaxValue;
            for (int i = 0; i + 1 < pts.Count || (i == 0 && pts.Count == 1); i++)
            {
                Point3d a = pts[i], b = pts.Count == 1 ? pts[0] : pts[i + 1];
                Vector3d ab = b - a;
                double t = ab.Length == 0 ? 0 : Math.Max(0, Math.Min(1, (givenPoint - a).DotProduct(ab) / ab.DotProduct(ab)));
                Point3d c = a + ab * t;
                double d = c.DistanceTo(givenPoint);
                if (d < bd) { bd = d; best = c; }
            }
            return best;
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
        private Vector3d normal = Vector3d.ZAxis;

        public Polyline() { }
        public Polyline(int vertices) { }

        protected override void CopyLists() { vertices = new List<Vertex>(vertices); }

        public int NumberOfVertices => vertices.Count;
        public override bool Closed { get => closed; set { AssertWriteEnabled(); closed = value; } }
        public double Elevation { get => elevation; set { AssertWriteEnabled(); elevation = value; } }
        public override Vector3d Normal => normal;
        public bool HasBulges => vertices.Any(v => v.Bulge != 0);
        public double ConstantWidth
        {
            get => vertices.Count == 0 ? 0 : vertices[0].StartWidth;
            set { AssertWriteEnabled(); vertices = vertices.Select(v => { v.StartWidth = value; v.EndWidth = value; return v; }).ToList(); }
        }

        public void AddVertexAt(int index, Point2d pt, double bulge, double startWidth, double endWidth)
        {
            AssertWriteEnabled();
            if (index < 0 || index > vertices.Count) throw new Runtime.Exception(ErrorStatus.InvalidIndex);
            vertices.Insert(index, new Vertex { Point = pt, Bulge = bulge, StartWidth = startWidth, EndWidth = endWidth });
        }
        public void RemoveVertexAt(int index)
        {
            AssertWriteEnabled();
            Check(index);
            vertices.RemoveAt(index);
        }
        private void Check(int index)
        {
            if (index < 0 || index >= vertices.Count) throw new Runtime.Exception(ErrorStatus.InvalidIndex);
        }
        public Point2d GetPoint2dAt(int index) { Check(index); return vertices[index].Point; }
        public Point3d GetPoint3dAt(int index) { Check(index); return To3d(vertices[index].Point); }
        public void SetPointAt(int index, Point2d pt)
        {
            AssertWriteEnabled(); Check(index);
            Vertex v = vertices[index]; v.Point = pt; vertices[index] = v;
        }
        public double GetBulgeAt(int index) { Check(index); return vertices[index].Bulge; }
        public void SetBulgeAt(int index, double bulge)
        {
            AssertWriteEnabled(); Check(index);
            Vertex v = vertices[index]; v.Bulge = bulge; vertices[index] = v;
        }
        public double GetStartWidthAt(int index) { Check(index); return vertices[index].StartWidth; }
        public double GetEndWidthAt(int index) { Check(index); return vertices[index].EndWidth; }

        private Point3d To3d(Point2d p) => new Point3d(p.X, p.Y, elevation);

        public override Point3d StartPoint => vertices.Count == 0 ? Point3d.Origin : GetPoint3dAt(0);
        public override Point3d EndPoint => vertices.Count == 0 ? Point3d.Origin : (closed ? GetPoint3dAt(0) : GetPoint3dAt(vertices.Count - 1));
        public double Length => SampledLength;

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
                var line = new Line(GetPoint3dAt(i), GetPoint3dAt((i + 1) % n));
                line.SetPropertiesFrom(this);
                entitySet.Add(line);
            }
        }
    }

    public class Line : Curve
    {
        private Point3d start, end;
        public Line() { }
        public Line(Point3d pointer1, Point3d pointer2) { start = pointer1; end = pointer2; }
        public override Point3d StartPoint { get => start; set { AssertWriteEnabled(); start = value; } }
        public override Point3d EndPoint { get => end; set { AssertWriteEnabled(); end = value; } }
        public double Length => start.DistanceTo(end);
        public double Angle => new Vector2d(end.X - start.X, end.Y - start.Y).Angle;
        public Vector3d Delta => end - start;
        internal override List<Point3d> Sample() => new List<Point3d> { start, end };
        protected override void Transform(Matrix3d m) { start = m.Apply(start); end = m.Apply(end); }
    }

    public class Circle : Curve
    {
        private Point3d center;
        private double radius;
        private Vector3d normal = Vector3d.ZAxis;
        public Circle() { }
        public Circle(Point3d center, Vector3d normal, double radius) { this.center = center; this.normal = normal; this.radius = radius; }
        public Point3d Center { get => center; set { AssertWriteEnabled(); center = value; } }
        public double Radius { get => radius; set { AssertWriteEnabled(); radius = value; } }
        public override Vector3d Normal => normal;
        public override bool Closed => true;
        public double Circumference => 2 * Math.PI * radius;
        public override double Area => Math.PI * radius * radius;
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
        private Vector3d normal = Vector3d.ZAxis;
        public Arc() { }
        public Arc(Point3d center, double radius, double startAngle, double endAngle) : this(center, Vector3d.ZAxis, radius, startAngle, endAngle) { }
        public Arc(Point3d center, Vector3d normal, double radius, double startAngle, double endAngle)
        {
            this.center = center; this.normal = normal; this.radius = radius;
            this.startAngle = Norm(startAngle); this.endAngle = Norm(endAngle);
        }
        private static double Norm(double a) { a %= 2 * Math.PI; return a < 0 ? a + 2 * Math.PI : a; }
        public Point3d Center { get => center; set { AssertWriteEnabled(); center = value; } }
        public double Radius { get => radius; set { AssertWriteEnabled(); radius = value; } }
        public double StartAngle { get => startAngle; set { AssertWriteEnabled(); startAngle = Norm(value); } }
        public double EndAngle { get => endAngle; set { AssertWriteEnabled(); endAngle = Norm(value); } }
        public double TotalAngle { get { double t = endAngle - startAngle; return t <= 0 ? t + 2 * Math.PI : t; } }
        public double Length => radius * TotalAngle;
        public override Vector3d Normal => normal;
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

    public enum TextHorizontalMode { TextLeft = 0, TextCenter = 1, TextRight = 2, TextAlign = 3, TextMid = 4, TextFit = 5 }
    public enum TextVerticalMode { TextBase = 0, TextBottom = 1, TextVerticalMid = 2, TextTop = 3 }
    public enum AttachmentPoint { TopLeft = 1, TopCenter = 2, TopRight = 3, MiddleLeft = 4, MiddleCenter = 5, MiddleRight = 6, BottomLeft = 7, BottomCenter = 8, BottomRight = 9 }

    public class DBText : Entity
    {
        private Point3d position, alignmentPoint;
        private string textString = "";
        private double height = 2.5, rotation, widthFactor = 1;
        private TextHorizontalMode horizontalMode;
        private TextVerticalMode verticalMode;

        public Point3d Position { get => position; set { AssertWriteEnabled(); position = value; } }
        public Point3d AlignmentPoint { get => alignmentPoint; set { AssertWriteEnabled(); alignmentPoint = value; } }
        public string TextString { get => textString; set { AssertWriteEnabled(); textString = value ?? ""; } }
        public double Height { get => height; set { AssertWriteEnabled(); height = value; } }
        public double Rotation { get => rotation; set { AssertWriteEnabled(); rotation = value; } }
        public double WidthFactor { get => widthFactor; set { AssertWriteEnabled(); widthFactor = value; } }
        public TextHorizontalMode HorizontalMode { get => horizontalMode; set { AssertWriteEnabled(); horizontalMode = value; } }
        public TextVerticalMode VerticalMode { get => verticalMode; set { AssertWriteEnabled(); verticalMode = value; } }
        public void AdjustAlignment(Database db) { }

        internal override IEnumerable<Point3d> DefiningPoints() => new[] { position };
        protected override void Transform(Matrix3d m)
        {
            Vector3d rot = m.Apply(Vector3d.XAxis);
            position = m.Apply(position);
            alignmentPoint = m.Apply(alignmentPoint);
            height *= m.GetScale();
            rotation += Math.Atan2(rot.Y, rot.X);
        }
    }

    public class MText : Entity
    {
        private Point3d location;
        private string contents = "";
        private double textHeight = 2.5, width, rotation;
        private AttachmentPoint attachment = AttachmentPoint.TopLeft;
        public Point3d Location { get => location; set { AssertWriteEnabled(); location = value; } }
        public string Contents { get => contents; set { AssertWriteEnabled(); contents = value ?? ""; } }
        public string Text => contents.Replace("\\P", "\n");
        public double TextHeight { get => textHeight; set { AssertWriteEnabled(); textHeight = value; } }
        public double Width { get => width; set { AssertWriteEnabled(); width = value; } }
        public double Rotation { get => rotation; set { AssertWriteEnabled(); rotation = value; } }
        public AttachmentPoint Attachment { get => attachment; set { AssertWriteEnabled(); attachment = value; } }
        internal override IEnumerable<Point3d> DefiningPoints() => new[] { location };
        protected override void Transform(Matrix3d m)
        {
            Vector3d rot = m.Apply(Vector3d.XAxis);
            location = m.Apply(location);
            textHeight *= m.GetScale();
            width *= m.GetScale();
            rotation += Math.Atan2(rot.Y, rot.X);
        }
    }

    public class AttributeDefinition : DBText
    {
        private string tag = "", prompt = "";
        private bool constant, invisible;
        public string Tag { get => tag; set { AssertWriteEnabled(); tag = (value ?? "").ToUpperInvariant(); } }
        public string Prompt { get => prompt; set { AssertWriteEnabled(); prompt = value ?? ""; } }
        public bool Constant { get => constant; set { AssertWriteEnabled(); constant = value; } }
        public bool Invisible { get => invisible; set { AssertWriteEnabled(); invisible = value; } }
    }

    public class AttributeReference : DBText
    {
        private string tag = "";
        private bool invisible;
        public string Tag { get => tag; set { AssertWriteEnabled(); tag = (value ?? "").ToUpperInvariant(); } }
        public bool Invisible { get => invisible; set { AssertWriteEnabled(); invisible = value; } }

        /// <summary>Takes tag, text, height and place from the definition, placed by the block's transform.</summary>
        public void SetAttributeFromBlock(AttributeDefinition attDef, Matrix3d blockTransform)
        {
            AssertWriteEnabled();
            tag = attDef.Tag;
            invisible = attDef.Invisible;
            TextString = attDef.TextString;
            Height = attDef.Height;
            Rotation = attDef.Rotation;
            HorizontalMode = attDef.HorizontalMode;
            VerticalMode = attDef.VerticalMode;
            Layer = attDef.Layer;
            Position = attDef.Position;
            AlignmentPoint = attDef.AlignmentPoint;
            Transform(blockTransform);
        }
    }
}
