using System;

namespace Jaltazo.Common.Geometry
{
    /// <summary>
    /// A free vector in double precision. Normalize changes the vector in place; Rotate and the
    /// operators return a new one.
    /// </summary>
    public struct Vector3d
    {
        public double X;
        public double Y;
        public double Z;

        public Vector3d(double x, double y, double z)
        {
            X = x;
            Y = y;
            Z = z;
        }

        /// <summary>
        /// Euclidean length.
        /// </summary>
        public double Norm { get => Math.Sqrt(X * X + Y * Y + Z * Z); }

        /// <summary>
        /// Scales to length 1. A zero vector stays zero.
        /// </summary>
        public void Normalize()
        {
            double n = Norm;
            if (n == 0d)
                return;
            X /= n;
            Y /= n;
            Z /= n;
        }

        /// <summary>
        /// Returns m * this, the vector taken as a column.
        /// </summary>
        public Vector3d Rotate(Matrix3d m)
        {
            return m.Transform(this);
        }

        /// <summary>
        /// Angle in radians from this vector to v, in 0..2π, counted counter-clockwise about
        /// reference: when reference points against this × v the angle is 2π minus the plain
        /// angle. Example: from (-1, 0, 0) to (0, 1, 0) about (0, 0, 1) gives 3π/2.
        /// </summary>
        public double AngleTo(Vector3d v, Vector3d reference)
        {
            Vector3d c = Cross(this, v);
            double angle = Math.Atan2(c.Norm, Dot(this, v));
            if (Dot(reference, c) < 0d)
                angle = 2 * Math.PI - angle;
            return angle;
        }

        private static double Dot(Vector3d a, Vector3d b)
        {
            return a.X * b.X + a.Y * b.Y + a.Z * b.Z;
        }

        private static Vector3d Cross(Vector3d a, Vector3d b)
        {
            return new Vector3d(a.Y * b.Z - a.Z * b.Y, a.Z * b.X - a.X * b.Z, a.X * b.Y - a.Y * b.X);
        }

        public static Vector3d operator *(Vector3d v, double d)
        {
            return new Vector3d(v.X * d, v.Y * d, v.Z * d);
        }
    }
}
