using System;
using System.Drawing;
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
            var items = new ClusterItems { new ClusterItem { Callsign = "IK2ABC", Locator = "JN45", Time = DateTime.UtcNow.ToString("HHmm") } };

            var map = (Bitmap)new ImageManagement().SetClusterImage(items, white);

            // JN45 is drawn at (315, 74); the halo reaches 8 pixels round it.
            Assert.NotEqual(Color.White.ToArgb(), map.GetPixel(320, 74).ToArgb());
            Assert.Equal(Color.White.ToArgb(), map.GetPixel(330, 74).ToArgb());
        }
    }
}
