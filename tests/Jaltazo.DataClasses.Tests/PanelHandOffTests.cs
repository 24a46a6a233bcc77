/*
 * Tests that drive the data-classes panel's two WinForms lists and check what reaches the ARES
 * host. xUnit builds a new instance for every test, so each one gets its own form holding both
 * lists, wired through Wire to a fresh handler. ARES_HOST_LOG points at a new temporary file
 * before the native half is loaded. Events are raised through the controls' own methods or by
 * invoking their backing delegates through reflection. The lines the host wrote to the file are
 * then compared with the expected calls, and Dispose clears the variable and deletes the file.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using AresHost;
using Jaltazo.Common.Data;
using Jaltazo.Common.Data.Events;
using Jaltazo.Common.GUI;
using Jaltazo.Common.GUI.WinForms;
using Jaltazo.Common.Serializers;
using Xunit;

namespace Jaltazo.DataClasses.Tests
{
    /// <summary>
    /// The data-classes panel on this side of the WPF boundary: its two WinForms lists, filled as
    /// Update and the point-count calls fill them, and their events wired to the handlers as Create
    /// wires them; what reaches the ARES stand-in's native half is read back from its record.
    /// </summary>
    [Collection("ARES host")]
    public class PanelHandOffTests : IDisposable
    {
        /// <summary>
        /// GetTempFileName creates the file empty, so Recorded returns no lines until the host
        /// writes one; a test that expects no host calls can assert an empty record.
        /// </summary>
        readonly string log = Path.GetTempFileName();
        readonly Form form = new Form();
        readonly DataClassListControl dataClassList = new DataClassListControl();
        readonly ClippingBoxListControl clippingList = new ClippingBoxListControl();

        public PanelHandOffTests()
        {
            // Set before LoadNativeHalf and before any event is wired, so the log path is in place
            // before anything can reach the host.
            Environment.SetEnvironmentVariable("ARES_HOST_LOG", log);
            Host.LoadNativeHalf();
            form.Controls.Add(dataClassList);
            form.Controls.Add(clippingList);
            // Forces the form to create its control handles before the tests fill the lists and
            // raise their events.
            form.CreateControl();
            // The handler is not kept in a field; the event subscriptions made by Wire are what
            // keep it reachable, for as long as the lists live.
            new DataClassesHandler().Wire(dataClassList, clippingList);
        }

        public void Dispose()
        {
            form.Dispose();
            // Clearing the variable after the form is gone leaves no log path behind for a test
            // that runs later.
            Environment.SetEnvironmentVariable("ARES_HOST_LOG", null);
            File.Delete(log);
        }

        string[] Recorded()
        {
            return File.ReadAllLines(log);
        }

        /// <summary>Raises an event of a control as the control itself does.</summary>
        static void Raise(object control, string name, params object[] args)
        {
            // Walks from the runtime type up through its base types, because a field-like event's
            // backing delegate is a private field of the declaring class, and GetField with
            // NonPublic does not return private fields inherited from base classes.
            for (Type type = control.GetType(); type != null; type = type.BaseType)
            {
                FieldInfo field = type.GetField(name, BindingFlags.Instance | BindingFlags.NonPublic);
                // The first field with the event's name is used; its value is null when nothing is
                // subscribed, so this relies on Wire having hooked the event.
                if (field != null)
                {
                    ((Delegate)field.GetValue(control)).DynamicInvoke(args);
                    return;
                }
            }
            // Reached when no type in the chain has a field of that name, for example an event
            // declared with its own add and remove accessors.
            throw new MissingMemberException(control.GetType().Name, name);
        }

        [Fact]
        public void UpdateCountsAndFilterShowTheCountedScans()
        {
            // The sample file lives outside the form, so the finally block deletes it even when an
            // assertion fails.
            string file = DataClassesHost.MakeSample(Path.GetTempFileName());
            try
            {
                // Update, ClearPointCounts, UpdatePointCount, SetInFilter, Redraw, UpdateColor.
                dataClassList.Populate((DataGroupsCollection)new Serializer().DeSerializeObject(file), false);
                // Only ids 3 and 1 keep a count. With InFilter set, the grid is then expected to
                // list just their scans, Station 1 and Station 3.
                dataClassList.PointBarDictionary.Clear();
                dataClassList.PointBarDictionary.Add(3, 300);
                dataClassList.PointBarDictionary.Add(1, 1200);
                dataClassList.InFilter = true;
                dataClassList.Refresh();
                clippingList.UpdateColor(2);

                var grid = dataClassList.DataGrid;
                // Range(1, Count - 1) visits rows 1 to Count - 1 and skips row 0. Rows with an
                // empty path cell are left out, so only rows carrying a path are compared.
                var scans = Enumerable.Range(1, grid.Rows.Count - 1)
                    .Where(r => grid[r, GridConst.colPath] != null && grid[r, GridConst.colPath].ToString().Length > 0)
                    .Select(r => grid[r, GridConst.colFileName]);
                Assert.Equal(new object[] { "Station 1", "Station 3" }, scans);
                // Filling, filtering and recolouring the lists sends nothing to the host.
                Assert.Empty(Recorded());
            }
            finally
            {
                File.Delete(file);
            }
        }

        [Fact]
        public void ScanDataEventsReachTheHost()
        {
            Raise(dataClassList, "DataUpdated", dataClassList, new DataListUpdatedEventArgs { VisibleChange = true });
            Raise(dataClassList, "ClassActivated", dataClassList, new DataListActivateEventArgs { ID = 3, Activate = true, Row = 5 });
            Raise(dataClassList, "OnFullGrouping", dataClassList, new List<int> { 1, 3 });
            Raise(dataClassList, "OnInsideGrouping", dataClassList, new List<int> { 2 });
            Raise(dataClassList, "OnBBSizeChanged", dataClassList, EventArgs.Empty);

            // The record puts a count before each id list: the ids 1 and 3 become "2: 1 3", and 2
            // becomes "1: 2". VisibleChange = true is written as 1.
            Assert.Equal(new[]
            {
                "DataClassesUpdated 1 0",
                "DataClassesZoom 3 1 0",
                "DataClassesGroupFull 2: 1 3",
                "DataClassesGroupInside 1: 2",
                "DataClassesBBSizeChanged",
            }, Recorded());
        }

        [Fact]
        public void ClippingBoxEventsReachTheHost()
        {
            clippingList.Populate(new List<(string, string)> { ("Kitchen", "7"), ("Hall", "8") }, "7");

            clippingList.ForceShow(false, false);
            clippingList.ForceShow(true, true);
            // Row 2, column 1 is the second clipping, Hall, as the rename record for id "8" shows.
            // FinishEditing commits the editor's text.
            clippingList.DataGrid.StartEditing(2, 1);
            clippingList.DataGrid.Editor.Text = "Porch";
            clippingList.DataGrid.FinishEditing();
            // The (object) cast fixes the tuple's second element type. DynamicInvoke does not
            // convert a (string, string) tuple into another tuple type.
            Raise(clippingList, "OnDelete", ("8", (object)""));
            // The host records the command by its numeric value, 4 for ClipOutside.
            clippingList.FireOnCommand(ClippingBoxListControl.Commands.ClipOutside);

            Assert.Equal(new[]
            {
                "ClippingActivate \"7\" \"\"",
                "ClippingForceShow \"\" 1",
                "ClippingRenamed \"8\" \"Porch\"",
                "ClippingDelete \"8\"",
                "ClippingCommand 4",
            }, Recorded());
        }

        [Fact]
        public void ClosingTheWindowTellsTheHost()
        {
            // A second handler, not the one wired in the constructor, with the form standing in as
            // the closed window; the close is still recorded.
            new DataClassesHandler().WindowClosed(form);

            Assert.Equal(new[] { "DataClassesClosed" }, Recorded());
        }
    }
}
