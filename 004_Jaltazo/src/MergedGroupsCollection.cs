/*
 * Keeps the merge relations between IDs as a list of parent-to-siblings groups, answers tree
 * queries over them, and holds an in-memory undo history. AddUndoStep pushes a deep copy of the
 * current groups. Undo restores the copy before the newest and then drops the newest, so a step is
 * expected to be recorded after each change. Only the current groups are serialized, and the undo
 * history starts empty after loading.
 */
using System.Data;
using System.Runtime.Serialization;
using System.Security.Permissions;
using Jaltazo.Common.Serializers;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Jaltazo
{
    namespace Common
    {
        namespace Data
        {
            [Serializable()]
            public class MergedGroupsCollection : SerializerBase, ISerializable
            {

                public List<MergedGroup> MergedGroups
                {
                    get { return mergedGroups; }
                    set { mergedGroups = value; }
                }
                private List<MergedGroup> mergedGroups;

                public MergedGroupsCollection()
                {
                    mergedGroups = new List<MergedGroup>();
                    mergedGroupsUndo = new List<List<MergedGroup>>();
                }
                public List<MergedGroup> DeepClone()
                {
                    return DeepClone(mergedGroups);
                }
                public void ClearUndo()
                {
                    mergedGroupsUndo.Clear();
                }
                /// <summary>
                /// Copies every group and its sibling list, so snapshots and the live list never
                /// share mutable lists; null groups and null sibling lists stay null.
                /// </summary>
                public List<MergedGroup> DeepClone(List<MergedGroup> obj)
                {
                    if (obj == null)
                    {
                        return null;
                    }
                    return obj.Select(gr => gr == null ? null : new MergedGroup()
                    {
                        Parent = gr.Parent,
                        Siblings = gr.Siblings == null ? null : new List<int>(gr.Siblings)
                    }).ToList();
                }
                /// <summary>
                /// Needs at least two snapshots, otherwise the index is out of range. With
                /// snapshots [S0, S1, S2] and a live state equal to S2, Undo makes the live list a
                /// copy of S1 and leaves [S0, S1].
                /// </summary>
                public void Undo()
                {
                    mergedGroups = DeepClone(mergedGroupsUndo[mergedGroupsUndo.Count - 2]);
                    mergedGroupsUndo.RemoveAt(mergedGroupsUndo.Count - 1);
                }
                /// <summary>
                /// Empties each snapshot list and the live list in place but keeps the number of
                /// snapshots, so a later Undo restores an empty state.
                /// </summary>
                public void Vacuum()
                {
                    foreach (var list in this.mergedGroupsUndo)
                    { list.Clear(); }
                    mergedGroups.Clear();
                }
                public void AddUndoStep()
                {
                    mergedGroupsUndo.Add(DeepClone());
                }
                private readonly List<List<MergedGroup>> mergedGroupsUndo;

                /// <summary>
                /// Walks upward by finding the group that lists p as a sibling, then moving to that
                /// group's parent. With groups 1:[2] and 2:[3], starting at 3 returns group 1, and
                /// null is returned when p is in no group. The relations must be acyclic, or the
                /// loop never ends.
                /// </summary>
                public MergedGroup GetTopMergedGroup(int p)
                {
                    MergedGroup result = null;
                    while (true)
                    {

                        MergedGroup mg = GetMergedGroup(p);
                        if (mg == null)
                        {
                            break;
                        }
                        p = mg.Parent;
                        result = mg;
                    }
                    return result;
                }
                /// <summary>
                /// Returns p's direct siblings followed by all deeper ones, for example [2, 3] for
                /// p = 1 with groups 1:[2] and 2:[3], or null when p has no group. The list is
                /// copied first because GetMergesRecursive appends to the list it receives.
                /// </summary>
                public List<int> GetAllMerges(int p)
                {
                    List<int> merges = GetMerges(p);
                    return GetMergesRecursive(merges == null ? null : new List<int>(merges));
                }
                /// <summary>
                /// Appends to and returns the given list, going depth-first over each entry's own
                /// merges; the relations must be acyclic.
                /// </summary>
                public List<int> GetMergesRecursive(List<int> merges)
                {
                    if (merges == null)
                    {
                        return merges;
                    }
                    List<int> localMerges = new List<int>();
                    foreach (int m in merges)
                    {
                        List<int> subMerges = GetMerges(m);
                        subMerges = GetMergesRecursive(subMerges == null ? null : new List<int>(subMerges));
                        if (subMerges != null)
                        {
                            localMerges.AddRange(subMerges);
                        }
                    }
                    merges.AddRange(localMerges);
                    return merges;

                }
                /// <summary>
                /// Returns the stored sibling list itself rather than a copy, so editing it changes
                /// the collection.
                /// </summary>
                public List<int> GetMerges(int p)
                {
                    MergedGroup mg = mergedGroups.Find(gr => gr.Parent == p);

                    if (mg != null)
                    {
                        return mg.Siblings;
                    }
                    return null;
                }
                /// <summary>
                /// Returns the first group whose siblings include id; every group's Siblings must
                /// be non-null here.
                /// </summary>
                public MergedGroup GetMergedGroup(int id)
                {
                    MergedGroup mg = mergedGroups.Find(gr => gr.Siblings.Contains(id));
                    return mg;
                }
                /// <summary>
                /// Appends c to p's existing group or creates a new group; duplicates are not
                /// checked, so adding the same pair twice lists c twice.
                /// </summary>
                public void Add(int p, int c)
                {
                    MergedGroup mg = mergedGroups.Find(gr => gr.Parent == p);
                    if (mg == null)
                    {
                        mergedGroups.Add(new MergedGroup(p, c));
                    }
                    else
                    {
                        mg.Siblings.Add(c);
                    }
                }
                // Custom deserialization
                protected MergedGroupsCollection(SerializationInfo info, StreamingContext context)
                {
                    try
                    {
                        // Reads only the groups; the undo history is created empty rather than
                        // restored.
                        mergedGroups = (List<MergedGroup>)info.GetValue("mergedGroups", typeof(List<MergedGroup>));
                        mergedGroupsUndo = new List<List<MergedGroup>>();
                    }
                    catch (Exception)
                    {
                        throw;
                    }
                }

                // Custom serialization fo the above values
                [SecurityPermission(SecurityAction.LinkDemand, Flags = SecurityPermissionFlag.SerializationFormatter)]
                public void GetObjectData(SerializationInfo info, StreamingContext ctxt)
                {
                    try
                    {
                        info.AddValue("mergedGroups", mergedGroups);
                    }
                    catch (Exception)
                    {
                        throw;
                    }
                }

            }
        }
    }
}
