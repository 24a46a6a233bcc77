/*
 * Checks DataGroupsCollection, the tree of scan groups. Groups link to their parent through
 * ParentID, with -1 for the root. ParentCount is the nesting depth, 0 for a group directly under
 * the root, and each FileEntry belongs to one group through GroupID. The tests build trees by hand
 * with Scan, Group and Project, run one operation, and check ids, parents, depths and order.
 * AddUndoStep takes a snapshot, and Undo returns to the one before the latest. GridOf lays a
 * collection out in a FlexGrid the way SychChecks reads it, so visibility checks can be synced
 * between the grid and the data.
 */
using System.Collections.Generic;
using System.Linq;
using C1.Win.C1FlexGrid;
using Jaltazo.Common.Data;
using Jaltazo.Common.GUI;
using Jaltazo.Common.Serializers;
using Xunit;

namespace Jaltazo.Common.Tests
{
    public class ScanGroupsTests
    {
        /// <summary>
        /// The id also numbers the path and name, so scan 2 is s2 at D:\scans\s2.fls.
        /// </summary>
        static FileEntry Scan(int id, int groupId) =>
            new FileEntry($@"D:\scans\s{id}.fls", $"s{id}", "FLS", groupId, 0, -1, id);

        /// <summary>
        /// Arguments are id, parent id and depth. A parent of -1 marks the root.
        /// </summary>
        static DataGroup Group(int id, int parent, int depth, string name) => new DataGroup(id, parent, depth) { Name = name };

        /// <summary>Root (0, no header row) and three scans in it.</summary>
        static DataGroupsCollection Project(out FileEntry[] scans)
        {
            var groups = new DataGroupsCollection();
            DataGroup root = Group(0, -1, 0, "root");
            scans = new[] { Scan(1, 0), Scan(2, 0), Scan(3, 0) };
            root.Files.AddRange(scans);
            groups.Groups.Add(root);
            return groups;
        }

        [Fact]
        public void GroupMoveUndoSaveAndLoadBack()
        {
            using (var dir = new TempDir())
            {
                DataGroupsCollection groups = Project(out FileEntry[] s);
                // This first snapshot holds all three scans in the root.
                groups.AddUndoStep();

                // AddGroup moves the given scans out of the root into a new group, id 1, directly
                // under root at depth 0, and sets their GroupID. The empty collection means no
                // groups are merged in.
                DataGroup g = groups.AddGroup(new List<FileEntry> { s[0], s[1] }, new DataGroupsCollection());
                g.Name = "Floor 1";
                groups.Fix();
                groups.AddUndoStep();
                Assert.Equal(new[] { 3 }, groups.GetGroup(0).Files.Select(f => f.ID));
                Assert.Equal(new[] { 1, 2 }, g.Files.Select(f => f.ID));
                Assert.Equal((0, 0, 1), (g.ParentID, g.ParentCount, s[0].GroupID));

                // MoveFileDown moves scan 1 one place down within its group and returns true when
                // it moved.
                Assert.True(groups.MoveFileDown(new List<FileEntry> { s[0] }));
                groups.AddUndoStep();
                Assert.Equal(new[] { 2, 1 }, groups.GetGroup("Floor 1").Files.Select(f => f.ID));

                Assert.True(groups.CanUndo());
                // Undo restores the snapshot before the latest one, taken just after the group was
                // made, when the order was 1, 2.
                groups.Undo();
                Assert.Equal(new[] { 1, 2 }, groups.GetGroup("Floor 1").Files.Select(f => f.ID));

                // Serialize writes to SourceFile. The loaded copy gets its path back but no undo
                // history, and the root's Row reads -1.
                groups.SourceFile = dir.File("groups");
                groups.Serialize();
                var loaded = (DataGroupsCollection)new Serializer().DeSerializeObject(dir.File("groups"));

                Assert.Equal(dir.File("groups"), loaded.SourceFile);
                Assert.False(loaded.CanUndo());
                Assert.Equal(groups.CurrentGroupID, loaded.CurrentGroupID);
                Assert.Equal(new[] { "root", "Floor 1" }, loaded.Groups.Select(x => x.Name));
                Assert.Equal(new[] { 1, 2 }, loaded.GetGroup("Floor 1").Files.Select(f => f.ID));
                FileEntry back = loaded.GetFile(2);
                // Scan 2 keeps its path and format, stays in group 1, and is visible without ever
                // being set so.
                Assert.Equal((@"D:\scans\s2.fls", "FLS", 1, true), (back.FileFullPath, back.FileFormat, back.GroupID, back.Visible));
                Assert.Equal(-1, loaded.GetGroup(0).Row);
            }
        }

