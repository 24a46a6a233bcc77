/*
 * Shows logic classes as a tree in a C1FlexGrid and lets the user add, merge, remove and classify
 * into them, keeping SourceGroups and the merged collection in step. Each edit changes one or both
 * collections, saves both with Serialize, and then either rebuilds the grid through Populate or
 * fires a class-updated notification. currentLogicID holds the next free class ID. It is reset to
 * 1 and advanced by FindNextId after Populate, AddClass and DoVacuum, skipping IDs already used by
 * merged groups or file entries. At 255 AddClass refuses and offers DoVacuum, which compacts the
 * merged IDs and hands subscribers a mapping through the Vacuum event.
 */
using C1.Win.C1FlexGrid;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Jaltazo.Common.Data;
using Jaltazo.Common.Events;
using Jaltazo.Common.Generics;
using Jaltazo.Common.GUI.WPF;
using Jaltazo.Common.Log;
using Jaltazo.Common.Properties;
using Jaltazo.Common.Win32;

namespace Jaltazo.Common.GUI.WinForms
{
    /// <summary>
    /// Logic-mode list of classes. The constructor sets IsLogic and IsExportAvailable, hides the
    /// base Add button, and routes class creation through its own toolbar buttons.
    /// </summary>
    public class LogicClassListControl : ClassListControl
    {
        /// <summary>
        /// Raised by DoClassify with the destination class ID. The subscriber does the actual move,
        /// and the undo history is reset only after it returns.
        /// </summary>
        public event SimpleIntEvent Classify;

        /// <summary>
        /// Raised by DoVacuum after merged has been compacted and both collections saved. When
        /// nothing is subscribed, DoVacuum skips the whole compaction, not just the event.
        /// </summary>
        public event ClassLogicVacuumEvent Vacuum;

        /// <summary>
        /// Replaced by Populate(groups, merged, isUndoing). Merge, Remove, AddClass, DoClassify,
        /// DoVacuum and FindNextId dereference it without a null check, so that overload must run
        /// before any of them.
        /// </summary>
        public MergedGroupsCollection merged;

        /// <summary>
        /// Next ID a new class will get. It is 0 until the first Populate resets it to 1 and runs
        /// FindNextId.
        /// </summary>
        private int currentLogicID;

        private IContainer components;

        private ToolStripButton toolStripButtonAddClass;

        private ToolStripButton toolStripButtonMerge;

        private ToolStripButton toolStripButtonMoveSlice;

        private readonly ToolTip toolTipAddClass = new ToolTip();

        private readonly ToolTip toolTipRemove = new ToolTip();

        private readonly ToolTip toolTipClassify = new ToolTip();

        private readonly ToolTip toolTipMerge = new ToolTip();

        private ToolStripSeparator toolStripSeparator;

        public int CurrentLogicID => currentLogicID;

        /// <summary>
        /// InitializeComponent must run first, because the lines after it read and wire the toolbar
        /// buttons it creates.
        /// </summary>
        public LogicClassListControl()
        {
            IsLogic = true;
            IsExportAvailable = true;
            InitializeComponent();
            this.Dock = DockStyle.Fill;
            InitializeGrid();
            GUIChanged += LogicClassListControl_GUIChanged;
            // Classes are created with toolStripButtonAddClass instead, so the inherited Add
            // button stays hidden.
            toolStripButtonAdd.Visible = false;
            toolTipMerge.ToolTipTitle = SingletonBase<Localization>.Instance.GetString(1151u);
            toolTipAddClass.ToolTipTitle = SingletonBase<Localization>.Instance.GetString(193u);
            toolTipRemove.ToolTipTitle = SingletonBase<Localization>.Instance.GetString(170u);
            toolTipClassify.ToolTipTitle = SingletonBase<Localization>.Instance.GetString(213u);
            // The button texts and ToolTipTexts are emptied so the strip shows only images and its
            // own tooltip stays silent. The titled ToolTip objects set in the MouseEnter handlers
            // take its place.
            toolStripButtonMerge.Text = toolStripButtonMerge.ToolTipText = "";
            toolStripButtonAddClass.Text = toolStripButtonAddClass.ToolTipText = "";
            toolStripButtonMoveSlice.Text = toolStripButtonMoveSlice.ToolTipText = "";
            toolStripButtonRemove.Text = toolStripButtonRemove.ToolTipText = "";
            toolStripButtonMerge.MouseLeave += ToolStripButtonMerge_MouseLeave;
            toolStripButtonAddClass.MouseLeave += ToolStripButtonAddClass_MouseLeave;
            toolStripButtonMoveSlice.MouseLeave += ToolStripButtonMoveSlice_MouseLeave;
            toolStripButtonRemove.MouseLeave += ToolStripButtonRemove_MouseLeave;
            toolStripButtonAddClass.MouseEnter += ToolStripButtonAddClass_MouseEnter;
            toolStripButtonMoveSlice.MouseEnter += ToolStripButtonMoveSlice_MouseEnter;
            toolStripButtonRemove.MouseEnter += ToolStripButtonRemove_MouseEnter;
            toolStripButtonMerge.MouseEnter += ToolStripButtonMerge_MouseEnter;
        }

