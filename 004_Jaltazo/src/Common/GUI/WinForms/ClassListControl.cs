using C1.Win.C1FlexGrid;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Jaltazo.Common.Coloring;
using Jaltazo.Common.Data;
using Jaltazo.Common.Events;
using Jaltazo.Common.Generics;
using Jaltazo.Common.Log;

namespace Jaltazo.Common.GUI.WinForms
{
    /// <summary>
    /// The grid tree of scan groups and their files over a DataGroupsCollection. Row 0 is the
    /// header and row 1 a hidden placeholder, so data rows start at 2. A group row has an empty
    /// path cell; a file row carries its path and ID. The derived list lays out the tool strip
    /// and builds the rows in its Populate, then calls this Populate for the common tail.
    /// Every change is saved to the collection's SourceFile and recorded as an undo step.
    /// </summary>
    public class ClassListControl : UserControl
    {
        public event ClassUpdatedEvent ClassUpdated;
        public event ClassActivateEvent ClassActivate;
        public event Class3DViewEvent Class3DView;
        public event ClassExportEvent ClassExport;
        /// <summary>
        /// Raised by EnableControls, so that the tool strip follows the selection and mode.
        /// </summary>
        public event SimpleEvent GUIChanged;
        /// <summary>
        /// True when some group is expanded after the change.
        /// </summary>
        public event SimpleBoolEvent ExpandCollapseChanged;

        public C1FlexGrid DataGrid;
        protected ToolStrip toolStrip;
        protected ToolStripContainer toolStripContainer;
        protected ToolStripButton toolStripButtonAdd;
        protected ToolStripButton toolStripButtonRemove;
        protected ToolTip toolTip;

        private GridRowDragInfo dragInfo;
        private bool inFilter;
        private bool isToolBoxVisible = true;
        private bool isColorsVisible = true;
        private bool isBBVisible = true;
        private bool isEditModal;

        /// <summary>
        /// Held as object so that the control loads where the WPF assemblies are missing; only
        /// the members that touch it need them.
        /// </summary>
        private object owner;

        /// <summary>
        /// The WPF window that owns the dialogs this list opens (colour picker, selectors).
        /// </summary>
        public System.Windows.Window Owner { get { return (System.Windows.Window)owner; } set { owner = value; } }

        public DataGroupsCollection SourceGroups { get; set; }

        public ColorItemCollection Colors { get; set; }

        /// <summary>
        /// Point counts per class ID, filled by the host; filter mode shows only the entries
        /// that have a count, with a bar of their share of the largest.
        /// </summary>
        public SortedDictionary<int, double> PointBarDictionary { get; } = new SortedDictionary<int, double>();

        public bool IsLogic { get; set; }

        public bool IsExportAvailable { get; set; }

        public bool Is3DAvailable { get; set; }

        public bool IsClassAcitavationAvailable { get; set; } = true;

        public bool IsToolBoxVisible
        {
            get { return isToolBoxVisible; }
            set
            {
                isToolBoxVisible = value;
                toolStrip.Visible = value;
            }
        }

        public bool IsColorsVisible
        {
            get { return isColorsVisible; }
            set
            {
                isColorsVisible = value;
                if (DataGrid.Cols.Count > GridConst.colColor)
                {
                    DataGrid.Cols[GridConst.colColor].Visible = value;
                    ResizeColumnsWidth();
                }
            }
        }

        public bool IsBBVisible
        {
            get { return isBBVisible; }
            set
            {
                isBBVisible = value;
                if (DataGrid.Cols.Count > GridConst.colBBOX)
                {
                    DataGrid.Cols[GridConst.colBBOX].Visible = value;
                    ResizeColumnsWidth();
                }
            }
        }

        /// <summary>
        /// With modal editing a cell is edited only on request (F2 or the Rename item), so a
        /// double click activates the entry instead.
        /// </summary>
        public bool IsEditModal
        {
            get { return isEditModal; }
            set
            {
                isEditModal = value;
                DataGrid.EditOptions = value ? EditFlags.EditOnRequest : EditFlags.Default;
            }
        }

        /// <summary>
        /// Switching the filter rebuilds the rows without recording an undo step.
        /// </summary>
        public bool InFilter
        {
            get { return inFilter; }
            set
            {
                if (inFilter == value)
                {
                    return;
                }
                inFilter = value;
                if (SourceGroups != null)
                {
                    RebuildKeepingSelection();
                }
                EnableControls();
            }
        }

