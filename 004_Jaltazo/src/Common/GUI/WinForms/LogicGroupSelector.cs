/*
 * Lists the entries of a LogicClassListControl's SourceGroups by file name and reports the one
 * picked. OK or a double-click stores the chosen entry's ID in GroupId and raises SelectionDone,
 * saying whether an item was selected. Cancel raises SelectionDone(false) and leaves GroupId
 * unchanged.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Jaltazo.Common.Data;
using Jaltazo.Common.Events;

namespace Jaltazo.Common.GUI.WinForms
{
    /// <summary>
    /// Picks the logic class to classify into: GroupId is the chosen class ID, and
    /// SelectionDone(true) reports a choice, SelectionDone(false) a cancel.
    /// </summary>
    public class LogicGroupSelector : UserControl
    {
        public event SimpleBoolEvent SelectionDone;

        private readonly ListBox listBox;

        public int? GroupId { get; private set; }

        /// <summary>
        /// Assigning null, or a control without SourceGroups, leaves the list empty; otherwise the
        /// first entry is preselected.
        /// </summary>
        public LogicClassListControl LogicClasses
        {
            set
            {
                listBox.Items.Clear();
                if (value?.SourceGroups == null)
                {
                    return;
                }
                foreach (FileEntry fe in value.SourceGroups.GetFileEntries())
                {
                    listBox.Items.Add(new Item { ID = fe.ID, Name = fe.FileName });
                }
                if (listBox.Items.Count > 0)
                {
                    listBox.SelectedIndex = 0;
                }
            }
        }

        /// <summary>
        /// ToString supplies the text the ListBox displays, and ID travels with the item.
        /// </summary>
        private class Item
        {
            public int ID;
            public string Name;
            public override string ToString() => Name;
        }

        public LogicGroupSelector()
        {
            Size = new Size(300, 220);
            listBox = new ListBox { Location = new Point(12, 12), Size = new Size(276, 160), IntegralHeight = false };
            Button ok = new Button { Text = "OK", Location = new Point(110, 182), Size = new Size(85, 27) };
            Button cancel = new Button { Text = "Cancel", Location = new Point(205, 182), Size = new Size(85, 27) };
            ok.Click += (object s, EventArgs a) =>
            {
                Item item = listBox.SelectedItem as Item;
                // With nothing selected, GroupId becomes null and false is reported.
                GroupId = item?.ID;
                SelectionDone?.Invoke(item != null);
            };
            // A double-click goes through the OK handler, so both behave the same.
            listBox.DoubleClick += (object s, EventArgs a) => ok.PerformClick();
            // Cancel leaves GroupId untouched, so a value stored by an earlier OK stays.
            cancel.Click += (object s, EventArgs a) => SelectionDone?.Invoke(false);
            Controls.AddRange(new Control[] { listBox, ok, cancel });
        }
    }
}
