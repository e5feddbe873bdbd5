/*
 * Four xUnit facts drive controls through their named children: cluster highlighting, editing a
 * regular-expression rule, choosing a summit, and looking up an activation reference. Most of them
 * set static state in LogOM.Storage, ClusterManagement or Constants first, and they do it before
 * the control is built or loaded. The rule test answers the modal editor from an Application.Idle
 * handler registered before the click that opens it. The activation test creates the SQLite tables
 * in the run's folder before it saves a program into them.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using LogOM.BE;
using Xunit;

namespace LogOM.Controls.Tests
{
    public class HighlightRuleSummitReferenceTests
    {
        private static T Get<T>(Control parent, string name) where T : Control
        {
            // This searches nested controls too, and it throws when no control has the name.
            return (T)parent.Controls.Find(name, true)[0];
        }

        [Fact]
        public void TypedCallColoursOnlyTheMatchingSpot()
        {
            // Both spots' bands are selected; the dictionary lookups below throw
            // KeyNotFoundException if either spot is missing from the list.
            LogOM.Storage.Storage.TheUserConfiguration.SelectedClusterBand = new List<string> { "20m", "40m" };
            LogOM.Storage.Storage.TheStatistics = new CountryStatistics(new Countries());
            LogOM.Storage.Storage.TheCluster.Clear();
            LogOM.Storage.Storage.TheCluster.Add(new ClusterItem { Callsign = "IK2ABC", Band = "20m", Note = "CQ" });
            LogOM.Storage.Storage.TheCluster.Add(new ClusterItem { Callsign = "DL1AA", Band = "40m", Note = "CQ" });
            // The connection status is written straight to the static field rather than reached by
            // connecting.
            LogOM.BL.ClusterManagement.connectionStatus = LogOM.BL.ConnState.Connected;
            using (var view = new ClusterViewControl.ClusterView())
            {
                view.UpdateList();
                // IK2 is a prefix of IK2ABC only, so just that row's Time cell is expected to take
                // the highlight colour.
                Get<TextBox>(view, "textBox_Highlight").Text = "IK2";
                // Each row's call is mapped to the background of its Time cell; ToDictionary
                // throws if the same call appears twice.
                var time = Get<DataGridView>(view, "dataGridView_ClusterList").Rows.Cast<DataGridViewRow>().ToDictionary(r => (string)r.Cells["Callsign"].Value, r => r.Cells["Time"].Style.BackColor);
                Assert.Equal(LogOM.Storage.Storage.TheUserConfiguration.ColorHighlighted, time["IK2ABC"]);
                Assert.NotEqual(LogOM.Storage.Storage.TheUserConfiguration.ColorHighlighted, time["DL1AA"]);
            }
        }

        [Fact]
        public void AppliedRuleIsStoredOnlyByOk()
        {
            // The rule starts enabled with the single pattern ^I, so IK1ABC matches before any
            // edit is made.
            var rule = new RegularExpressionFilter { RuleDescription = "Italy", Enabled = true };
            rule.RegularExpressionValue.Add("^I");
            LogOM.Storage.Storage.RegExpFilters = new RegularExpressionFilters { rule };
            using (var host = new Form())
            using (var control = new RSTControl.RegularExpressionControl())
            {
                host.Controls.Add(control);
                host.Show();
                // Init receives the same collection object that Storage holds, so the check after
                // the cancelled edit tests the stored rule itself.
                control.Init(LogOM.Storage.Storage.RegExpFilters);
                Action<bool> edit = ok =>
                {
                    // The handler is declared as null first so the lambda can unsubscribe itself
                    // on its first useful idle.
                    EventHandler idle = null;
                    idle = (s, e) =>
                    {
                        var editor = Application.OpenForms.OfType<RSTControl.RegularExpressionEditor>().FirstOrDefault();
                        if (editor == null || !editor.Visible) return;
                        Application.Idle -= idle;
                        // This selects the only rule, replaces its pattern text with ^DL, and
                        // applies it with bPattern before the editor is confirmed or dismissed.
                        Get<ListBox>(editor, "listRegExp").SelectedIndex = 0;
                        Get<TextBox>(editor, "tbRegExprToFind").Text = "^DL#LF#";
                        Get<Button>(editor, "bPattern").PerformClick();
                        // With ok false the editor is closed without OK, and the applied change
                        // must then be discarded.
                        if (ok) Get<Button>(editor, "bOk").PerformClick(); else editor.Close();
                    };
                    Application.Idle += idle;
                    control.Controls.OfType<Button>().Single().PerformClick();
                };
                System.Drawing.Color fore, back;
                edit(false);
                // After the cancelled edit the stored pattern list must still be exactly ^I, and
                // IK1ABC must still match.
                Assert.Equal(new[] { "^I" }, LogOM.Storage.Storage.RegExpFilters[0].RegularExpressionValue);
                Assert.True(control.GetValues().MatchRule("IK1ABC", out fore, out back));
                edit(true);
                // After OK the pattern ^DL has replaced ^I, so DL1AA now matches and IK1ABC no
                // longer does.
                Assert.True(control.GetValues().MatchRule("DL1AA", out fore, out back));
                Assert.False(control.GetValues().MatchRule("IK1ABC", out fore, out back));
            }
        }

        [Fact]
        public void CorrectedSummitCodeSelectsTheOtherSummit()
        {
            var db = new SotaDatabase();
            foreach (var code in new[] { "I/LO-001", "I/LO-002" })
                db.Add(new Summit { SummitCode = code, AssociationName = "I", RegionName = "LO", SummitName = code, Dxcc = new List<int> { 248 } });
            using (var sota = new SOTAControl.SotaList { SotaDb = db })
            {
                sota.PresetDxcc("248");
                sota.SetSummit("I/LO-001");
                Assert.Equal("I/LO-001", sota.GetSummit());
                // A second SetSummit must move the selection to the other summit rather than keep
                // the first one.
                sota.SetSummit("I/LO-002");
                Assert.Equal("I/LO-002", sota.GetSummit());
            }
        }

        [Fact]
        public void PickedReferenceShowsItsDescription()
        {
            // The folder is set before ActivationManagement is used, so this run works in a folder
            // of its own.
            LogOM.Common.Constants.Log4OMFolder = System.IO.Directory.CreateDirectory(System.IO.Path.Combine(System.IO.Path.GetTempPath(), "activation-" + Guid.NewGuid().ToString("N"))).FullName;
            // The two tables with the columns ActivationManagement writes and reads.
            var activations = new LogOM.BL.ActivationManagement();
            using (var cn = new System.Data.SQLite.SQLiteConnection(activations.GetConnString()))
            {
                cn.Open();
                // The columns have no declared types, which SQLite accepts, and both CREATE
                // statements run in one ExecuteNonQuery call.
                new System.Data.SQLite.SQLiteCommand("CREATE TABLE QsoActivationsPrograms (ActivationProgramCode, LastUpdate, ProgramUrl, ValidBands, RegExpSearch, CustomAward, ActivationProgramDescription, DxccList, IsPhone, IsCw, IsDigital, ValidFrom, ValidTo, ActivationByCalls, Author);"
                    + "CREATE TABLE QsoActivationsItems (ActivationProgramCode, ActivationCode, CustomAward, Dxcc, ActivationCodeDescription, ActivationCodeGroup, ActivationCodeSubGroup, ActivationScore, ActivationBonusScore, ActivationNote, Valid, ValidFrom, ValidTo, ActivatorCalls, GridSquares)", cn).ExecuteNonQuery();
            }
            var wff = new QsoActivationProgram { CustomAward = false, QsoActivationItems = new List<QsoActivation> {
                new QsoActivation { ActivationCode = "IFF-0001", ActivationCodeDescription = "Parco Uno" },
                new QsoActivation { ActivationCode = "IFF-0002", ActivationCodeDescription = "Parco Due" } }, ActivationProgramCode = "WFF" };
            // The program is saved before the control loads it, so both of its items exist in the
            // tables.
            activations.SaveActivation(wff);
            using (var control = new ActivationsControl.ActivationControl())
            {
                control.LoadActivation(new List<QsoActivationProgram> { wff });
                // The search uses DXCC 248, the current UTC time, 20m and phone.
                control.SetAllSearchParameters("248", DateTime.UtcNow, "20m", BandPlanEmissionTypeEnum.PHONE);
                Get<ComboBox>(control, "CbPrograms").SelectedIndex = 0;
                // Index 1 is expected to be the second item, whose description Parco Due must
                // appear in the label.
                Get<ComboBox>(control, "CbActivationItemCode").SelectedIndex = 1;
                Assert.Equal("Parco Due", Get<Label>(control, "LabelDescription").Text);
            }
        }
    }
}
