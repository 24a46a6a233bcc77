/*
 * Drives the file-format dialog, which maps the columns of a text point file to the fields X, Y,
 * Z, R, G, B and Intensity, and the store of named formats it reads and writes. A format is one
 * string: field names in file-column order, BLANK for a skipped column, then separator, decimal
 * and colour settings. Open shows the dialog without blocking, so a test can act on its private
 * controls. Modal answers any window the dialog opens modally by polling from a timer; the answer
 * must be armed before the click that opens the window. Tests that store a format remove its
 * registry value in finally, so no run leaves one behind.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using C1.Win.C1FlexGrid;
using Jaltazo.Common.GUI.WinForms;
using Xunit;

namespace Jaltazo.Common.Tests
{
    /// <summary>
    /// Answers the modal windows the code under test opens, from a timer on the UI thread.
    /// </summary>
    static class Modal
    {
        /// <summary>
        /// GetField returns null for a wrong name, so the read then fails with an exception rather
        /// than returning a default.
        /// </summary>
        public static T Field<T>(object owner, string name) =>
            (T)owner.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(owner);

        /// <summary>
        /// answer gets each visible modal form until it returns true.
        /// </summary>
        public static void Answer(Func<Form, bool> answer)
        {
            // A WinForms timer ticks through whatever message loop is running, including the loop
            // of a modal window. The answer therefore runs while the click that opened the window
            // is still waiting.
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                // OpenForms is copied to a list first, because answering can close a form and
                // change the collection during the loop.
                foreach (Form form in Application.OpenForms.Cast<Form>().ToList())
                {
                    if (form.Visible && form.Modal && answer(form))
                    {
                        // The timer is stopped at the first form that answer accepts, so one
                        // Answer call handles at most one window. Until then it keeps polling
                        // every 50 ms.
                        timer.Stop();
                        timer.Dispose();
                        return;
                    }
                }
            };
            timer.Start();
        }

        /// <summary>
        /// The format dialog and the name prompt are passed over. Any other visible modal form gets
        /// the result, and setting DialogResult on a modal form closes it.
        /// </summary>
        public static void MessageBoxAnswer(DialogResult result) =>
            Answer(f => { if (f is FileFormat || f is FileFormatSave) return false; f.DialogResult = result; return true; });
    }

    public class FileFormatTests
    {
        /// <summary>
        /// Saved formats live under this current-user key, one value per format, named by the
        /// format string.
        /// </summary>
        const string key = @"SOFTWARE\Jaltazo\Shared\FileFormat";

        /// <summary>
        /// With false, DeleteValue does nothing when the value is absent, so cleanup after a test
        /// that failed early does not throw.
        /// </summary>
        static void Forget(string format)
        {
            using (var root = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(key))
                root.DeleteValue(format, false);
        }

        /// <summary>
        /// The constructor needs success by ref, but its value is not checked here. DoEvents lets
        /// the shown dialog process its pending messages before the test reads its grids.
        /// </summary>
        static FileFormat Open(string file)
        {
            bool success = false;
            var dialog = new FileFormat(file, false, ref success);
            dialog.Show();
            Application.DoEvents();
            return dialog;
        }

        [Fact]
        public void EditedFormatIsSavedAndReadBackByFormats()
        {
            // A unique name keeps the test clear of formats already stored.
            string name = "Test " + Guid.NewGuid().ToString("N");
            // Seven fields: X Y Z R G B, then BLANK for the seventh column that gets unmapped,
            // with the blank separator and dot decimal the sample file uses.
            string expected = "X Y Z R G B BLANK Separator: ' ' Decimal: '.' Color: " + Color.Gold.ToArgb();
            using (var dir = new TempDir())
            {
                File.WriteAllText(dir.File("points.txt"), "1.25 2.5 0.75 200 120 40 87\n3 1.125 0.8 190 110 35 92\n");
                using (FileFormat dialog = Open(dir.File("points.txt")))
                {
                    try
                    {
                        // The user unmaps Intensity: the blank entry of its column list.
                        var columns = Modal.Field<C1FlexGrid>(dialog, "flexColumns");
                        // Row 1, column 7 of the mapping grid is the Intensity field. Its editor
                        // is a combo box.
                        columns.StartEditing(1, 7);
                        ((ComboBox)columns.Editor).SelectedItem = " ";
                        columns.FinishEditing();

                        // The name prompt opens from the OK click for a format not yet stored, so
                        // its answer is armed before the click. It types the unique name and
                        // confirms.
                        Modal.Answer(f =>
                        {
                            if (!(f is FileFormatSave save)) return false;
                            Modal.Field<ComboBox>(save, "comboBoxName").Text = name;
                            Modal.Field<Button>(save, "buttonOK").PerformClick();
                            return true;
                        });
                        Modal.Field<Button>(dialog, "buttonOK").PerformClick();

                        Assert.Equal(DialogResult.OK, dialog.DialogResult);
                        Assert.Equal(expected, dialog.SelectedFormat);
                        // Reading the format back from the store by name proves that OK wrote it.
                        Assert.Equal(expected, Formats.GetFileFormatByName(name));
                        Assert.Contains(name, Formats.GetFileFormatNames());
                    }
                    finally
                    {
                        // The registry value is named by the format string, not by the display
                        // name.
                        Forget(expected);
                    }
                }
            }
        }

        /// <summary>
        /// Drags a header cell of one grid to a header cell of the other. The pointer is really
        /// moved, and the events go to the grid the drag began on, as the mouse's capture does; the
        /// other grid sees no event.
        /// </summary>
        static void DragHeader(C1FlexGrid from, int fromCol, C1FlexGrid to, int toCol)
        {
            // Both cell points are turned into screen points, so the same positions serve the
            // cursor and either grid.
            Point start = from.PointToScreen(ClassListTests.Cell(from, 0, fromCol));
            Point end = to.PointToScreen(ClassListTests.Cell(to, 0, toCol));
            foreach (var step in new[] { ("MouseDown", start), ("MouseMove", end), ("MouseUp", end) })
            {
                Cursor.Position = step.Item2;
                // Each point is turned back into from's client coordinates, even when it lies over
                // the other grid.
                ClassListTests.Mouse(from, step.Item1, MouseButtons.Left, from.PointToClient(step.Item2));
            }
        }

        [Fact]
        public void HeadersDroppedOnTheOtherGridMapTheirColumns()
        {
            using (var dir = new TempDir())
            {
                File.WriteAllText(dir.File("points.txt"), "1.25 2.5 0.75 200 120 40 87\n");
                using (FileFormat dialog = Open(dir.File("points.txt")))
                {
                    var columns = Modal.Field<C1FlexGrid>(dialog, "flexColumns");
                    var preview = Modal.Field<C1FlexGrid>(dialog, "flexPreview");

                    // Intensity onto column 4, which R held; then column 7 onto R.
                    DragHeader(columns, 7, preview, 4);
                    // Row 1 of the mapping grid holds, per field, the file column it reads.
                    // Intensity (field 7) now reads column 4, and R (field 4) is blank.
                    Assert.Equal("Column 4 (Intensity)", preview[0, 4]);
                    Assert.Equal(new object[] { "", "Column 4" }, new[] { columns[1, 4], columns[1, 7] });

                    // Dropping preview column 7 on R's header maps file column 7 to R, and the
                    // preview header names it.
                    DragHeader(preview, 7, columns, 4);
                    Assert.Equal(new object[] { "Column 7", "Column 7 (R)" }, new[] { columns[1, 4], preview[0, 7] });
                }
            }
        }

        [Fact]
        public void SavedFormatChosenInTheDialogSetsItsColumnsAndSeparators()
        {
            string name = "Test " + Guid.NewGuid().ToString("N");
            // File column 1 is Y, column 2 is X, column 3 is skipped and column 4 is Z. The
            // separator is blank and the decimal is a comma.
            string format = "Y X BLANK Z Separator: ' ' Decimal: ',' Color: " + Color.Blue.ToArgb();
            Formats.AddFileFormat(format, name);
            try
            {
                using (var dir = new TempDir())
                {
                    File.WriteAllText(dir.File("points.txt"), "2,5 1,25 9 0,75\n");
                    using (FileFormat dialog = Open(dir.File("points.txt")))
                    {
                        // Selecting the stored name applies the format to the radio buttons and
                        // the mapping grid.
                        Modal.Field<ComboBox>(dialog, "comboBoxPredefinedFormat").SelectedItem = name;

                        Assert.True(Modal.Field<RadioButton>(dialog, "radioButtonBlank").Checked);
                        Assert.True(Modal.Field<RadioButton>(dialog, "radioButtonDecimalComma").Checked);
                        var columns = Modal.Field<C1FlexGrid>(dialog, "flexColumns");
                        // In field order X, Y, Z, R, G, B, Intensity: X reads column 2, Y column
                        // 1, Z column 4, and the rest are blank.
                        Assert.Equal(new object[] { "Column 2", "Column 1", "Column 4", "", "", "", "" },
                            Enumerable.Range(1, 7).Select(c => columns[1, c]).ToArray());

                        // A stored format closes the dialog without asking for a name.
                        Modal.Field<Button>(dialog, "buttonOK").PerformClick();
                        Assert.Equal(DialogResult.OK, dialog.DialogResult);
                        Assert.Equal(format, dialog.SelectedFormat);
                    }
                }
            }
            finally
            {
                Forget(format);
            }
        }

        [Fact]
        public void DamagedFormatIsReportedAndTheDialogKeepsWorking()
        {
            string name = "Test " + Guid.NewGuid().ToString("N");
            // The string has no Separator part, so it cannot be read as a whole format.
            string damaged = "X Y Z Decimal: '.' Color: 5";
            Formats.AddFileFormat(damaged, name);
            try
            {
                using (var dir = new TempDir())
                {
                    File.WriteAllText(dir.File("points.txt"), "1.25 2.5 0.75\n");
                    using (FileFormat dialog = Open(dir.File("points.txt")))
                    {
                        var combo = Modal.Field<ComboBox>(dialog, "comboBoxPredefinedFormat");
                        var preview = Modal.Field<C1FlexGrid>(dialog, "flexPreview");
                        // The preview has one grid column more than the file has values: three
                        // values give 4 here, and one value gives 2 later.
                        Assert.Equal(4, preview.Cols.Count);

                        // The error window is answered before the selection that raises it. The
                        // combo then falls back to selectString.
                        Modal.MessageBoxAnswer(DialogResult.OK);
                        combo.SelectedItem = name;
                        Assert.Equal(FileFormat.selectString, combo.Text);

                        // A comma separator leaves the blank-separated line in one column.
                        Modal.Field<RadioButton>(dialog, "radioButtonComma").Checked = true;
                        Assert.Equal(2, preview.Cols.Count);
                    }
                }
            }
            finally
            {
                Forget(damaged);
            }
        }
    }
}