        public bool CanCreateNewGroup
        {
            get
            {
                if (SourceGroups == null || InFilter || IsLogic)
                {
                    return false;
                }
                List<FileEntry> files = new List<FileEntry>();
                DataGroupsCollection groups = new DataGroupsCollection();
                GetSelecion(files, groups);
                // A new group takes either files or groups, not both at once.
                return files.Count == 0 || groups.Groups.Count == 0;
            }
        }

        public bool CanRemove
        {
            get
            {
                if (SourceGroups == null || InFilter)
                {
                    return false;
                }
                List<FileEntry> files = new List<FileEntry>();
                DataGroupsCollection groups = new DataGroupsCollection();
                GetSelecion(files, groups);
                // The root group (ID 0) stays; scan files are never removed, logic classes are
                // (except the fixed ungrouped class -1).
                if (groups.Groups.Exists(g => g.ID != 0))
                {
                    return true;
                }
                return IsLogic && files.Exists(f => f.ID != DataGroupsCollection.idFixedUngrouped);
            }
        }

        public bool CanMerge
        {
            get
            {
                if (!IsLogic || SourceGroups == null || InFilter)
                {
                    return false;
                }
                List<FileEntry> files = new List<FileEntry>();
                GetSelecion(files, null);
                return files.Count > 1;
            }
        }

        public bool CanUndo => SourceGroups != null && SourceGroups.CanUndo();

        /// <summary>
        /// True when some group that has a row is expanded.
        /// </summary>
        public bool HasExpanded => SourceGroups != null && SourceGroups.Groups.Exists(g => g.Row != -1 && g.Expanded);

        /// <summary>
        /// The logic list keeps its merges in step with the groups for undo.
        /// </summary>
        private MergedGroupsCollection Merged => (this as LogicClassListControl)?.merged;

        public ClassListControl()
        {
            DataGrid = new C1FlexGrid();
            toolStrip = new ToolStrip();
            DataGrid.SelChange += DataGrid_SelChange;
            DataGrid.AfterEdit += DataGrid_AfterEdit;
            DataGrid.AfterCollapse += DataGrid_AfterCollapse;
            DataGrid.BeforeEdit += DataGrid_BeforeEdit;
            DataGrid.OwnerDrawCell += DataGrid_OwnerDrawCell;
            DataGrid.MouseDown += DataGrid_MouseDown;
            DataGrid.MouseMove += DataGrid_MouseMove;
            DataGrid.MouseUp += DataGrid_MouseUp;
            DataGrid.MouseDoubleClick += DataGrid_MouseDoubleClick;
            DataGrid.KeyDown += DataGrid_KeyDown;
        }

        /// <summary>
        /// Collects the selected rows: file rows into files (with their group and depth as the
        /// grid shows them), group rows into groups. Either list may be null.
        /// </summary>
        public void GetSelecion(List<FileEntry> files, DataGroupsCollection groups)
        {
            if (SourceGroups == null)
            {
                return;
            }
            foreach (Row row in DataGrid.Rows.Selected)
            {
                int r = row.Index;
                if (r < 2)
                {
                    continue;
                }
                if (DataGrid[r, GridConst.colPath] == null)
                {
                    DataGroup dg = SourceGroups.GetGroup(Convert.ToInt32(DataGrid[r, GridConst.colGroupID]));
                    if (dg != null && groups != null)
                    {
                        groups.Groups.Add(dg);
                    }
                }
                else
                {
                    FileEntry fe = SourceGroups.GetFile(Convert.ToInt32(DataGrid[r, GridConst.colID]));
                    if (fe != null && files != null)
                    {
                        fe.GroupID = Convert.ToInt32(DataGrid[r, GridConst.colGroupID]);
                        fe.ParentCount = Convert.ToInt32(DataGrid[r, GridConst.colParentCount]);
                        fe.Row = r;
                        files.Add(fe);
                    }
                }
            }
        }

        public virtual void AddPointBarDictionary(int key, double value)
        {
            if (PointBarDictionary.ContainsKey(key))
            {
                PointBarDictionary[key] += value;
            }
            else
            {
                PointBarDictionary.Add(key, value);
            }
        }