        [Fact]
        public void RemovingAGroupHandsFilesToItsParentAndLiftsItsSubtree()
        {
            var groups = new DataGroupsCollection();
            // The chain is root, A, B, C, with A, B and C at depths 0, 1 and 2.
            groups.Groups.AddRange(new[] { Group(0, -1, 0, "root"), Group(1, 0, 0, "A"), Group(2, 1, 1, "B"), Group(3, 2, 2, "C") });
            groups.GetGroup(1).Files.Add(Scan(7, 1));

            // Removing A hands its scan to the root and lifts B to sit under the root at depth 0.
            // C stays under B, but its depth drops to 1.
            groups.RemoveGroup("A");

            Assert.Equal(new[] { 7 }, groups.GetGroup(0).Files.Select(f => f.ID));
            Assert.Equal(0, groups.GetFile(7).GroupID);
            Assert.Equal((0, 0), (groups.GetGroup(2).ParentID, groups.GetGroup(2).ParentCount));
            Assert.Equal((2, 1), (groups.GetGroup(3).ParentID, groups.GetGroup(3).ParentCount));
        }

        [Fact]
        public void MergingGroupsNestsThemOneLevelDeeperUnderANewGroup()
        {
            // CurrentGroupID is the next id to hand out: the new group takes 4 and the counter
            // moves on to 5.
            var groups = new DataGroupsCollection { CurrentGroupID = 4 };
            groups.Groups.AddRange(new[] { Group(0, -1, 0, "root"), Group(1, 0, 0, "G1"), Group(2, 0, 0, "G2"), Group(3, 1, 1, "G3") });
            var sel = new DataGroupsCollection();
            sel.Groups.AddRange(new[] { groups.GetGroup(1), groups.GetGroup(2) });

            // With no files and two selected groups, AddGroup makes a new group under the root and
            // moves G1 and G2 into it at depth 1.
            DataGroup merged = groups.AddGroup(new List<FileEntry>(), sel);

            Assert.Equal((4, 0, 0, 5), (merged.ID, merged.ParentID, merged.ParentCount, groups.CurrentGroupID));
            Assert.Equal(new[] { 0, 1, 4, 2, 3 }, groups.Groups.Select(g => g.ID));
            Assert.Equal((4, 1), (groups.GetGroup(1).ParentID, groups.GetGroup(1).ParentCount));
            Assert.Equal((4, 1), (groups.GetGroup(2).ParentID, groups.GetGroup(2).ParentCount));
            // G3 was under G1, so it goes one level deeper too, to depth 2. IsChild sees it as a
            // descendant of group 4 two levels down.
            Assert.Equal((1, 2), (groups.GetGroup(3).ParentID, groups.GetGroup(3).ParentCount));
            Assert.True(groups.IsChild(4, 3));
        }

        [Fact]
        public void SortPutsEachGroupAfterItsParentKeepingSiblingOrder()
        {
            var groups = new DataGroupsCollection();
            // C is under B, and D and B are under A, the root.
            groups.Groups.AddRange(new[] { Group(2, 1, 1, "C"), Group(3, 0, 0, "D"), Group(0, -1, 0, "A"), Group(1, 0, 0, "B") });

            // Each group follows its parent, and siblings keep their given order: A, then D and B
            // as listed, then C after B.
            groups.Sort();

            Assert.Equal(new[] { "A", "D", "B", "C" }, groups.Groups.Select(g => g.Name));
        }

        [Fact]
        public void SelectedGroupsMoveAmongTheirSiblingsAsABlock()
        {
            var groups = new DataGroupsCollection();
            groups.Groups.AddRange(new[] { Group(0, -1, 0, "root"), Group(1, 0, 0, "G1"), Group(2, 0, 0, "G2"), Group(3, 0, 0, "G3") });
            var sel = new DataGroupsCollection();
            sel.Groups.AddRange(new[] { groups.GetGroup(1), groups.GetGroup(2) });

            // G1 and G2 move down together past G3 and keep their own order.
            Assert.True(groups.MoveDownGroup(sel));
            Assert.Equal(new[] { 0, 3, 1, 2 }, groups.Groups.Select(g => g.ID));

            var first = new DataGroupsCollection();
            first.Groups.Add(groups.GetGroup(3));
            // G3 is now the first sibling under the root, so it cannot move up and MoveUpGroup
            // returns false.
            Assert.False(groups.MoveUpGroup(first));
        }

