// Part of the GstarCAD stand-in host: "UI ..." lines drive the open windows (palettes, dialogs)
// as a user would, since nobody clicks under Xvfb. Controls are found by their Name in the open
// forms, the most recently opened form first. They run whenever no prompt waits, also while a
// modal dialog is open.
//   UI FORMS                          the open forms
//   UI CONTROLS [form]                the named controls of a form (default: the last opened)
//   UI SET control value              text boxes, combo boxes (item text), check and radio
//                                     buttons (true/false), numeric up-downs, track bars, date pickers
//   UI CLICK control                  a click (buttons, picture boxes, labels, check boxes...)
//   UI EVENT control Leave            raises On<Event>(EventArgs.Empty) of the control
//   UI KEY control Return             key down and key up with that key
//   UI SHOT file.png [form]           a picture of the form (default: every visible form, side by side)
//   UI CLOSE form [OK|Cancel]         closes a form, setting its DialogResult
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace Gscad.StandIn
{
    /// <summary>
    /// Run splits the line into tokens, takes the first as the verb in any case and the second as
    /// the form or control name, and joins all the rest with single spaces as the value, so a value
    /// may hold spaces. Each verb ends with Application.DoEvents, so the handlers it set off run
    /// before the next line. Forms are searched newest first, and a control name goes to the first
    /// form that has that name or holds a control of that name at any depth. Unknown names and
    /// verbs throw ArgumentException, and bad bool, decimal, enum or date values throw from their
    /// parsers.
    /// </summary>
    internal static class Ui
    {
        private static List<Form> Forms() => Application.OpenForms.Cast<Form>().Reverse().ToList();

        private static Form FindForm(string name)
        {
            if (string.IsNullOrEmpty(name)) return Forms().FirstOrDefault(f => f.Visible);
            return Forms().FirstOrDefault(f => Eq(f.Name, name) || Eq(f.Text, name) || Eq(f.GetType().Name, name))
                ?? throw new ArgumentException("No open form " + name);
        }

        private static bool Eq(string a, string b) => string.Equals(a, b, StringComparison.OrdinalIgnoreCase);

        private static Control FindControl(string name)
        {
            foreach (Form f in Forms())
            {
                if (Eq(f.Name, name)) return f;
                Control[] found = f.Controls.Find(name, true);
                if (found.Length > 0) return found[0];
            }
            throw new ArgumentException("No control " + name + " in the open forms");
        }

        internal static void Run(string text)
        {
            List<string> t = Gscad.StandIn.DrawingFile.Tokens(text);
            if (t.Count == 0) { Host.Out.Write("\nUI FORMS | CONTROLS | SET | CLICK | EVENT | KEY | SHOT | CLOSE"); return; }
            string verb = t[0].ToUpperInvariant();
            string arg1 = t.Count > 1 ? t[1] : null;
            string arg2 = t.Count > 2 ? string.Join(" ", t.Skip(2)) : null;
            switch (verb)
            {
                case "FORMS":
                    foreach (Form f in Forms())
                        Host.Out.Write("\nFORM name=" + f.Name + " type=" + f.GetType().Name + " text=\"" + f.Text + "\" visible=" + f.Visible + " modal=" + f.Modal);
                    break;
                case "CONTROLS":
                    {
                        Form f = FindForm(arg1);
                        Host.Out.Write("\nFORM " + f.Name + " \"" + f.Text + "\"");
                        ListControls(f, "  ");
                        break;
                    }
                case "SET":
                    Set(FindControl(arg1), arg2 ?? "");
                    break;
                case "CLICK":
                    {
                        Control c = FindControl(arg1);
                        if (c is Button b) b.PerformClick();
                        else if (c is RadioButton r) r.Checked = true;
                        else if (c is CheckBox cb) cb.Checked = !cb.Checked;
                        else Raise(c, "OnClick", EventArgs.Empty);
                        break;
                    }
                case "EVENT":
                    Raise(FindControl(arg1), "On" + arg2, EventArgs.Empty);
                    break;
                case "KEY":
                    {
                        Control c = FindControl(arg1);
                        var keys = (Keys)Enum.Parse(typeof(Keys), arg2, true);
                        Raise(c, "OnKeyDown", new KeyEventArgs(keys));
                        Raise(c, "OnKeyUp", new KeyEventArgs(keys));
                        break;
                    }
                case "SHOT":
                    Shot(arg1, arg2);
                    break;
                case "CLOSE":
                    {
                        Form f = FindForm(arg1);
                        f.DialogResult = arg2 == null ? DialogResult.Cancel : (DialogResult)Enum.Parse(typeof(DialogResult), arg2, true);
                        // A modal form is not closed here, because setting DialogResult to
                        // anything but None already ends its ShowDialog; a modeless form needs
                        // Close.
                        if (!f.Modal) f.Close();
                        break;
                    }
                default:
                    throw new ArgumentException("Unknown UI command " + verb);
            }
            Application.DoEvents();
        }

        private static void ListControls(Control parent, string indent)
        {
            foreach (Control c in parent.Controls)
            {
                if (!string.IsNullOrEmpty(c.Name))
                    Host.Out.Write("\n" + indent + c.Name + " " + c.GetType().Name + " value=\"" + Value(c) + "\"" + (c.Enabled ? "" : " disabled") + (c.Visible ? "" : " hidden"));
                ListControls(c, string.IsNullOrEmpty(c.Name) ? indent : indent + "  ");
            }
        }

        private static string Value(Control c)
        {
            switch (c)
            {
                case CheckBox cb: return cb.CheckState.ToString();
                case RadioButton rb: return rb.Checked.ToString();
                case ComboBox co: return co.SelectedItem?.ToString() ?? co.Text;
                case ListBox lb: return lb.SelectedItem?.ToString() ?? "";
                case NumericUpDown n: return n.Value.ToString(CultureInfo.InvariantCulture);
                case TrackBar tb: return tb.Value.ToString(CultureInfo.InvariantCulture);
                case DateTimePicker d: return d.Value.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
                case PictureBox _: return "";
                default: return c.Text;
            }
        }

        private static void Set(Control c, string value)
        {
            switch (c)
            {
                case CheckBox cb: cb.Checked = bool.Parse(value); break;
                case RadioButton rb: rb.Checked = bool.Parse(value); break;
                case ComboBox co:
                    {
                        object item = co.Items.Cast<object>().FirstOrDefault(i => Eq(i.ToString(), value));
                        if (item != null) co.SelectedItem = item;
                        else if (co.DropDownStyle == ComboBoxStyle.DropDownList) throw new ArgumentException("No item " + value + " in " + c.Name);
                        else co.Text = value;
                        break;
                    }
                case ListBox lb: lb.SelectedItem = lb.Items.Cast<object>().First(i => Eq(i.ToString(), value)); break;
                case NumericUpDown n: n.Value = decimal.Parse(value, CultureInfo.InvariantCulture); break;
                case TrackBar tb: tb.Value = int.Parse(value, CultureInfo.InvariantCulture); Raise(tb, "OnScroll", EventArgs.Empty); break;
                case DateTimePicker d: d.Value = DateTime.Parse(value, CultureInfo.InvariantCulture); break;
                default:
                    c.Focus();
                    c.Text = value;
                    break;
            }
        }

        private static void Raise(Control c, string method, EventArgs e)
        {
            MethodInfo m = null;
            for (Type t = c.GetType(); t != null && m == null; t = t.BaseType)
                m = t.GetMethods(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.DeclaredOnly)
                     .FirstOrDefault(x => x.Name.Equals(method, StringComparison.OrdinalIgnoreCase) && x.GetParameters().Length == 1 && x.GetParameters()[0].ParameterType.IsInstanceOfType(e));
            if (m == null) throw new ArgumentException(c.GetType().Name + " has no " + method);
            m.Invoke(c, new object[] { e });
        }

        private static void Shot(string file, string formName)
        {
            if (string.IsNullOrEmpty(file)) throw new ArgumentException("UI SHOT file.png [form]");
            // Forms() lists the newest first, so this extra Reverse puts the visible forms back in
            // opening order, with the oldest on the left of the picture.
            List<Form> forms = formName != null ? new List<Form> { FindForm(formName) } : Forms().Where(f => f.Visible).Reverse().ToList();
            if (forms.Count == 0) throw new ArgumentException("No visible form");
            // The client areas on the screen (under Xvfb no window manager draws frames).
            List<Rectangle> rects = forms.Select(f => f.RectangleToScreen(f.ClientRectangle)).ToList();
            int w = rects.Sum(r => Math.Max(1, r.Width)), h = rects.Max(r => Math.Max(1, r.Height));
            using (var bmp = new Bitmap(w, h))
            {
                using (Graphics g = Graphics.FromImage(bmp)) g.Clear(Color.DimGray);
                int x = 0;
                for (int i = 0; i < forms.Count; i++)
                {
                    Form f = forms[i];
                    // The picture is taken from the screen (the X display), where the form is drawn.
                    f.BringToFront();
                    f.Refresh();
                    Application.DoEvents();
                    using (Graphics g = Graphics.FromImage(bmp))
                        g.CopyFromScreen(rects[i].Location, new Point(x, 0), rects[i].Size);
                    x += rects[i].Width;
                }
                bmp.Save(file, ImageFormat.Png);
            }
            Host.Out.Write("\nSaved " + file + " (" + string.Join(", ", forms.Select(f => f.Text)) + ")");
        }
    }
}
