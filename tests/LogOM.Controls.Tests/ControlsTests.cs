/*
 * Tests three Windows Forms user controls without showing them: the RST control's default report,
 * the DXCC control's country and CQ zone picked by DXCC number, and the IOTA control's groups
 * limited to one DXCC entity. Each control is disposed by a using block after its test.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using LogOM.BE;
using Xunit;

// Windows Forms under Mono: one test at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace LogOM.Controls.Tests
{
    public class RSTControlTests
    {
        [Fact]
        public void MarkedReportBecomesTheDefaultAndHiddenOnesAreSkipped()
        {
            using (var rst = new RSTUserControl.RSTUserControl())
            {
                // The entry marked #LF# comes back without the mark as the default, 57, and not
                // the first entry 59.
                rst.ResetList(new[] { "59", "57#LF#", ".x" }, "SSB");
                Assert.Equal("57", rst.GetRSTValue());
                rst.SetValue("33");
                Assert.Equal("33", rst.GetRSTValue());
                // SetDefaultValue returns to 57 after a report typed in by hand.
                rst.SetDefaultValue();
                Assert.Equal("57", rst.GetRSTValue());
            }
        }

    }

    public class DXCCControlTests
    {
        [Fact]
        public void PickingByDxccSelectsTheCountryAndItsSingleZone()
        {
            var countries = new Countries();
            countries.CountryList.Add(new Country { CountryName = "Italy", Dxcc = "248", CqZone = "15", ItuZone = "28", Continent = "EU" });
            // Russia lists two CQ zones, "16 17", and the asserts expect CQ 0 for it, while
            // Italy's single zone 15 is read as the number 15.
            countries.CountryList.Add(new Country { CountryName = "Russia", Dxcc = "54", CqZone = "16 17", ItuZone = "29 30", Continent = "EU" });
            using (var dxcc = new DXCCControl.DXCCControl())
            {
                dxcc.CountriesList = countries;
                dxcc.SetCountryByDxcc("248");
                Assert.Equal("Italy", dxcc.CountryName);
                Assert.Equal(15, dxcc.CQ);
                dxcc.SetCountryByDxcc("54");
                Assert.Equal("Russia", dxcc.CountryName);
                Assert.Equal(0, dxcc.CQ);
            }
        }
    }

    public class IOTAControlTests
    {
        [Fact]
        public void PresetDxccOffersOnlyThatEntitysGroups()
        {
            // DxccId holds several entities separated by semicolons, so presetting 225 still
            // offers this group, listed second.
            var eu = new IotaGroup { GrpRef = "EU-025", GrpName = "Sicilia", DxccId = "248;225" };
            eu.Islands.Add(new IotaIsland { IslandName = "Sicilia" });
            var db = new IotaDatabase();
            db.Groups.Add(eu);
            db.Groups.Add(new IotaGroup { GrpRef = "AF-001", DxccId = "400" });
            using (var iota = new IOTAControl.IOTAControl())
            {
                iota.IotaDatabase = db;
                iota.PresetDxcc("225");
                iota.SetIotaGroupIsland("EU-025", "Sicilia");
                Assert.Equal("EU-025", iota.GetIotaGroup());
                Assert.Equal("Sicilia", iota.GetIotaIsland());
                // AF-001 belongs only to DXCC 400, so with 225 preset it is not offered and the
                // group comes back empty.
                iota.SetIotaGroupIsland("AF-001", string.Empty);
                Assert.Equal(string.Empty, iota.GetIotaGroup());
            }
        }
    }
}
