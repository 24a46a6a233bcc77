using PL.Symeza;
using Xunit;

namespace Sunpath.Tests
{
    /// <summary>
    /// Custom locations kept in the registry (issue 6).
    /// </summary>
    [Collection("Sunpath")]
    public class RegistryTests
    {
        [Fact]
        public void CustomLocationComesBackFromTheRegistryUntilDeleted()
        {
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

            Sunpath.DeleteCustomLocation(back);
            GeographicLocation.Remove(back);
            Sunpath.RestoreCustomLocations();
            Assert.False(GeographicLocation.Cities.ContainsKey("Testowo"));
        }
    }
}
