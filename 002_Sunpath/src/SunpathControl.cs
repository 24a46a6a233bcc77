/*
 * Drives the sunpath panel, a user control with four collapsible sections that it stacks by hand,
 * and passes location, date, time-mode and building choices on to the Sunpath object held in
 * environment. The Sunpath side sends computed hours, heights and sun times back through the Set
 * and Show methods. Each handler that changes the solar geometry goes through
 * ProcLocationOrDateChanged, which calls environment.SetCoordsWithdAskDlg inside a document lock
 * and transaction and reports whether the change was accepted; when it is refused, the handler
 * puts its controls back. Two flags coordinate this: initialized stays false until the constructor
 * ends, and updating is raised around programmatic control changes.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing;
using Gssoft.Gscad.ApplicationServices;
using Gssoft.Gscad.Colors;
using Gssoft.Gscad.DatabaseServices;
using Gssoft.Gscad.Geometry;
using Gssoft.Gscad.GraphicsInterface;
using Gssoft.Gscad.Runtime;
using Gssoft.Gscad.EditorInput;
using PL.Symeza;
using static PL.Symeza.LinijkaHelpers;
using static PL.Symeza.Extensions;
using Gssoft.Gscad.Windows;
using Gssoft.Gscad.GraphicsSystem;

namespace Sunpath {
    using LinijkaValue = LinijkaHelpers.LinijkaValue;

    internal partial class SunpathControl : UserControl {

        /// <summary>
        /// Expanded state of each section; the header click handlers flip these and choose between
        /// the full and the header-only panel height.
        /// </summary>
        private bool panelGeneralExpanded = true;
        private bool panelSunpathExpanded = true;
        /// <summary>
        /// Hold the official-time equinox choice and merge state while solar time is active, so
        /// switching back to official time can restore them.
        /// </summary>
        private bool savsolar_wiosna = true;
        private bool panelShadowsExpanded = true;
        private bool panelShadingExpanded = true;

        /// <summary>
        /// Sunpath object that receives every change; it is null when the parameterless constructor
        /// is used, and most handlers dereference it without a check.
        /// </summary>
        internal Sunpath environment;

        private lock_state times_locked_1, times_locked_2;
        
        private const int skala_linijki_min = 5;
        private const int skala_linijki_max = 50;
        private const int skala_opisu_min = 5;
        private const int skala_opisu_max = 50;
        /// <summary>
        /// Accepted coordinate ranges checked in ProcLocationOrDateChanged; a place outside them is
        /// silently not applied.
        /// </summary>
        internal const double latitude_min = 1;
        internal const double latitude_max = 65;
        internal const double longitude_min = 1;
        internal const double longitude_max = 60;

        /// <summary>
        /// Stays false until the last line of the constructor, so the selection changes made during
        /// setup do not reach the handlers that test it.
        /// </summary>
        private bool initialized = false;
        private bool city_change_update_lock = false;
        /// <summary>
        /// Raised while code writes into controls; the handlers in this class that test it return
        /// at once, so programmatic writes are not treated as user edits.
        /// </summary>
        internal bool updating = false;
        private bool savsolar_mergeEquinox = false;
        private bool spliter_updating = false;
        private string prev_cbHourRangeFrom;
        private string prev_cbHourRangeTo;

        private System.ComponentModel.IContainer components;

        internal SunpathControl() : this(null) { }

        /// <summary>
        /// The layout is fixed before environment is assigned, because LayoutCorrections only
        /// measures controls and does not use environment.
        /// </summary>
        internal SunpathControl(Sunpath mycommands) {
            InitializeComponent();
            LayoutCorrections();
            this.environment = mycommands;
            // Any exception from hiding panels, filling the city list or setting the tooltip is
            // swallowed, so the rest of setup still runs.
            try {
                this.panelDemo.Visible = false;
                this.panelR.Visible = false;
                UpdateCities(GeographicLocation.Cities["Warszawa"]);
                this.toolTip1.SetToolTip(this.pictureBox_EditLocations, "Edytuj lokalizację");
            }
            catch {
            }
            // The year list holds boxed ints from 2000 to 2050, so the selection below matches by
            // int value, whether it comes from environment or from the plugin's start year.
            this.comboBox_Year.Items.Clear();
            for (int i = 2000; i <= 2050; i++) {
                this.comboBox_Year.Items.Add(i);
            }
            this.comboBox_Year.SelectedItem = environment != null ? environment.TimeEquationYear : MyPlugin.start_year;
            this.pictureBox_mergeEquinox.Image = environment != null && environment.mergeEquinox ? Properties.Resources.merge_closed : Properties.Resources.merge_opened;
            this.tbSkalaLinijki.Text = "1";
            this.trackBar1.Value = 10;
            // The combo is disabled while it is filled, then its selection is matched to the unit
            // name of the active drawing's insertion units.
            this.cbInsertionScale.Enabled = false;
            this.cbInsertionScale.Items.Clear();
            foreach (UnitsValue unit in UnitName.Units.Keys) {
                this.cbInsertionScale.Items.Add(UnitName.Units[unit]);
            }
            this.cbInsertionScale.Enabled = true;
            UnitsValue current_Insunits = GetCurrentInsertUnits();
            this.cbInsertionScale.SelectedItem = UnitName.Units[current_Insunits];
            // The listed controls always start disabled; the local variable only gives the shared
            // value a name.
            bool controls_locked = true;
            StartTime1.Enabled = !controls_locked;
            EndTime1.Enabled = !controls_locked;
            lbl_Minus3g.Enabled = !controls_locked;
            lbl_Plus3g.Enabled = !controls_locked;
            chkSecondBuilding.Enabled = !controls_locked;
            chkSecondTime.Enabled = !controls_locked;
            mtbSunTime.Enabled = !controls_locked;
            mtbBuildingHeight.Enabled = !controls_locked;
            set3hLabels();
            // The stored hour is formatted to match the item text exactly, e.g. a shadowStartTime
            // of 7 gives "07:00"; the defaults apply only without environment.
            this.cbHourRangeFrom.SelectedItem = environment != null ? environment.shadowStartTime.ToString("D2") + ":00" : "07:00";
            this.cbHourRangeTo.SelectedItem = environment != null ? environment.shadowEndTime.ToString("D2") + ":00" : "17:00";
            // Set last, so every assignment above runs while the handlers that test this flag
            // still ignore it.
            initialized = true;
        }

        /// <summary>
        /// Refills the city list from GeographicLocation.Cities and selects the given place or the
        /// fallback. It then reads the selection back, so environment always gets the city that is
        /// actually shown.
        /// </summary>
        private void UpdateCities(GeographicLocation place) {
            this.cbCity.Items.Clear();
            foreach (string key in GeographicLocation.Cities.Keys) this.cbCity.Items.Add(GeographicLocation.Cities[key]);

            // jeśli w komórce jest nieobsługiwane miasto, to domyślnie wybierz od razu Warszawę, aby poprawić wartość w komórce          
            if (!GeographicLocation.Cities.ContainsKey(place.City))
                cbCity.SelectedItem = GeographicLocation.Cities["Warszawa"];
            else
                cbCity.SelectedItem = place != null ? GeographicLocation.Cities[place.City] : GeographicLocation.Cities["Warszawa"];

            // Reads back what the combo actually holds; if the selection did not take, the code
            // falls back to Warszawa before copying coordinates.
            place = cbCity.SelectedItem as GeographicLocation;
            if (place == null) place = GeographicLocation.Cities["Warszawa"];
            // Skipped when the control was built without a Sunpath object.
            if (environment != null) {
                environment.city = place;
                environment.szerokosc_geogr = place.Latitude;
                environment.dlugosc_geogr = place.Longitude;
            }
        }

        /// <summary>
        /// Reads INSUNITS from the active document's database, so a drawing must be open when the
        /// control is built.
        /// </summary>
        private UnitsValue GetCurrentInsertUnits()
        {
            return Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database.Insunits;
        }


        /// <summary>
        /// Sizes each split container and section panel from the row height of the general table,
        /// then stacks the sections with UpdateLayout. For example, with 20-pixel rows and 8 rows,
        /// splitContainer1 becomes 15 + 160 = 175 pixels high.
        /// </summary>
        private void LayoutCorrections() {
            int h = 16;
            float ch = this.tableLayoutPanelGeneral.RowStyles[0].Height;
            float ch2 = this.tableLayoutPanelGeneral.RowStyles[this.tableLayoutPanelGeneral.RowCount-1].Height;

            h = (int)ch;

            // The added constants (15, 12, 3) are fixed padding per container on top of row count
            // times row height.
            this.splitContainer1.Height = 15 + h * this.tableLayoutPanelGeneral.RowCount;
            this.splitContainer2.Height = 12 + h * this.tableLayoutPanelSunpath.RowCount;
            this.splitContainer3.Height = 3 + h * this.tableLayoutPanelShadows.RowCount;
            this.splitContainer4.Height = 3 + h;

            this.splitContainer1.SplitterDistance = 230;

            this.splitContainer1.SplitterWidth = 1;
            this.splitContainer2.SplitterWidth = 1;
            this.splitContainer3.SplitterWidth = 1;
            this.splitContainer4.SplitterWidth = 1;

            // Panel height is header plus table, plus the button strip and a small margin where
            // the section has buttons.
            this.panelGeneral.Height = this.panelGeneralHeader.Height + this.tableLayoutPanelGeneral.Height;
            this.panelSunpath.Height = this.panelSunpathHeader.Height + this.tableLayoutPanelSunpath.Height + this.panelSunpathButtons.Height + 2;
            this.panelShadows.Height = this.panelShadowsHeader.Height +this.tableLayoutPanelShadows.Height + this.panelShadowsButtons.Height + 2;
            this.panelShading.Height = this.panelShadingHeader.Height + this.tableLayoutPanelShadingLabels.Height + this.panelShadingButtons.Height + 5;

            // Each button strip is pinned to the bottom of its panel: for a 200-pixel panel with a
            // 30-pixel strip, the strip goes 169 pixels below the header and 1 pixel in.
            Point newBtnPos = this.panelSunpathHeader.Location;
            newBtnPos.Offset(1, this.panelSunpath.Height - this.panelSunpathButtons.Height - 1);
            this.panelSunpathButtons.Location = newBtnPos;
            newBtnPos = this.panelShadowsHeader.Location;
            newBtnPos.Offset(1, this.panelShadows.Height - this.panelShadowsButtons.Height - 1);
            this.panelShadowsButtons.Location = newBtnPos;
            newBtnPos = this.panelShadingHeader.Location;
            newBtnPos.Offset(1, this.panelShading.Height - this.panelShadingButtons.Height - 1);
            this.panelShadingButtons.Location = newBtnPos;
            newBtnPos.Offset(1, this.panelShadingButtons.Height - this.panelShadingButtons.Height - 1);
            UpdateLayout();
            this.Invalidate();
        }

        /// <summary>
        /// Stacks the four sections top to bottom with 3-pixel gaps, starting at panelGeneral, so
        /// any height change moves every section below it. Call it after changing a panel height.
        /// </summary>
        private void UpdateLayout() {
            Point nextObjLoc = this.panelGeneral.Location;
            nextObjLoc.Offset(0, this.panelGeneral.Height + 3);
            this.panelSunpath.Location = nextObjLoc;
            nextObjLoc.Offset(0, this.panelSunpath.Height + 3);
            this.panelShadows.Location = nextObjLoc;
            nextObjLoc.Offset(0, this.panelShadows.Height + 3);
            this.panelShading.Location = nextObjLoc;
            nextObjLoc.Offset(0, this.panelShading.Height + 3);
        }

        /// <summary>
        /// Collapses the general section to its header or expands it again, swaps the arrow image,
        /// then restacks the sections below.
        /// </summary>
        private void pictureBoxGeneral_Click(object sender, EventArgs e) {
            if (this.panelGeneralExpanded) {
                this.panelGeneral.Height = this.panelGeneralHeader.Height;
                this.panelGeneralExpanded = false;
                this.pictureBoxGeneral.Image = Properties.Resources.header_dn;
            }
            else {
                // The expanded height adds 1 pixel beyond the height set in LayoutCorrections.
                this.panelGeneral.Height = this.panelGeneralHeader.Height + this.tableLayoutPanelGeneral.Height + 1;
                this.panelGeneralExpanded = true;
                this.pictureBoxGeneral.Image = Properties.Resources.header_up;
            }
            this.UpdateLayout();
            this.Invalidate();
        }

        /// <summary>
        /// Same toggle for the sunpath section; the expanded height must also include the button
        /// strip, or the buttons would be clipped.
        /// </summary>
        private void pictureBoxSunPath_Click(object sender, EventArgs e) {
            if (this.panelSunpathExpanded) {
                this.panelSunpath.Height = this.panelSunpathHeader.Height;
                this.panelSunpathExpanded = false;
                this.pictureBoxSunpath.Image = Properties.Resources.header_dn;
            }
            else {
                // Mirrors the LayoutCorrections sum for this panel, plus 1 pixel.
                this.panelSunpath.Height = this.panelSunpathHeader.Height + this.tableLayoutPanelSunpath.Height + 1 + this.panelSunpathButtons.Height + 2;
                this.panelSunpathExpanded = true;
                this.pictureBoxSunpath.Image = Properties.Resources.header_up;
            }
            this.UpdateLayout();
            this.Invalidate();
        }

        #region ustawianie wartości kontrolek

        /// <summary>
        /// ustawia wartość czasu Start1(h) zaokrąglonej do 1/4 godz
        /// </summary>
        /// <param name="which">numer czasu</param>
        /// <param name="h">wartość czasu</param>
        internal void SetStartHour(int which, double h) {
            // The updating flag keeps handlers that test it from reacting to the value written
            // here.
            updating = true;
            // h * 60 * 60 turns hours into seconds before scaling to ticks; 7.5 h gives 27000 s,
            // i.e. 07:30. The cast truncates any fraction of a second
            // before rounding.
            DateTime dtStartTime = new DateTime((Int64)(h * 60.0 * 60.0) * TimeSpan.TicksPerSecond);
            // A negative h gives negative ticks, and the DateTime constructor throws; an h of 24
            // or more lands on a later day, e.g. 25 h becomes 01:00 on day two.
            dtStartTime = dtStartTime.RoundDateTime(RoundTo.Quarter);
            
            // The value starts in year 1; AddYears(2011) moves it into year 2012 with the same
            // time of day, and only the time is meaningful.
            if (which == 1) this.StartTime1.Value = dtStartTime.AddYears(2011);
            else this.StartTime2.Value = dtStartTime.AddYears(2011);
            updating = false;
        }

        /// <summary>
        /// ustawia wartość czasu End(h) zaokrąglonej do 1/4 godz
        /// </summary>
        /// <param name="which">numer czasu</param>
        /// <param name="h">wartość czasu</param>
        internal void SetEndHour(int which, double h) {
            // Same conversion as SetStartHour: hours to seconds to ticks, rounding, then the year
            // shift, for the end time.
            updating = true;
            DateTime dtEndTime = new DateTime((Int64)(h * 60.0 * 60.0) * TimeSpan.TicksPerSecond);
            dtEndTime = dtEndTime.RoundDateTime(RoundTo.Quarter);

            if (which == 1) this.EndTime1.Value = dtEndTime.AddYears(2011);
            else this.EndTime2.Value = dtEndTime.AddYears(2011);
            updating = false;
        }

        //ustawia wartość height

        /// <summary>
        /// Ustawia wartość Building Height
        /// </summary>
        /// <param name="which">numer pola wysokości</param>
        /// <param name="height">wartość wysokości</param>
        internal void SetHeight(int which, double height) {
            updating = true;
            // Any which other than 1 to 3 changes nothing. The text uses the current culture, so
            // 12.5 may show as "12.50 m" or "12,50 m".
            switch (which) {
                case 1: this.mtbBuildingHeight.Text = height.ToString("F2") + " m"; break;
                case 2: this.mtbBuildingHeight2.Text = height.ToString("F2") + " m"; break;
                case 3: this.mtbShadingHeight.Text = height.ToString("F2") + " m"; break;
            }
            updating = false;
        }

        //ustawia wartość SunTime

        /// <summary>
        /// Ustawia wartość SunTime
        /// </summary>
        /// <param name="delta">wartość czasu</param>
        internal void SetSunTime(System.DateTime delta) {
            updating = true;
            // Adding 30 seconds before the "HH:mm" format rounds to the nearest minute: 12:34:30
            // shows as 12:35, while 12:34:29 stays 12:34.
            if (delta != DateTime.MinValue) this.mtbSunTime.Text = delta.AddSeconds(30).ToString("HH:mm");
            else this.mtbSunTime.Text = "00:00";
            updating = false;
        }

        /// <summary>
        /// Unlike the DateTime overload, this overload and the string one do not raise the updating
        /// flag while they write the text.
        /// </summary>
        internal void SetSunTime(BlockState blokstate) {
            this.mtbSunTime.Text = blokstate.CalculateSunTimeString();
        }
        internal void SetSunTime(string formatedTimeString)
        {
            this.mtbSunTime.Text = formatedTimeString;
        }
        #endregion 

        #region metody dostępu do parametrów czasu, wysokości i położenia

        #region zmiana położenia geograficznego i daty

        /// <summary>
        /// zmiana położenia geograficznego i daty
        /// </summary>
        /// <param name="typ_location_update_askdlg"> 1 - zapytaj o aktualizowanie czasów, 2 - tylko update czasów tak/nie, 3 - bez update</param>
        private bool ProcLocationOrDateChanged(int typ_location_update_askdlg) {
            // Returns true when the change stands, false when it was refused, so the caller can
            // undo its control change. The typ argument is passed through to choose the prompt
            // behaviour.
            GeographicLocation place = this.cbCity.SelectedItem as GeographicLocation;
            if (place == null) {
                MessageBox.Show("Nie wybrano lokalizacji");
                return false;
            }
            bool inicjujObjStart = true;
            
            double latitude = place.Latitude;
            double longitude = place.Longitude;
            if (this.rbTimeOfficial.Checked == false) longitude = 16.9185; //czas słoneczny wyznacz wzgledem poludnika 17
            bool wiosna = this.radioButton_eqDateIII.Checked;
            int year = int.Parse(this.comboBox_Year.SelectedItem.ToString());
            // Outside the accepted ranges nothing is applied and the method still returns true, so
            // callers log the change.
            if (latitude >= latitude_min && latitude <= latitude_max && longitude >= longitude_min && longitude <= longitude_max) {
                // The previous city is kept so it can be put back if SetCoordsWithdAskDlg returns
                // false; environment.city is switched before that call.
                GeographicLocation svcity = environment.city;
                environment.city = place;
                bool result = false;
                // The document must be locked, because this panel runs outside a command context
                // while SetCoordsWithdAskDlg writes to the drawing database.
                using (DocumentLock dc = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.LockDocument()) {
                    using (Gssoft.Gscad.DatabaseServices.Transaction t = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction()) {
                        result = environment.SetCoordsWithdAskDlg(latitude, longitude, wiosna, t, year, typ_location_update_askdlg);
                        // The transaction is committed whatever the result, so any writes made
                        // before a refusal are kept.
                        t.Commit();
                    }
                }
                // On refusal only the city is restored here; the caller is responsible for
                // resetting its own controls.
                if (!result) {
                    environment.city = svcity;
                    inicjujObjStart = false;
                }
                // Block states and this control are refreshed in both outcomes, so the display
                // reflects whatever environment now holds.
                environment.UpdateBlockStates();
                environment.UpdateSunpathCtrl();
            }
            return inicjujObjStart;
        }

        private void cbCity_SelectedValueChanged(object sender, EventArgs e) {
            if (!initialized || city_change_update_lock) return;
            if (this.updating) return;
            GeographicLocation svcity = environment.city;
            GeographicLocation newCity = cbCity.SelectedItem as GeographicLocation;
            // A city with the same coordinates only renames environment.city, with no
            // recalculation and no prompt.
            if (svcity.Latitude == newCity.Latitude && svcity.Longitude == newCity.Longitude) {
                if (svcity.City != newCity.City) {
                    environment.city = newCity;
                }
                return;
            }
            // Mode 1 lets the user decide about updating times; the change is logged only when it
            // was accepted.
            if (this.ProcLocationOrDateChanged(1)) {
                Logger.Elog("* Location changed to " + this.cbCity.SelectedItem.ToString());
            }
        }

        private void rbeqDateIII_CheckedChanged(object sender, EventArgs e) {
            if (!initialized) return;
            if (this.updating) return;
            if (this.ProcLocationOrDateChanged(1)) {
                Logger.Elog("* Date changed to " + (this.radioButton_eqDateIII.Checked ? "21III" : "21IX"));
            }
        }

        /// <summary>
        /// Flips the merge setting first, because ProcLocationOrDateChanged reads it from
        /// environment. If the change is refused, the flag and its image are flipped back, e.g. on,
        /// then refused, returns to off. There is no initialized or updating guard here.
        /// </summary>
        private void pictureBox_mergeEquinox_Click(object sender, EventArgs e) {
            this.environment.mergeEquinox = !this.environment.mergeEquinox;
            this.pictureBox_mergeEquinox.Image = this.environment.mergeEquinox ? Properties.Resources.merge_closed : Properties.Resources.merge_opened;
            if (this.ProcLocationOrDateChanged(1)) {
                Logger.Elog("* Merge equinox - " + (this.environment.mergeEquinox ? "On" : "Off"));
            }
            else {
                this.environment.mergeEquinox = !this.environment.mergeEquinox;
                this.pictureBox_mergeEquinox.Image = this.environment.mergeEquinox ? Properties.Resources.merge_closed : Properties.Resources.merge_opened;
            }
        }

        //zmiana roku rownania czasu
        private void comboBox_Year_SelectedIndexChanged(object sender, EventArgs e) {
            // Also fires when the constructor selects the year, which is why the initialized guard
            // is needed.
            if (!initialized) return;
            if (this.updating) return;
            int year = int.Parse(this.comboBox_Year.SelectedItem.ToString());
            int year_saved = environment.TimeEquationYear;
            if (year != year_saved) {
                // The new year is set only long enough to read its equinox date labels, then the
                // saved year is restored; the new year reaches the computation only through the
                // combo, which ProcLocationOrDateChanged reads.
                environment.TimeEquationYear = year;
                this.radioButton_eqDateIII.Text = environment.TimeEquationDateIII;
                this.radioButton_eqDateIX.Text = environment.TimeEquationDateIX;
                environment.TimeEquationYear = year_saved;
                if (this.ProcLocationOrDateChanged(1)) {
                    Logger.Elog("* Time equation year changed to " + year.ToString());
                }
                else {
                    // The combo is reset with updating raised, so this handler does not run again
                    // for its own rollback.
                    this.updating = true;
                    environment.TimeEquationYear = year_saved;
                    this.radioButton_eqDateIII.Text = environment.TimeEquationDateIII;
                    this.radioButton_eqDateIX.Text = environment.TimeEquationDateIX;
                    this.comboBox_Year.SelectedItem = environment.TimeEquationYear;
                    this.updating = false;
                }
            }
        }
        #endregion

        #region zmiana czasu i trybu pracy -czas urzedowy / czas sloneczny
        //zmiana typu czasu
        private void rbTimeOfficial_CheckedChanged(object sender, EventArgs e) {
            if (!initialized) return;
            if (this.updating) return;
            // Raised while the equinox radios are changed below, so rbeqDateIII_CheckedChanged
            // does not start its own recalculation.
            this.updating = true;
            this.environment.official = this.rbTimeOfficial.Checked;
            // The radio has already changed, so the negation of its new state is the previous
            // official setting used for a rollback.
            bool save_official = !this.rbTimeOfficial.Checked;
            bool save_mergeEquinax = this.environment.mergeEquinox;
            // Solar time always uses the March date without merging; the official-time choices are
            // saved first so they can be restored when switching back.
            if (!this.rbTimeOfficial.Checked) {
                this.savsolar_wiosna = this.environment.wiosna;
                this.savsolar_mergeEquinox = this.environment.mergeEquinox;
                this.environment.mergeEquinox = false;
                this.radioButton_eqDateIII.Checked = true;
                this.radioButton_eqDateIX.Checked = false;
                this.pictureBox_mergeEquinox.Image = Properties.Resources.merge_opened;
            }
            else {
                // Back to official time: the saved equinox date and merge state return.
                this.environment.mergeEquinox = this.savsolar_mergeEquinox;
                this.radioButton_eqDateIII.Checked = this.savsolar_wiosna;
                this.radioButton_eqDateIX.Checked = !this.savsolar_wiosna;
                this.pictureBox_mergeEquinox.Image = this.environment.mergeEquinox ? Properties.Resources.merge_closed : Properties.Resources.merge_opened;
            }
            // The equinox radios and the merge toggle are only usable in official time.
            this.radioButton_eqDateIII.Enabled = this.rbTimeOfficial.Checked;
            this.radioButton_eqDateIX.Enabled = this.rbTimeOfficial.Checked;
            this.pictureBox_mergeEquinox.Enabled = this.rbTimeOfficial.Checked;
            this.updating = false;
            // Mode 2 asks only a yes/no question about updating times; updating is lowered first
            // so the call runs normally.
            if (this.ProcLocationOrDateChanged(2)) {
                Logger.Elog("* Time changed to " + (this.rbTimeOfficial.Checked ? "official" : "solar"));
            }
            else {
                // Rollback under updating: the previous time mode, control enabling and merge
                // state are restored, while the equinox radio selection keeps its new value.
                this.updating = true;
                this.environment.official = save_official;
                this.rbTimeOfficial.Checked = save_official;
                this.rbTimeSolar.Checked = !this.rbTimeOfficial.Checked;
                this.radioButton_eqDateIII.Enabled = this.rbTimeOfficial.Checked;
                this.radioButton_eqDateIX.Enabled = this.rbTimeOfficial.Checked;
                this.pictureBox_mergeEquinox.Enabled = this.rbTimeOfficial.Checked;
                this.environment.mergeEquinox = save_mergeEquinax;
                this.pictureBox_mergeEquinox.Image = this.environment.mergeEquinox ? Properties.Resources.merge_closed : Properties.Resources.merge_opened;
                this.updating = false;
            }
        }

        //zmiana trybu pracy
        private void rbModeWork_CheckedChanged(object sender, EventArgs e) {
            // Only logs the change and passes the presentation flag to environment; no
            // recalculation happens here.
            if (!initialized) return;
            if (this.updating) return;
            Logger.Elog("* Work mode changed to " + (this.rbModePresentation.Checked ? "Presentation" : "Work"));
            environment.SetWorkMode(this.rbModePresentation.Checked);
        }

        #endregion

        #region interakcja z użytkownikem

        private void chkSecondBuilding_CheckedChanged(object sender, EventArgs e) {
            if (!this.initialized) return;
            if (this.updating) return;
            // The second height field is editable only while a second building is on.
            environment.SetSecondBuilding(chkSecondBuilding.Checked);
            this.mtbBuildingHeight2.Enabled = chkSecondBuilding.Checked;
            this.mtbBuildingHeight2.ReadOnly = !chkSecondBuilding.Checked;
        }

        private void chkSecondTime_CheckedChanged(object sender, EventArgs e) {
            if (!this.initialized) return;
            if (this.updating) return;
            this.environment.SetSecondTime(chkSecondTime.Checked);
            // After the first real change the checkbox drops its third state, so it can no longer
            // return to indeterminate.
            this.chkSecondTime.ThreeState = false;
            this.StartTime2.Enabled = this.chkSecondTime.Checked;
            this.EndTime2.Enabled = this.chkSecondTime.Checked;
            this.pictureBox_Minus3g2.Enabled = this.chkSecondTime.Checked;
            this.pictureBox_Plus3g2.Enabled = this.chkSecondTime.Checked;
            // Image index pairs in the image list select the variant for the checked or unchecked
            // state: 1 or 0 for minus, 5 or 4 for plus.
            pictureBox_Minus3g2.Image = imageList15x15_zegarek.Images[this.chkSecondTime.Checked ? 1 : 0];
            pictureBox_Plus3g2.Image = imageList15x15_zegarek.Images[this.chkSecondTime.Checked ? 5 : 4];
            this.pictureBox_LockTimes2.Enabled = this.chkSecondTime.Checked;
            // Disabling the second lock shows the inactive padlock; enabling it leaves whatever
            // image it had.
            if (!this.pictureBox_LockTimes2.Enabled) this.pictureBox_LockTimes2.Image = Properties.Resources.kłódka_nieaktywna;
            set3hLabels();
        }

        private void rbHours7_17_CheckedChanged(object sender, EventArgs e) {
            if (!this.initialized) return;
            if (this.updating) return;
            Logger.Elog("* Hours range changed to " + (rbHours7_17.Checked ? "7:00-17:00" : "8:00-16:00"));
            // The argument is true for the 8:00–16:00 range, i.e. when rbHours7_17 is not checked;
            // states and this control are then refreshed.
            environment.SetHoursRange(!rbHours7_17.Checked);
            environment.UpdateBlockStates();
            environment.UpdateSunpathCtrl();
        }

        #endregion

        #region interakcja sunPath 2 z bazą

        internal void ShowStartHour1(option_status status, System.DateTime dt) {
            updating = true;
            // Unlike SetStartHour, this keeps dt's own date and adds 2011 years to it, so a year-1
            // time becomes year 2012.
            DateTime roundedTime = dt.RoundDateTime(RoundTo.Quarter).AddYears(2011);
            StartTime1.Value = roundedTime;
            updating = false;
        }

        internal void ShowEndHour1(option_status status, System.DateTime dt) {
            updating = true;
            DateTime roundedTime = dt.RoundDateTime(RoundTo.Quarter).AddYears(2011);
            EndTime1.Value = roundedTime;
            updating = false;
        }

        internal void ShowStartHour2(option_status status, System.DateTime dt) {
            updating = true;
            DateTime roundedTime = dt.RoundDateTime(RoundTo.Quarter).AddYears(2011);
            StartTime2.Value = roundedTime;
            updating = false; 
        }

        internal void ShowEndHour2(option_status status, System.DateTime dt) {
            updating = true;
            DateTime roundedTime = dt.RoundDateTime(RoundTo.Quarter).AddYears(2011);
            EndTime2.Value = roundedTime;
            updating = false;
        }

        /// <summary>
        /// Any which other than 1 writes to the second building's height; this method never touches
        /// the shading height.
        /// </summary>
        internal void ShowHeight(int which, double h) {
            updating = true;
            if (which == 1) this.mtbBuildingHeight.Text = h.ToString("F2") + " m";
            else this.mtbBuildingHeight2.Text = h.ToString("F2") + " m";
            updating = false;
        }

        #endregion

        #endregion
    }
}
