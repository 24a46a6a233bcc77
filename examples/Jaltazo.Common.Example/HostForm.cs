/*
 * A host window holds a tab per control and a log list docked below it. Each page receives Log as
 * a delegate, and Log echoes every line to standard output and scrolls the list to it.
 * ClippingBoxesPage keeps boxes in memory, loaded from a tab-separated file. It answers the list
 * control's events by changing that list, logging and rewriting the whole file, and it repopulates
 * the control when a box is added. FileFormatsPage opens the FileFormat dialog on the given point
 * file. It rebuilds its list of known formats at construction and after each dialog.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Jaltazo.Common.GUI.WinForms;

namespace Jaltazo.Common.Example
{
    /// <summary>
    /// The host window: one tab per control, and a log of what the controls hand back to the host
    /// (also written to standard output).
    /// </summary>
    class HostForm : Form
    {
        readonly TabControl tabs = new TabControl { Dock = DockStyle.Fill };
        readonly ListBox log = new ListBox { Dock = DockStyle.Bottom, Height = 140, IntegralHeight = false };

        public HostForm(string points, string boxes)
        {
            Text = "Jaltazo.Common example";
            ClientSize = new Size(900, 560);
            // Tabs (Fill) are added before the log (Bottom), so the log is docked first and the
            // tabs take the remaining space.
            Controls.Add(tabs);
            Controls.Add(log);
            tabs.TabPages.Add(new ClippingBoxesPage(boxes, Log));
            tabs.TabPages.Add(new FileFormatsPage(points, Log));
        }

        /// <summary>
        /// Adds a page for another control (one tab per control).
        /// </summary>
        public void AddPage(TabPage page)
        {
            tabs.TabPages.Add(page);
        }

        public void Log(string line)
        {
            Console.WriteLine(line);
            log.Items.Add(line);
            // Scrolls to the newest line; with 10 items TopIndex becomes 9.
            log.TopIndex = log.Items.Count - 1;
        }
    }

    /// <summary>
    /// Clipping boxes kept by the host as a drawing would keep them, in a file of lines
    /// "id TAB name TAB z". The list control shows them; its events change them.
    /// </summary>
    class ClippingBoxesPage : TabPage
    {
        class Box
        {
            public string Id, Name;
            public double Z;
        }

        readonly string file;
        readonly Action<string> log;
        readonly List<Box> boxes = new List<Box>();
        readonly ClippingBoxListControl list;
        /// <summary>
        /// An empty ID means no box is active, so Find gives null for it unless a box has an empty
        /// ID.
        /// </summary>
        string activeId = "";

        public ClippingBoxesPage(string file, Action<string> log)
        {
            Text = "Clipping boxes";
            this.file = file;
            this.log = log;
            // A null or missing file starts the page with no boxes.
            if (file != null && File.Exists(file))
            {
                foreach (string line in File.ReadAllLines(file))
                {
                    string[] parts = line.Split('\t');
                    // Lines that don't split into exactly three fields are skipped. Z is parsed
                    // with the invariant culture, so "1.250" reads the same in any locale, and a
                    // malformed number throws FormatException.
                    if (parts.Length == 3)
                        boxes.Add(new Box { Id = parts[0], Name = parts[1], Z = double.Parse(parts[2], System.Globalization.CultureInfo.InvariantCulture) });
                }
            }

            list = new ClippingBoxListControl();
            Controls.Add(list);
            // d.property carries the box ID throughout these handlers.
            list.OnActivate += d => { activeId = d.property; log("OnActivate " + d.property); };
            list.OnRenamed += d =>
            {
                // Relies on the renamed ID being one of the boxes, since Find gives null
                // otherwise.
                Find(d.property).Name = d.value.ToString();
                log("OnRenamed " + d.property + " -> " + d.value);
                Save();
            };
            list.OnDelete += d =>
            {
                // Removing null (an unknown ID) leaves the list unchanged. The active ID is
                // cleared when the active box goes.
                boxes.Remove(Find(d.property));
                if (activeId == d.property) activeId = "";
                log("OnDelete " + d.property);
                Save();
            };
            list.OnForceShow += d => log("OnForceShow all points, save " + d.value);
            // Without an active box nothing happens. With move false the stored Z is not changed,
            // but SetZ still sends the box's stored Z back to the control.
            list.OnClippingZ += (z, move) =>
            {
                Box box = Find(activeId);
                if (box == null) return;
                if (move)
                {
                    box.Z = z;
                    log("OnClippingZ " + box.Id + " z=" + z.ToString("0.000", System.Globalization.CultureInfo.InvariantCulture));
                    Save();
                }
                list.SetZ(box.Z);
            };
            list.OnCommand += Command;
            list.Populate(Data(), activeId);
        }

        Box Find(string id)
        {
            return boxes.FirstOrDefault(b => b.Id == id);
        }

        List<(string, string)> Data()
        {
            // Pairs are name first, then ID, in file order.
            return boxes.Select(b => (b.Name, b.Id)).ToList();
        }

        /// <summary>
        /// Clipping by rectangle or line makes a new box and activates it; duplicate copies the
        /// active box; hide/show toggles showing all points. The rest is logged only.
        /// </summary>
        void Command(int command)
        {
            // The log prints the command's enum name, or the bare number when no member matches.
            var cmd = (ClippingBoxListControl.Commands)command;
            log("OnCommand " + cmd);
            Box active = Find(activeId);
            if (cmd == ClippingBoxListControl.Commands.ClipByRectangle || cmd == ClippingBoxListControl.Commands.ClipByLine)
            {
                // The name counts boxes, while the ID comes from Add. With two boxes the name is
                // "Box 3", even if the IDs are 1 and 4. New boxes start at Z 0.
                Add("Box " + (boxes.Count + 1), 0);
            }
            else if (cmd == ClippingBoxListControl.Commands.Duplicate && active != null)
            {
                // A duplicate keeps the active box's Z but gets a new ID.
                Add(active.Name + " copy", active.Z);
            }
            else if (cmd == ClippingBoxListControl.Commands.Export && active != null)
            {
                log("Export " + active.Id + " " + active.Name);
            }
            else if (cmd == ClippingBoxListControl.Commands.HideShow)
            {
                // Passes the negation of IsForced, so each HideShow command flips it.
                list.ForceShow(false, !list.IsForced);
            }
        }

        void Add(string name, double z)
        {
            // The new ID is the highest numeric ID plus one: IDs 1 and 4 give 5, and an empty list
            // gives 1. IDs freed by a delete are not reused, and an ID that isn't an integer makes
            // int.Parse throw.
            int id = boxes.Count == 0 ? 1 : boxes.Max(b => int.Parse(b.Id)) + 1;
            boxes.Add(new Box { Id = id.ToString(), Name = name, Z = z });
            activeId = id.ToString();
            log("Added " + id + " " + name);
            // Repopulates so the new box appears and is shown as active.
            list.Populate(Data(), activeId);
            Save();
        }

        void Save()
        {
            // With no file, changes stay in memory only.
            if (file == null) return;
            // Rewrites the whole file in the same three-field form the constructor reads, with Z
            // rounded to three decimals.
            File.WriteAllLines(file, boxes.Select(b => b.Id + "\t" + b.Name + "\t" + b.Z.ToString("0.000", System.Globalization.CultureInfo.InvariantCulture)));
        }
    }

    /// <summary>
    /// Opens the FileFormat dialog on the given ASCII point file and lists the formats that
    /// Formats reads back from the registry.
    /// </summary>
    class FileFormatsPage : TabPage
    {
        readonly string points;
        readonly Action<string> log;
        readonly ListBox known = new ListBox { Dock = DockStyle.Fill, IntegralHeight = false };

        public FileFormatsPage(string points, Action<string> log)
        {
            Text = "File formats";
            this.points = points;
            this.log = log;
            var button = new Button { Text = "File format...", Dock = DockStyle.Top, Height = 30 };
            button.Click += (s, e) => Edit();
            Controls.Add(known);
            Controls.Add(new Label { Text = "Points: " + (points ?? "(none)") + "    Known formats:", Dock = DockStyle.Top });
            Controls.Add(button);
            ShowKnown();
        }

        void Edit()
        {
            bool success = false;
            // An empty path is passed when no point file was given.
            using (var dialog = new FileFormat(points ?? "", false, ref success))
            {
                if (dialog.ShowDialog(this) == DialogResult.OK)
                    log("FileFormat OK: " + dialog.SelectedFormat + " (" + Formats.GetFileFormatNameByFormat(dialog.SelectedFormat) + ")");
                else
                    log("FileFormat cancelled");
            }
            // Rebuilt after the dialog closes, whether it was confirmed or cancelled.
            ShowKnown();
        }

        void ShowKnown()
        {
            // Cleared first so that repeated calls do not duplicate entries.
            known.Items.Clear();
            foreach (string name in Formats.GetFileFormatNames())
                known.Items.Add(name + " = " + Formats.GetFileFormatByName(name));
        }
    }
}
