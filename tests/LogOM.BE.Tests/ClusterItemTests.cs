/*
 * Checks that a spot whose note holds a lower-case IOTA reference is flagged as IOTA and reports
 * the reference in upper case.
 */
using LogOM.BE;
using Xunit;

namespace LogOM.BE.Tests
{
    public class ClusterItemTests
    {
        [Fact]
        public void IotaNoteGivesTheWholeReference()
        {
            var spot = new ClusterItem { Callsign = "IK1ABC", Note = "CQ eu-005 island" };
            Assert.True(spot.Iota);
            Assert.Equal("EU-005", spot.IotaName);
        }
    }
}
