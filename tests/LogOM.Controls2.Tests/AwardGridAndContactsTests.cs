/*
 * xUnit facts drive award charts, the log grid, the SOTA award control and the contacts form
 * against database stubs placed in the static CurrentDatabase. LogDatabase filters its in-memory
 * QSOs by any dxcc condition, and AskedDatabase records the query text it receives. Both stubs
 * route the counted overload to the plain one. Folder gives each test a fresh program folder
 * holding an award list, and WaitFor pumps messages so a refresh can finish before the assertions
 * run. Modal contact windows are closed by a form timer.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using LogOM.BE;
using Xunit;

namespace LogOM.Controls2.Tests
{
    public class AwardGridAndContactsTests
    {
        // A log database of the host's own: answers with its QSOs of the DXCC asked for.
        internal class LogDatabase : LogOM.BL.SQLiteDatabaseManagement
        {
            /// <summary>
            /// The field is public and mutable so tests, and the subclass in the action tests, can
            /// fill it directly.
            /// </summary>
            public Log Qsos = new Log();
            public override Log GetLog(QueryParameters parameters)
            {
                var log = new Log();
                foreach (QSO q in Qsos)
                    if (parameters.Cast<QueryParameter>().All(p => p.TableColumn != "dxcc" || p.ParamValue == q.Dxcc)) log.Add(q);
                return log;
            }
            public override Log GetLog(QueryParameters parameters, int items) { return GetLog(parameters); }
        }

        // The program folder of this run, with its award list: a 20m ARRL award and WAC.
        private static string Folder()
        {
            LogOM.Common.Constants.Log4OMFolder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "awards-" + System.Guid.NewGuid().ToString("N"))).FullName;
            // The list holds two awards: a single-band 20m ARRL award and WAC.
            new LogOM.BL.FileManagement().SaveAwardList(new Awards { new Award { AwardCode = "DXCC-20m", AwardName = "DXCC 20m", Band = "20m", AwardSponsor = AwardSponsorEnum.ARRL }, new Award { AwardCode = "WAC", AwardName = "WAC", AwardSponsor = AwardSponsorEnum.ARRL_WAC } });
            return LogOM.Common.Constants.Log4OMFolder;
        }

        private static void WaitFor(System.Func<bool> done)
        {
            // The loop runs at most 500 rounds of 10 ms, about five seconds, and it returns
            // without failing when time runs out, leaving the caller's assertions to catch it.
            for (int i = 0; i < 500 && !done(); i++) { Application.DoEvents(); System.Threading.Thread.Sleep(10); }
        }

        [Fact]
        public void SingleBandChartOnTheFirstPickerItemShowsEveryModeOfTheBand()
        {
            Folder();
            LogOM.BL.DatabaseManagement.CurrentDatabase = new LogDatabase();
            LogOM.Storage.Storage.TheUserConfiguration.SelectedStatisticBand = new List<string> { "20m", "40m" };
            var countries = new Countries();
            foreach (var c in new[] { "Italy:248", "Switzerland:287", "Japan:339", "Spain:281" })
                countries.CountryList.Add(new Country { CountryName = c.Split(':')[0], Dxcc = c.Split(':')[1] });
            var stats = new CountryStatistics(countries);
            // Italy is confirmed on 20m SSB, Switzerland is unconfirmed on 20m CW, Japan is
            // confirmed only on 40m, and Spain has no contact.
            stats.AddCountryBand("20m", "SSB", "Y", "", "", "", "", "", "248", SubmissionStatusEnum.NotSent, countries);
            stats.AddCountryBand("20m", "CW", "N", "", "", "", "", "", "287", SubmissionStatusEnum.NotSent, countries);
            stats.AddCountryBand("40m", "CW", "Y", "", "", "", "", "", "339", SubmissionStatusEnum.NotSent, countries);

            using (var arrl = new AwardControl.ArrlAwardControl())
            {
                arrl.LoadSubmissionList(stats);
                var rows = ((DataGridView)arrl.Controls.Find("gridLog", true)[0]).Rows.Cast<DataGridViewRow>().ToDictionary(r => (string)r.Cells["gColCountry"].Value);
                // Italy shows R for its confirmed contact and Switzerland shows QSL Req, both in
                // the single 20m column even though their modes differ.
                Assert.Equal("R", rows["Italy"].Cells["20m"].Value);
                Assert.Equal("QSL Req", rows["Switzerland"].Cells["20m"].Value);
                Assert.Equal("2 of 4", arrl.Controls.Find("lblCalls", true)[0].Text);
            }
        }

        [Fact]
        public void GridUpdatedBeforeADatabaseIsSetFillsOnceOneIs()
        {
            Folder();
            // No database is set while the first Update runs.
            LogOM.BL.DatabaseManagement.CurrentDatabase = null;
            using (var host = new Form())
            using (var grid = new DataGridViewCustom.Log4OMDataGrid { VisualizationMethod = DataGridViewCustom.DataGridVisualizationMethod.UseLog, ConfigType = ConfigurationType.Full })
            {
                bool done = false;
                grid.RefreshCompletedEvent += () => done = true;
                host.Controls.Add(grid);
                host.Show();
                var log = new Log { new QSO { QsoId = 1, Call = "IK1ABC" } };
                grid.Update(log);
                // The flag is reset after the first Update, so the wait below ends only on a
                // refresh made once the database is set.
                done = false;
                LogOM.BL.DatabaseManagement.CurrentDatabase = new LogDatabase();
                grid.Update(log);
                WaitFor(() => done);
                Assert.Equal("IK1ABC", ((DataGridView)grid.Controls.Find("dataGridViewMain", true)[0]).Rows[0].Cells["Call"].Value);
                // The refresh button is expected to be enabled after the filled update.
                Assert.True(Find.First<ToolStrip>(grid).Items["buttonRefresh"].Enabled);
            }
        }

        // A summit clicked with a country ticked lists that country's contacts: the query asks for its DXCC.
        [Fact]
        public void SummitClickedWithACountryTickedAsksForThatCountrysContacts()
        {
            Folder();
            var asked = new List<string>();
            LogOM.BL.DatabaseManagement.CurrentDatabase = new AskedDatabase { Asked = asked };
            LogOM.Storage.Storage.TheCountries = new Countries();
            LogOM.Storage.Storage.TheCountries.CountryList.Add(new Country { CountryName = "Italy", Dxcc = "248", Active = true });
            LogOM.Storage.Storage.TheSotaDatabase = new SotaDatabase { new Summit { SummitCode = "I/LO-001", AssociationName = "I", RegionName = "LO", Dxcc = new List<int> { 248 } } };
            using (var host = new Form())
            using (var sota = new AwardControl.SotaAwardControl())
            using (var timer = new Timer { Interval = 50 })
            {
                host.Controls.Add(sota);
                host.Show();
                // This ticks Italy in the country combo, so the summit click should ask for DXCC
                // 248.
                Find.First<DXCCControl.DXCCComboControl>(sota).SetValues(new List<string> { "248" });
                var matrix = (DataGridView)sota.Controls.Find("dataGridViewMatrix", true)[0];
                // The matrix gets one SummitCode column and one row, so the click at column 0, row
                // 0 lands on I/LO-001.
                matrix.Columns.Add("SummitCode", "SummitCode");
                matrix.Rows.Add("I/LO-001");
                int ticks = 0;
                // Any contacts window is closed once a query has been recorded, or after 100 ticks
                // of 50 ms, about five seconds, so the test cannot hang.
                timer.Tick += (s, e) => { if (asked.Count > 0 || ++ticks > 100) foreach (var f in Application.OpenForms.OfType<AwardControl.FormShowQsl>().ToList()) f.Close(); };
                timer.Start();
                // OnCellMouseDown is protected, so reflection calls it to raise a left-button
                // CellMouseDown at column 0, row 0, as a user's click would.
                typeof(DataGridView).GetMethod("OnCellMouseDown", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                    .Invoke(matrix, new object[] { new DataGridViewCellMouseEventArgs(0, 0, 0, 0, new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)) });
                // Single requires exactly one recorded query, and its text must restrict DXCC to a
                // list that starts with 248.
                Assert.Contains("DXCC IN ('248'", asked.Single());
            }
        }

        internal class AskedDatabase : LogOM.BL.SQLiteDatabaseManagement
        {
            public List<string> Asked;
            public override Log GetLog(QueryParameters parameters)
            {
                // Each call adds one entry, made by joining every condition's Query text with
                // spaces; the lock guards the shared list.
                lock (Asked) Asked.Add(string.Join(" ", parameters.Cast<QueryParameter>().Select(p => p.Query)));
                return new Log();
            }
            public override Log GetLog(QueryParameters parameters, int items) { return GetLog(parameters); }
        }

        // The state list and the continent list are read from the program folder.
        [Fact]
        public void WasAndWacChartsListTheStatesAndContinentsOfTheirFilesInTheProgramFolder()
        {
            var folder = Folder();
            File.WriteAllLines(Path.Combine(folder, "was_list.csv"), new[] { "CA;California", "NY;New York" });
            // Waca.dat goes in a DataFiles subfolder, while was_list.csv sits at the folder root.
            File.WriteAllLines(Path.Combine(Directory.CreateDirectory(Path.Combine(folder, "DataFiles")).FullName, "Waca.dat"), new[] { "EU;Europe", "NA;North America" });
            LogOM.BL.DatabaseManagement.CurrentDatabase = new LogDatabase();
            using (var was = new AwardControl.WasAwardControl())
            using (var wac = new AwardControl.WacAwardControl())
            {
                var states = ((DataGridView)was.Controls.Find("SubmissionDataGridView", true)[0]).Rows.Cast<DataGridViewRow>().Select(r => r.Cells["State"].Value);
                // Ordering first makes the comparison independent of the grid's row order.
                Assert.Equal(new object[] { "CA", "NY" }, states.OrderBy(s => s));
                // The continent name is read from each row's second cell.
                var continents = Find.First<DataGridView>(wac).Rows.Cast<DataGridViewRow>().Select(r => r.Cells[1].Value);
                Assert.Equal(new object[] { "Europe", "North America" }, continents.OrderBy(s => s));
            }
        }

        [Fact]
        public void ContactsOfACountryAreQueriedAndCountedByQslStatus()
        {
            Folder();
            var db = new LogDatabase();
            // The log holds three Italian QSOs, two of them confirmed, and one Swiss QSO.
            foreach (var q in new[] { "IK1ABC:248:Y", "IK2XYZ:248:N", "IK3AAA:248:Y", "HB9XYZ:287:Y" })
                db.Qsos.Add(new QSO { Call = q.Split(':')[0], Dxcc = q.Split(':')[1], QslRcvd = q.Split(':')[2] });
            LogOM.BL.DatabaseManagement.CurrentDatabase = db;
            using (var form = new StatisticControl.FormShowContacts())
            {
                var grid = Find.First<DataGridViewCustom.Log4OMDataGrid>(form);
                bool done = false;
                grid.RefreshCompletedEvent += () => done = true;
                form.Show();
                // The query asks for DXCC 248; the grid must then show three rows, and the labels
                // must count Y twice and N once.
                form.UpdateGrid(new QueryParameters { new QueryParameter("@dxcc", LogOM.Common.Constants.FIELD_DXCC, "=", "248") }, new Statistic());
                WaitFor(() => done);
                Assert.Equal(3, ((DataGridView)grid.Controls.Find("dataGridViewMain", true)[0]).Rows.Count);
                Assert.Equal("2", form.Controls.Find("lblCntQslRcvdY", true)[0].Text);
                Assert.Equal("1", form.Controls.Find("lblCntQslRcvdN", true)[0].Text);
            }
        }
    }
}
