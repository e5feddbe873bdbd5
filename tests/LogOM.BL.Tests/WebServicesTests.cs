using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using LogOM.BE;
using LogOM.BL;
using Xunit;

namespace LogOMBLTests
{
    /// <summary>
    /// The callbook look-ups and the HamQTH upload against the stand-in server of stubs/WebServices
    /// (started here on a free port of 127.0.0.1, with its data folder).
    /// </summary>
    [Collection("LogOM.BL storage")]
    public class WebServicesTests
    {
        [Fact]
        public void CallbookSearchesFillTheQsoAndTheHamQthUploadReachesTheService()
        {
            string root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."));
            string stub = Path.Combine(root, "stubs", "WebServices");
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            var serverLines = new List<string>();
            var server = Process.Start(new ProcessStartInfo("python3", "\"" + Path.Combine(stub, "webservices.py") + "\" \"" + Path.Combine(stub, "data") + "\" " + port)
                { UseShellExecute = false, RedirectStandardError = true });
            server.ErrorDataReceived += (s, e) => { if (e.Data != null) lock (serverLines) serverLines.Add(e.Data); };
            server.BeginErrorReadLine();
            var config = LogOM.Storage.Storage.TheUserConfiguration;
            var uploaded = new ManualResetEvent(false);
            HamQthManagement.QsoUploadCompletedHandler onUploaded = () => uploaded.Set();
            HamQthManagement.QsoUploadCompletedEvent += onUploaded;
            try
            {
                for (int i = 0; i < 50; i++)
                {
                    try { using (new TcpClient("127.0.0.1", port)) { } break; }
                    catch (SocketException) { Thread.Sleep(100); }
                }
                string url = "http://127.0.0.1:" + port + "/";
                config.QrzComUser = "IZ0TST";
                config.QrzComPassword = "qrzpass";
                config.QrzComSessionId = string.Empty;
                config.HamQthUser = "IZ0TST";
                config.HamQthPassword = "hamqthpass";
                config.HamQthSessionId = string.Empty;

                QSO qrz = QrzComManagement.Search("K1ABC", url + "qrz/", "http://xmldata.qrz.com");
                Assert.False(qrz.IsError, qrz.ErrorMessage);
                Assert.Equal("John Smith", qrz.Name);
                Assert.Equal("FN42LI", qrz.Gridsquare);
                Assert.Equal("W1XYZ", qrz.QslVia);

                QSO hamqth = HamQthManagement.Search("F5XYZ", url + "hamqth/xml.php", "https://www.hamqth.com");
                Assert.False(hamqth.IsError, hamqth.ErrorMessage);
                Assert.Equal("Pierre", hamqth.Name);
                Assert.Equal("JN18EU", hamqth.Gridsquare);
                Assert.Equal("F6AAA", hamqth.QslVia);

                config.HamQthUserUpload = "IZ0TST";
                config.HamQthPasswordUpload = "hamqthpass";
                config.HamQthCallsignUpload = "IZ0TST";
                HamQthManagement.SendSingleQso(new QSO { Call = "K1ABC", QsoDate = "20240315", TimeOn = "143200", Band = "20m", Freq = "14074", Mode = "FT8",
                    StationCallsign = "IZ0TST", QslVia = "W1XYZ", QslSentVia = "B" }, url + "hamqth/qso_realtime.php");
                Assert.True(uploaded.WaitOne(15000));
                string received = null;
                for (int i = 0; i < 50 && received == null; i++)
                {
                    lock (serverLines) received = serverLines.Find(l => l.StartsWith("hamqth upload"));
                    if (received == null) Thread.Sleep(100);
                }
                Assert.NotNull(received);
                Assert.Contains("<CALL:5>K1ABC", received);
                Assert.Contains("<QSL_VIA:5>W1XYZ", received);
            }
            finally
            {
                HamQthManagement.QsoUploadCompletedEvent -= onUploaded;
                server.Kill();
                server.WaitForExit();
            }
        }
    }
}
