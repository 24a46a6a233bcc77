/*
 * Shows a list of clipping boxes in a C1FlexGrid beside a vertical toolbar, and turns grid clicks,
 * edits and toolbar buttons into events for a host that does the clipping, coloring and storage
 * itself. The host fills the grid through Populate with name/id pairs and the id of the active
 * box. The control keeps that id in _activeId, bolds its row, and EnableControls derives from it
 * and from the selection which buttons are usable. A double click activates a row, and a slow
 * second click or the context menu renames it; edits, deletions and activations go out through
 * OnRenamed, OnDelete and OnActivate. Toolbar actions go out as integer Commands through
 * OnCommand, and the two split buttons remember the last clip and color choice. A text box and a
 * step spinner report a clipping height through OnClippingZ, and the optional class panels are
 * kept in step with the clip state.
 */
using C1.Win.C1FlexGrid;
using C1.Win.C1FlexGrid.Util;
using Iera.UtilsManaged;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using Jaltazo.Common.Events;
using Jaltazo.Common.Generics;
using Jaltazo.Common.GUI.DataClasses;
using Jaltazo.Common.GUI.WPF;
using Jaltazo.Common.Log;
using Jaltazo.Common.Utils;
using Point = System.Drawing.Point;

namespace Jaltazo.Common.GUI.WinForms
{
    /// <summary>
    /// Holds no clipping logic itself: every action ends in one of the public events. A host is
    /// expected to subscribe OnCommand and OnActivate before the user can act, since several
    /// handlers invoke them directly.
    /// </summary>
    public class ClippingBoxListControl : UserControl
    {
        /// <summary>
        /// Values travel as plain ints through OnCommand and FireOnCommand, so receivers compare
        /// against these numbers; renumbering a member changes what a host receives.
        /// </summary>
        public enum Commands : int
        {
            ClipByRectangle = 1,
            ClipByLine = 2,
            ClipInside = 3,
            ClipOutside = 4,
            ColorByRGB = 5,
            ColorByIntensity = 6,
            ColorByHeight = 7,
            ColorByPlane = 8,
            ColorByFace = 9,
            SwitchGrips = 10,
            Toggle = 11,
            ColorSettings = 12,
            DensitySettings = 13,
            ColorBW = 14,
            HideShow = 15,
            Export = 16,
            Duplicate = 17,
            ToggleSnap = 18,
        }

        /// <summary>
        /// Id of the active box, as stored in hidden column 0. Null or empty means no box is
        /// active, which makes EnableControls disable the clip-related controls.
        /// </summary>
        private string _activeId;
        /// <summary>
        /// Row and column of the previous mouse click on the grid. It detects a second click on the
        /// same name for renaming and is the target row of the context menu.
        /// </summary>
        private GridCoordinate lastMousePosition;
        /// <summary>
        /// Text of the name cell before the current edit; DataGrid_AfterEdit puts it back when the
        /// user clears the name.
        /// </summary>
        private string currentlyEditedName;
        /// <summary>
        /// Restarted on every grid click. A second left click on the same name within 1000 ms of
        /// the previous click starts a rename.
        /// </summary>
        protected Stopwatch renameTimer;

        private IContainer components;
        public C1FlexGrid DataGrid;
        private ToolStripContainer toolStripContainer;
        private ToolStrip toolStrip;
        private ToolStripButton toolStripButtonDeactivate;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripButton toolStripButtonRemove;
        private ToolStripButton toolStripButtonClipByLine;
        private ToolStripButton toolStripButtonClipByRect;
        private ToolStripSplitButton toolStripDropDownButtonCrop;
        private ToolStripMenuItem toolStripMenuItemClipInside;
        private ToolStripMenuItem toolStripMenuItemclipOutside;
        private ToolStripSeparator toolStripSeparator3;
        private ToolStripButton toolStripButtonSwitchGrips;
        private ToolStripButton toolStripButtonToggle;
        private ToolStripButton toolStripButtonColoringSettings;
        private ToolStripButton toolStripButtonDensitySettings;
        private ToolStripSplitButton toolStripButtonColoring;
        private ToolStripMenuItem bWToolStripMenuItem;
        private ToolStripMenuItem rGBToolStripMenuItem;
        private ToolStripMenuItem intensityToolStripMenuItem;
        private ToolStripMenuItem heightToolStripMenuItem;
        private ToolStripMenuItem planeToolStripMenuItem;
        private ToolStripMenuItem facesToolStripMenuItem;
        private ToolStripButton toolStripButtonHideShow;
        private NumericUpDown numericUpDownOffset;
        private TextBox textBoxOffset;
        private Label labelOffset;

        public event ClipZEvent OnClippingZ;
        public event ClippingBoxEvent OnRenamed;
        public event ClippingBoxEvent OnDelete;
        public event ClippingBoxEvent OnActivate;
        public event ClippingBoxEvent OnForceShow;
        public event SimpleIntEvent OnCommand;
        public bool IsForced { get; set; } = false;
        /// <summary>
        /// Clip mode that the main part of the crop split button repeats; the inside and outside
        /// menu items change it.
        /// </summary>
        private Commands clipCommand = Commands.ClipInside;
        /// <summary>
        /// Color mode that the main part of the coloring split button repeats; the color menu items
        /// and UpdateColor change it.
        /// </summary>
        private Commands colorCommand = Commands.ColorByRGB;

