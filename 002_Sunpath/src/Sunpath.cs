using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using Gssoft.Gscad.ApplicationServices;
using Gssoft.Gscad.DatabaseServices;
using Gssoft.Gscad.EditorInput;
using PL.Symeza;
using Application = Gssoft.Gscad.ApplicationServices.Core.Application;

namespace Sunpath
{
    /// <summary>
    /// The plug-in's core for one drawing: the location, the date and time system, the rules that
    /// turn an hour into the sun's direction on the ruler and back, scale and units, and the state of
    /// the selected blocks that the palette shows and edits. The block commands are in
    /// Sunpath.Blocks.cs, the shadow commands in Sunpath.Shadows.cs.
    /// </summary>
    internal partial class Sunpath
    {
        /// <summary>
        /// The sun ruler (dynamic block).
        /// </summary>
        internal const string BLOCK_NAME = "LSSunpath";
        /// <summary>
        /// The occultation block.
        /// </summary>
        internal const string SHADING_BLOCK_NAME = "LSShading";

        const string ENVIRONMENT_KEY = "SUNPATH_ENVIRONMENT";
        const string LOCATIONS_SECTION = "Locations";

        /// <summary>
        /// The palette, set when it is first shown.
        /// </summary>
        internal static SunpathControl Control;

        // location
        internal GeographicLocation city;
        internal double szerokosc_geogr;
        internal double dlugosc_geogr;

        // date and time system
        internal bool official = true;
        internal bool wiosna = true;
        internal bool mergeEquinox = false;
        /// <summary>
        /// Official hour minus local solar hour, for the date and time system in use; set by
        /// UpdateTimeRules.
        /// </summary>
        double time_offset;
        /// <summary>
        /// The longitude time_offset was worked out for (in solar time not the city's, which the
        /// palette puts back into dlugosc_geogr when it shows the location); kept in the drawing.
        /// </summary>
        double rules_longitude;

        internal double min_czas_naslonecznienia = 180;
        internal bool zakres_godzin_8_16 = false;
        internal bool tryb_prezentacji = false;
        internal bool f_ignore_times_lock = false;

        // the ruler's range: the sun's direction from east (-90) to west (90) and the hours of them
        internal double r_sundialMinAngle = BlockState.min_angle;
        internal double r_sundialMaxAngle = BlockState.max_angle;
        internal double r_sundialMinHour;
        internal double r_sundialMaxHour;

        // scale and units
        internal double skala = 1.0;
        /// <summary>
        /// Metres per drawing unit.
        /// </summary>
        internal double wspolczynnik_konwersji_skali = 1.0;
        /// <summary>
        /// The ruler's size in drawing units: 3 m times the ruler scale.
        /// </summary>
        internal double rozmiar_linijki;
        /// <summary>
        /// Degrees; the north direction shown on the palette is its negative.
        /// </summary>
        internal double new_north_rotation = 0;
        /// <summary>
        /// Rotation of the current UCS about Z, in radians.
        /// </summary>
        internal double ucs_rotation = 0;

        // shadow settings of the palette
        internal int shadowStartTime = 7;
        internal int shadowEndTime = 17;
        internal bool playground = false;

        // the implied selection
        internal Dictionary<ObjectId, BlockState> CurrentBlockStates = new Dictionary<ObjectId, BlockState>();
        internal Dictionary<ObjectId, Occultation.BlockState> CurrentShadingBlocks = new Dictionary<ObjectId, Occultation.BlockState>();
        /// <summary>
        /// 0: no occultation block selected; above 0: the height [m] all selected ones share; -1:
        /// their heights differ.
        /// </summary>
        internal double selectedShadingBlocksHeight = 0;
        internal int SelectedObjectsCount = 0;
        ObjectId[] selectedIds = new ObjectId[0];
        BlockLocalOptions blockOptions;

        /// <summary>
        /// Rulers and occultation blocks changed by a command, brought in line with their rules when
        /// it ends.
        /// </summary>
        HashSet<ObjectId> modifiedBlocks = new HashSet<ObjectId>();
        /// <summary>
        /// Set while the plug-in itself changes blocks, so its own changes are not taken for the
        /// user's.
        /// </summary>
        bool selfModifying = false;

