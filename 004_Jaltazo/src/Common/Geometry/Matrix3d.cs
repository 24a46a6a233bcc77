using System;

namespace Jaltazo.Common.Geometry
{
    /// <summary>
    /// A 3 by 3 matrix in double precision, stored row by row; it acts on column vectors.
    /// </summary>
    public struct Matrix3d
    {
        private readonly double[,] m;

        private Matrix3d(double[,] values)
        {
            m = values;
        }

        /// <summary>
        /// Right-handed rotation by angle radians about axis (counter-clockwise when the axis
        /// points at the viewer). The axis need not be unit length. Example: a quarter turn about
        /// (0, 0, 1) takes (1, 0, 0) to (0, 1, 0).
        /// </summary>
        public static Matrix3d RotationMatrix(Vector3d axis, double angle)
        {
            axis.Normalize();
            double x = axis.X, y = axis.Y, z = axis.Z;
            double c = Math.Cos(angle), s = Math.Sin(angle), t = 1 - c;
            return new Matrix3d(new double[,]
            {
                { t * x * x + c,     t * x * y - s * z, t * x * z + s * y },
                { t * x * y + s * z, t * y * y + c,     t * y * z - s * x },
                { t * x * z - s * y, t * y * z + s * x, t * z * z + c     },
            });
        }

        internal Vector3d Transform(Vector3d v)
        {
            return new Vector3d(
                m[0, 0] * v.X + m[0, 1] * v.Y + m[0, 2] * v.Z,
                m[1, 0] * v.X + m[1, 1] * v.Y + m[1, 2] * v.Z,
                m[2, 0] * v.X + m[2, 1] * v.Y + m[2, 2] * v.Z);
        }
    }
}
