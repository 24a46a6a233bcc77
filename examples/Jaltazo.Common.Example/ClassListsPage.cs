/*
 * Builds a tab with the scan-data list and the logic-class list side by side, loaded from
 * serialized group files and wired so that each event ends up in the log delegate. The buttons
 * drive four actions. Save writes the loaded collections back. Reload deserializes the files and
 * repopulates both lists. Point counts fills both lists' bar dictionaries with made-up counts and
 * redraws them. Filter toggles InFilter on both lists together. MakeSample is static and writes
 * sample files without any page.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Jaltazo.Common.Data;
using Jaltazo.Common.GUI.WinForms;
using Jaltazo.Common.Serializers;

namespace Jaltazo.Common.Example
{
    /// <summary>
    /// The scan data (DataClassListControl) and the logic classes (LogicClassListControl) of the
    /// scan-groups files given, as a host shows them; every event they raise is logged. Save
    /// writes the lists' files, Reload reads them back and lists what they hold.
    /// </summary>
    class ClassListsPage : TabPage
    {
        /// <summary>
        /// Either path may be null; Reload then leaves that list unpopulated.
        /// </summary>
        readonly string groupsFile, classesFile;
        readonly Action<string> log;
        readonly DataClassListControl dataList = new DataClassListControl();
        readonly LogicClassListControl logicList = new LogicClassListControl();

        public ClassListsPage(string groupsFile, string classesFile, Action<string> log)
        {
            Text = "Class lists";
            this.groupsFile = groupsFile;
            this.classesFile = classesFile;
            this.log = log;

            var split = new SplitContainer { Dock = DockStyle.Fill, Orientation = Orientation.Vertical };
            split.Panel1.Controls.Add(dataList);
            split.Panel2.Controls.Add(logicList);
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 32 };
            // Each tuple pairs a button caption with its action. Filter flips the data list and
            // copies the result to the logic list, so the two stay in step even if they once
            // differed.
            foreach (var (text, action) in new (string, Action)[]
            {
                ("Save", Save), ("Reload", Reload), ("Point counts", PointCounts), ("Filter", () => { dataList.InFilter = !dataList.InFilter; logicList.InFilter = dataList.InFilter; })
            })
            {
                var button = new Button { Text = text, AutoSize = true };
                // Since C# 5 each foreach iteration has its own loop variable, so each button
                // calls its own action rather than the last one.
                button.Click += (s, e) => action();
                buttons.Controls.Add(button);
            }
            // WinForms docks the last-added control first. The top button bar therefore takes its
            // strip before the Fill split takes the rest; added the other way round, the split
            // would lie under the buttons.
            Controls.Add(split);
            Controls.Add(buttons);
            // Keeps the halves equal on every resize; a split 900 wide puts the splitter at 450.
            split.SizeChanged += (s, e) => split.SplitterDistance = split.Width / 2;

            // The logic list gets the room of its colour column for the names.
            logicList.IsColorsVisible = false;
            dataList.Colors = new Coloring.ColorItemCollection(Color.Violet.ToArgb());
            dataList.DataUpdated += (s, e) => log("DataUpdated visible=" + e.VisibleChange + " bb=" + e.BBChange);
            dataList.ClassActivated += (s, e) => log("ClassActivated id=" + e.ID + " row=" + e.Row + " activate=" + e.Activate);
            dataList.OnFullGrouping += (s, ids) => log("OnFullGrouping " + string.Join(",", ids));
            dataList.OnInsideGrouping += (s, ids) => log("OnInsideGrouping " + string.Join(",", ids));
            dataList.OnBBSizeChanged += (s, e) => log("OnBBSizeChanged");
            dataList.ExpandCollapseChanged += expanded => log("ExpandCollapseChanged " + expanded);
            logicList.ClassUpdated += e => log("Logic ClassUpdated visible=" + e.VisibleChange + " bb=" + e.BBChange + " color=" + e.ColorChange);
            logicList.ClassExport += e => log("Logic ClassExport " + e.ExportType + ": " + string.Join(",", logicList.GetExportData().Select(c => c.cls + " " + c.name)));
            logicList.Classify += id => log("Logic Classify " + id);
            logicList.Vacuum += list => log("Logic Vacuum " + list.Count);
            // Called after all handlers are attached, so the lists show the files' contents as
            // soon as the page exists.
            Reload();
        }

        void Reload()
        {
            if (groupsFile != null && File.Exists(groupsFile))
            {
                // The cast throws InvalidCastException if the file holds some other type.
                var groups = (DataGroupsCollection)new Serializer().DeSerializeObject(groupsFile);
                Dump("Scan groups", groups);
                dataList.Populate(groups, false);
            }
            if (classesFile != null && File.Exists(classesFile))
            {
                var classes = (DataGroupsCollection)new Serializer().DeSerializeObject(classesFile);
                // The merged collection lives beside the classes file with ".merged" appended,
                // e.g. classes.dat.merged. When that file is absent, a new collection is given
                // that path, so a later save has somewhere to go.
                string mergedFile = classesFile + ".merged";
                var merged = File.Exists(mergedFile) ? (MergedGroupsCollection)new Serializer().DeSerializeObject(mergedFile) : new MergedGroupsCollection { SourceFile = mergedFile };
                Dump("Logic classes", classes);
                logicList.Populate(classes, merged, false);
            }
        }

        void Save()
        {
            // A list that has no loaded collection is skipped.
            if (dataList.SourceGroups != null) dataList.SourceGroups.Serialize();
            if (logicList.SourceGroups != null)
            {
                logicList.SourceGroups.Serialize();
                logicList.merged.Serialize();
            }
            log("Saved");
        }

        /// <summary>
        /// Counts as a host would hand them over: 1000 points per ID, the fixed class none.
        /// </summary>
        void PointCounts()
        {
            // Both dictionaries are emptied first, so each press starts from no counts.
            dataList.PointBarDictionary.Clear();
            logicList.PointBarDictionary.Clear();
            // With no collection loaded, the empty list makes the loop run zero times. Each scan
            // gets 1000 times its ID, e.g. ID 3 gives 3000.
            foreach (FileEntry fe in dataList.SourceGroups?.GetFileEntries() ?? new List<FileEntry>())
                dataList.PointBarDictionary.Add(fe.ID, 1000.0 * fe.ID);
            foreach (FileEntry fe in logicList.SourceGroups?.GetFileEntries() ?? new List<FileEntry>())
                logicList.AddPointBarDictionary(fe.ID, fe.ID > 0 ? 1000.0 * fe.ID : 0.0);
            // Redraws the lists so the bars show the new counts.
            dataList.Refresh();
            logicList.Refresh();
            log("Point counts set");
        }

        void Dump(string what, DataGroupsCollection groups)
        {
            // Only the file name is logged, then one line per group with its ID, name, parent and
            // files, where hidden files are marked.
            log(what + " (" + Path.GetFileName(groups.SourceFile) + "):");
            foreach (DataGroup dg in groups.Groups)
                log("  group " + dg.ID + " '" + dg.Name + "' parent " + dg.ParentID + ": "
                    + string.Join(", ", dg.Files.Select(f => f.ID + " " + f.FileName + (f.Visible ? "" : " (hidden)"))));
        }

        /// <summary>
        /// Writes the sample files: scans.dat, two groups of three scans, and classes.dat, the
        /// fixed class and two logic classes.
        /// </summary>
        public static void MakeSample(string folder)
        {
            // CreateDirectory does nothing when the folder already exists.
            Directory.CreateDirectory(folder);
            var groups = new DataGroupsCollection { SourceFile = Path.Combine(folder, "scans.dat") };
            var root = new DataGroup(0, -1, -1);
            var first = new DataGroup(1, 0, 0) { Name = "Ground floor" };
            var second = new DataGroup(2, 0, 0) { Name = "First floor" };
            first.Files.Add(new FileEntry(Path.Combine(folder, "Scan001.fls"), "Scan001", "fls", 1, -1, 1, 1));
            first.Files.Add(new FileEntry(Path.Combine(folder, "Scan002.fls"), "Scan002", "fls", 1, -1, 1, 2));
            second.Files.Add(new FileEntry(Path.Combine(folder, "Scan003.fls"), "Scan003", "fls", 2, -1, 1, 3));
            groups.Groups.AddRange(new[] { root, first, second });
            groups.CurrentGroupID = 3;
            groups.Serialize();

            var classes = new DataGroupsCollection { SourceFile = Path.Combine(folder, "classes.dat") };
            var classRoot = new DataGroup(0, -1, -1);
            classRoot.Files.Add(new FileEntry("Unclassified", "Unclassified", "", 0, -1, -1, -1));
            classRoot.Files.Add(new FileEntry("Ground", "Ground", "", 0, -1, -1, 1));
            classRoot.Files.Add(new FileEntry("Vegetation", "Vegetation", "", 0, -1, -1, 2));
            classes.Groups.Add(classRoot);
            classes.Serialize();
            // An empty merged file is written too, so Reload deserializes it instead of making a
            // fresh one.
            new MergedGroupsCollection { SourceFile = Path.Combine(folder, "classes.dat.merged") }.Serialize();
        }
    }
}
