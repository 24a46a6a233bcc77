namespace Sunpath
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    /// <summary>
    /// Colour sets of the overshadowing maps and the shadow contours (SPColors): the set in use for
    /// each, and the user's own colours. A swatch of the user-defined set edits that colour; a
    /// swatch of a gradient set edits the seed colour the gradient is built from (the RGB gradient
    /// has two seeds: the first half of the swatches edits the first one, the rest the second).
    /// OK keeps the choice in the registry, Cancel brings back what there was before the dialog.
    /// </summary>
    internal class ShadowsOptionsDlg : Form
    {
        private const int MAP_COLORS = 10;
        private const int CONTOUR_COLORS = 11;

        private IContainer components;
        private GroupBox groupBoxMap;
        private GroupBox groupBoxContour;
        private ComboBox cbMapSet;
        private ComboBox cbContourSet;
        private Panel[] mapSwatches;
        private Panel[] contourSwatches;
        private Button buttonOK;
        private Button buttonCancel;
        private Button buttonDefault;
        private ToolTip toolTip1;
        private bool updating;

        // the state before the dialog, given back on Cancel
        private int savedMapSet;
        private int savedContourSet;
        private Color[] savedMapUD;
        private Color[] savedContourUD;
        private Color savedMapUDS, savedMapUDG1, savedMapUDG2;
        private Color savedContourUDS, savedContourUDG1, savedContourUDG2;

        internal ShadowsOptionsDlg()
        {
            this.InitializeComponent();
            SaveState();
            SPColors.Recalculate();
            ShowSets();
        }

        private void SaveState()
        {
            savedMapSet = SPColors.MapColorSet;
            savedContourSet = SPColors.ContourColorSet;
            savedMapUD = (Color[])SPColors.GetMapColors(SPColors.ColorSet.userDefined).Clone();
            savedContourUD = (Color[])SPColors.GetContourColors(SPColors.ColorSet.userDefined).Clone();
            savedMapUDS = SPColors.userDefinedMapColorUDS;
            savedMapUDG1 = SPColors.userDefinedMapColorUDG1;
            savedMapUDG2 = SPColors.userDefinedMapColorUDG2;
            savedContourUDS = SPColors.userDefinedContourColorUDS;
            savedContourUDG1 = SPColors.userDefinedContourColorUDG1;
            savedContourUDG2 = SPColors.userDefinedContourColorUDG2;
        }

        private void RestoreState()
        {
            SPColors.MapColorSet = savedMapSet;
            SPColors.ContourColorSet = savedContourSet;
            for (int i = 0; i < savedMapUD.Length; i++)
                SPColors.SetUDMapColor(i, savedMapUD[i]);
            for (int i = 0; i < savedContourUD.Length; i++)
                SPColors.SetUDContourColor(i, savedContourUD[i]);
            SPColors.userDefinedMapColorUDS = savedMapUDS;
            SPColors.userDefinedMapColorUDG1 = savedMapUDG1;
            SPColors.userDefinedMapColorUDG2 = savedMapUDG2;
            SPColors.userDefinedContourColorUDS = savedContourUDS;
            SPColors.userDefinedContourColorUDG1 = savedContourUDG1;
            SPColors.userDefinedContourColorUDG2 = savedContourUDG2;
            SPColors.Recalculate();
        }

        /// <summary>
        /// Shows the chosen sets and their colours; an index outside the list shows the standard set,
        /// as SPColors falls back to it.
        /// </summary>
        private void ShowSets()
        {
            updating = true;
            cbMapSet.SelectedIndex = SPColors.MapColorSet >= 0 && SPColors.MapColorSet < cbMapSet.Items.Count ? SPColors.MapColorSet : 0;
            cbContourSet.SelectedIndex = SPColors.ContourColorSet >= 0 && SPColors.ContourColorSet < cbContourSet.Items.Count ? SPColors.ContourColorSet : 0;
            updating = false;
            ShowColors(mapSwatches, SPColors.GetMapColors((SPColors.ColorSet)cbMapSet.SelectedIndex), (SPColors.ColorSet)cbMapSet.SelectedIndex);
            ShowColors(contourSwatches, SPColors.GetContourColors((SPColors.ColorSet)cbContourSet.SelectedIndex), (SPColors.ColorSet)cbContourSet.SelectedIndex);
        }

        private static void ShowColors(Panel[] swatches, Color[] colors, SPColors.ColorSet set)
        {
            for (int i = 0; i < swatches.Length; i++)
            {
                swatches[i].BackColor = colors != null && i < colors.Length ? colors[i] : SystemColors.Control;
                // the standard set is fixed
                swatches[i].Cursor = set == SPColors.ColorSet.standard ? Cursors.Default : Cursors.Hand;
            }
        }

        private void cbMapSet_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (updating)
                return;
            SPColors.MapColorSet = cbMapSet.SelectedIndex;
            ShowSets();
        }

        private void cbContourSet_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (updating)
                return;
            SPColors.ContourColorSet = cbContourSet.SelectedIndex;
            ShowSets();
        }

        private void mapSwatch_Click(object sender, EventArgs e)
        {
            int i = Array.IndexOf(mapSwatches, sender);
            SPColors.ColorSet set = (SPColors.ColorSet)cbMapSet.SelectedIndex;
            switch (set)
            {
                case SPColors.ColorSet.userDefined:
                    Color c;
                    if (PickColor(mapSwatches[i].BackColor, out c))
                        SPColors.SetUDMapColor(i, c);
                    break;
                case SPColors.ColorSet.userDefinedSATgradient:
                    if (PickColor(SPColors.userDefinedMapColorUDS, out c))
                        SPColors.userDefinedMapColorUDS = c;
                    break;
                case SPColors.ColorSet.userDefinedRGBgradient:
                    if (i < MAP_COLORS / 2)
                    {
                        if (PickColor(SPColors.userDefinedMapColorUDG1, out c))
                            SPColors.userDefinedMapColorUDG1 = c;
                    }
                    else if (PickColor(SPColors.userDefinedMapColorUDG2, out c))
                        SPColors.userDefinedMapColorUDG2 = c;
                    break;
                default:
                    return;
            }
            SPColors.RecalculateMapColors(set);
            ShowSets();
        }

        private void contourSwatch_Click(object sender, EventArgs e)
        {
            int i = Array.IndexOf(contourSwatches, sender);
            SPColors.ColorSet set = (SPColors.ColorSet)cbContourSet.SelectedIndex;
            switch (set)
            {
                case SPColors.ColorSet.userDefined:
                    Color c;
                    if (PickColor(contourSwatches[i].BackColor, out c))
                        SPColors.SetUDContourColor(i, c);
                    break;
                case SPColors.ColorSet.userDefinedSATgradient:
                    if (PickColor(SPColors.userDefinedContourColorUDS, out c))
                        SPColors.userDefinedContourColorUDS = c;
                    break;
                case SPColors.ColorSet.userDefinedRGBgradient:
                    if (i < CONTOUR_COLORS / 2)
                    {
                        if (PickColor(SPColors.userDefinedContourColorUDG1, out c))
                            SPColors.userDefinedContourColorUDG1 = c;
                    }
                    else if (PickColor(SPColors.userDefinedContourColorUDG2, out c))
                        SPColors.userDefinedContourColorUDG2 = c;
                    break;
                default:
                    return;
            }
            SPColors.RecalculateContourColors(set);
            ShowSets();
        }

        private static bool PickColor(Color current, out Color picked)
        {
            using (ColorDialog cd = new ColorDialog())
            {
                cd.Color = current;
                cd.FullOpen = true;
                bool ok = cd.ShowDialog() == DialogResult.OK;
                picked = cd.Color;
                return ok;
            }
        }

        private void buttonOK_Click(object sender, EventArgs e)
        {
            SPColors.StoreColorSettings();
            base.DialogResult = DialogResult.OK;
            base.Close();
        }

        private void buttonCancel_Click(object sender, EventArgs e)
        {
            base.DialogResult = DialogResult.Cancel;
            base.Close();
        }

        /// <summary>
        /// Closed any other way than OK (Cancel, Esc, the window's X): the edits are dropped.
        /// </summary>
        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            if (base.DialogResult != DialogResult.OK)
            {
                RestoreState();
            }
            base.OnFormClosed(e);
        }

        /// <summary>
        /// Drops the user's stored colours and reads the settings again.
        /// </summary>
        private void buttonDefault_Click(object sender, EventArgs e)
        {
            string message = "Usunąć kolory użytkownika zapisane przez program?";
            if (DialogResult.Yes != MessageBox.Show(message, "Linijka Słońca", MessageBoxButtons.YesNo, MessageBoxIcon.Question))
            {
                return;
            }
            SPColors.DeleteCustomColors();
            SPColors.RestoreColorSettings();
            SPColors.Recalculate();
            ShowSets();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new Container();
            this.toolTip1 = new ToolTip(this.components);
            this.groupBoxMap = new GroupBox();
            this.groupBoxContour = new GroupBox();
            this.cbMapSet = new ComboBox();
            this.cbContourSet = new ComboBox();
            this.buttonOK = new Button();
            this.buttonCancel = new Button();
            this.buttonDefault = new Button();
            this.mapSwatches = new Panel[MAP_COLORS];
            this.contourSwatches = new Panel[CONTOUR_COLORS];
            this.groupBoxMap.SuspendLayout();
            this.groupBoxContour.SuspendLayout();
            this.SuspendLayout();
            object[] sets = new object[] { "Standardowy", "Użytkownika", "Gradient nasycenia", "Gradient RGB" };
            // 
            // groupBoxMap
            // 
            this.groupBoxMap.Controls.Add(this.cbMapSet);
            this.groupBoxMap.Location = new Point(12, 12);
            this.groupBoxMap.Name = "groupBoxMap";
            this.groupBoxMap.Size = new Size(300, 80);
            this.groupBoxMap.TabIndex = 0;
            this.groupBoxMap.TabStop = false;
            this.groupBoxMap.Text = "Mapa cieni";
            // 
            // cbMapSet
            // 
            this.cbMapSet.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cbMapSet.Items.AddRange(sets);
            this.cbMapSet.Location = new Point(10, 20);
            this.cbMapSet.Name = "cbMapSet";
            this.cbMapSet.Size = new Size(180, 21);
            this.cbMapSet.TabIndex = 0;
            this.cbMapSet.SelectedIndexChanged += new EventHandler(this.cbMapSet_SelectedIndexChanged);
            for (int i = 0; i < MAP_COLORS; i++)
            {
                Panel p = new Panel();
                p.BorderStyle = BorderStyle.FixedSingle;
                p.Location = new Point(10 + i * 25, 50);
                p.Name = "mapSwatch" + i;
                p.Size = new Size(22, 20);
                p.Click += new EventHandler(this.mapSwatch_Click);
                // the map's bands of shadow time in minutes
                this.toolTip1.SetToolTip(p, i < MAP_COLORS - 1 ? (i == 0 ? 0 : i * 60 + 10) + "-" + (i + 1) * 60 : "> " + i * 60);
                this.mapSwatches[i] = p;
                this.groupBoxMap.Controls.Add(p);
            }
            // 
            // groupBoxContour
            // 
            this.groupBoxContour.Controls.Add(this.cbContourSet);
            this.groupBoxContour.Location = new Point(12, 100);
            this.groupBoxContour.Name = "groupBoxContour";
            this.groupBoxContour.Size = new Size(300, 80);
            this.groupBoxContour.TabIndex = 1;
            this.groupBoxContour.TabStop = false;
            this.groupBoxContour.Text = "Kontury cieni";
            // 
            // cbContourSet
            // 
            this.cbContourSet.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cbContourSet.Items.AddRange(sets);
            this.cbContourSet.Location = new Point(10, 20);
            this.cbContourSet.Name = "cbContourSet";
            this.cbContourSet.Size = new Size(180, 21);
            this.cbContourSet.TabIndex = 0;
            this.cbContourSet.SelectedIndexChanged += new EventHandler(this.cbContourSet_SelectedIndexChanged);
            for (int i = 0; i < CONTOUR_COLORS; i++)
            {
                Panel p = new Panel();
                p.BorderStyle = BorderStyle.FixedSingle;
                p.Location = new Point(10 + i * 25, 50);
                p.Name = "contourSwatch" + i;
                p.Size = new Size(22, 20);
                p.Click += new EventHandler(this.contourSwatch_Click);
                // the contours' hours, 7:00 to 17:00
                this.toolTip1.SetToolTip(p, (7 + i).ToString("D2") + ":00");
                this.contourSwatches[i] = p;
                this.groupBoxContour.Controls.Add(p);
            }
            // 
            // buttonDefault
            // 
            this.buttonDefault.Location = new Point(12, 192);
            this.buttonDefault.Name = "buttonDefault";
            this.buttonDefault.Size = new Size(90, 23);
            this.buttonDefault.TabIndex = 2;
            this.buttonDefault.Text = "Domyślne";
            this.buttonDefault.UseVisualStyleBackColor = true;
            this.buttonDefault.Click += new EventHandler(this.buttonDefault_Click);
            // 
            // buttonOK
            // 
            this.buttonOK.Location = new Point(156, 192);
            this.buttonOK.Name = "buttonOK";
            this.buttonOK.Size = new Size(75, 23);
            this.buttonOK.TabIndex = 3;
            this.buttonOK.Text = "OK";
            this.buttonOK.UseVisualStyleBackColor = true;
            this.buttonOK.Click += new EventHandler(this.buttonOK_Click);
            // 
            // buttonCancel
            // 
            this.buttonCancel.Location = new Point(237, 192);
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.Size = new Size(75, 23);
            this.buttonCancel.TabIndex = 4;
            this.buttonCancel.Text = "Anuluj";
            this.buttonCancel.UseVisualStyleBackColor = true;
            this.buttonCancel.Click += new EventHandler(this.buttonCancel_Click);
            // 
            // ShadowsOptionsDlg
            // 
            this.AcceptButton = this.buttonOK;
            this.CancelButton = this.buttonCancel;
            this.ClientSize = new Size(324, 227);
            this.Controls.Add(this.groupBoxMap);
            this.Controls.Add(this.groupBoxContour);
            this.Controls.Add(this.buttonDefault);
            this.Controls.Add(this.buttonOK);
            this.Controls.Add(this.buttonCancel);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ShadowsOptionsDlg";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Kolory konturów i mapy cieni";
            this.groupBoxMap.ResumeLayout(false);
            this.groupBoxContour.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
