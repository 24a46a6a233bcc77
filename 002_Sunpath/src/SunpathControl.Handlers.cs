/*
 * Links the sun-path palette's WinForms controls to the shared environment object and the active
 * drawing. The Show methods copy option and environment state into the controls with the updating
 * flag raised, so the change handlers they trigger return early instead of writing back. The
 * handlers then pass user edits of hours, heights, locks, scale, units and north angle to
 * environment, and some act on the drawing. The ± buttons compute a window end or start that makes
 * the two sun-time windows add up to the required minimum. Several handlers rely on flags
 * (updating, initialized, f_ignore_times_lock, spliter_updating) being raised and cleared around
 * programmatic control changes.
 */
using Gssoft.Gscad.DatabaseServices;
using Gssoft.Gscad.Geometry;
using Gssoft.Gscad.Windows;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using PL.Symeza;
using Gssoft.Gscad.ApplicationServices;

using runtime = Gssoft.Gscad.Runtime;
using ed = Gssoft.Gscad.EditorInput;
using Gssoft.Gscad.ApplicationServices.Core;
using Application = Gssoft.Gscad.ApplicationServices.Core.Application;

namespace Sunpath
{
    internal partial class SunpathControl : UserControl
    {
    #region The show and set methods 
        /// <summary>
        /// Shows the options form.
        /// </summary>
        /// <param name="options">Options - with dirty flags indicating a block which does not share common option,
        /// or optionally undefined options (no blocks selected)</param>
        internal void ShowOptions(BlockLocalOptions options)
        {
            // Raised for the whole method so the CheckedChanged and ValueChanged handlers fired by
            // these assignments return early; it is cleared only at the end, so an exception in
            // between would leave handlers muted.
            updating = true;
            // Each option has a status: empty when no block is selected, varies when the selected
            // blocks disagree, and value when they share one. Only varies turns on ThreeState, so
            // the indeterminate mark is shown but not reachable by the user in the other cases.
            switch (options.second_time_status)
            {
                case option_status.empty:
                    chkSecondTime.CheckState = CheckState.Unchecked;
                    chkSecondTime.ThreeState = false;
                    break;
                case option_status.varies:
                    chkSecondTime.ThreeState = true;
                    chkSecondTime.CheckState = CheckState.Indeterminate;
                    break;
                case option_status.value:
                    chkSecondTime.CheckState = options.second_time ? CheckState.Checked : CheckState.Unchecked;
                    chkSecondTime.ThreeState = false;
                    break;
            }
            switch (options.second_building_status)
            {
                case option_status.empty:
                    chkSecondBuilding.CheckState = CheckState.Unchecked;
                    chkSecondBuilding.ThreeState = false;
                    break;
                case option_status.varies:
                    chkSecondBuilding.ThreeState = true;
                    chkSecondBuilding.CheckState = CheckState.Indeterminate;
                    break;
                case option_status.value:
                    chkSecondBuilding.CheckState = options.second_building ? CheckState.Checked : CheckState.Unchecked;
                    chkSecondBuilding.ThreeState = false;
                    break;
            }
            chkSecondTime.Enabled = options.second_time_enabling_possible;
            // The whole editing area is disabled when the first start angle has no value, which
            // ShowOptions treats as nothing selected.
            bool empty = options.start_angle_1_status == option_status.empty;
            {//Enable/disable
                StartTime1.Enabled = !empty;
                EndTime1.Enabled = !empty;

                lbl_Minus3g.Enabled = !empty;
                lbl_Plus3g.Enabled = !empty;

                pictureBox_Minus3g.Enabled = !empty;
                pictureBox_Plus3g.Enabled = !empty;
                // Clock image indices: 0 and 4 are used for the disabled minus and plus buttons, 1
                // and 5 for the enabled ones; the hover and press handlers below use 2 and 3 for
                // the minus button.
                pictureBox_Minus3g.Image = imageList15x15_zegarek.Images[empty ? 0 : 1];
                pictureBox_Plus3g.Image = imageList15x15_zegarek.Images[empty ? 4 : 5];

                pictureBox_LockTimes1.Enabled = !empty;
                if (!pictureBox_LockTimes1.Enabled)
                {
                    pictureBox_LockTimes1.Image = global::Sunpath.Properties.Resources.kłódka_nieaktywna;
                }
                else
                {
                    // A lock that varies across blocks is shown as inactive and disabled, so the
                    // lock click handler cannot start from a mixed selection through this path.
                    // times_locked_1 is updated only when there is a single value.
                    switch (options.lock_1_status)
                    {
                        case option_status.empty:
                        case option_status.varies:
                            pictureBox_LockTimes1.Image = global::Sunpath.Properties.Resources.kłódka_nieaktywna;
                            pictureBox_LockTimes1.Enabled = false;
                            break;
                        case option_status.value:
                            pictureBox_LockTimes1.Image = options.lock_1 ?
                                global::Sunpath.Properties.Resources.kłódka_zamknięta :
                                global::Sunpath.Properties.Resources.kłódka_otwarta;
                            pictureBox_LockTimes1.Enabled = true;
                            times_locked_1 = (options.lock_1 ? lock_state.locked : lock_state.unlocked);
                            break;
                    }
                }
            }
            chkSecondBuilding.Enabled = !empty;
            chkSecondTime.Enabled = !empty;
            mtbSunTime.Enabled = !empty;
            mtbBuildingHeight.Enabled = !empty;
            // The second height field is editable only when there is a selection and the second
            // building is checked; it reads chkSecondBuilding after the switch above has set it.
            mtbBuildingHeight2.Enabled = !empty && chkSecondBuilding.Checked;
            tbApartmentNo.Enabled = !empty;
            tbApartmentNo.ReadOnly = empty;
            tbApartmentNo.BackColor = Color.White;
            mtbBuildingHeight.ReadOnly = empty;
            mtbBuildingHeight.BackColor = Color.White;
            // When empty, the current fore colour is kept rather than forced to black.
            mtbBuildingHeight.ForeColor = empty ? mtbBuildingHeight.ForeColor : Color.Black;
            mtbBuildingHeight2.ReadOnly = empty || !chkSecondBuilding.Checked;
            mtbBuildingHeight2.BackColor = Color.White;
            mtbBuildingHeight2.ForeColor = !empty && chkSecondBuilding.Checked ? Color.Black : mtbBuildingHeight2.ForeColor;

            // Every second-window control depends on chkSecondTime.Checked, which the first switch
            // has already set from the options, so this block must stay after it.
            StartTime2.Enabled = !empty && chkSecondTime.Checked;
            EndTime2.Enabled = !empty && chkSecondTime.Checked;

            lbl_Minus3g2.Enabled = !empty && chkSecondTime.Checked;
            lbl_Plus3g2.Enabled = !empty && chkSecondTime.Checked;

            pictureBox_Minus3g2.Enabled = !empty && chkSecondTime.Checked;
            pictureBox_Plus3g2.Enabled = !empty && chkSecondTime.Checked;
            pictureBox_Minus3g2.Image = imageList15x15_zegarek.Images[empty || !chkSecondTime.Checked ? 0 : 1];
            pictureBox_Plus3g2.Image = imageList15x15_zegarek.Images[empty || !chkSecondTime.Checked ? 4 : 5];

            pictureBox_LockTimes2.Enabled = !empty && chkSecondTime.Checked;
            if (!pictureBox_LockTimes2.Enabled)
            {
                pictureBox_LockTimes2.Image = global::Sunpath.Properties.Resources.kłódka_nieaktywna;
            }
            else
            {
                // Same handling as for the first lock, applied to lock 2 and times_locked_2.
                switch (options.lock_2_status)
                {
                    case option_status.empty:
                    case option_status.varies:
                        pictureBox_LockTimes2.Image = global::Sunpath.Properties.Resources.kłódka_nieaktywna;
                        pictureBox_LockTimes2.Enabled = false;
                        break;
                    case option_status.value:
                        pictureBox_LockTimes2.Image = options.lock_2 ?
                            global::Sunpath.Properties.Resources.kłódka_zamknięta :
                            global::Sunpath.Properties.Resources.kłódka_otwarta;
                        pictureBox_LockTimes2.Enabled = true;
                        times_locked_2 = (options.lock_2 ? lock_state.locked : lock_state.unlocked);
                        break;
                }
            }
            updating = false;
        }

