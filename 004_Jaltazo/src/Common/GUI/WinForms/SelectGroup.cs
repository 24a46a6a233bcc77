using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Jaltazo.Common.Data;

namespace Jaltazo.Common.GUI.WinForms
{
    /// <summary>
    /// Picks a group by name, or names a new one: SelectionDone gives the name typed or chosen,
    /// or null when cancelled. The ungrouped root (ParentID -1) is not offered.
    /// </summary>
    public class SelectGroup : UserControl
    {
        public event EventHandler<string> SelectionDone;

        private readonly ComboBox comboBox;

        public List<DataGroup> Groups
        {
            set
            {
                comboBox.Items.Clear();
                foreach (DataGroup dg in value)
                {
                    if (dg.ParentID != -1)
                    {
                        comboBox.Items.Add(dg.Name);
                    }
                }
                if (comboBox.Items.Count > 0)
                {
                    comboBox.SelectedIndex = 0;
                }
            }
        }

        public SelectGroup()
        {
            Size = new Size(300, 80);
            comboBox = new ComboBox { DropDownStyle = ComboBoxStyle.DropDown, Location = new Point(12, 12), Width = 276 };
            Button ok = new Button { Text = "OK", Location = new Point(110, 45), Size = new Size(85, 27) };
            Button cancel = new Button { Text = "Cancel", Location = new Point(205, 45), Size = new Size(85, 27) };
            // An empty name counts as no choice.
            ok.Click += (object s, EventArgs a) => SelectionDone?.Invoke(this, comboBox.Text.Trim().Length == 0 ? null : comboBox.Text.Trim());
            cancel.Click += (object s, EventArgs a) => SelectionDone?.Invoke(this, null);
            Controls.AddRange(new Control[] { comboBox, ok, cancel });
        }
    }
}