        /// <summary>
        /// Repaints the bars; in filter mode the rows are rebuilt first, since the counts decide
        /// which entries show.
        /// </summary>
        public override void Refresh()
        {
            if (InFilter && SourceGroups != null)
            {
                RebuildKeepingSelection();
            }
            base.Refresh();
        }

        public void EnableControls()
        {
            GUIChanged?.Invoke();
        }

        public void SynchChecks(int row, int col)
        {
            SourceGroups.SychChecks(row, col, DataGrid);
        }

        /// <summary>
        /// The common tail of a rebuild: column widths, the tool strip and the expand state.
        /// </summary>
        protected virtual void Populate(bool isUndoing, DataGroupsCollection selectedGroups = null, List<FileEntry> selectedFiles = null)
        {
            ResizeColumnsWidth();
            EnableControls();
            ExpandCollapseChanged?.Invoke(HasExpanded);
        }

        protected virtual void ResizeColumnsWidth()
        {
            int others = 0;
            for (int c = 0; c < DataGrid.Cols.Count; c++)
            {
                if (c != GridConst.colFileName && DataGrid.Cols[c].Visible)
                {
                    others += DataGrid.Cols[c].WidthDisplay;
                }
            }
            DataGrid.Cols[GridConst.colFileName].Width = Math.Max(100, DataGrid.ClientSize.Width - others - 20);
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            if (DataGrid != null && DataGrid.Cols.Count > GridConst.colFileName)
            {
                ResizeColumnsWidth();
            }
        }

        /// <summary>
        /// Adds entries of the derived list to the context menu.
        /// </summary>
        protected virtual void AddContext(ContextMenuStrip contextMenu)
        {
        }

        /// <summary>
        /// Raised after the groups changed their members (add, remove, move, undo).
        /// </summary>
        protected virtual void OnGroupsChanged()
        {
        }

        protected virtual void OnClassUpdated(ClassUpdatedEventArgs e)
        {
            ClassUpdated?.Invoke(e);
        }

        protected virtual void OnClassActivate(ClassActivateEventArgs e)
        {
            ClassActivate?.Invoke(e);
        }

        protected void FireClassUpdated(bool bbChange, bool visibleChange, bool colorChange = false)
        {
            OnClassUpdated(new ClassUpdatedEventArgs { BBChange = bbChange, VisibleChange = visibleChange, ColorChange = colorChange });
        }

        /// <summary>
        /// Records the current state as an undo step and writes it to the source file.
        /// </summary>
        private void SaveStep()
        {
            SourceGroups.AddUndoStep();
            Merged?.AddUndoStep();
            Save();
        }

        private void Save()
        {
            if (!string.IsNullOrEmpty(SourceGroups.SourceFile))
            {
                SourceGroups.Serialize();
            }
            if (Merged != null && !string.IsNullOrEmpty(Merged.SourceFile))
            {
                Merged.Serialize();
            }
        }

        private void RebuildKeepingSelection()
        {
            List<FileEntry> files = new List<FileEntry>();
            DataGroupsCollection groups = new DataGroupsCollection();
            GetSelecion(files, groups);
            Populate(true, groups, files);
        }

        /// <summary>
        /// A new group: empty at the top level when nothing is selected, holding the selected
        /// files, or holding the selected groups.
        /// </summary>
        public void AddGroup()
        {
            try
            {
                if (SourceGroups == null)
                {
                    return;
                }
                List<FileEntry> files = new List<FileEntry>();
                DataGroupsCollection groups = new DataGroupsCollection();
                GetSelecion(files, groups);
                groups.Groups.RemoveAll(g => g.ID == 0);
                if (files.Count > 0 && groups.Groups.Count > 0)
                {
                    return;
                }
                DataGroup dg = SourceGroups.AddGroup(files, groups);
                if (dg == null)
                {
                    return;
                }
                dg.Name = (SingletonBase<Localization>.Instance.GetString(1032u) + " " + dg.ID).Trim();
                SourceGroups.Fix();
                Populate(false, new DataGroupsCollection { Groups = new List<DataGroup> { dg } }, new List<FileEntry>());
                Save();
                FireClassUpdated(true, true);
                OnGroupsChanged();
            }
            catch (Exception e)
            {
                SingletonBase<ExceptionLogger>.Instance.Log(e);
            }
        }