        /// <summary>
        /// Shows the environment.
        /// </summary>
        internal void ShowEnvironment()
        {
            updating = true;
            // The stored rotation is negated and wrapped into 0..360; for example a rotation of 30
            // gives -30, then (330) % 360 = 330, which ShowNorthDirection displays as -30.0000.
            double north_angle = -environment.new_north_rotation; north_angle = (north_angle + 360.0) % 360.0;
            ShowNorthDirection(north_angle);
            rbHours8_16.Checked = environment.zakres_godzin_8_16;
            rbHours7_17.Checked = !environment.zakres_godzin_8_16;

            rbModePresentation.Checked = environment.tryb_prezentacji;
            rbModeWork.Checked = !environment.tryb_prezentacji;

            // Only 90 and 180 minutes check a button; any other stored value leaves both
            // unchecked.
            rbTime13.Checked = environment.min_czas_naslonecznienia == 90;
            rbTime30.Checked = environment.min_czas_naslonecznienia == 180;

            // Called after the time radio buttons are set because the label text depends on
            // rbTime30.
            set3hLabels();

            radioButton_eqDateIII.Checked = environment.wiosna;
            radioButton_eqDateIX.Checked = !environment.wiosna;

            pictureBox_mergeEquinox.Image = environment.mergeEquinox ? global::Sunpath.Properties.Resources.merge_closed : global::Sunpath.Properties.Resources.merge_opened;

            UpdateCities(environment.city);

            // The combo shows the drawing's current insertion units;
            // cbInsertionScale_SelectedValueChanged returns when the new units equal the current
            // ones, so this selection does not rescale anything.
            UnitsValue uv = GetCurrentInsertUnits();
            cbInsertionScale.SelectedItem = UnitName.Units[uv];

            // skala linijki
            tbSkalaLinijki.Text = environment.GetScale().ToString();
            // The track bar holds ten times the scale as an integer, e.g. scale 1.5 becomes 15.
            trackBar1.Value = (int)(environment.GetScale() * 10);

            // equation Sun Times
            comboBox_Year.SelectedItem = environment.TimeEquationYear;
            radioButton_eqDateIII.Text = environment.TimeEquationDateIII;
            radioButton_eqDateIX.Text = environment.TimeEquationDateIX;
            updating = false;
        }
        internal void ShowMapAndShadingValues()
        {
            // Both height displays are refreshed with handlers muted.
            updating = true;

            ShowShadowBuildingHeight();

            ShowShadingBlocksHeight();

            updating = false;
        }