        /// <summary>
        /// A ToolTip can only be attached to a Control and a ToolStripButton is not one, so the
        /// text is set on the parent strip. It is shown only while this control itself does not
        /// have focus.
        /// </summary>
        private void ToolStripButtonMerge_MouseEnter(object sender, EventArgs e)
        {
            if (!this.Focused)
            {
                string value = SingletonBase<Localization>.Instance.GetString(1152u);
                toolTipMerge.SetToolTip(toolStripButtonMerge.GetCurrentParent(), value);
            }
        }

        /// <summary>
        /// RemoveAll detaches the text from the shared parent strip, so it does not stay up while
        /// hovering the strip's other buttons.
        /// </summary>
        private void ToolStripButtonMerge_MouseLeave(object sender, EventArgs e)
        {
            toolTipMerge.RemoveAll();
        }

        private void ToolStripButtonRemove_MouseEnter(object sender, EventArgs e)
        {
            if (!this.Focused)
            {
                string value = SingletonBase<Localization>.Instance.GetString(1150u);
                toolTipRemove.SetToolTip(toolStripButtonRemove.GetCurrentParent(), value);
            }
        }

        private void ToolStripButtonMoveSlice_MouseEnter(object sender, EventArgs e)
        {
            if (!this.Focused)
            {
                string value = SingletonBase<Localization>.Instance.GetString(215u);
                toolTipClassify.SetToolTip(toolStripButtonMoveSlice.GetCurrentParent(), value);
            }
        }

        private void ToolStripButtonAddClass_MouseEnter(object sender, EventArgs e)
        {
            if (!this.Focused)
            {
                string value = SingletonBase<Localization>.Instance.GetString(195u);
                toolTipAddClass.SetToolTip(toolStripButtonAddClass.GetCurrentParent(), value);
            }
        }

        private void ToolStripButtonRemove_MouseLeave(object sender, EventArgs e)
        {
            toolTipRemove.RemoveAll();
        }

        private void ToolStripButtonMoveSlice_MouseLeave(object sender, EventArgs e)
        {
            toolTipClassify.RemoveAll();
        }

        private void ToolStripButtonAddClass_MouseLeave(object sender, EventArgs e)
        {
            toolTipAddClass.RemoveAll();
        }

        /// <summary>
        /// Called when the base raises GUIChanged. Classify is enabled only in filter mode and only
        /// when the native IsFilterReverse call returns 0. Add Class is enabled only outside filter
        /// mode.
        /// </summary>
        private void LogicClassListControl_GUIChanged()
        {
            toolStripButtonAdd.Enabled = CanCreateNewGroup;
            toolStripButtonRemove.Enabled = CanRemove;
            toolStripButtonMerge.Enabled = CanMerge;
            toolStripButtonMoveSlice.Enabled = InFilter && JaltazoNative.Instance.IsFilterReverse() == 0;
            toolStripButtonAddClass.Enabled = !InFilter;
        }

