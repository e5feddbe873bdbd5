/*
 * Checks that cloning a NotificationList gives a separate list holding the same notification
 * objects. It also checks that an enabled SCL spot notification fires for a spotted callsign that
 * is on the SCL list today.
 */
using System;
using LogOM.BE;
using Xunit;

namespace LogOM.BE.Tests
{
    public class NotificationListTests
    {
        [Fact]
        public void RemovingFromACloneLeavesTheOriginalAlone()
        {
            var first = new SpotNotification { DxCallsign = "TX5A" };
            var second = new SpotNotification { DxCallsign = "3Y0J" };
            var alerts = new NotificationList { first, second };

            // Removing from the copy leaves the original with both items, still the very same
            // objects.
            var copy = (NotificationList)alerts.Clone();
            copy.RemoveAt(0);

            Assert.Equal(2, alerts.Count);
            Assert.Same(first, alerts[0]);
            Assert.Same(second, alerts[1]);
        }

        [Fact]
        public void SclRuleFiresForASpottedStationOnTheList()
        {
            var scl = new Scl();
            // The entry runs from one day before to one day after today's UTC date, so it is
            // active at any time of day.
            scl.ActualItems.Add(new SCLItem { Callsign = "TX5A", StartDate = DateTime.UtcNow.Date.AddDays(-1), EndDate = DateTime.UtcNow.Date.AddDays(1) });
            var alerts = new NotificationList { new SpotNotification { Enabled = true, Scl = true } };

            // The out values are discarded; only the returned result is checked.
            bool fired = alerts.FireNotification(new ClusterItem { Callsign = "TX5A" }, out _, out _, out _, out _, scl, null);

            Assert.True(fired);
        }
    }
}
