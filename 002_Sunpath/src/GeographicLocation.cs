/*
 * Keeps one shared, name-sorted table of named places with their latitude and longitude, filled
 * with eight default cities the first time the type is used. Entries are keyed by City, so
 * renaming an instance after it is stored leaves the old key in place. AddOrUpdate replaces an
 * entry with the same name. AddUnique renames the incoming entry until its name is free.
 * FindByLonLat scans the table for an exact coordinate match.
 */
using System;
using System.Collections.Generic;
using PL.Symeza;

namespace Sunpath
{
    class GeographicLocation
    {
        /// <summary>
        /// Uses the default string comparer, so keys enumerate in culture-aware alphabetical order.
        /// </summary>
        internal static SortedDictionary<string, GeographicLocation> Cities;
        internal string City { get; set; }
        internal double Latitude { get; set; }
        internal double Longitude { get; set; }
        internal bool ReadOnly { get; set; }

        /// <summary>
        /// Longitude comes before latitude in both constructors. Coordinates are rounded to four
        /// decimals, which is about 11 m of latitude. This overload always marks the entry
        /// read-only.
        /// </summary>
        internal GeographicLocation(string city, double lon, double lat)
        {
            this.City = city;
            this.Latitude = Math.Round(lat, 4);
            this.Longitude = Math.Round(lon, 4);
            ReadOnly = true;
        }

        internal GeographicLocation(string city, double lon, double lat, bool readOnly)
        {
            this.City = city;
            this.Latitude = Math.Round(lat, 4);
            this.Longitude = Math.Round(lon, 4);
            ReadOnly = readOnly;
        }
        /// <summary>
        /// Hemisphere letters replace the sign, and zero counts as N or E. For example, latitude
        /// 54.36 and longitude 18.639 print as "Gdańsk, 54.3600 N, 18.6390 E".
        /// </summary>
        public override string ToString()
        {
            string res = String.Format("{0}, {1:0.0000} {2}, {3:0.0000} {4}", this.City,
                Math.Abs(Latitude), this.Latitude >= 0 ? "N" : "S",
                Math.Abs(Longitude), this.Longitude >= 0 ? "E" : "W");
            return res;
        }


        internal static void AddOrUpdate(GeographicLocation loc)
        {
            if (Cities.ContainsKey(loc.City))
            {
                Cities[loc.City] = loc;
            }
            else
            {
                Cities.Add(loc.City, loc);
            }
        }

        /// <summary>
        /// Appends 1, 2, ... to the name until it is unused. Adding "Lublin" when "Lublin" and
        /// "Lublin1" exist stores it as "Lublin2". The caller's object has its City changed.
        /// </summary>
        internal static void AddUnique (GeographicLocation loc)
        {
            int i = 1;
            string unique_name = loc.City;
            while (Cities.ContainsKey(unique_name))
            {
                unique_name = loc.City + i.ToString();
                i++;
            }
            loc.City = unique_name;
            GeographicLocation.Cities.Add(loc.City, loc);
        }

        /// <summary>
        /// Compares doubles exactly, so it matches only values that were rounded to four decimals
        /// like the stored ones. Returns the alphabetically first match, or null when nothing
        /// matches.
        /// </summary>
        internal static GeographicLocation FindByLonLat(double lon, double lat)
        {
            GeographicLocation loc = null;
            foreach (string key in Cities.Keys)
            {
                GeographicLocation l = Cities[key];
                if (l.Longitude == lon && l.Latitude == lat)
                {
                    loc = l;
                    break;
                }
            }
            return loc;
        }

        static GeographicLocation()
        {
            Cities = new SortedDictionary<string, GeographicLocation>();
            AddDefaultCities();
        }

        internal static void Remove(GeographicLocation loc)
        {
            if (Cities.ContainsKey(loc.City))
            {
                Cities.Remove(loc.City);
            }
        }

        /// <summary>
        /// Goes through AddOrUpdate, so calling it again resets these names to their default
        /// coordinates without duplicating them. Other entries are left untouched.
        /// </summary>
        internal static void AddDefaultCities()
        {
            GeographicLocation.AddOrUpdate(new GeographicLocation("Gdańsk", 18.639, 54.360));
            GeographicLocation.AddOrUpdate(new GeographicLocation("Kraków", 19.959, 50.060));
            GeographicLocation.AddOrUpdate(new GeographicLocation("Lublin", 22.5703, 51.2481));
            GeographicLocation.AddOrUpdate(new GeographicLocation("Przemyśl", 22.78, 49.79));
            GeographicLocation.AddOrUpdate(new GeographicLocation("Suwałki", 22.94, 54.109));
            GeographicLocation.AddOrUpdate(new GeographicLocation("Szczecin", 14.529, 53.43));
            GeographicLocation.AddOrUpdate(new GeographicLocation("Warszawa", 21.02, 52.259));
            GeographicLocation.AddOrUpdate(new GeographicLocation("Wrocław", 17.03, 51.110));
        }
    }
}
