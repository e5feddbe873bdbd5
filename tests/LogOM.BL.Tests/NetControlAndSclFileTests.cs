using System;
using System.IO;
using System.Linq;
using LogOM.BE;
using LogOM.BL;
using LogOM.Common;
using Xunit;

namespace LogOMBLTests
{
    public class NetControlAndSclFileTests
    {
        [Fact]
        public void SavedNetsAreListedReadBackAndDeleted()
        {
            // names of this run, so that nets saved before don't pass for them
            string sunday = "SundayNet" + Guid.NewGuid().ToString("N"), monday = "MondayNet" + Guid.NewGuid().ToString("N");
            var files = new FileManagement();
            var ids = new[] { sunday, monday }.ToDictionary(n => n, n => Guid.NewGuid());
            foreach (var net in ids)
                files.SaveNetControl(new NetControlLog { LogName = net.Key, NetControlId = net.Value });

            Assert.Contains(sunday, files.LoadNetControlList());
            Assert.Contains(monday, files.LoadNetControlList());
            Assert.All(ids, net => Assert.Equal(net.Value, files.LoadNetControl(net.Key).NetControlId));

            files.DeleteNetControl(sunday);
            Assert.DoesNotContain(sunday, files.LoadNetControlList());
            Assert.Contains(monday, files.LoadNetControlList());
            files.DeleteNetControl(monday);
        }

        [Fact]
        public void AnImportAddsToTheItemsImportedBefore()
        {
            Directory.CreateDirectory(Constants.Log4OMFolder);
            string tx5a = "TX5A" + Guid.NewGuid().ToString("N"), y0j = "3Y0J" + Guid.NewGuid().ToString("N");
            var files = new FileManagement();
            foreach (string call in new[] { tx5a, y0j, null })
            {
                string file = Path.GetTempFileName();
                File.WriteAllText(file, "<scl><PropertyGroup>" + (call == null ? "" : "<Property DisplayName=\"" + call + "\" StartDate=\"20240101\" EndDate=\"20991231\"/>") + "</PropertyGroup></scl>");
                files.ImportSCL(file);
            }

            var calls = files.LoadScl().Items.Select(i => i.Callsign).ToList();
            Assert.Contains(tx5a, calls);
            Assert.Contains(y0j, calls);
        }
    }
}
