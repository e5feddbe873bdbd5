/*
 * Drives Hamlib CAT control against a rigctld dummy rig started for the test, writes QSO locator
 * maps as KML, and imports an IOTA reference list. The Hamlib test sets frequency, mode and PTT
 * through CatManagementHub and reads the rig back with rigctl. The map tests swap the own
 * gridsquare and the temporary folder in static configuration and restore them afterwards. Because
 * of that shared static state the class joins the LogOM.BL storage collection. Assertions poll
 * through Within rather than waiting a fixed time, since CAT updates arrive on the polling thread.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Threading;
using System.Xml.Linq;
using LogOM.BE;
using LogOM.BL;
using LogOM.Common;
using Xunit;

namespace LogOMBLTests
{
    /// <summary>Hamlib CAT against rigctld's dummy rig, the Google Earth map file and the IOTA list import.</summary>
    [Collection("LogOM.BL storage")]
    public class CatMapIotaTests
    {
        [Fact]
        public void HamlibPollingSetsTheRigAndReportsItsAnswers()
        {
            int port = FreePort();
            var rigctld = Process.Start(new ProcessStartInfo("rigctld", "-m 1 -P RIG -t " + port) { UseShellExecute = false });
            decimal frequency = 0;
            string mode = null, logMode = null;
            var connected = new List<bool>();
            // The handlers only copy values into locals, and the assertions read them through
            // Within, which retries until the polling thread has delivered them.
            HamlibManagement.CATInformationsUpdatedHandler onUpdate = r => { frequency = r.Frequency; mode = r.Mode; logMode = r.ModeForLog; };
            HamlibManagement.CommConnectedHandler onConnected = (c, t) => { lock (connected) connected.Add(c); };
            HamlibManagement.CatInformationsUpdatedEvent += onUpdate;
            HamlibManagement.CommConnectedEvent += onConnected;
            try
            {
                // Set before the hub calls below, which are expected to reach Hamlib.
                LogOM.Storage.Storage.TheUserConfiguration.SelectedCat = CatSoftwareEnum.Hamlib;
                HamlibManagement.PollingStart(port, "127.0.0.1", 200);
                CatManagementHub.SetFrequency("14074");
                CatManagementHub.SetMode(BandPlanModulationTypeEnum.USB, BandPlanEmissionTypeEnum.PHONE);

                // The frequency comes back in kHz and the mode as set, while the log mode maps USB
                // to SSB.
                Assert.True(Within(() => frequency == 14074 && mode == "USB"));
                Assert.Equal("SSB", logMode);
                // 14074 kHz reaches the rig in Hz: 14074 × 1000 = 14074000.
                Assert.Equal("14074000", Rig(port, "f"));
                Assert.StartsWith("USB", Rig(port, "m"));
                CatManagementHub.SetFrequency("7025.5");
                Assert.True(Within(() => frequency == 7025.5m));
                // Fractional kHz carry over: 7025.5 × 1000 = 7025500 Hz.
                Assert.Equal("7025500", Rig(port, "f"));
                CatManagementHub.SetPTT(true);
                Assert.True(Within(() => Rig(port, "t") == "1"));
                HamlibManagement.PollingStop();
                // Stopping the polling is reported as a false CommConnected event.
                Assert.True(Within(() => { lock (connected) return connected.Contains(false); }));

                // With nothing listening, the connection is only ever reported as lost.
                rigctld.Kill();
                rigctld.WaitForExit();
                // The list is cleared before restarting, so only the events of the attempt with no
                // daemon remain.
                lock (connected) connected.Clear();
                HamlibManagement.PollingStart(port, "127.0.0.1", 200);
                Assert.True(Within(() => { lock (connected) return connected.Contains(false); }));
                // At this point the list holds a single false and no true: a connection that can't
                // be made is never reported as connected.
                Assert.Equal(new[] { false }, connected);
            }
            finally
            {
                HamlibManagement.CatInformationsUpdatedEvent -= onUpdate;
                HamlibManagement.CommConnectedEvent -= onConnected;
                // Killing the daemon in finally stops it even when an assertion fails, so it
                // doesn't keep holding the port.
                if (!rigctld.HasExited) rigctld.Kill();
            }
        }

        [Fact]
        public void HamlibCommandQueuedWhileThePollingThreadTakesTheQueueWaitsForIt()
        {
            // The private static lock is read by reflection. It is the lock SetPTT needs in order
            // to add its command to the queue.
            object queueLock = typeof(HamlibManagement).GetField("_objectSyncLock", BindingFlags.Static | BindingFlags.NonPublic).GetValue(null);
            var queued = new Thread(() => HamlibManagement.SetPTT(false));
            try
            {
                // The polling thread holds this lock while it copies and clears the queue.
                lock (queueLock)
                {
                    queued.Start();
                    // While this thread holds the lock SetPTT can't queue its command, so the
                    // thread is still running after 500 ms.
                    Assert.False(queued.Join(500));
                }
                // Once the lock is released, the queued call finishes within five seconds.
                Assert.True(queued.Join(5000));
            }
            finally
            {
                queued.Join(5000);
                // Replacing the private queue with an empty list drops the PTT command queued
                // here, so a later polling run doesn't send it.
                typeof(HamlibManagement).GetField("_hamlibAction", BindingFlags.Static | BindingFlags.NonPublic).SetValue(null, new List<string>());
            }
        }

        [Fact]
        public void QsoLocatorMapIsKmlWithAPlacemarkPerSquareAndOneOnTheOwnSquare()
        {
            // The own square is JN45AB, and the QSOs lie in JN58 (two of them) and JN18.
            XElement[] placemarks = Map("JN45AB");

            // JN58TD and JN58SC share the four-character square JN58, so the three QSOs give two
            // placemarks plus the own-square one.
            Assert.Equal(3, placemarks.Length);
            Assert.Contains("DL1AA", Field(placemarks[0], "description"));
            Assert.Contains("DL2BB", Field(placemarks[0], "description"));
            Assert.Equal("JN58", Field(placemarks[0], "name"));
            Assert.Equal("JN18", Field(placemarks[1], "name"));
            Assert.Contains("F5XYZ", Field(placemarks[1], "description"));
            // The last placemark is the own square, marked by its LookAt camera element.
            Assert.NotNull(placemarks[2].Elements().Single(e => e.Name.LocalName == "LookAt"));
        }

        [Fact]
        public void QsoLocatorMapWithoutAnOwnSquareIsStillKml()
        {
            // An empty own square drops only the own-square placemark, leaving the two QSO
            // squares.
            Assert.Equal(2, Map("").Length);
        }

        [Fact]
        public void QsoLocatorMapSkipsAQsoWithNoGridsquare()
        {
            // A QSO with a null gridsquare adds no placemark, so the count stays at three.
            Assert.Equal(3, Map("JN45AB", new QSO { Call = "K1ABC", Gridsquare = null, Band = "20m", Mode = "SSB" }).Length);
        }

        [Fact]
        public void IotaImportReadsTheIslandsOfAGroupAndOfItsSubgroups()
        {
            string fileName = Path.GetTempFileName();
            File.WriteAllText(fileName, "<def:IOTAReferenceNames xmlns:def=\"http://www.RSGB.org/schema/iota\"><def:Group><def:GrpRef>EU-005</def:GrpRef>"
                + "<def:Islands><def:Island Id=\"1\">Great Britain</def:Island><def:Island Id=\"2\">Isle of Wight</def:Island></def:Islands><def:ExcludedIslands><def:Island Id=\"4\">Rockall</def:Island></def:ExcludedIslands>"
                + "<def:IslandsSubgroups><def:IslandSubgroup Id=\"S1\" Name=\"Bristol Channel\"><def:Island Id=\"3\">Lundy</def:Island></def:IslandSubgroup></def:IslandsSubgroups>"
                + "</def:Group></def:IOTAReferenceNames>");
            try
            {
                // The file declares one group, so Single fails if the import splits or loses it.
                IotaGroup group = new FileManagement().ImportIotaDatabase(fileName).Groups.Single();

                Assert.Equal("EU-005", group.GrpRef);
                var islands = group.Islands.Concat(group.ExcludedIslands).Concat(group.IslandsSubGroups.Single().SubGroupIslands);
                // Included islands come first, then excluded ones, then subgroup islands, each
                // keeping its Id and name.
                Assert.Equal(new[] { "1 Great Britain", "2 Isle of Wight", "4 Rockall", "3 Lundy" }, islands.Select(i => i.IslandId + " " + i.IslandName));
            }
            finally
            {
                File.Delete(fileName);
            }
        }

        /// <summary>Writes the map of three QSOs (JN58 twice, JN18) and any extra one at square level in a folder of its own and returns its placemarks.</summary>
        private static XElement[] Map(string myGridsquare, QSO extra = null)
        {
            var config = LogOM.Storage.Storage.TheUserConfiguration;
            // Both values are static settings. They are saved here and restored in finally so
            // other tests see them unchanged.
            string myGrid = config.My_gridsquare, temporaryFolder = Constants.Log4OMTemporaryFolder;
            // A new GUID-named folder under the temp path keeps each call's KML apart from any
            // earlier run.
            string folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")) + "/";
            var log = new Log();
            log.Add(new QSO { Call = "DL1AA", Gridsquare = "JN58TD", Band = "20m", Mode = "SSB" });
            log.Add(new QSO { Call = "DL2BB", Gridsquare = "JN58SC", Band = "20m", Mode = "SSB" });
            log.Add(new QSO { Call = "F5XYZ", Gridsquare = "JN18EU", Band = "40m", Mode = "CW" });
            if (extra != null) log.Add(extra);
            try
            {
                config.My_gridsquare = myGridsquare;
                Constants.Log4OMTemporaryFolder = folder;
                // Precision 4 groups QSOs by four-character square, e.g. JN58TD and JN58SC both
                // fall under JN58.
                new GoogleEarthManagement().GenerateQsoLocatorMap(log, false, 4);
                // Single requires exactly one KML file, and placemarks are matched by local name
                // so the KML namespace doesn't matter.
                return XDocument.Load(Directory.GetFiles(folder, "*.kml").Single()).Descendants().Where(e => e.Name.LocalName == "Placemark").ToArray();
            }
            finally
            {
                config.My_gridsquare = myGrid;
                Constants.Log4OMTemporaryFolder = temporaryFolder;
                if (Directory.Exists(folder)) Directory.Delete(folder, true);
            }
        }

        private static string Field(XElement placemark, string name)
        {
            // Single throws when the child element is missing or repeated, failing the test at
            // that point.
            return placemark.Elements().Single(e => e.Name.LocalName == name).Value;
        }

        private static int FreePort()
        {
            // Port 0 lets the system pick a free port. Its number is read back from the endpoint
            // and then released for rigctld to bind.
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            return port;
        }

        /// <summary>Reads the dummy rig back with rigctl.</summary>
        private static string Rig(int port, string command)
        {
            // Model 2 is Hamlib's network rig, which forwards the command to the daemon at the -r
            // address and prints its answer on stdout.
            var rigctl = Process.Start(new ProcessStartInfo("rigctl", "-m 2 -r 127.0.0.1:" + port + " " + command) { UseShellExecute = false, RedirectStandardOutput = true });
            // Trimmed, e.g. f gives 14074000 and t gives 1.
            string answer = rigctl.StandardOutput.ReadToEnd().Trim();
            rigctl.WaitForExit();
            return answer;
        }

        private static bool Within(Func<bool> condition)
        {
            // 150 tries 100 ms apart give the condition about 15 seconds.
            for (int i = 0; i < 150; i++)
            {
                if (condition()) return true;
                Thread.Sleep(100);
            }
            return false;
        }
    }
}
