/*
 * Holds one named UCS, made up of an origin, a move from one point to another, a rotation angle, a
 * scale factor and a flag marking the base origin, and saves these through custom serialization. A
 * static helper derives a file name by inserting a suffix into a base file name.
 */
using Iera.UtilsManaged.Strings;
using System;
using System.Runtime.Serialization;
using System.Security.Permissions;

namespace Jaltazo
{
    namespace Common
    {
        namespace Data
        {
            [Serializable()]
            public class UCS : ISerializable
            {
                public string Name;
                public double[] Origin;
                public double[] MoveOrigin;
                public double[] MoveDestination;
                public double RotationAngle;
                public double Scaling;
                public bool IsBaseOrigin;
                /// <summary>
                /// Inserts csdCurrent between the file's name and its extension in the same
                /// directory; for example, 'C:\p\hist.bin' with '_2' gives 'C:\p\hist_2.bin'.
                /// </summary>
                public static string GetHostogramFile(string histZFle, string csdCurrent)
                {
                    return string.Format("{0}{1}{2}{3}{4}", System.IO.Path.GetDirectoryName(histZFle), System.IO.Path.DirectorySeparatorChar, System.IO.Path.GetFileNameWithoutExtension(histZFle), csdCurrent, System.IO.Path.GetExtension(histZFle));
                }

                /// <summary>
                /// Copies the fields one by one. The three arrays are assigned by reference, so the
                /// copy shares Origin, MoveOrigin and MoveDestination with u, and changing an
                /// element in one shows in the other.
                /// </summary>
                public UCS(UCS u)
                {
                    Name = u.Name;
                    Origin = u.Origin;
                    MoveOrigin = u.MoveOrigin;
                    MoveDestination = u.MoveDestination;
                    RotationAngle = u.RotationAngle;
                    Scaling = u.Scaling;
                    IsBaseOrigin = u.IsBaseOrigin;

                }
                /// <summary>
                /// Starts as the base origin with a scale of 1, a rotation of 0, and three
                /// zero-filled arrays of three elements each.
                /// </summary>
                public UCS(string name)
                {
                    Scaling = 1.0;
                    RotationAngle = 0.0;
                    IsBaseOrigin = true;
                    Name = name;
                    Origin = new double[3];
                    MoveOrigin = new double[3];
                    MoveDestination = new double[3];
                }

                protected UCS(SerializationInfo info, StreamingContext ctxt)
                {
                    try
                    {
                        // Reads by key, so the order may differ from GetObjectData, but the keys
                        // must match. A missing key throws SerializationException, which the catch
                        // passes on.
                        this.Name = (string)info.GetValue("Name", typeof(string));
                        this.RotationAngle = (double)info.GetValue("RotationAngle", typeof(double));
                        this.Scaling = (double)info.GetValue("Scaling", typeof(double));
                        this.MoveOrigin = (double[])info.GetValue("MoveOrigin", typeof(double[]));
                        this.MoveDestination = (double[])info.GetValue("MoveDestination", typeof(double[]));
                        this.IsBaseOrigin = (bool)info.GetValue("IsBaseOrigin", typeof(bool));
                        this.Origin = (double[])info.GetValue("Origin", typeof(double[]));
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
                        info.AddValue("Name", this.Name);
                        info.AddValue("RotationAngle", this.RotationAngle);
                        info.AddValue("Scaling", this.Scaling);
                        info.AddValue("MoveOrigin", this.MoveOrigin);
                        info.AddValue("MoveDestination", this.MoveDestination);
                        info.AddValue("IsBaseOrigin", this.IsBaseOrigin);
                        info.AddValue("Origin", this.Origin);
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
