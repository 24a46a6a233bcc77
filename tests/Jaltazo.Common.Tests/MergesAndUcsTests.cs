/*
 * Checks the record of group merges with its undo steps and file round trip, and the saved list of
 * coordinate systems. MergedGroupsCollection records parent and child merges by group id.
 * AddUndoStep takes a snapshot, Undo returns to the snapshot before the latest, and Serialize
 * writes to SourceFile for Serializer to read back. UCSList holds named coordinate systems and the
 * active name in a file called ucs in the project folder.
 */
using System.IO;
using Jaltazo.Common.Data;
using Jaltazo.Common.Serializers;
using Xunit;

namespace Jaltazo.Common.Tests
{
    public class MergesAndUcsTests
    {
        [Fact]
        public void MergesUndoSaveAndLoadBack()
        {
            using (var dir = new TempDir())
            {
                var merged = new MergedGroupsCollection();
                merged.AddUndoStep();
                merged.Add(1, 2);
                merged.Add(2, 5);
                merged.AddUndoStep();
                merged.Add(1, 3);
                merged.AddUndoStep();
                Assert.Equal(new[] { 2, 3 }, merged.GetMerges(1));
                // GetTopMergedGroup follows the chain upward: 5 is under 2, and 2 is under 1, so
                // the top Parent is 1. Group 1 is under nothing, so it gives null.
                Assert.Equal(1, merged.GetTopMergedGroup(5).Parent);
                Assert.Null(merged.GetTopMergedGroup(1));

                // Undo drops the latest snapshot and restores the one before it, taken when 1 held
                // only 2.
                merged.Undo();
                Assert.Equal(new[] { 2 }, merged.GetMerges(1));

                merged.SourceFile = dir.File("merged");
                // The state written is the one after the undo, so the 1 to 3 merge is absent from
                // the file.
                merged.Serialize();
                var loaded = (MergedGroupsCollection)new Serializer().DeSerializeObject(dir.File("merged"));
                Assert.Equal(new[] { 2 }, loaded.GetMerges(1));
                Assert.Equal(new[] { 5 }, loaded.GetMerges(2));
                // GetMergedGroup gives the direct merge, with parent 2, unlike the top merge found
                // before.
                Assert.Equal(2, loaded.GetMergedGroup(5).Parent);
            }
        }

        [Fact]
        public void VacuumEmptiesTheMergesAndEveryUndoStep()
        {
            var merged = new MergedGroupsCollection();
            merged.Add(1, 2);
            merged.AddUndoStep();
            merged.Add(1, 3);
            merged.AddUndoStep();

            // Vacuum clears the merges and every undo step, so the following Undo has nothing to
            // restore and the list stays empty.
            merged.Vacuum();
            merged.Undo();

            Assert.Empty(merged.MergedGroups);
        }

        [Fact]
        public void UcsListIsSavedBesideTheProjectAndReadBack()
        {
            using (var dir = new TempDir())
            {
                // Get builds its path from this static project folder, so the folder must be set
                // first.
                Const4Acad.Project.ProjectFolder = dir.Path;

                UCSList list = UCSList.Get();
                Assert.Empty(list.Ucs);
                Assert.Equal(dir.File("ucs"), list.SourceFile);

                var site = new UCS("Site") { RotationAngle = 0.5, Scaling = 2.0, IsBaseOrigin = false, Origin = new[] { 10.0, 20.0, 1.5 } };
                list.Ucs.Add(new UCS("World"));
                list.Ucs.Add(site);
                list.Active = "Site";
                // Set writes the list to its SourceFile.
                UCSList.Set(list);
                Assert.True(File.Exists(dir.File("ucs")));

                // A fresh Get reads the file back, and GetActive returns the entry named by
                // Active.
                UCS back = UCSList.Get().GetActive();
                Assert.Equal("Site", back.Name);
                Assert.Equal(new[] { 10.0, 20.0, 1.5 }, back.Origin);
                Assert.Equal((0.5, 2.0, false), (back.RotationAngle, back.Scaling, back.IsBaseOrigin));
            }
        }
    }
}
