/*
 * Shows a scan-groups collection as a tree in a FlexGrid: group header rows are nested by
 * ParentCount, and each scan row sits one level below its group, with hidden columns holding the
 * IDs that map rows back to the data. Populate rebuilds the grid from SourceGroups after recording
 * an undo step, with grid events detached so the rebuild triggers no selection or edit handling,
 * and then hands over to the base class. The base class's update, activate and group-change
 * notifications are raised again as this control's own events. The context menu adds two
 * height-grouping commands that act on the selected scans, or on every scan when none is selected.
 */
using C1.Win.C1FlexGrid;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Jaltazo.Common.Data;
using Jaltazo.Common.Data.Events;
using Jaltazo.Common.Events;
using Jaltazo.Common.Generics;
using Jaltazo.Common.Log;

namespace Jaltazo.Common.GUI.WinForms
{
    /// <summary>
    /// The list of scan data: the scans of a scan-groups file in their groups, with visibility,
    /// bounding-box and colour columns. Besides the class-list events it reports to the host as
    /// the data-classes panel expects (DataUpdated, ClassActivated, the grouping requests and
    /// OnBBSizeChanged).
    /// </summary>
    public class DataClassListControl : ClassListControl
    {
        /// <summary>
        /// Raised after the base handling of a class update, carrying only its visibility and
        /// bounding-box change flags.
        /// </summary>
        public event EventHandler<DataListUpdatedEventArgs> DataUpdated;

        /// <summary>
        /// Raised after the base handling of an activation, copying its Activate, ForBrowser, Row
        /// and ID values across.
        /// </summary>
        public event EventHandler<DataListActivateEventArgs> ClassActivated;

        /// <summary>
        /// Group the given scans by height, first moving every scan into one outer group.
        /// </summary>
        public event EventHandler<List<int>> OnFullGrouping;

        /// <summary>
        /// Group the given scans by height where they are.
        /// </summary>
        public event EventHandler<List<int>> OnInsideGrouping;

        /// <summary>
        /// The groups changed their members, so their bounding boxes changed size.
        /// </summary>
        public event EventHandler OnBBSizeChanged;

        /// <summary>
        /// Owns the tooltip created in InitializeComponent and is disposed with the control.
        /// </summary>
        private IContainer components;

        /// <summary>
        /// The clipping-box list shown beside this one in the same panel.
        /// </summary>
        public ClippingBoxListControl ClippingBoxListControl { get; set; }

        /// <summary>
        /// InitializeGrid runs after InitializeComponent, so the column count and styles set there
        /// are applied on top of the designer's ColumnInfo.
        /// </summary>
        public DataClassListControl()
        {
            InitializeComponent();
            this.Dock = DockStyle.Fill;
            InitializeGrid();
            // Keeps the Add and Remove buttons in step with the base class each time its GUI state
            // changes.
            GUIChanged += DataClassListControl_GUIChanged;
        }

        private void DataClassListControl_GUIChanged()
        {
            toolStripButtonAdd.Enabled = CanCreateNewGroup;
            toolStripButtonRemove.Enabled = CanRemove;
        }

        /// <summary>
        /// Replaces the source collection and then rebuilds; passing true for isUndoing skips
        /// recording an undo step.
        /// </summary>
        public void Populate(DataGroupsCollection groups, bool isUndoing)
        {
            SourceGroups = groups;
            Populate(isUndoing);
        }

        protected override void OnClassUpdated(ClassUpdatedEventArgs e)
        {
            base.OnClassUpdated(e);
            DataUpdated?.Invoke(this, new DataListUpdatedEventArgs { VisibleChange = e.VisibleChange, BBChange = e.BBChange });
        }

        protected override void OnClassActivate(ClassActivateEventArgs e)
        {
            base.OnClassActivate(e);
            ClassActivated?.Invoke(this, new DataListActivateEventArgs { Activate = e.Activate, ForBrowser = e.ForBrowser, Row = e.Row, ID = e.ID });
        }

