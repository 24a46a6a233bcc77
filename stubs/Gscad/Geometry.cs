// Stand-in for the GstarCAD .NET API, namespace Gssoft.Gscad.Geometry: points, vectors, the 4x4
// transformation matrix, planes and tolerances, with the operations the plug-in uses (the rest
// internal, for the stand-in's own work).
using System;

namespace Gssoft.Gscad.Geometry
{
    public struct Tolerance
    {
        public Tolerance(double equalVector, double equalPoint)
        {
            EqualVector = equalVector;
            EqualPoint = equalPoint;
        }
        internal double EqualVector { get; }
        internal double EqualPoint { get; }
        internal static Tolerance Global => new Tolerance(1e-10, 1e-10);
    }

    public struct Point2d
    {
        public Point2d(double x, double y) { X = x; Y = y; }
        public double X { get; }
        public double Y { get; }
        public double GetDistanceTo(Point2d p) => Math.Sqrt((p.X - X) * (p.X - X) + (p.Y - Y) * (p.Y - Y));
        public static Point2d operator +(Point2d p, Vector2d v) => new Point2d(p.X + v.X, p.Y + v.Y);
        public static Vector2d operator -(Point2d a, Point2d b) => new Vector2d(a.X - b.X, a.Y - b.Y);
        public override string ToString() => "(" + Fmt.D(X) + "," + Fmt.D(Y) + ")";
    }

    public struct Vector2d
    {
        public Vector2d(double x, double y) { X = x; Y = y; }
        public double X { get; }
        public double Y { get; }
        public double Length => Math.Sqrt(X * X + Y * Y);
        internal Vector2d GetNormal() { double l = Length; return l == 0 ? this : new Vector2d(X / l, Y / l); }
        public static Vector2d operator *(Vector2d v, double s) => new Vector2d(v.X * s, v.Y * s);
        public override string ToString() => "(" + Fmt.D(X) + "," + Fmt.D(Y) + ")";
    }

    public struct Point3d
    {
        public Point3d(double x, double y, double z) { X = x; Y = y; Z = z; }
        public double X { get; }
        public double Y { get; }
        internal double Z { get; }
        public static Point3d Origin => new Point3d(0, 0, 0);
        public Point2d Convert2d(Plane plane) => plane.ToPlane(this);
        public Point3d TransformBy(Matrix3d m) => m.Apply(this);
        internal double DistanceTo(Point3d p) => Sub(p, this).Length;
        internal Vector3d GetAsVector() => new Vector3d(X, Y, Z);
        internal bool IsEqualTo(Point3d p, Tolerance t) => DistanceTo(p) <= t.EqualPoint;
        internal static Vector3d Sub(Point3d a, Point3d b) => new Vector3d(a.X - b.X, a.Y - b.Y, a.Z - b.Z);
        internal static Point3d Add(Point3d p, Vector3d v) => new Point3d(p.X + v.X, p.Y + v.Y, p.Z + v.Z);
        /// <summary>Equal within the global tolerance (1e-10), as the host compares points.</summary>
        public static bool operator ==(Point3d a, Point3d b) => a.IsEqualTo(b, Tolerance.Global);
        public static bool operator !=(Point3d a, Point3d b) => !a.IsEqualTo(b, Tolerance.Global);
        public static Point3d operator +(Point3d p, Vector3d v) => Add(p, v);
        public static Vector3d operator -(Point3d a, Point3d b) => Sub(a, b);
        public override bool Equals(object obj) => obj is Point3d p && p == this;
        /// <summary>
        /// Every point hashes to 0 in this stub, so points equal within tolerance always share a
        /// bucket but hashed collections of points fall back to linear search; the host's Point3d
        /// gives a hash that varies with the point.
        /// </summary>
        public override int GetHashCode() => 0;
        public override string ToString() => "(" + Fmt.D(X) + "," + Fmt.D(Y) + "," + Fmt.D(Z) + ")";
    }

    public struct Vector3d
    {
        public Vector3d(double x, double y, double z) { X = x; Y = y; Z = z; }
        public double X { get; }
        public double Y { get; }
        internal double Z { get; }
        public static Vector3d XAxis => new Vector3d(1, 0, 0);
        internal static Vector3d YAxis => new Vector3d(0, 1, 0);
        public static Vector3d ZAxis => new Vector3d(0, 0, 1);
        public double Length => Math.Sqrt(X * X + Y * Y + Z * Z);
        public Vector3d TransformBy(Matrix3d m) => m.Apply(this);
        internal Vector3d GetNormal() { double l = Length; return l == 0 ? this : Scale(1 / l); }
        internal double DotProduct(Vector3d v) => X * v.X + Y * v.Y + Z * v.Z;
        internal Vector3d CrossProduct(Vector3d v) => new Vector3d(Y * v.Z - Z * v.Y, Z * v.X - X * v.Z, X * v.Y - Y * v.X);
        internal Vector3d Scale(double s) => new Vector3d(X * s, Y * s, Z * s);
        internal Vector3d Negate() => new Vector3d(-X, -Y, -Z);
        internal Vector3d Plus(Vector3d v) => new Vector3d(X + v.X, Y + v.Y, Z + v.Z);
        public static Vector3d operator *(Vector3d v, double s) => v.Scale(s);
        public override string ToString() => "(" + Fmt.D(X) + "," + Fmt.D(Y) + "," + Fmt.D(Z) + ")";
    }