        internal Sunpath()
        {
            blockOptions = new BlockLocalOptions(this);
            blockOptions.ClearValues();
            city = GeographicLocation.Cities["Warszawa"];
            szerokosc_geogr = city.Latitude;
            dlugosc_geogr = city.Longitude;
            TimeEquationYear = MyPlugin.start_year;
            Document doc = Application.DocumentManager.MdiActiveDocument;
            if (doc != null)
            {
                double factor = UnitsConverter.GetConversionFactor(doc.Database.Insunits, UnitsValue.Meters);
                if (factor > 0)
                {
                    wspolczynnik_konwersji_skali = factor;
                }
                RestoreEnvironmentFromDatabase(doc.Database);
            }
            rozmiar_linijki = skala * 3.0 / wspolczynnik_konwersji_skali;
            UpdateTimeRules();
        }

        #region time rules

        internal int TimeEquationYear { get; set; }

        /// <summary>
        /// The March equinox of TimeEquationYear as the palette shows it, e.g. "20.III".
        /// </summary>
        internal string TimeEquationDateIII
        {
            get { return EquinoxDate(TimeEquationYear, true).Day + ".III"; }
        }

        internal string TimeEquationDateIX
        {
            get { return EquinoxDate(TimeEquationYear, false).Day + ".IX"; }
        }

        /// <summary>
        /// The date of the March or September equinox in Polish official time (CET in March, CEST in
        /// September), from the mean equinox instants of Meeus' Astronomical Algorithms (years
        /// 1000-3000).
        /// </summary>
        internal static DateTime EquinoxDate(int year, bool march)
        {
            double y = (year - 2000) / 1000.0;
            double jde = march
                ? 2451623.80984 + 365242.37404 * y + 0.05169 * y * y - 0.00411 * y * y * y - 0.00057 * y * y * y * y
                : 2451810.21715 + 365242.01767 * y - 0.11575 * y * y + 0.00337 * y * y * y + 0.00078 * y * y * y * y;
            DateTime utc = new DateTime(2000, 1, 1, 12, 0, 0).AddDays(jde - 2451545.0);
            return utc.AddHours(march ? 1 : 2).Date;
        }

        /// <summary>
        /// Apparent minus mean solar time in minutes, at noon of the date.
        /// </summary>
        internal static double EquationOfTime(DateTime date)
        {
            double g = 2 * Math.PI / (DateTime.IsLeapYear(date.Year) ? 366 : 365) * (date.DayOfYear - 1);
            return 229.18 * (0.000075 + 0.001868 * Math.Cos(g) - 0.032077 * Math.Sin(g)
                - 0.014615 * Math.Cos(2 * g) - 0.040849 * Math.Sin(2 * g));
        }

        /// <summary>
        /// Official hour minus local solar hour at the longitude on the equinox: the zone meridian
        /// (15° in CET, 30° in summer time) less the longitude, less the equation of time.
        /// </summary>
        internal static double TimeOffset(int year, bool march, double longitude)
        {
            int zone = march ? 1 : 2;
            return (15.0 * zone - longitude) / 15.0 - EquationOfTime(EquinoxDate(year, march)) / 60.0;
        }

        /// <summary>
        /// Sets the time offset and the ruler's hour range from the location, the date and the time
        /// system; with the equinoxes merged the offset is the mean of the two dates'.
        /// </summary>
        internal void UpdateTimeRules()
        {
            rules_longitude = dlugosc_geogr;
            if (mergeEquinox)
            {
                time_offset = (TimeOffset(TimeEquationYear, true, dlugosc_geogr) + TimeOffset(TimeEquationYear, false, dlugosc_geogr)) / 2;
            }
            else
            {
                time_offset = TimeOffset(TimeEquationYear, wiosna, dlugosc_geogr);
            }
            r_sundialMinAngle = BlockState.min_angle;
            r_sundialMaxAngle = BlockState.max_angle;
            r_sundialMinHour = AngleToHour(r_sundialMinAngle, this);
            r_sundialMaxHour = AngleToHour(r_sundialMaxAngle, this);
        }

        /// <summary>
        /// The sun's direction at the hour on the equinox (declination 0): its azimuth in degrees from
        /// south, positive to the west, so -90 is east at sunrise and 90 west at sunset.
        /// </summary>
        internal static double HourToAngle(double hour, Sunpath env)
        {
            double h = (hour - env.time_offset - 12.0) * 15.0 * Math.PI / 180.0;
            double phi = env.szerokosc_geogr * Math.PI / 180.0;
            return Math.Atan2(Math.Sin(h), Math.Sin(phi) * Math.Cos(h)) * 180.0 / Math.PI;
        }