        /// <summary>
        /// Only tells the host, which can then recompute bounding boxes for the changed groups.
        /// </summary>
        protected override void OnGroupsChanged()
        {
            OnBBSizeChanged?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>
        /// The selected scans, or every scan when none is selected.
        /// </summary>
        private List<int> GetGroupingStations()
        {
            List<FileEntry> files = new List<FileEntry>();
            GetSelecion(files, null);
            if (files.Count == 0)
            {
                files = SourceGroups.GetFileEntries();
            }
            // Handlers receive IDs only; for example, selected scans with IDs 4 and 9 give [4, 9].
            return files.Select(fe => fe.ID).ToList();
        }

        protected override void AddContext(ContextMenuStrip contextMenu)
        {
            contextMenu.Items.Add("-");
            // Both items are disabled while the list is filtered, and the selection is read when
            // an item is clicked, not when the menu is built.
            contextMenu.Items.Add(new ToolStripMenuItem("Group by height", null, (s, a) => OnFullGrouping?.Invoke(this, GetGroupingStations())) { Enabled = !InFilter });
            contextMenu.Items.Add(new ToolStripMenuItem("Group by height inside", null, (s, a) => OnInsideGrouping?.Invoke(this, GetGroupingStations())) { Enabled = !InFilter });
        }

        private void toolStripButtonAdd_Click(object sender, EventArgs e)
        {
            AddGroup();
        }

        private void toolStripButtonRemove_Click(object sender, EventArgs e)
        {
            Remove();
        }

        private void InitializeGrid()
        {
            // Keeps only row 0, which serves as the column header.
            DataGrid.Rows.Count = 1;
            DataGrid.Cols.Count = GridConst.colCount;
            // Columns with an index below colFileName become fixed.
            DataGrid.Cols.Fixed = GridConst.colFileName;
            DataGrid.ExtendLastCol = true;
            // Visible headers come from Localization by numeric key, while the ID columns get
            // literal names because they are hidden further down.
            DataGrid[0, GridConst.colFileName] = SingletonBase<Localization>.Instance.GetString(302u);
            DataGrid[0, GridConst.colFormat] = SingletonBase<Localization>.Instance.GetString(361u);
            DataGrid[0, GridConst.colPath] = SingletonBase<Localization>.Instance.GetString(362u);
            DataGrid[0, GridConst.colGroupID] = "GroupID";
            DataGrid[0, GridConst.colParentCount] = "ParentCount";
            DataGrid[0, GridConst.colParentID] = "ParentID";
            DataGrid[0, GridConst.colBBOX] = SingletonBase<Localization>.Instance.GetString(399u);
            DataGrid[0, GridConst.colV] = SingletonBase<Localization>.Instance.GetString(400u);
            DataGrid[0, GridConst.colColor] = SingletonBase<Localization>.Instance.GetString(401u);
            DataGrid[0, GridConst.colID] = "ID";
            CellStyle normal = DataGrid.Styles.Normal;
            normal.Border.Direction = BorderDirEnum.Vertical;
            normal.TextAlign = TextAlignEnum.LeftCenter;
            normal.WordWrap = false;
            // The Data style is left at its defaults and given to the colour column.
            CellStyle style = DataGrid.Styles.Add("Data");
            DataGrid.Cols[GridConst.colColor].Style = style;
            style = DataGrid.Styles.Add("FixedGroup");
            style.BackColor = Color.Silver;
            // Centres the check boxes in the bounding-box and visibility columns, including their
            // header cells.
            style = DataGrid.Styles.Add("Check");
            style.ImageAlign = ImageAlignEnum.CenterCenter;
            style.TextAlign = TextAlignEnum.CenterCenter;
            DataGrid.Cols[GridConst.colBBOX].Style = style;
            DataGrid.Cols[GridConst.colV].Style = style;
            DataGrid.Cols[GridConst.colBBOX].Width = 30;
            DataGrid.Cols[GridConst.colV].Width = 30;
            DataGrid.Cols[GridConst.colColor].Width = 115;
            DataGrid.SetCellStyle(0, GridConst.colBBOX, style);
            DataGrid.SetCellStyle(0, GridConst.colV, style);
            DataGrid.Tree.Column = GridConst.colFileName;
            DataGrid.Tree.Style = TreeStyleFlags.Complete;
            DataGrid.AllowMerging = AllowMergingEnum.Nodes;
            DataGrid.AllowDragging = AllowDraggingEnum.None;
            DataGrid.AllowDelete = false;
            DataGrid.AllowResizing = AllowResizingEnum.Columns;
            // ListBox mode lets several rows be selected at once, which GetGroupingStations relies
            // on.
            DataGrid.SelectionMode = SelectionModeEnum.ListBox;
            DataGrid.AllowSorting = AllowSortingEnum.None;
            // Hidden columns still hold the format, path and ID values that Populate writes and
            // that RestoreGridSel reads.
            DataGrid.Cols[GridConst.colFormat].Visible = false;
            DataGrid.Cols[GridConst.colPath].Visible = false;
            DataGrid.Cols[GridConst.colGroupID].Visible = false;
            DataGrid.Cols[GridConst.colParentCount].Visible = false;
            DataGrid.Cols[GridConst.colParentID].Visible = false;
            DataGrid.Cols[GridConst.colID].Visible = false;
            DataGrid.AutoSizeRows();
        }

        /// <summary>
        /// Rebuilds every row from SourceGroups: a header row for each group below the root, then
        /// its scans one level deeper; in filter mode only the counted scans, largest first.
        /// </summary>
        protected override void Populate(bool isUndoing, DataGroupsCollection selectedGroups = null, List<FileEntry> selectedFiles = null)
        {
            this.PerformSafely(delegate
            {
                try
                {
                    // Detached so that the rows added and check states set during the rebuild
                    // raise no selection, edit or collapse handling; the finally block reattaches
                    // them even when the rebuild throws.
                    DataGrid.SelChange -= DataGrid_SelChange;
                    DataGrid.AfterEdit -= DataGrid_AfterEdit;
                    DataGrid.AfterCollapse -= DataGrid_AfterCollapse;
                    // Painting is suspended while rows are added one by one and is restored in
                    // finally.
                    DataGrid.Redraw = false;
                    // Undo or redo repopulates from a stored state without recording another undo
                    // step.
                    if (!isUndoing)
                    {
                        SourceGroups.AddUndoStep();
                    }
                    // Sorting before rows are built makes the grid order follow
                    // SourceGroups.Groups.
                    SourceGroups.Sort();
                    bool bumpGroupId = false;
                    int row = 0;
                    // Removes every row below the header, so a repeated Populate never duplicates
                    // rows.
                    if (DataGrid.Rows.Count > 1)
                    {
                        DataGrid.Rows.RemoveRange(1, DataGrid.Rows.Count - 1);
                    }
                    // Row 1 is added and hidden, so group and scan rows start at row 2.
                    row++;
                    DataGrid.Rows.Add();
                    DataGrid.Rows[row].Visible = false;
                    foreach (DataGroup group in SourceGroups.Groups)
                    {
                        // Tracks the highest group ID. For example, with CurrentGroupID 3 and
                        // groups 1 and 5, it becomes 5 and the bump after the loop makes it 6. If
                        // it was already 7, it stays 7 with no bump.
                        if (SourceGroups.CurrentGroupID <= group.ID)
                        {
                            SourceGroups.CurrentGroupID = group.ID;
                            bumpGroupId = true;
                        }
                        // A Row of -1 marks a group that has no header row, which only happens for
                        // a root group with ParentID -1; the expansion loop below skips such
                        // groups.
                        group.Row = -1;
                        if (group.ParentID != -1)
                        {
                            row++;
                            DataGrid.Rows.Add();
                            DataGrid[row, GridConst.colFileName] = group.Name;
                            DataGrid[row, GridConst.colGroupID] = group.ID.ToString();
                            DataGrid[row, GridConst.colParentCount] = group.ParentCount.ToString();
                            DataGrid[row, GridConst.colParentID] = group.ParentID.ToString();
                            DataGrid.Rows[row].IsNode = true;
                            // The node level follows the group's depth, and its scans go one level
                            // deeper below.
                            DataGrid.Rows[row].Node.Level = group.ParentCount;
                            DataGrid[row, GridConst.colBBOX] = " ";
                            DataGrid[row, GridConst.colV] = " ";
                            DataGrid[row, GridConst.colColor] = " ";
                            DataGrid.SetCellCheck(row, GridConst.colBBOX, group.BBoxVisible ? CheckEnum.Checked : CheckEnum.Unchecked);
                            DataGrid.SetCellCheck(row, GridConst.colV, group.Visible ? CheckEnum.Checked : CheckEnum.Unchecked);
                            DataGrid.SetCellStyle(row, GridConst.colFileName, "FixedGroup");
                            group.Row = row;
                        }
                        List<FileEntry> files = group.Files;
                        // In filter mode only scans with a non-zero PointBarDictionary value are
                        // listed, and the highest values come first. For example, {4: 0, 7: 12.5,
                        // 9: 30} gives rows 9 and then 7. Scan 4 and any ID that gets the 0.0
                        // fallback are left out, and a group with no scans left keeps its header
                        // row.
                        if (InFilter)
                        {
                            files = group.Files.Where(fe => PointBarDictionary.SafeGetValue(fe.ID, 0.0) != 0.0)
                                .OrderByDescending(fe => PointBarDictionary.SafeGetValue(fe.ID, 0.0)).ToList();
                        }
                        foreach (FileEntry file in files)
                        {
                            row++;
                            DataGrid.Rows.Add();
                            DataGrid[row, GridConst.colFileName] = file.FileName;
                            DataGrid[row, GridConst.colFormat] = file.FileFormat;
                            DataGrid[row, GridConst.colPath] = file.FileFullPath;
                            DataGrid[row, GridConst.colGroupID] = group.ID.ToString();
                            // Hidden columns record the scan's depth and its owning group, so a
                            // row can be traced back to the data.
                            DataGrid[row, GridConst.colParentCount] = (group.ParentCount + 1).ToString();
                            DataGrid[row, GridConst.colParentID] = group.ParentID.ToString();
                            DataGrid[row, GridConst.colID] = file.ID.ToString();
                            DataGrid[row, GridConst.colBBOX] = " ";
                            DataGrid[row, GridConst.colV] = " ";
                            SourceGroups.SetRowColor(file, DataGrid, row, GridConst.colColor, GridConst.colV, Colors);
                            DataGrid.SetCellCheck(row, GridConst.colBBOX, file.BBoxVisible ? CheckEnum.Checked : CheckEnum.Unchecked);
                            DataGrid.SetCellCheck(row, GridConst.colV, file.Visible ? CheckEnum.Checked : CheckEnum.Unchecked);
                            DataGrid.Rows[row].IsNode = true;
                            DataGrid.Rows[row].Node.Level = group.ParentCount + 1;
                        }
                    }
                    // Expansion is applied after all rows exist, so each collapse also covers the
                    // scan rows added after its header.
                    for (int i = 0; i < SourceGroups.Groups.Count; i++)
                    {
                        if (SourceGroups.Groups[i].Row != -1)
                        {
                            DataGrid.Rows[SourceGroups.Groups[i].Row].Node.Expanded = SourceGroups.Groups[i].Expanded;
                        }
                    }
                    if (bumpGroupId)
                    {
                        SourceGroups.CurrentGroupID++;
                    }
                    // With no Colors set, the colour column keeps whatever ComboList it had
                    // before.
                    if (Colors != null)
                    {
                        DataGrid.Cols[GridConst.colColor].ComboList = Colors.ComboList;
                    }
                    // The earlier selection is restored only when both lists are given, matching
                    // rows by path, scan ID and group ID.
                    if (selectedGroups != null && selectedFiles != null)
                    {
                        SourceGroups.RestoreGridSel(DataGrid, selectedGroups, selectedFiles, GridConst.colPath, GridConst.colID, GridConst.colGroupID);
                    }
                    SourceGroups.SychChecks(-1, -1, DataGrid);
                }
                catch (Exception ex)
                {
                    // The exception is logged and not rethrown, so a failed rebuild can leave a
                    // partial grid; the finally block still restores painting and handlers.
                    SingletonBase<ExceptionLogger>.Instance.Log(ex.ToString());
                }
                finally
                {
                    DataGrid.Redraw = true;
                    DataGrid.AutoSizeRows();
                    DataGrid.Invalidate();
                    DataGrid.SelChange += DataGrid_SelChange;
                    DataGrid.AfterEdit += DataGrid_AfterEdit;
                    DataGrid.AfterCollapse += DataGrid_AfterCollapse;
                    // Called in finally after the handlers are reattached, so the base step also
                    // runs when the rebuild failed.
                    base.Populate(isUndoing, selectedGroups, selectedFiles);
                }
            });
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates the base class's toolbar, buttons and tooltip and lays out the grid inside the
        /// tool strip container.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(DataClassListControl));
            base.toolStripContainer = new ToolStripContainer();
            base.toolStripButtonAdd = new ToolStripButton();
            base.toolStripButtonRemove = new ToolStripButton();
            base.toolTip = new ToolTip(this.components);
            base.toolStripContainer.ContentPanel.SuspendLayout();
            base.toolStripContainer.TopToolStripPanel.SuspendLayout();
            base.toolStripContainer.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)base.DataGrid).BeginInit();
            base.toolStrip.SuspendLayout();
            this.SuspendLayout();
            base.toolStripContainer.BottomToolStripPanelVisible = false;
            base.toolStripContainer.ContentPanel.Controls.Add(base.DataGrid);
            base.toolStripContainer.ContentPanel.Size = new Size(902, 224);
            base.toolStripContainer.Dock = DockStyle.Fill;
            base.toolStripContainer.LeftToolStripPanelVisible = false;
            base.toolStripContainer.Location = new Point(0, 0);
            base.toolStripContainer.Name = "toolStripContainer";
            base.toolStripContainer.RightToolStripPanelVisible = false;
            base.toolStripContainer.Size = new Size(902, 259);
            base.toolStripContainer.TabIndex = 1;
            base.toolStripContainer.Text = "toolStripContainer1";
            base.toolStripContainer.TopToolStripPanel.Controls.Add(base.toolStrip);
            this.DataGrid.ColumnInfo = "10,1,0,0,0,85,Columns:";
            this.DataGrid.Dock = DockStyle.Fill;
            this.DataGrid.DrawMode = DrawModeEnum.OwnerDraw;
            this.DataGrid.Location = new Point(0, 0);
            this.DataGrid.Name = "DataGrid";
            this.DataGrid.Rows.DefaultSize = 17;
            this.DataGrid.Size = new Size(902, 224);
            this.DataGrid.TabIndex = 0;
            base.toolStrip.Dock = DockStyle.None;
            base.toolStrip.GripStyle = ToolStripGripStyle.Hidden;
            base.toolStrip.ImageScalingSize = new Size(28, 28);
            base.toolStrip.Items.AddRange(new ToolStripItem[2] { base.toolStripButtonAdd, base.toolStripButtonRemove });
            base.toolStrip.Location = new Point(3, 0);
            base.toolStrip.Name = "toolStrip";
            base.toolStrip.Size = new Size(80, 35);
            base.toolStrip.TabIndex = 0;
            base.toolStripButtonAdd.DisplayStyle = ToolStripItemDisplayStyle.Image;
            base.toolStripButtonAdd.Image = (Image)resources.GetObject("toolStripButtonAdd.Image");
            base.toolStripButtonAdd.ImageTransparentColor = Color.Magenta;
            base.toolStripButtonAdd.Name = "toolStripButtonAdd";
            base.toolStripButtonAdd.Size = new Size(32, 32);
            base.toolStripButtonAdd.Text = "Add";
            base.toolStripButtonAdd.Click += toolStripButtonAdd_Click;
            base.toolStripButtonRemove.DisplayStyle = ToolStripItemDisplayStyle.Image;
            base.toolStripButtonRemove.Image = (Image)resources.GetObject("toolStripButtonRemove.Image");
            base.toolStripButtonRemove.ImageTransparentColor = Color.Magenta;
            base.toolStripButtonRemove.Name = "toolStripButtonRemove";
            base.toolStripButtonRemove.Size = new Size(32, 32);
            base.toolStripButtonRemove.Text = "Remove";
            base.toolStripButtonRemove.Click += toolStripButtonRemove_Click;
            base.AutoScaleMode = AutoScaleMode.None;
            this.Controls.Add(base.toolStripContainer);
            this.DoubleBuffered = true;
            base.Name = "DataClassListControl";
            this.Size = new Size(902, 259);
            base.toolStripContainer.ContentPanel.ResumeLayout(false);
            base.toolStripContainer.TopToolStripPanel.ResumeLayout(false);
            base.toolStripContainer.TopToolStripPanel.PerformLayout();
            base.toolStripContainer.ResumeLayout(false);
            base.toolStripContainer.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)base.DataGrid).EndInit();
            base.toolStrip.ResumeLayout(false);
            base.toolStrip.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
