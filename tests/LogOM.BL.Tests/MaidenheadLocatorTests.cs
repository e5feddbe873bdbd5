/*
 * Checks MaidenheadLocator both ways: a latitude and longitude pair to a six-character locator,
 * and a four- or six-character locator, in either letter case, back to the centre of its square.
 */
using LogOM.BL;
using Xunit;

namespace LogOMBLTests
{
    public class MaidenheadLocatorTests
    {
        [Fact]
        public void LatLongToLocator_GivesSixCharacters()
        {
            Assert.Equal("JN88ND", MaidenheadLocator.LatLongToLocator(48.15, 17.11));
        }

        [Theory]
        [InlineData("JN88", 17.0, 48.5)]
        [InlineData("jn88nd", 17.125, 48.146)]
        public void LocatorToLatLong_GivesTheCentreOfTheSquareAtEachLevel(string locator, double lon, double lat)
        {
            MaidenheadLocator.LatLong ll = MaidenheadLocator.LocatorToLatLong(locator);

            // The precision argument 3 rounds both values to three decimals, so the centre of
            // JN88ND, about 48.1458 N and 17.125 E, matches 48.146.
            Assert.Equal(lon, ll.Long, 3);
            Assert.Equal(lat, ll.Lat, 3);
        }
    }
}
