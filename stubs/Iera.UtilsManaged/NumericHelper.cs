// Stand-in for Iera.UtilsManaged.NumericHelper: number formats independent of the user's culture.
using System.Globalization;

namespace Iera.UtilsManaged
{
    public static class NumericHelper
    {
        /// <summary>Invariant number format: '.' as the decimal separator, no group separator.</summary>
        public static readonly NumberFormatInfo NumberFormatInfoDecimalSeparatorPoint = CreatePointFormat();

        static NumberFormatInfo CreatePointFormat()
        {
            var nfi = (NumberFormatInfo)CultureInfo.InvariantCulture.NumberFormat.Clone();
            nfi.NumberDecimalSeparator = ".";
            nfi.NumberGroupSeparator = "";
            return NumberFormatInfo.ReadOnly(nfi);
        }
    }
}