        /// <summary>
        /// Only sets the text box; environment receives the number when the box is left or Return
        /// is pressed.
        /// </summary>
        internal void SetApartmentNo(string nr_pom)
        {
            tbApartmentNo.Text=nr_pom;
        }
    #endregion

        #region Times event handling and refreshing
        /// <summary>
        /// Both guards are needed: initialized stops writes while the control is still being built,
        /// updating stops them while Show methods fill controls.
        /// </summary>
        private void StartTime1_ValueChanged(object sender, EventArgs e)
        {
            if (!initialized) return;
            if (updating) return;
            // Indices 0 to 3 select start I, end I, start II and end II in the environment. The
            // value passed is the hour plus the minutes divided by 60.
            environment.SetHour(0, StartTime1.Value.Hour + StartTime1.Value.Minute / 60.0);
        }
        private void EndTime1_ValueChanged(object sender, EventArgs e)
        {
            if (!initialized) return;
            if (updating) return;
            // Index 1 is end of window I; for example 15:30 is passed as 15.5.
            environment.SetHour(1, EndTime1.Value.Hour + EndTime1.Value.Minute / 60.0);
        }
        private void StartTime2_ValueChanged(object sender, EventArgs e)
        {
            if (!initialized) return;
            if (updating) return;
            // Index 2 is start of window II.
            environment.SetHour(2, StartTime2.Value.Hour + StartTime2.Value.Minute / 60.0);
        }
        private void EndTime2_ValueChanged(object sender, EventArgs e)
        {
            if (!initialized) return;
            if (updating) return;
            // Index 3 is end of window II.
            environment.SetHour(3, EndTime2.Value.Hour + EndTime2.Value.Minute / 60.0);
        }

        /// <summary>
        /// Handles the Click event of the pictureBox_Plus3g control.
        /// </summary>
        private void pictureBox_Plus3g_Click(object sender, EventArgs e)
        {
            DateTime sunTimeStart = StartTime1.Value;
            // The converted hour is moved forward 2011 years before CompareTo, which compares
            // whole DateTime values, so the picker values must carry the same date for the
            // comparison to reflect only the time.
            DateTime after = environment.GetScaleStartHour().HourToDateTime().AddYears(2011);
            if (sunTimeStart.CompareTo(after) < 0)
            {
                sunTimeStart = after;
            }
            DateTime before = environment.r_sundialMaxHour.HourToDateTime().AddYears(2011);
            DateTime datetime = DateTime.MinValue;
            if (chkSecondTime.Checked)
            {
                Double endHour = environment.GetScaleEndHour();
                int end2 = Math.Min(EndTime2.Value.Hour * 60 + EndTime2.Value.Minute, (int)(endHour * 60.0));
                int start2 = Math.Min(StartTime2.Value.Hour * 60 + StartTime2.Value.Minute, (int)(endHour * 60.0));
                int difference = end2 - start2;
                // If window II alone already reaches the minimum, datetime stays MinValue and
                // EndTime1 is left unchanged.
                if (difference < (rbTime30.Checked ? 180 : 90))
                {
                    datetime = sunTimeStart.AddMinutes(rbTime30.Checked ? 180 - difference : 90 - difference);
                }
            }
            else datetime = sunTimeStart.AddMinutes(rbTime30.Checked ? 180 : 90);
            if (datetime != DateTime.MinValue)
            {
                // The flag is set only while the picker is assigned, so the EndTime1_ValueChanged
                // → SetHour call it triggers runs with it raised; it is cleared right after.
                environment.f_ignore_times_lock = true;
                // The new end is capped at r_sundialMaxHour.
                if (datetime.CompareTo(before) < 0) EndTime1.Value = datetime; else EndTime1.Value = before;
                environment.f_ignore_times_lock = false;
            }
        }

