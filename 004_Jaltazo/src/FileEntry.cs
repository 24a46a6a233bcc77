/*
 * Describes one file entry: its path, format, grouping, visibility flags, colors and numeric ID,
 * which it saves and restores through custom ISerializable serialization. The full path may carry
 * a class name after a '|' separator, and GetFullPath and ExtractFaroClass split the two parts
 * apart. GetFile and GetPosition locate and read a per-station position file in an index
 * directory, named by the entry's ID.
 */
using System;
using System.Drawing;
using System.IO;
using System.Runtime.Serialization;
using System.Security.Permissions;

namespace Jaltazo
{
    namespace Common
    {
        namespace Data
        {
            [Serializable]
            public class FileEntry : ISerializable
            {
                public string FileName;
                public string FileFullPath;
                public string FileFormat;
                public int Color;
                public int ColorCustom;
                public int GroupID;
                public int Row;
                public int ParentCount;

                public bool Visible;
                public bool BBoxVisible;


                public string FaroClass;

                public int ID;


                /// <summary>
                /// Creates an empty entry that is visible, with its bounding box hidden, Color set
                /// to 0 and ColorCustom set to violet's ARGB value.
                /// </summary>
                public FileEntry(int id)
                {
                    FileFullPath = "";
                    FileName = "";
                    FileFormat = "";
                    GroupID = 0;
                    Row = 0;
                    ParentCount = 0;
                    Visible = true;
                    BBoxVisible = false;

                    ID = id;
                    Color = 0;
                    ColorCustom = System.Drawing.Color.Violet.ToArgb();
                }

                /// <summary>
                /// Uses the same defaults as the ID-only constructor, taking path, name, format,
                /// group, row and parent count from the arguments.
                /// </summary>
                public FileEntry(string fileFullPath, string fileName, string fileFormat, int gid, int row, int pc, int id)
                {
                    FileFullPath = fileFullPath;
                    FileName = fileName;
                    FileFormat = fileFormat;
                    GroupID = gid;
                    Row = row;
                    ParentCount = pc;
                    Visible = true;
                    BBoxVisible = false;

                    ID = id;
                    Color = 0;
                    ColorCustom = System.Drawing.Color.Violet.ToArgb();
                }

                // Custom deserialization
                protected FileEntry(SerializationInfo info, StreamingContext ctxt)
                {
                    try
                    {

                        // The keys must match those written in GetObjectData; Color and
                        // ColorCustom use the lowercase keys color and colorCustom. FaroClass is
                        // not stored, so it is null after deserialization until ExtractFaroClass
                        // runs. A missing key makes GetValue throw SerializationException, which
                        // the catch passes on unchanged.
                        FileFullPath = (string)info.GetValue("FileFullPath", typeof(string));
                        FileName = (string)info.GetValue("FileName", typeof(string));
                        FileFormat = (string)info.GetValue("FileFormat", typeof(string));
                        GroupID = (int)info.GetValue("GroupID", typeof(int));
                        Row = (int)info.GetValue("Row", typeof(int));
                        ParentCount = (int)info.GetValue("ParentCount", typeof(int));
                        Visible = (bool)info.GetValue("Visible", typeof(bool));
                        BBoxVisible = (bool)info.GetValue("BBoxVisible", typeof(bool));
                        ID = (int)info.GetValue("ID", typeof(int));
                        Color = (int)info.GetValue("color", typeof(int));
                        ColorCustom = (int)info.GetValue("colorCustom", typeof(int));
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

                        // Writes the same eleven keys that the deserialization constructor reads,
                        // so renaming one prevents previously saved data from being read.
                        info.AddValue("FileFullPath", FileFullPath);
                        info.AddValue("FileName", FileName);
                        info.AddValue("FileFormat", FileFormat);
                        info.AddValue("GroupID", GroupID);
                        info.AddValue("Row", Row);
                        info.AddValue("ParentCount", ParentCount);
                        info.AddValue("Visible", Visible);
                        info.AddValue("BBoxVisible", BBoxVisible);
                        info.AddValue("ID", ID);
                        info.AddValue("color", Color);
                        info.AddValue("colorCustom", ColorCustom);

                    }
                    catch (Exception)
                    {
                        throw;
                    }
                }
                /// <summary>
                /// Sets FaroClass to the text after the first '|'; for example, 'scan.fls|Trees'
                /// gives 'Trees'. With no '|', the whole path is used.
                /// </summary>
                public void ExtractFaroClass()
                {
                    string t = FileFullPath;
                    int next = t.IndexOf("|");
                    if (next > -1)
                    {
                        t = t.Substring(next + 1, t.Length - next - 1);
                    }
                    FaroClass = t;
                }
                /// <summary>
                /// Returns the text before the first '|', such as 'scan.fls' from 'scan.fls|Trees',
                /// or the unchanged path when there is no '|'.
                /// </summary>
                public string GetFullPath()
                {
                    string t = FileFullPath;
                    int next = t.IndexOf("|");
                    if (next > -1)
                    {
                        t = t.Substring(0, next);
                    }
                    return t;
                }

                /// <summary>
                /// Builds indexDir followed by a backslash and station_{ID}.pos; for example, ID 7
                /// gives station_7.pos inside indexDir.
                /// </summary>
                public string GetFile(string indexDir)
                {
                    return string.Format("{0}\\station_{1}.pos", indexDir, ID);
                }
                /// <summary>
                /// Reads three consecutive doubles from the start of the station file and returns
                /// them as a tuple, or returns null when the file does not exist. A file shorter
                /// than 24 bytes makes BinaryReader throw EndOfStreamException.
                /// </summary>
                public (double,  double, double)? GetPosition(string indexDir)
                {
                    string f = GetFile(indexDir);
                    if (File.Exists(f))
                    {
                        using (BinaryReader br = new BinaryReader(File.Open(f, FileMode.Open)))
                        {
                            return (br.ReadDouble(), br.ReadDouble(), br.ReadDouble());
                        }
                    }
                    return null;
                }
            }
        }
    }
}
