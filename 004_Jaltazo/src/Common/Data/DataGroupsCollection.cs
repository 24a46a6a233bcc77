/*
 * Keeps a tree of named groups, each owning a list of file entries, and mirrors it to and from a
 * C1FlexGrid tree view. Groups point to their parent through ParentID and carry ParentCount as
 * their nesting depth, and the methods that insert, move or remove groups adjust both. Undo works
 * by snapshots: Undo takes the newest snapshot to match the current state and restores the one
 * before it through a BinaryFormatter deep clone. Grid handlers copy row names, check boxes and
 * colours back into the entries, and SychChecks rolls file check states up to their groups.
 * SmartGrouping and GetExportData build groups or export records from selected file IDs.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using C1.Win.C1FlexGrid;
using Jaltazo.Common.Coloring;
using Jaltazo.Common.Generics;
using Jaltazo.Common.GUI;
using Jaltazo.Common.GUI.WPF;
using Jaltazo.Common.Serializers;

namespace Jaltazo.Common.Data
{
    /// <summary>
    /// Serialized through ISerializable, so only what GetObjectData writes survives a save or a
    /// DeepClone.
    /// </summary>
    [Serializable]
    public class DataGroupsCollection : SerializerBase, ISerializable
    {
        /// <summary>
        /// Value -1 in several roles: Sort starts its walk from groups with this ParentID, HasData
        /// counts groups under it only when they hold files, file moves never swap with an entry of
        /// this ID, and export writes it as class 0.
        /// </summary>
        public const int idFixedUngrouped = -1;
        List<DataGroup> groups;
        /// <summary>
        /// Snapshots for Undo, oldest first. The list is never serialized and is created empty in
        /// both constructors.
        /// </summary>
        readonly List<DataGroupsCollection> groupsUndo;
        public List<DataGroup> Groups
        {
            get { return groups; }
            set { groups = value; }
        }

        /// <summary>
        /// Next ID to hand out. AddGroup uses the current value and then increments it, so 5 gives
        /// a group with ID 5 and leaves 6. It starts at 1, including when a stream lacks the value.
        /// </summary>
        public int CurrentGroupID { get; set; } = 1;

        public DataGroupsCollection()
        {
            // Runs before the lists are created; the deserialization constructor does not call it.
            Const.ResolveEventHandler();

            groups = new List<DataGroup>();
            groupsUndo = new List<DataGroupsCollection>();
        }

        /// <summary>
        /// Deserialization constructor. A missing "groups" entry makes GetValue throw, and the
        /// exception propagates. A missing "currentGroupID" is swallowed, so the initializer value
        /// 1 remains.
        /// </summary>
        protected DataGroupsCollection(SerializationInfo info, StreamingContext ctxt)
        {
            try
            {
                groups = (List<DataGroup>)info.GetValue("groups", typeof(List<DataGroup>));
                try
                {
                    CurrentGroupID = (int)info.GetValue("currentGroupID", typeof(int));
                }
                catch (Exception) { }

                // The undo list is not in the stream. It is created here because the field is
                // readonly and no other code assigns it.
                groupsUndo = new List<DataGroupsCollection>();
            }
            catch (Exception)
            {
                throw;
            }
        }

        [System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags = System.Security.Permissions.SecurityPermissionFlag.SerializationFormatter)]
        public void GetObjectData(SerializationInfo info, StreamingContext ctxt)
        {
            try
            {
                // Only these two values are written. The undo history is left out, so saved data
                // and clones carry none.
                info.AddValue("groups", groups);
                info.AddValue("currentGroupID", CurrentGroupID);
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Sets each file's GroupID to the ID of the group whose list holds it. AddGroup moves
        /// files without touching GroupID, so this brings the back-references in line after such
        /// moves.
        /// </summary>
        public void Fix()
        {
            foreach (DataGroup group in Groups)
            {
                foreach (FileEntry fe in group.Files)
                {
                    fe.GroupID = group.ID;
                }
            }
        }

        /// <summary>
        /// True when the group with this ID, or any group below it, holds at least one file.
        /// Children are found by ParentID == id and searched recursively, and a group listed as its
        /// own parent is skipped. Example: group 2 is empty but its child 5 has a file; the loop
        /// reaches the else branch at group 5 and returns true.
        /// </summary>
        public bool GroupHasFiles(int id)
        {
            for (int i = 0; i < Groups.Count; i++)
            {
                if (id == Groups[i].ID)
                {
                    if (Groups[i].Files.Count > 0)
                        return true;
                }
                else
                {
                    if (id == Groups[i].ParentID)
                    {
                        if (Groups[i].ParentID != Groups[i].ID)
                        {
                            if (GroupHasFiles(Groups[i].ID))
                                return true;
                        }
                    }
                }
            }
            return false;
        }
        /// <summary>
        /// Independent copy of the whole collection made by a serialize/deserialize round trip. The
        /// copy starts with no undo history.
        /// </summary>
        public DataGroupsCollection DeepClone()
        {
            return DeepClone(this);
        }

        /// <summary>
        /// Writes obj into a memory stream with BinaryFormatter, rewinds to position 0 and reads it
        /// back; without the rewind, Deserialize would start at the end of the bytes just written.
        /// Every object reachable from groups must be serializable, or Serialize throws.
        /// </summary>
        public DataGroupsCollection DeepClone(DataGroupsCollection obj)
        {
            DataGroupsCollection retval;
            using (MemoryStream ms = new MemoryStream())
            {
                BinaryFormatter bf = new BinaryFormatter();
                bf.Serialize(ms, obj);
                ms.Position = 0;
                retval = (DataGroupsCollection)bf.Deserialize(ms);
            }
            return retval;
        }

        /// <summary>
        /// Same round trip for a grid row collection; the result is built from the serialized
        /// bytes, not from the input objects.
        /// </summary>
        public RowCollection DeepClone(RowCollection obj)
        {
            RowCollection retval;
            using (MemoryStream ms = new MemoryStream())
            {
                BinaryFormatter bf = new BinaryFormatter();
                bf.Serialize(ms, obj);
                ms.Position = 0;
                retval = (RowCollection)bf.Deserialize(ms);
            }
            return retval;
        }

        /// <summary>
        /// Reorders Groups depth-first: a group, then its first child, that child's first child and
        /// so on, before any siblings. It takes the first remaining group whose ParentID equals the
        /// current parent, removes it from Groups and descends into it. When none match, it backs
        /// off through groupsSorted from the end towards the start, trying each entry as the
        /// parent. Example: A(0, parent -1), B(1, parent 0), C(2, parent 1), D(3, parent 0) gives
        /// A, B, C; the back-off then tries C, B and A, finds D under A, and the result is A, B, C,
        /// D.
        /// </summary>
        public void Sort()
        {
            List<DataGroup> groupsSorted = new List<DataGroup>();
            // Every group must chain up to one whose ParentID is -1. Otherwise the back-off index
            // falls below zero and the list indexer throws.
            int parentID = -1;
            // How far from the end of groupsSorted the next back-off reads. It is reset to 1 after
            // each placement and raised after each failed search.
            int parentRemovePosOffset = 1;
            for (int i = 0; i < Groups.Count; i++)
            {
                bool added = false;
                for (int j = 0; j < Groups.Count; j++)
                {
                    if (Groups[j].ParentID == parentID)
                    {
                        groupsSorted.Add(Groups[j]);
                        parentID = Groups[j].ID;
                        // Removing the group shortens Groups, so j = Count ends the inner loop and
                        // i = -1 restarts the outer loop at 0 after its increment. The outer loop
                        // ends only when Groups is empty.
                        Groups.RemoveAt(j);
                        j = Groups.Count;
                        i = -1;
                        parentRemovePosOffset = 1;
                        added = true;
                    }
                }
                if (!added)
                {
                    parentID = groupsSorted[groupsSorted.Count - parentRemovePosOffset].ID;
                    parentRemovePosOffset++;
                    i = -1;
                }
            }
            // The same group objects in the new order; the old list was emptied by the removals
            // above.
            Groups = groupsSorted;
        }

        public void ClearUndo()
        {
            // Drops every snapshot, so CanUndo stays false until AddUndoStep has run twice more.
            groupsUndo.Clear();
        }

        /// <summary>
        /// Creates a group with the given name under parent 0 at depth 0 and appends it at the end
        /// of Groups.
        /// </summary>
        public DataGroup AddGroup(string name)
        {
            DataGroup dg = new DataGroup(CurrentGroupID++, 0, 0) { Name = name };
            Groups.Add(dg);
            return dg;
        }

        /// <summary>
        /// Three cases, checked in order. No files and no groups gives an empty group under parent
        /// 0. Otherwise selected files take priority and are moved into a new group. Only when no
        /// files are given are the selected groups wrapped in a new group. Returns null only when
        /// groups were given but none of their IDs is found.
        /// </summary>
        public DataGroup AddGroup(List<FileEntry> indexesFiles, DataGroupsCollection indexesGroups )
        {
            DataGroup newGroup = null;

            if (indexesFiles.Count == 0 && indexesGroups.Groups.Count == 0)
            {
                newGroup = new DataGroup(CurrentGroupID, 0, 0);
                Groups.Add(newGroup);
                CurrentGroupID++;
            }
            else
            if (indexesFiles.Count > 0)
            {
                // The new group becomes a child of the first file's group, whose GroupID becomes
                // the new ParentID. It takes the first file's ParentCount as its depth, with -1
                // counted as 0.
                int parentCount = indexesFiles[0].ParentCount;
                if (parentCount == -1)
                    parentCount = 0;

                newGroup = new DataGroup(CurrentGroupID, indexesFiles[0].GroupID, parentCount);
                CurrentGroupID++;
                for (int i = 0; i < indexesFiles.Count; i++)
                {
                    // Each file is first taken out of whichever group holds it, found by ID, so it
                    // is not listed twice. Its GroupID still names the old group until Fix runs.
                    RemoveFileEntry(indexesFiles[i].ID);
                    newGroup.Files.Add(indexesFiles[i]);
                }

                Groups.Add(newGroup);
            }
            else
            if (indexesGroups.Groups.Count > 0)
            {
                // Selected groups are handled last to first. The first one found gets the new
                // group inserted in front of it, copying its parent and depth, which shifts it to
                // index j + 1; later ones are found at their own index. Each selected group then
                // goes one level deeper, with its descendants, and is re-parented to the new
                // group. Example: selected groups at positions 2 and 4 put the new group at 4 and
                // the second one at 5, and both end up as its children.
                for (int i = indexesGroups.Groups.Count - 1; i >= 0; i--)
                {
                    for (int j = 0; j < Groups.Count; j++)
                    {
                        if (indexesGroups.Groups[i].ID == Groups[j].ID)
                        {
                            int index = j;
                            if (newGroup == null)
                            {
                                newGroup = new DataGroup(CurrentGroupID, Groups[j].ParentID, Groups[j].ParentCount);
                                CurrentGroupID++;
                                Groups.Insert(j, newGroup);
                                index = j + 1;
                            }
                            // Depth is recalculated before ParentID changes. RecalcParentCount
                            // follows children by the selected group's own ID, which the
                            // re-parenting does not alter.
                            RecalcParentCount(Groups[index].ID, Groups[index].ParentCount + 1);
                            DataGroup dg = Groups[index];
                            dg.ParentID = newGroup.ID;
                            Groups[index] = dg;
                            break;
                        }
                    }
                }
            }
            return newGroup;
        }

        /// <summary>
        /// Restores the second newest snapshot, the state before the last recorded step, and drops
        /// the newest. Example: snapshots S0, S1, S2 with S2 current leave S0, S1 and a state equal
        /// to S1. The snapshot is cloned again so that later edits cannot alter the stored copy.
        /// With fewer than two snapshots the index is out of range, so call CanUndo first.
        /// </summary>
        public void Undo()
        {
            DataGroupsCollection dgc = DeepClone(groupsUndo[groupsUndo.Count - 2]);
            groups = dgc.Groups;
            CurrentGroupID = dgc.CurrentGroupID;
            groupsUndo.RemoveAt(groupsUndo.Count - 1);
        }

        /// <summary>
        /// Stores a deep copy of the current state. The copy has no undo list of its own, so
        /// snapshots do not nest.
        /// </summary>
        public void AddUndoStep()
        {
            groupsUndo.Add(DeepClone());
        }

        /// <summary>
        /// Two snapshots are needed: the newest mirrors the current state, and the one before it is
        /// what Undo restores.
        /// </summary>
        public bool CanUndo()
        {
            if (groupsUndo.Count < 2)
                return false;

            return true;
        }

        /// <summary>
        /// True when childID lies anywhere under parentID, either as a direct child or under one of
        /// parentID's children, searched recursively. Example: 3 under 2 under 1 makes IsChild(1,
        /// 3) true through the recursive call for group 2.
        /// </summary>
        public bool IsChild(int parentID, int childID)
        {
            for (int i = 0; i < Groups.Count; i++)
            {
                if (childID == Groups[i].ID && parentID == Groups[i].ParentID)
                    return true;
                else
                    if (parentID == Groups[i].ParentID)
                {
                    if (IsChild(Groups[i].ID, childID))
                        return true;
                }

            }
            return false;
        }

        /// <summary>
        /// Flattens all files in group order into a new list. The entries are the objects the
        /// groups hold, so changes made through the list reach the groups.
        /// </summary>
        public List<FileEntry> GetFileEntries()
        {
            List<FileEntry> indexesFiles = new List<FileEntry>();

            for (int i = 0; i < Groups.Count; i++)
            {
                for (int j = 0; j < Groups[i].Files.Count; j++)
                {
                    indexesFiles.Add(Groups[i].Files[j]);
                }
            }
            return indexesFiles;
        }

        /// <summary>
        /// Searches groups in order and returns the first entry whose FileFullPath matches with
        /// ordinal, case-sensitive equality. fe is null when the result is false.
        /// </summary>
        public bool FileEntryPathExist(string path, out FileEntry fe)
        {
            fe = null;
            foreach (DataGroup dg in Groups)
            {
                fe = dg.Files.FirstOrDefault(f => f.FileFullPath == path);
                if (fe != null)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Same search by file ID; fe is non-null only on success.
        /// </summary>
        public bool FileEntryExist(int id, out FileEntry fe)
        {
            fe = null;
            foreach (DataGroup dg in Groups)
            {
                fe = dg.Files.FirstOrDefault(f => f.ID == id);
                if (fe != null)
                    return true;
            }
            return false;
        }
        /// <summary>
        /// Removes the first group with exactly this name, if there is one, through
        /// RemoveGroup(int).
        /// </summary>
        public void RemoveGroup(string name)
        {
            DataGroup dg = GetGroup(name);
            if (dg != null)
            {
                RemoveGroup(dg.ID);
            }
        }
        /// <summary>
        /// Removes the first group with this ID and hands its files to its parent group, updating
        /// their GroupID. The files are dropped when no group carries that parent ID.
        /// DecreaseParent then moves the removed group's children one level up. If the ID is not
        /// found, no files move, ParentID stays -1, and any groups listing that ID as parent are
        /// moved under -1.
        /// </summary>
        public void RemoveGroup(int GroupID)
        {
            int ParentID = -1;
            List<FileEntry> indexesFiles = new List<FileEntry>();
            for (int i = 0; i < Groups.Count; i++)
            {
                if (GroupID == Groups[i].ID) // Найдена группа
                {
                    indexesFiles = Groups[i].Files;
                    ParentID = Groups[i].ParentID;
                    Groups.RemoveAt(i);
                    break;
                }
            }
            for (int i = 0; i < Groups.Count; i++)
            {
                if (ParentID == Groups[i].ID) // перенесены файлы в родительскую группу
                {
                    foreach (FileEntry fe in indexesFiles)
                    {
                        fe.GroupID = Groups[i].ID;
                    }

                    Groups[i].Files.AddRange(indexesFiles);
                }
            }
            DecreaseParent(GroupID, ParentID);
        }

        /// <summary>
        /// Re-parents the direct children of GroupID to ParentID and lowers their depth by one. It
        /// then recurses with the child's own ID as both arguments, so grandchildren keep their
        /// parent but also lose one level. Example: removing 2 from 1 &gt; 2 &gt; 3 &gt; 4 puts 3
        /// directly under 1, while 4 stays under 3, and both become one level shallower.
        /// </summary>
        void DecreaseParent(int GroupID, int ParentID)
        {
            for (int i = 0; i < Groups.Count; i++)
            {
                if (GroupID == Groups[i].ParentID) // Группа для удаления была родительской для текущей группы
                {
                    Groups[i].ParentID = ParentID;
                    Groups[i].ParentCount--;
                    DecreaseParent(Groups[i].ID, Groups[i].ID);
                }
            }
        }

        /// <summary>
        /// True when any group has a parent other than -1, or when a group under -1 holds files.
        /// Empty groups under -1 alone count as no data.
        /// </summary>
        public bool HasData()
        {
            for (int i = 0; i < Groups.Count; i++)
            {
                if (Groups[i].ParentID != idFixedUngrouped)
                    return true;
                else
                if (Groups[i].Files.Count > 0)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Moves each selected group one step down among its siblings, the groups with the same
        /// ParentID, by swapping it with the nearest following sibling that is not selected. The
        /// scan runs from the end of Groups, so lastidx ends at the closest sibling below.
        /// Selections are handled last to first so that a selected block moves together: with
        /// siblings 2 and 5 selected and 7 unselected, 5 swaps with 7, then 2 skips the selected
        /// group now at 7 and swaps with 5. Only the two list entries trade places; their children
        /// stay where they were.
        /// </summary>
        public bool MoveDownGroup(DataGroupsCollection indexesGroups)
        {
            bool retval = false;
            if (indexesGroups.Groups.Count > 0)
            {
                for (int i = indexesGroups.Groups.Count - 1; i >= 0; i--)
                {
                    int lastidx = -1;
                    for (int j = Groups.Count - 1; j >= 0; j--)
                    {
                        if (indexesGroups.Groups[i].ID == Groups[j].ID)
                        {
                            // No unselected sibling follows the selected group, so it is already
                            // last and nothing moves.
                            if (lastidx == -1)
                            {
                                break;
                            }
                            DataGroup tmp = Groups[j];
                            Groups[j] = Groups[lastidx];
                            Groups[lastidx] = tmp;
                            retval = true;
                            break;
                        }
                        else
                        {
                            if (indexesGroups.Groups[i].ParentID == Groups[j].ParentID)
                            {
                                // если предыдущая была выделена, то пропускаем объект сохраняя последний
                                bool found = false;
                                for (int k = indexesGroups.Groups.Count - 1; k >= 0; k--)
                                {
                                    if (Groups[j].ID == indexesGroups.Groups[k].ID)
                                        found = true;
                                }
                                if (!found)
                                    lastidx = j;
                            }
                        }
                    }
                }
            }
            return retval;
        }

        /// <summary>
        /// Mirror of MoveDownGroup: it scans forward, swaps with the nearest preceding unselected
        /// sibling and handles selections first to last. The group with ID 0 is never moved and
        /// never used as a swap target.
        /// </summary>
        public bool MoveUpGroup(DataGroupsCollection indexesGroups)
        {
            bool retval = false;
            for (int i = 0; i < indexesGroups.Groups.Count; i++)
            {
                int lastidx = -1;
                for (int j = 0; j < Groups.Count; j++)
                {
                    if (indexesGroups.Groups[i].ID == Groups[j].ID && Groups[j].ID != 0)
                    {
                        if (lastidx == -1)
                        {
                            break;
                        }
                        DataGroup tmp = Groups[j];
                        Groups[j] = Groups[lastidx];
                        Groups[lastidx] = tmp;
                        retval = true;
                        break;
                    }
                    else
                    {
                        if (indexesGroups.Groups[i].ParentID == Groups[j].ParentID && Groups[j].ID != 0)
                        {
                            // если предыдущая была выделена, то пропускаем объект сохраняя последний
                            bool found = false;
                            for (int k = indexesGroups.Groups.Count - 1; k >= 0; k--)
                            {
                                if (Groups[j].ID == indexesGroups.Groups[k].ID)
                                    found = true;
                            }
                            if (!found)
                                lastidx = j;
                        }
                    }
                }
            }
            return retval;
        }

        /// <summary>
        /// Sets the group's depth to ParentCount and each descendant's depth to one more per level.
        /// Example: 2 on group 5 gives its children 3 and their children 4.
        /// </summary>
        public void RecalcParentCount(int GroupID, int ParentCount)
        {
            for (int i = 0; i < Groups.Count; i++)
            {
                if (GroupID == Groups[i].ID)
                {
                    DataGroup dg = Groups[i];
                    dg.ParentCount = ParentCount;
                    Groups[i] = dg;
                }
                else
                    if (GroupID == Groups[i].ParentID)
                {
                    RecalcParentCount(Groups[i].ID, ParentCount + 1);
                }
            }
        }

        /// <summary>
        /// Removes at most one entry: the first one with this ID, in the first group that contains
        /// it.
        /// </summary>
        public void RemoveFileEntry(int id)
        {
            foreach (DataGroup dg in Groups)
            {
                FileEntry fe = dg.Files.FirstOrDefault(f => f.ID == id);
                if (fe != null)
                {
                    dg.Files.Remove(fe);
                    return;
                }
            }
        }

        /// <summary>
        /// Moves each selected file, matched by path, one place up inside its group. A file stays
        /// put when it is at the top, when the entry above it is also selected, or when that entry
        /// has ID -1; the search then continues for another entry with the same path. Files are
        /// handled in selection order, so with a, b, c and the selection listing b before c, b
        /// swaps with a, then c swaps with a, giving b, c, a. Once a file has swapped, its search
        /// stops.
        /// </summary>
        public bool MoveFileUp(List<FileEntry> indexesFiles)
        {
            bool retval = false;
            for (int i = 0; i < indexesFiles.Count; i++)
            {
                bool found = false;
                string searching = indexesFiles[i].FileFullPath;
                for (int j = 0; j < Groups.Count && !found; j++)
                {
                    for (int k = 0; k < Groups[j].Files.Count && !found; k++)
                    {
                        if (searching == Groups[j].Files[k].FileFullPath && k != 0)
                        {
                            int prev = k - 1;
                            bool issel = false;
                            for (int m = 0; m < indexesFiles.Count && !issel; m++)
                            {
                                if (indexesFiles[m].FileFullPath == Groups[j].Files[prev].FileFullPath)
                                    issel = true;
                            }
                            if (!issel && Groups[j].Files[prev].ID != DataGroupsCollection.idFixedUngrouped)
                            {
                                FileEntry tmp = Groups[j].Files[k];
                                Groups[j].Files[k] = Groups[j].Files[prev];
                                Groups[j].Files[prev] = tmp;
                                retval = true;
                                found = true;
                            }
                        }
                    }
                }
            }
            return retval;
        }

        /// <summary>
        /// Mirror of MoveFileUp. It handles the selection last to first, searches each group from
        /// its end and swaps with the following entry. The last entry, and any entry followed by
        /// one with ID -1, stays in place.
        /// </summary>
        public bool MoveFileDown(List<FileEntry> indexesFiles)
        {
            bool retval = false;
            for (int i = indexesFiles.Count - 1; i >= 0; i--)
            {
                bool found = false;
                string searching = indexesFiles[i].FileFullPath;
                for (int j = 0; j < Groups.Count && !found; j++)
                {
                    for (int k = Groups[j].Files.Count - 1; k >= 0 && !found; k--)
                    {
                        if (searching == Groups[j].Files[k].FileFullPath && k != Groups[j].Files.Count - 1)
                        {
                            int next = k + 1;
                            bool issel = false;
                            for (int m = 0; m < indexesFiles.Count && !issel; m++)
                            {
                                if (indexesFiles[m].FileFullPath == Groups[j].Files[next].FileFullPath)
                                    issel = true;
                            }
                            if (!issel && Groups[j].Files[next].ID != DataGroupsCollection.idFixedUngrouped)
                            {
                                FileEntry tmp = Groups[j].Files[k];
                                Groups[j].Files[k] = Groups[j].Files[next];
                                Groups[j].Files[next] = tmp;
                                retval = true;
                                found = true;
                            }
                        }
                    }
                }
            }
            return retval;
        }

        /// <summary>
        /// Copies one grid row back into the model. A row without a path is a group row, found by
        /// its group ID column; its name, both check boxes and the node's expanded state are
        /// copied. Otherwise it is a file row, found by its ID column; its name and check boxes are
        /// copied. Any check state other than Checked is stored as false.
        /// </summary>
        public void UpdateGroupsFromGrid(int row, C1FlexGrid flex)
        {
            if (flex[row, GridConst.colPath] == null)
            {
                int idToSearch = Convert.ToInt32(flex[row, GridConst.colGroupID]);
                for (int i = 0; i < Groups.Count; i++)
                {
                    if (idToSearch == Groups[i].ID)  // group
                    {
                        DataGroup dg = Groups[i];
                        dg.Name = flex[row, GridConst.colFileName].ToString();
                        if (flex.GetCellCheck(row, GridConst.colV) == CheckEnum.Checked)
                            dg.Visible = true;
                        else
                            dg.Visible = false;
                        if (flex.GetCellCheck(row, GridConst.colBBOX) == CheckEnum.Checked)
                            dg.BBoxVisible = true;
                        else
                            dg.BBoxVisible = false;
                        dg.Expanded = flex.Rows[row].Node.Expanded;

                        Groups[i] = dg;
                        break;
                    }
                }
            }
            else
            {
                int idToSearch = Convert.ToInt32(flex[row, GridConst.colID].ToString());
                int idGroup = Convert.ToInt32(flex[row, GridConst.colGroupID]);

                FileEntry fe;
                for (int i = 0; i < Groups.Count; i++)
                {
                    for (int j = 0; j < Groups[i].Files.Count; j++)
                    {
                        if (idToSearch == Groups[i].Files[j].ID)
                        {
                            fe = Groups[i].Files[j];
                            fe.FileName = flex[row, GridConst.colFileName].ToString();

                            if (flex.GetCellCheck(row, GridConst.colV) == CheckEnum.Checked)
                                fe.Visible = true;
                            else
                                fe.Visible = false;
                            if (flex.GetCellCheck(row, GridConst.colBBOX) == CheckEnum.Checked)
                                fe.BBoxVisible = true;
                            else
                                fe.BBoxVisible = false;
                            Groups[i].Files[j] = fe;                            
                            // This break leaves only the inner loop; the outer loop keeps scanning
                            // the remaining groups.
                            break;
                        }
                    }
                }

            }
        }

        // owner is the System.Windows.Window of the picker, taken as object: the binary formatter
        // reads every method signature of this class, which fails where WPF is missing.
        public void UpdateColorAfterEdit(RowColEventArgs e, C1FlexGrid flex, ColorItemCollection colors, object owner)
        {
            // Applies the colour from the edited cell to its file and to each other selected file
            // row. The cell text is turned into a colour ID, and the value -2 opens the custom
            // picker instead. The colour ID always spreads to the other rows, but the custom ARGB
            // spreads only when the picker changed it. Group rows in the selection are skipped,
            // and the edited row is repainted last.
            if (FileEntryExist(Convert.ToInt32(flex[e.Row, GridConst.colID]), out FileEntry fe))
            {
                // Saved so that a cancelled picker, which leaves ColorCustom unchanged, can be
                // told apart from a new custom choice.
                int customcolorbefore = fe.ColorCustom;

                int c = ColorItemCollection.KWord_To_ID(flex[e.Row, e.Col].ToString());
                if (c == -2)
                {
                    PickCustomColor(fe, owner);
                }
                else
                {
                    fe.Color = c;
                }

                bool applyCustomColorToAll = customcolorbefore != fe.ColorCustom;

                for (int i = 0; i < flex.Rows.Selected.Count; i++)
                {
                    int selrow = flex.Rows.Selected[i].Index;
                    if (selrow != e.Row && flex[selrow, GridConst.colPath] != null)
                    {
                        if (FileEntryExist(Convert.ToInt32(flex[selrow, GridConst.colID]), out FileEntry sel_fe))
                        {
                            sel_fe.Color = fe.Color;
                            if (applyCustomColorToAll)
                                sel_fe.ColorCustom = fe.ColorCustom;

                            SetRowColor(sel_fe, flex, selrow, GridConst.colColor, GridConst.colV, colors);
                        }
                    }
                }

                SetRowColor(fe, flex, e.Row, GridConst.colColor, GridConst.colV, colors);
            }
        }

        // Kept apart from UpdateColorAfterEdit so that only choosing the custom colour needs WPF
        // (the JIT loads the picker's assembly when it compiles this method).
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static void PickCustomColor(FileEntry fe, object owner)
        {
            // Seeds the picker with the stored custom ARGB, converted channel by channel into a
            // WPF colour. owner must be a WPF Window, or the cast throws.
            System.Drawing.Color TColor = System.Drawing.Color.FromArgb(fe.ColorCustom);

            ColorPickerWindow cpw = new(){ Owner = (System.Windows.Window)owner, WindowStartupLocation = System.Windows.WindowStartupLocation.CenterOwner, Value = System.Windows.Media.Color.FromArgb(TColor.A, TColor.R, TColor.G, TColor.B) };
            // Modal. On success the picked ARGB is stored as both the custom value and the active
            // colour; on cancel fe is left untouched.
            cpw.ShowDialog();

            if (cpw.Success)
            {
                TColor = System.Drawing.Color.FromArgb(cpw.Value.Value.A, cpw.Value.Value.R, cpw.Value.Value.G, cpw.Value.Value.B);
                fe.ColorCustom = fe.Color = TColor.ToArgb();
            }
        }

        /// <summary>
        /// Writes the colour name into colColor and paints the colPreview cell. A colour ID with no
        /// palette item shows the custom keyword and the stored custom ARGB. A palette item shows
        /// its name and uses its value as the colour when IsColor accepts it, and white otherwise.
        /// Nothing happens when colors is null.
        /// </summary>
        public void SetRowColor(FileEntry fe, C1FlexGrid flex, int row, int colColor, int colPreview, ColorItemCollection colors)
        {
            if (colors == null)
                return;

            ColorItem ci = colors.Get(fe.Color);
            System.Drawing.Color clr = System.Drawing.Color.White;
            if (ci == null)
            {
                flex[row, colColor] = ColorItemCollection.ColorCustomKWord;
                clr = System.Drawing.Color.FromArgb(fe.ColorCustom);
            }
            else
            {
                flex[row, colColor] = ci.name;
                if (ColorItemCollection.IsColor(ci.value))
                    clr = System.Drawing.Color.FromArgb(ci.value);
            }

            // When the preview cell has no style, it gets a new one named after the current style
            // count, so successive styles get different names. BackColor then changes only cells
            // that share that style.
            CellStyle cs = flex.GetCellStyle(row, colPreview);
            if (cs == null)
            {
                flex.SetCellStyle(row, colPreview, flex.Styles.Add("NormalCell" + (flex.Styles.Count).ToString()));
                cs = flex.GetCellStyle(row, colPreview);
            }
            cs.BackColor = clr;
        }

        /// <summary>
        /// Selects grid rows again after a rebuild: group rows, which have no path, are matched by
        /// group ID, and file rows by file ID. Row 0 is not searched, and rows that are already
        /// selected stay selected.
        /// </summary>
        public void RestoreGridSel(C1FlexGrid flex, DataGroupsCollection selectedGroups, List<FileEntry> selectedFiles, int colPath, int colID, int colGroupID)
        {
            for (int i = selectedGroups.Groups.Count - 1; i >= 0; i--)
            {
                for (int j = 1; j < flex.Rows.Count; j++)
                {
                    if (Convert.ToInt32(flex[j, colGroupID]) == selectedGroups.Groups[i].ID && flex[j, colPath] == null)
                    {
                        flex.Rows[j].Selected = true;
                    }
                }
            }

            for (int i = selectedFiles.Count - 1; i >= 0; i--)
            {
                FileEntry fe = selectedFiles[i];
                for (int j = 1; j < flex.Rows.Count; j++)
                {
                    if (flex[j, colPath] != null)
                    {
                        if (Convert.ToInt32(flex[j, colID].ToString()) == fe.ID)
                        {
                            flex.Rows[j].Selected = true;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Keeps check boxes consistent after a click. A click on a group row copies its state to
        /// each following row of greater level, which is its subtree in the grid, and writes each
        /// row into the model. Then each group row, from the bottom up, takes its V and BBOX state
        /// from the file rows directly beneath it and from checked groups below it. Passing row =
        /// -1 skips the model updates and only recomputes the grid.
        /// </summary>
        public void SychChecks(int row, int col, C1FlexGrid flex)
        {
            if (row != -1 && col != -1 && flex[row, GridConst.colPath] == null)
            {
                CheckEnum currentCheck = flex.GetCellCheck(row, col);
                int level = flex.Rows[row].Node.Level;

                for (int i = row + 1; i < flex.Rows.Count; i++)
                {
                    // The first row at the same or a shallower level ends the subtree.
                    if (level >= flex.Rows[i].Node.Level)
                        break;

                    flex.SetCellCheck(i, col, currentCheck);
                    UpdateGroupsFromGrid(i, flex);
                }
            }

            if (row != -1)
                UpdateGroupsFromGrid(row, flex);


            // Running state of the file rows met since the last group row. Once a file is Checked
            // the state stays Checked; otherwise it holds the state of the latest file read, which
            // is the topmost one.
            CheckEnum cntV = CheckEnum.Unchecked;
            CheckEnum cntBBOX = CheckEnum.Unchecked;
            // IDs of groups already set to Checked in the current top-level tree; used to check
            // their ancestors.
            List<int> checkedIds_V = new();
            List<int> checkedIds_BBOX = new();
            // son checks
            for (int i = flex.Rows.Count - 1; i >= 2; i--)
            {
                // Rows 0 and 1 are never visited, and the bottom-up scan stops at the first
                // level-0 file row it meets.
                int i_Level = flex.Rows[i].Node.Level;

                if (i_Level == 0 && flex[i, GridConst.colPath] != null) // файл не в группах
                    break;
                else
                {
                    if (flex[i, GridConst.colPath] == null)
                    {
                        // A group row becomes Checked if a file beneath it was Checked, or if
                        // SynchChecksEx finds a checked group below it. Example: G1 > G2 > checked
                        // file f. f makes G2 Checked and records G2; G1 has no checked file of its
                        // own, but IsChild(G1, G2) makes it Checked.
                        SynchChecksEx(ref cntV, ref checkedIds_V, flex, i, GridConst.colGroupID);
                        SynchChecksEx(ref cntBBOX, ref checkedIds_BBOX, flex, i, GridConst.colGroupID);

                        flex.SetCellCheck(i, GridConst.colV, cntV);
                        flex.SetCellCheck(i, GridConst.colBBOX, cntBBOX);
                        // Reset so that the next group up starts from its own file rows.
                        cntV = CheckEnum.Unchecked;
                        cntBBOX = CheckEnum.Unchecked;

                        if (row != -1)
                            UpdateGroupsFromGrid(i, flex);

                        // At a top-level group the recorded IDs are cleared, so one tree's checked
                        // groups do not check groups in the tree above.
                        if (i_Level == 0)
                        {
                            checkedIds_V.Clear();
                            checkedIds_BBOX.Clear();
                        }
                    }
                    else
                    {
                        if (cntV != CheckEnum.Checked)
                            cntV = flex.GetCellCheck(i, GridConst.colV);
                        if (cntBBOX != CheckEnum.Checked)
                            cntBBOX = flex.GetCellCheck(i, GridConst.colBBOX);
                    }
                }
            }
        }

        /// <summary>
        /// Records this group's ID when check is already Checked. Otherwise it sets check to
        /// Checked if IsChild places any recorded group under this one.
        /// </summary>
        private void SynchChecksEx(ref CheckEnum check, ref List<int> checkedIds, C1FlexGrid flex, int i, int colGroupID)
        {
            if (check == CheckEnum.Checked)
            {
                checkedIds.Add(Convert.ToInt32(flex[i, GridConst.colGroupID]));
                return;
            }

            for (int checkId = 0; checkId < checkedIds.Count; checkId++)
            {
                if (IsChild(Convert.ToInt32(flex[i, GridConst.colGroupID]), checkedIds[checkId]))
                {
                    check = CheckEnum.Checked;
                    return;
                }
            }
        }

        /// <summary>
        /// True when any group holds a file whose FileName equals name, ignoring case. Group names
        /// are not checked.
        /// </summary>
        public bool NameExist(string name)
        {
            if (Groups.Find((dg) =>
            {
                if (dg.Files.Find((fe) =>
                {
                    return String.Compare(fe.FileName, name, true) == 0;
                }) == null)
                    return false;
                else
                    return true;
            }) == null)
                return false;
            else
                return true;
        }

        /// <summary>
        /// First group with exactly this name, or null.
        /// </summary>
        public DataGroup GetGroup(string name)
        {
            return Groups.Find(dg => dg.Name == name);
        }
        /// <summary>
        /// First group with this ID, or null.
        /// </summary>
        public DataGroup GetGroup(int id)
        {
            return Groups.Find(dg => dg.ID == id);
        }

        /// <summary>
        /// Returns id followed by the IDs of all its descendants. Each pass over Groups adds at
        /// most one new ID, the first group whose parent is already listed, and then starts over;
        /// the loop ends after a pass that adds nothing. Because an ID is added only once, a cycle
        /// cannot keep the loop running. Example: 4 under 1 and 7 under 4 gives [1, 4, 7].
        /// </summary>
        public List<int> GetRelated(int id)
        {
            List<int> founds = new List<int>();
            founds.Add(id);
            bool loop = true;
            while (loop)
            {
                loop = false;
                for (int i_grp = 0; i_grp < Groups.Count; i_grp++)
                {
                    if (founds.Exists(element => element == Groups[i_grp].ParentID))
                    {
                        if (!founds.Exists(element => element == Groups[i_grp].ID))
                        {
                            founds.Add(Groups[i_grp].ID);
                            loop = true;
                            break;
                        }
                    }
                }
            }
            return founds;
        }
        /// <summary>
        /// All file names in group order, with duplicates kept.
        /// </summary>
        public List<string> GetFileNames()
        {
            List<string> arr = new List<string>();
            for (int i = 0; i < Groups.Count; i++)
            {
                for (int j = 0; j < Groups[i].Files.Count; j++)
                {
                    arr.Add(Groups[i].Files[j].FileName);
                }
            }
            return arr;
        }

        /// <summary>
        /// Finds the first group holding a file with this ID, then that file within it; null when
        /// there is none.
        /// </summary>
        public FileEntry GetFile(int id)
        {
            DataGroup dg = Groups.Find((dg) =>
            {
                if (dg.Files.Find((fe) =>
                {
                    return fe.ID == id;
                }) == null)
                    return false;
                else
                    return true;
            });

            if (dg != null)
            {
                return dg.Files.Find((fe) =>
                {
                    return fe.ID == id;
                });
            }
            return null;
        }

        /// <summary>
        /// Same lookup by FileName, using exact, case-sensitive equality, unlike NameExist.
        /// </summary>
        public FileEntry GetFile(string name)
        {
            DataGroup dg = Groups.Find((dg) =>
            {
                if (dg.Files.Find((fe) =>
                {
                    return fe.FileName == name;
                }) == null)
                    return false;
                else
                    return true;
            });

            if (dg != null)
            {
                return dg.Files.Find((fe) =>
                {
                    return fe.FileName == name;
                });
            }
            return null;
        }

        /// <summary>
        /// Groups selected files by the third component of their position. With moveToExternal, any
        /// group with localized name 1033 is removed first, and a new group with that name takes
        /// every file in the collection. Files without a position are ignored, and the method
        /// returns when none remain. Each cluster becomes a collapsed group named with localized
        /// string 1032 and a running number, replacing a group that already has that name.
        /// </summary>
        public void SmartGrouping(List<int> selectedStations, double step, string indexDir, bool moveToExternal)
        {
            if (moveToExternal)
            {
                string name = Localization.Instance.GetString(1033);
                RemoveGroup(name);
                DataGroup dgrp = AddGroup(GetFileEntries(), new DataGroupsCollection());
                dgrp.Name = name;
                dgrp.Expanded = false;
            }

            List<(double, FileEntry)> source_unsorted = new List<(double, FileEntry)>();
            foreach (int id in selectedStations)
            {
                if (FileEntryExist(id, out FileEntry fe))
                {
                    // GetPosition may return null; such files take no part in the clustering.
                    var pos = fe.GetPosition(indexDir);
                    if (pos != null)
                        source_unsorted.Add((pos.Value.Item3, fe));
                }
            }

            if (source_unsorted.Count == 0)
                return;

            // The values are sorted ascending and split into runs in which each value lies less
            // than step from the previous one, so a run can span more than step. Example: 0, 0.3,
            // 0.6, 2.0 with step 0.5 gives {0, 0.3, 0.6} and {2.0}. With step zero or below, the
            // first value already fails the test, so an empty group is created first.
            List<(double, FileEntry)> source = source_unsorted.OrderBy(p => p.Item1).ToList();
            double current = source.First().Item1;
            List<FileEntry> dataGroup = new List<FileEntry>();
            int poz = 1;

            foreach (var ds in source)
            {
                if (Math.Abs(current - ds.Item1) < step)
                {
                    current = ds.Item1;
                    dataGroup.Add(ds.Item2);
                }
                else
                {
                    string name = $"{Localization.Instance.GetString(1032)} {poz++}";
                    RemoveGroup(name);
                    DataGroup dgrp = AddGroup(dataGroup, new DataGroupsCollection());
                    dgrp.Name = name;
                    dgrp.Expanded = false;
                    current = ds.Item1;
                    dataGroup = new List<FileEntry> { ds.Item2 };
                }
            }
            // The last run has no following value to close it, so it is added here.
            if (dataGroup.Count > 0)
            {
                string name = $"{Localization.Instance.GetString(1032)} {poz}";
                RemoveGroup(name);
                DataGroup dgrp = AddGroup(dataGroup, new DataGroupsCollection());
                dgrp.Name = name;
                dgrp.Expanded = false;
            }
        }

        /// <summary>
        /// Builds one export record per file. Direct files of each selected group found here come
        /// first; files in that group's subgroups are not included. Then come selected files whose
        /// GroupID does not match a selected group, since the files of selected groups were already
        /// emitted. Each record carries the file ID as its class, with -1 written as 0, and the
        /// file name.
        /// </summary>
        public List<PointCloudEngine.EXPORT_CLASS> GetExportData(List<FileEntry> indexesFiles, DataGroupsCollection indexesGroups)
        {
            PointCloudEngine.EXPORT_CLASS ec = new();
            List<PointCloudEngine.EXPORT_CLASS> retVal = new List<PointCloudEngine.EXPORT_CLASS>();

            for (int i = 0; i < indexesGroups.Groups.Count; i++)
            {
                DataGroup dg = Groups.Find(dg => dg.ID == indexesGroups.Groups[i].ID);
                if (dg != null)
                {
                    foreach (FileEntry fe in dg.Files)
                    {
                        ec.cls = fe.ID;
                        if (ec.cls == DataGroupsCollection.idFixedUngrouped)
                            ec.cls = 0;
                        ec.name = fe.FileName;
                        retVal.Add(ec);
                    }

                }
            }

            for (int i = 0; i < indexesFiles.Count; i++)
            {
                if (indexesGroups.Groups.Find((dg) => dg.ID == indexesFiles[i].GroupID) == null)
                {
                    ec.cls = indexesFiles[i].ID;
                    if (ec.cls == DataGroupsCollection.idFixedUngrouped)
                        ec.cls = 0;
                    ec.name = indexesFiles[i].FileName;
                    retVal.Add(ec);
                }
            }

            return retVal;
        }

    }
}
