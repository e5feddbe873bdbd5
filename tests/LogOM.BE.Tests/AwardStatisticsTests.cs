/*
 * Checks that AwardStatistics keeps each mode's status separate on a band, while the band itself
 * gathers all modes.
 */
using System.Collections.Generic;
using LogOM.BE;
using Xunit;

namespace LogOM.BE.Tests
{
    public class AwardStatisticsTests
    {
        [Fact]
        public void EachModeKeepsItsOwnStatusOnASharedBand()
        {
            var stats = new AwardStatistics(new Dictionary<string, string>());
            // One CW QSO with QSL received "Y", then two SSB QSOs without it; the repeated SSB
            // entry must not change the outcome.
            stats.AddKeyBand("20m", "CW", "Y", "", "", "", "", "", "K1", SubmissionStatusEnum.None);
            stats.AddKeyBand("20m", "SSB", "N", "", "", "", "", "", "K1", SubmissionStatusEnum.None);
            stats.AddKeyBand("20m", "SSB", "N", "", "", "", "", "", "K1", SubmissionStatusEnum.None);
            Band band = stats.GetKey("K1").GetBand("20m");
            Assert.Equal(ReceivedStatusEnum.Unworked, band.GetMode("CW").WorkedStatus.Phone.QslRcvdStatus);
            Assert.Equal(ReceivedStatusEnum.Unworked, band.GetMode("SSB").WorkedStatus.Cw.QslRcvdStatus);
            // The band's CW status is Confirmed by the CW QSO, and its phone status is only Worked
            // because the SSB QSOs have no QSL.
            Assert.Equal(ReceivedStatusEnum.Confirmed, band.WorkedStatus.Cw.QslRcvdStatus);
            Assert.Equal(ReceivedStatusEnum.Worked, band.WorkedStatus.Phone.QslRcvdStatus);
        }
    }
}
