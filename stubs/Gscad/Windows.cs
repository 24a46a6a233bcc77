// Stand-in for the GstarCAD .NET API, namespace Gssoft.Gscad.Windows: the palette set, a tool
// window holding the plug-in's controls (one tab each when there are several).
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Gssoft.Gscad.Windows
{
    public class PaletteSet
    {
        private readonly Form form;
        private TabControl tabs;
        private Control single;
        private string name;

        public PaletteSet(string name, string cmd, Guid toolID)
        {
            this.name = name;
            form = new Form
            {
                Name = "PaletteSet_" + name,
                Text = name,
                FormBorderStyle = FormBorderStyle.SizableToolWindow,
                ShowInTaskbar = false,
                StartPosition = FormStartPosition.Manual,
                Location = new Point(0, 0),
                Size = new Size(320, 700),
            };
            // Closing the palette hides it, as the host's palettes do.
            form.FormClosing += (s, e) =>
            {
                if (e.CloseReason == CloseReason.UserClosing) { e.Cancel = true; form.Hide(); }
            };
        }

        public string Name { set { name = value; if (string.IsNullOrEmpty(form.Text)) form.Text = value; } }
        public string Text { set => form.Text = value; }
        public Size MinimumSize { set => form.MinimumSize = value; }
        public bool Visible
        {
            get => form.Visible;
            set { if (value) { form.Show(); form.BringToFront(); } else form.Hide(); }
        }

        public void Add(string name, Control control)
        {
            control.Name = string.IsNullOrEmpty(control.Name) ? name : control.Name;
            if (single == null && tabs == null)
            {
                single = control;
                control.Dock = DockStyle.Fill;
                form.Controls.Add(control);
                return;
            }
            if (tabs == null)
            {
                form.Controls.Remove(single);
                tabs = new TabControl { Dock = DockStyle.Fill };
                var first = new TabPage(single.Name);
                first.Controls.Add(single);
                tabs.TabPages.Add(first);
                form.Controls.Add(tabs);
            }
            var page = new TabPage(name);
            control.Dock = DockStyle.Fill;
            page.Controls.Add(control);
            tabs.TabPages.Add(page);
        }
    }
}