        /// <summary>
        /// Handles the Click event of the pictureBox_Minus3g control.
        /// </summary>
        private void pictureBox_Minus3g_Click(object sender, EventArgs e)
        {
            DateTime sunTimeEnd = EndTime1.Value;
            Double endHour = environment.GetScaleEndHour();
            DateTime before = endHour.HourToDateTime().AddYears(2011);
            if (sunTimeEnd.CompareTo(before) > 0)
            {
                sunTimeEnd = before;
            }
            DateTime after = environment.r_sundialMinHour.HourToDateTime().AddYears(2011);
            DateTime datetime = DateTime.MinValue;
            if (chkSecondTime.Checked)
            {
                int end2 = Math.Min(EndTime2.Value.Hour * 60 + EndTime2.Value.Minute, (int)(endHour * 60.0));
                int start2 = Math.Min(StartTime2.Value.Hour * 60 + StartTime2.Value.Minute, (int)(endHour * 60.0));
                int difference = end2 - start2;
                if (difference < (rbTime30.Checked ? 180 : 90))
                {
                    // difference is below the minimum here, so the offset is negative; e.g. 3 h
                    // mode with a 60-minute window II moves the start 120 minutes back.
                    datetime = sunTimeEnd.AddMinutes(rbTime30.Checked ? -180 + difference : -90 + difference);
                }
            }
            else datetime = sunTimeEnd.AddMinutes(rbTime30.Checked ? -180 : -90);
            if (datetime != DateTime.MinValue)
            {
                environment.f_ignore_times_lock = true;
                // The new start is not allowed earlier than r_sundialMinHour.
                if (datetime.CompareTo(after) > 0) StartTime1.Value = datetime; else StartTime1.Value = after;
                environment.f_ignore_times_lock = false;
            }
        }

        /// <summary>
        /// Handles the Click event of the pictureBox_Plus3g2 control.
        /// </summary>
        private void pictureBox_Plus3g2_Click(object sender, EventArgs e)
        {
            DateTime before = environment.r_sundialMaxHour.HourToDateTime().AddYears(2011);
            DateTime datetime = DateTime.MinValue;
            double after_hour = environment.GetScaleStartHour();
            int end1 = Math.Max(EndTime1.Value.Hour * 60 + EndTime1.Value.Minute, (int)(after_hour * 60.0));
            int start1 = Math.Max(StartTime1.Value.Hour * 60 + StartTime1.Value.Minute, (int)(after_hour * 60.0));
            int difference = end1 - start1;
            if (difference < (rbTime30.Checked ? 180 : 90))
            {
                datetime = StartTime2.Value.AddMinutes(rbTime30.Checked ? 180 - difference : 90 - difference);
            }
            if (datetime != DateTime.MinValue)
            {
                environment.f_ignore_times_lock = true;
                // Capped at r_sundialMaxHour as for window I.
                if (datetime.CompareTo(before) < 0) EndTime2.Value = datetime; else EndTime2.Value = before;
                environment.f_ignore_times_lock = false;
            }

        }

