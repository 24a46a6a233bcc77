using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Threading;
using Gscad.StandIn;
using Gssoft.Gscad.ApplicationServices;
using Gssoft.Gscad.DatabaseServices;
using Gssoft.Gscad.Geometry;
using Gssoft.Gscad.Runtime;
using PL.Symeza;
using Xunit;

namespace Sunpath.Tests
{
    /// <summary>
    /// The block commands LSIBL, LSIBO, LSSND, LSIBAT and the palette's actions on a selected ruler
    /// (locked times, a dragged pointer, the hours range, the scale), run as commands in the
    /// stand-in on a new drawing in metres.
    /// </summary>
    [Collection("Sunpath")]
    public class BlockCommandsTests
    {
        readonly Document doc;

        public BlockCommandsTests()
        {
            Host.Commands.ExternalReader = () => null;
            doc = Host.NewDocument();
            // Metres is the starting unit. The occultation test switches to millimetres to show
            // how the inserted scale follows the drawing's units.
            doc.Database.Insunits = UnitsValue.Meters;
        }

        void Run(string name, Action<SunpathCommands> command, string input)
        {
            // The input is queued before the command starts so its prompts read it in order.
            // LSSND's "10,10 0,10" answers two point prompts, and "*cancel*" cancels the prompt it
            // reaches.
            Host.Commands.Send(doc, input);
            Host.Commands.BeginCommand(name, CommandFlags.Modal);
            try
            {
                command(new SunpathCommands());
            }
            finally
            {
                Host.Commands.EndCommand();
                // Discards any answers the command did not read, so they cannot reach the prompts
                // of a later Run.
                while (Host.Commands.TryDequeue(out string _)) { }
            }
        }

        /// <summary>
        /// Looked up again on each use from the document's own data, so it shows changes made by
        /// commands in between.
        /// </summary>
        Sunpath Environment => CommonData.GetDocData(doc).Sunpath;

        /// <summary>
        /// Matches on the effective name rather than the reference's own block name, so dynamic
        /// block references that were given anonymous definitions are still found.
        /// </summary>
        List<BlockReference> References(string name)
        {
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                BlockTableRecord ms = (BlockTableRecord)tr.GetObject(doc.Database.CurrentSpaceId, OpenMode.ForRead);
                List<BlockReference> refs = new List<BlockReference>();
                foreach (ObjectId id in ms)
                {
                    BlockReference br = tr.GetObject(id, OpenMode.ForRead) as BlockReference;
                    if (br != null && BlockUtilities.EffectiveName(br, tr) == name)
                        refs.Add(br);
                }
                tr.Commit();
                return refs;
            }
        }

