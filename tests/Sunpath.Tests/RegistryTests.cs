/*
 * Checks that custom locations survive a round trip through the registry, and that Sunpath
 * settings stored in a drawing are what a new Sunpath reads back. Before each restore, the
 * registry test removes the location from the in-memory Cities table, so finding it again shows it
 * came from the registry. The drawing tests store an environment into a new document's database.
 * They then construct a fresh Sunpath without passing it the database and compare what it holds.
 */
using Gscad.StandIn;
using Gssoft.Gscad.ApplicationServices;
using PL.Symeza;
using Xunit;

namespace Sunpath.Tests
{
    /// <summary>
    /// Custom locations kept in the registry, settings kept in the drawing (solar time included).
    /// </summary>
    [Collection("Sunpath")]
    public class RegistryTests
    {
        [Fact]
        public void CustomLocationComesBackFromTheRegistryUntilDeleted()
        {
            // Points the static key at a test key so custom locations stored elsewhere are not
            // touched; the value stays set for tests that run later.
            RegistryHelpers.baseKey = @"Software\Obmelor\LS.Tests\";
            GeographicLocation place = new GeographicLocation("Testowo", 20.5, 51.25, false);
            Sunpath.StoreCustomLocation(place);
            GeographicLocation.Remove(place);

            Sunpath.RestoreCustomLocations();
            Assert.True(GeographicLocation.Cities.ContainsKey("Testowo"));
            GeographicLocation back = GeographicLocation.Cities["Testowo"];
            Assert.Equal(20.5, back.Longitude);
            Assert.Equal(51.25, back.Latitude);
            Assert.False(back.ReadOnly);

            // Deleted from the registry and from memory, so the following restore must not bring
            // the location back.
            Sunpath.DeleteCustomLocation(back);
            GeographicLocation.Remove(back);
            Sunpath.RestoreCustomLocations();
            Assert.False(GeographicLocation.Cities.ContainsKey("Testowo"));
        }

        [Fact]
        public void DrawingOpensWithTheSettingsSavedInIt()
        {
            Host.Commands.ExternalReader = () => null;
            Document doc = Host.NewDocument();
            Sunpath env = new Sunpath();
            env.city = GeographicLocation.Cities["Kraków"];
            env.SetHoursRange(true);
            env.SetMinimalSunTime(90);
            // The expected hour below is env's hour for angle 0, shifted by TimeOffset(year,
            // false, longitude) minus TimeOffset(year, true, longitude).
            env.wiosna = false;
            env.StoreEnvironmentToDatabase(doc.Database);

            // The fresh Sunpath gets its city, hours range and minimal sun time from the drawing,
            // not from env.
            Sunpath back = new Sunpath();
            Assert.Equal("Kraków", back.city.City);
            Assert.Equal(8.0, back.GetScaleStartHour());
            Assert.Equal(90.0, back.min_czas_naslonecznienia);
            // September: the ruler's hours are in summer time
            Assert.Equal(Sunpath.AngleToHour(0, env) + Sunpath.TimeOffset(env.TimeEquationYear, false, env.dlugosc_geogr)
                - Sunpath.TimeOffset(env.TimeEquationYear, true, env.dlugosc_geogr), Sunpath.AngleToHour(0, back), 9);
        }

        [Fact]
        public void DrawingSavedInSolarTimeOpensInSolarTime()
        {
            Host.Commands.ExternalReader = () => null;
            Document doc = Host.NewDocument();
            Sunpath env = new Sunpath();
            // official = false selects solar time, which is stored with the other settings.
            env.official = false;
            using (Gssoft.Gscad.DatabaseServices.Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                // as the palette does for solar time: the 17th meridian's correction
                env.SetCoordsWithdAskDlg(env.city.Latitude, 16.9185, true, tr, 2015, 1);
                tr.Commit();
            }
            // showing the location puts the city's longitude back
            env.dlugosc_geogr = env.city.Longitude;
            // Stored only after the city's longitude is put back. A fresh Sunpath must then give
            // 12:00, to one decimal place, for angle 0, showing that solar time was kept.
            env.StoreEnvironmentToDatabase(doc.Database);
            Assert.Equal(12.0, Sunpath.AngleToHour(0, new Sunpath()), 1);
        }
    }
}