    public struct Scale3d
    {
        public Scale3d(double s) { X = s; Y = s; Z = s; }
        internal Scale3d(double x, double y, double z) { X = x; Y = y; Z = z; }
        public double X { get; }
        internal double Y { get; }
        internal double Z { get; }
    }

    /// <summary>
    /// A plane given by a point and a normal; its X axis is the arbitrary axis of the normal
    /// (world X for a plane with the Z normal).
    /// </summary>
    public class Plane : IDisposable
    {
        public Plane(Point3d origin, Vector3d normal)
        {
            PointOnPlane = origin;
            Normal = normal.GetNormal();
            // The arbitrary axis rule.
            Vector3d ax = (Math.Abs(Normal.X) < 1.0 / 64 && Math.Abs(Normal.Y) < 1.0 / 64)
                ? Vector3d.YAxis.CrossProduct(Normal) : Vector3d.ZAxis.CrossProduct(Normal);
            XDir = ax.GetNormal();
            YDir = Normal.CrossProduct(XDir).GetNormal();
        }
        internal Point3d PointOnPlane { get; }
        internal Vector3d Normal { get; }
        internal Vector3d XDir { get; }
        internal Vector3d YDir { get; }

        internal Point2d ToPlane(Point3d p)
        {
            Vector3d v = Point3d.Sub(p, PointOnPlane);
            return new Point2d(v.DotProduct(XDir), v.DotProduct(YDir));
        }
        /// <summary>
        /// Disposing does nothing in this stub, which holds no native object; the host's Plane is a
        /// disposable wrapper whose Dispose releases its native plane.
        /// </summary>
        void IDisposable.Dispose() { }
    }

    /// <summary>4x4 affine transformation, row-major, applied to column vectors.</summary>
    public struct Matrix3d
    {
        private readonly double[] m;
        private Matrix3d(double[] v) { m = v; }
        private double[] M => m ?? new double[] { 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1 };
        internal static Matrix3d Identity => new Matrix3d(new double[] { 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1 });

        internal static Matrix3d Displacement(Vector3d v) =>
            new Matrix3d(new double[] { 1, 0, 0, v.X, 0, 1, 0, v.Y, 0, 0, 1, v.Z, 0, 0, 0, 1 });

        public static Matrix3d Scaling(double s, Point3d center) =>
            new Matrix3d(new double[] { s, 0, 0, center.X * (1 - s), 0, s, 0, center.Y * (1 - s), 0, 0, s, center.Z * (1 - s), 0, 0, 0, 1 });

        internal static Matrix3d Scaling(Scale3d s) =>
            new Matrix3d(new double[] { s.X, 0, 0, 0, 0, s.Y, 0, 0, 0, 0, s.Z, 0, 0, 0, 0, 1 });

        public static Matrix3d Rotation(double angle, Vector3d axis, Point3d center)
        {
            Vector3d a = axis.GetNormal();
            double c = Math.Cos(angle), s = Math.Sin(angle), t = 1 - c;
            double x = a.X, y = a.Y, z = a.Z;
            var r = new Matrix3d(new double[] {
                t*x*x + c,   t*x*y - s*z, t*x*z + s*y, 0,
                t*x*y + s*z, t*y*y + c,   t*y*z - s*x, 0,
                t*x*z - s*y, t*y*z + s*x, t*z*z + c,   0,
                0, 0, 0, 1 });
            return Multiply(Multiply(Displacement(center.GetAsVector()), r), Displacement(center.GetAsVector().Negate()));
        }

        /// <summary>Maps plane coordinates (x, y, 0) to world coordinates.</summary>
        public static Matrix3d PlaneToWorld(Plane plane)
        {
            Point3d o = plane.PointOnPlane;
            Vector3d x = plane.XDir, y = plane.YDir, z = plane.Normal;
            return new Matrix3d(new double[] { x.X, y.X, z.X, o.X, x.Y, y.Y, z.Y, o.Y, x.Z, y.Z, z.Z, o.Z, 0, 0, 0, 1 });
        }

        internal static Matrix3d Multiply(Matrix3d a, Matrix3d b)
        {
            double[] x = a.M, y = b.M, r = new double[16];
            for (int i = 0; i < 4; i++)
                for (int j = 0; j < 4; j++)
                {
                    double s = 0;
                    for (int k = 0; k < 4; k++) s += x[i * 4 + k] * y[k * 4 + j];
                    r[i * 4 + j] = s;
                }
            return new Matrix3d(r);
        }

        /// <summary>Uniform scale factor of the transformation (length of the image of a unit X vector).</summary>
        internal double GetScale() => Apply(Vector3d.XAxis).Length;

        internal Point3d Apply(Point3d p)
        {
            double[] a = M;
            return new Point3d(a[0] * p.X + a[1] * p.Y + a[2] * p.Z + a[3],
                               a[4] * p.X + a[5] * p.Y + a[6] * p.Z + a[7],
                               a[8] * p.X + a[9] * p.Y + a[10] * p.Z + a[11]);
        }
        internal Vector3d Apply(Vector3d p)
        {
            double[] a = M;
            return new Vector3d(a[0] * p.X + a[1] * p.Y + a[2] * p.Z,
                                a[4] * p.X + a[5] * p.Y + a[6] * p.Z,
                                a[8] * p.X + a[9] * p.Y + a[10] * p.Z);
        }
    }

    internal static class Fmt
    {
        internal static string D(double d) => d.ToString("0.######", System.Globalization.CultureInfo.InvariantCulture);
    }
}
