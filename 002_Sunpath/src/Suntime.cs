/*
 * Turns one or two visible periods, given as fractional hours, into a sun duration.
 * CalculateSunTimeSpan clamps each period to the min and max hour and rounds its ends. The other
 * two methods add the spans and return them either as a DateTime whose time of day holds the total
 * or as HH:mm text.
 */
using System;
using PL.Symeza;
using Sunpath.Properties;

namespace Sunpath
{
    internal class Suntime
    {
        internal static DateTime CalculateSunTime(double hour_start1, double hour_end1, double hour_start2, double hour_end2, bool second_time, double min_hour, double max_hour)
        {
            TimeSpan TimeVisibleFirst = CalculateSunTimeSpan(hour_start1, hour_end1, min_hour, max_hour);
            TimeSpan TimeVisibleSecond = second_time ? CalculateSunTimeSpan(hour_start2, hour_end2, min_hour, max_hour) : TimeSpan.Zero;
            TimeSpan SumSunTime = TimeVisibleFirst.Add(TimeVisibleSecond);

            // The base is midnight of a fixed day and the total is read as a time of day, so 24
            // hours or more roll into the next day.
            DateTime Time = DateTime.MinValue;
            Time = Time.AddYears(2012); // żeby było jakiś rozsądny wake up day

            return Time.Add(SumSunTime);
        }

        internal static string CalculateSunTimeString(double hour_start1, double hour_end1, double hour_start2, double hour_end2, bool second_time, double min_hour, double max_hour)
        {
            TimeSpan TimeVisibleFirst = CalculateSunTimeSpan(hour_start1, hour_end1, min_hour, max_hour);
            TimeSpan TimeVisibleSecond = second_time ? CalculateSunTimeSpan(hour_start2, hour_end2, min_hour, max_hour) : TimeSpan.Zero;
            TimeSpan SumSunTime = TimeVisibleFirst.Add(TimeVisibleSecond);
            DateTime tv_first, tv_second, tv_sum;

            DateTime Time = DateTime.MinValue;
            Time = Time.AddYears(2012); // żeby było jakiś rozsądny wake up day
            tv_first = Time.Add(TimeVisibleFirst);

            Time = DateTime.MinValue;
            Time = Time.AddYears(2012); // żeby było jakiś rozsądny wake up day
            tv_second = Time.Add(TimeVisibleSecond);

            Time = DateTime.MinValue;
            Time = Time.AddYears(2012); // żeby było jakiś rozsądny wake up day
            tv_sum = Time.Add(SumSunTime);

            string s = "";
            // Adding 30 seconds before formatting as HH:mm rounds to the nearest minute, e.g.
            // 2:29:45 shows as 02:30; spans of 3:00 and 2:30 print as "05:30 (03:00+02:30)".
            if (second_time)
                s = $"{tv_sum.AddSeconds(30):HH:mm} ({tv_first.AddSeconds(30):HH:mm}+{tv_second.AddSeconds(30):HH:mm})";
            else
                s = $"{tv_first.AddSeconds(30):HH:mm}";

            return s;
        }

        internal static TimeSpan CalculateSunTimeSpan(double hour_start, double hour_end, double min_hour, double max_hour)
        {
            // The start is raised to min_hour and the end lowered to max_hour; hours then become
            // ticks counted from DateTime.MinValue, e.g. 7.5 gives 07:30 on the first day.
            if (hour_start < min_hour)
                hour_start = min_hour;
            if (hour_end > max_hour)
                hour_end = max_hour;

            DateTime TimeStart = new DateTime((long) (hour_start * 60 * 60) * TimeSpan.TicksPerSecond);
            DateTime TimeEnd = new DateTime((long) (hour_end * 60 * 60) * TimeSpan.TicksPerSecond);

            TimeStart = TimeStart.RoundDateTime(Extensions.RoundTo.hour);
            TimeSpan TimeVisible = TimeEnd.RoundDateTime(Extensions.RoundTo.hour) - TimeStart;

            // An end earlier than the start after clamping yields zero rather than a negative
            // span.
            if (TimeVisible < TimeSpan.Zero)
                return TimeSpan.Zero;
            return TimeVisible;
        }
    }
}
