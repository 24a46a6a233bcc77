/*
 * Lists the ways points can be colored, numbered from 0 for BW up to 4 for DataClass.
 */
using Jaltazo.Common.Coloring;

namespace Jaltazo
{
    namespace Common
    {
        namespace Enumerations
        {
            public enum ColoringType
            {
                BW = 0,
                Intensity,
                Plane,
                Source,
                DataClass,
            }
        }
    }
}
