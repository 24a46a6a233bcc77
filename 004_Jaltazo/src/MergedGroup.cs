/*
 * Records one merge, a parent ID together with the list of IDs merged into it, and persists both
 * through custom serialization under the keys parent and siblings. MergedGroupsCollection searches
 * these groups by parent and by sibling membership.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Security.Permissions;

namespace Jaltazo
{
    namespace Common
    {
        namespace Data
        {
            [Serializable]
            public class MergedGroup : ISerializable
            {
                private int parent;
                /// <summary>
                /// The setter stores the given list itself rather than a copy, so later changes
                /// made through the caller's reference affect the group; it also accepts null.
                /// </summary>
                public List<int> Siblings
                {
                    get { return siblings; }
                    set { siblings = value; }
                }
                public int Parent
                {
                    get { return parent; }
                    set { parent = value; }
                }
                private List<int> siblings;

                /// <summary>
                /// Leaves parent at 0 with an empty sibling list; callers such as DeepClone set
                /// Parent and Siblings afterwards.
                /// </summary>
                public MergedGroup()
                {
                    siblings = new List<int>();
                }
                public MergedGroup(int p, int c)
                {
                    parent = p;
                    siblings = new List<int>();
                    siblings.Add(c);
                }
                // Custom deserialization
                protected MergedGroup(SerializationInfo info, StreamingContext ctxt)
                {
                    try
                    {
                        // Reads the same two keys that GetObjectData writes, restoring the sibling
                        // list as a whole List<int>.
                        this.parent = (int)info.GetValue("parent", typeof(int));
                        this.siblings = (List<int>)info.GetValue("siblings", typeof(List<int>));
                    }
                    catch (Exception)
                    {
                        throw;
                    }
                }
                // Custom serialization
                [SecurityPermission(SecurityAction.LinkDemand, Flags = SecurityPermissionFlag.SerializationFormatter)]
                public void GetObjectData(SerializationInfo info, StreamingContext ctxt)
                {
                    try
                    {
                        info.AddValue("parent", this.parent);
                        info.AddValue("siblings", this.siblings);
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