        /// <summary>
        /// Appends a separator and three items: add class, merge and classify. Each item's Enabled
        /// value is captured when the menu is built and does not change while it stays open. Any
        /// exception is logged and the menu keeps whatever items were already added.
        /// </summary>
        protected override void AddContext(ContextMenuStrip contextMenu)
        {
            try
            {
                contextMenu.Items.Add("-");
                ToolStripItem menuItem = new ToolStripMenuItem(SingletonBase<Localization>.Instance.GetString(460u), null, (object s, EventArgs a) =>
                {
                    ToolStripButtonAddClass_Click(s, a);
                })
                {
                    Enabled = toolStripButtonAddClass.Enabled
                };
                contextMenu.Items.Add(menuItem);
                menuItem = new ToolStripMenuItem(SingletonBase<Localization>.Instance.GetString(461u), null, (object s, EventArgs a) =>
                {
                    Merge();
                })
                {
                    Enabled = CanMerge
                };
                contextMenu.Items.Add(menuItem);
                List<FileEntry> selFiles = new List<FileEntry>();
                // The selection is taken once here. The classify item is enabled only for exactly
                // one selected entry, and DoClassify(true) then uses that entry as the
                // destination.
                GetSelecion(selFiles, null);
                menuItem = new ToolStripMenuItem(SingletonBase<Localization>.Instance.GetString(462u), null, (object s, EventArgs a) =>
                {
                    DoClassify(true);
                })
                {
                    Enabled = (selFiles.Count == 1)
                };
                contextMenu.Items.Add(menuItem);
            }
            catch (Exception e)
            {
                SingletonBase<ExceptionLogger>.Instance.Log(e);
            }
        }

        /// <summary>
        /// Advances currentLogicID one step at a time, restarting the full scan after each step,
        /// until the ID is neither a merged group nor any file entry's ID. For example, starting at
        /// 1 with files 1 and 2 and merged group 3, it stops at 4. Recursion depth equals the
        /// number of consecutive taken IDs.
        /// </summary>
        private void FindNextId()
        {
            if (merged.GetMergedGroup(currentLogicID) != null)
            {
                currentLogicID++;
                FindNextId();
                return;
            }
            for (int i = 0; i < SourceGroups.Groups.Count; i++)
            {
                for (int j = 0; j < SourceGroups.Groups[i].Files.Count; j++)
                {
                    if (currentLogicID == SourceGroups.Groups[i].Files[j].ID)
                    {
                        currentLogicID++;
                        FindNextId();
                        return;
                    }
                }
            }
        }

        /// <summary>
        /// Returns the class ID to move into, or null when there is nothing to move to. With
        /// fromContext set, the single selected entry is the target, and any other selection count
        /// gives null. Otherwise a modal WPF selector opens owned by this control's Owner, and a
        /// cancelled dialog gives null. In both branches a negative ID becomes 0.
        /// </summary>
        public int? GetGroupIdToMove(bool fromContext)
        {
            if (fromContext)
            {
                List<FileEntry> selectedFiles = new List<FileEntry>();
                GetSelecion(selectedFiles, null);
                if (selectedFiles.Count == 1)
                {
                    return selectedFiles[0].ID < 0 ? 0 : selectedFiles[0].ID;
                }
            }
            else
            {
                LogicGroupSelectorWindow logicGroupSelectorWindow = new LogicGroupSelectorWindow
                {
                    LogicClasses = this,
                    Owner = this.Owner,
                    WindowStartupLocation = global::System.Windows.WindowStartupLocation.CenterOwner
                };
                logicGroupSelectorWindow.ShowDialog();
                if (logicGroupSelectorWindow.Success)
                {
                    int? value = logicGroupSelectorWindow.Value;
                    // The condition is true only when the value is present and negative. A
                    // successful dialog with no value therefore returns null.
                    if (!(value.GetValueOrDefault() < 0 & value.HasValue))
                    {
                        return logicGroupSelectorWindow.Value;
                    }
                    return 0;
                }
            }
            return null;
        }

        /// <summary>
        /// Adds value to the bar total for key. If key belongs to a merged group, the total goes
        /// under that top group's Parent, or under -1 when Parent is -1. Otherwise key 0 is stored
        /// as -1, so adding 5 and then 3 for key 0 leaves PointBarDictionary[-1] at 8.
        /// </summary>
        public override void AddPointBarDictionary(int key, double value)
        {
            MergedGroup topMergedGroup = merged.GetTopMergedGroup(key);
            if (topMergedGroup != null)
            {
                int barKey = -1;
                if (topMergedGroup.Parent != -1)
                {
                    barKey = topMergedGroup.Parent;
                }
                if (PointBarDictionary.ContainsKey(barKey))
                {
                    PointBarDictionary[barKey] += value;
                }
                else
                {
                    PointBarDictionary.Add(barKey, value);
                }
            }
            else
            {
                int barKey = ((key == 0) ? (-1) : key);
                if (PointBarDictionary.ContainsKey(barKey))
                {
                    PointBarDictionary[barKey] += value;
                }
                else
                {
                    PointBarDictionary.Add(barKey, value);
                }
            }
        }

