namespace Jaltazo.Common.Geometry
{
    /// <summary>
    /// A point in model space.
    /// </summary>
    public struct Point3d
    {
        public double X;
        public double Y;
        public double Z;
    }
}