        /// <summary>
        /// Removes the selected groups (their files and subgroups go to the parent) and hands the
        /// selected files to Remove(files).
        /// </summary>
        public void Remove()
        {
            try
            {
                if (!CanRemove)
                {
                    return;
                }
                List<FileEntry> files = new List<FileEntry>();
                DataGroupsCollection groups = new DataGroupsCollection();
                GetSelecion(files, groups);
                foreach (DataGroup dg in groups.Groups)
                {
                    if (dg.ID != 0)
                    {
                        SourceGroups.RemoveGroup(dg.ID);
                    }
                }
                files.RemoveAll(f => f.ID == DataGroupsCollection.idFixedUngrouped);
                if (files.Count > 0)
                {
                    Remove(files);
                }
                SourceGroups.Fix();
                Populate(false);
                SynchChecks(-1, -1);
                Save();
                FireClassUpdated(true, true);
                OnGroupsChanged();
            }
            catch (Exception e)
            {
                SingletonBase<ExceptionLogger>.Instance.Log(e);
            }
        }

        /// <summary>
        /// Scan files stay in the list; only the logic list removes classes.
        /// </summary>
        protected virtual void Remove(List<FileEntry> files)
        {
        }

        public void MoveUp()
        {
            MoveSelection(true);
        }

        public void MoveDown()
        {
            MoveSelection(false);
        }

        /// <summary>
        /// Moves the selected groups among their siblings, or the selected files within their
        /// group, one place; the selection follows.
        /// </summary>
        private void MoveSelection(bool up)
        {
            try
            {
                if (SourceGroups == null || InFilter)
                {
                    return;
                }
                List<FileEntry> files = new List<FileEntry>();
                DataGroupsCollection groups = new DataGroupsCollection();
                GetSelecion(files, groups);
                files = files.OrderBy(f => f.Row).ToList();
                bool moved = false;
                if (groups.Groups.Count > 0)
                {
                    moved = up ? SourceGroups.MoveUpGroup(groups) : SourceGroups.MoveDownGroup(groups);
                }
                if (files.Count > 0)
                {
                    moved |= up ? SourceGroups.MoveFileUp(files) : SourceGroups.MoveFileDown(files);
                }
                if (moved)
                {
                    // Sort keeps the tree order; moved siblings keep their new places in it.
                    Populate(false, groups, files);
                    Save();
                    FireClassUpdated(false, false);
                }
            }
            catch (Exception e)
            {
                SingletonBase<ExceptionLogger>.Instance.Log(e);
            }
        }

        /// <summary>
        /// Restores the state before the last change, as saved in the undo steps.
        /// </summary>
        public void Undo()
        {
            try
            {
                if (!CanUndo)
                {
                    return;
                }
                SourceGroups.Undo();
                Merged?.Undo();
                Populate(true);
                Save();
                FireClassUpdated(true, true, true);
                OnGroupsChanged();
            }
            catch (Exception e)
            {
                SingletonBase<ExceptionLogger>.Instance.Log(e);
            }
        }

        /// <summary>
        /// Moves the given files into the group; fixed entries (-1) stay.
        /// </summary>
        public void MoveToGroup(List<FileEntry> files, int groupId)
        {
            try
            {
                DataGroup target = SourceGroups?.GetGroup(groupId);
                files = files.FindAll(f => f.ID != DataGroupsCollection.idFixedUngrouped && f.GroupID != groupId);
                if (target == null || files.Count == 0 || InFilter)
                {
                    return;
                }
                foreach (FileEntry fe in files)
                {
                    SourceGroups.RemoveFileEntry(fe.ID);
                    target.Files.Add(fe);
                }
                SourceGroups.Fix();
                Populate(false, new DataGroupsCollection(), files);
                SynchChecks(-1, -1);
                Save();
                FireClassUpdated(true, true);
                OnGroupsChanged();
            }
            catch (Exception e)
            {
                SingletonBase<ExceptionLogger>.Instance.Log(e);
            }
        }

        public void MoveToGroup(int groupId)
        {
            List<FileEntry> files = new List<FileEntry>();
            GetSelecion(files, null);
            MoveToGroup(files, groupId);
        }

