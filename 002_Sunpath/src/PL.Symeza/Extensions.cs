using System;

namespace PL.Symeza
{
    /// <summary>
    /// Time helpers of the maker's library: hours are kept as a double (7.5 = 07:30) and as the time
    /// of day of a DateTime on day one (year 1), which callers move into a usable year.
    /// </summary>
    public static partial class Extensions
    {
        public enum RoundTo { second, minute, Quarter, HalfHour, hour };

        static long Ticks(RoundTo to)
        {
            switch (to)
            {
                case RoundTo.second: return TimeSpan.TicksPerSecond;
                case RoundTo.minute: return TimeSpan.TicksPerMinute;
                case RoundTo.Quarter: return 15 * TimeSpan.TicksPerMinute;
                case RoundTo.HalfHour: return 30 * TimeSpan.TicksPerMinute;
                default: return TimeSpan.TicksPerHour;
            }
        }

        /// <summary>
        /// Rounds to the nearest whole unit; a time exactly half way goes up.
        /// </summary>
        public static DateTime RoundDateTime(this DateTime dt, RoundTo to)
        {
            long unit = Ticks(to);
            long rounded = (long)Math.Round((double)dt.Ticks / unit, MidpointRounding.AwayFromZero) * unit;
            return new DateTime(rounded, dt.Kind);
        }

        /// <summary>
        /// Hours rounded to the nearest unit, e.g. 7.24 to HalfHour gives 7.0 and 7.26 gives 7.5.
        /// </summary>
        public static double RoundHours(double hours, RoundTo to)
        {
            double unit = (double)Ticks(to) / TimeSpan.TicksPerHour;
            return Math.Round(hours / unit, MidpointRounding.AwayFromZero) * unit;
        }

        /// <summary>
        /// The hour as the time of day of day one: 7.5 gives 0001-01-01 07:30.
        /// </summary>
        public static DateTime HourToDateTime(this double hours)
        {
            return new DateTime((long)(hours * TimeSpan.TicksPerHour));
        }
    }
}