        /// <summary>
        /// One ToolTip per button or menu item, attached in MouseEnter and cleared in MouseLeave.
        /// </summary>
        private readonly ToolTip toolTipClipByRectangle = new ToolTip();
        private readonly ToolTip toolTipClipByLine = new ToolTip();
        private readonly ToolTip toolTipCropInside = new ToolTip();
        private readonly ToolTip toolTipCropOutside = new ToolTip();
        private readonly ToolTip toolTipUnclip = new ToolTip();
        private readonly ToolTip toolTipColorSettings = new ToolTip();
        private readonly ToolTip toolTipDensitySettings = new ToolTip();
        private readonly ToolTip toolTipHideShow = new ToolTip();
        private readonly ToolTip toolTipToggle = new ToolTip();
        private readonly ToolTip toolTipSwitchGrips = new ToolTip();
        private readonly ToolTip toolTipDelete = new ToolTip();
        private readonly ToolTip toolTipColorRGB = new ToolTip();
        private readonly ToolTip toolTipColorIntens = new ToolTip();
        private readonly ToolTip toolTipColorBW = new ToolTip();
        private readonly ToolTip toolTipColorZ = new ToolTip();
        private readonly ToolTip toolTipColorPlane = new ToolTip();
        private readonly ToolTip toolTipColorFaces = new ToolTip();
        /// <summary>
        /// Builds the layout, then overrides parts of it: the toolbar is stacked vertically, the
        /// user cannot start editing, and all visible texts and tooltip titles come from
        /// Localization by id.
        /// </summary>
        public ClippingBoxListControl()
        {
            InitializeComponent();
            // Replaces the Table layout set in InitializeComponent.
            toolStrip.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow;
            IsForced = false;
            Dock = DockStyle.Fill;
            DataGrid.SelChange += new EventHandler(DataGrid_SelChange);
            DataGrid.AfterEdit += new RowColEventHandler(DataGrid_AfterEdit);
            DataGrid.MouseDoubleClick += new MouseEventHandler(DataGrid_MouseDoubleClick);
            DataGrid.MouseClick += new MouseEventHandler(DataGrid_MouseClick);
            // Editing is turned off for the user; names are changed only through Rename, which
            // starts the edit itself.
            DataGrid.EditOptions = C1.Win.C1FlexGrid.EditFlags.EditOnRequest;
            DataGrid.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox;
            DataGrid.AllowEditing = false;
            InitializeGrid();

            // The handler added in InitializeComponent is detached while Minimum, Value and
            // DecimalPlaces are set, so these start values do not raise OnClippingZ. It is
            // attached again afterwards.
            numericUpDownOffset.ValueChanged -= numericUpDownOffset_ValueChanged;
            numericUpDownOffset.Minimum = (decimal).001;
            numericUpDownOffset.Value = (decimal).01;
            numericUpDownOffset.DecimalPlaces = 3;
            numericUpDownOffset.ValueChanged += numericUpDownOffset_ValueChanged;

            labelOffset.Text = Localization.Instance.GetString(152);
            // The label auto-sizes to its localized text, so the text box and then the spinner are
            // moved to the right edge of the control before each. For example, a label at left 5
            // with width 69 puts the text box at 74.
            textBoxOffset.Left = labelOffset.Left + labelOffset.Width;
            numericUpDownOffset.Left = textBoxOffset.Left + textBoxOffset.Width;
            // For this one host kind the height controls are hidden and the grid fills the content
            // panel, instead of leaving room for them above it.
            if (Util.GetJaltazoKindFromRunningProcess() == Enumerations.JaltazoKind.GstarCAD)
            {
                numericUpDownOffset.Visible = false;
                labelOffset.Visible = false;
                textBoxOffset.Visible = false;
                DataGrid.Dock = DockStyle.Fill;
            }

            rGBToolStripMenuItem.Text = Localization.Instance.GetString(886);
            toolStripMenuItemClipInside.Text = Localization.Instance.GetString(145);
            toolStripMenuItemclipOutside.Text = Localization.Instance.GetString(550);
            intensityToolStripMenuItem.Text = Localization.Instance.GetString(439);
            bWToolStripMenuItem.Text = Localization.Instance.GetString(1303);
            heightToolStripMenuItem.Text = Localization.Instance.GetString(1304);
            planeToolStripMenuItem.Text = Localization.Instance.GetString(1305);
            facesToolStripMenuItem.Text = Localization.Instance.GetString(1306);

            toolStripButtonRemove.ToolTipText = Localization.Instance.GetString(629);

            toolTipClipByRectangle.ToolTipTitle = Localization.Instance.GetString(1301);
            toolTipClipByLine.ToolTipTitle = Localization.Instance.GetString(1302);
            toolTipCropInside.ToolTipTitle = Localization.Instance.GetString(145);
            toolTipCropOutside.ToolTipTitle = Localization.Instance.GetString(550);
            toolTipUnclip.ToolTipTitle = Localization.Instance.GetString(492);
            toolTipColorSettings.ToolTipTitle = Localization.Instance.GetString(1307);
            toolTipDensitySettings.ToolTipTitle = Localization.Instance.GetString(1308);
            toolTipHideShow.ToolTipTitle = Localization.Instance.GetString(884);
            toolTipToggle.ToolTipTitle = Localization.Instance.GetString(1309);
            toolTipSwitchGrips.ToolTipTitle = Localization.Instance.GetString(137);
            toolTipDelete.ToolTipTitle = Localization.Instance.GetString(629);
            toolTipColorRGB.ToolTipTitle = Localization.Instance.GetString(886);
            toolTipColorIntens.ToolTipTitle = Localization.Instance.GetString(439);
            toolTipColorBW.ToolTipTitle = Localization.Instance.GetString(1303);
            toolTipColorZ.ToolTipTitle = Localization.Instance.GetString(1304);
            toolTipColorPlane.ToolTipTitle = Localization.Instance.GetString(1305);
            toolTipColorFaces.ToolTipTitle = Localization.Instance.GetString(1306);

            // Starts the coloring button in the mode the native side reports, using the 0 to 5
            // mapping of UpdateColor.
            UpdateColor(Win32.JaltazoNative.Instance.ColorType());
        }

        /// <summary>
        /// Lets a host or sibling panel raise the same command that a toolbar button would.
        /// </summary>
        public void FireOnCommand(Commands cmd)
        {
            OnCommand((int)cmd);
        }

        /// <summary>
        /// Bolds the name cell of the row whose hidden id equals _activeId and sets every other row
        /// to NormalText; row 0 is the header and is skipped. Redraw stays off during the loop so
        /// the grid repaints once. It also clears IsForced.
        /// </summary>
        private void ActivateInGui()
        {
            IsForced = false;
            DataGrid.Redraw = false;
            for (int i = 1; i < DataGrid.Rows.Count; i++)
            {
                if (_activeId == DataGrid[i, 0].ToString())
                    DataGrid.SetCellStyle(i, 1, "BoldText");
                else
                    DataGrid.SetCellStyle(i, 1, "NormalText");
            }
            DataGrid.Redraw = true;
        }

        /// <summary>
        /// Maps a color type number to the coloring button's image and to the command its main part
        /// repeats: 0 RGB, 1 height, 2 intensity, 3 ColorBW, 4 plane, 5 faces. Any other number
        /// leaves both unchanged. The body runs through PerformSafely.
        /// </summary>
        public void UpdateColor(int type)
        {
            this.PerformSafely(() => {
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
                else if (type == 2)
                {
                    toolStripButtonColoring.Image = intensityToolStripMenuItem.Image;
                    colorCommand = Commands.ColorByIntensity;
                }
                else if (type == 3)
                {
                    toolStripButtonColoring.Image = bWToolStripMenuItem.Image;
                    colorCommand = Commands.ColorBW;
                }
                else if (type == 4)
                {
                    toolStripButtonColoring.Image = planeToolStripMenuItem.Image;
                    colorCommand = Commands.ColorByPlane;
                }
                else if (type == 5)
                {
                    toolStripButtonColoring.Image = facesToolStripMenuItem.Image;
                    colorCommand = Commands.ColorByFace;
                }
            });
        }

        /// <summary>
        /// Held as object so that the control loads where the WPF assemblies are missing; only the
        /// members that touch it need them.
        /// </summary>
        private object classesUserControl;
        /// <summary>
        /// Returns null when nothing was set. EnableControls and ForceShow test the backing field
        /// first, so this panel is optional.
        /// </summary>
        public ClassesUserControl ClassesUserControl { get { return (ClassesUserControl)classesUserControl; } set { classesUserControl = value; } }

        /// <summary>
        /// The data-classes panel, where it hosts this control instead; held as object too.
        /// </summary>
        private object dataClassesUserControl;
        public DataClassesUserControl DataClassesUserControl { get { return (DataClassesUserControl)dataClassesUserControl; } set { dataClassesUserControl = value; } }

        /// <summary>
        /// With viewSection true, copies whether the deactivate button is enabled, which is whether
        /// a box is active, into the panel's IsViewSectionActive. The clip status is refreshed
        /// either way. EnableControls passes true and ForceShow passes false.
        /// </summary>
        private void UpdateClassesUserControl(bool viewSection)
        {
            if (viewSection)
                ClassesUserControl.IsViewSectionActive = toolStripButtonDeactivate.Enabled;
            ClassesUserControl.UpdateActiveClipStatus();
        }

        /// <summary>
        /// Same as UpdateClassesUserControl, for the data-classes panel, whose refresh method is
        /// SetActiveClipStatus.
        /// </summary>
        private void UpdateDataClassesUserControl(bool viewSection)
        {
            if (viewSection)
                DataClassesUserControl.IsViewSectionActive = toolStripButtonDeactivate.Enabled;
            DataClassesUserControl.SetActiveClipStatus();
        }

        /// <summary>
        /// Does nothing unless both OnActivate and OnForceShow have handlers. With allPoints it
        /// sets IsForced and raises OnForceShow with an empty id and doSave. Otherwise it clears
        /// IsForced and raises OnActivate again for the current active id. The hosting panels then
        /// refresh their clip status without touching IsViewSectionActive.
        /// </summary>
        public void ForceShow(bool doSave, bool allPoints)
        {
            if (OnActivate == null || OnForceShow == null) return;

            if (allPoints)
            {
                IsForced = true;
                OnForceShow(("", doSave));
            }
            else
            {
                IsForced = false;
                OnActivate((_activeId, ""));
            }

            if (classesUserControl != null)
                UpdateClassesUserControl(false);
            if (dataClassesUserControl != null)
                UpdateDataClassesUserControl(false);
        }
        /// <summary>
        /// Double-clicking a data row makes it the active box. The host is told first through
        /// OnActivate, then the row is bolded and the controls are enabled for the new id. The
        /// header row (0) and points outside the rows (MouseRow below 1) are ignored, and so is
        /// everything when OnActivate has no handler.
        /// </summary>
        private void DataGrid_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            var row = DataGrid.MouseRow;
            if (row > 0 && OnActivate != null)
            {
                IsForced = false;
                _activeId = DataGrid[row, 0].ToString();
                OnActivate((_activeId, ""));
                ActivateInGui();
                EnableControls();
            }
        }

