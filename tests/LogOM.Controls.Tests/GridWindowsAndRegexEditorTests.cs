/*
 * xUnit facts drive the log grid and the regular-expression editor through their named child
 * controls and answer modal dialogs from an Application.Idle handler. ShownGrid points the program
 * folder at a fresh temp directory and the static database at a real SQLite manager. It then shows
 * the grid with a given log and pumps messages until the refresh completes. The tests click
 * toolstrip buttons found through Descendants and check both the visible grid and what
 * FileManagement reads back from the folder. WhenOpen must be registered before the click that
 * opens a dialog, because the modal call does not return until that window closes.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using LogOM.BE;
using Xunit;

namespace LogOM.Controls.Tests
{
    public class GridWindowsAndRegexEditorTests
    {
        // Acts on the dialog of type T once it is open (a modal window runs its own message loop),
        // then closes it if it is still open.
        private static void WhenOpen<T>(Action<T> act) where T : Form
        {
            // The handler is declared as null first so the lambda can refer to itself when it
            // unsubscribes.
            EventHandler idle = null;
            idle = (s, e) =>
            {
                var form = Application.OpenForms.OfType<T>().FirstOrDefault();
                // Idle fires again and again, so a handler that finds no visible dialog yet simply
                // waits for the next idle.
                if (form == null || !form.Visible) return;
                // The handler unsubscribes before acting, so the action runs once even if acting
                // raises further idle events.
                Application.Idle -= idle;
                // The finally block closes a dialog the action left open, so a failed assertion
                // inside act cannot leave the modal loop running and hang the test.
                try { act(form); } finally { if (form.Visible) form.Close(); }
            };
            Application.Idle += idle;
        }

        private static T Get<T>(Control parent, string name) where T : Control
        {
            // This searches all descendants, and indexing [0] throws if no control has that name.
            return (T)parent.Controls.Find(name, true)[0];
        }

        private static ToolStripItem Button(Control grid, string name)
        {
            // ToolStrip items are not Controls, so Controls.Find cannot reach them; First throws
            // if no item in any strip has the name.
            return Descendants(grid).OfType<ToolStrip>().SelectMany(t => t.Items.Cast<ToolStripItem>()).First(b => b.Name == name);
        }

        private static IEnumerable<Control> Descendants(Control parent)
        {
            foreach (Control c in parent.Controls)
            {
                yield return c;
                foreach (Control d in Descendants(c)) yield return d;
            }
        }

        // A grid as a host shows it, with its view settings in a folder of this run.
        private static DataGridViewCustom.Log4OMDataGrid ShownGrid(Form host, Log log)
        {
            // Each call gets a new GUID-named folder, so view settings saved by one test are not
            // read by the next.
            LogOM.Common.Constants.Log4OMFolder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "grid-" + Guid.NewGuid().ToString("N"))).FullName;
            LogOM.BL.DatabaseManagement.CurrentDatabase = new LogOM.BL.SQLiteDatabaseManagement();
            var grid = new DataGridViewCustom.Log4OMDataGrid { VisualizationMethod = DataGridViewCustom.DataGridVisualizationMethod.UseLog, ConfigType = ConfigurationType.Full, ShowDetachButton = true };
            bool done = false;
            grid.RefreshCompletedEvent += () => done = true;
            host.Controls.Add(grid);
            host.Show();
            grid.Update(log);
            // This waits up to 500 rounds of 10 ms, about five seconds; if the event never fires
            // the method still returns and the caller's assertions fail.
            for (int i = 0; i < 500 && !done; i++) { Application.DoEvents(); System.Threading.Thread.Sleep(10); }
            return grid;
        }

        [Fact]
        public void ColumnRemovedInTheEditorIsSavedAndLeavesTheGrid()
        {
            using (var host = new Form())
            {
                var grid = ShownGrid(host, new Log { new QSO { QsoId = 1, Call = "IK1ABC", Mode = "SSB" } });
                var rows = Get<DataGridView>(grid, "dataGridViewMain");
                Assert.True(rows.Columns.Contains("Mode"));
                // The handler is registered before the button click, since the editor opens
                // modally from that click and the test cannot act on it afterwards.
                WhenOpen<DataGridViewCustom.UpdateViewConfigForm>(editor =>
                {
                    var shown = Get<ListBox>(editor, "lbAssignedColumns");
                    shown.SelectedItem = shown.Items.Cast<ViewConfiguration>().First(vc => vc.ColumnId == "Mode");
                    Get<Button>(editor, "btnRemoveColumn").PerformClick();
                    Get<Button>(editor, "btnAccept").PerformClick();
                });
                // This click opens the editor, and control comes back here only after the idle
                // handler has pressed Accept.
                Button(grid, "buttonExternalView").PerformClick();
                Assert.False(rows.Columns.Contains("Mode"));
                // The view is read back from the run's folder to show that the removal was saved,
                // not only applied to the grid on screen.
                Assert.DoesNotContain(new LogOM.BL.FileManagement().LoadViewConfiguration(ConfigurationType.Full), vc => vc.ColumnId == "Mode");
            }
        }

        // A width set in the preview after a column was moved is saved with the view.
        [Fact]
        public void PreviewWidthSetAfterAMoveIsSaved()
        {
            using (var host = new Form())
            {
                var grid = ShownGrid(host, new Log { new QSO { QsoId = 1, Call = "IK1ABC", Mode = "SSB" } });
                WhenOpen<DataGridViewCustom.UpdateViewConfigForm>(editor =>
                {
                    var shown = Get<ListBox>(editor, "lbAssignedColumns");
                    shown.SelectedItem = shown.Items.Cast<ViewConfiguration>().First(vc => vc.ColumnId == "Mode");
                    // Mode is moved down before the width changes, so the saved width has to
                    // survive the reordering.
                    Get<Button>(editor, "btnDown").PerformClick();
                    // The width is set on the editor's preview grid itself; 222 is the value
                    // expected in the saved view below.
                    Get<DataGridView>(editor, "dgvPreview").Columns["Call"].Width = 222;
                    Get<Button>(editor, "btnAccept").PerformClick();
                });
                Button(grid, "buttonExternalView").PerformClick();
                Assert.Equal(222, new LogOM.BL.FileManagement().LoadViewConfiguration(ConfigurationType.Full).First(vc => vc.ColumnId == "Call").ColumnWidth);
            }
        }

        [Fact]
        public void DetachedWindowShowsTheGridsRowsAndTheRowsAddedLater()
        {
            using (var host = new Form())
            {
                var grid = ShownGrid(host, new Log { new QSO { QsoId = 1, Call = "IK1ABC" } });
                Button(grid, "buttonDetach").PerformClick();
                var window = Application.OpenForms.OfType<DataGridViewCustom.ExternalLookup>().Single();
                var rows = Get<DataGridView>(window, "dataGridViewMain").Rows;
                // The detached window fills its grid after opening, so messages are pumped until a
                // row shows or about five seconds pass.
                for (int i = 0; i < 500 && rows.Count == 0; i++) { Application.DoEvents(); System.Threading.Thread.Sleep(10); }
                Assert.Equal("IK1ABC", rows[0].Cells["Call"].Value);
                grid.AddRow(new QSO { QsoId = 2, Call = "DL1AAA" });
                // The row added to the source grid afterwards is expected at index 0 of the
                // detached window, so new rows appear on top and follow the source grid.
                Assert.Equal("DL1AAA", rows[0].Cells["Call"].Value);
                window.Close();
            }
        }

        [Fact]
        public void RuleWrittenInTheEditorIsTestedAndListedByTheControl()
        {
            // A fresh, empty filter collection means the editor's New creates the only rule, which
            // Single relies on below.
            LogOM.Storage.Storage.RegExpFilters = new RegularExpressionFilters();
            using (var host = new Form())
            using (var control = new RSTControl.RegularExpressionControl())
            {
                host.Controls.Add(control);
                host.Show();
                bool matched = false;
                WhenOpen<RSTControl.RegularExpressionEditor>(editor =>
                {
                    Get<Button>(editor, "bNew").PerformClick();
                    Get<TextBox>(editor, "tbDescription").Text = "Calls of Italy";
                    Get<TextBox>(editor, "tbRegExprToFind").Text = "^I[0-9A-Z]*#LF#";
                    Get<TextBox>(editor, "tbComparison").Text = "IK1ABC";
                    // Test checks the comparison text against the pattern, and the visibility of
                    // lOk is taken as the result.
                    Get<Button>(editor, "bTest").PerformClick();
                    matched = Get<Label>(editor, "lOk").Visible;
                    Get<Button>(editor, "bPattern").PerformClick();
                    Get<Button>(editor, "bOk").PerformClick();
                });
                // The control's only Button opens the editor modally, and the idle handler
                // registered above does all of the editing.
                control.Controls.OfType<Button>().Single().PerformClick();
                Assert.True(matched);
                var rules = control.Controls.OfType<CheckedListBox>().Single();
                Assert.Equal("Calls of Italy", rules.Items.Cast<RegularExpressionFilter>().Single().RuleDescription);
                // The new rule is ticked before matching, and the two assertions below expect
                // matching to use the ticked rule.
                rules.SetItemChecked(0, true);
                System.Drawing.Color fore, back;
                Assert.True(control.GetValues().MatchRule("ik2xyz", out fore, out back));
                Assert.False(control.GetValues().MatchRule("DL1AAA", out fore, out back));
            }
        }
    }
}
