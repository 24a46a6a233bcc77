/*
 * Keeps the project's list of UCS entries and the name of the active one, and loads or saves the
 * list as a file named ucs beside the project's grid file. Get returns the stored list when that
 * file exists, or otherwise a new empty list pointing at the file.
 */
using System;
using System.Collections.Generic;
using Jaltazo.Common.Serializers;
using System.IO;
using System.Runtime.Serialization;
using System.Security.Permissions;
using System.Linq;

namespace Jaltazo
{
    namespace Common
    {
        namespace Data
        {
            [Serializable()]
            public class UCSList : SerializerBase, ISerializable
            {
                public UCSList()
                {
                    Active = "";
                    Ucs = new List<UCS>();
                }
                /// <summary>
                /// Matches by name, returning the first UCS named Active, or null when none has
                /// that name.
                /// </summary>
                public UCS GetActive()
                {
                    return Ucs.FirstOrDefault(u=>u.Name==Active);
                }
                public List<UCS> Ucs;
                public string Active;
                private const string file = "ucs";

                /// <summary>
                /// Places the file in the same folder as the file returned by GetGridSkeletPCGFile.
                /// </summary>
                private static string FilePath()
                {
                    return Path.Combine(Path.GetDirectoryName(Const4Acad.Project.GetGridSkeletPCGFile()), file);
                }
                public static UCSList Get()
                {
                    string file = FilePath(); ;
                    if (File.Exists(file))
                    {
                        // The 'as' cast yields null when the file holds some other object type.
                        return (new Serializer().DeSerializeObject(file)) as UCSList;
                    }
                    else
                    {
                        // A new list records the target path in SourceFile.
                        return new UCSList() { SourceFile = file };
                    }
                }

                public static void Set(UCSList ul)
                {
                    new Serializer().SerializeObject(ul);
                }

                protected UCSList(SerializationInfo info, StreamingContext ctxt)
                {
                    try
                    {
                        // Restores only Ucs and Active, the two keys that GetObjectData writes.
                        this.Ucs = (List<UCS>)info.GetValue("Ucs", typeof(List<UCS>));
                        this.Active = (string)info.GetValue("Active", typeof(string));
                    }
                    catch (Exception)
                    {
                        throw;
                    }
                }
                [SecurityPermission(SecurityAction.LinkDemand, Flags = SecurityPermissionFlag.SerializationFormatter)]
                public void GetObjectData(SerializationInfo info, StreamingContext ctxt)
                {
                    try
                    {
                        info.AddValue("Ucs", this.Ucs);
                        info.AddValue("Active", this.Active);
                    }
                    catch
                    {
                        throw;
                    }

                }
            }
        }
    }
}
