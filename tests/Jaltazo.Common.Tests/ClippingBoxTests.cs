/*
 * Drives the clipping-box list control inside a shown form and checks both what it displays and
 * the events it raises. Show wires every event to one shared string list, so each test can compare
 * the whole ordered event log at the end. Call reaches non-public handlers by reflection, and
 * Modal reads private child controls and arms answers for modal windows. The list rows follow the
 * boxes passed to Populate, whose second argument names the active box.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Reflection;
using System.Windows.Forms;
using Jaltazo.Common.GUI.WinForms;
using Xunit;

namespace Jaltazo.Common.Tests
{
    /// <summary>
    /// The clipping-box list in a window, with a host that records what the list hands back.
    /// </summary>
    public class ClippingBoxTests
    {
        /// <summary>
        /// Each tuple is a box name and its id. The id is what the events report as property, and
        /// what Populate's second argument matches to make a box active.
        /// </summary>
        static readonly List<(string, string)> twoBoxes = new List<(string, string)> { ("North wall", "1"), ("Roof", "2") };

        /// <summary>
        /// GetMethod returns null for a misspelled or public name, so a wrong name fails with a
        /// NullReferenceException, not with an assertion message.
        /// </summary>
        static void Call(object owner, string method, params object[] args) =>
            owner.GetType().GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(owner, args);

        /// <summary>
        /// The form is shown before the handlers are attached, so the control has live window
        /// handles for the editing and clicks the tests perform. Each handler turns a raised event
        /// into one readable string, appended in the order raised.
        /// </summary>
        static ClippingBoxListControl Show(Form form, List<string> events)
        {
            var list = new ClippingBoxListControl();
            form.Controls.Add(list);
            form.Show();
            list.OnActivate += d => events.Add("activate " + d.property);
            list.OnRenamed += d => events.Add("renamed " + d.property + " " + d.value);
            list.OnDelete += d => events.Add("delete " + d.property);
            list.OnForceShow += d => events.Add("force show " + d.value);
            // The command code is cast to the control's Commands enum, so the log holds names such
            // as ClipInside rather than numbers.
            list.OnCommand += c => events.Add("command " + (ClippingBoxListControl.Commands)c);
            return list;
        }

        [Fact]
        public void BoxAddedRenamedAndDeletedShowsInTheListAndRaisesItsEvents()
        {
            var events = new List<string>();
            using (var form = new Form())
            {
                ClippingBoxListControl list = Show(form, events);
                list.Populate(twoBoxes, "");
                // The host adds a box and makes it the active one.
                list.Populate(new List<(string, string)>(twoBoxes) { ("Box 3", "3") }, "3");
                // Four rows: the header row plus one per box. Box rows therefore start at index 1,
                // and column 1 holds the name.
                Assert.Equal(4, list.DataGrid.Rows.Count);
                // The active box, id 3 in row 3, is drawn with the BoldText style.
                Assert.Equal("BoldText", list.DataGrid.GetCellStyle(3, 1).Name);

                // Rename takes a row index and opens the name editor on that row. FinishEditing
                // commits whatever was typed into the editor.
                Call(list, "Rename", 3);
                list.DataGrid.Editor.Text = "Stair";
                list.DataGrid.FinishEditing();
                // An emptied name is put back and not reported.
                Call(list, "Rename", 1);
                list.DataGrid.Editor.Text = "";
                list.DataGrid.FinishEditing();
                Assert.Equal("North wall", list.DataGrid[1, 1]);

                // Row 2 is Roof, id 2. The Yes answer is armed before the click because the
                // confirmation window is modal, and the click would not return until it closed.
                list.DataGrid.Rows[2].Selected = true;
                list.EnableControls();
                Modal.MessageBoxAnswer(DialogResult.Yes);
                Modal.Field<ToolStripButton>(list, "toolStripButtonRemove").PerformClick();

                // Only two events are logged: the blank rename raised nothing, and Yes let the
                // delete through. After the deletion, Stair moves up from row 3 to row 2.
                Assert.Equal(new[] { "renamed 3 Stair", "delete 2" }, events);
                Assert.Equal(3, list.DataGrid.Rows.Count);
                Assert.Equal("Stair", list.DataGrid[2, 1]);
            }
        }

        [Fact]
        public void HeightTypedOrSteppedAndForceShowReachTheHost()
        {
            var events = new List<string>();
            var heights = new List<string>();
            using (var form = new Form())
            {
                ClippingBoxListControl list = Show(form, events);
                // The host answers a request (move false) with the active box's height.
                list.OnClippingZ += (z, move) =>
                {
                    // Heights are logged with the invariant culture, so the expected strings use a
                    // dot whatever the machine's culture is.
                    heights.Add((move ? "move " : "ask ") + z.ToString(CultureInfo.InvariantCulture));
                    if (!move) list.SetZ(2.5);
                };
                list.Populate(twoBoxes, "1");
                var text = Modal.Field<TextBox>(list, "textBoxOffset");
                // The ask from Populate was answered with SetZ(2.5). The value shows with three
                // decimals in the current culture.
                Assert.Equal(2.5.ToString("0.000"), text.Text);

                // On Return, '1,25' is read with the comma as decimal separator and sends move
                // 1.25. 'high' cannot be read, so it sends nothing.
                text.Text = "1,25";
                Call(list, "textBoxOffset_KeyDown", text, new KeyEventArgs(Keys.Return));
                text.Text = "high";
                Call(list, "textBoxOffset_KeyDown", text, new KeyEventArgs(Keys.Return));
                text.Text = "1.25";
                // The expected move 1.26 means one up step from 1.25 adds 0.01.
                Modal.Field<NumericUpDown>(list, "numericUpDownOffset").UpButton();
                Assert.Equal(new[] { "ask 0", "move 1.25", "move 1.26" }, heights);

                // IsForced follows the first argument. Together, the two calls log force show True
                // and then activate 1, the box Populate made active.
                list.ForceShow(true, true);
                Assert.True(list.IsForced);
                list.ForceShow(false, false);
                Assert.False(list.IsForced);
                Assert.Equal(new[] { "force show True", "activate 1" }, events);
            }
        }

        [Fact]
        public void ClipChoiceIsRepeatedAndDeactivateEndsTheActiveBox()
        {
            var events = new List<string>();
            using (var form = new Form())
            {
                ClippingBoxListControl list = Show(form, events);
                list.Populate(twoBoxes, "2");
                var crop = Modal.Field<ToolStripSplitButton>(list, "toolStripDropDownButtonCrop");

                // The split button's own click runs its current choice, ClipInside at first.
                // Picking Clip Outside from its menu runs that command and makes it the one the
                // next button click repeats.
                crop.PerformButtonClick();
                Modal.Field<ToolStripMenuItem>(list, "toolStripMenuItemclipOutside").PerformClick();
                crop.PerformButtonClick();
                // Deactivate raises activate with an empty id. That ends the active box: the crop
                // button is disabled and row 2 loses its bold style.
                Modal.Field<ToolStripButton>(list, "toolStripButtonDeactivate").PerformClick();

                Assert.Equal(new[] { "command ClipInside", "command ClipOutside", "command ClipOutside", "activate " }, events);
                Assert.False(crop.Enabled);
                Assert.Equal("NormalText", list.DataGrid.GetCellStyle(2, 1).Name);
            }
        }
    }
}