        /// <summary>
        /// An emptied name is reverted to the value Rename saved and the edit is cancelled, so
        /// OnRenamed never receives an empty name. Otherwise the host gets the row's hidden id and
        /// its new name.
        /// </summary>
        private void DataGrid_AfterEdit(object sender, RowColEventArgs e)
        {
            if (DataGrid[e.Row, e.Col].ToString() == "")
            {
                DataGrid[e.Row, e.Col] = currentlyEditedName;//do not allow empty name
                e.Cancel = true;
            }
            else
            {
                if (OnRenamed != null)
                {
                    OnRenamed((DataGrid[e.Row, 0].ToString(), DataGrid[e.Row, 1].ToString()));
                }
            }
        }

        /// <summary>
        /// Handles two gestures. A left click on the name column of the row clicked last time, with
        /// exactly one row selected, starts a rename if it comes within 1000 ms of that earlier
        /// click; any other click only records its position and restarts renameTimer. A right click
        /// on the active row opens a menu with rename, export and duplicate. Any exception is
        /// logged and not rethrown.
        /// </summary>
        private void DataGrid_MouseClick(object flexSender, MouseEventArgs e)
        {
            try
            {
                var row = DataGrid.MouseRow;
                var column = DataGrid.MouseCol;
                if (row > 0 
                    && e.Button == MouseButtons.Left 
                    && row == lastMousePosition.Row 
                    && column == 1
                    && DataGrid.Rows.Selected.Count == 1)
                {
                    // Stopped before reading, so the elapsed time covers only the gap between the
                    // two clicks. Clicks 600 ms apart start a rename; clicks 1200 ms apart do not.
                    renameTimer.Stop();
                    if (renameTimer.ElapsedMilliseconds < 1000)
                        Rename();
                }
                // Recorded after the rename check, so that check compares against the previous
                // click, while the right-click branch below sees this one.
                lastMousePosition.Row = row;
                lastMousePosition.Column = column;
                renameTimer = Stopwatch.StartNew();

                if(e.Button == MouseButtons.Right
                    && lastMousePosition.Row > 0)
                {
                    // The context menu is offered only for the active box; right clicks on other
                    // rows do nothing here.
                    if (_activeId == DataGrid[lastMousePosition.Row, 0].ToString())
                    {
                        ContextMenuStrip strip = new ContextMenuStrip();
                        ToolStripMenuItem rename = new ToolStripMenuItem(Localization.Instance.GetString(404), null,
                            (o, a) =>
                            {
                                // Reads lastMousePosition when the item is clicked, not when the
                                // menu was built.
                                Rename(lastMousePosition.Row);
                            });
                        ToolStripMenuItem export = new ToolStripMenuItem(Localization.Instance.GetString(406), null,
                            (o, a) =>
                            {
                                // Export and duplicate send only the command number, with no row
                                // id; the menu appears only for the active row.
                                OnCommand((int)Commands.Export);
                            });
                        ToolStripMenuItem duplicate = new ToolStripMenuItem(Localization.Instance.GetString(130), null,
                       (o, a) =>
                       {
                           OnCommand((int)Commands.Duplicate);
                       });

                        strip.Items.Add(rename);
                        strip.Items.Add(export);
                        strip.Items.Add(duplicate);
                        strip.Show(DataGrid, e.Location);
                    }
                }
            }
            catch (Exception exc)
            {
                ExceptionLogger.Instance.Log(exc.ToString());
            }
        }
        /// <summary>
        /// Returns false for an empty string or for text that does not parse. Commas are turned
        /// into points first, so "1,25" and "1.25" both give 1.25. On failure TryParse leaves
        /// number at 0.
        /// </summary>
        private bool ValidateInput(string text, ref double number)
        {
            if (text.Length == 0 || !double.TryParse(text.Replace(",", "."), NumberStyles.Any, NumericHelper.NumberFormatInfoDecimalSeparatorPoint, out number))
                return false;

            return true;
        }

        /// <summary>
        /// Runs when the offset text box loses focus and when Enter is pressed in it. Invalid text
        /// cancels validation, which keeps focus in the box, and sends nothing. Valid text is sent
        /// through OnClippingZ with the flag true.
        /// </summary>
        private void textBox_Validating(object sender, CancelEventArgs e)
        {
            double height = 0;
            if (!ValidateInput(textBoxOffset.Text, ref height))
            {
                e.Cancel = true;
                return;
            }
            if (OnClippingZ != null)
                OnClippingZ(height, true);
        }

        /// <summary>
        /// Derives the enabled state of the controls from two facts: whether any row is selected,
        /// for delete, and whether a box is active, for the offset inputs, grips, toggle, crop and
        /// deactivate. With no active box the height text is cleared. With one, OnClippingZ is
        /// raised with 0 and false, unlike user input, which passes true. Last, the optional class
        /// panels mirror the active state.
        /// </summary>
        public void EnableControls()
        {
            toolStripButtonRemove.Enabled = DataGrid.Rows.Selected.Count > 0;

            var act = (_activeId != null && _activeId.Length > 0);

            textBoxOffset.Enabled = numericUpDownOffset.Enabled = toolStripButtonSwitchGrips.Enabled = toolStripButtonToggle.Enabled = toolStripDropDownButtonCrop.Enabled = toolStripButtonDeactivate.Enabled = act;
            if (!act) textBoxOffset.Text = "";
            else if (OnClippingZ != null) OnClippingZ(0, false);

            // ClassesUserControl is optional.
            if (classesUserControl != null)
                UpdateClassesUserControl(true);
            if (dataClassesUserControl != null)
                UpdateDataClassesUserControl(true);
        }

        /// <summary>
        /// Formats with three decimals, so 2.34567 becomes "2.346" with the current culture's
        /// separator. ValidateInput and the spinner handler accept either a comma or a point when
        /// they read it back.
        /// </summary>
        public void SetZ(double z)
        {
            textBoxOffset.PerformSafely(() =>
            {
                textBoxOffset.Text = z.ToString("0.000");
            });
        }

        /// <summary>
        /// A selection change only changes which buttons are enabled; it does not activate a box.
        /// </summary>
        private void DataGrid_SelChange(object sender, EventArgs e)
        {
            EnableControls();
        }

        /// <summary>
        /// With the default -1, edits the first selected row. It stores the cell's current text
        /// first so DataGrid_AfterEdit can restore it if the user clears the name; a null cell
        /// keeps the previously stored name.
        /// </summary>
        private void Rename(int index = -1)
        {
            if (index == -1)
                index = DataGrid.Rows.Selected[0].Index;

            var s = DataGrid[index, 1];

            if (s != null)
                currentlyEditedName = s.ToString();
            DataGrid.StartEditing(index, 1);
        }