        /// <summary>
        /// The hour at which the sun has the direction (the inverse of HourToAngle).
        /// </summary>
        internal static double AngleToHour(double angle, Sunpath env)
        {
            double a = angle * Math.PI / 180.0;
            double phi = env.szerokosc_geogr * Math.PI / 180.0;
            double h = Math.Atan2(Math.Sin(a) * Math.Sin(phi), Math.Cos(a));
            return 12.0 + h * 180.0 / Math.PI / 15.0 + env.time_offset;
        }

        /// <summary>
        /// The sun's height above the horizon in degrees at the hour on the equinox.
        /// </summary>
        internal static double SunAltitude(double hour, Sunpath env)
        {
            double h = (hour - env.time_offset - 12.0) * 15.0 * Math.PI / 180.0;
            double phi = env.szerokosc_geogr * Math.PI / 180.0;
            return Math.Asin(Math.Cos(phi) * Math.Cos(h)) * 180.0 / Math.PI;
        }

        /// <summary>
        /// Height of an obstruction over the length of its shadow when the sun is highest on the
        /// equinox, at 90° less the latitude: tan(90° - latitude).
        /// </summary>
        internal static double AngleToSunHeight(double latitude)
        {
            return Math.Tan((90.0 - latitude) * Math.PI / 180.0);
        }

        internal double GetScaleStartHour()
        {
            return zakres_godzin_8_16 ? 8 : 7;
        }

        internal double GetScaleEndHour()
        {
            return zakres_godzin_8_16 ? 16 : 17;
        }

        #endregion

        #region settings the palette sets

        /// <summary>
        /// Sets the location and date. The rulers already in the drawing keep their directions; the
        /// user is asked whether their times are to be worked out again for the new rules
        /// (askType 1: yes, no or cancel; 2: yes or no; 3: not asked, not updated). Cancel leaves
        /// everything as it was and returns false.
        /// </summary>
        internal bool SetCoordsWithdAskDlg(double latitude, double longitude, bool wiosna, Transaction t, int year, int askType)
        {
            ObjectIdCollection rulers = BlockUtilities.GetDynamicBlocksByName(BLOCK_NAME, t);
            bool update = false;
            if (rulers.Count > 0 && askType != 3)
            {
                string message = "Zaktualizować czasy na linijkach w rysunku (" + rulers.Count + ")?";
                DialogResult answer = MessageBox.Show(message, MyPlugin.PROGRAM_NAME,
                    askType == 1 ? MessageBoxButtons.YesNoCancel : MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                if (answer == DialogResult.Cancel)
                {
                    return false;
                }
                update = answer == DialogResult.Yes;
            }
            szerokosc_geogr = latitude;
            dlugosc_geogr = longitude;
            this.wiosna = wiosna;
            TimeEquationYear = year;
            UpdateTimeRules();
            if (update)
            {
                selfModifying = true;
                try
                {
                    foreach (ObjectId id in rulers)
                    {
                        BlockReference br = (BlockReference)t.GetObject(id, OpenMode.ForWrite);
                        BlockState state = new BlockState(br, t, this);
                        state.SetBlock(br, t);
                    }
                }
                finally
                {
                    selfModifying = false;
                }
            }
            return true;
        }

        /// <summary>
        /// The range of hours the sun time is counted in (7-17 or 8-16); the rulers' sun time
        /// (CZAS_NAS) follows it.
        /// </summary>
        internal void SetHoursRange(bool hours8_16)
        {
            zakres_godzin_8_16 = hours8_16;
            ChangeBlocks(AllRulers(), (br, tr) => new BlockState(br, tr, this).SetBlock(br, tr));
        }

        internal void SetMinimalSunTime(int minutes)
        {
            min_czas_naslonecznienia = minutes;
            UpdateSunpathCtrl();
        }

        internal void SetWorkMode(bool presentation)
        {
            tryb_prezentacji = presentation;
        }

        internal double GetScale()
        {
            return skala;
        }

        #endregion

        #region custom locations

        /// <summary>
        /// Adds the locations the user saved (registry section Locations: name = "longitude;latitude")
        /// to the location list.
        /// </summary>
        internal static void RestoreCustomLocations()
        {
            foreach (KeyValuePair<string, string> kv in RegistryHelpers.RestoreAllSettings(LOCATIONS_SECTION))
            {
                string[] lonlat = kv.Value.Split(';');
                double lon, lat;
                if (lonlat.Length == 2 &&
                    double.TryParse(lonlat[0], NumberStyles.Float, CultureInfo.InvariantCulture, out lon) &&
                    double.TryParse(lonlat[1], NumberStyles.Float, CultureInfo.InvariantCulture, out lat))
                {
                    GeographicLocation.AddOrUpdate(new GeographicLocation(kv.Key, lon, lat, false));
                }
            }
        }

        internal static void StoreCustomLocation(GeographicLocation place)
        {
            RegistryHelpers.SaveSettings(LOCATIONS_SECTION, place.City,
                place.Longitude.ToString("R", CultureInfo.InvariantCulture) + ";" + place.Latitude.ToString("R", CultureInfo.InvariantCulture));
        }

        internal static void DeleteCustomLocation(GeographicLocation place)
        {
            RegistryHelpers.RemoveSettings(LOCATIONS_SECTION, place.City);
        }

        #endregion

        #region the selection and the palette

        /// <summary>
        /// Reads the selected rulers, occultation blocks and buildings.
        /// </summary>
        internal void LoadSelection(ObjectId[] ids)
        {
            selectedIds = ids;
            CurrentBlockStates.Clear();
            CurrentShadingBlocks.Clear();
            blockOptions.ClearValues();
            selectedShadingBlocksHeight = 0;
            SelectedObjectsCount = ids.Length;
            Document doc = Application.DocumentManager.MdiActiveDocument;
            if (doc == null)
                return;
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                foreach (ObjectId id in ids)
                {
                    if (id.IsNull || id.IsErased)
                        continue;
                    BlockReference br = tr.GetObject(id, OpenMode.ForRead) as BlockReference;
                    if (br == null)
                        continue;
                    string name = BlockUtilities.EffectiveName(br, tr);
                    if (name == BLOCK_NAME)
                    {
                        CurrentBlockStates[id] = new BlockState(br, tr, this);
                        blockOptions.LoadValues(tr, id);
                    }
                    else if (name == SHADING_BLOCK_NAME)
                    {
                        Occultation.BlockState state = new Occultation.BlockState(br, tr, this);
                        CurrentShadingBlocks[id] = state;
                        double h = state.GetHeightInMeters();
                        if (CurrentShadingBlocks.Count == 1)
                            selectedShadingBlocksHeight = h;
                        else if (Math.Abs(selectedShadingBlocksHeight - h) > 1e-6)
                            selectedShadingBlocksHeight = -1;
                    }
                }
                LoadSelectedBuildings(tr, ids);
                tr.Commit();
            }
        }

