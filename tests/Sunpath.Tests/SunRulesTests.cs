using System;
using Xunit;

namespace Sunpath.Tests
{
    /// <summary>
    /// The time and sun rules of Sunpath: the sun's direction at an hour and back, summer time and
    /// merged equinoxes, solar time, the equinox dates, the shadow factor and the sun time counted
    /// within the scale.
    /// </summary>
    [Collection("Sunpath")]
    public class SunRulesTests
    {
        static Sunpath At(double latitude, double longitude, bool march, int year = 2015, bool merge = false)
        {
            Sunpath env = new Sunpath();
            env.szerokosc_geogr = latitude;
            env.dlugosc_geogr = longitude;
            env.wiosna = march;
            env.mergeEquinox = merge;
            env.TimeEquationYear = year;
            env.UpdateTimeRules();
            return env;
        }

        [Fact]
        public void SunIsSouthAtSolarNoonAndEastAndWestSixHoursFromIt()
        {
            // Warsaw, 20 March 2015, official time (CET): solar noon comes about 16 minutes before
            // 12:00 (the city lies 6° east of the zone meridian, the sun is 7-8 minutes late).
            Sunpath env = At(52.259, 21.02, true);
            double noon = Sunpath.AngleToHour(0, env);
            Assert.InRange(noon, 11.70, 11.78);
            Assert.Equal(noon - 6, env.r_sundialMinHour, 6);
            Assert.Equal(noon + 6, env.r_sundialMaxHour, 6);
            Assert.Equal(-90, Sunpath.HourToAngle(env.r_sundialMinHour, env), 6);
            // afternoon sun is west of south, and the hour comes back from its direction
            Assert.InRange(Sunpath.HourToAngle(15.0, env), 0, 90);
            Assert.Equal(15.0, Sunpath.AngleToHour(Sunpath.HourToAngle(15.0, env), env), 9);
        }

        [Fact]
        public void SeptemberIsInSummerTimeAndMergingTakesTheMean()
        {
            Sunpath march = At(52.259, 21.02, true);
            Sunpath september = At(52.259, 21.02, false);
            Sunpath merged = At(52.259, 21.02, true, merge: true);
            double nMarch = Sunpath.AngleToHour(0, march), nSeptember = Sunpath.AngleToHour(0, september);
            // one hour of summer time, less the equation of time's swing of about a quarter hour
            Assert.InRange(nSeptember - nMarch, 0.70, 0.80);
            Assert.Equal((nMarch + nSeptember) / 2, Sunpath.AngleToHour(0, merged), 9);
        }

        [Fact]
        public void SolarTimeLongitudeGivesLocalSolarTimeInMarch()
        {
            // the palette uses longitude 16.9185 for solar time: noon is then at 12:00
            Sunpath env = At(52.259, 16.9185, true);
            Assert.Equal(12.0, Sunpath.AngleToHour(0, env), 1);
        }

        [Fact]
        public void EquinoxDatesFollowTheYear()
        {
            Sunpath env = At(52.259, 21.02, true, 2015);
            Assert.Equal("20.III", env.TimeEquationDateIII);
            Assert.Equal("23.IX", env.TimeEquationDateIX);
            env.TimeEquationYear = 2023;
            Assert.Equal("20.III", env.TimeEquationDateIII);
            Assert.Equal("23.IX", env.TimeEquationDateIX);
            env.TimeEquationYear = 2024;
            Assert.Equal("22.IX", env.TimeEquationDateIX);
        }

        [Fact]
        public void ShadowFactorIsTheTangentOfTheNoonHeight()
        {
            Assert.Equal(1.0, Sunpath.AngleToSunHeight(45), 9);
            Sunpath env = At(52.259, 21.02, true);
            Assert.Equal(90 - 52.259, Sunpath.SunAltitude(Sunpath.AngleToHour(0, env), env), 6);
        }

        [Fact]
        public void SunTimeCountsWholeHoursWithinTheScale()
        {
            // 6:40-10:20 within the 7-17 scale: 7:00 to 10:00
            Assert.Equal(TimeSpan.FromHours(3), Suntime.CalculateSunTimeSpan(6 + 40 / 60.0, 10 + 20 / 60.0, 7, 17));
            Assert.Equal("04:00 (03:00+01:00)", Suntime.CalculateSunTimeString(7, 10, 15, 16, true, 7, 17));
        }
    }
}