        /// <summary>
        /// Handles the Click event of the pictureBox_Minus3g2 control.
        /// </summary>
        private void pictureBox_Minus3g2_Click(object sender, EventArgs e)
        {
            // Moves the start of window II back from its end (capped at the scale end hour) by the
            // minimum less the length of window I.
            DateTime sunTimeEnd = EndTime2.Value;
            DateTime before = environment.GetScaleEndHour().HourToDateTime().AddYears(2011);
            if (sunTimeEnd.CompareTo(before) > 0)
            {
                sunTimeEnd = before;
            }
            DateTime after = environment.r_sundialMinHour.HourToDateTime().AddYears(2011);
            DateTime datetime = DateTime.MinValue;
            {
                double after_hour = environment.GetScaleStartHour();
                int end1 = Math.Max(EndTime1.Value.Hour * 60 + EndTime1.Value.Minute, (int)(after_hour * 60.0));
                int start1 = Math.Max(StartTime1.Value.Hour * 60 + StartTime1.Value.Minute, (int)(after_hour * 60.0));
                int difference = end1 - start1;
                if (difference < (rbTime30.Checked ? 180 : 90))
                {
                    datetime = sunTimeEnd.AddMinutes(rbTime30.Checked ? -180 + difference : -90 + difference);
                }
            }
            if (datetime != DateTime.MinValue)
            {
                environment.f_ignore_times_lock = true;
                // Not allowed earlier than r_sundialMinHour.
                if (datetime.CompareTo(after) > 0) StartTime2.Value = datetime; else StartTime2.Value = after;
                environment.f_ignore_times_lock = false;
            }
        }
        #endregion

        #region Time (enlightenment) 1.30/3
        /// <summary>
        /// Only the 3 h button has a handler; unchecking it stores 90 minutes and checking it
        /// stores 180.
        /// </summary>
        private void rbTime30_CheckedChanged(object sender, EventArgs e)
        {
            if (!initialized) return;
            if (updating) return;
            Logger.Elog("* Minimal Sun time changed to " + (rbTime30.Checked ? "3:00" : "1:30"));
            environment.SetMinimalSunTime(rbTime30.Checked ? 180 : 90);
            set3hLabels();
        }
        /// <summary>
        /// Rewrites the ± labels for the current minimum; when a second window exists, the first
        /// row's labels say the amount is reduced by window II. The second row's labels are greyed
        /// when there is no second window.
        /// </summary>
        private void set3hLabels()
        {
            if (rbTime30.Checked)
            {
                lbl_Plus3g.Text = chkSecondTime.Checked ? "+ (3 h - czas II)" : "+ 3 h";
                lbl_Minus3g.Text = chkSecondTime.Checked ? "- (3 h - czas II)" : "- 3 h";
                lbl_Plus3g2.Text = "+ (3 h - czas I)";
                lbl_Minus3g2.Text = "- (3 h - czas I)";
            }
            else
            {
                lbl_Plus3g.Text = chkSecondTime.Checked ? "+ (1:30 h - czas II)" : "+ 1:30 h";
                lbl_Minus3g.Text = chkSecondTime.Checked ? "- (1:30 h - czas II)" : "- 1:30 h";
                lbl_Plus3g2.Text = "+ (1:30 h - czas I)";
                lbl_Minus3g2.Text = "- (1:30 h - czas I)";
            }
            lbl_Plus3g2.ForeColor = chkSecondTime.Checked ? System.Drawing.SystemColors.ControlText : System.Drawing.Color.Gray;
            lbl_Minus3g2.ForeColor = chkSecondTime.Checked ? System.Drawing.SystemColors.ControlText : System.Drawing.Color.Gray;
        }
        #endregion