        /// <summary>
        /// Reads the selection again, e.g. after the rules changed.
        /// </summary>
        internal void UpdateBlockStates()
        {
            LoadSelection(selectedIds.Where(id => !id.IsNull && !id.IsErased).ToArray());
        }

        /// <summary>
        /// Shows this drawing's settings and selection on the palette, when the palette shows this
        /// drawing.
        /// </summary>
        internal void UpdateSunpathCtrl()
        {
            if (Control == null || Control.environment != this)
                return;
            Control.ShowEnvironment();
            blockOptions.ShowValues(Control);
            Control.ShowMapAndShadingValues();
        }

        #endregion

        #region document events

        internal void docSelectionChanged()
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            if (doc == null)
                return;
            PromptSelectionResult res = doc.Editor.SelectImplied();
            LoadSelection(res.Status == PromptStatus.OK && res.Value != null ? res.Value.GetObjectIds() : new ObjectId[0]);
            UpdateSunpathCtrl();
        }

        internal void dbObjectModified(ObjectEventArgs e)
        {
            if (selfModifying)
                return;
            if (e.DBObject is BlockReference)
            {
                modifiedBlocks.Add(e.DBObject.ObjectId);
            }
        }

        internal void dbObjectAppended(DBObject obj)
        {
            if (selfModifying)
                return;
            if (obj is BlockReference)
            {
                modifiedBlocks.Add(obj.ObjectId);
            }
        }

        internal void docCommandWillStart(CommandEventArgs e)
        {
            modifiedBlocks.Clear();
        }

        /// <summary>
        /// Rulers and occultation blocks the command changed (grips, copies) are brought in line with
        /// their rules, and the palette shows the result.
        /// </summary>
        internal void docCommandEnded(CommandEventArgs e)
        {
            if (modifiedBlocks.Count == 0)
                return;
            ObjectId[] ids = modifiedBlocks.ToArray();
            modifiedBlocks.Clear();
            ApplyRulesToModifiedBlocks(ids);
            UpdateBlockStates();
            UpdateSunpathCtrl();
        }

        #endregion

        #region the drawing's copy of the settings

