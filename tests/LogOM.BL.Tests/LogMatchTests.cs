/*
 * Runs the SOTA CSV import and the LoTW and eQSL downloads against a temporary SQLite log and
 * records the QSOs each one saves. WithLog builds the log from the column list of the private
 * field query and swaps in a database whose SaveQso only collects QSOs. It then runs the action
 * and restores the static settings. Serve starts a local HTTP server that answers requests with
 * fixed texts in turn, and Record builds the ADIF confirmation those services return.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Text;
using System.Threading;
using LogOM.BE;
using LogOM.BL;
using Xunit;

namespace LogOMBLTests
{
    /// <summary>
    /// The SOTA file import and the LoTW and eQSL downloads, each matching its records to the QSO K1ABC worked by IZ0TST
    /// on 2024-03-15 at 14:32 on 20m FT8, in a SQLite log with the columns the log queries read.
    /// </summary>
    [Collection("LogOM.BL storage")]
    public class LogMatchTests
    {
        [Fact]
        public void SotaImportOfAnExportedFileUpdatesTheQsoItNames()
        {
            string fileName = Path.GetTempFileName();
            var bandPlan = LogOM.Storage.Storage.TheBandPlan;
            // A one-range band plan is used for the export and restored in finally.
            LogOM.Storage.Storage.TheBandPlan = new BandPlan { new BandPlanRange { Band = "20m", Start = 14000, End = 14350 } };
            try
            {
                new CsvManagement().ExportSotaChaser(new Log { new QSO { Call = "K1ABC", StationCallsign = "IZ0TST", QsoDate = "20240315", TimeOn = "143200",
                    Freq = "14074", Mode = "FT8", MySotaRef = "I/LO-001", SotaRef = "W1/HA-001" } }, fileName, false);

                // Read back, the exported file has to find the one QSO in the log and save it with
                // both summit references.
                List<QSO> saved = WithLog(() => new CsvManagement().ImportSotaLog(fileName));

                QSO qso = Assert.Single(saved);
                Assert.Equal("W1/HA-001", qso.SotaRef);
                Assert.Equal("I/LO-001", qso.MySotaRef);
            }
            finally
            {
                LogOM.Storage.Storage.TheBandPlan = bandPlan;
                File.Delete(fileName);
            }
        }

        [Fact]
        public void LotwDownloadConfirmsTheQsoLoggedWithinHalfAnHourOnly()
        {
            string url;
            // Two records for the same QSO: 144500 is 13 minutes after the logged 143200, and
            // 170000 is 2 h 28 min after it.
            HttpListener server = Serve(out url, "<eoh>\n" + Record("144500") + Record("170000"));
            try
            {
                List<QSO> saved = WithLog(() =>
                {
                    var lotw = new LotwManagement();
                    var done = new ManualResetEvent(false);
                    // The download runs off the test thread, and this event signals its end.
                    lotw.QsoDownloadCompleteEvent += ok => done.Set();
                    lotw.ReceiveLog("IZ0TST", "lotwpass", url, "IZ0TST");
                    Assert.True(done.WaitOne(15000));
                });

                QSO qso = Assert.Single(saved);
                // Only the record within half an hour confirms the QSO. The saved QSO keeps the
                // log's own time 143200, not the record's.
                Assert.Equal("Y", qso.LotwQslRcvd);
                Assert.Equal("143200", qso.TimeOn);
            }
            finally
            {
                server.Close();
            }
        }

        [Fact]
        public void EqslDownloadConfirmsTheQsoLoggedMinutesApart()
        {
            // The inbox page's link, then the file it names.
            string url;
            // The first request gets the inbox page and the second gets the ADIF file.
            HttpListener server = Serve(out url, "<A url=target>", "<eoh>\n" + Record("144500"));
            var messages = new List<string>();
            try
            {
                WithLog(() =>
                {
                    var eqsl = new EqslManagement();
                    var done = new ManualResetEvent(false);
                    eqsl.SendMessageEvent += m => messages.Add(m);
                    eqsl.QsoDownloadCompleteEvent += ok => done.Set();
                    eqsl.ReceiveLog("IZ0TST", "eqslpass", "IZ0TST", url + "inbox", url + "?", DateTime.MinValue, DateTime.MinValue);
                    Assert.True(done.WaitOne(15000));
                });

                // The message shows the record's time 144500, 13 minutes after the logged 143200,
                // yet the QSO is still matched.
                Assert.Contains("eQSL received for QSO: K1ABC - 144500 - 20240315 - 20m - FT8", messages);
            }
            finally
            {
                server.Close();
            }
        }

        [Fact]
        public void EqslDownloadSinceTheLatestCheckMovesItOnlyWhenTheDownloadCompletes()
        {
            string url;
            // Three answers serve two runs: the first run gets the page with no link, and the
            // second gets the linked page and then the file.
            HttpListener server = Serve(out url, "no link", "<A url=target>", "<eoh>\n" + Record("144500"));
            var latest = new DateTime(2024, 3, 1);
            // The last-download time starts at a known value so that any move past it can be seen.
            LogOM.Storage.Storage.TheUserConfiguration.EqslLastDownload = latest;
            try
            {
                WithLog(() =>
                {
                    foreach (bool completes in new[] { false, true })
                    {
                        var eqsl = new EqslManagement();
                        var done = new ManualResetEvent(false);
                        eqsl.QsoDownloadCompleteEvent += ok => done.Set();
                        eqsl.ReceiveLog("IZ0TST", "eqslpass", "IZ0TST", url + "inbox", url + "?", latest);
                        Assert.True(done.WaitOne(15000));
                        Thread.Sleep(500); // the worker's finally block runs after the event
                        // The first run finds no file and leaves the time alone, while the second
                        // completes and moves it later.
                        Assert.Equal(completes, LogOM.Storage.Storage.TheUserConfiguration.EqslLastDownload > latest);
                    }
                });
            }
            finally
            {
                server.Close();
            }
        }

        /// <summary>An HTTP server on a free port of 127.0.0.1 that gives the answers in turn, one a request.</summary>
        private static HttpListener Serve(out string url, params string[] answers)
        {
            // A loopback TcpListener on port 0 reserves a free port. Its number builds the prefix,
            // and the port is released for HttpListener.
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            url = "http://127.0.0.1:" + ((IPEndPoint)listener.LocalEndpoint).Port + "/";
            listener.Stop();
            var server = new HttpListener();
            server.Prefixes.Add(url);
            server.Start();
            // Answers are handed out in order, one per request, whatever path is asked for.
            var queue = new Queue<string>(answers);
            AsyncCallback answer = null;
            answer = r =>
            {
                HttpListenerContext context = server.EndGetContext(r);
                // Another wait starts before responding, and only while more than one answer
                // remains, so the last answer ends the listening.
                if (queue.Count > 1) server.BeginGetContext(answer, null);
                byte[] text = Encoding.ASCII.GetBytes(queue.Dequeue());
                context.Response.OutputStream.Write(text, 0, text.Length);
                context.Response.Close();
            };
            server.BeginGetContext(answer, null);
            return server;
        }

        private static string Record(string time)
        {
            // The fields run on without spaces, and the QSL received flag and date make the record
            // a confirmation.
            return "<CALL:5>K1ABC<BAND:3>20m<MODE:3>FT8<QSO_DATE:8>20240315<TIME_ON:6>" + time + "<QSL_RCVD:1>Y<QSLRDATE:8>20240320<EOR>\n";
        }

        /// <summary>Keeps the QSOs saved to it.</summary>
        private class SavedQsos : SQLiteDatabaseManagement
        {
            /// <summary>
            /// Locked both in SaveQso and when copied out, since saves may come from another
            /// thread.
            /// </summary>
            public readonly List<QSO> Saved = new List<QSO>();
            /// <summary>
            /// The override keeps matched QSOs in memory instead of writing them to the log.
            /// </summary>
            public override void SaveQso(QSO qso) { lock (Saved) Saved.Add(qso); }
        }

        /// <summary>Runs action on a new log holding the QSO K1ABC and returns the QSOs it saved.</summary>
        private static List<QSO> WithLog(Action action)
        {
            // The path, the connection flag and the current database are static state. They are
            // saved here and restored in finally.
            var config = LogOM.Storage.Storage.TheUserConfiguration.DbConfiguration;
            string path = config.Path;
            bool connected = LogOM.Storage.Storage.Connected;
            AbstractDatabase current = DatabaseManagement.CurrentDatabase;
            string fileName = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".db");
            try
            {
                config.Path = fileName;
                LogOM.Storage.Storage.Connected = true;
                var database = new SavedQsos();
                DatabaseManagement.CurrentDatabase = database;
                // The columns come from the private field query that the log reads use, so the
                // table has exactly the columns they select.
                string fields = (string)typeof(SQLiteDatabaseManagement).GetMethod("GetFieldsForQuery", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(database, null);
                // Everything before " FROM " is the comma-separated column list, each entry
                // trimmed.
                string[] columns = fields.Substring(0, fields.IndexOf(" FROM ")).Split(',').Select(c => c.Trim()).ToArray();
                // Numeric columns get 0 instead of an empty string. The list is padded with spaces
                // so a column matches only a whole name: a column called INDEX, say, would not
                // match inside A_INDEX.
                const string numbers = " A_INDEX ANT_AZ ANT_EL TEN_TEN CQZ DISTANCE FORCE_INIT ITUZ K_INDEX MAX_BURSTS MY_CQ_ZONE MY_ITU_ZONE NR_BURSTS NR_PINGS SFI "
                    + "VALIDATED_CALLSIGN MANUAL_DATE_TIME MOBILE QRP PORTABLE CONTEST RX_PWR TX_PWR ";
                // The values the downloaded records are matched against: id, call, station call,
                // date, time, band and mode.
                var values = new Dictionary<string, string> { { "ID", "'1'" }, { "CALL", "'K1ABC'" }, { "STATION_CALLSIGN", "'IZ0TST'" }, { "QSO_DATE", "'20240315'" },
                    { "TIME_ON", "'143200'" }, { "BAND", "'20m'" }, { "MODE", "'FT8'" } };
                using (var connection = new SQLiteConnection(database.GetConnString()))
                {
                    connection.Open();
                    // The columns are untyped, and each column of the single row takes its listed
                    // value, 0 if numeric, otherwise an empty string.
                    new SQLiteCommand("CREATE TABLE Log (" + string.Join(", ", columns) + "); INSERT INTO Log VALUES ("
                        + string.Join(", ", columns.Select(c => values.ContainsKey(c) ? values[c] : numbers.Contains(" " + c + " ") ? "0" : "''")) + ")", connection).ExecuteNonQuery();
                }
                action();
                // A copy taken under the lock is returned, so later saves can't change it.
                lock (database.Saved) return new List<QSO>(database.Saved);
            }
            finally
            {
                DatabaseManagement.CurrentDatabase = current;
                config.Path = path;
                LogOM.Storage.Storage.Connected = connected;
                // Pooled SQLite connections keep the file open, and clearing them lets the delete
                // succeed.
                SQLiteConnection.ClearAllPools();
                File.Delete(fileName);
            }
        }
    }
}