        /// <summary>
        /// Builds one mapping entry (ID, [ID]) for each file entry, before merged.Vacuum changes
        /// anything. If merged has merges for that ID, it adds a second entry with the same first
        /// item and the merged IDs. For example, entry 3 merged with 7 and 9 yields (3,[3]) and
        /// (3,[7,9]).
        /// </summary>
        public void DoVacuum()
        {
            try
            {
                if (this.Vacuum == null)
                {
                    return;
                }
                List<FileEntry> fileEntries = SourceGroups.GetFileEntries();
                List<ValueTuple<short, List<short>>> mapping = new List<ValueTuple<short, List<short>>>();
                List<short> ids = new List<short>();
                for (int i = 0; i < fileEntries.Count; i++)
                {
                    ValueTuple<short, List<short>> mapEntry = default(ValueTuple<short, List<short>>);
                    mapEntry.Item1 = (short)fileEntries[i].ID;
                    // The fixed ungrouped entry is reported as 0 rather than its own ID.
                    if (mapEntry.Item1 == DataGroupsCollection.idFixedUngrouped)
                    {
                        mapEntry.Item1 = 0;
                    }
                    ids = new List<short>();
                    ids.Add(mapEntry.Item1);
                    mapEntry.Item2 = ids;
                    // ValueTuple is a struct, so Add stores a copy. Changing Item2 below does not
                    // alter the entry already added, and the second Add stores a separate entry.
                    mapping.Add(mapEntry);
                    List<int> merges = merged.GetMerges(fileEntries[i].ID);
                    if (merges != null)
                    {
                        ids = new List<short>();
                        for (int j = 0; j < merges.Count; j++)
                        {
                            ids.Add((short)merges[j]);
                        }
                        mapEntry.Item2 = ids;
                        mapping.Add(mapEntry);
                    }
                }
                // The mapping is built before merged.Vacuum(), so it describes the IDs as they
                // were before compaction.
                merged.Vacuum();
                // Both collections are saved and currentLogicID is recomputed before subscribers
                // receive the mapping. A handler reading this control therefore sees the compacted
                // state.
                SourceGroups.Serialize();
                merged.Serialize();
                EnableControls();
                currentLogicID = 1;
                FindNextId();
                this.Vacuum(mapping);
            }
            catch (Exception e)
            {
                SingletonBase<ExceptionLogger>.Instance.Log(e);
            }
        }

        /// <summary>
        /// A supplied dest skips the lookup. When no destination results, nothing happens. After
        /// Classify runs, both undo histories are cleared and one fresh step is recorded, so undo
        /// cannot go back past a classification. Both collections are then saved.
        /// </summary>
        public void DoClassify(bool fromContext, int? dest = null)
        {
            if (!dest.HasValue)
            {
                dest = GetGroupIdToMove(fromContext);
            }
            if (dest.HasValue)
            {
                this.Classify?.Invoke(dest.Value);
                SourceGroups.ClearUndo();
                merged.ClearUndo();
                SourceGroups.AddUndoStep();
                merged.AddUndoStep();
                SourceGroups.Serialize();
                merged.Serialize();
            }
        }

        private void ToolStripButtonMoveSlice_Click(object sender, EventArgs e)
        {
            DoClassify(false);
        }

        private void ToolStripButtonMerge_Click(object sender, EventArgs e)
        {
            toolTipMerge.RemoveAll();
            Merge();
        }

        /// <summary>
        /// The first selected entry survives. Every other selected entry is removed from
        /// SourceGroups and recorded in merged under the first one's ID. With fewer than two
        /// selected, the loop does nothing, but the grid is still rebuilt, which adds an undo step,
        /// and both collections are saved.
        /// </summary>
        public void Merge()
        {
            List<FileEntry> selectedFiles = new List<FileEntry>();
            GetSelecion(selectedFiles, null);
            for (int i = 1; i < selectedFiles.Count; i++)
            {
                SourceGroups.RemoveFileEntry(selectedFiles[i].ID);
                merged.Add(selectedFiles[0].ID, selectedFiles[i].ID);
            }
            Populate(false);
            SynchChecks(-1, -1);
            SourceGroups.Serialize();
            merged.Serialize();
            FireClassUpdated(false, true);
        }

