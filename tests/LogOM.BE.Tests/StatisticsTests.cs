/*
 * Four tests apply one rule to country, IOTA, SOTA and activation statistics: on a shared band,
 * each mode keeps its own CW and phone status, while the band gathers them all. Each test adds a
 * CW QSO with QSL received "Y" and two SSB QSOs without one; the repeated SSB QSO must not change
 * the result. The reference is registered in the matching database first so that the statistics
 * can look it up.
 */
using LogOM.BE;
using Xunit;

namespace LogOM.BE.Tests
{
    public class StatisticsTests
    {
        [Fact]
        public void CountryModeKeepsItsOwnStatusOnASharedBand()
        {
            var countries = new Countries();
            // Italy is registered under DXCC 248 so that GetCountryByDxcc can find it.
            countries.CountryList.Add(new Country { CountryName = "Italy", Dxcc = "248" });
            var stats = new CountryStatistics(countries);
            // Arguments in order: band, mode and QSL-received flag first, then the DXCC code after
            // the empty fields.
            stats.AddCountryBand("20m", "CW", "Y", "", "", "", "", "", "248", SubmissionStatusEnum.None, countries);
            stats.AddCountryBand("20m", "SSB", "N", "", "", "", "", "", "248", SubmissionStatusEnum.None, countries);
            stats.AddCountryBand("20m", "SSB", "N", "", "", "", "", "", "248", SubmissionStatusEnum.None, countries);
            Band band = stats.GetCountryByDxcc("248").GetBand("20m");
            Assert.Equal(ReceivedStatusEnum.Unworked, band.GetMode("SSB").WorkedStatus.Cw.QslRcvdStatus);
            // The SSB mode's phone status is only Worked, because no QSL was received for it.
            Assert.Equal(ReceivedStatusEnum.Worked, band.GetMode("SSB").WorkedStatus.Phone.QslRcvdStatus);
            // The band's CW status is Confirmed by the CW QSO's "Y".
            Assert.Equal(ReceivedStatusEnum.Confirmed, band.WorkedStatus.Cw.QslRcvdStatus);
        }

        [Fact]
        public void IotaModeKeepsItsOwnStatusOnASharedBand()
        {
            var iotaDb = new IotaDatabase();
            iotaDb.Groups.Add(new IotaGroup { GrpRef = "EU-025" });
            var stats = new IotaStatistics(iotaDb);
            stats.AddIotaBand("20m", "CW", "Y", "", "EU-025", "", SubmissionStatusEnum.None, iotaDb);
            // IOTA passes an empty QSL flag rather than "N" for the SSB QSOs.
            stats.AddIotaBand("20m", "SSB", "", "", "EU-025", "", SubmissionStatusEnum.None, iotaDb);
            stats.AddIotaBand("20m", "SSB", "", "", "EU-025", "", SubmissionStatusEnum.None, iotaDb);
            Band band = stats.GetIotaStatistic("EU-025").GetBand("20m");
            Assert.Equal(ReceivedStatusEnum.Unworked, band.GetMode("SSB").WorkedStatus.Cw.QslRcvdStatus);
            Assert.Equal(ReceivedStatusEnum.Worked, band.GetMode("SSB").WorkedStatus.Phone.QslRcvdStatus);
            // For IOTA, a received QSL on CW yields Verified on the band.
            Assert.Equal(ReceivedStatusEnum.Verified, band.WorkedStatus.Cw.QslRcvdStatus);
        }

        [Fact]
        public void SotaModeKeepsItsOwnStatusOnASharedBand()
        {
            var sotaDb = new SotaDatabase();
            sotaDb.Add(new Summit { SummitCode = "I/LO-001" });
            var stats = new SotaStatistics(sotaDb);
            // Chaser statistics for the summit; the CW QSO again carries QSL "Y".
            stats.AddSotaBand("20m", "CW", "Y", "", "I/LO-001", "", SubmissionStatusEnum.None, sotaDb, SotaStatEnum.Chaser);
            stats.AddSotaBand("20m", "SSB", "", "", "I/LO-001", "", SubmissionStatusEnum.None, sotaDb, SotaStatEnum.Chaser);
            stats.AddSotaBand("20m", "SSB", "", "", "I/LO-001", "", SubmissionStatusEnum.None, sotaDb, SotaStatEnum.Chaser);
            Band band = stats.GetSotaStatistic("I/LO-001").GetBand("20m");
            Assert.Equal(ReceivedStatusEnum.Unworked, band.GetMode("SSB").WorkedStatus.Cw.QslRcvdStatus);
            Assert.Equal(ReceivedStatusEnum.Worked, band.GetMode("SSB").WorkedStatus.Phone.QslRcvdStatus);
            // For SOTA, too, the band's CW status is Verified.
            Assert.Equal(ReceivedStatusEnum.Verified, band.WorkedStatus.Cw.QslRcvdStatus);
        }

        [Fact]
        public void ActivationModeKeepsItsOwnStatusOnASharedBand()
        {
            var program = new QsoActivationProgram();
            program.QsoActivationItems.Add(new QsoActivation { ActivationCode = "IFF-0001" });
            var stats = new ActivationStatistics(program);
            // AddReference reads band, mode and QSL-received from the QSO itself.
            stats.AddReference(new QSO { Band = "20m", Mode = "CW", QslRcvd = "Y" }, "IFF-0001");
            stats.AddReference(new QSO { Band = "20m", Mode = "SSB" }, "IFF-0001");
            stats.AddReference(new QSO { Band = "20m", Mode = "SSB" }, "IFF-0001");
            Band band = stats.GetReference("IFF-0001").GetBand("20m");
            Assert.Equal(ReceivedStatusEnum.Unworked, band.GetMode("SSB").WorkedStatus.Cw.QslRcvdStatus);
            // Only requires the band's CW status to be set, without fixing which level it reaches.
            Assert.NotEqual(ReceivedStatusEnum.Unworked, band.WorkedStatus.Cw.QslRcvdStatus);
        }
    }
}
