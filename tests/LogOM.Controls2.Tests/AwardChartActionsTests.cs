/*
 * xUnit facts drive the ARRL and WAS award controls against an in-memory log database that also
 * records what it is asked to save. Folder gives each test a fresh program folder holding a
 * one-award list and puts the same list into Storage. Italy builds statistics with one 20m SSB
 * contact for DXCC 248 and takes its QSL flag as a parameter. Menu items are private fields, so
 * Click reaches them by reflection, and a form timer answers the confirmation box from inside its
 * modal loop. Dispose clears the static database after each test.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using LogOM.BE;
using Xunit;

namespace LogOM.Controls2.Tests
{
    public class AwardChartActionsTests : System.IDisposable
    {
        // Each test sets a log database of its own; the tests run after these find none.
        public void Dispose() { LogOM.BL.DatabaseManagement.CurrentDatabase = null; }

        // The award tests' log database, which also keeps what it is given to save.
        private class LogDatabase : AwardGridAndContactsTests.LogDatabase
        {
            /// <summary>
            /// It keeps every QSO in the order it was saved, and the tests read the last one.
            /// </summary>
            public readonly List<QSO> Saved = new List<QSO>();
            public override void SaveQso(QSO qso) { Saved.Add(qso); }
            /// <summary>
            /// Only QSOs flagged Dirty are recorded, and the log's full count is returned.
            /// </summary>
            public override int SaveLog(Log log) { Saved.AddRange(log.Cast<QSO>().Where(q => q.Dirty)); return log.Count; }
        }

        // The program folder of this run, with its award list: a 20m ARRL award.
        private static string Folder()
        {
            // A GUID-named folder per call keeps each test's award list and files apart.
            LogOM.Common.Constants.Log4OMFolder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "awardactions-" + System.Guid.NewGuid().ToString("N"))).FullName;
            var awards = new Awards { new Award { AwardCode = "DXCC-20m", AwardName = "DXCC 20m", Band = "20m", AwardSponsor = AwardSponsorEnum.ARRL } };
            // The list is saved both to the folder and into Storage, so code reading from either
            // one sees the same award.
            new LogOM.BL.FileManagement().SaveAwardList(awards);
            LogOM.Storage.Storage.AwardsList = awards;
            return LogOM.Common.Constants.Log4OMFolder;
        }

        private static CountryStatistics Italy(string qslRcvd)
        {
            var countries = new Countries();
            countries.CountryList.Add(new Country { CountryName = "Italy", Dxcc = "248" });
            var stats = new CountryStatistics(countries);
            // qslRcvd is the only argument that varies; the tests pass N for an unconfirmed
            // contact and Y for a confirmed one.
            stats.AddCountryBand("20m", "SSB", qslRcvd, "", "", "", "", "", "248", SubmissionStatusEnum.NotSent, countries);
            return stats;
        }

        private static void Click(Control control, string menuItem)
        {
            ((ToolStripItem)control.GetType().GetField(menuItem, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(control)).PerformClick();
        }

        [Fact]
        public void ChartLoadedAgainWithNewStatisticsShowsTheNewOnes()
        {
            Folder();
            LogOM.BL.DatabaseManagement.CurrentDatabase = new LogDatabase();
            LogOM.Storage.Storage.TheUserConfiguration.SelectedStatisticBand = new List<string> { "20m" };

            using (var arrl = new AwardControl.ArrlAwardControl())
            {
                arrl.LoadSubmissionList(Italy("N"));
                // The chart is loaded twice, first unconfirmed and then confirmed, and the cell
                // must show the second load's R rather than the first's value.
                arrl.LoadSubmissionList(Italy("Y"));
                var rows = ((DataGridView)arrl.Controls.Find("gridLog", true)[0]).Rows.Cast<DataGridViewRow>().ToDictionary(r => (string)r.Cells["gColCountry"].Value);
                Assert.Equal("R", rows["Italy"].Cells["20m"].Value);
            }
        }

        [Fact]
        public void RemoveCreditGrantedTakesTheSubmittedCreditAwayAndGrantsNone()
        {
            Folder();
            var qso = new QSO { Call = "IK1ABC", Dxcc = "248", Band = "20m", Mode = "SSB", QslRcvd = "Y" };
            // The QSO is marked as submitted for DXCC beforehand, so the test can see the removal
            // clear that mark.
            qso.SetCreditSubmitted("DXCC");
            var db = new LogDatabase();
            db.Qsos.Add(qso);
            LogOM.BL.DatabaseManagement.CurrentDatabase = db;
            LogOM.Storage.Storage.TheUserConfiguration.SelectedStatisticBand = new List<string> { "20m" };

            using (var arrl = new AwardControl.ArrlAwardControl())
            {
                arrl.LoadSubmissionList(Italy("Y"));
                // The warning is answered Yes as soon as it shows.
                using (var answer = new Timer { Interval = 50 })
                {
                    answer.Tick += (s, e) =>
                    {
                        // OpenForms is copied with ToList first, because closing a form while the
                        // collection is being enumerated would change it.
                        foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                            if (f.GetType().Name == "MessageBoxForm") f.DialogResult = DialogResult.Yes;
                    };
                    answer.Start();
                    // The click blocks until the warning is answered, and then the using block
                    // stops and disposes the timer.
                    Click(arrl, "removeCreditGrantedToolStripMenuItem");
                }

                var saved = db.Saved.Last();
                Assert.Equal("IK1ABC", saved.Call);
                Assert.False(saved.GetCreditSubmitted("DXCC"));
                Assert.False(saved.GetCreditGranted("DXCC"));
            }
        }

        [Fact]
        public void LoadQslPrefersAPaperQslMarkedROverOneMarkedY()
        {
            var folder = Folder();
            // The list holds a single state, CA, so both contacts compete for the same row.
            File.WriteAllLines(Path.Combine(folder, "was_list.csv"), new[] { "CA;California" });
            var db = new LogDatabase();
            db.Qsos.Add(new QSO { Call = "W6YYY", State = "CA", Band = "20m", Mode = "SSB", QslRcvd = "Y" });
            // The two contacts differ only in call, mode and QSL flag, and the row must show the R
            // contact even though the Y one was added first.
            db.Qsos.Add(new QSO { Call = "W6RRR", State = "CA", Band = "20m", Mode = "CW", QslRcvd = "R" });
            LogOM.BL.DatabaseManagement.CurrentDatabase = db;
            LogOM.Storage.Storage.TheUserConfiguration.SelectedStatisticBand = new List<string> { "20m" };

            using (var was = new AwardControl.WasAwardControl())
            {
                Click(was, "LoadQslToolStripMenuItem");
                var row = ((DataGridView)was.Controls.Find("SubmissionDataGridView", true)[0]).Rows.Cast<DataGridViewRow>().Single(r => (string)r.Cells["State"].Value == "CA");
                Assert.Equal("W6RRR", row.Cells["Call"].Value);
            }
        }
    }
}
