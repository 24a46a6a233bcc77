/*
 * Lists the calculation methods that can be chosen, each tagged with a Description attribute that
 * holds its display text. Mode is 0 and is labelled as the default. The rest follow in order from
 * 1 to 9, so stored integer values depend on this order.
 */
using System.ComponentModel;
using Jaltazo.Common;

namespace Jaltazo
{
    namespace Common
    {
        namespace Enumerations
        {
            public enum CalculationMethod
            {
                [Description("Mode (default)")]
                Mode = 0,
                [Description("Minimum")]
                Minimum,
                [Description("Maximum")]
                Maximum,
                [Description("Random")]
                Random,
                [Description("Average")]
                Average,
                [Description("StdDev")]
                StdDev,
                [Description("Count")]
                Count,
                [Description("Delta")]
                Delta,
                [Description("Scan Diff")]
                ScanDiff,
                [Description("Scan Overlap")]
                ScanOverlap,
            }
        }
    }
}
