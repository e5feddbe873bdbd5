/*
 * Checks ImageManagement's cluster map. A spot timed now must be drawn with a halo of limited
 * radius on a blank bitmap. Merging an overlay whose cache entry is old must raise MapUpdatedEvent
 * even when the live map address can't be reached.
 */
using System;
using System.Drawing;
using System.Threading;
using LogOM.BE;
using LogOM.BL;
using Xunit;

namespace LogOMBLTests
{
    public class ClusterMapTests
    {
        [Fact]
        public void SetClusterImage_DrawsTheHaloOfARecentSpot()
        {
            var white = new Bitmap(600, 300);
            using (Graphics g = Graphics.FromImage(white)) g.Clear(Color.White);
            // The spot's time is the current UTC HHmm, so it counts as recent.
            var items = new ClusterItems { new ClusterItem { Callsign = "IK2ABC", Locator = "JN45", Time = DateTime.UtcNow.ToString("HHmm") } };

            var map = (Bitmap)new ImageManagement().SetClusterImage(items, white);

            // JN45 is drawn at (315, 74); the halo reaches 8 pixels round it.
            Assert.NotEqual(Color.White.ToArgb(), map.GetPixel(320, 74).ToArgb());
            // 320 lies 5 pixels from 315 and is coloured, while 330 lies 15 pixels away, beyond
            // the 8-pixel reach, and stays white.
            Assert.Equal(Color.White.ToArgb(), map.GetPixel(330, 74).ToArgb());
        }

        [Fact]
        public void MergeImage_ReportsTheRefreshOfAStaleOverlay()
        {
            // A GUID in the locator keeps this cache entry from matching any other. The live map
            // address is saved so it can be restored.
            string locator = "JN45" + Guid.NewGuid().ToString("N"), address = ImageManagement.LiveMapAddress;
            // Last updated 20 minutes ago, which makes the overlay stale.
            LogOM.Storage.Storage.TheImageCache.Add(new ImageCache { Band = "20m", Locator = locator, LastUpdate = DateTime.Now.AddMinutes(-20) });
            // Nothing listens on loopback port 1, so the refresh can't fetch anything, and the
            // event is still expected to fire.
            ImageManagement.LiveMapAddress = "http://127.0.0.1:1";
            try
            {
                var images = new ImageManagement();
                var updated = new ManualResetEvent(false);
                images.MapUpdatedEvent += () => updated.Set();
                string lastUpdate;
                images.MergeImage(new Bitmap(60, 30), locator, "20m", "", out lastUpdate);
                Assert.True(updated.WaitOne(10000));
            }
            finally
            {
                ImageManagement.LiveMapAddress = address;
            }
        }
    }
}
