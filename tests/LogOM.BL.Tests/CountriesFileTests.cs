using System.IO;
using System.Linq;
using LogOM.BE;
using LogOM.BL;
using LogOM.Common;
using Xunit;

namespace LogOMBLTests
{
    public class CountriesFileTests
    {
        [Fact]
        public void SavedCountryListLoadsBackWithItsEntries()
        {
            Directory.CreateDirectory(Constants.Log4OMFolder);
            var countries = new Countries();
            countries.CountryList.Add(new Country { CountryName = "AUSTRIA", Dxcc = "206", ArrlPrefix = "OE" });
            countries.CountryList.Add(new Country { CountryName = "ITALY", Dxcc = "248", ArrlPrefix = "I" });
            var files = new FileManagement();

            files.SaveCountries(countries);

            Assert.Equal(new[] { "AUSTRIA", "ITALY" }, files.LoadCountries().CountryList.Select(c => c.CountryName).ToArray());
        }
    }
}
