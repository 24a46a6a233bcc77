using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Security.Permissions;

namespace Jaltazo.Common.Data
{
    /// <summary>
    /// A group of scan files in the group tree: ParentID names the parent group (-1 for the
    /// root of the ungrouped files) and ParentCount is the depth. Row is the group's grid row
    /// while it is shown (-1 when it has none); it is not saved.
    /// </summary>
    [Serializable]
    public class DataGroup : ISerializable
    {
        public int ID;
        public int ParentID;
        public int ParentCount;
        public string Name;
        public List<FileEntry> Files;
        public bool Visible;
        public bool BBoxVisible;
        public bool Expanded;
        public int Row;

        public DataGroup(int id, int parentID, int parentCount)
        {
            ID = id;
            ParentID = parentID;
            ParentCount = parentCount;
            Name = "";
            Files = new List<FileEntry>();
            Visible = true;
            BBoxVisible = false;
            Expanded = true;
            Row = -1;
        }

        protected DataGroup(SerializationInfo info, StreamingContext ctxt)
        {
            ID = (int)info.GetValue("ID", typeof(int));
            ParentID = (int)info.GetValue("ParentID", typeof(int));
            ParentCount = (int)info.GetValue("ParentCount", typeof(int));
            Name = (string)info.GetValue("Name", typeof(string));
            Files = (List<FileEntry>)info.GetValue("Files", typeof(List<FileEntry>));
            Visible = (bool)info.GetValue("Visible", typeof(bool));
            BBoxVisible = (bool)info.GetValue("BBoxVisible", typeof(bool));
            Expanded = (bool)info.GetValue("Expanded", typeof(bool));
            Row = -1;
        }

        [SecurityPermission(SecurityAction.LinkDemand, Flags = SecurityPermissionFlag.SerializationFormatter)]
        public void GetObjectData(SerializationInfo info, StreamingContext ctxt)
        {
            info.AddValue("ID", ID);
            info.AddValue("ParentID", ParentID);
            info.AddValue("ParentCount", ParentCount);
            info.AddValue("Name", Name);
            info.AddValue("Files", Files);
            info.AddValue("Visible", Visible);
            info.AddValue("BBoxVisible", BBoxVisible);
            info.AddValue("Expanded", Expanded);
        }
    }
}
