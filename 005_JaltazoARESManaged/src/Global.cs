/*
 * Holds a single process-wide 3D point in one static field.
 */
using Jaltazo.Common.Geometry;

namespace Jaltazo.ARES.Managed
{
    public static class Global
    {
        public static Point3d MoveSliceCenter;
    }
}