        /// <summary>
        /// Sets up one header row and two columns. Column 0 holds the box id and is hidden; column
        /// 1 shows the name and stretches to the grid width. The BoldText and NormalText styles
        /// added here are the ones ActivateInGui assigns; NormalText is added with no changes of
        /// its own.
        /// </summary>
        private void InitializeGrid()
        {
            DataGrid.Redraw = false;
            DataGrid.Rows.Count = 1;
            DataGrid.Cols.Count = 2;
            DataGrid.ExtendLastCol = true;
            DataGrid[0, 0] = "ID";
            DataGrid[0, 1] = Localization.Instance.GetString(1133);
            DataGrid.AllowMerging = AllowMergingEnum.Nodes;
            DataGrid.AllowDragging = AllowDraggingEnum.None;
            DataGrid.AllowDelete = false;
            DataGrid.AllowResizing = AllowResizingEnum.Columns;
            DataGrid.SelectionMode = SelectionModeEnum.ListBox;
            DataGrid.AllowSorting = AllowSortingEnum.None;
            DataGrid.Cols[0].Visible = false;

            CellStyle normal = DataGrid.Styles.Normal;
            normal.Border.Direction = BorderDirEnum.Vertical;
            normal.TextAlign = TextAlignEnum.LeftCenter;
            normal.WordWrap = false;

            CellStyle boldStyle = DataGrid.Styles.Add("BoldText");
            boldStyle.Font = new Font(DataGrid.Font, FontStyle.Bold);

            CellStyle normalTextStyle = DataGrid.Styles.Add("NormalText");

            DataGrid.Redraw = true;
        }

        /// <summary>
        /// Replaces all rows with the given pairs. The first item of each pair is the name and the
        /// second the id, so they land in columns 1 and 0; three pairs give four rows counting the
        /// header, and an empty list leaves only the header. The active id is stored before
        /// ActivateInGui bolds its row, and EnableControls runs last so button states match the new
        /// contents.
        /// </summary>
        public void Populate(List<(string, string)> data, string activeId)
        {
            _activeId = activeId;
            DataGrid.Redraw = false;
            DataGrid.Rows.Count = data.Count + 1;
            int i = 1;
            foreach (var t in data)
            {
                DataGrid[i, 0] = t.Item2;
                DataGrid[i, 1] = t.Item1;
                i++;
            }
            ActivateInGui();
            DataGrid.AutoSizeRows();
            DataGrid.Redraw = true;
            EnableControls();
        }

        /// <summary>
        /// Asks for confirmation once, then for each selected row tells the host through OnDelete
        /// with the row's id and removes the row from the grid. Nothing happens when OnDelete has
        /// no handler or no row is selected.
        /// </summary>
        private void toolStripButtonRemove_Click(object sender, EventArgs e)
        {
            if (OnDelete != null && DataGrid.Rows.Selected.Count > 0)
            {
                if (MessageBox.Show(Localization.Instance.GetString(479), "Jaltazo", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                    return;
                foreach(Row row in DataGrid.Rows.Selected)
                {
                    OnDelete((DataGrid[row.Index, 0].ToString(), ""));
                    DataGrid.Rows.Remove(row);
                }
            }
        }

        /// <summary>
        /// Sets the active id to an empty string and tells the host through OnActivate with an
        /// empty id. Then it unbolds all rows and disables the clip-related controls.
        /// </summary>
        private void toolStripButtonDeactivate_Click(object sender, EventArgs e)
        {
            toolTipUnclip.RemoveAll();
            _activeId = "";
            OnActivate(("", ""));
            ActivateInGui();
            EnableControls();
        }

        private void toolStripButtonClipByLine_Click(object sender, EventArgs e)
        {
            OnCommand((int)Commands.ClipByLine);            
        }

        private void toolStripButtonClipByRect_Click(object sender, EventArgs e)
        {
            OnCommand((int)Commands.ClipByRectangle);
        }

        /// <summary>
        /// Choosing a clip mode updates the split button's image, remembers the mode for later
        /// clicks on the button itself, and runs it at once. The color menu items below follow the
        /// same pattern.
        /// </summary>
        private void toolStripMenuItemClipInside_Click(object sender, EventArgs e)
        {
            toolStripDropDownButtonCrop.Image = toolStripMenuItemClipInside.Image;
            clipCommand = Commands.ClipInside;
            OnCommand((int)Commands.ClipInside);            
        }

        private void toolStripMenuItemclipOutside_Click(object sender, EventArgs e)
        {
            toolStripDropDownButtonCrop.Image = toolStripMenuItemclipOutside.Image;
            clipCommand = Commands.ClipOutside;
            OnCommand((int)Commands.ClipOutside);
        }

        private void rGBToolStripMenuItem_Click(object sender, EventArgs e)
        {
            toolStripButtonColoring.Image = rGBToolStripMenuItem.Image;
            colorCommand = Commands.ColorByRGB;
            OnCommand((int)Commands.ColorByRGB);
        }

        private void intensityToolStripMenuItem_Click(object sender, EventArgs e)
        {
            toolStripButtonColoring.Image = intensityToolStripMenuItem.Image;
            colorCommand = Commands.ColorByIntensity;
            OnCommand((int)Commands.ColorByIntensity);
        }

        private void heightToolStripMenuItem_Click(object sender, EventArgs e)
        {
            toolStripButtonColoring.Image = heightToolStripMenuItem.Image;
            colorCommand = Commands.ColorByHeight;
            OnCommand((int)Commands.ColorByHeight);
        }

        private void planeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            toolStripButtonColoring.Image = planeToolStripMenuItem.Image;
            colorCommand = Commands.ColorByPlane;
            OnCommand((int)Commands.ColorByPlane);
        }

        private void facesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            toolStripButtonColoring.Image = facesToolStripMenuItem.Image;
            colorCommand = Commands.ColorByFace;
            OnCommand((int)Commands.ColorByFace);
        }

        private void toolStripButtonSwitchGrips_Click(object sender, EventArgs e)
        {
            OnCommand((int)Commands.SwitchGrips);
        }

        private void toolStripButtonToggle_Click(object sender, EventArgs e)
        {
            OnCommand((int)Commands.Toggle);
        }

        private void toolStripButtonColoringSettings_Click(object sender, EventArgs e)
        {
            OnCommand((int)Commands.ColorSettings);
        }

        private void toolStripButtonDensitySettings_Click(object sender, EventArgs e)
        {
            OnCommand((int)Commands.DensitySettings);
        }

        private void bWToolStripMenuItem_Click(object sender, EventArgs e)
        {
            toolStripButtonColoring.Image = bWToolStripMenuItem.Image;
            colorCommand = Commands.ColorBW;
            OnCommand((int)Commands.ColorBW);
        }

        private void toolStripButtonHideShow_Click(object sender, EventArgs e)
        {
            OnCommand((int)Commands.HideShow);
        }

        /// <summary>
        /// The main part of the crop split button repeats the last chosen mode, which is ClipInside
        /// until another is picked.
        /// </summary>
        private void toolStripDropDownButton1_ButtonClick(object sender, EventArgs e)
        {
            OnCommand((int)clipCommand);
        }

        /// <summary>
        /// Repeats the last color mode, whether it came from a menu item or from UpdateColor; the
        /// default is ColorByRGB.
        /// </summary>
        private void toolStripButtonColoring_Click(object sender, EventArgs e)
        {
            OnCommand((int)colorCommand);
        }

        /// <summary>
        /// Each MouseLeave handler removes the tooltip that its MouseEnter handler attached, so it
        /// does not stay on the shared toolbar.
        /// </summary>
        private void toolStripButtonClipByRect_MouseLeave(object sender, EventArgs e)
        {
            toolTipClipByRectangle.RemoveAll();
        }

        private void toolStripButtonClipByLine_MouseLeave(object sender, EventArgs e)
        {
            toolTipClipByLine.RemoveAll();
        }