        /// <summary>
        /// At ID 255, asks whether to vacuum. It returns false whether or not the vacuum runs, so
        /// the class being added is not created in this call.
        /// </summary>
        private bool CheckVaccum()
        {
            if (currentLogicID == 255)
            {
                if (MessageBox.Show(SingletonBase<Localization>.Instance.GetString(459u), SingletonBase<Localization>.Instance.GetString(447u), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    DoVacuum();
                }
                return false;
            }
            return true;
        }

        /// <summary>
        /// The selection is captured before the new entry is added, so it can be put back after
        /// Populate rebuilds every row.
        /// </summary>
        public bool AddClass(string name)
        {
            if (!CheckVaccum())
            {
                return false;
            }
            List<FileEntry> files = new List<FileEntry>();
            DataGroupsCollection selectedGroups = new DataGroupsCollection();
            GetSelecion(files, selectedGroups);
            // The new class goes into the first group with currentLogicID as its ID. This needs at
            // least one group to exist.
            SourceGroups.Groups[0].Files.Add(new FileEntry(name, name, "", 0, -1, -1, currentLogicID));
            currentLogicID = 1;
            FindNextId();
            Populate(false);
            SynchChecks(-1, -1);
            SourceGroups.Serialize();
            merged.Serialize();
            SourceGroups.RestoreGridSel(DataGrid, selectedGroups, files, GridConst.colPath, GridConst.colID, GridConst.colGroupID);
            return true;
        }

        /// <summary>
        /// Each removed ID is recorded in merged under parent -1. Only merged is saved here, and
        /// the update is announced with FireClassUpdated rather than by rebuilding the grid.
        /// </summary>
        protected override void Remove(List<FileEntry> files)
        {
            for (int i = 0; i < files.Count; i++)
            {
                SourceGroups.RemoveFileEntry(files[i].ID);
                merged.Add(-1, files[i].ID);
            }
            merged.Serialize();
            FireClassUpdated(false, true);
        }

        private void ToolStripButtonAddClass_Click(object sender, EventArgs e)
        {
            // The name is the localized prefix followed by the ID the class will get, for example
            // the prefix plus "7" when currentLogicID is 7.
            AddClass(SingletonBase<Localization>.Instance.GetString(456u) + currentLogicID);
        }

        private void toolTip_Popup(object sender, PopupEventArgs e)
        {
        }

        /// <summary>
        /// When the colour column is hidden, the name column takes the control's width minus 60.
        /// Otherwise only the colour and visibility columns get fixed widths.
        /// </summary>
        protected override void ResizeColumnsWidth()
        {
            if (!DataGrid.Cols[GridConst.colColor].Visible)
            {
                DataGrid.Cols[GridConst.colFileName].Width = this.Width - 60;
                DataGrid.Cols[GridConst.colV].Width = 30;
            }
            else
            {
                DataGrid.Cols[GridConst.colColor].Width = 115;
                DataGrid.Cols[GridConst.colV].Width = 30;
            }
        }

        private void toolStripButtonAdd_Click(object sender, EventArgs e)
        {
            AddGroup();
        }

        private void toolStripButtonRemove_Click(object sender, EventArgs e)
        {
            Remove();
        }

        /// <summary>
        /// Leaves only the header row and sets up every column. The internal ID, group and path
        /// columns are hidden but still filled by Populate, because RestoreGridSel matches rows
        /// through colPath, colID and colGroupID.
        /// </summary>
        private void InitializeGrid()
        {
            DataGrid.Rows.Count = 1;
            DataGrid.Cols.Count = GridConst.colCount;
            DataGrid.Cols.Fixed = GridConst.colFileName;
            DataGrid.ExtendLastCol = true;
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
            CellStyle style = DataGrid.Styles.Add("Data");
            DataGrid.Cols[GridConst.colColor].Style = style;
            DataGrid.Cols[GridConst.colBBOX].Style = style;
            DataGrid.Cols[GridConst.colV].Style = style;
            style = DataGrid.Styles.Add("FixedGroup");
            style.BackColor = Color.Silver;
            style = DataGrid.Styles.Add("SourceNodeFixed");
            style.BackColor = Color.Silver;
            style.Font = new Font(DataGrid.Font, FontStyle.Bold);
            style = DataGrid.Styles.Add("SourceNode");
            style.Font = new Font(DataGrid.Font, FontStyle.Bold);
            style = DataGrid.Styles.Add("Check");
            style.ImageAlign = ImageAlignEnum.CenterCenter;
            style.TextAlign = TextAlignEnum.CenterCenter;
            // This Check style replaces the Data style given to these two columns earlier, so only
            // the colour column keeps Data.
            DataGrid.Cols[GridConst.colBBOX].Style = style;
            DataGrid.Cols[GridConst.colV].Style = style;
            DataGrid.Cols[GridConst.colV].Width = 30;
            DataGrid.SetCellStyle(0, GridConst.colBBOX, style);
            DataGrid.SetCellStyle(0, GridConst.colV, style);
            // The tree is drawn in the name column, and Populate sets each row's Node.Level from
            // ParentCount.
            DataGrid.Tree.Column = GridConst.colFileName;
            DataGrid.Tree.Style = TreeStyleFlags.Complete;
            DataGrid.AllowMerging = AllowMergingEnum.Nodes;
            DataGrid.AllowDragging = AllowDraggingEnum.None;
            DataGrid.AllowDelete = false;
            DataGrid.AllowResizing = AllowResizingEnum.Columns;
            DataGrid.SelectionMode = SelectionModeEnum.ListBox;
            DataGrid.AllowSorting = AllowSortingEnum.None;
            DataGrid.Cols[GridConst.colFormat].Visible = false;
            DataGrid.Cols[GridConst.colPath].Visible = false;
            DataGrid.Cols[GridConst.colGroupID].Visible = false;
            DataGrid.Cols[GridConst.colParentCount].Visible = false;
            DataGrid.Cols[GridConst.colParentID].Visible = false;
            DataGrid.Cols[GridConst.colID].Visible = false;
            DataGrid.Cols[GridConst.colBBOX].Visible = false;
            style = DataGrid.Styles.Add("BoldText");
            style.Font = new Font(DataGrid.Font, FontStyle.Bold);
            style = DataGrid.Styles.Add("NormalText");
            DataGrid.AutoSizeCols();
            DataGrid.AutoSizeRows();
        }

        /// <summary>
        /// Installs new collections, then rebuilds. Every later edit works on these same instances.
        /// </summary>
        public void Populate(DataGroupsCollection groups, MergedGroupsCollection merged, bool isUndoing)
        {
            SourceGroups = groups;
            this.merged = merged;
            Populate(isUndoing);
        }

        /// <summary>
        /// Rebuilds every row below the header. The SelChange, AfterEdit and AfterCollapse handlers
        /// are detached so that filling cells does not trigger them. The finally block reattaches
        /// them, re-enables redraw and calls the base Populate even if an exception was logged.
        /// </summary>
        protected override void Populate(bool isUndoing, DataGroupsCollection selectedGroups = null, List<FileEntry> selectedFiles = null)
        {
            this.PerformSafely(delegate
            {
                try
                {
                    DataGrid.SelChange -= DataGrid_SelChange;
                    DataGrid.AfterEdit -= DataGrid_AfterEdit;
                    DataGrid.AfterCollapse -= DataGrid_AfterCollapse;
                    DataGrid.Redraw = false;
                    // Undo replays restore a saved state, so a new undo step is recorded only for
                    // normal rebuilds.
                    if (!isUndoing)
                    {
                        SourceGroups.AddUndoStep();
                        merged.AddUndoStep();
                    }
                    SourceGroups.Sort();
                    bool bumpGroupId = false;
                    int row = 0;
                    if (DataGrid.Rows.Count > 1)
                    {
                        DataGrid.Rows.RemoveRange(1, DataGrid.Rows.Count - 1);
                    }
                    row++;
                    // Row 1 is a hidden spacer. Group and file rows start at row 2.
                    DataGrid.Rows.Add();
                    DataGrid.Rows[row].Visible = false;
                    foreach (DataGroup group in SourceGroups.Groups)
                    {
                        if (SourceGroups.CurrentGroupID <= group.ID)
                        {
                            SourceGroups.CurrentGroupID = group.ID;
                            bumpGroupId = true;
                        }
                        // A group with ParentID -1 gets no row of its own, and its files appear
                        // directly at level ParentCount + 1.
                        if (group.ParentID != -1)
                        {
                            row++;
                            DataGrid.Rows.Add();
                            DataGrid[row, GridConst.colFileName] = group.Name;
                            DataGrid[row, GridConst.colGroupID] = group.ID.ToString();
                            DataGrid[row, GridConst.colParentCount] = group.ParentCount.ToString();
                            DataGrid[row, GridConst.colParentID] = group.ParentID.ToString();
                            DataGrid.Rows[row].IsNode = true;
                            DataGrid.Rows[row].Node.Level = group.ParentCount;
                            DataGrid[row, GridConst.colBBOX] = " ";
                            DataGrid[row, GridConst.colV] = " ";
                            DataGrid[row, GridConst.colColor] = " ";
                            DataGrid.SetCellCheck(row, GridConst.colBBOX, group.BBoxVisible ? CheckEnum.Checked : CheckEnum.Unchecked);
                            DataGrid.SetCellCheck(row, GridConst.colV, group.Visible ? CheckEnum.Checked : CheckEnum.Unchecked);
                            group.Row = row;
                        }
                        List<FileEntry> files = group.Files;
                        // In filter mode only entries with a nonzero point count are listed,
                        // ordered by that count from highest to lowest.
                        if (InFilter)
                        {
                            files = new List<FileEntry>();
                            foreach (FileEntry file in group.Files)
                            {
                                double pointCount = PointBarDictionary.SafeGetValue(file.ID, 0.0);
                                if (pointCount != 0.0)
                                {
                                    files.Add(file);
                                }
                            }
                            files = files.OrderByDescending((FileEntry fe) => PointBarDictionary.SafeGetValue(fe.ID, 0.0)).ToList();
                        }
                        foreach (FileEntry file in files)
                        {
                            if (!InFilter || PointBarDictionary.SafeGetValue(file.ID, 0.0) != 0.0)
                            {
                                row++;
                                DataGrid.Rows.Add();
                                DataGrid[row, GridConst.colFileName] = file.FileName;
                                DataGrid[row, GridConst.colFormat] = file.FileFormat;
                                DataGrid[row, GridConst.colPath] = file.FileFullPath;
                                DataGrid[row, GridConst.colGroupID] = group.ID.ToString();
                                DataGrid[row, GridConst.colParentCount] = (group.ParentCount + 1).ToString();
                                DataGrid[row, GridConst.colParentID] = group.ParentID.ToString();
                                DataGrid[row, GridConst.colID] = file.ID.ToString();
                                DataGrid[row, GridConst.colBBOX] = " ";
                                DataGrid[row, GridConst.colV] = " ";
                                SourceGroups.SetRowColor(file, DataGrid, row, GridConst.colColor, GridConst.colV, Colors);
                                DataGrid.SetCellCheck(row, GridConst.colBBOX, file.BBoxVisible ? CheckEnum.Checked : CheckEnum.Unchecked);
                                DataGrid.SetCellCheck(row, GridConst.colV, file.Visible ? CheckEnum.Checked : CheckEnum.Unchecked);
                                // The fixed ungrouped entry gets the silver FixedGroup style set
                                // up in InitializeGrid.
                                if (file.ID == DataGroupsCollection.idFixedUngrouped)
                                {
                                    DataGrid.SetCellStyle(row, GridConst.colFileName, "FixedGroup");
                                }
                                DataGrid.Rows[row].IsNode = true;
                                DataGrid.Rows[row].Node.Level = group.ParentCount + 1;
                            }
                        }
                    }
                    // Restores each group's saved expanded state, but only for groups whose Row is
                    // not -1.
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
                    // IDs may have changed with the new collections or an undo, so the next free
                    // class ID is recomputed on every rebuild.
                    currentLogicID = 1;
                    FindNextId();
                    if (Colors != null)
                    {
                        DataGrid.Cols[GridConst.colColor].ComboList = Colors.ComboList;
                    }
                    if (selectedGroups != null && selectedFiles != null)
                    {
                        SourceGroups.RestoreGridSel(DataGrid, selectedGroups, selectedFiles, GridConst.colPath, GridConst.colID, GridConst.colGroupID);
                    }
                    SourceGroups.SychChecks(-1, -1, DataGrid);
                }
                catch (Exception ex)
                {
                    SingletonBase<ExceptionLogger>.Instance.Log(ex.ToString());
                }
                finally
                {
                    EnableControls();
                    DataGrid.Redraw = true;
                    DataGrid.AutoSizeRows();
                    DataGrid.Invalidate();
                    DataGrid.SelChange += DataGrid_SelChange;
                    DataGrid.AfterEdit += DataGrid_AfterEdit;
                    DataGrid.AfterCollapse += DataGrid_AfterCollapse;
                    base.Populate(isUndoing, selectedGroups, selectedFiles);
                }
            });
        }

        /// <summary>
        /// Wired only to the Add and Remove buttons. Hovering over them moves focus to the strip.
        /// </summary>
        private void toolStrip_MouseMove(object sender, MouseEventArgs e)
        {
            toolStrip.Focus();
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
        /// Builds the toolbar with six items in order: Add, Add Class, Remove, a separator,
        /// Classify and Merge. Classify and Merge start disabled until GUIChanged sets their state.
        /// </summary>
        private void InitializeComponent()
        {
            this.toolStripButtonAddClass = new ToolStripButton();
            this.toolStripButtonMoveSlice = new ToolStripButton();
            this.toolStripButtonMerge = new ToolStripButton();
            this.toolStripSeparator = new ToolStripSeparator();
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
            base.toolStrip.Items.AddRange(new ToolStripItem[6] { base.toolStripButtonAdd, this.toolStripButtonAddClass, base.toolStripButtonRemove, this.toolStripSeparator, this.toolStripButtonMoveSlice, this.toolStripButtonMerge });
            base.toolStrip.Location = new Point(3, 0);
            base.toolStrip.Name = "toolStrip";
            base.toolStrip.Size = new Size(314, 35);
            base.toolStrip.TabIndex = 0;
            base.toolStripButtonAdd.DisplayStyle = ToolStripItemDisplayStyle.Image;
            base.toolStripButtonAdd.Image = (Image)resources.GetObject("toolStripButtonAdd.Image");
            base.toolStripButtonAdd.ImageTransparentColor = Color.Magenta;
            base.toolStripButtonAdd.Name = "toolStripButtonAdd";
            base.toolStripButtonAdd.Size = new Size(32, 32);
            base.toolStripButtonAdd.Text = "Add";
            base.toolStripButtonAdd.Click += toolStripButtonAdd_Click;
            base.toolStripButtonAdd.MouseMove += toolStrip_MouseMove;
            base.toolStripButtonRemove.DisplayStyle = ToolStripItemDisplayStyle.Image;
            base.toolStripButtonRemove.Image = (Image)resources.GetObject("toolStripButtonRemove.Image");
            base.toolStripButtonRemove.ImageTransparentColor = Color.Magenta;
            base.toolStripButtonRemove.Name = "toolStripButtonRemove";
            base.toolStripButtonRemove.Size = new Size(32, 32);
            base.toolStripButtonRemove.Text = "Remove";
            base.toolStripButtonRemove.Click += toolStripButtonRemove_Click;
            base.toolStripButtonRemove.MouseMove += toolStrip_MouseMove;
            this.toolStripButtonAddClass.DisplayStyle = ToolStripItemDisplayStyle.Image;
            this.toolStripButtonAddClass.Image = Resources.AddClass;
            this.toolStripButtonAddClass.ImageTransparentColor = Color.Magenta;
            this.toolStripButtonAddClass.Name = "toolStripButtonAddClass";
            this.toolStripButtonAddClass.Size = new Size(46, 36);
            this.toolStripButtonAddClass.Text = "Add Class";
            this.toolStripButtonAddClass.Click += ToolStripButtonAddClass_Click;
            this.toolStripButtonMoveSlice.DisplayStyle = ToolStripItemDisplayStyle.Image;
            this.toolStripButtonMoveSlice.Image = Resources.MoveSlice;
            this.toolStripButtonMoveSlice.ImageTransparentColor = Color.Magenta;
            this.toolStripButtonMoveSlice.Name = "toolStripButtonMoveSlice";
            this.toolStripButtonMoveSlice.Size = new Size(46, 36);
            this.toolStripButtonMoveSlice.Text = "Classify";
            this.toolStripButtonMoveSlice.Enabled = false;
            this.toolStripButtonMoveSlice.Click += ToolStripButtonMoveSlice_Click;
            this.toolStripButtonMerge.DisplayStyle = ToolStripItemDisplayStyle.Image;
            this.toolStripButtonMerge.Image = Resources.Merge;
            this.toolStripButtonMerge.ImageTransparentColor = Color.Magenta;
            this.toolStripButtonMerge.Name = "toolStripButtonMerge";
            this.toolStripButtonMerge.Size = new Size(46, 36);
            this.toolStripButtonMerge.Text = "Merge";
            this.toolStripButtonMerge.Enabled = false;
            this.toolStripButtonMerge.Click += ToolStripButtonMerge_Click;
            this.toolStripSeparator.Name = "toolStripSeparator1";
            this.toolStripSeparator.Size = new Size(6, 42);
            base.toolTip.Popup += toolTip_Popup;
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