        /// <summary>
        /// Collapses every group when some is expanded, otherwise expands them all.
        /// </summary>
        public void ExpandCollapse()
        {
            if (SourceGroups == null)
            {
                return;
            }
            bool expand = !HasExpanded;
            DataGrid.AfterCollapse -= DataGrid_AfterCollapse;
            try
            {
                foreach (DataGroup dg in SourceGroups.Groups)
                {
                    if (dg.Row != -1 && dg.Row < DataGrid.Rows.Count)
                    {
                        DataGrid.Rows[dg.Row].Node.Expanded = expand;
                        dg.Expanded = expand;
                    }
                }
            }
            finally
            {
                DataGrid.AfterCollapse += DataGrid_AfterCollapse;
            }
            Save();
            ExpandCollapseChanged?.Invoke(expand);
        }

        /// <summary>
        /// Raises the activation of the file on the row (zoom to it, or make it active).
        /// </summary>
        public void ActivateRow(int row, bool activate, bool forBrowser)
        {
            if (row < 2 || row >= DataGrid.Rows.Count || DataGrid[row, GridConst.colPath] == null)
            {
                return;
            }
            OnClassActivate(new ClassActivateEventArgs
            {
                Activate = activate,
                ForBrowser = forBrowser,
                Row = row,
                ID = Convert.ToInt32(DataGrid[row, GridConst.colID])
            });
        }

        public void Show3DView(FileEntry fe)
        {
            Class3DView?.Invoke(new Class3DViewEventArgs { FileEntry = fe });
        }

        public void Export(Const4Acad.ExportType type)
        {
            Const4Acad.ExportingType = type;
            ClassExport?.Invoke(new ClassExportEventArgs { ExportType = type });
        }

        /// <summary>
        /// The classes of the selection, for the export handler.
        /// </summary>
        public List<PointCloudEngine.EXPORT_CLASS> GetExportData()
        {
            List<FileEntry> files = new List<FileEntry>();
            DataGroupsCollection groups = new DataGroupsCollection();
            GetSelecion(files, groups);
            return SourceGroups.GetExportData(files, groups);
        }

        /// <summary>
        /// The menu for the current selection; the derived list adds its own entries.
        /// </summary>
        public ContextMenuStrip BuildContextMenu()
        {
            ContextMenuStrip contextMenu = new ContextMenuStrip();
            try
            {
                List<FileEntry> files = new List<FileEntry>();
                DataGroupsCollection groups = new DataGroupsCollection();
                GetSelecion(files, groups);
                bool edit = SourceGroups != null && !InFilter;
                if (!IsLogic)
                {
                    contextMenu.Items.Add(new ToolStripMenuItem("Add group", null, (s, a) => AddGroup()) { Enabled = CanCreateNewGroup });
                }
                contextMenu.Items.Add(new ToolStripMenuItem("Remove", null, (s, a) => Remove()) { Enabled = CanRemove });
                contextMenu.Items.Add(new ToolStripMenuItem("Rename", null, (s, a) => DataGrid.StartEditing(DataGrid.Row, GridConst.colFileName)) { Enabled = edit && files.Count + groups.Groups.Count == 1 });
                contextMenu.Items.Add(new ToolStripMenuItem("Move up", null, (s, a) => MoveUp()) { Enabled = edit && files.Count + groups.Groups.Count > 0 });
                contextMenu.Items.Add(new ToolStripMenuItem("Move down", null, (s, a) => MoveDown()) { Enabled = edit && files.Count + groups.Groups.Count > 0 });
                ToolStripMenuItem moveTo = new ToolStripMenuItem("Move to group") { Enabled = edit && files.Count > 0 };
                foreach (DataGroup dg in SourceGroups?.Groups ?? new List<DataGroup>())
                {
                    int id = dg.ID;
                    string name = dg.ParentID == -1 ? "(" + id + ")" : dg.Name;
                    moveTo.DropDownItems.Add(new ToolStripMenuItem(name, null, (s, a) => MoveToGroup(id)));
                }
                contextMenu.Items.Add(moveTo);
                contextMenu.Items.Add(new ToolStripMenuItem("Undo", null, (s, a) => Undo()) { Enabled = CanUndo });
                if (SourceGroups != null && SourceGroups.Groups.Exists(g => g.Row != -1))
                {
                    contextMenu.Items.Add(new ToolStripMenuItem(HasExpanded ? "Collapse all" : "Expand all", null, (s, a) => ExpandCollapse()));
                }
                if (files.Count == 1)
                {
                    int row = files[0].Row;
                    contextMenu.Items.Add("-");
                    contextMenu.Items.Add(new ToolStripMenuItem("Zoom", null, (s, a) => ActivateRow(row, false, false)));
                    if (IsClassAcitavationAvailable)
                    {
                        contextMenu.Items.Add(new ToolStripMenuItem("Activate", null, (s, a) => ActivateRow(row, true, false)));
                    }
                    if (Is3DAvailable)
                    {
                        FileEntry fe = files[0];
                        contextMenu.Items.Add(new ToolStripMenuItem("3D view", null, (s, a) => Show3DView(fe)));
                    }
                }
                if (IsExportAvailable)
                {
                    bool any = files.Count + groups.Groups.Count > 0;
                    contextMenu.Items.Add(new ToolStripMenuItem("Export LAS", null, (s, a) => Export(Const4Acad.ExportType.LAS)) { Enabled = any });
                    contextMenu.Items.Add(new ToolStripMenuItem("Export ASCII", null, (s, a) => Export(Const4Acad.ExportType.ASCII)) { Enabled = any });
                }
                AddContext(contextMenu);
            }
            catch (Exception e)
            {
                SingletonBase<ExceptionLogger>.Instance.Log(e);
            }
            return contextMenu;
        }

