/*
 * Enums classifying how shapes contain or meet each other, and which side of a plane something
 * lies on.
 */
namespace Jaltazo.Common.Geometry
{
    public enum ContainmentType
    {
        Disjoint,
        Contains,
        Intersects
    }

    public enum PlaneIntersectionType
    {
        Front,
        Back,
        Intersecting,
    }
}
