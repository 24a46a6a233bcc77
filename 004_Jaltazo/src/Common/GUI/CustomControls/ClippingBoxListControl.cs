/*
 * Lists clipping boxes in a two-column grid under a toolbar and turns user actions into events
 * that a host handles. Populate fills the rows and stores the active ID. Double-clicking a row
 * activates it and Deactivate clears it; both then call ActivateInGui to bold the active row and
 * EnableControls to enable or disable buttons. Renaming uses a slow second click: a repeated left
 * click on the same name starts a 500 ms timer, the tick opens the editor only if the pointer has
 * not moved, and AfterEdit raises OnRenamed or restores an emptied name. Toolbar items raise
 * OnCommand with Commands values, and the split and coloring buttons remember the last chosen mode
 * so a plain click repeats it.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Iera.UtilsManaged.WinForms;
using Jaltazo.Common.Generics;
using Jaltazo.Common.GUI.DataClasses;
using Jaltazo.Common.Log;
using Jaltazo.Common.Properties;
using Jaltazo.Common.Win32;
using Jaltazo.Common.WinForms;
using Jaltazo.Common.WinForms.Localization;

namespace Jaltazo.Common.GUI.CustomControls
{
    /// <summary>
    /// Apart from the grid cells, _activeId and the remembered modes, the control keeps no clipping
    /// box state; the host supplies rows through Populate and carries out every event.
    /// </summary>
    public class ClippingBoxListControl : UserControl
    {
        /// <summary>
        /// Cell of the previous grid click. MouseClick compares the next click against it, and
        /// RenameTimer_Tick checks that the pointer is still on it before editing starts.
        /// </summary>
        private GridCoordinate lastMousePosition;
        /// <summary>
        /// Name captured by Rename just before editing starts, so that DataGrid_AfterEdit can write
        /// it back when the user clears the cell.
        /// </summary>
        private string currentlyEditedName;
        /// <summary>
        /// Column 0 holds the hidden clipping box IDs and column 1 the visible names; row 0 is the
        /// header, so data rows start at index 1.
        /// </summary>
        public Grid DataGrid;
        /// <summary>
        /// One-shot delay between a repeated click on a name and the start of editing. A
        /// double-click, a selection change, a non-qualifying click and its own tick all stop it.
        /// </summary>
        private Timer renameTimer;
        private IContainer components;
        /// <summary>
        /// Optional host panel; EnableControls skips it when null, but the all-points path of
        /// ForceShow uses it without a check.
        /// </summary>
        public DataClassesUserControl DataClassesUserControl { get; set; }
        /// <summary>
        /// Clip mode last picked from the split button's menu; a click on the button part resends
        /// it and its mouse-enter handler picks the tooltip text from it.
        /// </summary>
        private Commands clipCommand = Commands.ClipInside;
        /// <summary>
        /// Coloring mode last picked from the menu or set by UpdateColor; a click on the coloring
        /// button resends it and its tooltip text follows it.
        /// </summary>
        private Commands colorCommand = Commands.ColorByRGB;
        private ToolStrip toolStrip;
        private ToolStripButton toolStripButtonClipByRect;
        private ToolStripContainer toolStripContainer;
        private ToolStripSplitButton toolStripDropDownButtonCrop;
        private ToolStripMenuItem toolStripMenuItemClipInside;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripButton toolStripButtonDeactivate;
        private ToolStripButton toolStripButtonRemove;
        private ToolStripMenuItem toolStripMenuItemclipOutside;
        /// <summary>
        /// ID of the active clipping box, or empty or null when none is active; it is matched
        /// against column 0 to choose the bold row.
        /// </summary>
        private string _activeId;
        private ToolStripButton toolStripButtonClipByLine;
        private ToolStripSeparator toolStripSeparator3;
        private ToolStripButton toolStripButtonSwitchGrips;
        private ToolStripButton toolStripButtonToggle;
        private ToolStripButton toolStripButtonColoringSettings;
        private ToolStripButton toolStripButtonDensitySettings;
        private ToolStripDropDownButton toolStripButtonColoring;
        private ToolStripMenuItem bWToolStripMenuItem;
        private ToolStripMenuItem rGBToolStripMenuItem;
        private ToolStripMenuItem intensityToolStripMenuItem;
        private ToolStripMenuItem heightToolStripMenuItem;
        private ToolStripMenuItem planeToolStripMenuItem;
        private ToolStripMenuItem facesToolStripMenuItem;
        private ToolStripButton toolStripButtonHideShow;
        /// <summary>
        /// Each button has its own ToolTip so its mouse-leave handler can clear it with RemoveAll
        /// without touching the others; texts are attached to the item's parent ToolStrip because
        /// SetToolTip needs a Control and a ToolStripItem is not one.
        /// </summary>
        private ToolTip toolTipClipByRectangle = new ToolTip();
        private ToolTip toolTipClipByLine = new ToolTip();
        private ToolTip toolTipCropInside = new ToolTip();
        private ToolTip toolTipCropOutside = new ToolTip();
        private ToolTip toolTipUnclip = new ToolTip();
        private ToolTip toolTipColorSettings = new ToolTip();
        private ToolTip toolTipDensitySettings = new ToolTip();
        private ToolTip toolTipHideShow = new ToolTip();
        private ToolTip toolTipToggle = new ToolTip();
        private ToolTip toolTipSwitchGrips = new ToolTip();
        private ToolTip toolTipDelete = new ToolTip();
        private ToolTip toolTipColorRGB = new ToolTip();
        private ToolTip toolTipColorIntens = new ToolTip();
        private ToolTip toolTipColorBW = new ToolTip();
        private ToolTip toolTipColorZ = new ToolTip();
        private ToolTip toolTipColorPlane = new ToolTip();
        private ToolTip toolTipColorFaces = new ToolTip();

        /// <summary>
        /// Carries the clipping box ID and the new name taken from column 1 after a non-empty edit.
        /// </summary>
        public event ClippingBoxListSimpleEventHandler OnRenamed;
        /// <summary>
        /// Raised once for each selected row, with the row's ID, before that row is removed from
        /// the grid.
        /// </summary>
        public event ClippingBoxListSimpleEventHandler OnDelete;
        /// <summary>
        /// Carries the ID to activate, or an empty ID when Deactivate was clicked.
        /// </summary>
        public event ClippingBoxListSimpleEventHandler OnActivate;
        /// <summary>
        /// Raised only by ForceShow when all points are requested, with an empty ID and the doSave
        /// flag as data.
        /// </summary>
        public event ClippingBoxListSimpleEventHandler OnForceShow;
        public event ClippingBoxListCommandEventHandler OnCommand;
        /// <summary>
        /// The tuple's data slot is an empty string for delete, activate and deactivate, the new
        /// name for rename and a bool for force show.
        /// </summary>
        public delegate void ClippingBoxListSimpleEventHandler((string id,object data) data);
        /// <summary>
        /// Receives the integer value of a Commands member.
        /// </summary>
        public delegate void ClippingBoxListCommandEventHandler(int data);
        /// <summary>
        /// Members are cast to int and passed through OnCommand, so these numbers are what
        /// subscribers receive; renumbering changes what every handler sees.
        /// </summary>
        private enum Commands
        {
            ClipByRectangle = 1,
            ClipByLine = 2,
            ClipInside = 3,
            ClipOutside = 4,
            ColorByRGB= 5,
            ColorByIntensity = 6,
            ColorByHeight = 7,
            ColorByPlane=8,
            ColorByFace=9,
            SwitchGrips=10,
            Toggle=11,
            ColorSettings=12,
            DensitySettings=13,
            ColorBW = 14,
            HideShow =15
        }

        /// <summary>
        /// Constructor of clipping box list control
        /// </summary>
        public ClippingBoxListControl()
        {
            // Must run first because it creates DataGrid and the toolbar items that the next lines
            // use.
            InitializeComponent();
            Dock = DockStyle.Fill;

            DataGrid.SelChange += DataGrid_SelChange;
            DataGrid.AfterEdit += DataGrid_AfterEdit;
            DataGrid.MouseClick += DataGrid_MouseClick;
            DataGrid.MouseDoubleClick += DataGrid_MouseDoubleClick;
            // Normal grid editing is switched off; renaming goes through the timer and the
            // explicit StartEditing call in Rename instead.
            DataGrid.EditOptions = C1.Win.C1FlexGrid.EditFlags.Default;
            DataGrid.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox;
            DataGrid.AllowEditing = false;

            renameTimer = new Timer();
            renameTimer.Enabled = true;
            renameTimer.Interval = 500;
            renameTimer.Tick += RenameTimer_Tick;

            // Also creates the BoldText and NormalText styles that ActivateInGui applies, so it
            // must run before any Populate call.
            InitializeGrid();

            toolTipClipByRectangle.ToolTipTitle = "Clip by Rectangle";
            toolTipClipByLine.ToolTipTitle = "Clip by Line";
            toolTipCropInside.ToolTipTitle = "Clip Inside";
            toolTipCropOutside.ToolTipTitle = "Clip Outside";
            toolTipUnclip.ToolTipTitle = "Deactivate";
            toolTipColorSettings.ToolTipTitle = "Coloring Settings";
            toolTipDensitySettings.ToolTipTitle = "Density Settings";
            toolTipHideShow.ToolTipTitle = "Hide/Show";
            toolTipToggle.ToolTipTitle = "Toggle Clipping Box";
            toolTipSwitchGrips.ToolTipTitle = "Switch Grips";
            toolTipDelete.ToolTipTitle = "Delete";

            toolTipColorRGB.ToolTipTitle = "RGB";
            toolTipColorIntens.ToolTipTitle = "Intensity";
            toolTipColorBW.ToolTipTitle = "Greyscale";
            toolTipColorZ.ToolTipTitle = "Height";
            toolTipColorPlane.ToolTipTitle = "Plane";
            toolTipColorFaces.ToolTipTitle = "Faces";

            // Brings the coloring button's icon and remembered mode into line with the native
            // coloring state without raising OnCommand.
            UpdateColor(JaltazoNative.Instance.ColorType());
        }

        /// <summary>
        /// Helper function to activate behavior in GUI.
        /// Types are switched after save is performed then need to manually update button
        /// </summary>
        private void ActivateInGui()
        {
            // Redraw stays off while every row is restyled so the grid repaints once;
            // ActivateInGui turns it back on itself.
            DataGrid.Redraw = false;

            // Starts at 1 to skip the header row. With _activeId "b" and rows a, b, c, row 2 is
            // set to BoldText and rows 1 and 3 to NormalText; an empty ID leaves every row normal.
            for (int i = 1; i < DataGrid.Rows.Count; i++)
            {
                bool activ = _activeId == DataGrid[i, 0].ToString();

                if (activ)
                {
                    DataGrid.SetCellStyle(i, 1, "BoldText");
                    continue;
                }

                DataGrid.SetCellStyle(i, 1, "NormalText");
            }

            DataGrid.Redraw = true;
        }

        /// <summary>
        /// Forces point cloud to be shown
        /// </summary>
        /// <param name="doSave">Save if true</param>
        /// <param name="allPoints">Show all if true or show only active clipping box if false</param>
        public void ForceShow(bool doSave, bool allPoints)
        {
            // Does nothing unless both events have subscribers, even though each branch raises
            // only one of them.
            if (OnActivate == null || OnForceShow == null)
            return;

            // True shows every point and passes doSave on to the host; false re-sends the current
            // active ID, and doSave is not used.
            if (allPoints)
            {
                OnForceShow.Invoke(("", doSave));
                DataClassesUserControl.SetActiveClipStatus();
            }
            else
                OnActivate.Invoke((_activeId, ""));
        }

        
        /// <summary>
        /// Activate clipping box throu grid mouse double-click event
        /// </summary>
        private void DataGrid_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            // Cancels any rename that the preceding single click may have scheduled, so a
            // double-click only activates.
            renameTimer.Stop();

            var r = DataGrid.MouseRow;
            var c = DataGrid.MouseCol;

            // Row 0 is the header and a negative row lies outside the cells; with no OnActivate
            // subscriber the active ID is left unchanged.
            if (r <= 0 || OnActivate == null)
                return;

            // The new ID is stored before the host is notified; restyling and button state follow
            // so the bold row and buttons match the host's choice.
            _activeId = DataGrid[r, 0].ToString();
            OnActivate.Invoke((_activeId, ""));
            ActivateInGui();
            EnableControls();
        }

        /// <summary>
        /// Renames clipping box after its name was edited in grid
        /// </summary>
        private void DataGrid_AfterEdit(object sender, C1.Win.C1FlexGrid.RowColEventArgs e)
        {
            // An emptied name is rejected: the name captured by Rename is written back and the
            // edit is cancelled, so OnRenamed is not raised.
            if (DataGrid[e.Row, e.Col].ToString() == "")
            {
                DataGrid[e.Row, e.Col] = currentlyEditedName;
                e.Cancel = true;
                return;
            }

            // Reads the ID from column 0 and the edited name from column 1 of the same row.
            OnRenamed?.Invoke((DataGrid[e.Row, 0].ToString(), DataGrid[e.Row, 1].ToString()));
        }

        /// <summary>
        /// Handles renaming throu name editation
        /// </summary>
        private void DataGrid_MouseClick(object flexSender, MouseEventArgs e)
        {
            // Errors in this handler are logged through the exception logger instead of escaping
            // the mouse event.
            try
            {
                var r = DataGrid.MouseRow;
                var c = DataGrid.MouseCol;

                // The timer starts only for a left click on the name column of the same row as the
                // last click, with exactly one row selected. For example, clicking row 3 and then
                // its name again starts it; clicking row 4 next stops it.
                if (e.Button == MouseButtons.Left && r == lastMousePosition.Row && c == 1
                    && DataGrid.Rows.Selected.Count == 1)
                {
                    renameTimer.Start();
                }
                else
                {
                    renameTimer.Stop();
                }

                // Stored after the check so that the next click is compared with this one and not
                // with an older one.
                lastMousePosition.Row = r;
                lastMousePosition.Column = c;
            }
            catch (Exception x)
            {
                SingletonBase<ExceptionLogger>.Instance.Log(x.ToString());
            }
        }

        /// <summary>
        /// Starts rename editation if the coordinates of mouse are the same as on previous click
        /// i.e. holding down the mouse button and moving cursor resets the rename
        /// </summary>
        private void RenameTimer_Tick(object sender, EventArgs e)
        {
            // Stopped first so each Start produces at most one rename attempt.
            renameTimer.Stop();

            // The pointer has moved off the clicked cell during the delay, so editing does not
            // start.
            if (DataGrid.MouseRow != lastMousePosition.Row || DataGrid.MouseCol != lastMousePosition.Column)
                return;

            // Guards against the header row and column -1, which is no cell at all.
            if (lastMousePosition.Row <= 0 || lastMousePosition.Column <= -1)
                return;

            Rename();
        }

        /// <summary>
        /// Enables/disables controls based on if the grid has selected rows
        /// </summary>
        public void EnableControls()
        {
            // Remove depends only on the selection, while Toggle, SwitchGrips, the clip split
            // button and Deactivate need an active ID; `_activeId?.Length > 0` is false both for
            // null and for "".
            toolStripButtonRemove.Enabled = DataGrid.Rows.Selected.Count > 0;
            toolStripButtonToggle.Enabled = toolStripButtonSwitchGrips.Enabled = toolStripDropDownButtonCrop.Enabled = toolStripButtonDeactivate.Enabled = _activeId?.Length > 0;

            if (DataClassesUserControl == null)
                return;

            // The host panel is told whether a clipping box is active, mirroring the Deactivate
            // button, and then refreshes its status display.
            DataClassesUserControl.IsViewSectionActive = toolStripButtonDeactivate.Enabled;
            DataClassesUserControl.SetActiveClipStatus();
        }

        /// <summary>
        /// Event handler for selecting different row. Just enable/disable controls
        /// </summary>
        private void DataGrid_SelChange(object sender, EventArgs e)
        {
            // A selection change cancels a pending rename and refreshes the selection-based
            // buttons.
            renameTimer.Stop();
            EnableControls();
        }

        /// <summary>
        /// Starts renaming
        /// </summary>
        private void Rename()
        {
            // Uses the first selected row; MouseClick only starts the timer when exactly one row
            // is selected. If the cell is null, the previously captured name is kept.
            var a = DataGrid[DataGrid.Rows.Selected[0].Index, 1];

            if (a != null)
                currentlyEditedName = a.ToString();

            DataGrid.StartEditing(DataGrid.Rows.Selected[0].Index, 1);
        }

        /// <summary>
        /// Initialize grid
        /// </summary>
        private void InitializeGrid()
        {
            // Builds an empty grid with only the header row: column 0 is labelled "ID" and hidden,
            // and column 1 gets a localized header.
            DataGrid.AdjustFlexGridForDpiScaling();
            DataGrid.Redraw = false;
            DataGrid.Rows.Count = 1;
            DataGrid.Cols.Count = 2;

            DataGrid.ExtendLastCol = true;
            DataGrid[0, 0] = "ID";
            DataGrid[0, 1] = SingletonBase<Localization>.Instance.GetString(1133);

            DataGrid.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly;
            DataGrid.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None;
            DataGrid.AllowDelete = false;
            DataGrid.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns;
            DataGrid.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox;
            DataGrid.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None;

            DataGrid.Cols[0].Visible = false;

            // Changes the grid's Normal style, which applies to every cell that has no style of
            // its own.
            var rowStyle = DataGrid.Styles.Normal;
            rowStyle.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Vertical;
            rowStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter;
            rowStyle.WordWrap = false;

            // BoldText takes its font from the grid's font so that the bold row keeps the same
            // face and size.
            DataGrid.Styles.Add("BoldText").Font = new Font(DataGrid.Font, FontStyle.Bold);
            DataGrid.Styles.Add("NormalText");
            DataGrid.Redraw = true;
        }

        /// <summary>
        /// Populate rows from provided list
        /// </summary>
        public void Populate(List<(string name, string id)> data, string activeId)
        {
            // Stored before ActivateInGui runs so that the new list is styled against the new
            // active ID.
            _activeId = activeId;

            DataGrid.Redraw = false;
            // Setting the count keeps the header and drops rows left from an earlier call. Three
            // items give four rows, filled at indexes 1 to 3; an empty list leaves only the
            // header.
            DataGrid.Rows.Count = data.Count + 1;

            int i = 1;

            foreach (var row in data)
            {
                DataGrid[i, 0] = row.id;
                DataGrid[i, 1] = row.name;

                i++;
            }

            // Check if adding to active
            ActivateInGui();
            DataGrid.Redraw = true;
            EnableControls();
        }

        /// <summary>
        /// Removes clipping box from grid
        /// </summary>
        private void toolStripButtonRemove_Click(object sender, EventArgs e)
        {
            // Nothing happens without an OnDelete subscriber or a selection, and only a No answer
            // to the localized confirmation aborts.
            if (OnDelete == null)
                return;

            if (DataGrid.Rows.Selected.Count <= 0)
                return;

            DialogResult result = MessageBox.Show(SingletonBase<Localization>.Instance.GetString(479), "Jaltazo", MessageBoxButtons.YesNo, MessageBoxIcon.Question);

            if (result == DialogResult.No)
                return;

            // The host is notified with each row's ID before that row leaves the grid, while the
            // ID can still be read.
            foreach (var r in DataGrid.Rows.Selected)
            {
                OnDelete.Invoke((DataGrid[r.Index, 0].ToString(), ""));
                DataGrid.Rows.Remove(r);
            }
        }

        /// <summary>
        /// Deactivate clipping box by clicking
        /// </summary>
        private void toolStripButtonDeactivate_Click(object sender, EventArgs e)
        {
            // Clears the active ID, notifies the host with an empty ID, unbolds every row and
            // disables the box-specific buttons, including Deactivate itself.
            _activeId = "";
            OnActivate.Invoke(("", ""));
            ActivateInGui();
            EnableControls();
        }

        /// <summary>
        /// Clip by line
        /// </summary>
        private void toolStripButtonClipByLine_Click(object sender, EventArgs e)
        {
            OnCommand.Invoke((int)Commands.ClipByLine);
        }

        /// <summary>
        /// Clip by rectangle
        /// </summary>
        private void toolStripButtonClipByRect_Click(object sender, EventArgs e)
        {
            OnCommand.Invoke((int)Commands.ClipByRectangle);
        }

        /// <summary>
        /// Clip inside
        /// </summary>
        private void toolStripMenuItemClipInside_Click(object sender, EventArgs e)
        {
            // The chosen item's image replaces the split button's image and the mode is
            // remembered, so later clicks on the button part repeat Clip Inside.
            toolStripDropDownButtonCrop.Image = toolStripMenuItemClipInside.Image;
            clipCommand = Commands.ClipInside;
            OnCommand.Invoke((int)Commands.ClipInside);
        }

        /// <summary>
        /// Clip outside
        /// </summary>
        private void toolStripMenuItemclipOutside_Click(object sender, EventArgs e)
        {
            // Same as Clip Inside, but the split button now shows and repeats Clip Outside.
            toolStripDropDownButtonCrop.Image = toolStripMenuItemclipOutside.Image;
            clipCommand = Commands.ClipOutside;
            OnCommand.Invoke((int)Commands.ClipOutside);
        }

        /// <summary>
        /// RGB
        /// </summary>
        private void rGBToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Each coloring menu handler copies its image onto the coloring button and remembers
            // its mode before sending the command, so a plain button click repeats the same mode.
            toolStripButtonColoring.Image = rGBToolStripMenuItem.Image;
            colorCommand = Commands.ColorByRGB;
            OnCommand.Invoke((int)Commands.ColorByRGB);
        }

        /// <summary>
        /// Intensity
        /// </summary>
        private void intensityToolStripMenuItem_Click(object sender, EventArgs e)
        {
            toolStripButtonColoring.Image = intensityToolStripMenuItem.Image;
            colorCommand = Commands.ColorByIntensity;
            OnCommand.Invoke((int)Commands.ColorByIntensity);
        }

        /// <summary>
        /// Height (Z)
        /// </summary>
        private void heightToolStripMenuItem_Click(object sender, EventArgs e)
        {
            toolStripButtonColoring.Image = heightToolStripMenuItem.Image;
            colorCommand = Commands.ColorByHeight;
            OnCommand.Invoke((int)Commands.ColorByHeight);
        }

        /// <summary>
        /// Plane
        /// </summary>
        private void planeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            toolStripButtonColoring.Image = planeToolStripMenuItem.Image;
            colorCommand = Commands.ColorByPlane;
            OnCommand.Invoke((int)Commands.ColorByPlane);
        }

        /// <summary>
        /// Maps the native coloring type to a mode: 0 RGB, 1 Height, 2 Intensity, 3 greyscale, 4
        /// Plane and 5 Faces; any other value leaves the icon and mode unchanged. This order
        /// differs from the Commands numbering, so the two must not be interchanged.
        /// </summary>
        public void UpdateColor(int type)
        {
            // The update runs through PerformSafely.
            this.PerformSafely(() =>
            {
                if (type == 0)
                {
                    toolStripButtonColoring.Image = rGBToolStripMenuItem.Image;
                    colorCommand = Commands.ColorByRGB;
                }
                else if (type == 1)
                {
                    toolStripButtonColoring.Image = heightToolStripMenuItem.Image;
                    colorCommand = Commands.ColorByHeight;
                }
                else if(type == 2)
                {
                    toolStripButtonColoring.Image = intensityToolStripMenuItem.Image;
                    colorCommand = Commands.ColorByIntensity;
                }
                else if(type == 3)
                {
                    toolStripButtonColoring.Image = bWToolStripMenuItem.Image;
                    colorCommand = Commands.ColorBW;
                }
                else if(type == 4)
                {
                    toolStripButtonColoring.Image = planeToolStripMenuItem.Image;
                    colorCommand = Commands.ColorByPlane;

                }
                else if(type==5)
                {
                    toolStripButtonColoring.Image = facesToolStripMenuItem.Image;
                    colorCommand = Commands.ColorByFace;
                }
            });
        }

        /// <summary>
        /// Faces
        /// </summary>
        private void facesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            toolStripButtonColoring.Image = facesToolStripMenuItem.Image;
            colorCommand = Commands.ColorByFace;
            OnCommand.Invoke((int)Commands.ColorByFace);
        }

        /// <summary>
        /// Switch grips
        /// </summary>
        private void toolStripButtonSwitchGrips_Click(object sender, EventArgs e)
        {
            OnCommand.Invoke((int)Commands.SwitchGrips);
        }

        /// <summary>
        /// Toggle
        /// </summary>
        private void toolStripButtonToggle_Click(object sender, EventArgs e)
        {
            OnCommand.Invoke((int)Commands.Toggle);
        }

        /// <summary>
        /// Color settings
        /// </summary>
        private void toolStripButtonColoringSettings_Click(object sender, EventArgs e)
        {
            OnCommand.Invoke((int)Commands.ColorSettings);
        }

        /// <summary>
        /// Density settings
        /// </summary>
        private void toolStripButtonDensitySettings_Click(object sender, EventArgs e)
        {
            OnCommand.Invoke((int)Commands.DensitySettings);
        }

        /// <summary>
        /// Black and white (greyscale)
        /// </summary>
        private void bWToolStripMenuItem_Click(object sender, EventArgs e)
        {
            toolStripButtonColoring.Image = bWToolStripMenuItem.Image;
            colorCommand = Commands.ColorBW;
            OnCommand.Invoke((int)Commands.ColorBW);
        }

        /// <summary>
        /// Hide/Show clouds
        /// </summary>
        private void toolStripButtonHideShow_Click(object sender, EventArgs e)
        {
            OnCommand.Invoke((int)Commands.HideShow);
        }

        /// <summary>
        /// ButtonClick fires only for the button part of the split button, not its arrow, and
        /// repeats the last chosen clip mode.
        /// </summary>
        private void toolStripDropDownButton1_ButtonClick(object sender, EventArgs e)
        {
            OnCommand.Invoke((int)clipCommand);
        }

        /// <summary>
        /// Sends the remembered coloring mode, which is either the last menu choice or the value
        /// set by UpdateColor.
        /// </summary>
        private void toolStripButtonColoring_Click(object sender, EventArgs e)
        {
            OnCommand.Invoke((int)colorCommand);
        }

        private void toolStripButtonClipByRect_MouseLeave(object sender, EventArgs e)
        {
            toolTipClipByRectangle.RemoveAll();
        }

        private void toolStripButtonClipByLine_MouseLeave(object sender, EventArgs e)
        {
            toolTipClipByLine.RemoveAll();
        }

        /// <summary>
        /// Clears both tooltips because the enter handler sets only one of them, depending on
        /// clipCommand at that moment.
        /// </summary>
        private void toolStripDropDownButton1_MouseLeave(object sender, EventArgs e)
        {
            toolTipCropInside.RemoveAll();
            toolTipCropOutside.RemoveAll();
        }

        private void toolStripMenuItemclipOutside_MouseLeave(object sender, EventArgs e)
        {
            toolTipCropOutside.RemoveAll();
        }

        private void toolStripMenuItemClipInside_MouseLeave(object sender, EventArgs e)
        {
            toolTipCropInside.RemoveAll();
        }

        private void toolStripButtonDeactivate_MouseLeave(object sender, EventArgs e)
        {
            toolTipUnclip.RemoveAll();
        }

        private void toolStripButtonColoringSettings_MouseLeave(object sender, EventArgs e)
        {
            toolTipColorSettings.RemoveAll();
        }

        private void toolStripButtonDensitySettings_MouseLeave(object sender, EventArgs e)
        {
            toolTipDensitySettings.RemoveAll();
        }

        private void toolStripButtonHideShow_MouseLeave(object sender, EventArgs e)
        {
            toolTipHideShow.RemoveAll();
        }

        private void toolStripButtonToggle_MouseLeave(object sender, EventArgs e)
        {
            toolTipToggle.RemoveAll();
        }

        private void toolStripButtonSwitchGrips_MouseLeave(object sender, EventArgs e)
        {
            toolTipSwitchGrips.RemoveAll();
        }

        private void toolStripButtonRemove_MouseLeave(object sender, EventArgs e)
        {
            toolTipDelete.RemoveAll();
        }

        /// <summary>
        /// Tooltips are set only while the control itself does not have focus.
        /// </summary>
        private void toolStripButtonClipByRect_MouseEnter(object sender, EventArgs e)
        {
            if (!Focused)
            toolTipClipByRectangle.SetToolTip(toolStripButtonClipByRect.GetCurrentParent(), "Creates new clipping box defined by rectangle");

        }

        private void toolStripButtonClipByLine_MouseEnter(object sender, EventArgs e)
        {
            if (!Focused)
            toolTipClipByLine.SetToolTip(toolStripButtonClipByLine.GetCurrentParent(), "Creates new clipping box defined by line and thickness");

        }

        /// <summary>
        /// The text follows the remembered clip mode, so after Clip Outside is picked the split
        /// button describes outside clipping.
        /// </summary>
        private void toolStripDropDownButton1_MouseEnter(object sender, EventArgs e)
        {
            if (!Focused)
            {
                if (clipCommand == Commands.ClipInside)
                {
                    toolTipCropInside.SetToolTip(toolStripDropDownButtonCrop.GetCurrentParent(), "Defines polygonal selection to Clip the points inside the selection area");
                }
                else
                {
                    toolTipCropOutside.SetToolTip(toolStripDropDownButtonCrop.GetCurrentParent(), "Defines polygonal selection to Clip the points outside the selection area");
                }
            }
        }

        private void toolStripMenuItemClipInside_MouseEnter(object sender, EventArgs e)
        {
            if (!Focused)
                toolTipCropInside.SetToolTip(toolStripMenuItemClipInside.GetCurrentParent(), "Defines polygonal selection to Clip the points inside the selection area");
        }

        private void toolStripMenuItemclipOutside_MouseEnter(object sender, EventArgs e)
        {

            if (!Focused)
                toolTipCropOutside.SetToolTip(toolStripMenuItemclipOutside.GetCurrentParent(), "Defines polygonal selection to Clip the points outside the selection area");
        }

        private void toolStripButtonDeactivate_MouseEnter(object sender, EventArgs e)
        {
            if (!Focused)
                toolTipUnclip.SetToolTip(toolStripButtonDeactivate.GetCurrentParent(), "Unclips point cloud");
        }

        private void toolStripButtonColoringSettings_MouseEnter(object sender, EventArgs e)
        {
            if (!Focused)
                toolTipColorSettings.SetToolTip(toolStripButtonColoringSettings.GetCurrentParent(), "Opens Coloring Settings dialog");
        }

        private void toolStripButtonDensitySettings_MouseEnter(object sender, EventArgs e)
        {
            if (!Focused)
                toolTipDensitySettings.SetToolTip(toolStripButtonDensitySettings.GetCurrentParent(), "Opens Density Settings dialog");
        }
        private void toolStripButtonHideShow_MouseEnter(object sender, EventArgs e)
        {
            if (!Focused)
                toolTipHideShow.SetToolTip(toolStripButtonHideShow.GetCurrentParent(), "Hides/Shows point cloud");
        }

        private void toolStripButtonToggle_MouseEnter(object sender, EventArgs e)
        {
            if (!Focused)
                toolTipToggle.SetToolTip(toolStripButtonToggle.GetCurrentParent(), "Toggles on/off clipping box boundary visibility");
        }

        private void toolStripButtonSwitchGrips_MouseEnter(object sender, EventArgs e)
        {
            if (!Focused)
                toolTipSwitchGrips.SetToolTip(toolStripButtonSwitchGrips.GetCurrentParent(), "Changes grips orientation (Ctrl + Shift + 1)");
        }

        private void toolStripButtonRemove_MouseEnter(object sender, EventArgs e)
        {
            if (!Focused)
                toolTipDelete.SetToolTip(toolStripButtonRemove.GetCurrentParent(), "");
        }

        /// <summary>
        /// Chooses the tooltip for the remembered coloring mode; any mode not tested here, in
        /// practice Faces, falls to the last branch.
        /// </summary>
        private void toolStripButtonColoring_MouseEnter(object sender, EventArgs e)
        {
            if (Focused)
                return;

            if (colorCommand == Commands.ColorByRGB)
                toolTipColorRGB.SetToolTip(toolStripButtonColoring.GetCurrentParent(), "Colors point cloud by RGB (true colors)");
            else if (colorCommand == Commands.ColorByIntensity)
                toolTipColorIntens.SetToolTip(toolStripButtonColoring.GetCurrentParent(), "Colors point cloud by Intensity");
            else if (colorCommand == Commands.ColorBW)
                toolTipColorBW.SetToolTip(toolStripButtonColoring.GetCurrentParent(), "Colors point cloud in Black and White");
            else if (colorCommand == Commands.ColorByHeight)
                toolTipColorZ.SetToolTip(toolStripButtonColoring.GetCurrentParent(), "Colors point cloud by Height (Z value)");
            else if (colorCommand == Commands.ColorByPlane)
                toolTipColorPlane.SetToolTip(toolStripButtonColoring.GetCurrentParent(), "Colors point cloud by Plane. Define plane in settings");
            else
                toolTipColorFaces.SetToolTip(toolStripButtonColoring.GetCurrentParent(), "Colors point cloud by Faces");
        }

        /// <summary>
        /// Clears all six coloring tooltips because the enter handler may have set any one of them.
        /// </summary>
        private void toolStripButtonColoring_MouseLeave(object sender, EventArgs e)
        {
            toolTipColorRGB.RemoveAll();
            toolTipColorIntens.RemoveAll();
            toolTipColorBW.RemoveAll();
            toolTipColorZ.RemoveAll();
            toolTipColorPlane.RemoveAll();
            toolTipColorFaces.RemoveAll();
        }


        private void rGBToolStripMenuItem_MouseEnter(object sender, EventArgs e)
        {
            if (Focused)
                return;

            toolTipColorRGB.SetToolTip(rGBToolStripMenuItem.GetCurrentParent(), "Colors point cloud by RGB (true colors)");
        }

        private void rGBToolStripMenuItem_MouseLeave(object sender, EventArgs e)
        {
            toolTipColorRGB.RemoveAll();
        }

        private void intensityToolStripMenuItem_MouseEnter(object sender, EventArgs e)
        {
            if (Focused)
                return;

            toolTipColorIntens.SetToolTip(intensityToolStripMenuItem.GetCurrentParent(), "Colors point cloud by Intensity");
        }

        private void intensityToolStripMenuItem_MouseLeave(object sender, EventArgs e)
        {
            toolTipColorIntens.RemoveAll();
        }

        private void bWToolStripMenuItem_MouseEnter(object sender, EventArgs e)
        {
            if (Focused)
                return;

            toolTipColorBW.SetToolTip(intensityToolStripMenuItem.GetCurrentParent(), "Colors point cloud in Black and White");
        }

        private void bWToolStripMenuItem_MouseLeave(object sender, EventArgs e)
        {
            toolTipColorBW.RemoveAll();
        }

        private void heightToolStripMenuItem_MouseEnter(object sender, EventArgs e)
        {
            if (Focused)
                return;
            toolTipColorZ.SetToolTip(heightToolStripMenuItem.GetCurrentParent(), "Colors point cloud by Height (Z value)");
        }

        private void heightToolStripMenuItem_MouseLeave(object sender, EventArgs e)
        {
            toolTipColorZ.RemoveAll();
        }

        private void planeToolStripMenuItem_MouseEnter(object sender, EventArgs e)
        {
            if (Focused)
                return;

            toolTipColorPlane.SetToolTip(planeToolStripMenuItem.GetCurrentParent(), "Colors point cloud by Plane. Define plane in settings");
        }

        private void planeToolStripMenuItem_MouseLeave(object sender, EventArgs e)
        {
            toolTipColorPlane.RemoveAll();
        }

        private void facesToolStripMenuItem_MouseEnter(object sender, EventArgs e)
        {
            if (Focused)
                return;

            toolTipColorFaces.SetToolTip(facesToolStripMenuItem.GetCurrentParent(), "Colors point cloud by Faces");
        }

        private void facesToolStripMenuItem_MouseLeave(object sender, EventArgs e)
        {
            toolTipColorFaces.RemoveAll();
        }

        /// <summary>
        /// Disposes the designer container, if there is one, before the base control's own cleanup.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
                components.Dispose();

            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates the ToolStripContainer with the toolbar in its top panel and the grid filling
        /// its content panel, and hides the other panels. The order of the AddRange arrays sets the
        /// order of the toolbar and menus. Each item gets Click, MouseEnter and MouseLeave
        /// handlers, and the split and coloring buttons get their ButtonClick or Click handlers.
        /// The menu items' images are the ones the click handlers and UpdateColor copy onto their
        /// parent buttons. Layout stays suspended, and the grid stays in BeginInit, until every
        /// item is configured.
        /// </summary>
        private void InitializeComponent()
        {
            var resources = new ComponentResourceManager(typeof(ClippingBoxListControl));
            this.toolStripContainer = new ToolStripContainer();
            this.toolStrip = new ToolStrip();
            this.toolStripButtonClipByLine = new ToolStripButton();
            this.toolStripButtonClipByRect = new ToolStripButton();
            this.toolStripDropDownButtonCrop = new ToolStripSplitButton();
            this.toolStripMenuItemClipInside = new ToolStripMenuItem();
            this.toolStripMenuItemclipOutside = new ToolStripMenuItem();
            this.toolStripButtonDeactivate = new ToolStripButton();
            this.toolStripSeparator1 = new ToolStripSeparator();
            this.toolStripButtonColoring = new ToolStripDropDownButton();
            this.rGBToolStripMenuItem = new ToolStripMenuItem();
            this.intensityToolStripMenuItem = new ToolStripMenuItem();
            this.bWToolStripMenuItem = new ToolStripMenuItem();
            this.heightToolStripMenuItem = new ToolStripMenuItem();
            this.planeToolStripMenuItem = new ToolStripMenuItem();
            this.facesToolStripMenuItem = new ToolStripMenuItem();
            this.toolStripButtonColoringSettings = new ToolStripButton();
            this.toolStripButtonDensitySettings = new ToolStripButton();
            this.toolStripButtonHideShow = new ToolStripButton();
            this.toolStripSeparator3 = new ToolStripSeparator();
            this.toolStripButtonToggle = new ToolStripButton();
            this.toolStripButtonSwitchGrips = new ToolStripButton();
            this.toolStripButtonRemove = new ToolStripButton();
            this.DataGrid = new Grid();
            this.toolStripContainer.ContentPanel.SuspendLayout();
            this.toolStripContainer.TopToolStripPanel.SuspendLayout();
            this.toolStripContainer.SuspendLayout();
            this.toolStrip.SuspendLayout();
            ((ISupportInitialize)this.DataGrid).BeginInit();
            this.SuspendLayout();
            //
            // toolStripContainer
            //
            this.toolStripContainer.BottomToolStripPanelVisible = false;
            this.toolStripContainer.ContentPanel.Controls.Add(this.DataGrid);
            this.toolStripContainer.ContentPanel.Size = new Size(902, 224);
            this.toolStripContainer.Dock = DockStyle.Fill;
            this.toolStripContainer.LeftToolStripPanelVisible = false;
            this.toolStripContainer.Location = new Point(0, 0);
            this.toolStripContainer.Name = "toolStripContainer";
            this.toolStripContainer.RightToolStripPanelVisible = false;
            this.toolStripContainer.Size = new Size(902, 259);
            this.toolStripContainer.TabIndex = 1;
            this.toolStripContainer.Text = "toolStripContainer1";
            this.toolStripContainer.TopToolStripPanel.Controls.Add(this.toolStrip);
            //
            // toolStrip
            //
            this.toolStrip.Dock = DockStyle.None;
            this.toolStrip.GripStyle = ToolStripGripStyle.Hidden;
            this.toolStrip.ImageScalingSize = new Size(28, 28);
            this.toolStrip.Items.AddRange(new ToolStripItem[]
            {
                this.toolStripButtonClipByLine,
                this.toolStripButtonClipByRect,
                this.toolStripDropDownButtonCrop,
                this.toolStripButtonDeactivate,
                this.toolStripSeparator1,
                this.toolStripButtonColoring,
                this.toolStripButtonColoringSettings,
                this.toolStripButtonDensitySettings,
                this.toolStripButtonHideShow,
                this.toolStripSeparator3,
                this.toolStripButtonToggle,
                this.toolStripButtonSwitchGrips,
                this.toolStripButtonRemove
            });
            this.toolStrip.Location = new Point(3, 0);
            this.toolStrip.Name = "toolStrip";
            this.toolStrip.Size = new Size(419, 35);
            this.toolStrip.TabIndex = 0;
            //
            // toolStripButtonClipByLine
            //
            this.toolStripButtonClipByLine.DisplayStyle = ToolStripItemDisplayStyle.Image;
            this.toolStripButtonClipByLine.Image = (Image)resources.GetObject("toolStripButtonClipByLine.Image");
            this.toolStripButtonClipByLine.ImageTransparentColor = Color.Magenta;
            this.toolStripButtonClipByLine.Name = "toolStripButtonClipByLine";
            this.toolStripButtonClipByLine.Size = new Size(32, 32);
            this.toolStripButtonClipByLine.Click += new EventHandler(this.toolStripButtonClipByLine_Click);
            this.toolStripButtonClipByLine.MouseEnter += new EventHandler(this.toolStripButtonClipByLine_MouseEnter);
            this.toolStripButtonClipByLine.MouseLeave += new EventHandler(this.toolStripButtonClipByLine_MouseLeave);
            //
            // toolStripButtonClipByRect
            //
            this.toolStripButtonClipByRect.DisplayStyle = ToolStripItemDisplayStyle.Image;
            this.toolStripButtonClipByRect.Image = (Image)resources.GetObject("toolStripButtonClipByRect.Image");
            this.toolStripButtonClipByRect.ImageTransparentColor = Color.Magenta;
            this.toolStripButtonClipByRect.Name = "toolStripButtonClipByRect";
            this.toolStripButtonClipByRect.Size = new Size(32, 32);
            this.toolStripButtonClipByRect.Click += new EventHandler(this.toolStripButtonClipByRect_Click);
            this.toolStripButtonClipByRect.MouseEnter += new EventHandler(this.toolStripButtonClipByRect_MouseEnter);
            this.toolStripButtonClipByRect.MouseLeave += new EventHandler(this.toolStripButtonClipByRect_MouseLeave);
            //
            // toolStripDropDownButtonCrop
            //
            this.toolStripDropDownButtonCrop.DisplayStyle = ToolStripItemDisplayStyle.Image;
            this.toolStripDropDownButtonCrop.DropDownItems.AddRange(new ToolStripItem[]
            {
                this.toolStripMenuItemClipInside,
                this.toolStripMenuItemclipOutside
            });
            this.toolStripDropDownButtonCrop.Image = Resources.JALTAZO_ClipInside;
            this.toolStripDropDownButtonCrop.ImageTransparentColor = Color.Magenta;
            this.toolStripDropDownButtonCrop.Name = "toolStripDropDownButtonCrop";
            this.toolStripDropDownButtonCrop.Size = new Size(44, 32);
            this.toolStripDropDownButtonCrop.ButtonClick += new EventHandler(this.toolStripDropDownButton1_ButtonClick);
            this.toolStripDropDownButtonCrop.MouseEnter += new EventHandler(this.toolStripDropDownButton1_MouseEnter);
            this.toolStripDropDownButtonCrop.MouseLeave += new EventHandler(this.toolStripDropDownButton1_MouseLeave);
            //
            // toolStripMenuItemClipInside
            //
            this.toolStripMenuItemClipInside.Image = Resources.JALTAZO_ClipInside;
            this.toolStripMenuItemClipInside.Name = "toolStripMenuItemClipInside";
            this.toolStripMenuItemClipInside.Size = new Size(139, 22);
            this.toolStripMenuItemClipInside.Text = "Clip Inside";
            this.toolStripMenuItemClipInside.Click += new EventHandler(this.toolStripMenuItemClipInside_Click);
            this.toolStripMenuItemClipInside.MouseEnter += new EventHandler(this.toolStripMenuItemClipInside_MouseEnter);
            this.toolStripMenuItemClipInside.MouseLeave += new EventHandler(this.toolStripMenuItemClipInside_MouseLeave);
            //
            // toolStripMenuItemclipOutside
            //
            this.toolStripMenuItemclipOutside.Image = Resources.JALTAZO_ClipOutside;
            this.toolStripMenuItemclipOutside.Name = "toolStripMenuItemclipOutside";
            this.toolStripMenuItemclipOutside.Size = new Size(139, 22);
            this.toolStripMenuItemclipOutside.Text = "Clip Outside";
            this.toolStripMenuItemclipOutside.Click += new EventHandler(this.toolStripMenuItemclipOutside_Click);
            this.toolStripMenuItemclipOutside.MouseEnter += new EventHandler(this.toolStripMenuItemclipOutside_MouseEnter);
            this.toolStripMenuItemclipOutside.MouseLeave += new EventHandler(this.toolStripMenuItemclipOutside_MouseLeave);
            //
            // toolStripButtonDeactivate
            //
            this.toolStripButtonDeactivate.DisplayStyle = ToolStripItemDisplayStyle.Image;
            this.toolStripButtonDeactivate.Image = Resources.Deactivate;
            this.toolStripButtonDeactivate.ImageTransparentColor = Color.Magenta;
            this.toolStripButtonDeactivate.Name = "toolStripButtonDeactivate";
            this.toolStripButtonDeactivate.Size = new Size(32, 32);
            this.toolStripButtonDeactivate.Click += new EventHandler(this.toolStripButtonDeactivate_Click);
            this.toolStripButtonDeactivate.MouseEnter += new EventHandler(this.toolStripButtonDeactivate_MouseEnter);
            this.toolStripButtonDeactivate.MouseLeave += new EventHandler(this.toolStripButtonDeactivate_MouseLeave);
            //
            // toolStripSeparator1
            //
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new Size(6, 35);
            //
            // toolStripButtonColoring
            //
            this.toolStripButtonColoring.DisplayStyle = ToolStripItemDisplayStyle.Image;
            this.toolStripButtonColoring.DropDownItems.AddRange(new ToolStripItem[]
            {
                this.rGBToolStripMenuItem,
                this.intensityToolStripMenuItem,
                this.bWToolStripMenuItem,
                this.heightToolStripMenuItem,
                this.planeToolStripMenuItem,
                this.facesToolStripMenuItem
            });
            this.toolStripButtonColoring.Image = (Image)resources.GetObject("toolStripButtonColoring.Image");
            this.toolStripButtonColoring.ImageTransparentColor = Color.Magenta;
            this.toolStripButtonColoring.Name = "toolStripButtonColoring";
            this.toolStripButtonColoring.Size = new Size(41, 32);
            this.toolStripButtonColoring.Click += new EventHandler(this.toolStripButtonColoring_Click);
            this.toolStripButtonColoring.MouseEnter += new EventHandler(this.toolStripButtonColoring_MouseEnter);
            this.toolStripButtonColoring.MouseLeave += new EventHandler(this.toolStripButtonColoring_MouseLeave);
            //
            // rGBToolStripMenuItem
            //
            this.rGBToolStripMenuItem.Image = Resources.JALTAZO_RGB;
            this.rGBToolStripMenuItem.Name = "rGBToolStripMenuItem";
            this.rGBToolStripMenuItem.Size = new Size(192, 34);
            this.rGBToolStripMenuItem.Text = "RGB";
            this.rGBToolStripMenuItem.Click += new EventHandler(this.rGBToolStripMenuItem_Click);
            this.rGBToolStripMenuItem.MouseEnter += new EventHandler(this.rGBToolStripMenuItem_MouseEnter);
            this.rGBToolStripMenuItem.MouseLeave += new EventHandler(this.rGBToolStripMenuItem_MouseLeave);
            //
            // intensityToolStripMenuItem
            //
            this.intensityToolStripMenuItem.Image = Resources.JALTAZO_Intensity;
            this.intensityToolStripMenuItem.Name = "intensityToolStripMenuItem";
            this.intensityToolStripMenuItem.Size = new Size(192, 34);
            this.intensityToolStripMenuItem.Text = "Intensity";
            this.intensityToolStripMenuItem.Click += new EventHandler(this.intensityToolStripMenuItem_Click);
            this.intensityToolStripMenuItem.MouseEnter += new EventHandler(this.intensityToolStripMenuItem_MouseEnter);
            this.intensityToolStripMenuItem.MouseLeave += new EventHandler(this.intensityToolStripMenuItem_MouseLeave);
            //
            // bWToolStripMenuItem
            //
            this.bWToolStripMenuItem.Image = Resources.JALTAZO_BW;
            this.bWToolStripMenuItem.Name = "bWToolStripMenuItem";
            this.bWToolStripMenuItem.Size = new Size(192, 34);
            this.bWToolStripMenuItem.Text = "Greyscale";
            this.bWToolStripMenuItem.Click += new EventHandler(this.bWToolStripMenuItem_Click);
            this.bWToolStripMenuItem.MouseEnter += new EventHandler(this.bWToolStripMenuItem_MouseEnter);
            this.bWToolStripMenuItem.MouseLeave += new EventHandler(this.bWToolStripMenuItem_MouseLeave);
            //
            // heightToolStripMenuItem
            //
            this.heightToolStripMenuItem.Image = Resources.JALTAZO_Z;
            this.heightToolStripMenuItem.Name = "heightToolStripMenuItem";
            this.heightToolStripMenuItem.Size = new Size(192, 34);
            this.heightToolStripMenuItem.Text = "Height";
            this.heightToolStripMenuItem.Click += new EventHandler(this.heightToolStripMenuItem_Click);
            this.heightToolStripMenuItem.MouseEnter += new EventHandler(this.heightToolStripMenuItem_MouseEnter);
            this.heightToolStripMenuItem.MouseLeave += new EventHandler(this.heightToolStripMenuItem_MouseLeave);
            //
            // planeToolStripMenuItem
            //
            this.planeToolStripMenuItem.Image = Resources.JALTAZO_Plane;
            this.planeToolStripMenuItem.Name = "planeToolStripMenuItem";
            this.planeToolStripMenuItem.Size = new Size(192, 34);
            this.planeToolStripMenuItem.Text = "Plane";
            this.planeToolStripMenuItem.Click += new EventHandler(this.planeToolStripMenuItem_Click);
            this.planeToolStripMenuItem.MouseEnter += new EventHandler(this.planeToolStripMenuItem_MouseEnter);
            this.planeToolStripMenuItem.MouseLeave += new EventHandler(this.planeToolStripMenuItem_MouseLeave);
            //
            // facesToolStripMenuItem
            //
            this.facesToolStripMenuItem.Image = Resources.JALTAZO_ModelInspection;
            this.facesToolStripMenuItem.Name = "facesToolStripMenuItem";
            this.facesToolStripMenuItem.Size = new Size(192, 34);
            this.facesToolStripMenuItem.Text = "Faces";
            this.facesToolStripMenuItem.Click += new EventHandler(this.facesToolStripMenuItem_Click);
            this.facesToolStripMenuItem.MouseEnter += new EventHandler(this.facesToolStripMenuItem_MouseEnter);
            this.facesToolStripMenuItem.MouseLeave += new EventHandler(this.facesToolStripMenuItem_MouseLeave);
            //
            // toolStripButtonColoringSettings
            //
            this.toolStripButtonColoringSettings.DisplayStyle = ToolStripItemDisplayStyle.Image;
            this.toolStripButtonColoringSettings.Image = (Image)resources.GetObject("toolStripButtonColoringSettings.Image");
            this.toolStripButtonColoringSettings.ImageTransparentColor = Color.Magenta;
            this.toolStripButtonColoringSettings.Name = "toolStripButtonColoringSettings";
            this.toolStripButtonColoringSettings.Size = new Size(32, 32);
            this.toolStripButtonColoringSettings.Click += new EventHandler(this.toolStripButtonColoringSettings_Click);
            this.toolStripButtonColoringSettings.MouseEnter += new EventHandler(this.toolStripButtonColoringSettings_MouseEnter);
            this.toolStripButtonColoringSettings.MouseLeave += new EventHandler(this.toolStripButtonColoringSettings_MouseLeave);
            //
            // toolStripButtonDensitySettings
            //
            this.toolStripButtonDensitySettings.DisplayStyle = ToolStripItemDisplayStyle.Image;
            this.toolStripButtonDensitySettings.Image = (Image)resources.GetObject("toolStripButtonDensitySettings.Image");
            this.toolStripButtonDensitySettings.ImageTransparentColor = Color.Magenta;
            this.toolStripButtonDensitySettings.Name = "toolStripButtonDensitySettings";
            this.toolStripButtonDensitySettings.Size = new Size(32, 32);
            this.toolStripButtonDensitySettings.Click += new EventHandler(this.toolStripButtonDensitySettings_Click);
            this.toolStripButtonDensitySettings.MouseEnter += new EventHandler(this.toolStripButtonDensitySettings_MouseEnter);
            this.toolStripButtonDensitySettings.MouseLeave += new EventHandler(this.toolStripButtonDensitySettings_MouseLeave);
            //
            // toolStripButtonHideShow
            //
            this.toolStripButtonHideShow.DisplayStyle = ToolStripItemDisplayStyle.Image;
            this.toolStripButtonHideShow.Image = (Image)resources.GetObject("toolStripButtonHideShow.Image");
            this.toolStripButtonHideShow.ImageTransparentColor = Color.Magenta;
            this.toolStripButtonHideShow.Name = "toolStripButtonHideShow";
            this.toolStripButtonHideShow.Size = new Size(32, 32);
            this.toolStripButtonHideShow.Click += new EventHandler(this.toolStripButtonHideShow_Click);
            this.toolStripButtonHideShow.MouseEnter += new EventHandler(this.toolStripButtonHideShow_MouseEnter);
            this.toolStripButtonHideShow.MouseLeave += new EventHandler(this.toolStripButtonHideShow_MouseLeave);
            //
            // toolStripSeparator3
            //
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            this.toolStripSeparator3.Size = new Size(6, 35);
            //
            // toolStripButtonToggle
            //
            this.toolStripButtonToggle.DisplayStyle = ToolStripItemDisplayStyle.Image;
            this.toolStripButtonToggle.Image = (Image)resources.GetObject("toolStripButtonToggle.Image");
            this.toolStripButtonToggle.ImageTransparentColor = Color.Magenta;
            this.toolStripButtonToggle.Name = "toolStripButtonToggle";
            this.toolStripButtonToggle.Size = new Size(32, 32);
            this.toolStripButtonToggle.Click += new EventHandler(this.toolStripButtonToggle_Click);
            this.toolStripButtonToggle.MouseEnter += new EventHandler(this.toolStripButtonToggle_MouseEnter);
            this.toolStripButtonToggle.MouseLeave += new EventHandler(this.toolStripButtonToggle_MouseLeave);
            //
            // toolStripButtonSwitchGrips
            //
            this.toolStripButtonSwitchGrips.DisplayStyle = ToolStripItemDisplayStyle.Image;
            this.toolStripButtonSwitchGrips.Image = (Image)resources.GetObject("toolStripButtonSwitchGrips.Image");
            this.toolStripButtonSwitchGrips.ImageTransparentColor = Color.Magenta;
            this.toolStripButtonSwitchGrips.Name = "toolStripButtonSwitchGrips";
            this.toolStripButtonSwitchGrips.Size = new Size(32, 32);
            this.toolStripButtonSwitchGrips.Click += new EventHandler(this.toolStripButtonSwitchGrips_Click);
            this.toolStripButtonSwitchGrips.MouseEnter += new EventHandler(this.toolStripButtonSwitchGrips_MouseEnter);
            this.toolStripButtonSwitchGrips.MouseLeave += new EventHandler(this.toolStripButtonSwitchGrips_MouseLeave);
            //
            // toolStripButtonRemove
            //
            this.toolStripButtonRemove.DisplayStyle = ToolStripItemDisplayStyle.Image;
            this.toolStripButtonRemove.Image = Resources.Delete;
            this.toolStripButtonRemove.ImageTransparentColor = Color.Magenta;
            this.toolStripButtonRemove.Name = "toolStripButtonRemove";
            this.toolStripButtonRemove.Size = new Size(32, 32);
            this.toolStripButtonRemove.ToolTipText = "Delete";
            this.toolStripButtonRemove.Click += new EventHandler(this.toolStripButtonRemove_Click);
            this.toolStripButtonRemove.MouseEnter += new EventHandler(this.toolStripButtonRemove_MouseEnter);
            this.toolStripButtonRemove.MouseLeave += new EventHandler(this.toolStripButtonRemove_MouseLeave);
            //
            // DataGrid
            //
            this.DataGrid.ColumnInfo = "10,1,0,0,0,85,Columns:";
            this.DataGrid.Dock = DockStyle.Fill;
            this.DataGrid.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw;
            this.DataGrid.Location = new Point(0, 0);
            this.DataGrid.Name = "DataGrid";
            this.DataGrid.Rows.DefaultSize = 17;
            this.DataGrid.Size = new Size(902, 224);
            this.DataGrid.TabIndex = 0;
            //
            // ClippingBoxListControl
            //
            this.AutoScaleMode = AutoScaleMode.None;
            this.Controls.Add(this.toolStripContainer);
            this.DoubleBuffered = true;
            this.Name = "ClippingBoxListControl";
            this.Size = new Size(902, 259);
            this.toolStripContainer.ContentPanel.ResumeLayout(false);
            this.toolStripContainer.TopToolStripPanel.ResumeLayout(false);
            this.toolStripContainer.TopToolStripPanel.PerformLayout();
            this.toolStripContainer.ResumeLayout(false);
            this.toolStripContainer.PerformLayout();
            this.toolStrip.ResumeLayout(false);
            this.toolStrip.PerformLayout();
            ((ISupportInitialize)this.DataGrid).EndInit();
            this.ResumeLayout(false);
        }
    }
}
