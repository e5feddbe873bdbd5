/*
 * One xUnit fact drives three Windows Forms controls in turn and checks what each one produces.
 * First it fills the search-parameter form through its named child controls and expects a date
 * value written as year, month and day digits. Next it points the grid at a recording database
 * through the static CurrentDatabase, checks the condition names the grid bound, then clicks the
 * detach button and expects the window's inner grid to be read-only as well. Last, it builds a
 * summit list over an in-memory SOTA database and expects the association and region in its link's
 * Tag.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using LogOM.BE;
using Xunit;

namespace LogOM.Controls.Tests
{
    public class GridSearchAndSummitLinkTests
    {
        // Records the conditions the grid hands to the SQLite layer.
        private class RecordingDatabase : LogOM.BL.SQLiteDatabaseManagement
        {
            /// <summary>
            /// This list keeps growing across every GetLog call, so the name check below uses
            /// Distinct in case the grid queries more than once.
            /// </summary>
            public readonly List<QueryParameter> Given = new List<QueryParameter>();
            /// <summary>
            /// It returns an empty Log so the grid has no rows to show; only the conditions it was
            /// handed matter here.
            /// </summary>
            public override Log GetLog(QueryParameters parameters) { Given.AddRange(parameters.Cast<QueryParameter>()); return new Log(); }
            /// <summary>
            /// The counted overload is routed to the recording one, so a query through either
            /// overload ends up in Given.
            /// </summary>
            public override Log GetLog(QueryParameters parameters, int items) { return GetLog(parameters); }
        }

        // A date search compares as the log stores dates; the grid binds each condition under an
        // "@" name; a read-only grid's detached copy is read-only; the summit link carries the region.
        [Fact]
        public void DateSearchGridParametersDetachedCopyAndSummitRegion()
        {
            var parameters = new QueryParameters();
            using (var form = new DataGridViewCustom.DefineSearchParameters(parameters))
            {
                form.Show();
                var columns = (ComboBox)form.Controls.Find("CBColumnName", true)[0];
                // This selects the first date-typed column, so the value comes from the date
                // picker set two lines below rather than from a text box.
                columns.SelectedItem = columns.Items.Cast<ViewConfiguration>().First(vc => vc.ConfigType == ItemType.Date);
                ((ComboBox)form.Controls.Find("CBFilterOperator", true)[0]).SelectedIndex = 0;
                ((DateTimePicker)form.Controls.Find("TBDateTime2", true)[0]).Value = new DateTime(2024, 3, 5);
                ((Button)form.Controls.Find("BAppend", true)[0]).PerformClick();
                // 5 March 2024 must be stored as the eight digits 20240305, with no separators and
                // no time part.
                Assert.Equal("20240305", form.Parameters[0].ParamValue);
            }

            var db = new RecordingDatabase();
            LogOM.BL.DatabaseManagement.CurrentDatabase = db;
            using (var host = new Form())
            using (var grid = new DataGridViewCustom.Log4OMDataGrid { VisualizationMethod = DataGridViewCustom.DataGridVisualizationMethod.UseQueryParameters, ConfigType = ConfigurationType.Full, ReadOnlyGrid = true })
            {
                // RefreshCompletedEvent flips this flag; the loop below pumps messages until it
                // does, for at most 500 rounds of 10 ms, about five seconds.
                bool done = false;
                grid.RefreshCompletedEvent += () => done = true;
                host.Controls.Add(grid);
                host.Show();
                // Both conditions are given an empty name, and the assertion below expects the
                // grid to name them by position, as @0 and @1.
                grid.Update(new QueryParameters { new QueryParameter(string.Empty, "DXCC", "=", "230"), new QueryParameter(string.Empty, "Band", "=", "20m") });
                for (int i = 0; i < 500 && !done; i++) { Application.DoEvents(); System.Threading.Thread.Sleep(10); }
                Assert.Equal(new[] { "@0", "@1" }, db.Given.Select(p => p.ParamName).Distinct().ToArray());

                // The detach button is a ToolStripItem nested below the grid rather than a
                // Control, so each strip's Items are searched across the whole control tree.
                Descendants(grid).OfType<ToolStrip>().SelectMany(t => t.Items.Cast<ToolStripItem>()).First(b => b.Name == "buttonDetach").PerformClick();
                // Single throws unless exactly one detached window is open.
                var detached = Application.OpenForms.OfType<DataGridViewCustom.ExternalLookup>().Single();
                Assert.True(Descendants(detached).OfType<DataGridViewCustom.Log4OMDataGrid>().Single().ReadOnlyGrid);
                detached.Close();
            }

            var sotaDb = new SotaDatabase();
            // The summit's DXCC 223 matches the code preset on the list below.
            sotaDb.Add(new Summit { SummitCode = "G/LD-001", AssociationName = "G", RegionName = "LD", SummitName = "Scafell Pike", Latitude = 54.45m, Longitude = -3.2m, Dxcc = new List<int> { 223 } });
            using (var sota = new SOTAControl.SotaList { SotaDb = sotaDb })
            {
                sota.PresetDxcc("223");
                sota.SetSummit("G/LD-001");
                // The label keeps its link target in Tag; only the association and region fragment
                // of that text is checked.
                Assert.Contains("association=G&region=LD&", (string)sota.Controls.Find("linkLabel", true)[0].Tag);
            }
        }

        /// <summary>
        /// This walks the tree depth-first, yielding each parent before its children, and covers
        /// every nested control but not the starting control itself.
        /// </summary>
        private static IEnumerable<Control> Descendants(Control parent)
        {
            foreach (Control c in parent.Controls)
            {
                yield return c;
                foreach (Control d in Descendants(c)) yield return d;
            }
        }
    }
}