        #region Height [m]
        /// <summary>
        /// Return is handled on both KeyDown and KeyUp and marked handled with the key press
        /// suppressed; each one calls SetHeight, as does leaving the field.
        /// </summary>
        private void mtbBuildingHeight_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                SetHeight(1);
            }
        }
        private void mtbBuildingHeight_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                SetHeight(1);
            }
        }
        private void mtbBuildingHeight_Leave(object sender, EventArgs e)
        {
            SetHeight(1);
        }
        private void mtbBuildingHeight2_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                SetHeight(2);
            }
        }
        private void mtbBuildingHeight2_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                SetHeight(2);
            }
        }
        private void mtbBuildingHeight2_Leave(object sender, EventArgs e)
        {
            SetHeight(2);
        }
        private void tbApartmentNo_Leave(object sender, EventArgs e)
        {
            environment.SetApartmentNo(tbApartmentNo.Text);
        }
        private void tbApartmentNo_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                environment.SetApartmentNo(tbApartmentNo.Text);
            }
        }
        private void tbApartmentNo_KeyDown(object sender, KeyEventArgs e)
        {if (e.KeyCode == Keys.Return)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                environment.SetApartmentNo(tbApartmentNo.Text);
            }
        }
        /// <summary>
        /// Strips a typed "m" or "M" unit and parses with the current culture, so "12,5 m" parses
        /// only where the comma is the decimal separator. Text that does not parse is ignored and
        /// environment keeps its previous height.
        /// </summary>
        private void SetHeight(int which)
        {
            // which is 1 for the main building height and 2 for the second building height, and it
            // is passed on to environment unchanged.
            double value = 0;
            string heightText = which == 1 ? mtbBuildingHeight.Text.Replace("m", "").Replace("M", "").Trim() :
                                             mtbBuildingHeight2.Text.Replace("m", "").Replace("M", "").Trim();
            if (double.TryParse(heightText, out value))
            {
                environment.SetHeight(which, value);
            }
        }
        #endregion

        #region Locks 
        /// <summary>
        /// Toggles lock 1; a mixed state is resolved by unlocking. The image, the local state and
        /// environment are updated together so they stay in step.
        /// </summary>
        private void pictureBox_LockTimes1_Click(object sender, EventArgs e)
        {
            switch (times_locked_1)
            {
                case lock_state.empty: //the button should be disabled, we should not reach this point
                    return;

                case lock_state.locked: //unlock
                case lock_state.mixed: //figure it out
                    times_locked_1 = lock_state.unlocked;
                    pictureBox_LockTimes1.Image = Properties.Resources.kłódka_otwarta;
                    environment.SetLock(1, false);
                    break;
                case lock_state.unlocked: //lock
                    times_locked_1 = lock_state.locked;
                    pictureBox_LockTimes1.Image = Properties.Resources.kłódka_zamknięta;
                    environment.SetLock(1, true);
                    break;
            }
        }
        /// <summary>
        /// Same toggle for the lock of window II.
        /// </summary>
        private void pictureBox_LockTimes2_Click(object sender, EventArgs e)
        {
            switch (times_locked_2)
            {
                case lock_state.empty: //the button should be disabled, we should not reach this point
                    return;

                case lock_state.locked: //unlock
                case lock_state.mixed: //figure it out
                    times_locked_2 = lock_state.unlocked;
                    pictureBox_LockTimes2.Image = Properties.Resources.kłódka_otwarta;
                    environment.SetLock(2, false);
                    break;
                case lock_state.unlocked: //lock
                    times_locked_2 = lock_state.locked;
                    pictureBox_LockTimes2.Image = Properties.Resources.kłódka_zamknięta;
                    environment.SetLock(2, true);
                    break;
            }
        }
        #endregion

        #region Event handling for insert settings
        private void cbInsertionScale_SelectedValueChanged(object sender, EventArgs e)
        {
            // Ignored while the combo is disabled; an unchanged selection is also ignored, which
            // makes the ShowEnvironment selection a no-op.
            if (!cbInsertionScale.Enabled) return;
            UnitsValue old_value = GetCurrentInsertUnits();
            UnitsValue new_value = (cbInsertionScale.SelectedItem as UnitName).Value;
            if (new_value == old_value) return;

            // Does nothing while another transaction is open on the active drawing, so the
            // selection can change while the drawing keeps its old units.
            if (Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.NumberOfActiveTransactions != 0)
                return;
            // The document is locked because this runs from a palette event rather than from a
            // command.
            using (Application.DocumentManager.MdiActiveDocument.LockDocument())
            {
                using (Transaction acTrans = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction())
                {
                    Application.DocumentManager.MdiActiveDocument.Database.Insunits = new_value;

                    //skalowanie istniejącej linijki
                    double old_conv_fac = environment.wspolczynnik_konwersji_skali;
                    environment.wspolczynnik_konwersji_skali = UnitsConverter.GetConversionFactor(new_value, UnitsValue.Meters);
                    // Ratio of old to new metres factor. Example: switching from metres (factor 1)
                    // to centimetres (factor 0.01) gives 1 / 0.01 = 100, so every sun-path and
                    // shading block grows 100 times.
                    double conv_fac = old_conv_fac / environment.wspolczynnik_konwersji_skali;
                    // The ruler size is recomputed in drawing units from the scale, three times
                    // the scale divided by the new factor.
                    environment.rozmiar_linijki = environment.skala * 3.0 / environment.wspolczynnik_konwersji_skali;

                    ObjectIdCollection brefs = BlockUtilities.GetDynamicBlocksByName(Sunpath.BLOCK_NAME, acTrans);
                    RescaleBlockReferences(acTrans, brefs, conv_fac);
                    ObjectIdCollection shadingBrefs = BlockUtilities.GetDynamicBlocksByName(Sunpath.SHADING_BLOCK_NAME, acTrans);
                    RescaleBlockReferences(acTrans, shadingBrefs, conv_fac);

                    // Nothing is saved unless both block sets were rescaled without error.
                    acTrans.Commit();
                }
            }
        }
        /// <summary>
        /// Scales each block reference about its own insertion point, so the position stays where
        /// it was. The position is read before UpgradeOpen; a non-block object would make br null
        /// and throw.
        /// </summary>
        private static void RescaleBlockReferences(Transaction acTrans, ObjectIdCollection brefs, double skala)
        {
            foreach (ObjectId id in brefs)
            {
                BlockReference br = acTrans.GetObject(id, OpenMode.ForRead) as BlockReference;
                Point3d poz = br.Position;
                br.UpgradeOpen();
                Matrix3d m3d = Matrix3d.Scaling(skala, poz);
                br.TransformBy(m3d);
                
            }
        }
        #endregion

        #region Events for scaling
        /// <summary>
        /// Track bar steps are tenths, e.g. 25 gives scale 2.5. Writing the text box then fires
        /// tbSkalaLinijki_TextChanged, which parses it back and updates environment a second time.
        /// </summary>
        private void trackBar1_Scroll(object sender, EventArgs e)
        {
            environment.UpdateScale(trackBar1.Value / 10.0);
            tbSkalaLinijki.Text = environment.GetScale().ToString();
        }

        private void tbSkalaLinijki_TextChanged(object sender, EventArgs e)
        {
            if (!initialized) return;
            if (updating) return;
            UpdateScale();
        }

        private void UpdateScale()
        {
            double new_val;
            // A comma is turned into a dot and parsed with the invariant culture, so "1,5" and
            // "1.5" both give 1.5.
            if (double.TryParse(tbSkalaLinijki.Text.Replace(',','.'), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out new_val))
            {
                // Values outside 0.5–5.0 are ignored; the track bar position is truncated, so 1.55
                // becomes 15.
                if (new_val >= 0.5 && new_val <= 5.0)
                {
                    trackBar1.Value = (int)(new_val * 10.0);
                    environment.UpdateScale(new_val);
                }
            }
        }

        /// <summary>
        /// Synchronizes all the splitters
        /// </summary>
        private void splitContainer_SplitterMoved(object sender, SplitterEventArgs e)
        {
            // Assigning SplitterDistance on the other containers can raise their SplitterMoved
            // events; the flag makes those nested calls return so the sync does not recurse.
            if (spliter_updating) return;
            spliter_updating = true;
            UpdateSplitter(sender as SplitContainer, splitContainer1);
            UpdateSplitter(sender as SplitContainer, splitContainer2);
            UpdateSplitter(sender as SplitContainer, splitContainer3);
            UpdateSplitter(sender as SplitContainer, splitContainer4);
            spliter_updating = false;
        }
        private void UpdateSplitter(SplitContainer src, SplitContainer tgt)
        {
            // The source container is skipped; every other container takes its distance and a
            // splitter width of 1.
            if (src == tgt) return;
            tgt.SplitterDistance = src.SplitterDistance;
            tgt.SplitterWidth = 1;
        }
        #endregion

        #region Buttons events handlers
        private void pictureBox_InsertBlock_Click(object sender, EventArgs e)
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            if (doc == null) return;
            // The trailing space acts as Enter, so the command runs rather than just being typed;
            // the same pattern is used by the other command buttons.
            doc.SendStringToExecute("LSInsertBlockLin ", true, false, true);
        }

        private void pictureBox_InsertTable_Click(object sender, EventArgs e)
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            if (doc == null) return;
            doc.SendStringToExecute("LSInsertBlockAttributeTable ", true, false, true);
        }

        private void pictureBox_EditLocations_Click(object sender, EventArgs e)
        {
            // The dialog opens on the city currently selected; only OK updates both the combo and
            // environment.city.
            EditLocalizationDialog eld = new EditLocalizationDialog();
            eld.Place = cbCity.SelectedItem as GeographicLocation;
            eld.ShowDialog();
            if (eld.DialogResult == DialogResult.OK)
            {
                UpdateCities(eld.Place);
                environment.city = eld.Place;
            }

        }



        private void pictureBox_SelectAngle_Click(object sender, EventArgs e)
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            if (doc == null) return;
            doc.SendStringToExecute("LSSelectNorthDirection ", true, false, true);
        }

        private void mtbNorthAngle_Leave(object sender, EventArgs e)
        {
            SetNorthDirection();
        }

        private void mtbNorthAngle_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                SetNorthDirection();
            }
        }

        private void mtbNorthAngle_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                SetNorthDirection();
            }
        }

        private void SetNorthDirection()
        {
            double value = 0;
            // Parsed with the current culture; invalid text leaves the angle unchanged.
            if (double.TryParse(mtbNorthAngle.Text, out value))
            {
                SetNorthDirection(value);
            }
        }

        /// <summary>
        /// Wraps any angle into 0..360 before showing and storing it; e.g. -30 becomes 330 and 725
        /// becomes 5.
        /// </summary>
        internal void SetNorthDirection(double northDirectionDeg)
        {
            while (northDirectionDeg < 0)
                northDirectionDeg += 360.0;
            northDirectionDeg = (northDirectionDeg + 360.0) % 360.0;
            ShowNorthDirection(northDirectionDeg);
            environment.SetNorthDirection(northDirectionDeg);
        }

        private void ShowNorthDirection(double northDirectionDeg)
        {
            var val = northDirectionDeg;
            // Shown in the range -180..180 with four decimals, e.g. 330 is shown as -30.0000,
            // while environment keeps the 0..360 form.
            if (val > 180.0) val -= 360.0;
            mtbNorthAngle.Text = String.Format("{0:0.0000}", val);
        }



        private void pictureBox_InsertBlock_MouseDown(object sender, MouseEventArgs e)
        {
            // Insert-block images: 0 normal, 1 hover, 2 pressed; release and leave both restore 0.
            pictureBox_InsertBlock.Image = imageList24x24.Images[2];
        }

        private void pictureBox_InsertBlock_MouseHover(object sender, EventArgs e)
        {
            pictureBox_InsertBlock.Image = imageList24x24.Images[1];
        }

        private void pictureBox_InsertBlock_MouseLeave(object sender, EventArgs e)
        {
            pictureBox_InsertBlock.Image = imageList24x24.Images[0];
        }

        private void pictureBox_InsertBlock_MouseUp(object sender, MouseEventArgs e)
        {
            pictureBox_InsertBlock.Image = imageList24x24.Images[0];
        }
        private void pictureBox_InsertTable_MouseDown(object sender, MouseEventArgs e)
        {
            pictureBox_InsertTable.Image = Properties.Resources._02_tabela___wciśnięty;
        }

        private void pictureBox_InsertTable_MouseHover(object sender, EventArgs e)
        {
            pictureBox_InsertTable.Image = Properties.Resources._02_tabela___podświetlony;
        }

        private void pictureBox_InsertTable_MouseLeave(object sender, EventArgs e)
        {
            pictureBox_InsertTable.Image = Properties.Resources._02_tabela___normalny;
        }

        private void pictureBox_InsertTable_MouseUp(object sender, MouseEventArgs e)
        {
            pictureBox_InsertTable.Image = Properties.Resources._02_tabela___normalny;
        }

        private void pictureBox_InsertTriangles_MouseDown(object sender, MouseEventArgs e)
        {
            pictureBox_InsertTriangles.Image = Properties.Resources._09_generuj_trójkąty___wciśnięty;
        }

        private void pictureBox_InsertTriangles_MouseHover(object sender, EventArgs e)
        {
            pictureBox_InsertTriangles.Image = Properties.Resources._09_generuj_trójkąty___podświetlony;
        }

        private void pictureBox_InsertTriangles_MouseLeave(object sender, EventArgs e)
        {
            pictureBox_InsertTriangles.Image = Properties.Resources._09_generuj_trójkąty___normalny;
        }

        private void pictureBox_InsertTriangles_MouseUp(object sender, MouseEventArgs e)
        {
            pictureBox_InsertTriangles.Image = Properties.Resources._09_generuj_trójkąty___normalny;
        }

        private void pictureBox_Help_MouseDown(object sender, MouseEventArgs e)
        {
            pictureBox_Help.Image = Properties.Resources._10_help_wciśnięty;
        }

        private void pictureBox_Help_MouseHover(object sender, EventArgs e)
        {
            pictureBox_Help.Image = Properties.Resources._10_help_podświetlony;
        }

        private void pictureBox_Help_MouseLeave(object sender, EventArgs e)
        {
            pictureBox_Help.Image = Properties.Resources._10_help_normalny;
        }

        private void pictureBox_Help_MouseUp(object sender, MouseEventArgs e)
        {
            pictureBox_Help.Image = Properties.Resources._10_help_normalny;
        }

        private void pictureBox_Minus3g_MouseDown(object sender, MouseEventArgs e)
        {
            // The press and hover images are skipped while the button is disabled so the disabled
            // image set by ShowOptions stays in place.
            if (!pictureBox_Minus3g.Enabled) return;
            pictureBox_Minus3g.Image = imageList15x15_zegarek.Images[3];
        }

        private void pictureBox_Minus3g_MouseHover(object sender, EventArgs e)
        {
            if (!pictureBox_Minus3g.Enabled) return;
            pictureBox_Minus3g.Image = imageList15x15_zegarek.Images[2];
        }
        #endregion
    }
}
