/*
 * Exercises FileManagement against the files it keeps on disk: net control logs are saved, listed,
 * loaded by name and deleted; SCL files are imported one after another and read back as one list;
 * a SOTA summit CSV is parsed. The tests share the real storage with whatever is already there, so
 * each run uses names with a fresh GUID appended, or saves and restores the file it overwrites,
 * and checks with Contains rather than exact counts.
 */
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
            // Each net name gets its own new id, so the load check below can tell which saved log
            // came back under which name.
            var ids = new[] { sunday, monday }.ToDictionary(n => n, n => Guid.NewGuid());
            foreach (var net in ids)
                files.SaveNetControl(new NetControlLog { LogName = net.Key, NetControlId = net.Value });

            Assert.Contains(sunday, files.LoadNetControlList());
            Assert.Contains(monday, files.LoadNetControlList());
            // Loading by name must return the log saved under that name, which the id comparison
            // proves for both nets.
            Assert.All(ids, net => Assert.Equal(net.Value, files.LoadNetControl(net.Key).NetControlId));

            files.DeleteNetControl(sunday);
            Assert.DoesNotContain(sunday, files.LoadNetControlList());
            Assert.Contains(monday, files.LoadNetControlList());
            // Deleting the second net as well leaves neither net of this run in storage.
            files.DeleteNetControl(monday);
        }

        [Fact]
        public void AnImportAddsToTheItemsImportedBefore()
        {
            // CreateDirectory leaves an existing folder as it is, so this only makes sure
            // Constants.Log4OMFolder exists before the import.
            Directory.CreateDirectory(Constants.Log4OMFolder);
            string tx5a = "TX5A" + Guid.NewGuid().ToString("N"), y0j = "3Y0J" + Guid.NewGuid().ToString("N");
            var files = new FileManagement();
            // The third pass, with null, writes a file whose PropertyGroup is empty; the asserts
            // then require that this last import keeps both calls imported before it.
            foreach (string call in new[] { tx5a, y0j, null })
            {
                string file = Path.GetTempFileName();
                // Each file holds at most one Property, with the call as DisplayName and a date
                // range running to 20991231.
                File.WriteAllText(file, "<scl><PropertyGroup>" + (call == null ? "" : "<Property DisplayName=\"" + call + "\" StartDate=\"20240101\" EndDate=\"20991231\"/>") + "</PropertyGroup></scl>");
                files.ImportSCL(file);
            }

            var calls = files.LoadScl().Items.Select(i => i.Callsign).ToList();
            Assert.Contains(tx5a, calls);
            Assert.Contains(y0j, calls);
        }

        [Fact]
        public void SummitListKeepsQuotedFieldsWithCommas()
        {
            Directory.CreateDirectory(Constants.Log4OMFolder);
            // kept holds the existing summit list, or null if there is none, so the finally block
            // can put the user's file back.
            string file = Constants.Log4OMFolder + "\\SotaSummitList.csv", kept = File.Exists(file) ? File.ReadAllText(file) : null;
            // A single row in which the second and fourth fields are quoted and contain commas; a
            // plain split on commas would move the altitude 4554 out of its place.
            File.WriteAllText(file, "I/LO-001,\"Italy, Lombardy\",LO,\"Monte Rosa, Punta, Gnifetti\",4554,14941,7.87,45.92,7.87,45.92,10,3,01/01/2010,31/12/2099,5,01/01/2024,IZ0TST,1\n");
            try
            {
                Summit summit = Assert.Single(new FileManagement().LoadSotaDatabase());
                // The commas inside quoted fields are dropped, not kept: "Italy, Lombardy" reads
                // back as "Italy Lombardy".
                Assert.Equal("Italy Lombardy", summit.AssociationName);
                Assert.Equal("Monte Rosa Punta Gnifetti", summit.SummitName);
                Assert.Equal(4554, summit.Altitude);
            }
            finally
            {
                // With no earlier list the test file is deleted, otherwise the saved text is
                // written back.
                if (kept == null) File.Delete(file); else File.WriteAllText(file, kept);
            }
        }
    }
}
