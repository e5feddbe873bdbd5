/*
 * Builds one window that shows the LogOM controls side by side, each filled from LogOM.BE objects
 * made in memory rather than loaded from a database. DemoForm's constructor creates each control,
 * gives it a small data set and picks an entry in it, then adds them all to one panel. Some
 * controls also take data from shared static state, such as the storage statistics, the cluster
 * list, the user configuration and the program folder. That state is set in the constructor before
 * the control that uses it is created or refreshed. The log grid gets its data only once the form
 * has been shown.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using LogOM.BE;

namespace ControlsDemo
{
    /// <summary>
    /// Example: the LogOM controls on one form, fed from LogOM.BE objects filled here.
    /// </summary>
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.Run(new DemoForm());
        }
    }

    class DemoForm : Form
    {
        public DemoForm()
        {
            Text = "LogOM controls";
            Width = 1400;
            Height = 1000;
            // With a top-down flow and WrapContents on, the controls stack in a column and start a
            // new column when the panel's height is used up; AutoScroll adds scroll bars once they
            // no longer fit.
            var panel = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, WrapContents = true, AutoScroll = true };
            Controls.Add(panel);

            var rst = new RSTUserControl.RSTUserControl();
            rst.ResetList(new[] { "59#LF#", "57", "55", "53" }, "SSB");

            var countries = new Countries();
            countries.CountryList.Add(new Country { CountryName = "Italy", Dxcc = "248", CqZone = "15", ItuZone = "28", Continent = "EU", PrefixList = "I" });
            countries.CountryList.Add(new Country { CountryName = "Switzerland", Dxcc = "287", CqZone = "14", ItuZone = "28", Continent = "EU", PrefixList = "HB" });
            var dxcc = new DXCCControl.DXCCControl();
            dxcc.CountriesList = countries;
            // "248" is the Dxcc of the Italy entry added above, so the control starts with a
            // country from its own list.
            dxcc.SetCountryByDxcc("248");

            var sicily = new IotaGroup { GrpRef = "EU-025", GrpName = "Sicilia", DxccId = "248" };
            sicily.Islands.Add(new IotaIsland { IslandName = "Sicilia", IsComment = "main island" });
            var iotaDb = new IotaDatabase();
            iotaDb.Groups.Add(sicily);
            var iota = new IOTAControl.IOTAControl();
            iota.IotaDatabase = iotaDb;
            // The group reference and island name match the only group and island put into iotaDb.
            iota.SetIotaGroupIsland("EU-025", "Sicilia");

            var sotaDb = new SotaDatabase();
            sotaDb.Add(new Summit { SummitCode = "I/LO-001", AssociationName = "I", RegionName = "LO", SummitName = "Pizzo", Latitude = 45.5m, Longitude = 9.5m, Points = 10, Dxcc = new List<int> { 248 } });
            var sota = new SOTAControl.SotaList { SotaDb = sotaDb };
            // The preset "248" is in the summit's Dxcc list, and SetSummit then picks that summit
            // by its code.
            sota.PresetDxcc("248");
            sota.SetSummit("I/LO-001");

            var wff = new QsoActivationProgram { ActivationProgramCode = "WFF", ActivationProgramDescription = "Flora and fauna" };
            var activations = new ActivationsControl.ActivationControl();
            activations.LoadActivation(new List<QsoActivationProgram> { wff });
            // The activation search uses the same Dxcc, the current UTC time, the 20m band and
            // phone emission.
            activations.SetAllSearchParameters("248", DateTime.UtcNow, "20m", BandPlanEmissionTypeEnum.PHONE);

            var log = new Log();
            log.Add(new QSO { Call = "IK1ABC", QsoDate = "20240102", TimeOn = "103000", Band = "20m", Mode = "SSB", RstSent = "59", RstRcvd = "57", Country = "Italy" });
            var grid = new DataGridViewCustom.Log4OMDataGrid { Width = 720, Height = 200, ReadOnlyGrid = true, VisualizationMethod = DataGridViewCustom.DataGridVisualizationMethod.UseLog };
            grid.ConfigType = ConfigurationType.SmallQSO;
            // The grid shows the given log (UseLog) once it is on a shown form; it asks only for a
            // database object to be set, which it does not use in this mode.
            LogOM.BL.DatabaseManagement.CurrentDatabase = new LogOM.BL.SQLiteDatabaseManagement();
            Shown += (s, e) => grid.Update(log);

            LogOM.Storage.Storage.TheUserConfiguration.SelectedStatisticBand = new List<string> { "20m", "40m", "80m" };
            var stats = new CountryStatistics(countries);
            // Two rows use Dxcc 248 and one uses 287, so both countries of the list appear in the
            // statistics.
            stats.AddCountryBand("20m", "SSB", "Y", "", "", "", "", "", "248", SubmissionStatusEnum.NotSent, countries);
            stats.AddCountryBand("40m", "CW", "N", "", "", "", "", "", "248", SubmissionStatusEnum.NotSent, countries);
            stats.AddCountryBand("40m", "FT8", "N", "", "", "", "", "", "287", SubmissionStatusEnum.NotSent, countries);
            var worked = new StatisticControl.WorkedBands();
            // "40m" is one of the bands in SelectedStatisticBand set above, and two of the three
            // rows added are on 40m.
            worked.ShowInformations(stats[0], "40m", false);

            // The award control lists the awards of AwardsList.dat in the program folder: one ARRL award here.
            LogOM.Common.Constants.Log4OMFolder = System.IO.Directory.CreateDirectory(System.IO.Path.Combine(System.IO.Path.GetTempPath(), "ControlsDemo")).FullName;
            // The list is saved only after Log4OMFolder points at the temporary folder, and before
            // the award control that lists it is created.
            new LogOM.BL.FileManagement().SaveAwardList(new Awards { new Award { AwardCode = "DXCC", AwardName = "DXCC", AwardSponsor = AwardSponsorEnum.ARRL } });
            var arrl = new AwardControl.ArrlAwardControl { Width = 640, Height = 440 };
            arrl.LoadSubmissionList(stats);

            LogOM.Storage.Storage.TheUserConfiguration.SelectedClusterBand = new List<string> { "20m", "40m" };
            LogOM.Storage.Storage.TheStatistics = stats;
            LogOM.Storage.Storage.TheCluster.Add(new ClusterItem { Callsign = "IK2ABC", Band = "20m", Note = "CQ" });
            LogOM.Storage.Storage.TheCluster.Add(new ClusterItem { Callsign = "DL1AA", Band = "40m", Note = "CQ" });
            LogOM.BL.ClusterManagement.connectionStatus = LogOM.BL.ConnState.Connected;
            var cluster = new ClusterViewControl.ClusterView { Width = 480, Height = 440 };
            // UpdateList runs only after the cluster items, statistics and connection status are
            // placed in shared storage; both spots are on bands listed in SelectedClusterBand.
            cluster.UpdateList();

            // The order of this array sets the order in which the controls flow in the panel.
            foreach (Control c in new Control[] { rst, dxcc, iota, sota, activations, grid, worked, arrl, cluster })
                panel.Controls.Add(c);
        }
    }
}
