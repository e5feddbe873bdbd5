/*
 * Saves a two-country list with FileManagement and loads it back, checking that the names return
 * in the order they were added. The folder is created first so the save has somewhere to write.
 */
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
            // a name of this run, so that a list saved before doesn't pass for it
            string name = "AUSTRIA " + System.Guid.NewGuid().ToString("N");
            countries.CountryList.Add(new Country { CountryName = name, Dxcc = "206", ArrlPrefix = "OE" });
            countries.CountryList.Add(new Country { CountryName = "ITALY", Dxcc = "248", ArrlPrefix = "I" });
            var files = new FileManagement();

            files.SaveCountries(countries);

            // Both the names and their order have to match exactly.
            Assert.Equal(new[] { name, "ITALY" }, files.LoadCountries().CountryList.Select(c => c.CountryName).ToArray());
        }
    }
}