        /// <summary>
        /// Keeps the settings in the drawing (named object dictionary, SUNPATH_ENVIRONMENT), so the
        /// drawing opens with them again.
        /// </summary>
        internal void StoreEnvironmentToDatabase(Database db)
        {
            if (db == null)
                return;
            using (Transaction tr = db.TransactionManager.StartTransaction())
            {
                DBDictionary nod = (DBDictionary)tr.GetObject(db.NamedObjectsDictionaryId, OpenMode.ForWrite);
                Xrecord xr;
                if (nod.Contains(ENVIRONMENT_KEY))
                {
                    xr = (Xrecord)tr.GetObject(nod.GetAt(ENVIRONMENT_KEY), OpenMode.ForWrite);
                }
                else
                {
                    xr = new Xrecord();
                    nod.SetAt(ENVIRONMENT_KEY, xr);
                    tr.AddNewlyCreatedDBObject(xr, true);
                }
                xr.Data = new ResultBuffer(
                    new TypedValue((int)DxfCode.Text, city.City),
                    new TypedValue((int)DxfCode.Real, city.Latitude),
                    new TypedValue((int)DxfCode.Real, city.Longitude),
                    new TypedValue((int)DxfCode.Real, szerokosc_geogr),
                    new TypedValue((int)DxfCode.Real, rules_longitude),
                    new TypedValue((int)DxfCode.Int16, (short)(official ? 1 : 0)),
                    new TypedValue((int)DxfCode.Int16, (short)(wiosna ? 1 : 0)),
                    new TypedValue((int)DxfCode.Int16, (short)(mergeEquinox ? 1 : 0)),
                    new TypedValue((int)DxfCode.Int16, (short)TimeEquationYear),
                    new TypedValue((int)DxfCode.Real, min_czas_naslonecznienia),
                    new TypedValue((int)DxfCode.Int16, (short)(zakres_godzin_8_16 ? 1 : 0)),
                    new TypedValue((int)DxfCode.Int16, (short)(tryb_prezentacji ? 1 : 0)),
                    new TypedValue((int)DxfCode.Real, skala),
                    new TypedValue((int)DxfCode.Real, new_north_rotation),
                    new TypedValue((int)DxfCode.Int16, (short)shadowStartTime),
                    new TypedValue((int)DxfCode.Int16, (short)shadowEndTime),
                    new TypedValue((int)DxfCode.Int16, (short)(playground ? 1 : 0)));
                tr.Commit();
            }
        }

        /// <summary>
        /// Reads what StoreEnvironmentToDatabase kept; a drawing without it keeps the defaults. A
        /// location not in the list is added to it.
        /// </summary>
        void RestoreEnvironmentFromDatabase(Database db)
        {
            using (Transaction tr = db.TransactionManager.StartTransaction())
            {
                DBDictionary nod = (DBDictionary)tr.GetObject(db.NamedObjectsDictionaryId, OpenMode.ForRead);
                if (nod.Contains(ENVIRONMENT_KEY))
                {
                    Xrecord xr = (Xrecord)tr.GetObject(nod.GetAt(ENVIRONMENT_KEY), OpenMode.ForRead);
                    TypedValue[] v = xr.Data == null ? new TypedValue[0] : xr.Data.AsArray();
                    if (v.Length >= 17)
                    {
                        string name = (string)v[0].Value;
                        if (GeographicLocation.Cities.ContainsKey(name))
                        {
                            city = GeographicLocation.Cities[name];
                        }
                        else
                        {
                            city = new GeographicLocation(name, Convert.ToDouble(v[2].Value), Convert.ToDouble(v[1].Value), false);
                            GeographicLocation.AddOrUpdate(city);
                        }
                        szerokosc_geogr = Convert.ToDouble(v[3].Value);
                        dlugosc_geogr = Convert.ToDouble(v[4].Value);
                        official = Convert.ToInt32(v[5].Value) != 0;
                        wiosna = Convert.ToInt32(v[6].Value) != 0;
                        mergeEquinox = Convert.ToInt32(v[7].Value) != 0;
                        TimeEquationYear = Convert.ToInt32(v[8].Value);
                        min_czas_naslonecznienia = Convert.ToDouble(v[9].Value);
                        zakres_godzin_8_16 = Convert.ToInt32(v[10].Value) != 0;
                        tryb_prezentacji = Convert.ToInt32(v[11].Value) != 0;
                        skala = Convert.ToDouble(v[12].Value);
                        new_north_rotation = Convert.ToDouble(v[13].Value);
                        shadowStartTime = Convert.ToInt32(v[14].Value);
                        shadowEndTime = Convert.ToInt32(v[15].Value);
                        playground = Convert.ToInt32(v[16].Value) != 0;
                    }
                }
                tr.Commit();
            }
        }

        #endregion
    }
}