        /// <summary>
        /// Clears both crop tooltips, since MouseEnter may have set either one depending on
        /// clipCommand.
        /// </summary>
        private void toolStripDropDownButton1_MouseLeave(object sender, EventArgs e)
        {
            if (toolTipCropInside != null)
                toolTipCropInside.RemoveAll();
            if (toolTipCropOutside != null)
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
        /// Each MouseEnter handler first calls Focus and attaches its tooltip only if the control
        /// does not hold focus afterwards. The tooltip goes on the item's parent ToolStrip, because
        /// ToolTip.SetToolTip takes a Control and a ToolStripItem is not one.
        /// </summary>
        private void toolStripButtonClipByRect_MouseEnter(object sender, EventArgs e)
        {
            Focus();
            if (!Focused)
            {
                toolTipClipByRectangle.SetToolTip(toolStripButtonClipByRect.GetCurrentParent(), Localization.Instance.GetString(1312));
            }
        }

        private void toolStripButtonClipByLine_MouseEnter(object sender, EventArgs e)
        {
            Focus();
            if (!Focused)
            {
                toolTipClipByLine.SetToolTip(toolStripButtonClipByLine.GetCurrentParent(), Localization.Instance.GetString(1313));
            }
        }

        /// <summary>
        /// The text depends on which clip mode the button currently repeats.
        /// </summary>
        private void toolStripDropDownButton1_MouseEnter(object sender, EventArgs e)
        {
            Focus();
            if (!Focused)
            {
                if (clipCommand == Commands.ClipInside)
                    toolTipCropInside.SetToolTip(toolStripDropDownButtonCrop.GetCurrentParent(), Localization.Instance.GetString(1314));
                else
                    toolTipCropOutside.SetToolTip(toolStripDropDownButtonCrop.GetCurrentParent(), Localization.Instance.GetString(1315));
            }
        }

        private void toolStripMenuItemClipInside_MouseEnter(object sender, EventArgs e)
        {
            Focus();
            if (!Focused)
            {
                toolTipCropInside.SetToolTip(toolStripMenuItemClipInside.GetCurrentParent(), Localization.Instance.GetString(1316));
            }
        }

        private void toolStripMenuItemclipOutside_MouseEnter(object sender, EventArgs e)
        {
            Focus();
            if (!Focused)
            {
                toolTipCropOutside.SetToolTip(toolStripMenuItemclipOutside.GetCurrentParent(), Localization.Instance.GetString(1317));
            }
        }

        private void toolStripButtonDeactivate_MouseEnter(object sender, EventArgs e)
        {
            Focus();
            if (!Focused)
            {
                toolTipUnclip.SetToolTip(toolStripButtonDeactivate.GetCurrentParent(), Localization.Instance.GetString(1318));
            }
        }

        private void toolStripButtonColoringSettings_MouseEnter(object sender, EventArgs e)
        {
            Focus();
            if (!Focused)
            {
                toolTipColorSettings.SetToolTip(toolStripButtonColoringSettings.GetCurrentParent(), Localization.Instance.GetString(1339));
            }
        }

        private void toolStripButtonDensitySettings_MouseEnter(object sender, EventArgs e)
        {
            Focus();
            if (!Focused)
            {
                toolTipDensitySettings.SetToolTip(toolStripButtonDensitySettings.GetCurrentParent(), Localization.Instance.GetString(1340));
            }
        }

        private void toolStripButtonHideShow_MouseEnter(object sender, EventArgs e)
        {
            Focus();
            if (!Focused)
            {
                toolTipHideShow.SetToolTip(toolStripButtonHideShow.GetCurrentParent(), Localization.Instance.GetString(1319));
            }
        }

        private void toolStripButtonToggle_MouseEnter(object sender, EventArgs e)
        {
            Focus();
            if (!Focused)
            {
                toolTipToggle.SetToolTip(toolStripButtonToggle.GetCurrentParent(), Localization.Instance.GetString(1311));
            }
        }

        private void toolStripButtonSwitchGrips_MouseEnter(object sender, EventArgs e)
        {
            Focus();
            if (!Focused)
            {
                toolTipSwitchGrips.SetToolTip(toolStripButtonSwitchGrips.GetCurrentParent(), Localization.Instance.GetString(1310));
            }
        }

        /// <summary>
        /// Attaches an empty text; the delete button also has its own ToolTipText, set in the
        /// constructor.
        /// </summary>
        private void toolStripButtonRemove_MouseEnter(object sender, EventArgs e)
        {
            Focus();
            if (!Focused)
            {
                toolTipDelete.SetToolTip(toolStripButtonRemove.GetCurrentParent(), "");
            }
        }

        /// <summary>
        /// Picks one of six tooltips by colorCommand, so the hint matches the mode a click would
        /// run; the final else covers ColorByFace.
        /// </summary>
        private void toolStripButtonColoring_MouseEnter(object sender, EventArgs e)
        {
            Focus();
            if (!Focused)
            {
                if (colorCommand == Commands.ColorByRGB)
                    toolTipColorRGB.SetToolTip(toolStripButtonColoring.GetCurrentParent(), Localization.Instance.GetString(1320));
                else if (colorCommand == Commands.ColorByIntensity)
                    toolTipColorIntens.SetToolTip(toolStripButtonColoring.GetCurrentParent(), Localization.Instance.GetString(1321));
                else if (colorCommand == Commands.ColorBW)
                    toolTipColorBW.SetToolTip(toolStripButtonColoring.GetCurrentParent(), Localization.Instance.GetString(1322));
                else if (colorCommand == Commands.ColorByHeight)
                    toolTipColorZ.SetToolTip(toolStripButtonColoring.GetCurrentParent(), Localization.Instance.GetString(1323));
                else if (colorCommand == Commands.ColorByPlane)
                    toolTipColorPlane.SetToolTip(toolStripButtonColoring.GetCurrentParent(), Localization.Instance.GetString(1324));
                else
                    toolTipColorFaces.SetToolTip(toolStripButtonColoring.GetCurrentParent(), Localization.Instance.GetString(1325));
            }
        }

        /// <summary>
        /// Clears all six color tooltips, because MouseEnter may have used any of them.
        /// </summary>
        private void toolStripButtonColoring_MouseLeave(object sender, EventArgs e)
        {
            toolTipColorRGB.RemoveAll();
            toolTipColorIntens.RemoveAll();
            toolTipColorBW.RemoveAll();
            toolTipColorPlane.RemoveAll();
            toolTipColorZ.RemoveAll();
            toolTipColorFaces.RemoveAll();
        }

        private void rGBToolStripMenuItem_MouseEnter(object sender, EventArgs e)
        {
            Focus();
            if (!Focused)
            {
                toolTipColorRGB.SetToolTip(rGBToolStripMenuItem.GetCurrentParent(), Localization.Instance.GetString(1326));
            }
        }

        private void rGBToolStripMenuItem_MouseLeave(object sender, EventArgs e)
        {
            toolTipColorRGB.RemoveAll();
        }

        private void intensityToolStripMenuItem_MouseEnter(object sender, EventArgs e)
        {
            Focus();
            if (!Focused)
            {
                toolTipColorIntens.SetToolTip(intensityToolStripMenuItem.GetCurrentParent(), Localization.Instance.GetString(1327));
            }
        }

        private void intensityToolStripMenuItem_MouseLeave(object sender, EventArgs e)
        {
            toolTipColorIntens.RemoveAll();
        }

        private void bWToolStripMenuItem_MouseEnter(object sender, EventArgs e)
        {
            Focus();
            if (!Focused)
            {
                toolTipColorBW.SetToolTip(intensityToolStripMenuItem.GetCurrentParent(), Localization.Instance.GetString(1328));
            }
        }

        private void bWToolStripMenuItem_MouseLeave(object sender, EventArgs e)
        {
            toolTipColorBW.RemoveAll();
        }

        private void heightToolStripMenuItem_MouseEnter(object sender, EventArgs e)
        {
            Focus();
            if (!Focused)
            {
                toolTipColorZ.SetToolTip(heightToolStripMenuItem.GetCurrentParent(), Localization.Instance.GetString(1329));
            }
        }

        private void heightToolStripMenuItem_MouseLeave(object sender, EventArgs e)
        {
            toolTipColorZ.RemoveAll();
        }

        private void planeToolStripMenuItem_MouseEnter(object sender, EventArgs e)
        {
            Focus();
            if (!Focused)
            {
                toolTipColorPlane.SetToolTip(planeToolStripMenuItem.GetCurrentParent(), Localization.Instance.GetString(1330));
            }
        }

        private void planeToolStripMenuItem_MouseLeave(object sender, EventArgs e)
        {
            toolTipColorPlane.RemoveAll();
        }

        private void facesToolStripMenuItem_MouseEnter(object sender, EventArgs e)
        {
            Focus();
            if (!Focused)
            {
                toolTipColorFaces.SetToolTip(facesToolStripMenuItem.GetCurrentParent(), Localization.Instance.GetString(1331));
            }
        }

        private void facesToolStripMenuItem_MouseLeave(object sender, EventArgs e)
        {
            toolTipColorFaces.RemoveAll();
        }

        /// <summary>
        /// Marks each key press as handled; KeyUp below does the same.
        /// </summary>
        private void numericUpDownOffset_KeyDown(object sender, KeyEventArgs e)
        {
            e.Handled = true;
        }

        /// <summary>
        /// Shifts the height in the text box by the new step and reports the result. The step is
        /// read from the spinner's displayed text and compared with Value. If they are equal there
        /// is nothing to do. A smaller text value is added to the height and a larger one is
        /// subtracted, and Value is set to it before OnClippingZ is raised with the flag true. For
        /// example, with height 1.500 and Value 0.01, text 0.02 sends 1.480 and text 0.005 sends
        /// 1.505.
        /// </summary>
        private void numericUpDownOffset_ValueChanged(object sender, EventArgs e)
        {
            double height = 0;
            // A missing or unreadable height in the text box leaves height at 0, so the step is
            // applied from zero.
            double.TryParse(textBoxOffset.Text.Replace(",", "."), NumberStyles.Any, NumericHelper.NumberFormatInfoDecimalSeparatorPoint, out height);

            // Convert.ToDecimal parses with the current culture.
            decimal newStep = Convert.ToDecimal(numericUpDownOffset.Text);
            if (newStep == numericUpDownOffset.Value) return;
            if (newStep < numericUpDownOffset.Value)
            {
                height += (double)newStep;
                numericUpDownOffset.Value = newStep;
            }
            else
            {
                height -= (double)newStep;
                numericUpDownOffset.Value = newStep;
            }

            if (OnClippingZ != null)
                OnClippingZ(height, true);
        }

        private void numericUpDownOffset_KeyUp(object sender, KeyEventArgs e)
        {
            e.Handled = true;
        }

        /// <summary>
        /// Enter runs the same check and report as leaving the box. The CancelEventArgs is
        /// discarded here, so an invalid entry only means nothing is sent.
        /// </summary>
        private void textBoxOffset_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                textBox_Validating(this, new CancelEventArgs());
            }
        }

        /// <summary>
        /// Disposes the components container, when there is one, before the base disposal.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            var resources = new ComponentResourceManager(typeof(ClippingBoxListControl));
            toolStripContainer = new ToolStripContainer();
            numericUpDownOffset = new NumericUpDown();
            textBoxOffset = new TextBox();
            labelOffset = new Label();
            DataGrid = new C1FlexGrid();
            toolStrip = new ToolStrip();
            toolStripButtonClipByLine = new ToolStripButton();
            toolStripButtonClipByRect = new ToolStripButton();
            toolStripDropDownButtonCrop = new ToolStripSplitButton();
            toolStripMenuItemClipInside = new ToolStripMenuItem();
            toolStripMenuItemclipOutside = new ToolStripMenuItem();
            toolStripButtonDeactivate = new ToolStripButton();
            toolStripSeparator1 = new ToolStripSeparator();
            toolStripButtonColoring = new ToolStripSplitButton();
            rGBToolStripMenuItem = new ToolStripMenuItem();
            intensityToolStripMenuItem = new ToolStripMenuItem();
            bWToolStripMenuItem = new ToolStripMenuItem();
            heightToolStripMenuItem = new ToolStripMenuItem();
            planeToolStripMenuItem = new ToolStripMenuItem();
            facesToolStripMenuItem = new ToolStripMenuItem();
            toolStripButtonColoringSettings = new ToolStripButton();
            toolStripButtonDensitySettings = new ToolStripButton();
            toolStripButtonHideShow = new ToolStripButton();
            toolStripSeparator3 = new ToolStripSeparator();
            toolStripButtonToggle = new ToolStripButton();
            toolStripButtonSwitchGrips = new ToolStripButton();
            toolStripButtonRemove = new ToolStripButton();
            toolStripContainer.ContentPanel.SuspendLayout();
            toolStripContainer.LeftToolStripPanel.SuspendLayout();
            toolStripContainer.SuspendLayout();
            ((ISupportInitialize)numericUpDownOffset).BeginInit();
            ((ISupportInitialize)DataGrid).BeginInit();
            toolStrip.SuspendLayout();
            SuspendLayout();

            toolStripContainer.BottomToolStripPanelVisible = false;
            toolStripContainer.ContentPanel.Controls.Add(numericUpDownOffset);
            toolStripContainer.ContentPanel.Controls.Add(textBoxOffset);
            toolStripContainer.ContentPanel.Controls.Add(labelOffset);
            toolStripContainer.ContentPanel.Controls.Add(DataGrid);
            toolStripContainer.ContentPanel.Size = new Size(857, 259);
            toolStripContainer.Dock = DockStyle.Fill;
            toolStripContainer.LeftToolStripPanel.Controls.Add(toolStrip);
            toolStripContainer.Location = new Point(0, 0);
            toolStripContainer.Name = "toolStripContainer";
            toolStripContainer.RightToolStripPanelVisible = false;
            toolStripContainer.Size = new Size(902, 259);
            toolStripContainer.TabIndex = 1;
            toolStripContainer.Text = "toolStripContainer1";
            toolStripContainer.TopToolStripPanelVisible = false;

            numericUpDownOffset.Location = new Point(200, 11);
            numericUpDownOffset.Name = "numericUpDownOffset";
            numericUpDownOffset.Size = new Size(81, 20);
            numericUpDownOffset.TabIndex = 3;
            numericUpDownOffset.ValueChanged += new EventHandler(numericUpDownOffset_ValueChanged);
            numericUpDownOffset.KeyDown += new KeyEventHandler(numericUpDownOffset_KeyDown);
            numericUpDownOffset.KeyUp += new KeyEventHandler(numericUpDownOffset_KeyUp);

            textBoxOffset.Location = new Point(117, 11);
            textBoxOffset.Name = "textBoxOffset";
            textBoxOffset.Size = new Size(77, 20);
            textBoxOffset.TabIndex = 2;
            textBoxOffset.KeyDown += new KeyEventHandler(textBoxOffset_KeyDown);
            textBoxOffset.Validating += new CancelEventHandler(textBox_Validating);

            labelOffset.AutoSize = true;
            labelOffset.Location = new Point(5, 14);
            labelOffset.Name = "labelOffset";
            labelOffset.Size = new Size(69, 13);
            labelOffset.TabIndex = 1;
            labelOffset.Text = "Z/O.Step (m)";

            DataGrid.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            DataGrid.ColumnInfo = "10,1,0,0,0,85,Columns:";
            DataGrid.DrawMode = DrawModeEnum.OwnerDraw;
            DataGrid.Location = new Point(0, 43);
            DataGrid.Name = "DataGrid";
            DataGrid.Rows.DefaultSize = 17;
            DataGrid.Size = new Size(857, 216);
            DataGrid.TabIndex = 0;

            toolStrip.Dock = DockStyle.None;
            toolStrip.GripStyle = ToolStripGripStyle.Hidden;
            toolStrip.ImageScalingSize = new Size(28, 28);
            toolStrip.Items.AddRange(new ToolStripItem[]
            {
                toolStripButtonClipByLine,
                toolStripButtonClipByRect,
                toolStripDropDownButtonCrop,
                toolStripButtonDeactivate,
                toolStripSeparator1,
                toolStripButtonColoring,
                toolStripButtonColoringSettings,
                toolStripButtonDensitySettings,
                toolStripButtonHideShow,
                toolStripSeparator3,
                toolStripButtonToggle,
                toolStripButtonSwitchGrips,
                toolStripButtonRemove
            });
            toolStrip.LayoutStyle = ToolStripLayoutStyle.Table;
            toolStrip.Location = new Point(0, 3);
            toolStrip.Name = "toolStrip";
            toolStrip.Size = new Size(45, 256);
            toolStrip.TabIndex = 0;

            toolStripButtonClipByLine.DisplayStyle = ToolStripItemDisplayStyle.Image;
            toolStripButtonClipByLine.Image = (Image)resources.GetObject("toolStripButtonClipByLine.Image");
            toolStripButtonClipByLine.ImageTransparentColor = Color.Magenta;
            toolStripButtonClipByLine.Name = "toolStripButtonClipByLine";
            toolStripButtonClipByLine.Size = new Size(32, 32);
            toolStripButtonClipByLine.Click += new EventHandler(toolStripButtonClipByLine_Click);
            toolStripButtonClipByLine.MouseEnter += new EventHandler(toolStripButtonClipByLine_MouseEnter);
            toolStripButtonClipByLine.MouseLeave += new EventHandler(toolStripButtonClipByLine_MouseLeave);

            toolStripButtonClipByRect.DisplayStyle = ToolStripItemDisplayStyle.Image;
            toolStripButtonClipByRect.Image = (Image)resources.GetObject("toolStripButtonClipByRect.Image");
            toolStripButtonClipByRect.ImageTransparentColor = Color.Magenta;
            toolStripButtonClipByRect.Name = "toolStripButtonClipByRect";
            toolStripButtonClipByRect.Size = new Size(32, 32);
            toolStripButtonClipByRect.Click += new EventHandler(toolStripButtonClipByRect_Click);
            toolStripButtonClipByRect.MouseEnter += new EventHandler(toolStripButtonClipByRect_MouseEnter);
            toolStripButtonClipByRect.MouseLeave += new EventHandler(toolStripButtonClipByRect_MouseLeave);

            toolStripDropDownButtonCrop.DisplayStyle = ToolStripItemDisplayStyle.Image;
            toolStripDropDownButtonCrop.DropDownItems.AddRange(new ToolStripItem[]
            {
                toolStripMenuItemClipInside,
                toolStripMenuItemclipOutside
            });
            toolStripDropDownButtonCrop.Image = (Image)resources.GetObject("toolStripDropDownButtonCrop.Image");
            toolStripDropDownButtonCrop.ImageTransparentColor = Color.Magenta;
            toolStripDropDownButtonCrop.Name = "toolStripDropDownButtonCrop";
            toolStripDropDownButtonCrop.Size = new Size(44, 32);
            toolStripDropDownButtonCrop.ButtonClick += new EventHandler(toolStripDropDownButton1_ButtonClick);
            toolStripDropDownButtonCrop.MouseEnter += new EventHandler(toolStripDropDownButton1_MouseEnter);
            toolStripDropDownButtonCrop.MouseLeave += new EventHandler(toolStripDropDownButton1_MouseLeave);

            toolStripMenuItemClipInside.Image = (Image)resources.GetObject("toolStripMenuItemClipInside.Image");
            toolStripMenuItemClipInside.Name = "toolStripMenuItemClipInside";
            toolStripMenuItemClipInside.Size = new Size(150, 22);
            toolStripMenuItemClipInside.Text = "@Clip Inside";
            toolStripMenuItemClipInside.Click += new EventHandler(toolStripMenuItemClipInside_Click);
            toolStripMenuItemClipInside.MouseEnter += new EventHandler(toolStripMenuItemClipInside_MouseEnter);
            toolStripMenuItemClipInside.MouseLeave += new EventHandler(toolStripMenuItemClipInside_MouseLeave);

            toolStripMenuItemclipOutside.Image = (Image)resources.GetObject("toolStripMenuItemclipOutside.Image");
            toolStripMenuItemclipOutside.Name = "toolStripMenuItemclipOutside";
            toolStripMenuItemclipOutside.Size = new Size(150, 22);
            toolStripMenuItemclipOutside.Text = "@Clip Outside";
            toolStripMenuItemclipOutside.Click += new EventHandler(toolStripMenuItemclipOutside_Click);
            toolStripMenuItemclipOutside.MouseEnter += new EventHandler(toolStripMenuItemclipOutside_MouseEnter);
            toolStripMenuItemclipOutside.MouseLeave += new EventHandler(toolStripMenuItemclipOutside_MouseLeave);

            toolStripButtonDeactivate.DisplayStyle = ToolStripItemDisplayStyle.Image;
            toolStripButtonDeactivate.Image = (Image)resources.GetObject("toolStripButtonDeactivate.Image");
            toolStripButtonDeactivate.ImageTransparentColor = Color.Magenta;
            toolStripButtonDeactivate.Name = "toolStripButtonDeactivate";
            toolStripButtonDeactivate.Size = new Size(32, 32);
            toolStripButtonDeactivate.Click += new EventHandler(toolStripButtonDeactivate_Click);
            toolStripButtonDeactivate.MouseEnter += new EventHandler(toolStripButtonDeactivate_MouseEnter);
            toolStripButtonDeactivate.MouseLeave += new EventHandler(toolStripButtonDeactivate_MouseLeave);

            toolStripSeparator1.Name = "toolStripSeparator1";
            toolStripSeparator1.Size = new Size(6, 23);

            toolStripButtonColoring.DisplayStyle = ToolStripItemDisplayStyle.Image;
            toolStripButtonColoring.DropDownItems.AddRange(new ToolStripItem[]
            {
                rGBToolStripMenuItem,
                intensityToolStripMenuItem,
                bWToolStripMenuItem,
                heightToolStripMenuItem,
                planeToolStripMenuItem,
                facesToolStripMenuItem
            });
            toolStripButtonColoring.Image = (Image)resources.GetObject("toolStripButtonColoring.Image");
            toolStripButtonColoring.ImageTransparentColor = Color.Magenta;
            toolStripButtonColoring.Name = "toolStripButtonColoring";
            toolStripButtonColoring.Size = new Size(44, 32);
            toolStripButtonColoring.ButtonClick += new EventHandler(toolStripButtonColoring_Click);
            toolStripButtonColoring.MouseEnter += new EventHandler(toolStripButtonColoring_MouseEnter);
            toolStripButtonColoring.MouseLeave += new EventHandler(toolStripButtonColoring_MouseLeave);

            rGBToolStripMenuItem.Image = (Image)resources.GetObject("rGBToolStripMenuItem.Image");
            rGBToolStripMenuItem.Name = "rGBToolStripMenuItem";
            rGBToolStripMenuItem.Size = new Size(124, 22);
            rGBToolStripMenuItem.Text = "@RGB";
            rGBToolStripMenuItem.Click += new EventHandler(rGBToolStripMenuItem_Click);
            rGBToolStripMenuItem.MouseEnter += new EventHandler(rGBToolStripMenuItem_MouseEnter);
            rGBToolStripMenuItem.MouseLeave += new EventHandler(rGBToolStripMenuItem_MouseLeave);

            intensityToolStripMenuItem.Image = (Image)resources.GetObject("intensityToolStripMenuItem.Image");
            intensityToolStripMenuItem.Name = "intensityToolStripMenuItem";
            intensityToolStripMenuItem.Size = new Size(124, 22);
            intensityToolStripMenuItem.Text = "Intensity";
            intensityToolStripMenuItem.Click += new EventHandler(intensityToolStripMenuItem_Click);
            intensityToolStripMenuItem.MouseEnter += new EventHandler(intensityToolStripMenuItem_MouseEnter);
            intensityToolStripMenuItem.MouseLeave += new EventHandler(intensityToolStripMenuItem_MouseLeave);

            bWToolStripMenuItem.Image = (Image)resources.GetObject("bWToolStripMenuItem.Image");
            bWToolStripMenuItem.Name = "bWToolStripMenuItem";
            bWToolStripMenuItem.Size = new Size(124, 22);
            bWToolStripMenuItem.Text = "Greyscale";
            bWToolStripMenuItem.Click += new EventHandler(bWToolStripMenuItem_Click);
            bWToolStripMenuItem.MouseEnter += new EventHandler(bWToolStripMenuItem_MouseEnter);
            bWToolStripMenuItem.MouseLeave += new EventHandler(bWToolStripMenuItem_MouseLeave);

            heightToolStripMenuItem.Image = (Image)resources.GetObject("heightToolStripMenuItem.Image");
            heightToolStripMenuItem.Name = "heightToolStripMenuItem";
            heightToolStripMenuItem.Size = new Size(124, 22);
            heightToolStripMenuItem.Text = "Height";
            heightToolStripMenuItem.Click += new EventHandler(heightToolStripMenuItem_Click);
            heightToolStripMenuItem.MouseEnter += new EventHandler(heightToolStripMenuItem_MouseEnter);
            heightToolStripMenuItem.MouseLeave += new EventHandler(heightToolStripMenuItem_MouseLeave);

            planeToolStripMenuItem.Image = (Image)resources.GetObject("planeToolStripMenuItem.Image");
            planeToolStripMenuItem.Name = "planeToolStripMenuItem";
            planeToolStripMenuItem.Size = new Size(124, 22);
            planeToolStripMenuItem.Text = "Plane";
            planeToolStripMenuItem.Click += new EventHandler(planeToolStripMenuItem_Click);
            planeToolStripMenuItem.MouseEnter += new EventHandler(planeToolStripMenuItem_MouseEnter);
            planeToolStripMenuItem.MouseLeave += new EventHandler(planeToolStripMenuItem_MouseLeave);

            facesToolStripMenuItem.Image = (Image)resources.GetObject("facesToolStripMenuItem.Image");
            facesToolStripMenuItem.Name = "facesToolStripMenuItem";
            facesToolStripMenuItem.Size = new Size(124, 22);
            facesToolStripMenuItem.Text = "Faces";
            facesToolStripMenuItem.Click += new EventHandler(facesToolStripMenuItem_Click);
            facesToolStripMenuItem.MouseEnter += new EventHandler(facesToolStripMenuItem_MouseEnter);
            facesToolStripMenuItem.MouseLeave += new EventHandler(facesToolStripMenuItem_MouseLeave);

            toolStripButtonColoringSettings.DisplayStyle = ToolStripItemDisplayStyle.Image;
            toolStripButtonColoringSettings.Image = (Image)resources.GetObject("toolStripButtonColoringSettings.Image");
            toolStripButtonColoringSettings.ImageTransparentColor = Color.Magenta;
            toolStripButtonColoringSettings.Name = "toolStripButtonColoringSettings";
            toolStripButtonColoringSettings.Size = new Size(32, 32);
            toolStripButtonColoringSettings.Click += new EventHandler(toolStripButtonColoringSettings_Click);
            toolStripButtonColoringSettings.MouseEnter += new EventHandler(toolStripButtonColoringSettings_MouseEnter);
            toolStripButtonColoringSettings.MouseLeave += new EventHandler(toolStripButtonColoringSettings_MouseLeave);

            toolStripButtonDensitySettings.DisplayStyle = ToolStripItemDisplayStyle.Image;
            toolStripButtonDensitySettings.Image = (Image)resources.GetObject("toolStripButtonDensitySettings.Image");
            toolStripButtonDensitySettings.ImageTransparentColor = Color.Magenta;
            toolStripButtonDensitySettings.Name = "toolStripButtonDensitySettings";
            toolStripButtonDensitySettings.Size = new Size(32, 32);
            toolStripButtonDensitySettings.Click += new EventHandler(toolStripButtonDensitySettings_Click);
            toolStripButtonDensitySettings.MouseEnter += new EventHandler(toolStripButtonDensitySettings_MouseEnter);
            toolStripButtonDensitySettings.MouseLeave += new EventHandler(toolStripButtonDensitySettings_MouseLeave);

            toolStripButtonHideShow.DisplayStyle = ToolStripItemDisplayStyle.Image;
            toolStripButtonHideShow.Image = (Image)resources.GetObject("toolStripButtonHideShow.Image");
            toolStripButtonHideShow.ImageTransparentColor = Color.Magenta;
            toolStripButtonHideShow.Name = "toolStripButtonHideShow";
            toolStripButtonHideShow.Size = new Size(32, 32);
            toolStripButtonHideShow.Click += new EventHandler(toolStripButtonHideShow_Click);
            toolStripButtonHideShow.MouseEnter += new EventHandler(toolStripButtonHideShow_MouseEnter);
            toolStripButtonHideShow.MouseLeave += new EventHandler(toolStripButtonHideShow_MouseLeave);

            toolStripSeparator3.Name = "toolStripSeparator3";
            toolStripSeparator3.Size = new Size(6, 23);

            toolStripButtonToggle.DisplayStyle = ToolStripItemDisplayStyle.Image;
            toolStripButtonToggle.Image = (Image)resources.GetObject("toolStripButtonToggle.Image");
            toolStripButtonToggle.ImageTransparentColor = Color.Magenta;
            toolStripButtonToggle.Name = "toolStripButtonToggle";
            toolStripButtonToggle.Size = new Size(32, 32);
            toolStripButtonToggle.Click += new EventHandler(toolStripButtonToggle_Click);
            toolStripButtonToggle.MouseEnter += new EventHandler(toolStripButtonToggle_MouseEnter);
            toolStripButtonToggle.MouseLeave += new EventHandler(toolStripButtonToggle_MouseLeave);

            toolStripButtonSwitchGrips.DisplayStyle = ToolStripItemDisplayStyle.Image;
            toolStripButtonSwitchGrips.Image = (Image)resources.GetObject("toolStripButtonSwitchGrips.Image");
            toolStripButtonSwitchGrips.ImageTransparentColor = Color.Magenta;
            toolStripButtonSwitchGrips.Name = "toolStripButtonSwitchGrips";
            toolStripButtonSwitchGrips.Size = new Size(32, 32);
            toolStripButtonSwitchGrips.Click += new EventHandler(toolStripButtonSwitchGrips_Click);
            toolStripButtonSwitchGrips.MouseEnter += new EventHandler(toolStripButtonSwitchGrips_MouseEnter);
            toolStripButtonSwitchGrips.MouseLeave += new EventHandler(toolStripButtonSwitchGrips_MouseLeave);

            toolStripButtonRemove.DisplayStyle = ToolStripItemDisplayStyle.Image;
            toolStripButtonRemove.Image = (Image)resources.GetObject("toolStripButtonRemove.Image");
            toolStripButtonRemove.ImageTransparentColor = Color.Magenta;
            toolStripButtonRemove.Name = "toolStripButtonRemove";
            toolStripButtonRemove.Size = new Size(32, 32);
            toolStripButtonRemove.ToolTipText = "Delete";
            toolStripButtonRemove.Click += new EventHandler(toolStripButtonRemove_Click);
            toolStripButtonRemove.MouseEnter += new EventHandler(toolStripButtonRemove_MouseEnter);
            toolStripButtonRemove.MouseLeave += new EventHandler(toolStripButtonRemove_MouseLeave);

            AutoScaleMode = AutoScaleMode.None;
            Controls.Add(toolStripContainer);
            DoubleBuffered = true;
            Name = "ClippingBoxListControl";
            Size = new Size(902, 259);
            toolStripContainer.ContentPanel.ResumeLayout(false);
            toolStripContainer.ContentPanel.PerformLayout();
            toolStripContainer.LeftToolStripPanel.ResumeLayout(false);
            toolStripContainer.LeftToolStripPanel.PerformLayout();
            toolStripContainer.ResumeLayout(false);
            toolStripContainer.PerformLayout();
            ((ISupportInitialize)numericUpDownOffset).EndInit();
            ((ISupportInitialize)DataGrid).EndInit();
            toolStrip.ResumeLayout(false);
            toolStrip.PerformLayout();
            ResumeLayout(false);
        }
    }
}
