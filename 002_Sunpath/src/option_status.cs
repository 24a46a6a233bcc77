/*
 * Three states: empty, a single value, or values that vary.
 */
using Gssoft.Gscad.Colors;
using Gssoft.Gscad.DatabaseServices;
using Sunpath.Occultation;

namespace Sunpath
{
    public enum option_status { empty, value, varies };
}