        /// <summary>Rows as the class list lays them out: header, hidden row 1, then a header row
        /// per group under the root and a row per scan, as tree nodes.</summary>
        static C1FlexGrid GridOf(DataGroupsCollection groups)
        {
            var grid = new C1FlexGrid();
            grid.Rows.Count = 1;
            grid.Cols.Count = GridConst.colCount;
            // Row 1 is hidden, so data rows start at 2.
            grid.Rows.Add().Visible = false;
            foreach (DataGroup g in groups.Groups)
            {
                // The root gets no header row, but its scans still get rows.
                if (g.ParentID != -1)
                {
                    int r = grid.Rows.Add().Index;
                    grid[r, GridConst.colFileName] = g.Name;
                    // Header and scan rows both carry the group id, and only scan rows carry a
                    // scan id in colID.
                    grid[r, GridConst.colGroupID] = g.ID.ToString();
                    grid.Rows[r].IsNode = true;
                    // Header rows sit at the group's depth and scans one level below it, so the
                    // tree nodes nest as the groups do.
                    grid.Rows[r].Node.Level = g.ParentCount;
                    grid.SetCellCheck(r, GridConst.colV, g.Visible ? CheckEnum.Checked : CheckEnum.Unchecked);
                    grid.SetCellCheck(r, GridConst.colBBOX, CheckEnum.Unchecked);
                }
                foreach (FileEntry f in g.Files)
                {
                    int r = grid.Rows.Add().Index;
                    grid[r, GridConst.colFileName] = f.FileName;
                    grid[r, GridConst.colPath] = f.FileFullPath;
                    grid[r, GridConst.colGroupID] = g.ID.ToString();
                    grid[r, GridConst.colID] = f.ID.ToString();
                    grid.Rows[r].IsNode = true;
                    grid.Rows[r].Node.Level = g.ParentCount + 1;
                    grid.SetCellCheck(r, GridConst.colV, f.Visible ? CheckEnum.Checked : CheckEnum.Unchecked);
                    grid.SetCellCheck(r, GridConst.colBBOX, CheckEnum.Unchecked);
                }
            }
            return grid;
        }

        [Fact]
        public void VisibilityChecksFollowTheTreeInTheGridAndTheData()
        {
            var groups = new DataGroupsCollection();
            groups.Groups.AddRange(new[] { Group(0, -1, 0, "root"), Group(1, 0, 0, "A"), Group(2, 1, 1, "B") });
            groups.GetGroup(1).Files.AddRange(new[] { Scan(1, 1), Scan(2, 1) });
            groups.GetGroup(2).Files.Add(Scan(3, 2));
            using (C1FlexGrid grid = GridOf(groups))
            {
                // rows: 2 A, 3 s1, 4 s2, 5 B, 6 s3
                grid.SetCellCheck(2, GridConst.colV, CheckEnum.Unchecked);
                // Unchecking A's header clears every row under it and marks A, B and scan 3
                // hidden.
                groups.SychChecks(2, GridConst.colV, grid);
                Assert.All(new[] { 3, 4, 5, 6 }, r => Assert.Equal(CheckEnum.Unchecked, grid.GetCellCheck(r, GridConst.colV)));
                Assert.False(groups.GetFile(3).Visible || groups.GetGroup(2).Visible || groups.GetGroup(1).Visible);

                // Checking scan 3 makes it and its groups B and A visible again, and A's row is
                // checked. Scan 1, a sibling under A, stays hidden.
                grid.SetCellCheck(6, GridConst.colV, CheckEnum.Checked);
                groups.SychChecks(6, GridConst.colV, grid);
                Assert.True(groups.GetFile(3).Visible && groups.GetGroup(2).Visible);
                Assert.True(groups.GetGroup(1).Visible);
                Assert.False(groups.GetFile(1).Visible);
                Assert.Equal(CheckEnum.Checked, grid.GetCellCheck(2, GridConst.colV));
            }
        }
    }
}
