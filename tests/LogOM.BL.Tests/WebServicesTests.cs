/*
 * Drives the callbook searches and QSO updates of QRZ.com and HamQTH, the HamQTH real-time upload,
 * the QRZ logbook upload and the Club Log upload and removal against the Python server in
 * stubs/WebServices. StartWebServices launches that script as a child process on a free loopback
 * port, collects its standard error lines in a list and sets QRZ.com and HamQTH credentials in the
 * shared user configuration. Results are checked either in the server's lines or in the messages
 * LogWriter raises through DebugLogUpdatedEvent; both lists fill on other threads, so they are
 * read under lock and polled by Seen. Every test kills the server in a finally block.
 */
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
            // The server's standard error handler adds to this list on another thread, so every
            // read below locks it.
            var serverLines = new List<string>();
            string url;
            var server = StartWebServices(serverLines, out url);
            var config = LogOM.Storage.Storage.TheUserConfiguration;
            // The test waits on this event, set by QsoUploadCompletedEvent, rather than on the
            // return of SendSingleQso.
            var uploaded = new ManualResetEvent(false);
            HamQthManagement.QsoUploadCompletedHandler onUploaded = () => uploaded.Set();
            HamQthManagement.QsoUploadCompletedEvent += onUploaded;
            try
            {
                // The search is sent to the qrz/ path of the local server.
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

                // The upload account settings must be in place before SendSingleQso is called.
                config.HamQthUserUpload = "IZ0TST";
                config.HamQthPasswordUpload = "hamqthpass";
                config.HamQthCallsignUpload = "IZ0TST";
                HamQthManagement.SendSingleQso(new QSO { Call = "K1ABC", QsoDate = "20240315", TimeOn = "143200", Band = "20m", Freq = "14074", Mode = "FT8",
                    StationCallsign = "IZ0TST", QslVia = "W1XYZ", QslSentVia = "B" }, url + "hamqth/qso_realtime.php");
                // WaitOne returns false after 15 seconds, so a missing completion fails the assert
                // instead of hanging the test.
                Assert.True(uploaded.WaitOne(15000));
                string received = null;
                // The server's line can arrive through standard error after the completion event,
                // so the list is checked up to 50 times, 100 ms apart.
                for (int i = 0; i < 50 && received == null; i++)
                {
                    lock (serverLines) received = serverLines.Find(l => l.StartsWith("hamqth upload"));
                    if (received == null) Thread.Sleep(100);
                }
                Assert.NotNull(received);
                // ADIF fields are written as <NAME:length>value, so the five-character call K1ABC
                // appears as <CALL:5>K1ABC.
                Assert.Contains("<CALL:5>K1ABC", received);
                Assert.Contains("<QSL_VIA:5>W1XYZ", received);
            }
            finally
            {
                // The event is static, so the handler is removed to keep later uploads from
                // setting this test's event.
                HamQthManagement.QsoUploadCompletedEvent -= onUploaded;
                // WaitForExit after Kill makes sure the process has ended before the next test
                // starts its own server.
                server.Kill();
                server.WaitForExit();
            }
        }

        [Fact]
        public void UpdateQsoFillsEmptyFieldsForPlainCallsAndLeavesTheLocatorOfPrefixedCalls()
        {
            string url;
            var server = StartWebServices(new List<string>(), out url);
            try
            {
                Assert.Equal("K1ABC", SharedFunctionsManagement.ExtractRealCallsign("K1ABC/P"));
                string callsign, prefix;
                // The part before the slash is taken as the prefix: DL/K1ABC splits into call
                // K1ABC and prefix DL.
                Assert.True(SharedFunctionsManagement.ExtractCallsign("DL/K1ABC", out callsign, out prefix));
                Assert.Equal("K1ABC", callsign);
                Assert.Equal("DL", prefix);

                // Both services go through the same checks, each with its own path on the local
                // server.
                var updates = new Func<QSO, QSO>[] { q => QrzComManagement.UpdateQSO(q, url + "qrz/", "http://xmldata.qrz.com"),
                    q => HamQthManagement.UpdateQSO(q, url + "hamqth/xml.php", "https://www.hamqth.com") };
                foreach (var update in updates)
                {
                    QSO plain = update(new QSO { Call = "DL1AA", QsoDate = "20240315" });
                    Assert.StartsWith("Hans", plain.Name);
                    Assert.Equal("Muenchen", plain.Qth);
                    Assert.Equal("JN58TD", plain.Gridsquare);
                    // For the prefixed call the asserts expect the name of the K1ABC record but
                    // leave the locator empty.
                    QSO away = update(new QSO { Call = "DL/K1ABC", QsoDate = "20240315" });
                    Assert.StartsWith("John", away.Name);
                    Assert.True(string.IsNullOrEmpty(away.Gridsquare));
                    // An empty call is expected to raise an exception from both services.
                    Assert.ThrowsAny<Exception>(() => update(new QSO { Call = "", QsoDate = "20240315" }));
                }
            }
            finally
            {
                server.Kill();
                server.WaitForExit();
            }
        }

        [Fact]
        public void QrzLogUploadByGetIsKeptOnceAndNeedsTheKey()
        {
            WithServerAndLog((url, qso, serverLines, answers) =>
            {
                var upload = new QrzComUpload();
                // The first upload with this key must reach the server, which logs the stored QSOs
                // as a list.
                upload.UploadQso(url + "qrzlog/", "AB12-CD34-EF56-7890", qso, false);
                Assert.True(Seen(serverLines, "qrzlog IZ0TST: [('K1ABC', '20240315'"));
                // The same QSO with the same key again is answered as a duplicate, seen in the
                // messages LogWriter raises.
                upload.UploadQso(url + "qrzlog/", "AB12-CD34-EF56-7890", qso, false);
                Assert.True(Seen(answers, "RESULT=FAIL&REASON=Unable to add QSO to database: duplicate"));
                // A key differing only in its last group is refused as an invalid key.
                upload.UploadQso(url + "qrzlog/", "AB12-CD34-EF56-0000", qso, false);
                Assert.True(Seen(answers, "RESULT=FAIL&REASON=invalid api key"));
            });
        }

        [Fact]
        public void ClubLogRemoveTakesTheUploadedQsoOutOnceAndNeedsThePassword()
        {
            WithServerAndLog((url, qso, serverLines, answers) =>
            {
                var clubLog = new ClubLogManagement();
                // The upload must reach the server before the removals below have anything to
                // remove.
                clubLog.UploadQso(qso, url + "clublog/", "iz0tst@example.org", "IZ0TST", "clubpass", "api", false);
                Assert.True(Seen(serverLines, "clublog iz0tst@example.org: [('K1ABC'"));
                // A wrong password is answered with status 403 and leaves the QSO in place.
                clubLog.Remove(qso, url + "clublog/", "iz0tst@example.org", "IZ0TST", "wrongpass", "api");
                Assert.True(Seen(answers, "(403)"));
                // With the right password the server's log for the account becomes empty.
                clubLog.Remove(qso, url + "clublog/", "iz0tst@example.org", "IZ0TST", "clubpass", "api");
                Assert.True(Seen(serverLines, "clublog iz0tst@example.org log: []"));
                // Removing the same QSO a second time is answered with 404, as it is gone.
                clubLog.Remove(qso, url + "clublog/", "iz0tst@example.org", "IZ0TST", "clubpass", "api");
                Assert.True(Seen(answers, "(404)"));
            });
        }

        [Fact]
        public void ClubLogUploadMarksAndSavesTheQsoOnlyWhenTheServiceAddedIt()
        {
            WithServerAndLog((url, qso, serverLines, answers) =>
            {
                // SavedQsos takes the place of the current database for this test, so saves are
                // recorded in a list instead of written to a log file; the old database is
                // restored in the finally block.
                var saved = new SavedQsos();
                var database = DatabaseManagement.CurrentDatabase;
                DatabaseManagement.CurrentDatabase = saved;
                try
                {
                    var clubLog = new ClubLogManagement();
                    clubLog.UploadQso(qso, url + "clublog/", "iz0tst@example.org", "IZ0TST", "clubpass", "api", true);
                    Assert.True(Seen(saved.Calls, "K1ABC"));
                    // After an upload the service accepted, the QSO is saved once and carries the
                    // modified Club Log status.
                    Assert.Equal(LogOM.Common.Constants.ClublogQsoModified, qso.ClubLogQsoUploadStatus);

                    // A fresh QSO with the same fields as the first makes the server report a
                    // duplicate, so its status stays empty and nothing more is saved.
                    var again = new QSO { Call = qso.Call, QsoDate = qso.QsoDate, TimeOn = qso.TimeOn, Band = qso.Band, Freq = qso.Freq, Mode = qso.Mode, StationCallsign = qso.StationCallsign };
                    clubLog.UploadQso(again, url + "clublog/", "iz0tst@example.org", "IZ0TST", "clubpass", "api", true);
                    Assert.True(Seen(answers, "QSO Duplicate"));
                    Assert.Equal(string.Empty, again.ClubLogQsoUploadStatus);
                    Assert.Single(saved.Calls);
                }
                finally
                {
                    DatabaseManagement.CurrentDatabase = database;
                }
            });
        }

        /// <summary>Keeps the calls of the QSOs saved to it.</summary>
        private class SavedQsos : SQLiteDatabaseManagement
        {
            /// <summary>
            /// SaveQso adds under a lock on this list, and Seen reads it under the same lock.
            /// </summary>
            public readonly List<string> Calls = new List<string>();
            public override void SaveQso(QSO qso) { lock (Calls) Calls.Add(qso.Call); }
        }

        /// <summary>Runs test with the stand-in's address, the QSO K1ABC, the stand-in's standard error lines and the messages LogWriter logs.</summary>
        private static void WithServerAndLog(Action<string, QSO, List<string>, List<string>> test)
        {
            var serverLines = new List<string>();
            var answers = new List<string>();
            string url;
            var server = StartWebServices(serverLines, out url);
            LogOM.Common.LogWriter.DebugLogUpdatedHandler onLog = (m, l) => { lock (answers) answers.Add(m); };
            // The logger is initialised before the handler is added, so the messages of the test
            // reach answers.
            LogOM.Common.LogWriter.InitLogger();
            LogOM.Common.LogWriter.DebugLogUpdatedEvent += onLog;
            try
            {
                test(url, new QSO { Call = "K1ABC", QsoDate = "20240315", TimeOn = "143200", Band = "20m", Freq = "14074", Mode = "FT8", StationCallsign = "IZ0TST" }, serverLines, answers);
            }
            finally
            {
                LogOM.Common.LogWriter.DebugLogUpdatedEvent -= onLog;
                server.Kill();
                server.WaitForExit();
            }
        }

        /// <summary>Waits up to 15 s for a line holding part.</summary>
        private static bool Seen(List<string> lines, string part)
        {
            // 150 checks, 100 ms apart, give the 15 second limit.
            for (int i = 0; i < 150; i++)
            {
                lock (lines) if (lines.Exists(l => l.Contains(part))) return true;
                Thread.Sleep(100);
            }
            return false;
        }

        /// <summary>Starts stubs/WebServices on a free port with its data folder and logs in to its QRZ.com and HamQTH accounts.</summary>
        private static Process StartWebServices(List<string> serverLines, out string url)
        {
            // The repository root is taken as four folders above the test output folder.
            string root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."));
            string stub = Path.Combine(root, "stubs", "WebServices");
            // Binding to port 0 lets the system pick a free port; the listener is stopped right
            // away so the Python server can bind that port.
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            // The script gets its data folder and the port as arguments, with the paths in quotes
            // for spaces.
            var server = Process.Start(new ProcessStartInfo("python3", "\"" + Path.Combine(stub, "webservices.py") + "\" \"" + Path.Combine(stub, "data") + "\" " + port)
                { UseShellExecute = false, RedirectStandardError = true });
            // e.Data is null once the stream ends, so only real lines are kept.
            server.ErrorDataReceived += (s, e) => { if (e.Data != null) lock (serverLines) serverLines.Add(e.Data); };
            server.BeginErrorReadLine();
            // Connects up to 50 times, 100 ms apart, until the server accepts; if it never does,
            // the loop ends and the test fails at its first request.
            for (int i = 0; i < 50; i++)
            {
                try { using (new TcpClient("127.0.0.1", port)) { } break; }
                catch (SocketException) { Thread.Sleep(100); }
            }
            url = "http://127.0.0.1:" + port + "/";
            var config = LogOM.Storage.Storage.TheUserConfiguration;
            config.QrzComUser = "IZ0TST";
            config.QrzComPassword = "qrzpass";
            // Session ids are cleared so none from the user's settings or an earlier test is
            // carried over to this server.
            config.QrzComSessionId = string.Empty;
            config.HamQthUser = "IZ0TST";
            config.HamQthPassword = "hamqthpass";
            config.HamQthSessionId = string.Empty;
            return server;
        }
    }
}
