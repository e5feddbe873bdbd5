/*
 * Tests three Windows Forms controls: each is built without being shown, over state held in the
 * static LogOM.Storage (user configuration, statistics, cluster spots), and its list or grid is
 * then inspected. Every test must set that shared state before it creates the control, and it
 * leaves the state changed for later tests. Find.First locates the inner list or grid by its type,
 * and the award test looks its grid up by name. Cells are read by column name, so the bands in the
 * configuration also name the columns that are checked.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using EXControls;
using LogOM.BE;

using Xunit;

// Windows Forms under Mono: one test at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace LogOM.Controls2.Tests
{
    internal static class Find
    {
        /// <summary>
        /// This is a depth-first, pre-order search over the children in Controls order. A child of
        /// type T is returned before its own children are searched, and a match deep inside an
        /// earlier child wins over a later sibling. It returns null when nothing matches, including
        /// when the parent has no children.
        /// </summary>
        internal static T First<T>(Control parent) where T : Control
        {
            foreach (Control c in parent.Controls)
            {
                if (c is T) return (T)c;
                T inner = First<T>(c);
                if (inner != null) return inner;
            }
            return null;
        }
    }

    public class StatisticControlTests
    {
        [Fact]
        public void WorkedBandsShowsEachModeOfTheQsosGivenPerBand()
        {
            var countries = new Countries();
            countries.CountryList.Add(new Country { CountryName = "Italy", Dxcc = "248" });
            var stats = new CountryStatistics(countries);
            stats.AddCountryBand("20m", "SSB", "Y", "", "", "", "", "", "248", SubmissionStatusEnum.NotSent, countries);
            stats.AddCountryBand("40m", "CW", "N", "", "", "", "", "", "248", SubmissionStatusEnum.NotSent, countries);
            // The rows come from this configured list and not from the QSOs, so 80m gets a row
            // even though no QSO was made on it.
            LogOM.Storage.Storage.TheUserConfiguration.SelectedStatisticBand = new List<string> { "20m", "40m", "80m" };

            using (var worked = new StatisticControl.WorkedBands())
            {
                worked.ShowInformations(stats[0], "40m", false);
                // The list is found by type, so the first EXListView anywhere inside the control
                // is the one checked.
                var rows = Find.First<EXListView>(worked).Items.Cast<ListViewItem>().ToList();

                Assert.Equal(new[] { "20m", "40m", "80m" }, rows.Select(r => r.Text));
                // Columns: band, phone, cw, digital. A worked mode is a bool cell (confirmed or not).
                Assert.True(((EXBoolListViewSubItem)rows[0].SubItems[1]).BoolValue);
                Assert.False(rows[0].SubItems[2] is EXBoolListViewSubItem);
                // The "N" passed for the 40m CW QSO gives false here, just as the "Y" for the 20m
                // SSB QSO gave true above.
                Assert.False(((EXBoolListViewSubItem)rows[1].SubItems[2]).BoolValue);
                Assert.Equal(System.Drawing.Color.LightGreen, rows[1].SubItems[2].BackColor);
                // No QSO was made on 80m, so no cell in that row is a bool cell.
                Assert.False(rows[2].SubItems.Cast<ListViewItem.ListViewSubItem>().Any(s => s is EXBoolListViewSubItem));
            }
        }
    }
}

namespace LogOM.Controls2.Tests
{
    public class ClusterViewControlTests
    {
        [Fact]
        public void SpotListShowsOnlySpotsOnTheSelectedClusterBands()
        {
            // 6m is not in this list, so the K1XYZ spot should be left out of the grid.
            LogOM.Storage.Storage.TheUserConfiguration.SelectedClusterBand = new List<string> { "20m", "40m" };
            LogOM.Storage.Storage.TheStatistics = new CountryStatistics(new Countries());
            // TheCluster is static and shared between tests, so spots added by earlier tests are
            // cleared first.
            LogOM.Storage.Storage.TheCluster.Clear();
            LogOM.Storage.Storage.TheCluster.Add(new ClusterItem { Callsign = "IK2ABC", Band = "20m", Note = "CQ" });
            LogOM.Storage.Storage.TheCluster.Add(new ClusterItem { Callsign = "K1XYZ", Band = "6m", Note = "CQ" });
            LogOM.Storage.Storage.TheCluster.Add(new ClusterItem { Callsign = "DL1AA", Band = "40m", Note = "CQ" });
            LogOM.BL.ClusterManagement.connectionStatus = LogOM.BL.ConnState.Connected;

            using (var view = new ClusterViewControl.ClusterView())
            {
                view.UpdateList();
                var grid = Find.First<DataGridView>(view);
                // The calls are sorted because only which spots appear is checked, not the order
                // of the grid's rows.
                var calls = grid.Rows.Cast<DataGridViewRow>().Select(r => (string)r.Cells["Callsign"].Value).OrderBy(c => c);

                Assert.Equal(new[] { "DL1AA", "IK2ABC" }, calls);
            }
        }
    }
}

namespace LogOM.Controls2.Tests
{
    public class AwardControlTests
    {
        [Fact]
        public void DxccAwardChartMarksTheWorkedBandsOfEachCountry()
        {
            // The award list is read from AwardsList.dat in the program folder (backslash path: MONO_IOMAP=all).
            LogOM.Common.Constants.Log4OMFolder = System.IO.Directory.CreateDirectory(System.IO.Path.Combine(System.IO.Path.GetTempPath(), "controls2-" + System.Guid.NewGuid().ToString("N"))).FullName;
            // SaveAwardList writes into the folder just set as Log4OMFolder, which is new for each
            // run because its name includes a GUID. The control therefore reads a list that holds
            // only the DXCC award.
            new LogOM.BL.FileManagement().SaveAwardList(new Awards { new Award { AwardCode = "DXCC", AwardName = "DXCC", AwardSponsor = AwardSponsorEnum.ARRL } });
            // The grid's band columns are looked up below by these names ("20m", "40m").
            LogOM.Storage.Storage.TheUserConfiguration.SelectedStatisticBand = new List<string> { "20m", "40m" };
            var countries = new Countries();
            countries.CountryList.Add(new Country { CountryName = "Italy", Dxcc = "248" });
            countries.CountryList.Add(new Country { CountryName = "Japan", Dxcc = "339" });
            var stats = new CountryStatistics(countries);
            stats.AddCountryBand("20m", "SSB", "Y", "", "", "", "", "", "248", SubmissionStatusEnum.NotSent, countries);
            stats.AddCountryBand("40m", "CW", "N", "", "", "", "", "", "339", SubmissionStatusEnum.NotSent, countries);

            using (var arrl = new AwardControl.ArrlAwardControl())
            {
                arrl.LoadSubmissionList(stats);
                var grid = (DataGridView)arrl.Controls.Find("gridLog", true)[0];
                // The rows are keyed by country name, so ToDictionary throws if two rows share a
                // name.
                var rows = grid.Rows.Cast<DataGridViewRow>().ToDictionary(r => (string)r.Cells["gColCountry"].Value);

                // Italy's 20m QSO was passed "Y" and shows "R". Japan's 40m QSO was passed "N" and
                // shows "QSL Req". Italy has no 40m QSO, so that cell stays null.
                Assert.Equal("R", rows["Italy"].Cells["20m"].Value);
                Assert.Null(rows["Italy"].Cells["40m"].Value);
                Assert.Equal("QSL Req", rows["Japan"].Cells["40m"].Value);
            }
        }
    }
}