        protected void DataGrid_SelChange(object sender, EventArgs e)
        {
            EnableControls();
        }

        private void DataGrid_BeforeEdit(object sender, RowColEventArgs e)
        {
            // Nothing is edited in filter mode; group rows have no colour, and the fixed entry
            // keeps its name.
            if (SourceGroups == null || InFilter || e.Row < 2)
            {
                e.Cancel = true;
                return;
            }
            bool groupRow = DataGrid[e.Row, GridConst.colPath] == null;
            if (e.Col == GridConst.colColor && groupRow)
            {
                e.Cancel = true;
            }
            if (e.Col == GridConst.colFileName && !groupRow && Convert.ToInt32(DataGrid[e.Row, GridConst.colID]) == DataGroupsCollection.idFixedUngrouped)
            {
                e.Cancel = true;
            }
        }

        /// <summary>
        /// A check spreads to the subtree and back up to the groups; a colour or a name is copied
        /// into the data. Each is saved as an undo step and reported.
        /// </summary>
        protected void DataGrid_AfterEdit(object sender, RowColEventArgs e)
        {
            try
            {
                if (SourceGroups == null || e.Row < 2)
                {
                    return;
                }
                if (e.Col == GridConst.colV || e.Col == GridConst.colBBOX)
                {
                    SynchChecks(e.Row, e.Col);
                    SaveStep();
                    FireClassUpdated(e.Col == GridConst.colBBOX, e.Col == GridConst.colV);
                }
                else if (e.Col == GridConst.colColor)
                {
                    SourceGroups.UpdateColorAfterEdit(e, DataGrid, Colors, owner);
                    SaveStep();
                    FireClassUpdated(false, false, true);
                }
                else if (e.Col == GridConst.colFileName)
                {
                    SourceGroups.UpdateGroupsFromGrid(e.Row, DataGrid);
                    SaveStep();
                    FireClassUpdated(false, false);
                }
            }
            catch (Exception ex)
            {
                SingletonBase<ExceptionLogger>.Instance.Log(ex);
            }
        }

        protected void DataGrid_AfterCollapse(object sender, RowColEventArgs e)
        {
            try
            {
                if (SourceGroups == null || e.Row < 2)
                {
                    return;
                }
                SourceGroups.UpdateGroupsFromGrid(e.Row, DataGrid);
                Save();
                ExpandCollapseChanged?.Invoke(HasExpanded);
            }
            catch (Exception ex)
            {
                SingletonBase<ExceptionLogger>.Instance.Log(ex);
            }
        }

