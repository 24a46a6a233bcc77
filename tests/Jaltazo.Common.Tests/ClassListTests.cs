/*
 * These tests drive the class-list grid controls the way a user would. They fire protected mouse
 * handlers by reflection at cell centres and set the filter and selection. The resulting groups,
 * scans and classes are checked in memory and also in the file the controls save, which is read
 * back through Serializer. Each test works in its own TempDir.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using C1.Win.C1FlexGrid;
using Jaltazo.Common.Data;
using Jaltazo.Common.Data.Events;
using Jaltazo.Common.GUI;
using Jaltazo.Common.GUI.WinForms;
using Jaltazo.Common.Serializers;
using Xunit;

namespace Jaltazo.Common.Tests
{
    public class ClassListTests
    {
        /// <summary>Root 0 (no header row), groups 1 {scans 1, 2} and 2 {scan 3}, saved to file.</summary>
        static DataGroupsCollection TwoGroupsThreeScans(string file)
        {
            var groups = new DataGroupsCollection { SourceFile = file };
            var first = new DataGroup(1, 0, 0) { Name = "Ground floor" };
            var second = new DataGroup(2, 0, 0) { Name = "First floor" };
            first.Files.Add(new FileEntry("s1.fls", "s1", "FLS", 1, -1, 1, 1));
            first.Files.Add(new FileEntry("s2.fls", "s2", "FLS", 1, -1, 1, 2));
            second.Files.Add(new FileEntry("s3.fls", "s3", "FLS", 2, -1, 1, 3));
            groups.Groups.AddRange(new[] { new DataGroup(0, -1, -1), first, second });
            // The test expects the next group added to show as "3".
            groups.CurrentGroupID = 3;
            groups.Serialize();
            // Reading the file back means the control starts from saved state, as it would on
            // load.
            return (DataGroupsCollection)new Serializer().DeSerializeObject(file);
        }

        internal static void Mouse(C1FlexGrid grid, string what, MouseButtons button, Point p)
        {
            // This calls the protected Control.On<what> with a single click at the point, so no
            // real mouse input or visible window is needed.
            typeof(Control).GetMethod("On" + what, BindingFlags.NonPublic | BindingFlags.Instance)
                .Invoke(grid, new object[] { new MouseEventArgs(button, 1, p.X, p.Y, 0) });
        }

        internal static Point Cell(C1FlexGrid grid, int row, int col)
        {
            Rectangle r = grid.GetCellRect(row, col);
            return new Point(r.X + r.Width / 2, r.Y + r.Height / 2);
        }

        /// <summary>
        /// Rows are searched from index 2 onward. First throws when no row's name column matches.
        /// </summary>
        static int RowOf(C1FlexGrid grid, string name) =>
            Enumerable.Range(2, grid.Rows.Count - 2).First(r => (grid[r, GridConst.colFileName] as string) == name);

        [Fact]
        public void DataListAddGroupDragScanHideUndoSavesTheFile()
        {
            using (var dir = new TempDir())
            using (var form = new Form { Size = new Size(700, 400) })
            {
                var list = new DataClassListControl();
                form.Controls.Add(list);
                form.CreateControl();
                var updates = new List<DataListUpdatedEventArgs>();
                int bbChanged = 0;
                list.DataUpdated += (s, e) => updates.Add(e);
                list.OnBBSizeChanged += (s, e) => bbChanged++;
                list.Populate(TwoGroupsThreeScans(dir.File("scans.dat")), false);
                C1FlexGrid grid = list.DataGrid;

                list.AddGroup();
                int groupRow = RowOf(grid, "3");
                // Group rows have no path; the filter test uses this to tell scan rows apart.
                Assert.Null(grid[groupRow, GridConst.colPath]);

                // Drag s1 by its name onto the new group's row.
                Point from = Cell(grid, RowOf(grid, "s1"), GridConst.colFileName), to = Cell(grid, groupRow, GridConst.colFileName);
                Mouse(grid, "MouseDown", MouseButtons.Left, from);
                // A short move comes first and then the move to the target, in the order a real
                // drag sends the events.
                Mouse(grid, "MouseMove", MouseButtons.Left, new Point(from.X, from.Y + 10));
                Mouse(grid, "MouseMove", MouseButtons.Left, to);
                Mouse(grid, "MouseUp", MouseButtons.Left, to);
                Assert.Equal(new[] { 1 }, list.SourceGroups.GetGroup(3).Files.Select(f => f.ID));

                // A click on the V column of s2 toggles that scan's visibility.
                Point check = Cell(grid, RowOf(grid, "s2"), GridConst.colV);
                Mouse(grid, "MouseDown", MouseButtons.Left, check);
                Mouse(grid, "MouseUp", MouseButtons.Left, check);
                Assert.False(list.SourceGroups.GetFile(2).Visible);
                Assert.True(updates.Last().VisibleChange);

                list.Undo();
                Assert.True(list.SourceGroups.GetFile(2).Visible);
                // The test expects three bounding-box notices across the drag, the hide and the
                // undo.
                Assert.Equal(3, bbChanged);

                // Reading the file proves each step was saved. Group 1 keeps only scan 2, group 3
                // sits under root 0 and holds scan 1, and the undo restored visibility.
                var loaded = (DataGroupsCollection)new Serializer().DeSerializeObject(dir.File("scans.dat"));
                Assert.Equal(new[] { 0, 1, 2, 3 }, loaded.Groups.Select(g => g.ID));
                Assert.Equal(new[] { 2 }, loaded.GetGroup(1).Files.Select(f => f.ID));
                Assert.Equal((0, 3), (loaded.GetGroup(3).ParentID, loaded.GetFile(1).GroupID));
                Assert.True(loaded.GetFile(2).Visible);
            }
        }

        [Fact]
        public void FilterShowsCountedScansLargestFirst()
        {
            using (var dir = new TempDir())
            {
                var list = new DataClassListControl();
                list.Populate(TwoGroupsThreeScans(dir.File("scans.dat")), false);
                // Point counts are keyed by scan ID. Scan 3 has none, so the filter shows only s2
                // (500) and then s1 (10).
                list.PointBarDictionary.Add(1, 10);
                list.PointBarDictionary.Add(2, 500);
                list.InFilter = true;

                var shown = Enumerable.Range(2, list.DataGrid.Rows.Count - 2)
                    .Where(r => list.DataGrid[r, GridConst.colPath] != null)
                    .Select(r => list.DataGrid[r, GridConst.colFileName]).ToList();
                Assert.Equal(new object[] { "s2", "s1" }, shown);
                Assert.False(list.CanCreateNewGroup);

                list.InFilter = false;
                // With the filter off, 7 rows = 2 rows before the data + groups 1 and 2 + scans
                // s1, s2 and s3; the root has no row of its own.
                Assert.Equal(7, list.DataGrid.Rows.Count);
            }
        }

        [Fact]
        public void LogicListAddsMergesAndUndoes()
        {
            using (var dir = new TempDir())
            {
                var classes = new DataGroupsCollection { SourceFile = dir.File("classes.dat") };
                var root = new DataGroup(0, -1, -1);
                // The class IDs in use are -1 and 1.
                root.Files.Add(new FileEntry("Unclassified", "Unclassified", "", 0, -1, -1, -1));
                root.Files.Add(new FileEntry("Ground", "Ground", "", 0, -1, -1, 1));
                classes.Groups.Add(root);
                var merged = new MergedGroupsCollection { SourceFile = dir.File("classes.merged") };
                var list = new LogicClassListControl();
                var updates = new List<Events.ClassUpdatedEventArgs>();
                list.ClassUpdated += e => updates.Add(e);
                list.Populate(classes, merged, false);

                // The next free ID skips the used 1.
                Assert.True(list.AddClass("Trees"));
                Assert.Equal(2, classes.GetFile("Trees").ID);

                // Both rows are selected before Merge. Ground (1) is kept, Trees (2) is removed,
                // and the merged collection records it under 1.
                list.DataGrid.Rows[RowOf(list.DataGrid, "Ground")].Selected = true;
                list.DataGrid.Rows[RowOf(list.DataGrid, "Trees")].Selected = true;
                list.Merge();
                Assert.Null(classes.GetFile(2));
                Assert.Equal(new[] { 2 }, merged.GetMerges(1));
                Assert.True(updates.Single().VisibleChange);

                list.Undo();
                Assert.NotNull(classes.GetFile(2));
                Assert.Null(merged.GetMerges(1));
                var loaded = (DataGroupsCollection)new Serializer().DeSerializeObject(dir.File("classes.dat"));
                // The file after undo again lists Trees, so the undo was saved as well.
                Assert.Equal(new[] { -1, 1, 2 }, loaded.GetFileEntries().Select(f => f.ID));
            }
        }
    }
}
