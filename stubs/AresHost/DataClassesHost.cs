// Stands in for ARES showing the data-classes panel: it calls Jaltazo.DataClasses'
// DataClassesHandler as the plug-in's native half does (flags, Show with a window, point counts,
// Redraw, filter, colour, Update, Close) on a scan-groups file, made here when none is given,
// and prints what came of each call.
using System;
using System.Collections.Generic;
using System.IO;
using Jaltazo.Common.Data;
using Jaltazo.Common.Generics;
using Jaltazo.DataClasses;

namespace AresHost
{
    public static class DataClassesHost
    {
        /// <summary>
        /// The root (no row of its own), two groups and three scans: Floor 1 holds scans 1 and 2, Floor 2 scan 3.
        /// </summary>
        public static string MakeSample(string file)
        {
            var groups = new DataGroupsCollection();
            groups.Groups.Add(new DataGroup(0, -1, -1));
            groups.Groups.Add(new DataGroup(1, 0, 0) { Name = "Floor 1" });
            groups.Groups.Add(new DataGroup(2, 0, 0) { Name = "Floor 2" });
            groups.GetGroup(1).Files.Add(new FileEntry(@"C:\Scans\Station 1.fls", "Station 1", "FLS", 1, 0, -1, 1));
            groups.GetGroup(1).Files.Add(new FileEntry(@"C:\Scans\Station 2.fls", "Station 2", "FLS", 1, 0, -1, 2));
            groups.GetGroup(2).Files.Add(new FileEntry(@"C:\Scans\Station 3.fls", "Station 3", "FLS", 2, 0, -1, 3));
            groups.CurrentGroupID = 3;
            groups.SourceFile = file;
            groups.Serialize();
            return file;
        }

        public static int Run(string file)
        {
            Host.LoadNativeHalf();
            if (file == null)
            {
                Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "Jaltazo"));
                file = MakeSample(Path.Combine(Path.GetTempPath(), "Jaltazo", "ScanGroups.dat"));
            }
            Console.WriteLine("Scan groups: " + file);

            var calls = new List<KeyValuePair<string, Action>>
            {
                Call("SetBBVisible(true)", () => SingletonBase<DataClassesHandler>.Instance.SetBBVisible(true)),
                Call("SetEditModal(false)", () => SingletonBase<DataClassesHandler>.Instance.SetEditModal(false)),
                Call("Show(file, no owner, 1033, window)", () => SingletonBase<DataClassesHandler>.Instance.Show(file, IntPtr.Zero, 1033, true)),
                Call("ClearPointCounts()", () => SingletonBase<DataClassesHandler>.Instance.ClearPointCounts()),
                Call("UpdatePointCount(1, 1200)", () => SingletonBase<DataClassesHandler>.Instance.UpdatePointCount(1, 1200)),
                Call("UpdatePointCount(3, 300)", () => SingletonBase<DataClassesHandler>.Instance.UpdatePointCount(3, 300)),
                Call("SetInFilter(true)", () => SingletonBase<DataClassesHandler>.Instance.SetInFilter(true)),
                Call("Redraw()", () => SingletonBase<DataClassesHandler>.Instance.Redraw()),
                Call("UpdateColor(2)", () => SingletonBase<DataClassesHandler>.Instance.UpdateColor(2)),
                Call("Update(file)", () => SingletonBase<DataClassesHandler>.Instance.Update(file)),
                Call("Close()", () => SingletonBase<DataClassesHandler>.Instance.Close()),
            };
            int failed = 0;
            foreach (var call in calls)
            {
                try
                {
                    call.Value();
                    Console.WriteLine("[DataClasses] " + call.Key + ": done");
                }
                catch (Exception ex)
                {
                    failed++;
                    var cause = ex.GetBaseException();
                    Console.WriteLine("[DataClasses] " + call.Key + ": " + cause.GetType().FullName + ": " + cause.Message);
                }
            }
            return failed == 0 ? 0 : 1;
        }

        static KeyValuePair<string, Action> Call(string name, Action action)
        {
            return new KeyValuePair<string, Action>(name, action);
        }
    }
}
