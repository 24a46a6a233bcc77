/*
 * Wraps region Boolean operations so that each one runs only when both regions are non-null and
 * changes the first region in place. Union also covers an empty first region by taking a copy of
 * the second.
 */
namespace Sunpath
{
    using Gssoft.Gscad.DatabaseServices;
    using Gssoft.Gscad.Geometry;
    using GE = Gssoft.Gscad.Geometry;
    using GEN = Gssoft.Gscad.Runtime;

    /// <summary>
    /// Operacje logiczne na regionach.
    /// </summary>
    internal class Add
    {
        public static Tolerance tolerance = new(0.00001, 0.00001);

        /// <summary>
        /// When either region is null, nothing is done and main keeps its current shape.
        /// </summary>
        internal static void ForceBoolIntersect(ref Region main, ref Region arg)
        {
            if (!main.IsNull && !arg.IsNull)
            {
                main.BooleanOperation(BooleanOperationType.BoolIntersect, arg);
            }
        }

        internal static void ForceBoolSubtract(ref Region main, ref Region arg)
        {
            if (!main.IsNull && !arg.IsNull)
            {
                main.BooleanOperation(BooleanOperationType.BoolSubtract, arg);
            }
        }

        internal static void ForceBoolUnite(ref Region main, ref Region arg)
        {
            if (!main.IsNull && !arg.IsNull)
            {
                main.BooleanOperation(BooleanOperationType.BoolUnite, arg);
            }
            else
            {
                // If arg is null but main is not, main is left as it was.
                if (main.IsNull)
                {
                    // main is passed by ref, so the caller's variable now holds a clone and later
                    // operations on it leave arg itself unchanged.
                    main = arg.Clone() as Region;
                }
            }
        }
    }
}
