/*
 * Tests Windows Forms controls that work with business entities: the activation control offering
 * programs by DXCC and mode, the SOTA list picking a summit and reporting its locator, and the log
 * grid's search form, saved search sets and row display. Controls are found by name through
 * Controls.Find and driven by setting their values and calling PerformClick. Some tests change
 * shared static state, the log folder and the current database, which stays set for the tests that
 * run after them.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using LogOM.BE;
using Xunit;

namespace LogOM.Controls.Tests
{
    public class ActivationControlTests
    {
        [Fact]
        public void OnlyProgramsValidForTheQsoAreOffered()
        {
            // cwOnly has an empty DxccList and phoneItaly lists only DXCC 248; the asserts below
            // show both are offered for 248 when the mode fits, so an empty list does not rule a
            // program out.
            var cwOnly = new QsoActivationProgram { ActivationProgramCode = "CWA", IsCw = true, IsPhone = false, IsDigital = false };
            var phoneItaly = new QsoActivationProgram { ActivationProgramCode = "PHI", IsCw = false, IsPhone = true, IsDigital = true };
            phoneItaly.DxccList.Add("248");
            using (var control = new ActivationsControl.ActivationControl())
            {
                control.LoadActivation(new List<QsoActivationProgram> { cwOnly, phoneItaly });
                // The search runs through all child controls and takes the first control named
                // CbPrograms.
                var programs = (ComboBox)control.Controls.Find("CbPrograms", true)[0];

                // With DXCC 248 and a phone mode only PHI fits; switching to CW leaves only CWA,
                // as PHI is not CW.
                control.SetAllSearchParameters("248", DateTime.UtcNow, "20m", BandPlanEmissionTypeEnum.PHONE);
                Assert.Equal(new object[] { "PHI" }, Codes(programs));
                control.SetMode(BandPlanEmissionTypeEnum.CW);
                Assert.Equal(new object[] { "CWA" }, Codes(programs));
            }
        }

        /// <summary>
        /// Reads the code of each combo item; every item must be a QsoActivationProgram, or the
        /// cast in the loop throws.
        /// </summary>
        static object[] Codes(ComboBox box)
        {
            var codes = new List<object>();
            foreach (QsoActivationProgram p in box.Items) codes.Add(p.ActivationProgramCode);
            return codes.ToArray();
        }
    }

    public class SotaListTests
    {
        [Fact]
        public void TypedSummitCodeSelectsTheSummitAndReportsItsLocator()
        {
            var db = new SotaDatabase();
            db.Add(new Summit { SummitCode = "I/LO-001", AssociationName = "I", RegionName = "LO", SummitName = "Pizzo", Latitude = 45.5m, Longitude = 9.5m, Dxcc = new List<int> { 248 } });
            db.Add(new Summit { SummitCode = "HB/BE-001", AssociationName = "HB", RegionName = "BE", SummitName = "Berg", Latitude = 46.5m, Longitude = 7.5m, Dxcc = new List<int> { 287 } });
            using (var sota = new SOTAControl.SotaList())
            {
                string locator = null, name = null;
                // The handler is added before the database and summit are set, so the event raised
                // by SetSummit is caught.
                sota.LocatorChangedEvent += (l, n) => { locator = l; name = n; };
                sota.SotaDb = db;
                sota.PresetDxcc("248");
                sota.SetSummit("I/LO-001");
                Assert.Equal("I/LO-001", sota.GetSummit());
                Assert.Equal("Pizzo", name);
                // 45.5 N and 9.5 E fall in field JN and square 45 of the Maidenhead grid; ToUpper
                // makes the check independent of the locator's letter case.
                Assert.StartsWith("JN45", locator.ToUpper());
            }
        }
    }

    public class Log4OMDataGridTests
    {
        [Fact]
        public void SearchFormAppendsTheChosenColumnOperatorAndValue()
        {
            var parameters = new QueryParameters();
            using (var form = new DataGridViewCustom.DefineSearchParameters(parameters))
            {
                form.Show();
                // The Call column is chosen among the column configurations the form lists.
                var columns = (ComboBox)form.Controls.Find("CBColumnName", true)[0];
                foreach (ViewConfiguration vc in columns.Items)
                    if (vc.ColumnId == "Call") columns.SelectedItem = vc;
                ((ComboBox)form.Controls.Find("CBFilterOperator", true)[0]).SelectedIndex = 6;
                // The value is padded with spaces, and the assert expects it back trimmed as IK1%.
                form.Controls.Find("TBFilterValue", true)[0].Text = " IK1% ";
                ((Button)form.Controls.Find("BAppend", true)[0]).PerformClick();
                Assert.Single(form.Parameters);
                // The chosen column comes back as the table column name call, in lower case.
                Assert.Equal("call LIKE IK1%", form.Parameters[0].TableColumn + " " + form.Parameters[0].ParamOperator + " " + form.Parameters[0].ParamValue);
            }
        }

        // Saved set A, loaded and saved under the name of saved set B, replaces B's conditions and
        // keeps both names.
        [Fact]
        public void LoadedSetSavedUnderAnotherSetsNameReplacesThatSet()
        {
            // The log folder is pointed at a new empty temporary folder, so the saved sets start
            // empty and the user's sets are left alone; it stays set for later tests.
            LogOM.Common.Constants.Log4OMFolder = System.IO.Directory.CreateDirectory(System.IO.Path.Combine(System.IO.Path.GetTempPath(), "search-" + Guid.NewGuid().ToString("N"))).FullName;
            using (var form = new DataGridViewCustom.DefineSearchParameters(new QueryParameters()))
            {
                form.Show();
                var name = form.Controls.Find("TBSaveWhichSearchInputBox", true)[0];
                // Each pass resets the form, appends one Call LIKE condition and saves it under
                // its name, giving set A with IK1% and set B with DL%.
                foreach (var set in new[] { "A:IK1%", "B:DL%" })
                {
                    ((Button)form.Controls.Find("BReset", true)[0]).PerformClick();
                    var columns = (ComboBox)form.Controls.Find("CBColumnName", true)[0];
                    foreach (ViewConfiguration vc in columns.Items)
                        if (vc.ColumnId == "Call") columns.SelectedItem = vc;
                    ((ComboBox)form.Controls.Find("CBFilterOperator", true)[0]).SelectedIndex = 6;
                    form.Controls.Find("TBFilterValue", true)[0].Text = set.Split(':')[1];
                    ((Button)form.Controls.Find("BAppend", true)[0]).PerformClick();
                    name.Text = set.Split(':')[0];
                    ((Button)form.Controls.Find("BSave", true)[0]).PerformClick();
                }

                var saved = (ComboBox)form.Controls.Find("CBParametersForsave", true)[0];
                // Loading A and saving it under B's name must overwrite B rather than add a third
                // set.
                saved.SelectedIndex = saved.FindStringExact("A");
                ((Button)form.Controls.Find("BLoad", true)[0]).PerformClick();
                name.Text = "B";
                ((Button)form.Controls.Find("BSave", true)[0]).PerformClick();
            }

            var sets = new LogOM.BL.FileManagement().LoadQueryParametersSet();
            // Both names remain, in the order A, B, and B now holds A's condition IK1%.
            Assert.Equal(new[] { "A", "B" }, sets.ConvertAll(s => s.SearchSetName).ToArray());
            Assert.Equal("IK1%", sets[1][0].ParamValue);
        }

        [Fact]
        public void GivenQsosAreShownUnderTheDefaultViewAndAddedRowsGoOnTop()
        {
            var log = new Log();
            log.Add(new QSO { QsoId = 1, Call = "IK1ABC", Mode = "SSB", QsoDate = "20240102", TimeOn = "1030", Gridsquare = "JN45", Distance = 120 });
            log.Add(new QSO { QsoId = 2, Call = "HB9XYZ", QsoDate = "20240103", TimeOn = "2215", Gridsquare = "JN36" });
            // The grid is given a new SQLite database object as the current database, which stays
            // set after this test.
            LogOM.BL.DatabaseManagement.CurrentDatabase = new LogOM.BL.SQLiteDatabaseManagement();
            using (var form = new Form())
            using (var grid = new DataGridViewCustom.Log4OMDataGrid { VisualizationMethod = DataGridViewCustom.DataGridVisualizationMethod.UseLog, ConfigType = ConfigurationType.Full })
            {
                bool done = false;
                // The flag is set when the grid reports its load finished; the loop after Update
                // waits for it up to 500 times 10 ms.
                grid.RefreshCompletedEvent += () => done = true;
                form.Controls.Add(grid);
                form.Show();
                // Handle the window events already waiting for this thread (this form's, and those that
                // earlier tests' windows left unhandled) before the load starts. Mono reads them all at
                // once into the queue that also takes the loader's row reports and its completion, and
                // when that queue has to grow it can put the waiting messages out of order: a later row
                // then comes first, and RefreshCompletedEvent before the last row.
                for (int i = 0; i < 10; i++) { Application.DoEvents(); System.Threading.Thread.Sleep(10); }
                grid.Update(log);
                for (int i = 0; i < 500 && !done; i++) { Application.DoEvents(); System.Threading.Thread.Sleep(10); }
                var rows = ((DataGridView)grid.Controls.Find("dataGridViewMain", true)[0]).Rows;
                Assert.Equal(2, rows.Count);
                // The given QSOs keep their order: IK1ABC first, HB9XYZ second.
                Assert.Equal("IK1ABC", rows[0].Cells["Call"].Value);
                Assert.Equal("SSB", rows[0].Cells["Mode"].Value);
                Assert.Equal("JN45", rows[0].Cells["Locator"].Value);
                // The Distance of 120 is shown as the decimal 120 in the DistanceKm column.
                Assert.Equal(120m, rows[0].Cells["DistanceKm"].Value);
                // Date 20240103 and time 2215 combine into one date and time, compared as its
                // string in the current culture.
                Assert.Equal(new System.DateTime(2024, 1, 3, 22, 15, 0).ToString(), rows[1].Cells["QsoDateTime"].Value);
                // DataGridTag holds the QsoId as a long.
                Assert.Equal(2L, rows[1].Cells["DataGridTag"].Value);

                grid.AddRow(new QSO { QsoId = 3, Call = "DL1AAA" });
                // The added row goes on top, so row 0 now holds DL1AAA with id 3.
                Assert.Equal("DL1AAA", rows[0].Cells["Call"].Value);
                Assert.Equal(3L, rows[0].Cells["DataGridTag"].Value);
            }
        }

    }
}