        /// <summary>
        /// In filter mode the name cell of a counted file carries a bar of its share of the
        /// largest count, and the count.
        /// </summary>
        private void DataGrid_OwnerDrawCell(object sender, OwnerDrawCellEventArgs e)
        {
            if (!InFilter || e.Col != GridConst.colFileName || e.Row < 2 || PointBarDictionary.Count == 0 || DataGrid[e.Row, GridConst.colPath] == null)
            {
                return;
            }
            double value = PointBarDictionary.SafeGetValue(Convert.ToInt32(DataGrid[e.Row, GridConst.colID]), 0.0);
            double max = PointBarDictionary.Values.Max();
            if (value <= 0.0 || max <= 0.0)
            {
                return;
            }
            e.DrawCell();
            Rectangle bar = e.Bounds;
            bar.Inflate(-2, 0);
            bar.Y = bar.Bottom - 5;
            bar.Height = 3;
            bar.Width = (int)(bar.Width * (value / max));
            using (SolidBrush brush = new SolidBrush(Color.SteelBlue))
            {
                e.Graphics.FillRectangle(brush, bar);
            }
            TextRenderer.DrawText(e.Graphics, value.ToString("N0"), DataGrid.Font, e.Bounds, Color.DimGray, TextFormatFlags.Right | TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine);
            e.Handled = true;
        }

        private void DataGrid_MouseDown(object sender, MouseEventArgs e)
        {
            dragInfo = new GridRowDragInfo();
            HitTestInfo hit = DataGrid.HitTest(e.X, e.Y);
            if (hit.Row < 2)
            {
                return;
            }
            if (e.Button == MouseButtons.Right && !DataGrid.Rows[hit.Row].Selected)
            {
                DataGrid.Select(hit.Row, hit.Column);
                EnableControls();
            }
            // Only file rows are dragged, by their name cell.
            if (e.Button == MouseButtons.Left && hit.Column == GridConst.colFileName && hit.Type == HitTestTypeEnum.Cell && DataGrid[hit.Row, GridConst.colPath] != null)
            {
                dragInfo.CheckDrag = true;
                dragInfo.Row = hit.Row;
                dragInfo.MouseDown = e.Location;
            }
        }

        private void DataGrid_MouseMove(object sender, MouseEventArgs e)
        {
            if (!dragInfo.CheckDrag || e.Button != MouseButtons.Left)
            {
                return;
            }
            Size drag = SystemInformation.DragSize;
            if (Math.Abs(e.X - dragInfo.MouseDown.X) > drag.Width || Math.Abs(e.Y - dragInfo.MouseDown.Y) > drag.Height)
            {
                dragInfo.Dragging = true;
                DataGrid.Cursor = Cursors.Hand;
            }
        }

        /// <summary>
        /// A dragged file lands in the group of the row it is dropped on (the group itself for a
        /// group row). A right click opens the context menu.
        /// </summary>
        private void DataGrid_MouseUp(object sender, MouseEventArgs e)
        {
            GridRowDragInfo info = dragInfo;
            dragInfo = new GridRowDragInfo();
            DataGrid.Cursor = Cursors.Default;
            if (info.Dragging)
            {
                int target = DataGrid.HitTest(e.X, e.Y).Row;
                if (target >= 2 && target != info.Row)
                {
                    List<FileEntry> files = new List<FileEntry>();
                    GetSelecion(files, null);
                    if (!files.Exists(f => f.Row == info.Row))
                    {
                        files = new List<FileEntry>();
                        FileEntry fe = SourceGroups.GetFile(Convert.ToInt32(DataGrid[info.Row, GridConst.colID]));
                        if (fe != null)
                        {
                            fe.GroupID = Convert.ToInt32(DataGrid[info.Row, GridConst.colGroupID]);
                            files.Add(fe);
                        }
                    }
                    MoveToGroup(files, Convert.ToInt32(DataGrid[target, GridConst.colGroupID]));
                }
                return;
            }
            if (e.Button == MouseButtons.Right && SourceGroups != null)
            {
                BuildContextMenu().Show(DataGrid, e.Location);
            }
        }

        private void DataGrid_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            // With modal editing the double click does not edit, so it activates the file.
            if (IsEditModal && e.Button == MouseButtons.Left && DataGrid.Editor == null && DataGrid.GetCellCheck(DataGrid.MouseRow, Math.Max(0, DataGrid.MouseCol)) == CheckEnum.None)
            {
                ActivateRow(DataGrid.MouseRow, IsClassAcitavationAvailable, false);
            }
        }

        private void DataGrid_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Delete)
            {
                Remove();
            }
            else if (e.Control && e.KeyCode == Keys.Z)
            {
                Undo();
            }
            else if (e.KeyCode == Keys.F2 && DataGrid.Row >= 2)
            {
                DataGrid.StartEditing(DataGrid.Row, GridConst.colFileName);
            }
        }
    }
}