        Dictionary<string, string> Attributes(BlockReference br)
        {
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                Dictionary<string, string> atts = new Dictionary<string, string>();
                foreach (ObjectId id in br.AttributeCollection)
                {
                    AttributeReference ar = (AttributeReference)tr.GetObject(id, OpenMode.ForRead);
                    // A repeated tag keeps the text of its last attribute.
                    atts[ar.Tag] = ar.TextString;
                }
                tr.Commit();
                return atts;
            }
        }

        static double Property(BlockReference br, string name)
        {
            // Throws KeyNotFoundException when the block has no property of that name. The cast
            // assumes the value is a double.
            foreach (DynamicBlockReferenceProperty p in br.DynamicBlockReferencePropertyCollection)
                if (p.PropertyName == name)
                    return (double)p.Value;
            throw new KeyNotFoundException(name);
        }

        [Fact]
        public void RulerIsPlacedAtThePointWithTheDefaultTimesOfTheLocation()
        {
            Run("LSIBL", c => c.InsertBlockLin(), "100,50");
            BlockReference ruler = References(Sunpath.BLOCK_NAME).Single();
            Sunpath env = Environment;
            Assert.Equal(new Point3d(100, 50, 0), ruler.Position);
            Assert.Equal(3.0, ruler.ScaleFactors.X, 9);
            Dictionary<string, string> atts = Attributes(ruler);
            Assert.Equal("07:00", atts["CZAS_POCZ_I"]);
            Assert.Equal("10:00", atts["CZAS_KON_I"]);
            Assert.Equal("03:00", atts["CZAS_NAS"]);
            Assert.Equal("0", atts["OPCJE"]);
            // the pointers show the sun's directions at those hours
            BlockState state = new BlockState(env);
            // AngleStartFromRaw and AngleEndFromRaw turn the pointers' raw property rotations back
            // into sun angles, so they can be compared with HourToAngle.
            Assert.Equal(Sunpath.HourToAngle(7.0, env), state.AngleStartFromRaw(Property(ruler, "Obr. wskazówki czas pocz I")), 6);
            Assert.Equal(Sunpath.HourToAngle(10.0, env), state.AngleEndFromRaw(Property(ruler, "Obr. wskazówki czas kon I")), 6);
            // the shadow bar of the default 10 m building is its noon shadow
            Assert.Equal(10.0 / Sunpath.AngleToSunHeight(env.szerokosc_geogr), Property(ruler, "Długość cienia 1"), 6);
        }

        [Fact]
        public void CancelledRulerLeavesTheDrawingAsItWas()
        {
            // Cancelling at the insertion point leaves no reference, and the block definition is
            // not added to the block table either.
            Run("LSIBL", c => c.InsertBlockLin(), "*cancel*");
            Assert.Empty(References(Sunpath.BLOCK_NAME));
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                BlockTable bt = (BlockTable)tr.GetObject(doc.Database.BlockTableId, OpenMode.ForRead);
                Assert.False(bt.Has(Sunpath.BLOCK_NAME));
                tr.Commit();
            }
        }

        [Fact]
        public void OccultationBlockIsPlacedInMetresWithItsDefaultView()
        {
            // In millimetres the same block is inserted with scale 1000, so one drawing unit of
            // the block stays a millimetre of a metre-sized object.
            doc.Database.Insunits = UnitsValue.Millimeters;
            Run("LSIBO", c => c.InsertBlockOcc(), "20,30");
            BlockReference block = References(Sunpath.SHADING_BLOCK_NAME).Single();
            Assert.Equal(new Point3d(20, 30, 0), block.Position);
            Assert.Equal(1000.0, block.ScaleFactors.X, 6);
            Assert.Equal(5000.0, Property(block, "Wysokość_przesłaniania"), 6);
            Assert.Equal(Math.PI / 3, Property(block, "Obrót 2"), 6);
        }

        [Fact]
        public void NorthDirectionTurnsTheRulers()
        {
            Run("LSIBL", c => c.InsertBlockLin(), "0,0");
            // north to the left of the drawing: 90° counter-clockwise from its Y axis
            Run("LSSND", c => c.SelectNorthDirection(), "10,10 0,10");
            // Picking from 10,10 to 0,10 points along −X. The environment stores this as −90,
            // while the existing ruler turns by +π/2.
            Assert.Equal(-90.0, Environment.new_north_rotation, 9);
            Assert.Equal(Math.PI / 2, References(Sunpath.BLOCK_NAME).Single().Rotation, 9);
            // A ruler inserted after the north direction is set gets the same rotation as the one
            // already in the drawing.
            Run("LSIBL", c => c.InsertBlockLin(), "50,0");
            Assert.All(References(Sunpath.BLOCK_NAME), r => Assert.Equal(Math.PI / 2, r.Rotation, 9));
        }

        [Fact]
        public void TableHoldsTheLocationsData()
        {
            Run("LSIBAT", c => c.InsertBlockAttributeTable(), "5,5");
            Sunpath env = Environment;
            Dictionary<string, string> atts = Attributes(References(Sunpath.TABLE_BLOCK_NAME).Single());
            Assert.Equal("Warszawa", atts["MIEJSCOWOSC"]);
            Assert.Equal("52.2590 N", atts["SZEROKOSC"]);
            Assert.Equal(env.TimeEquationDateIII + "." + env.TimeEquationYear, atts["DATA"]);
            // The table shows the default hours range, 7:00 to 17:00.
            Assert.Equal("7:00 - 17:00", atts["ZAKRES_GODZIN"]);
        }

        [Fact]
        public void LockedTimesMoveTogetherWhenTheEndIsSet()
        {
            Run("LSIBL", c => c.InsertBlockLin(), "0,0");
            BlockReference ruler = References(Sunpath.BLOCK_NAME).Single();
            Sunpath env = Environment;
            // Loading the ruler as the selection makes the following SetLock and SetHour act on
            // its first time pair.
            env.LoadSelection(new[] { ruler.ObjectId });
            env.SetLock(1, true);
            // With the lock on, moving the end from 10:00 to 11:00 moves the start by the same
            // hour, from 07:00 to 08:00, so the 3 h span is kept. OPCJE changes from 0 to 8.
            env.SetHour(1, 11.0);
            Dictionary<string, string> atts = Attributes(References(Sunpath.BLOCK_NAME).Single());
            Assert.Equal("08:00", atts["CZAS_POCZ_I"]);
            Assert.Equal("11:00", atts["CZAS_KON_I"]);
            Assert.Equal("8", atts["OPCJE"]);
        }

        [Fact]
        public void DraggedEndPointerOfALockedRulerTakesTheStartAlong()
        {
            Run("LSIBL", c => c.InsertBlockLin(), "0,0");
            Sunpath env = Environment;
            ObjectId id = References(Sunpath.BLOCK_NAME).Single().ObjectId;
            // Here the ruler comes from the implied selection rather than LoadSelection. The grip
            // drag is imitated by writing the property between the GRIP_STRETCH start and end
            // events.
            Host.SetImpliedSelection(doc, References(Sunpath.BLOCK_NAME));
            env.SetLock(1, true);
            // a grip drag of the first end pointer to the sun's direction at 12:00
            Host.RaiseCommandWillStart(doc, "GRIP_STRETCH");
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                BlockReference br = (BlockReference)tr.GetObject(id, OpenMode.ForWrite);
                foreach (DynamicBlockReferenceProperty p in br.DynamicBlockReferencePropertyCollection)
                    if (p.PropertyName == "Obr. wskazówki czas kon I")
                        p.Value = new BlockState(env).AngleEndToRaw(Sunpath.HourToAngle(12.0, env));
                tr.Commit();
            }
            // Only after the end event are the attributes expected to follow the drag. The end
            // goes from 10:00 to 12:00, so the locked start goes from 07:00 to 09:00.
            Host.RaiseCommandEnded(doc, "GRIP_STRETCH");
            Dictionary<string, string> atts = Attributes(References(Sunpath.BLOCK_NAME).Single());
            Assert.Equal("09:00", atts["CZAS_POCZ_I"]);
            Assert.Equal("12:00", atts["CZAS_KON_I"]);
        }

        [Fact]
        public void SunTimeOfTheRulersIsCountedWithinTheHoursRange()
        {
            Run("LSIBL", c => c.InsertBlockLin(), "0,0");
            // Switching the hours range on makes counting start at 08:00, the start hour
            // RegistryTests reads back for this setting.
            Environment.SetHoursRange(true);
            // 07:00-10:00 counts from 08:00 only
            Assert.Equal("02:00", Attributes(References(Sunpath.BLOCK_NAME).Single())["CZAS_NAS"]);
        }

        [Fact]
        public void ScaleTypedWithADecimalCommaResizesTheRulers()
        {
            Run("LSIBL", c => c.InsertBlockLin(), "0,0");
            CultureInfo culture = Thread.CurrentThread.CurrentCulture;
            // pl-PL uses a decimal comma, so "2,5" is read as 2.5. The ruler's scale of 3.0 times
            // 2.5 gives the 7.5 asserted below.
            Thread.CurrentThread.CurrentCulture = new CultureInfo("pl-PL");
            try
            {
                Run("LSSP", c => c.ShowPalette(), "");
                // Setting the text box's Text alone is expected to resize the rulers; no button or
                // command follows it.
                CommonData.SunpathPalette.Controls.Find("tbSkalaLinijki", true).Single().Text = "2,5";
            }
            finally
            {
                // Hides the palette and restores the culture even if the lookup fails, so later
                // tests do not run under pl-PL.
                CommonData.HideSunpathPalette();
                Thread.CurrentThread.CurrentCulture = culture;
            }
            Assert.Equal(7.5, References(Sunpath.BLOCK_NAME).Single().ScaleFactors.X, 9);
        }
    }
}
