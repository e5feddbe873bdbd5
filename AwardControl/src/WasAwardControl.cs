/*
 * Shows one grid row per state for the ARRL award picked in the award list, with a status cell for
 * each band, and lets the user mark the row QSOs as submitted or granted. The constructor reads
 * the state lookup file and the award list. Each picker change sets currentAwardSearchParameters
 * and calls LoadDataGridAccordingToAward, which passes the award code to one of six loaders. Each
 * loader queries the database twice, rebuilds stateStatistics and the grid, asks
 * LoadBandGridViewCell for each worked cell and LoadQsoDetail for the row QSO, then writes the
 * shared counters to the labels. Menu and mouse handlers read the QSO kept in a row's LogInfo cell
 * Tag, save credit changes through GrantCredit or RevokeCredit, then reload; edit and export
 * requests leave through the three public events.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using LogOM.BE;
using LogOM.BL;
using LogOM.Storage;
using LogOM.Common;
using System.Collections.Generic;
using System.Linq;

namespace AwardControl
{
    /// <summary>
    /// Three Tag conventions tie the handlers to the loaders. A row Tag holds its AwardStatistic, a
    /// filled band cell Tag holds its Band, and the LogInfo cell Tag holds the row QSO. Every
    /// click, menu and export handler finds its data through these tags, so a loader that stops
    /// setting one leaves the matching actions with nothing to act on. The grid is read-only, so
    /// code writes every value in it.
    /// </summary>
    public class WasAwardControl : System.Windows.Forms.UserControl
    {
        #region Defines

        /// <summary>
        /// Denominator of the worked label. The per-state loaders add one for each statistic with a
        /// non-empty key, whether its row is shown or hidden. The multi-band loader adds one per
        /// band of each shown row, so there it counts state/band pairs. The finally blocks compare
        /// it with the lookup size to choose the label colour.
        /// </summary>
        private int maxNumber = 0;
        /// <summary>
        /// Every loader zeroes these status counters at its start and shows each one over
        /// workedDxcc in its finally block. In the per-state loaders each keyed row adds to at most
        /// one of them. In the multi-band loader each filled cell adds to one. In the single-band
        /// view LoadBandGridViewCell adds to them itself. They count states or state/band pairs.
        /// </summary>
        private int rejectedDxcc = 0;
        private int notSentDxcc = 0;
        private int eqslDxcc = 0;
        private int confirmedDxcc = 0;
        /// <summary>
        /// The count every status label is divided by. The per-state loaders add one per worked
        /// state with a non-empty key. The multi-band loader adds one per worked cell with no key
        /// check. The single-band view adds one per filled cell with a non-empty key.
        /// </summary>
        private int workedDxcc = 0;
        private int submittedDxcc = 0;
        private int completeDxcc = 0;
        /// <summary>
        /// These band tallies are used only by LoadMixedDataGrid. The row pair is reset for each
        /// state and feeds that row's Total cell. The total pair sums over all shown rows and feeds
        /// the total label. Other loaders never touch them, so they keep their last values, which
        /// no label shows.
        /// </summary>
        private int rowCompleteBands = 0;
        private int totalCompleteBands = 0;
        private int rowOtherBands = 0;
        private int totalOtherBands = 0;

        /// <summary>
        /// Carries an action name and a QSO id as text. The control itself raises it only with
        /// "EditQso". The QSO list forms and the submission form may pass other actions, and these
        /// are forwarded unchanged.
        /// </summary>
        public delegate void ContextMenuClickHandler(string action, string qsoId);
        private ContextMenuClickHandler _contextMenuClickEvent;

        /// <summary>
        /// Raised with the log a QSO list form asks to export to ADIF. The control only relays it
        /// from FormShowQsl_ExportToAdifEvent and builds no log of its own.
        /// </summary>
        public delegate void ExportToAdifHandler(Log tempLog);
        private ExportToAdifHandler _exportToAdifEvent;

        /// <summary>
        /// Raised with the log a QSO list form asks to export to CSV. It is relayed from
        /// FormShowQsl_ExportToCsvEvent in the same way as the ADIF event.
        /// </summary>
        public delegate void ExportToCsvHandler(Log tempLog);
        private ExportToCsvHandler _exportToCsvEvent;

        /// <summary>
        /// Per-state statistics behind the grid rows. Every loader replaces it with a fresh
        /// instance built from its first query. So the instance LoadSubmissionList installs is
        /// overwritten by the reload that method triggers, unless that query throws before the new
        /// instance is made.
        /// </summary>
        private AwardStatistics stateStatistics;
        /// <summary>
        /// Maps each upper-cased, trimmed state key from the csv file to its description. It is
        /// passed to every AwardStatistics built here. Its values decide which Description cells
        /// turn red, and its Count sets the limit above which the worked label turns red.
        /// </summary>
        private Dictionary<string, string> lookUpDictionary = new Dictionary<string, string>();
        /// <summary>
        /// The award chosen in the award picker. Its AwardCode picks the loader and the status used
        /// by the context menu. Its AwardSearchParameters are cloned for every query, and its Band
        /// names the single column of the single-band view. Until a selection is made it is a
        /// default Award.
        /// </summary>
        Award currentAwardSearchParameters = new Award();
        /// <summary>
        /// Filled only by the Load QSL menu and searched only by FillRowWithQso. It keeps its
        /// contents between clicks. A failed query leaves it empty, because it is replaced before
        /// the query runs.
        /// </summary>
        private Log ArrlTheQsoList = new Log();

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.TabControl MainTabControl;
        private System.Windows.Forms.TabPage SubmissionTabPage;
        private System.Windows.Forms.SplitContainer MainSplitContainer;
        private System.Windows.Forms.DataGridView SubmissionDataGridView;
        private System.Windows.Forms.GroupBox LegendGroupBox;
        private System.Windows.Forms.Label NotSentLegendLabel;
        private System.Windows.Forms.Label RejectedLegendLabel;
        private System.Windows.Forms.Label EqslLegendLabel;
        private System.Windows.Forms.Label SubmittedLegendLabel;
        private System.Windows.Forms.Label CompleteLegendLabel;
        private System.Windows.Forms.Label ConfirmedLegendLabel;
        private System.Windows.Forms.ComboBox ShowBandComboBox;
        private System.Windows.Forms.Label AwardCaptionLabel;
        private System.Windows.Forms.SplitContainer OuterSplitContainer;
        private System.Windows.Forms.ToolStrip MainToolStrip;
        private System.Windows.Forms.Label ACompleteLabel;
        private System.Windows.Forms.Label CaptionLabel1;
        private System.Windows.Forms.Label LoadedLabel;
        private System.Windows.Forms.Label CaptionLabel2;
        private System.Windows.Forms.Label EqslUploadedLabel;
        private System.Windows.Forms.Label ArrlAckernowledgedLabel;
        private System.Windows.Forms.Label EqslLabel;
        private System.Windows.Forms.Label ConfirmedLabel;
        private System.Windows.Forms.Label QsoLabel;
        private System.Windows.Forms.Label CaptionLabel3;
        private System.Windows.Forms.Label CaptionLabel4;
        private System.Windows.Forms.Label CaptionLabel5;
        private System.Windows.Forms.Label CaptionLabel6;
        private System.Windows.Forms.Label CaptionLabel7;
        private System.Windows.Forms.ToolStripDropDownButton ActionsToolStripDropDownButton;
        private System.Windows.Forms.ToolStripMenuItem SubmitToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem LoadQslToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem UploadAllToolTStripMenu;
        private System.Windows.Forms.ToolStripMenuItem GrantToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem exportToolStripMenuItem1;
        private System.Windows.Forms.ToolStripButton ShowCheckBox;
        private System.Windows.Forms.ContextMenuStrip GridContextMenuStrip;
        private System.Windows.Forms.ToolStripButton ArrlCheckBox;
        private System.Windows.Forms.ToolStripMenuItem RefreshCheckedToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem RefreshToolStripMenuItem;
        private System.Windows.Forms.ToolStripDropDownButton ShowToolStripDropDownButton;
        private System.Windows.Forms.ToolStripMenuItem ShowAllQsoMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ShowSubmittedQsoMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ShowArrlSubmittedMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ShowQsoMenuItem;
        private System.Windows.Forms.ToolStripComboBox showBandToolStripComboBox;
        private System.Windows.Forms.Label WasTotalNumberOfSartsLabel;
        private System.Windows.Forms.Label WasTotalCaptionLabel;

        #endregion

        /// <summary>
        /// Builds the controls, then loads the states and the awards. The order matters: the lookup
        /// must be filled before AwardStatistics is created and before the first grid load, which
        /// runs when the award picker index is set at the end.
        /// </summary>
        public WasAwardControl()
        {
            // Creates every control field. Nothing below may touch a control before this call.
            this.InitializeComponent();

            // Any failure while loading the state list or the awards is swallowed. The control
            // then opens with no awards and an empty grid.
            try
            {
                FileManagement fileManagement = new FileManagement();
                // The state list is read from was_list.csv in the program folder. Each line is
                // expected to give one lookup entry.
                List<string> lines = fileManagement.LoadTextFile(Constants.Log4OMFolder + "\\was_list.csv");
                foreach (string line in lines)
                {
                    try
                    {
                        // Each state line is "key;description". The key is upper-cased and
                        // trimmed. A line that is short or has a duplicate key is logged and
                        // skipped, and the rest still load.
                        String[] words = line.Split(';');
                        this.lookUpDictionary.Add(words[0].ToUpper().Trim(), words[1]);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write(ex);
                    }
                }
                // A first statistics object is built before any award is chosen, so
                // stateStatistics is not null even when no award loads.
                this.stateStatistics = new AwardStatistics(this.lookUpDictionary);
                // The award picker is emptied before it is filled, so it lists only awards from
                // this award list.
                this.ShowBandComboBox.Items.Clear();
                // The picker index is set before the handlers are attached, so this first
                // selection does not trigger a load.
                this.showBandToolStripComboBox.SelectedIndex = 0;
                // The award list comes from file storage. Awards of other sponsors are read but
                // never listed.
                Awards awards = fileManagement.LoadAwardList();
                foreach (Award award in awards)
                {
                    // Only ARRL-sponsored awards are listed in the award picker.
                    if (award.AwardSponsor == AwardSponsorEnum.Arrl)
                        this.ShowBandComboBox.Items.Add(award);
                }
                // Both pickers share one handler. The handler always reads the award picker, so a
                // mode change reloads the same award, and the loaders and filters then read the
                // new mode text.
                this.ShowBandComboBox.SelectedIndexChanged += new EventHandler(this.ShowBandComboBox_SelectedIndexChanged);
                this.showBandToolStripComboBox.SelectedIndexChanged += new EventHandler(this.ShowBandComboBox_SelectedIndexChanged);

                // Setting the index after the handlers are attached performs the first grid load.
                if (this.ShowBandComboBox.Items.Count > 0)
                    this.ShowBandComboBox.SelectedIndex = 0;
            }
            catch
            { }

        }

        #region Private Methods

        /// <summary>
        /// Overall view for the CQWAS code. It zeroes the counters, builds columns for the
        /// configured bands, loads every QSO of the award into fresh statistics, then writes one
        /// row per state and one cell per worked band. Each keyed row is classed once as complete,
        /// submitted, or its lowest received status. The finally block writes the labels even when
        /// the load fails part way, so the totals then show whatever was counted up to the failure.
        /// </summary>
        private void LoadDataGrid()
        {
            try
            {
                // Only the state counters and maxNumber are reset here. The band tallies of the
                // multi-band view stay as they were, because this view never reads them.
                this.maxNumber = 0;
                this.rejectedDxcc = 0;
                this.notSentDxcc = 0;
                this.eqslDxcc = 0;
                this.confirmedDxcc = 0;
                this.submittedDxcc = 0;
                this.completeDxcc = 0;
                this.workedDxcc = 0;

                // Each selected band gets its own grid column, in the fixed order of these checks.
                // The column name is the band text, and every later cell lookup uses that name.
                List<string> bands = new List<string>();
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("160m"))
                    bands.Add("160m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("80m"))
                    bands.Add("80m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("40m"))
                    bands.Add("40m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("30m"))
                    bands.Add("30m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("20m"))
                    bands.Add("20m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("17m"))
                    bands.Add("17m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("15m"))
                    bands.Add("15m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("12m"))
                    bands.Add("12m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("10m"))
                    bands.Add("10m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("6m"))
                    bands.Add("6m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("20m CW"))
                    bands.Add("20m CW");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("40m CW"))
                    bands.Add("40m CW");

                // The grid is rebuilt from scratch on every load. Any state hung on row or cell
                // tags is dropped together with the old rows.
                this.SubmissionDataGridView.SuspendLayout();
                this.SubmissionDataGridView.Rows.Clear();
                this.SubmissionDataGridView.Columns.Clear();

                // State and Description come first, then the band columns, then the QSO detail
                // columns. Columns are looked up by name across this file, so a rename must be
                // made at every lookup as well.
                this.SubmissionDataGridView.Columns.Add("State", "State");
                this.SubmissionDataGridView.Columns.Add("Description", "Description");

                foreach (string band in bands)
                {
                    this.SubmissionDataGridView.Columns.Add(band, band);
                    this.SubmissionDataGridView.Columns[band].Width = 35;
                    this.SubmissionDataGridView.Columns[band].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                }

                // Call, LogInfo and QslStatus start empty. They are filled only by LoadQsoDetail
                // during the load, or by FillRowWithQso from the Load QSL menu.
                this.SubmissionDataGridView.Columns.Add("Call", "Call");
                this.SubmissionDataGridView.Columns.Add("LogInfo", "LogInfo");
                this.SubmissionDataGridView.Columns.Add("QslStatus", "QslStatus");

                // The Arrl Ack column holds plain true or false. Only code sets it: LoadQsoDetail
                // ticks it for a row QSO received through LoTW, and FillRowWithQso ticks or clears
                // it.
                DataGridViewCheckBoxColumn arrlAckColumn = new DataGridViewCheckBoxColumn();
                arrlAckColumn.HeaderText = "Arrl Ack";
                arrlAckColumn.Name = "Arrl Ack";
                arrlAckColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells;
                arrlAckColumn.FlatStyle = FlatStyle.Standard;
                arrlAckColumn.ThreeState = false;
                arrlAckColumn.CellTemplate = new DataGridViewCheckBoxCell();
                arrlAckColumn.TrueValue = true;
                arrlAckColumn.FalseValue = false;
                arrlAckColumn.Tag = null;
                arrlAckColumn.ReadOnly = false;
                this.SubmissionDataGridView.Columns.Add(arrlAckColumn);
                this.SubmissionDataGridView.AutoResizeRows();

                // qso list
                Log theQsoList = new Log();
                // This full award list is used twice. It feeds the statistics, and
                // LoadBandGridViewCell searches it for granted and submitted credits. If the query
                // fails it stays empty, so no cell can show "Complete" or "Submitted".
                try
                {
                    // The award's search parameters are cloned so that the filters added here do
                    // not pile up on the stored award between reloads.
                    QueryParameters param = this.currentAwardSearchParameters.AwardSearchParameters.Clone();
                    theQsoList = DatabaseManagement.CurrentDatabase.GetLog(param);

                    // Statistics are rebuilt from the query result. A QSO list that fails to load
                    // leaves an empty statistics set, so the grid shows no rows.
                    this.stateStatistics = new AwardStatistics(this.lookUpDictionary);

                    foreach (QSO qso in theQsoList)
                    {
                        // The submission status passed here is always the CQWAS one, whatever
                        // award is shown.
                        this.stateStatistics.AddKeyBand(qso.Band, qso.Mode, qso.QslRcvd, qso.EqslQslRcvd, qso.LotwQslRcvd, qso.QslSent, qso.EqslQslSent, qso.LotwQslSent, qso.State, qso.GetSubmissionStatus(SubmissionTypeEnum.CQWAS), this.lookUpDictionary);
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write(ex);
                }

                // The second list adds the QSL_RCVD parameter and ArrlSubmitted to the award
                // parameters. If its query fails it stays empty, and eQSL cells then get no row
                // QSO.
                Log arrlQsoList = new Log();
                try
                {
                    QueryParameters param = this.currentAwardSearchParameters.AwardSearchParameters.Clone();
                    // This second list feeds only the eQSL-only cells in LoadBandGridViewCell,
                    // where it supplies the QSO shown in the row.
                    param.Add(new QueryParameter("QSL_RCVD = o.cc(-553675202)o.cc(-553675202)R"));
                    param.ArrlSubmitted();
                    arrlQsoList = DatabaseManagement.CurrentDatabase.GetLog(param);

                }
                catch (Exception ex)
                {
                    LogWriter.Write("CQ Arrl Award Query", ex);
                }

                // Only credits under this code make a cell "Complete" or "Submitted" in this view.
                // Credits under the mode-specific codes are ignored here.
                List<string> doNotConsiderSubmittedAsComplete = new List<string>();
                doNotConsiderSubmittedAsComplete.Add("CQWAS");

                // Rows appear in the order the statistics enumerate their states.
                foreach (AwardStatistic stats in this.stateStatistics)
                {
                    // States with an empty key are left out of every total but still get a grid
                    // row.
                    if (stats.Key != string.Empty)
                        this.maxNumber++;
                    // With the worked-only filter on, unworked states are still counted in
                    // maxNumber before being skipped. The total therefore always covers every
                    // state in the statistics.
                    if (this.ShowCheckBox.Checked && !stats.WorkedStatus.Worked)
                        continue;

                    bool worked = false;
                    // The row index also drives the alternating shading in LoadBandGridViewCell,
                    // where the default cell background for odd rows is grey.
                    int rowIndex = this.SubmissionDataGridView.Rows.Add();
                    // The click handlers, the context menu and the Load QSL menu all read this tag
                    // back as the state's statistic.
                    this.SubmissionDataGridView.Rows[rowIndex].Tag = stats;
                    // The State cell shows the trimmed, upper-cased key. A click on it queries the
                    // STATE column with exactly this text.
                    this.SubmissionDataGridView.Rows[rowIndex].Cells["State"].Value = stats.Key.ToUpper().Trim();
                    this.SubmissionDataGridView.Rows[rowIndex].Cells["Description"].Value = stats.Description;
                    // A description missing from the state lookup file is painted red. This flags
                    // states that the statistics hold but the csv file does not list.
                    if (!this.lookUpDictionary.ContainsValue(stats.Description))
                    {
                        this.SubmissionDataGridView.Rows[rowIndex].Cells["Description"].Style.BackColor = Color.Red;
                        this.SubmissionDataGridView.Rows[rowIndex].Cells["Description"].Style.ForeColor = Color.White;
                    }
                    // rowQSO is overwritten for each worked band. LoadQsoDetail keeps only the
                    // first non-null one for the row.
                    QSO rowQSO = null;
                    ReceivedStatusEnum rowReceivedStatus = ReceivedStatusEnum.Unknown;
                    bool rowComplete = false;
                    bool rowSubmitted = false;
                    foreach (string band in bands)
                    {
                        Color backColor = Color.White;
                        Color foreColor = Color.Black;
                        string cellValue = string.Empty;
                        // Every band column is checked, but only bands the statistic marks as
                        // worked get text, colour and a Band tag. The others keep empty values,
                        // which the click handler ignores.
                        Band theBand = stats.TheBands.GetBand(band);

                        if (theBand.Worked)
                        {
                            worked = true;

                            // count is false because the switch below classes the row from the
                            // returned text. The mixed status is passed, so a band worked in any
                            // mode can show a status.
                            this.LoadBandGridViewCell(theBand.WorkedStatus.Mixed.QslAndLotwRcvdStatus, theQsoList, arrlQsoList, false, stats.Key, band, doNotConsiderSubmittedAsComplete, rowIndex, out foreColor, out backColor, out cellValue, out rowQSO);

                            this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Value = cellValue;
                            this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Style.BackColor = backColor;
                            this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Style.ForeColor = foreColor;
                            // The Band tag lets a click on this cell open the QSO list for this
                            // state and band.
                            this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Tag = theBand;

                            // Fills the row's Call, LogInfo, Arrl Ack and QslStatus cells from the
                            // first band that returned a QSO.
                            this.LoadQsoDetail(rowIndex, rowQSO, cellValue);

                            // Priority for a state row: any "Complete" band makes the state
                            // complete. Failing that, any "Submitted" band makes it submitted.
                            // Failing that, the row falls to the lowest received status among its
                            // bands.
                            switch (cellValue)
                            {
                                // Example: with 20m "Submitted" and 40m "Complete" the row counts
                                // as complete. With 20m "Submitted" and 40m "R" it counts as
                                // submitted, and the "R" matters only when no band is complete or
                                // submitted.
                                case "Complete":
                                    rowComplete = true;
                                    break;
                                case "Submitted":
                                    rowSubmitted = true;
                                    break;
                                default:
                                    // An empty cell or an unmatched text stays Unknown, so it
                                    // never lowers the row status.
                                    ReceivedStatusEnum subStatus = ReceivedStatusEnum.Unknown;
                                    switch (cellValue)
                                    {
                                        case "R":
                                            subStatus = ReceivedStatusEnum.Complete;
                                            break;
                                        case "Eqsl":
                                            subStatus = ReceivedStatusEnum.Eqsl;
                                            break;
                                        case "Rejected":
                                            subStatus = ReceivedStatusEnum.Invalid;
                                            break;
                                        case "NS":
                                            subStatus = ReceivedStatusEnum.NotSent;
                                            break;
                                    }

                                    // ReceivedStatusEnum values are compared by their order, so
                                    // the row keeps the lowest status found across its bands. The
                                    // start value Unknown only survives when no band maps to a
                                    // lower value. Reordering the enum changes which counter a
                                    // state falls into.
                                    if (subStatus < rowReceivedStatus)
                                        rowReceivedStatus = subStatus;
                                    break;
                            }
                        }

                    }
                    // Empty-key states are drawn, but they are left out of every counter, as they
                    // are left out of maxNumber.
                    if (stats.Key != string.Empty)
                    {
                        // Worked counts once per state, however many bands were worked.
                        if (worked)
                            this.workedDxcc++;

                        if (rowComplete)
                        {
                            this.completeDxcc++;
                        }
                        else if (rowSubmitted)
                        {
                            this.submittedDxcc++;
                        }
                        else
                        {
                            // A row whose status stayed Unknown matches no case. It counts as
                            // worked but in none of the status labels, so those labels can add up
                            // to less than the worked count.
                            switch (rowReceivedStatus)
                            {
                                case ReceivedStatusEnum.Complete:
                                    this.confirmedDxcc++;
                                    break;
                                case ReceivedStatusEnum.Eqsl:
                                    this.eqslDxcc++;
                                    break;
                                case ReceivedStatusEnum.Invalid:
                                    this.rejectedDxcc++;
                                    break;
                                case ReceivedStatusEnum.NotSent:
                                    this.notSentDxcc++;
                                    break;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                // Layout is resumed and the labels are written in finally, so they update even
                // after a failed load.
                this.SubmissionDataGridView.ResumeLayout();
                // Worked states over counted states. For example, 45 worked out of 50 keyed states
                // shows "45/50".
                this.QsoLabel.Text = this.workedDxcc.ToString() + @"/" + this.maxNumber.ToString();

                // The total turns red when more states were counted than the lookup file lists,
                // which means extra keys came from the logged QSOs.
                if (this.maxNumber > this.lookUpDictionary.Count)
                {
                    this.QsoLabel.ForeColor = Color.Red;
                }
                else
                    this.QsoLabel.ForeColor = SystemColors.ControlText;

                // Each status label shows its count over the worked states; 30 confirmed of 45
                // worked gives "30/45". ArrlAckernowledgedLabel shows the rejected count,
                // LoadedLabel the submitted count and EqslUploadedLabel the not-sent count.
                this.ConfirmedLabel.Text = this.confirmedDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.EqslLabel.Text = this.eqslDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.ArrlAckernowledgedLabel.Text = this.rejectedDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.LoadedLabel.Text = this.submittedDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.ACompleteLabel.Text = this.completeDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.EqslUploadedLabel.Text = this.notSentDxcc.ToString() + @"/" + this.workedDxcc.ToString();
            }
        }

        /// <summary>
        /// Same layout as LoadDataGrid, but a band counts only when it was worked in phone. The
        /// eQSL lookup list is narrowed to phone, and only the phone credit code counts as
        /// submitted or granted.
        /// </summary>
        private void LoadBandPhoneOnlyDataGrid()
        {
            try
            {
                this.maxNumber = 0;
                this.rejectedDxcc = 0;
                this.notSentDxcc = 0;
                this.eqslDxcc = 0;
                this.confirmedDxcc = 0;
                this.submittedDxcc = 0;
                this.completeDxcc = 0;
                this.workedDxcc = 0;

                List<string> bands = new List<string>();
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("160m"))
                    bands.Add("160m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("80m"))
                    bands.Add("80m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("40m"))
                    bands.Add("40m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("30m"))
                    bands.Add("30m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("20m"))
                    bands.Add("20m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("17m"))
                    bands.Add("17m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("15m"))
                    bands.Add("15m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("12m"))
                    bands.Add("12m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("10m"))
                    bands.Add("10m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("6m"))
                    bands.Add("6m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("20m CW"))
                    bands.Add("20m CW");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("40m CW"))
                    bands.Add("40m CW");

                // The grid layout matches the overall view, so every handler that reads columns by
                // name works here unchanged.
                this.SubmissionDataGridView.SuspendLayout();
                this.SubmissionDataGridView.Rows.Clear();
                this.SubmissionDataGridView.Columns.Clear();

                this.SubmissionDataGridView.Columns.Add("State", "State");
                this.SubmissionDataGridView.Columns.Add("Description", "Description");

                foreach (string band in bands)
                {
                    this.SubmissionDataGridView.Columns.Add(band, band);
                    this.SubmissionDataGridView.Columns[band].Width = 35;
                    this.SubmissionDataGridView.Columns[band].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                }

                this.SubmissionDataGridView.Columns.Add("Call", "Call");
                this.SubmissionDataGridView.Columns.Add("LogInfo", "LogInfo");
                this.SubmissionDataGridView.Columns.Add("QslStatus", "QslStatus");

                DataGridViewCheckBoxColumn arrlAckColumn = new DataGridViewCheckBoxColumn();
                arrlAckColumn.HeaderText = "Arrl Ack";
                arrlAckColumn.Name = "Arrl Ack";
                arrlAckColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells;
                arrlAckColumn.FlatStyle = FlatStyle.Standard;
                arrlAckColumn.ThreeState = false;
                arrlAckColumn.CellTemplate = new DataGridViewCheckBoxCell();
                arrlAckColumn.TrueValue = true;
                arrlAckColumn.FalseValue = false;
                arrlAckColumn.Tag = null;
                arrlAckColumn.ReadOnly = false;
                this.SubmissionDataGridView.Columns.Add(arrlAckColumn);
                this.SubmissionDataGridView.AutoResizeRows();

                // qso list
                Log theQsoList = new Log();
                try
                {
                    QueryParameters param = this.currentAwardSearchParameters.AwardSearchParameters.Clone();
                    // This first query is not narrowed to phone. The statistics hold every mode,
                    // and LoadBandGridViewCell searches all modes for credits. The phone limit
                    // comes from WorkedPhone and the phone worked status further down.
                    theQsoList = DatabaseManagement.CurrentDatabase.GetLog(param);

                    this.stateStatistics = new AwardStatistics(this.lookUpDictionary);

                    foreach (QSO qso in theQsoList)
                    {
                        this.stateStatistics.AddKeyBand(qso.Band, qso.Mode, qso.QslRcvd, qso.EqslQslRcvd, qso.LotwQslRcvd, qso.QslSent, qso.EqslQslSent, qso.LotwQslSent, qso.State, qso.GetSubmissionStatus(SubmissionTypeEnum.CQWAS), this.lookUpDictionary);
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write("CQ Arrl Award Query", ex);
                }

                Log arrlQsoList = new Log();
                try
                {
                    QueryParameters param = this.currentAwardSearchParameters.AwardSearchParameters.Clone();
                    // Only the eQSL lookup list is narrowed to phone, by AddPhoneSearch after the
                    // QSL_RCVD parameter.
                    param.Add(new QueryParameter("QSL_RCVD = o.cc(-553675202)o.cc(-553675202)R"));
                    param.AddPhoneSearch();
                    param.ArrlSubmitted();
                    arrlQsoList = DatabaseManagement.CurrentDatabase.GetLog(param);

                }
                catch (Exception ex)
                {
                    LogWriter.Write("CQ Arrl Phone Award Query", ex);
                }

                List<string> doNotConsiderSubmittedAsComplete = new List<string>();
                // Only the phone credit code counts here. A QSO that holds just the overall CQWAS
                // credit shows its phone received status instead of "Complete".
                doNotConsiderSubmittedAsComplete.Add("CQWAS-Ph");
                foreach (AwardStatistic stats in this.stateStatistics)
                {
                    // maxNumber counts every keyed state, including states the filter below hides.
                    if (stats.Key != string.Empty)
                        this.maxNumber++;
                    // The filter uses the phone worked flag, so states worked only in other modes
                    // are hidden when the filter is on.
                    if (this.ShowCheckBox.Checked && !stats.WorkedStatus.Phone.Worked)
                        continue;

                    bool worked = false;
                    int rowIndex = this.SubmissionDataGridView.Rows.Add();
                    this.SubmissionDataGridView.Rows[rowIndex].Tag = stats;
                    this.SubmissionDataGridView.Rows[rowIndex].Cells["State"].Value = stats.Key.ToUpper().Trim();
                    this.SubmissionDataGridView.Rows[rowIndex].Cells["Description"].Value = stats.Description;
                    if (!this.lookUpDictionary.ContainsValue(stats.Description))
                    {
                        this.SubmissionDataGridView.Rows[rowIndex].Cells["Description"].Style.BackColor = Color.Red;
                        this.SubmissionDataGridView.Rows[rowIndex].Cells["Description"].Style.ForeColor = Color.White;
                    }
                    QSO rowQSO = null;
                    ReceivedStatusEnum rowReceivedStatus = ReceivedStatusEnum.Unknown;
                    bool rowComplete = false;
                    bool rowSubmitted = false;
                    foreach (string band in bands)
                    {
                        Color backColor = Color.White;
                        Color foreColor = Color.Black;
                        string cellValue = string.Empty;
                        Band theBand = stats.TheBands.GetBand(band);

                        // A band cell is filled only when the band's modes include phone. A band
                        // worked only in CW stays empty here, even when its mixed status is
                        // confirmed.
                        if (theBand.TheModes.WorkedPhone())
                        {
                            worked = true;

                            // The phone received status decides the cell when no QSO of this state
                            // and band carries the phone credit code.
                            this.LoadBandGridViewCell(theBand.WorkedStatus.Phone.QslAndLotwRcvdStatus, theQsoList, arrlQsoList, false, stats.Key, band, doNotConsiderSubmittedAsComplete, rowIndex, out foreColor, out backColor, out cellValue, out rowQSO);

                            this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Value = cellValue;
                            this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Style.BackColor = backColor;
                            this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Style.ForeColor = foreColor;
                            this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Tag = theBand;

                            this.LoadQsoDetail(rowIndex, rowQSO, cellValue);

                            switch (cellValue)
                            {
                                case "Complete":
                                    rowComplete = true;
                                    break;
                                case "Submitted":
                                    rowSubmitted = true;
                                    break;
                                default:
                                    ReceivedStatusEnum subStatus = ReceivedStatusEnum.Unknown;
                                    switch (cellValue)
                                    {
                                        case "R":
                                            subStatus = ReceivedStatusEnum.Complete;
                                            break;
                                        case "Eqsl":
                                            subStatus = ReceivedStatusEnum.Eqsl;
                                            break;
                                        case "Rejected":
                                            subStatus = ReceivedStatusEnum.Invalid;
                                            break;
                                        case "NS":
                                            subStatus = ReceivedStatusEnum.NotSent;
                                            break;
                                    }

                                    if (subStatus < rowReceivedStatus)
                                        rowReceivedStatus = subStatus;
                                    break;
                            }
                        }

                    }
                    // Classing and counting follow LoadDataGrid. Here worked means at least one
                    // band worked in phone.
                    if (stats.Key != string.Empty)
                    {
                        if (worked)
                            this.workedDxcc++;

                        if (rowComplete)
                        {
                            this.completeDxcc++;
                        }
                        else if (rowSubmitted)
                        {
                            this.submittedDxcc++;

                        }
                        else
                        {
                            switch (rowReceivedStatus)
                            {
                                case ReceivedStatusEnum.Complete:
                                    this.confirmedDxcc++;
                                    break;
                                case ReceivedStatusEnum.Eqsl:
                                    this.eqslDxcc++;
                                    break;
                                case ReceivedStatusEnum.Invalid:
                                    this.rejectedDxcc++;
                                    break;
                                case ReceivedStatusEnum.NotSent:
                                    this.notSentDxcc++;
                                    break;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                // Labels are written as in LoadDataGrid. The red limit is the plain number of
                // lookup states.
                this.SubmissionDataGridView.ResumeLayout();
                this.QsoLabel.Text = this.workedDxcc.ToString() + @"/" + this.maxNumber.ToString();

                if (this.maxNumber > this.lookUpDictionary.Count)
                {
                    this.QsoLabel.ForeColor = Color.Red;
                }
                else
                    this.QsoLabel.ForeColor = SystemColors.ControlText;

                this.ConfirmedLabel.Text = this.confirmedDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.EqslLabel.Text = this.eqslDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.ArrlAckernowledgedLabel.Text = this.rejectedDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.LoadedLabel.Text = this.submittedDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.ACompleteLabel.Text = this.completeDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.EqslUploadedLabel.Text = this.notSentDxcc.ToString() + @"/" + this.workedDxcc.ToString();
            }
        }

        /// <summary>
        /// Same as the phone loader, but for CW and the CW credit code.
        /// </summary>
        private void LoadBandCwOnlyDataGrid()
        {
            try
            {
                this.maxNumber = 0;
                this.rejectedDxcc = 0;
                this.notSentDxcc = 0;
                this.eqslDxcc = 0;
                this.confirmedDxcc = 0;
                this.submittedDxcc = 0;
                this.completeDxcc = 0;
                this.workedDxcc = 0;

                List<string> bands = new List<string>();
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("160m"))
                    bands.Add("160m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("80m"))
                    bands.Add("80m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("40m"))
                    bands.Add("40m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("30m"))
                    bands.Add("30m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("20m"))
                    bands.Add("20m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("17m"))
                    bands.Add("17m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("15m"))
                    bands.Add("15m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("12m"))
                    bands.Add("12m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("10m"))
                    bands.Add("10m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("6m"))
                    bands.Add("6m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("20m CW"))
                    bands.Add("20m CW");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("40m CW"))
                    bands.Add("40m CW");

                this.SubmissionDataGridView.SuspendLayout();
                this.SubmissionDataGridView.Rows.Clear();
                this.SubmissionDataGridView.Columns.Clear();

                this.SubmissionDataGridView.Columns.Add("State", "State");
                this.SubmissionDataGridView.Columns.Add("Description", "Description");

                foreach (string band in bands)
                {
                    this.SubmissionDataGridView.Columns.Add(band, band);
                    this.SubmissionDataGridView.Columns[band].Width = 35;
                    this.SubmissionDataGridView.Columns[band].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                }

                this.SubmissionDataGridView.Columns.Add("Call", "Call");
                this.SubmissionDataGridView.Columns.Add("LogInfo", "LogInfo");
                this.SubmissionDataGridView.Columns.Add("QslStatus", "QslStatus");

                DataGridViewCheckBoxColumn arrlAckColumn = new DataGridViewCheckBoxColumn();
                arrlAckColumn.HeaderText = "Arrl Ack";
                arrlAckColumn.Name = "Arrl Ack";
                arrlAckColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells;
                arrlAckColumn.FlatStyle = FlatStyle.Standard;
                arrlAckColumn.ThreeState = false;
                arrlAckColumn.CellTemplate = new DataGridViewCheckBoxCell();
                arrlAckColumn.TrueValue = true;
                arrlAckColumn.FalseValue = false;
                arrlAckColumn.Tag = null;
                arrlAckColumn.ReadOnly = false;
                this.SubmissionDataGridView.Columns.Add(arrlAckColumn);
                this.SubmissionDataGridView.AutoResizeRows();

                // qso list
                Log theQsoList = new Log();
                try
                {
                    // As in the phone loader, the first query covers all modes. The CW limit comes
                    // from WorkedCW and the CW worked status below.
                    QueryParameters param = this.currentAwardSearchParameters.AwardSearchParameters.Clone();
                    theQsoList = DatabaseManagement.CurrentDatabase.GetLog(param);

                    this.stateStatistics = new AwardStatistics(this.lookUpDictionary);

                    foreach (QSO qso in theQsoList)
                    {
                        this.stateStatistics.AddKeyBand(qso.Band, qso.Mode, qso.QslRcvd, qso.EqslQslRcvd, qso.LotwQslRcvd, qso.QslSent, qso.EqslQslSent, qso.LotwQslSent, qso.State, qso.GetSubmissionStatus(SubmissionTypeEnum.CQWAS), this.lookUpDictionary);
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write("CQ Arrl Award Query", ex);
                }

                Log arrlQsoList = new Log();
                try
                {
                    QueryParameters param = this.currentAwardSearchParameters.AwardSearchParameters.Clone();
                    // The eQSL lookup list is narrowed to CW after the QSL_RCVD parameter is
                    // added.
                    param.Add(new QueryParameter("QSL_RCVD = o.cc(-553675202)o.cc(-553675202)R"));
                    param.AddCWSearch();
                    param.ArrlSubmitted();
                    arrlQsoList = DatabaseManagement.CurrentDatabase.GetLog(param);
                }
                catch (Exception ex)
                {
                    LogWriter.Write("CQ Arrl Mode Award Query", ex);
                }

                List<string> doNotConsiderSubmittedAsComplete = new List<string>();
                // Only the CW credit code makes a cell complete or submitted in this view.
                doNotConsiderSubmittedAsComplete.Add("CQWAS-Cw");
                foreach (AwardStatistic stats in this.stateStatistics)
                {
                    if (stats.Key != string.Empty)
                        this.maxNumber++;
                    // The filter checks the CW worked flag, so states worked only in phone or
                    // digital are hidden while it is on.
                    if (this.ShowCheckBox.Checked && !stats.WorkedStatus.Cw.Worked)
                        continue;

                    int rowIndex = this.SubmissionDataGridView.Rows.Add();
                    bool worked = false;
                    this.SubmissionDataGridView.Rows[rowIndex].Tag = stats;
                    this.SubmissionDataGridView.Rows[rowIndex].Cells["State"].Value = stats.Key.ToUpper().Trim();
                    this.SubmissionDataGridView.Rows[rowIndex].Cells["Description"].Value = stats.Description;
                    if (!this.lookUpDictionary.ContainsValue(stats.Description))
                    {
                        this.SubmissionDataGridView.Rows[rowIndex].Cells["Description"].Style.BackColor = Color.Red;
                        this.SubmissionDataGridView.Rows[rowIndex].Cells["Description"].Style.ForeColor = Color.White;
                    }
                    QSO rowQSO = null;
                    ReceivedStatusEnum rowReceivedStatus = ReceivedStatusEnum.Unknown;
                    bool rowComplete = false;
                    bool rowSubmitted = false;
                    foreach (string band in bands)
                    {
                        Color backColor = Color.White;
                        Color foreColor = Color.Black;
                        string cellValue = string.Empty;
                        Band theBand = stats.TheBands.GetBand(band);

                        // Only bands with a CW contact get a cell; other worked bands stay empty.
                        if (theBand.TheModes.WorkedCW())
                        {
                            worked = true;

                            // The CW received status is passed with count false, because the
                            // switch below counts the row.
                            this.LoadBandGridViewCell(theBand.WorkedStatus.Cw.QslAndLotwRcvdStatus, theQsoList, arrlQsoList, false, stats.Key, band, doNotConsiderSubmittedAsComplete, rowIndex, out foreColor, out backColor, out cellValue, out rowQSO);

                            this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Value = cellValue;
                            this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Style.BackColor = backColor;
                            this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Style.ForeColor = foreColor;
                            this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Tag = theBand;

                            this.LoadQsoDetail(rowIndex, rowQSO, cellValue);

                            switch (cellValue)
                            {
                                case "Complete":
                                    rowComplete = true;
                                    break;
                                case "Submitted":
                                    rowSubmitted = true;
                                    break;
                                default:
                                    ReceivedStatusEnum subStatus = ReceivedStatusEnum.Unknown;
                                    switch (cellValue)
                                    {
                                        case "R":
                                            subStatus = ReceivedStatusEnum.Complete;
                                            break;
                                        case "Eqsl":
                                            subStatus = ReceivedStatusEnum.Eqsl;
                                            break;
                                        case "Rejected":
                                            subStatus = ReceivedStatusEnum.Invalid;
                                            break;
                                        case "NS":
                                            subStatus = ReceivedStatusEnum.NotSent;
                                            break;
                                    }

                                    if (subStatus < rowReceivedStatus)
                                        rowReceivedStatus = subStatus;
                                    break;
                            }
                        }
                    }
                    if (stats.Key != string.Empty)
                    {
                        if (worked)
                            this.workedDxcc++;

                        if (rowComplete)
                        {
                            this.completeDxcc++;
                        }
                        else if (rowSubmitted)
                        {
                            this.submittedDxcc++;
                        }
                        else
                        {
                            switch (rowReceivedStatus)
                            {
                                case ReceivedStatusEnum.Complete:
                                    this.confirmedDxcc++;
                                    break;
                                case ReceivedStatusEnum.Eqsl:
                                    this.eqslDxcc++;
                                    break;
                                case ReceivedStatusEnum.Invalid:
                                    this.rejectedDxcc++;
                                    break;
                                case ReceivedStatusEnum.NotSent:
                                    this.notSentDxcc++;
                                    break;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                this.SubmissionDataGridView.ResumeLayout();
                this.QsoLabel.Text = this.workedDxcc.ToString() + @"/" + this.maxNumber.ToString();

                if (this.maxNumber > this.lookUpDictionary.Count)
                {
                    this.QsoLabel.ForeColor = Color.Red;
                }
                else
                    this.QsoLabel.ForeColor = SystemColors.ControlText;

                this.ConfirmedLabel.Text = this.confirmedDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.EqslLabel.Text = this.eqslDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.ArrlAckernowledgedLabel.Text = this.rejectedDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.LoadedLabel.Text = this.submittedDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.ACompleteLabel.Text = this.completeDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.EqslUploadedLabel.Text = this.notSentDxcc.ToString() + @"/" + this.workedDxcc.ToString();
            }
        }

        /// <summary>
        /// Same as the phone loader, but for digital modes. Both queries are narrowed to digital,
        /// so the statistics hold digital QSOs only.
        /// </summary>
        private void LoadDigitalOnlyDataGrid()
        {
            try
            {
                this.maxNumber = 0;
                this.rejectedDxcc = 0;
                this.notSentDxcc = 0;
                this.eqslDxcc = 0;
                this.confirmedDxcc = 0;
                this.submittedDxcc = 0;
                this.completeDxcc = 0;
                this.workedDxcc = 0;

                List<string> bands = new List<string>();
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("160m"))
                    bands.Add("160m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("80m"))
                    bands.Add("80m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("40m"))
                    bands.Add("40m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("30m"))
                    bands.Add("30m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("20m"))
                    bands.Add("20m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("17m"))
                    bands.Add("17m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("15m"))
                    bands.Add("15m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("12m"))
                    bands.Add("12m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("10m"))
                    bands.Add("10m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("6m"))
                    bands.Add("6m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("20m CW"))
                    bands.Add("20m CW");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("40m CW"))
                    bands.Add("40m CW");

                this.SubmissionDataGridView.SuspendLayout();
                this.SubmissionDataGridView.Rows.Clear();
                this.SubmissionDataGridView.Columns.Clear();

                this.SubmissionDataGridView.Columns.Add("State", "State");
                this.SubmissionDataGridView.Columns.Add("Description", "Description");

                foreach (string band in bands)
                {
                    this.SubmissionDataGridView.Columns.Add(band, band);
                    this.SubmissionDataGridView.Columns[band].Width = 35;
                    this.SubmissionDataGridView.Columns[band].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                }

                this.SubmissionDataGridView.Columns.Add("Call", "Call");
                this.SubmissionDataGridView.Columns.Add("LogInfo", "LogInfo");
                this.SubmissionDataGridView.Columns.Add("QslStatus", "QslStatus");

                DataGridViewCheckBoxColumn arrlAckColumn = new DataGridViewCheckBoxColumn();
                arrlAckColumn.HeaderText = "Arrl Ack";
                arrlAckColumn.Name = "Arrl Ack";
                arrlAckColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells;
                arrlAckColumn.FlatStyle = FlatStyle.Standard;
                arrlAckColumn.ThreeState = false;
                arrlAckColumn.CellTemplate = new DataGridViewCheckBoxCell();
                arrlAckColumn.TrueValue = true;
                arrlAckColumn.FalseValue = false;
                arrlAckColumn.Tag = null;
                arrlAckColumn.ReadOnly = false;
                this.SubmissionDataGridView.Columns.Add(arrlAckColumn);
                this.SubmissionDataGridView.AutoResizeRows();

                // qso list
                Log theQsoList = new Log();
                try
                {
                    QueryParameters param = this.currentAwardSearchParameters.AwardSearchParameters.Clone();
                    // Unlike the phone and CW loaders, the first query is narrowed to digital
                    // using the configured mode list. The statistics and the credit search in
                    // LoadBandGridViewCell therefore see digital QSOs only.
                    param.AddDigitalSearch(LogOM.Storage.Storage.TheModeList);
                    theQsoList = DatabaseManagement.CurrentDatabase.GetLog(param);

                    this.stateStatistics = new AwardStatistics(this.lookUpDictionary);

                    foreach (QSO qso in theQsoList)
                    {
                        this.stateStatistics.AddKeyBand(qso.Band, qso.Mode, qso.QslRcvd, qso.EqslQslRcvd, qso.LotwQslRcvd, qso.QslSent, qso.EqslQslSent, qso.LotwQslSent, qso.State, qso.GetSubmissionStatus(SubmissionTypeEnum.CQWAS), this.lookUpDictionary);
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write("CQ Arrl Award Query", ex);
                }

                Log arrlQsoList = new Log();
                try
                {
                    QueryParameters param = this.currentAwardSearchParameters.AwardSearchParameters.Clone();
                    // The eQSL lookup list is narrowed to digital in the same way before the
                    // QSL_RCVD parameter is added.
                    param.AddDigitalSearch(LogOM.Storage.Storage.TheModeList);
                    param.Add(new QueryParameter("QSL_RCVD = o.cc(-553675202)o.cc(-553675202)R"));
                    param.ArrlSubmitted();
                    arrlQsoList = DatabaseManagement.CurrentDatabase.GetLog(param);
                }
                catch (Exception ex)
                {
                    LogWriter.Write("CQ Arrl Mode Award Query", ex);
                }

                List<string> doNotConsiderSubmittedAsComplete;
                foreach (AwardStatistic stats in this.stateStatistics)
                {
                    if (stats.Key != string.Empty)
                        this.maxNumber++;
                    // The filter checks the digital worked flag.
                    if (this.ShowCheckBox.Checked && !stats.WorkedStatus.Digital.Worked)
                        continue;

                    bool worked = false;

                    int rowIndex = this.SubmissionDataGridView.Rows.Add();
                    this.SubmissionDataGridView.Rows[rowIndex].Tag = stats;
                    this.SubmissionDataGridView.Rows[rowIndex].Cells["State"].Value = stats.Key.ToUpper().Trim();
                    this.SubmissionDataGridView.Rows[rowIndex].Cells["Description"].Value = stats.Description;
                    if (!this.lookUpDictionary.ContainsValue(stats.Description))
                    {
                        this.SubmissionDataGridView.Rows[rowIndex].Cells["Description"].Style.BackColor = Color.Red;
                        this.SubmissionDataGridView.Rows[rowIndex].Cells["Description"].Style.ForeColor = Color.White;
                    }
                    // The credit list is rebuilt for each row with the single digital code. Its
                    // contents are the same for every row.
                    doNotConsiderSubmittedAsComplete = new List<string>();
                    doNotConsiderSubmittedAsComplete.Add("CQWAS-Di");
                    QSO rowQSO = null;
                    ReceivedStatusEnum rowReceivedStatus = ReceivedStatusEnum.Unknown;
                    bool rowComplete = false;
                    bool rowSubmitted = false;
                    foreach (string band in bands)
                    {
                        Color backColor = Color.White;
                        Color foreColor = Color.Black;
                        string cellValue = string.Empty;
                        Band theBand = stats.TheBands.GetBand(band);

                        // Only bands with a digital contact get a cell.
                        if (theBand.TheModes.WorkedDigital())
                        {
                            worked = true;

                            this.LoadBandGridViewCell(theBand.WorkedStatus.Digital.QslAndLotwRcvdStatus, theQsoList, arrlQsoList, false, stats.Key, band, doNotConsiderSubmittedAsComplete, rowIndex, out foreColor, out backColor, out cellValue, out rowQSO);

                            this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Value = cellValue;
                            this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Style.BackColor = backColor;
                            this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Style.ForeColor = foreColor;
                            this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Tag = theBand;

                            this.LoadQsoDetail(rowIndex, rowQSO, cellValue);

                            switch (cellValue)
                            {
                                case "Complete":
                                    rowComplete = true;
                                    break;
                                case "Submitted":
                                    rowSubmitted = true;
                                    break;
                                default:
                                    ReceivedStatusEnum subStatus = ReceivedStatusEnum.Unknown;
                                    switch (cellValue)
                                    {
                                        case "R":
                                            subStatus = ReceivedStatusEnum.Complete;
                                            break;
                                        case "Eqsl":
                                            subStatus = ReceivedStatusEnum.Eqsl;
                                            break;
                                        case "Rejected":
                                            subStatus = ReceivedStatusEnum.Invalid;
                                            break;
                                        case "NS":
                                            subStatus = ReceivedStatusEnum.NotSent;
                                            break;
                                    }

                                    if (subStatus < rowReceivedStatus)
                                        rowReceivedStatus = subStatus;
                                    break;
                            }
                        }
                    }
                    if (stats.Key != string.Empty)
                    {
                        if (worked)
                            this.workedDxcc++;

                        if (rowComplete)
                        {
                            this.completeDxcc++;
                        }
                        else if (rowSubmitted)
                        {
                            this.submittedDxcc++;
                        }
                        else
                        {
                            switch (rowReceivedStatus)
                            {
                                case ReceivedStatusEnum.Complete:
                                    this.confirmedDxcc++;
                                    break;
                                case ReceivedStatusEnum.Eqsl:
                                    this.eqslDxcc++;
                                    break;
                                case ReceivedStatusEnum.Invalid:
                                    this.rejectedDxcc++;
                                    break;
                                case ReceivedStatusEnum.NotSent:
                                    this.notSentDxcc++;
                                    break;
                            }
                        }

                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                this.SubmissionDataGridView.ResumeLayout();
                this.QsoLabel.Text = this.workedDxcc.ToString() + @"/" + this.maxNumber.ToString();

                if (this.maxNumber > this.lookUpDictionary.Count)
                {
                    this.QsoLabel.ForeColor = Color.Red;
                }
                else
                    this.QsoLabel.ForeColor = SystemColors.ControlText;

                this.ConfirmedLabel.Text = this.confirmedDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.EqslLabel.Text = this.eqslDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.ArrlAckernowledgedLabel.Text = this.rejectedDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.LoadedLabel.Text = this.submittedDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.ACompleteLabel.Text = this.completeDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.EqslUploadedLabel.Text = this.notSentDxcc.ToString() + @"/" + this.workedDxcc.ToString();
            }

        }

        /// <summary>
        /// Multi-band view. Unlike the other loaders, this one counts every worked state/band pair,
        /// not every state. The label totals are therefore pair counts.
        /// </summary>
        private void LoadMixedDataGrid()
        {
            // bands is declared outside the try because the finally block needs its count for the
            // red limit.
            List<string> bands = new List<string>();

            try
            {
                this.maxNumber = 0;
                this.rejectedDxcc = 0;
                this.notSentDxcc = 0;
                this.eqslDxcc = 0;
                this.confirmedDxcc = 0;
                this.submittedDxcc = 0;
                this.completeDxcc = 0;
                this.workedDxcc = 0;
                // This view also resets the row and total band tallies behind the Total column and
                // the total label.
                this.rowCompleteBands = 0;
                this.totalCompleteBands = 0;
                this.rowOtherBands = 0;
                this.totalOtherBands = 0;


                // Only the ten plain bands can be columns here. The CW-only band names checked by
                // the other loaders are not checked.
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("160m"))
                    bands.Add("160m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("80m"))
                    bands.Add("80m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("40m"))
                    bands.Add("40m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("30m"))
                    bands.Add("30m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("20m"))
                    bands.Add("20m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("17m"))
                    bands.Add("17m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("15m"))
                    bands.Add("15m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("12m"))
                    bands.Add("12m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("10m"))
                    bands.Add("10m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("6m"))
                    bands.Add("6m");


                this.SubmissionDataGridView.SuspendLayout();
                this.SubmissionDataGridView.Rows.Clear();
                this.SubmissionDataGridView.Columns.Clear();

                this.SubmissionDataGridView.Columns.Add("State", "State");
                this.SubmissionDataGridView.Columns.Add("Description", "Description");

                foreach (string band in bands)
                {
                    this.SubmissionDataGridView.Columns.Add(band, band);
                    this.SubmissionDataGridView.Columns[band].Width = 35;
                    this.SubmissionDataGridView.Columns[band].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                }

                this.SubmissionDataGridView.Columns.Add("Call", "Call");
                this.SubmissionDataGridView.Columns.Add("LogInfo", "LogInfo");
                this.SubmissionDataGridView.Columns.Add("QslStatus", "QslStatus");

                DataGridViewCheckBoxColumn arrlAckColumn = new DataGridViewCheckBoxColumn();
                arrlAckColumn.HeaderText = "Arrl Ack";
                arrlAckColumn.Name = "Arrl Ack";
                arrlAckColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells;
                arrlAckColumn.FlatStyle = FlatStyle.Standard;
                arrlAckColumn.ThreeState = false;
                arrlAckColumn.CellTemplate = new DataGridViewCheckBoxCell();
                arrlAckColumn.TrueValue = true;
                arrlAckColumn.FalseValue = false;
                arrlAckColumn.Tag = null;
                arrlAckColumn.ReadOnly = false;
                this.SubmissionDataGridView.Columns.Add(arrlAckColumn);

                // The Total column exists only in this view. Each shown row writes it once, after
                // its band loop.
                this.SubmissionDataGridView.Columns.Add("Total", "Total");
                this.SubmissionDataGridView.Columns["Total"].Width = 60;

                this.SubmissionDataGridView.AutoResizeRows();

                // qso list
                Log theQsoList = new Log();
                try
                {
                    // Neither query here is narrowed by mode, so every QSO of the award is
                    // considered.
                    QueryParameters param = this.currentAwardSearchParameters.AwardSearchParameters.Clone();

                    theQsoList = DatabaseManagement.CurrentDatabase.GetLog(param);

                    this.stateStatistics = new AwardStatistics(this.lookUpDictionary);

                    foreach (QSO qso in theQsoList)
                    {
                        this.stateStatistics.AddKeyBand(qso.Band, qso.Mode, qso.QslRcvd, qso.EqslQslRcvd, qso.LotwQslRcvd, qso.QslSent, qso.EqslQslSent, qso.LotwQslSent, qso.State, qso.GetSubmissionStatus(SubmissionTypeEnum.CQWAS), this.lookUpDictionary);
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write("CQ Arrl Award Query", ex);
                }


                Log arrlQsoList = new Log();
                try
                {
                    QueryParameters param = this.currentAwardSearchParameters.AwardSearchParameters.Clone();
                    param.Add(new QueryParameter("QSL_RCVD = o.cc(-553675202)o.cc(-553675202)R"));
                    param.ArrlSubmitted();
                    arrlQsoList = DatabaseManagement.CurrentDatabase.GetLog(param);
                }
                catch (Exception ex)
                {
                    LogWriter.Write("CQ Arrl Mode Award Query", ex);
                }

                List<string> doNotConsiderSubmittedAsComplete = new List<string>();
                // Only the multi-band credit code counts as granted or submitted here.
                doNotConsiderSubmittedAsComplete.Add("CQWAS-All");
                foreach (AwardStatistic stats in this.stateStatistics)
                {

                    // A hidden row is skipped as a whole, including its share of maxNumber. The
                    // per-state loaders count hidden states too.
                    if (!this.ShowCheckBox.Checked || stats.WorkedStatus.Worked)
                    {
                        int rowIndex = this.SubmissionDataGridView.Rows.Add();
                        this.SubmissionDataGridView.Rows[rowIndex].Tag = stats;
                        this.SubmissionDataGridView.Rows[rowIndex].Cells["State"].Value = stats.Key.ToUpper().Trim();
                        this.SubmissionDataGridView.Rows[rowIndex].Cells["Description"].Value = stats.Description;
                        if (!this.lookUpDictionary.ContainsValue(stats.Description))
                        {
                            this.SubmissionDataGridView.Rows[rowIndex].Cells["Description"].Style.BackColor = Color.Red;
                            this.SubmissionDataGridView.Rows[rowIndex].Cells["Description"].Style.ForeColor = Color.White;
                        }

                        // rowQSO is reused across bands. Only the first band that yields a QSO
                        // fills the row detail.
                        QSO rowQSO = null;
                        // The per-row band tallies are reset for each state. They feed only that
                        // row's Total cell.
                        this.rowCompleteBands = 0;
                        this.rowOtherBands = 0;
                        foreach (string band in bands)
                        {
                            // maxNumber grows once per band for each shown row. With 50 rows and
                            // 10 bands it reaches 500. States hidden by the worked-only filter are
                            // not counted here.
                            if (stats.Key != string.Empty)
                                this.maxNumber++;

                            Color backColor = Color.White;
                            Color foreColor = Color.Black;
                            string cellValue = string.Empty;
                            // theState holds the Band for this column, not a state.
                            Band theState = stats.TheBands.GetBand(band);

                            if (theState.Worked)
                            {
                                // workedDxcc counts every worked cell with no key check. Empty-key
                                // states add to it but not to maxNumber.
                                this.workedDxcc++;
                                this.LoadBandGridViewCell(theState.WorkedStatus.Mixed.QslAndLotwRcvdStatus, theQsoList, arrlQsoList, false, stats.Key, band, doNotConsiderSubmittedAsComplete, rowIndex, out foreColor, out backColor, out cellValue, out rowQSO);
                                this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Value = cellValue;
                                this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Style.BackColor = backColor;
                                this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Style.ForeColor = foreColor;
                                this.SubmissionDataGridView.Rows[rowIndex].Cells[band].Tag = theState;

                                this.LoadQsoDetail(rowIndex, rowQSO, cellValue);

                                // Each status text adds to exactly one of the six counters, and to
                                // either the complete tally or the other tally. An empty cell adds
                                // to none of them, so the Total cell and the total label count
                                // cells that show a status, not every worked band.
                                switch (cellValue)
                                {
                                    case "Complete":
                                        this.rowCompleteBands++;
                                        this.totalCompleteBands++;
                                        this.completeDxcc++;
                                        break;
                                    case "Submitted":
                                        this.rowOtherBands++;
                                        this.totalOtherBands++;
                                        this.submittedDxcc++;
                                        break;
                                    case "R":
                                        this.rowOtherBands++;
                                        this.totalOtherBands++;
                                        this.confirmedDxcc++;
                                        break;
                                    case "Eqsl":
                                        this.rowOtherBands++;
                                        this.totalOtherBands++;
                                        this.eqslDxcc++;
                                        break;
                                    case "Rejected":
                                        this.rowOtherBands++;
                                        this.totalOtherBands++;
                                        this.rejectedDxcc++;
                                        break;
                                    case "NS":
                                        this.rowOtherBands++;
                                        this.totalOtherBands++;
                                        this.notSentDxcc++;
                                        break;
                                }
                            }

                        }
                        // Total is complete bands over worked bands. For example, 3 complete out
                        // of 7 worked gives "3/7".
                        this.SubmissionDataGridView.Rows[rowIndex].Cells["Total"].Value = this.rowCompleteBands + @"/" + (this.rowCompleteBands + this.rowOtherBands);
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                this.SubmissionDataGridView.ResumeLayout();
                // Worked pairs over possible pairs. For example, 300 worked cells with 500
                // possible shows "300/500".
                this.QsoLabel.Text = this.workedDxcc.ToString() + @"/" + this.maxNumber.ToString();

                // The limit scales with the band count, because maxNumber here counts state/band
                // pairs.
                if (this.maxNumber > this.lookUpDictionary.Count * bands.Count)
                {
                    this.QsoLabel.ForeColor = Color.Red;
                }
                else
                    this.QsoLabel.ForeColor = SystemColors.ControlText;

                // Each status label here counts cells, over the number of worked cells.
                this.ConfirmedLabel.Text = this.confirmedDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.EqslLabel.Text = this.eqslDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.ArrlAckernowledgedLabel.Text = this.rejectedDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.LoadedLabel.Text = this.submittedDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.ACompleteLabel.Text = this.completeDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.EqslUploadedLabel.Text = this.notSentDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                // Shown as complete pairs / worked pairs / possible pairs. For example, 120
                // complete, 300 worked and 500 possible gives "120/300/500".
                this.WasTotalNumberOfSartsLabel.Text = this.totalCompleteBands + @"/" + (this.totalCompleteBands + this.totalOtherBands) + @"/" + this.maxNumber.ToString();
            }
        }

        /// <summary>
        /// Single-band view for any other ARRL award. The award's Band names the only band column.
        /// The toolbar mode picker narrows the QSO query and decides which worked status is shown.
        /// </summary>
        private void LoadAggMixedDataGrid()
        {
            try
            {
                this.maxNumber = 0;
                this.rejectedDxcc = 0;
                this.notSentDxcc = 0;
                this.eqslDxcc = 0;
                this.confirmedDxcc = 0;
                this.submittedDxcc = 0;
                this.completeDxcc = 0;
                this.workedDxcc = 0;

                this.SubmissionDataGridView.SuspendLayout();
                this.SubmissionDataGridView.Rows.Clear();
                this.SubmissionDataGridView.Columns.Clear();

                this.SubmissionDataGridView.Columns.Add("State", "State");
                this.SubmissionDataGridView.Columns.Add("Description", "Description");
                // The single band column is named by the award's Band text. The same text is the
                // GetBand key and the name used for every cell write in this view.
                this.SubmissionDataGridView.Columns.Add(this.currentAwardSearchParameters.Band, this.currentAwardSearchParameters.Band);
                this.SubmissionDataGridView.Columns[this.currentAwardSearchParameters.Band].Width = 35;
                this.SubmissionDataGridView.Columns[this.currentAwardSearchParameters.Band].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;

                this.SubmissionDataGridView.Columns.Add("Call", "Call");
                this.SubmissionDataGridView.Columns.Add("LogInfo", "LogInfo");
                this.SubmissionDataGridView.Columns.Add("QslStatus", "QslStatus");

                DataGridViewCheckBoxColumn arrlAckColumn = new DataGridViewCheckBoxColumn();
                arrlAckColumn.HeaderText = "Arrl Ack";
                arrlAckColumn.Name = "Arrl Ack";
                arrlAckColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells;
                arrlAckColumn.FlatStyle = FlatStyle.Standard;
                arrlAckColumn.ThreeState = false;
                arrlAckColumn.CellTemplate = new DataGridViewCheckBoxCell();
                arrlAckColumn.TrueValue = true;
                arrlAckColumn.FalseValue = false;
                arrlAckColumn.Tag = null;
                arrlAckColumn.ReadOnly = false;
                this.SubmissionDataGridView.Columns.Add(arrlAckColumn);

                this.SubmissionDataGridView.AutoResizeRows();

                // qso list
                Log theQsoList = new Log();
                try
                {
                    QueryParameters param = this.currentAwardSearchParameters.AwardSearchParameters.Clone();

                    // These texts must match the picker items loaded from resources. A text
                    // matching none of them leaves the query unfiltered by mode.
                    if (this.showBandToolStripComboBox.Text == "Cw")
                        param.AddCWSearch();
                    if (this.showBandToolStripComboBox.Text == "Phone")
                        param.AddPhoneSearch();
                    if (this.showBandToolStripComboBox.Text == "Digital")
                        param.AddDigitalSearch(LogOM.Storage.Storage.TheModeList);

                    // After the optional mode filter, this result feeds both the statistics and
                    // the credit search.
                    theQsoList = DatabaseManagement.CurrentDatabase.GetLog(param);

                    this.stateStatistics = new AwardStatistics(this.lookUpDictionary);

                    foreach (QSO qso in theQsoList)
                    {
                        this.stateStatistics.AddKeyBand(qso.Band, qso.Mode, qso.QslRcvd, qso.EqslQslRcvd, qso.LotwQslRcvd, qso.QslSent, qso.EqslQslSent, qso.LotwQslSent, qso.State, qso.GetSubmissionStatus(SubmissionTypeEnum.CQWAS), this.lookUpDictionary);
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write(ex);
                }


                Log arrlQsoList = new Log();
                try
                {
                    QueryParameters param = this.currentAwardSearchParameters.AwardSearchParameters.Clone();
                    // In this view the eQSL lookup list is never narrowed by mode.
                    param.Add(new QueryParameter("QSL_RCVD = o.cc(-553675202)o.cc(-553675202)R"));
                    param.ArrlSubmitted();
                    arrlQsoList = DatabaseManagement.CurrentDatabase.GetLog(param);
                }
                catch (Exception ex)
                {
                    LogWriter.Write("CQ Arrl Award Query", ex);
                }

                // In this view a credit under any of the four codes marks the cell complete or
                // submitted.
                List<string> doNotConsiderSubmittedAsComplete = new List<string>();
                doNotConsiderSubmittedAsComplete.Add("CQWAS");
                doNotConsiderSubmittedAsComplete.Add("CQWAS-Ph");
                doNotConsiderSubmittedAsComplete.Add("CQWAS-Cw");
                doNotConsiderSubmittedAsComplete.Add("CQWAS-Di");
                foreach (AwardStatistic stats in this.stateStatistics)
                {
                    // The award's band is fetched once per state. Its worked flags decide both the
                    // filters and which branch fills the cell.
                    Band theBand = stats.TheBands.GetBand(this.currentAwardSearchParameters.Band);
                    // maxNumber counts every keyed state before any filter is applied.
                    if (stats.Key != string.Empty)
                        this.maxNumber++;

                    if (this.showBandToolStripComboBox.Text == "Cw" && this.ShowCheckBox.Checked && !theBand.WorkedStatus.Cw.Worked)
                        continue;
                    if (this.showBandToolStripComboBox.Text == "Phone" && this.ShowCheckBox.Checked && !theBand.WorkedStatus.Phone.Worked)
                        continue;
                    if (this.showBandToolStripComboBox.Text == "Digital" && this.ShowCheckBox.Checked && !theBand.WorkedStatus.Digital.Worked)
                        continue;
                    // Any picker text not handled here never hides a row, and it also fills no
                    // band cell below.
                    if (this.showBandToolStripComboBox.Text == "Arrl Ackn" && this.ShowCheckBox.Checked && !theBand.Worked)
                        continue;

                    int rowIndex = this.SubmissionDataGridView.Rows.Add();
                    this.SubmissionDataGridView.Rows[rowIndex].Tag = stats;
                    this.SubmissionDataGridView.Rows[rowIndex].Cells["State"].Value = stats.Key.ToUpper().Trim();
                    this.SubmissionDataGridView.Rows[rowIndex].Cells["Description"].Value = stats.Description;
                    if (!this.lookUpDictionary.ContainsValue(stats.Description))
                    {
                        this.SubmissionDataGridView.Rows[rowIndex].Cells["Description"].Style.BackColor = Color.Red;
                        this.SubmissionDataGridView.Rows[rowIndex].Cells["Description"].Style.ForeColor = Color.White;
                    }

                    // The cell outputs start with defaults. A row that no branch below matches
                    // keeps an empty band cell.
                    Color backColor = Color.White;
                    Color foreColor = Color.Black;
                    string cellValue = string.Empty;
                    QSO rowQSO = null;
                    // Here LoadBandGridViewCell counts the status itself, since the count flag is
                    // true. Only workedDxcc is counted in this method.
                    if (this.showBandToolStripComboBox.Text == "Arrl Ackn" && theBand.Worked)
                    {
                        if (stats.Key != string.Empty)
                            this.workedDxcc++;

                        // With count true, LoadBandGridViewCell bumps the status counter itself.
                        // For "Arrl Ackn" the mixed status is used.
                        this.LoadBandGridViewCell(theBand.WorkedStatus.Mixed.QslAndLotwRcvdStatus, theQsoList, arrlQsoList, true, stats.Key, this.currentAwardSearchParameters.Band, doNotConsiderSubmittedAsComplete, rowIndex, out foreColor, out backColor, out cellValue, out rowQSO);
                        this.SubmissionDataGridView.Rows[rowIndex].Cells[this.currentAwardSearchParameters.Band].Value = cellValue;
                        this.SubmissionDataGridView.Rows[rowIndex].Cells[this.currentAwardSearchParameters.Band].Style.BackColor = backColor;
                        this.SubmissionDataGridView.Rows[rowIndex].Cells[this.currentAwardSearchParameters.Band].Style.ForeColor = foreColor;
                        this.SubmissionDataGridView.Rows[rowIndex].Cells[this.currentAwardSearchParameters.Band].Tag = theBand;

                        this.LoadQsoDetail(rowIndex, rowQSO, cellValue);
                    }
                    // At most one of the four branches runs for a row, because each tests a
                    // different picker text.
                    if (this.showBandToolStripComboBox.Text == "Cw" && theBand.WorkedStatus.Cw.Worked)
                    {
                        if (stats.Key != string.Empty)
                            this.workedDxcc++;

                        this.LoadBandGridViewCell(theBand.WorkedStatus.Cw.QslAndLotwRcvdStatus, theQsoList, arrlQsoList, true, stats.Key, this.currentAwardSearchParameters.Band, doNotConsiderSubmittedAsComplete, rowIndex, out foreColor, out backColor, out cellValue, out rowQSO);
                        this.SubmissionDataGridView.Rows[rowIndex].Cells[this.currentAwardSearchParameters.Band].Value = cellValue;
                        this.SubmissionDataGridView.Rows[rowIndex].Cells[this.currentAwardSearchParameters.Band].Style.BackColor = backColor;
                        this.SubmissionDataGridView.Rows[rowIndex].Cells[this.currentAwardSearchParameters.Band].Style.ForeColor = foreColor;
                        this.SubmissionDataGridView.Rows[rowIndex].Cells[this.currentAwardSearchParameters.Band].Tag = theBand;

                        this.LoadQsoDetail(rowIndex, rowQSO, cellValue);
                    }
                    if (this.showBandToolStripComboBox.Text == "Phone" && theBand.WorkedStatus.Phone.Worked)
                    {
                        if (stats.Key != string.Empty)
                            this.workedDxcc++;

                        this.LoadBandGridViewCell(theBand.WorkedStatus.Phone.QslAndLotwRcvdStatus, theQsoList, arrlQsoList, true, stats.Key, this.currentAwardSearchParameters.Band, doNotConsiderSubmittedAsComplete, rowIndex, out foreColor, out backColor, out cellValue, out rowQSO);
                        this.SubmissionDataGridView.Rows[rowIndex].Cells[this.currentAwardSearchParameters.Band].Value = cellValue;
                        this.SubmissionDataGridView.Rows[rowIndex].Cells[this.currentAwardSearchParameters.Band].Style.BackColor = backColor;
                        this.SubmissionDataGridView.Rows[rowIndex].Cells[this.currentAwardSearchParameters.Band].Style.ForeColor = foreColor;
                        this.SubmissionDataGridView.Rows[rowIndex].Cells[this.currentAwardSearchParameters.Band].Tag = theBand;

                        this.LoadQsoDetail(rowIndex, rowQSO, cellValue);
                    }
                    if (this.showBandToolStripComboBox.Text == "Digital" && theBand.WorkedStatus.Digital.Worked)
                    {
                        if (stats.Key != string.Empty)
                            this.workedDxcc++;

                        this.LoadBandGridViewCell(theBand.WorkedStatus.Digital.QslAndLotwRcvdStatus, theQsoList, arrlQsoList, true, stats.Key, this.currentAwardSearchParameters.Band, doNotConsiderSubmittedAsComplete, rowIndex, out foreColor, out backColor, out cellValue, out rowQSO);
                        this.SubmissionDataGridView.Rows[rowIndex].Cells[this.currentAwardSearchParameters.Band].Value = cellValue;
                        this.SubmissionDataGridView.Rows[rowIndex].Cells[this.currentAwardSearchParameters.Band].Style.BackColor = backColor;
                        this.SubmissionDataGridView.Rows[rowIndex].Cells[this.currentAwardSearchParameters.Band].Style.ForeColor = foreColor;
                        this.SubmissionDataGridView.Rows[rowIndex].Cells[this.currentAwardSearchParameters.Band].Tag = theBand;

                        this.LoadQsoDetail(rowIndex, rowQSO, cellValue);
                    }
                }


            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                this.SubmissionDataGridView.ResumeLayout();
                // The red limit here is the plain number of lookup states, as in the per-state
                // loaders.
                this.QsoLabel.Text = this.workedDxcc.ToString() + @"/" + this.maxNumber.ToString();

                if (this.maxNumber > this.lookUpDictionary.Count)
                {
                    this.QsoLabel.ForeColor = Color.Red;
                }
                else
                    this.QsoLabel.ForeColor = SystemColors.ControlText;

                this.ConfirmedLabel.Text = this.confirmedDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.EqslLabel.Text = this.eqslDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.ArrlAckernowledgedLabel.Text = this.rejectedDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.LoadedLabel.Text = this.submittedDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.ACompleteLabel.Text = this.completeDxcc.ToString() + @"/" + this.workedDxcc.ToString();
                this.EqslUploadedLabel.Text = this.notSentDxcc.ToString() + @"/" + this.workedDxcc.ToString();
            }
        }

        /// <summary>
        /// Works out how one state/band cell looks, checking in a fixed order. A granted credit
        /// comes first and shows "Complete". A submitted credit comes next and shows "Submitted".
        /// Only then does the received status decide the cell. Changing this order changes which
        /// label wins when one QSO has both a grant and a submission.
        /// </summary>
        private void LoadBandGridViewCell(ReceivedStatusEnum status, Log theQsoList, Log theArrlQsoList, bool count, string key, string band, List<string> doNotConsiderSubmittedAsComplete, int rowIndex, out Color foreColor, out Color backColor, out string cellValue, out QSO rowQSO)
        {
            // Every out value is set before the searches, so each early return hands back defined
            // colours, text and QSO.
            rowQSO = null;

            foreColor = Color.Black;
            backColor = Color.White;
            // Odd rows start from Gainsboro so that an empty cell keeps the grid's alternating row
            // shading.
            if (rowIndex % 2 != 0)
                backColor = Color.Gainsboro;
            cellValue = string.Empty;

            // The first QSO matching state, band and any credit code in the list ends the search.
            // With several matching QSOs, the one earliest in the log is the one shown in the row
            // detail.
            foreach (QSO qso in theQsoList)
            {
                // State is compared after trimming and upper-casing both sides, but band must
                // match exactly. A QSO with state " ny" matches key "NY", while band "20M" does
                // not match column "20m".
                if (qso.State.ToUpper().Trim() == key.ToUpper().Trim() && qso.Band == band)
                {
                    // For each matching QSO the codes are tried in list order. In the single-band
                    // view, any of the four codes counts.
                    foreach (string credit in doNotConsiderSubmittedAsComplete)
                    {
                        if (qso.GetCreditGranted(credit))
                        {
                            // Cyan replaces the grey start colour of odd rows.
                            backColor = Color.Cyan;
                            cellValue = "Complete";
                            // The count flag is true only for the single-band view. The per-band
                            // loaders do their own counting from the returned cell text, so
                            // passing true there would count each cell twice.
                            if (count)
                                this.completeDxcc++;
                            // Only a clone is handed to the row, so later edits made through the
                            // row's QSO do not touch the object in the loaded list.
                            rowQSO = (QSO)qso.Clone();
                            return;
                        }
                    }
                }
            }

            // This pass runs only when no QSO of the state and band carries a granted code
            // anywhere in the list. A submitted QSO early in the log plus a granted one later
            // still gives "Complete".
            foreach (QSO qso in theQsoList)
            {
                if (qso.State.ToUpper().Trim() == key.ToUpper().Trim() && qso.Band == band)
                {
                    foreach (string credit in doNotConsiderSubmittedAsComplete)
                    {
                        if (qso.GetCreditSubmitted(credit))
                        {
                            backColor = Color.DarkOrange;
                            cellValue = "Submitted";
                            if (count)
                                this.submittedDxcc++;
                            rowQSO = (QSO)qso.Clone();
                            return;
                        }
                    }
                }
            }
            // A failure while setting the cell style is swallowed. The cell keeps whatever colour
            // and text were assigned before the failure.
            try
            {
                // The statistic's received status matters only here. Only its eQSL case can return
                // a row QSO.
                switch (status)
                {
                    case ReceivedStatusEnum.Complete:
                        // A confirmed cell is lime with "R" and leaves rowQSO null, so it never
                        // fills the row's Call.
                        backColor = Color.Lime;
                        cellValue = "R";
                        if (count)
                            this.confirmedDxcc++;
                        break;
                    case ReceivedStatusEnum.Eqsl:
                        backColor = Color.Gold;
                        cellValue = "Eqsl";
                        if (count)
                            this.eqslDxcc++;

                        // For eQSL-only cells, the row detail comes from the second query's list.
                        // When several QSOs match, the last one wins because the loop does not
                        // stop.
                        foreach (QSO qso in theArrlQsoList)
                        {
                            if (qso.State.ToUpper().Trim() == key.ToUpper().Trim() && qso.Band == band)
                                rowQSO = (QSO)qso.Clone();
                        }

                        break;
                    case ReceivedStatusEnum.Invalid:
                        // Invalid shows as violet "Rejected". A click on such a cell opens the
                        // submission form.
                        backColor = Color.Violet;
                        foreColor = Color.Black;
                        cellValue = "Rejected";
                        if (count)
                            this.rejectedDxcc++;
                        break;
                    // Reset is shown the same way as not sent, as grey "NS" with white text.
                    case ReceivedStatusEnum.Reset:
                    case ReceivedStatusEnum.NotSent:
                        backColor = Color.Gray;
                        foreColor = Color.White;
                        cellValue = "NS";
                        if (count)
                            this.notSentDxcc++;
                        break;
                    // Any other status leaves the cell empty. The callers then skip every counter
                    // for it.
                    default:
                        cellValue = string.Empty;
                        break;
                }
            }
            catch
            { }
        }

        /// <summary>
        /// Only the first band that yields a QSO fills the row's Call, LogInfo and status cells,
        /// because later bands find Call already set.
        /// </summary>
        private void LoadQsoDetail(int rowIndex, QSO rowQSO, string cellValue)
        {
            // A null QSO changes nothing. "R", "Rejected" and "NS" cells always pass null, and
            // eQSL cells pass null when the second list has no match.
            if (rowQSO != null)
            {
                if (this.SubmissionDataGridView.Rows[rowIndex].Cells["Call"].Value == null)
                {
                    this.SubmissionDataGridView.Rows[rowIndex].Cells["Call"].Value = rowQSO.Call;
                    // The LogInfo Tag keeps the clone. Menu actions on the row later act on this
                    // clone and save it.
                    this.SubmissionDataGridView.Rows[rowIndex].Cells["LogInfo"].Value = rowQSO.ShortLogInformations();
                    this.SubmissionDataGridView.Rows[rowIndex].Cells["LogInfo"].Tag = rowQSO;

                    // The Arrl Ack box is ticked for LoTW received "R" or "Y". It is only ever set
                    // to true here; it is never cleared.
                    if (rowQSO.LotwQslRcvd == "R" || rowQSO.LotwQslRcvd == "Y")
                        this.SubmissionDataGridView.Rows[rowIndex].Cells["Arrl Ack"].Value = true;

                    // QslStatus is set only for "Complete" and "Submitted". An eQSL QSO fills Call
                    // and LogInfo but leaves QslStatus empty, so the complete and submitted lists
                    // leave it out.
                    if (cellValue == "Complete")
                    {
                        this.SubmissionDataGridView.Rows[rowIndex].Cells["QslStatus"].Value = "Complete";
                        this.SubmissionDataGridView.Rows[rowIndex].Cells["QslStatus"].Style.BackColor = Color.Cyan;
                    }
                    else if (cellValue == "Submitted")
                    {
                        this.SubmissionDataGridView.Rows[rowIndex].Cells["QslStatus"].Value = "Submitted";
                        this.SubmissionDataGridView.Rows[rowIndex].Cells["QslStatus"].Style.BackColor = Color.DarkOrange;
                    }
                }
            }
        }

        /// <summary>
        /// Add and remove go straight to the private delegate. The control invokes it after a null
        /// check.
        /// </summary>
        public event ContextMenuClickHandler ContextMenuClickEvent
        {
            add { this._contextMenuClickEvent += value; }
            remove { this._contextMenuClickEvent -= value; }
        }

        public event ExportToAdifHandler ExportToAdifEvent
        {
            add { this._exportToAdifEvent += value; }
            remove { this._exportToAdifEvent -= value; }
        }

        public event ExportToCsvHandler ExportToCsvEvent
        {
            add { this._exportToCsvEvent += value; }
            remove { this._exportToCsvEvent -= value; }
        }

        /// <summary>
        /// Runs for both the award picker and the mode picker, and in both cases reloads from the
        /// award picker's selection.
        /// </summary>
        private void ShowBandComboBox_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            try
            {
                // A null selection makes the cast yield null. The reload then fails on the award
                // code and the exception goes out of this handler, while focus still returns to
                // the grid.
                this.currentAwardSearchParameters = (Award)this.ShowBandComboBox.SelectedItem;
                this.LoadDataGridAccordingToAward();
            }
            finally
            {
                // Focus returns to the grid whether or not the reload failed.
                this.SubmissionDataGridView.Focus();
            }
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Installs the given statistics and reselects the first award. Setting the index raises
        /// the selection handler, which reloads the grid and rebuilds the statistics from the
        /// database.
        /// </summary>
        public void LoadSubmissionList(AwardStatistics statistics)
        {
            try
            {
                this.stateStatistics = statistics;
                // Setting SelectedIndex to the value it already has raises no change event, so the
                // handler is called directly when the first award is already selected. An empty
                // picker makes the set throw, and the empty catch drops the exception.
                if (this.ShowBandComboBox.SelectedIndex == 0)
                    this.ShowBandComboBox_SelectedIndexChanged(this.ShowBandComboBox, EventArgs.Empty);
                else
                    this.ShowBandComboBox.SelectedIndex = 0;
            }
            catch
            { }
        }

        /// <summary>
        /// Sends each award code to its loader. Only the multi-band code shows the total row. Only
        /// awards without a fixed code enable the mode picker.
        /// </summary>
        private void LoadDataGridAccordingToAward()
        {
            try
            {
                // Example: "CQWAS-Cw" goes to LoadBandCwOnlyDataGrid, and any code not listed goes
                // to LoadAggMixedDataGrid. The total label's text is cleared before each load, and
                // only the multi-band loader fills it again.
                switch (this.currentAwardSearchParameters.AwardCode)
                {
                    case "CQWAS":
                        this.WasTotalCaptionLabel.Visible = false;
                        this.WasTotalNumberOfSartsLabel.Visible = false;
                        this.WasTotalNumberOfSartsLabel.Text = String.Empty;
                        // The mode picker is disabled for the five fixed codes. That also switches
                        // off the mode filters in GetQso and the Load QSL menu.
                        this.showBandToolStripComboBox.Enabled = false;
                        this.LoadDataGrid();
                        break;
                    case "CQWAS-Ph":
                        this.WasTotalCaptionLabel.Visible = false;
                        this.WasTotalNumberOfSartsLabel.Visible = false;
                        this.WasTotalNumberOfSartsLabel.Text = String.Empty;
                        this.showBandToolStripComboBox.Enabled = false;
                        this.LoadBandPhoneOnlyDataGrid();
                        break;
                    case "CQWAS-Cw":
                        this.WasTotalCaptionLabel.Visible = false;
                        this.WasTotalNumberOfSartsLabel.Visible = false;
                        this.WasTotalNumberOfSartsLabel.Text = String.Empty;
                        this.showBandToolStripComboBox.Enabled = false;
                        this.LoadBandCwOnlyDataGrid();
                        break;
                    case "CQWAS-Di":
                        this.WasTotalCaptionLabel.Visible = false;
                        this.WasTotalNumberOfSartsLabel.Visible = false;
                        this.WasTotalNumberOfSartsLabel.Text = String.Empty;
                        this.showBandToolStripComboBox.Enabled = false;
                        this.LoadDigitalOnlyDataGrid();
                        break;
                    case "CQWAS-All":
                        this.WasTotalCaptionLabel.Visible = true;
                        this.WasTotalNumberOfSartsLabel.Visible = true;
                        this.WasTotalNumberOfSartsLabel.Text = String.Empty;
                        this.showBandToolStripComboBox.Enabled = false;
                        this.LoadMixedDataGrid();
                        break;
                    default:
                        this.WasTotalCaptionLabel.Visible = false;
                        this.WasTotalNumberOfSartsLabel.Visible = false;
                        this.WasTotalNumberOfSartsLabel.Text = String.Empty;
                        // Only this branch enables the mode picker, whose text then narrows the
                        // queries and decides the shown status.
                        this.showBandToolStripComboBox.Enabled = true;
                        this.LoadAggMixedDataGrid();
                        break;
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                // The error is logged and then rethrown, so callers see load failures.
                throw;
            }
        }

        #endregion

        #region Events Handling

        /// <summary>
        /// Marks every row QSO as submitted. The loop stops at the first QSO that fails to save,
        /// because GrantCredit rethrows. The grid is reloaded either way.
        /// </summary>
        private void UploadAllToolTStripMenu_Click(object sender, EventArgs e)
        {
            try
            {
                foreach (DataGridViewRow row in this.SubmissionDataGridView.Rows)
                {
                    // Only tags whose exact type is QSO are taken. Rows with no QSO are skipped.
                    if (row.Cells["LogInfo"].Tag != null && row.Cells["LogInfo"].Tag.GetType() == typeof(QSO))
                    {
                        QSO qso = (QSO)row.Cells["LogInfo"].Tag;
                        // The QSO is the object held in the cell Tag, so the flags GrantCredit
                        // sets are on that object until the reload replaces the rows.
                        GrantCredit(qso);
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            // The reload sits outside the try, so an exception it rethrows leaves this handler.
            this.LoadDataGridAccordingToAward();
        }

        /// <summary>
        /// Despite the name, this only sets submitted flags. The overall code is always set. The
        /// multi-band code is set only when the QSO band is among the bands of that award. The one
        /// mode-specific code follows the QSO mode. The QSO is saved only when at least one flag
        /// changed.
        /// </summary>
        private static void GrantCredit(QSO qso)
        {
            try
            {
                // Each flag is checked before it is set, so a QSO that already holds the flag is
                // not marked for saving because of it.
                if (!qso.GetCreditSubmitted("CQWAS"))
                {
                    qso.SetCreditSubmitted("CQWAS");
                    qso.Dirty = true;
                    qso.Action = QsoAction.Update;
                }

                if (!qso.GetCreditSubmitted("CQWAS-All"))
                {
                    try
                    {
                        // The multi-band award is looked up in the stored award list. If the
                        // lookup fails, the error is logged and only the multi-band flag is
                        // skipped.
                        Award awd = LogOM.Storage.Storage.AwardsList.GetByAwardCode("CQWAS-All");
                        // The award's Band holds its bands separated by '|'.
                        string[] bands = awd.Band.Split('|');
                        // Example: with an award Band of "160m|80m|40m", a 40m QSO gets the flag
                        // and a 30m QSO does not. The match is exact and case-sensitive.
                        if (bands.Contains(qso.Band))
                        {
                            qso.SetCreditSubmitted("CQWAS-All");
                            qso.Dirty = true;
                            qso.Action = QsoAction.Update;
                        }
                    }
                    catch(Exception ex)
                    {
                        LogWriter.Write("Cannot find award CQWAS-ALL", ex);
                    }
                }

                // A mode of any other emission type gets no mode-specific credit.
                Mode mode = new Mode(qso.Mode);
                // The emission type of the QSO's mode picks at most one of the three mode codes.
                switch (mode.ModeType)
                {
                    case BandPlanEmissionTypeEnum.CW:
                        if (!qso.GetCreditSubmitted("CQWAS-Cw"))
                        {
                            qso.SetCreditSubmitted("CQWAS-Cw");
                            qso.Dirty = true;
                            qso.Action = QsoAction.Update;
                        }
                        break;
                    case BandPlanEmissionTypeEnum.Phone:
                        if (!qso.GetCreditSubmitted("CQWAS-Ph"))
                        {
                            qso.SetCreditSubmitted("CQWAS-Ph");
                            qso.Dirty = true;
                            qso.Action = QsoAction.Update;
                        }
                        break;
                    case BandPlanEmissionTypeEnum.Digital:
                        if (!qso.GetCreditSubmitted("CQWAS-Di"))
                        {
                            qso.SetCreditSubmitted("CQWAS-Di");
                            qso.Dirty = true;
                            qso.Action = QsoAction.Update;
                        }
                        break;
                }

                // The save depends on the QSO's own Dirty flag, so a QSO that is already dirty on
                // entry is saved even when no flag changed here.
                if (qso.Dirty)
                    DatabaseManagement.CurrentDatabase.SaveQso(qso);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                // Rethrowing stops UploadAll at the first failure. The context menu handler logs
                // the exception a second time.
                throw;
            }
        }

        /// <summary>
        /// Clears the overall, multi-band and current-mode submitted flags, then saves only when at
        /// least one changed. A mode-specific flag left from a different mode type stays set.
        /// </summary>
        private static void RevokeCredit(QSO qso)
        {
            try
            {
                // Each flag is removed only if present, so a QSO holding none of them is not saved
                // on this call's account.
                if (qso.GetCreditSubmitted("CQWAS"))
                {
                    qso.RemoveCreditSubmitted("CQWAS");
                    qso.Dirty = true;
                    qso.Action = QsoAction.Update;
                }

                if (qso.GetCreditSubmitted("CQWAS-All"))
                {
                    qso.RemoveCreditSubmitted("CQWAS-All");
                    qso.Dirty = true;
                    qso.Action = QsoAction.Update;
                }

                Mode mode = new Mode(qso.Mode);
                switch (mode.ModeType)
                {
                    case BandPlanEmissionTypeEnum.CW:
                        if (qso.GetCreditSubmitted("CQWAS-Cw"))
                        {
                            qso.RemoveCreditSubmitted("CQWAS-Cw");
                            qso.Dirty = true;
                            qso.Action = QsoAction.Update;
                        }
                        break;
                    case BandPlanEmissionTypeEnum.Phone:
                        if (qso.GetCreditSubmitted("CQWAS-Ph"))
                        {
                            qso.RemoveCreditSubmitted("CQWAS-Ph");
                            qso.Dirty = true;
                            qso.Action = QsoAction.Update;
                        }
                        break;
                    case BandPlanEmissionTypeEnum.Digital:
                        if (qso.GetCreditSubmitted("CQWAS-Di"))
                        {
                            qso.RemoveCreditSubmitted("CQWAS-Di");
                            qso.Dirty = true;
                            qso.Action = QsoAction.Update;
                        }
                        break;
                }

                // As in GrantCredit, the QSO's own Dirty flag decides the save.
                if (qso.Dirty)
                    DatabaseManagement.CurrentDatabase.SaveQso(qso);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                throw;
            }
        }

        /// <summary>
        /// Grants every CQ Magazine credit already submitted on each row QSO, then saves them all
        /// in one call. The grid is reloaded even when the save fails.
        /// </summary>
        private void exportToolStripMenuItem1_Click(object sender, System.EventArgs e)
        {
            // The confirmation names the current award. Any answer other than Yes returns before
            // anything changes or reloads.
            if (MessageBox.Show(@"Export credit for " + this.currentAwardSearchParameters.AwardName + @"?", @"Validation", MessageBoxButtons.YesNo,
                MessageBoxIcon.Exclamation) != DialogResult.Yes)
                return;
            try
            {
                Log qsoToExport = new Log();
                // Only row QSOs of exact type QSO are gathered, including QSOs filled as
                // "Available" by the Load QSL menu.
                foreach (DataGridViewRow row in this.SubmissionDataGridView.Rows)
                {
                    if ((row.Cells["LogInfo"].Tag != null) && (row.Cells["LogInfo"].Tag.GetType() == typeof(QSO)))
                        qsoToExport.Add((QSO)row.Cells["LogInfo"].Tag);
                }

                foreach (QSO qso in qsoToExport)
                {
                    // Only submitted credits are granted. A QSO with none is added to the save
                    // batch unchanged.
                    foreach (string award in qso.GetCreditSubmitted(AwardSponsorEnum.CQMag, LogOM.Storage.Storage.AwardsList))
                    {
                        // Each CQ Magazine code already submitted on the QSO is granted too. Codes
                        // never submitted stay ungranted.
                        qso.SetCreditGranted(award);
                        qso.Dirty = true;
                        qso.Action = QsoAction.Update;
                    }

                }
                // All gathered QSOs go to one SaveLog call, whether they changed or not.
                DatabaseManagement.CurrentDatabase.SaveLog(qsoToExport);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                this.LoadDataGridAccordingToAward();
            }
        }

        private void ArrlCheckBox_CheckedChanged(object sender, System.EventArgs e)
        {
            // No loader reads the ARRL toggle, so this reload only redraws the grid. The toggle
            // matters to GetQso, the Load QSL menu and the context menu.
            this.LoadDataGridAccordingToAward();
        }

        /// <summary>
        /// Wired to the worked-only toggle's click, so the grid reloads and the loaders read the
        /// toggle's new state.
        /// </summary>
        private void ShowBandToolStripComboBox1_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            try
            {
                // A null award selection is skipped here, while the picker handler does not check
                // for it.
                if (this.ShowBandComboBox.SelectedItem != null)
                {
                    this.currentAwardSearchParameters = (Award)this.ShowBandComboBox.SelectedItem;
                    this.LoadDataGridAccordingToAward();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Relays action requests from the submission form to the host, logging any exception the
        /// host handler throws.
        /// </summary>
        private void ContextMenuClick(string action, string tempString)
        {
            try
            {
                if (this._contextMenuClickEvent != null)
                    this._contextMenuClickEvent(action, tempString);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Opens a picker of this state's QSOs, narrowed by the ARRL toggle and, when enabled, by
        /// the mode picker. The chosen QSO gets submitted flags and the grid reloads. Closing the
        /// picker with no choice changes nothing.
        /// </summary>
        private void GetQso(AwardStatistic theStat)
        {
            try
            {
                QueryParameters param = this.currentAwardSearchParameters.AwardSearchParameters.Clone();

                // With the ARRL toggle on the query takes the QSL_RCVD parameter, otherwise its
                // negated form, so the two toggle states offer disjoint QSO sets.
                if (this.ArrlCheckBox.Checked)
                    param.Add(new QueryParameter("QSL_RCVD = o.cc(-553675202)o.cc(-553675202)R"));
                else
                    param.Add(new QueryParameter("QSL_RCVD != o.cc(-553675202)o.cc(-553675202)R"));

                // The picker is limited to the clicked state, matched on its trimmed, upper-cased
                // key.
                param.Add(new QueryParameter("StateParam", "STATE", "=", theStat.Key.ToUpper().Trim()));

                // Mode filters apply only while the mode picker is enabled, which is only for
                // awards outside the five fixed codes.
                if (this.showBandToolStripComboBox.Text == "Cw" && this.showBandToolStripComboBox.Enabled)
                    param.AddCWSearch();
                if (this.showBandToolStripComboBox.Text == "Phone" && this.showBandToolStripComboBox.Enabled)
                    param.AddPhoneSearch();
                if (this.showBandToolStripComboBox.Text == "Digital" && this.showBandToolStripComboBox.Enabled)
                    param.AddDigitalSearch(LogOM.Storage.Storage.TheModeList);
                FormSelectQSL theSelectedQso = new FormSelectQSL(param);
                try
                {
                    theSelectedQso.ShowDialog();
                    if (!string.IsNullOrEmpty(theSelectedQso.QsoId))
                    {
                        // The chosen QSO is fetched fresh from the database by id, then given
                        // submitted flags and saved.
                        QSO qsoTmp = DatabaseManagement.CurrentDatabase.GetQsoById(theSelectedQso.QsoId);
                        GrantCredit(qsoTmp);
                        this.LoadDataGridAccordingToAward();
                    }
                }
                finally
                {
                    // The picker form is disposed even when fetching or saving throws.
                    theSelectedQso.Dispose();
                }

            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void RefreshCheckedToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.LoadDataGridAccordingToAward();
        }

        private void RefreshToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.LoadDataGridAccordingToAward();
        }

        private void ShowAllQsoMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                FormShowQsl theForm;
                Log theLog = new Log();
                // Only rows whose QslStatus reads "Complete" are gathered. LoadQsoDetail always
                // sets the LogInfo Tag together with that status, so the cast meets a QSO.
                foreach (DataGridViewRow row in this.SubmissionDataGridView.Rows)
                {
                    if (row.Cells["QslStatus"].Value != null && row.Cells["QslStatus"].Value.ToString() == "Complete")
                        theLog.Add((QSO)row.Cells["LogInfo"].Tag);
                }

                // The list form is built from the gathered QSOs. Its edit and export events are
                // relayed through this control's events, and it is disposed once closed.
                theForm = new FormShowQsl(theLog);
                try
                {
                    theForm.ContextMenuClickEvent += new FormShowQsl.ContextMenuClickHandler(this.FormShowQsl_ContextMenuClickEvent);
                    theForm.ExportToAdifEvent += new FormShowQsl.ExportToAdifHandler(this.FormShowQsl_ExportToAdifEvent);
                    theForm.ExportToCSVEvent += new FormShowQsl.ExportToCSVHandler(this.FormShowQsl_ExportToCsvEvent);
                    theForm.ShowDialog();
                }
                finally
                {
                    theForm.Dispose();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void ShowSubmittedQsoMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                FormShowQsl theForm;
                Log theLog = new Log();
                foreach (DataGridViewRow row in this.SubmissionDataGridView.Rows)
                {
                    // Only rows whose QslStatus reads "Submitted" are gathered.
                    if (row.Cells["QslStatus"].Value != null && row.Cells["QslStatus"].Value.ToString() == "Submitted")
                        theLog.Add((QSO)row.Cells["LogInfo"].Tag);
                }

                theForm = new FormShowQsl(theLog);
                try
                {
                    theForm.ContextMenuClickEvent += new FormShowQsl.ContextMenuClickHandler(this.FormShowQsl_ContextMenuClickEvent);
                    theForm.ExportToAdifEvent += new FormShowQsl.ExportToAdifHandler(this.FormShowQsl_ExportToAdifEvent);
                    theForm.ExportToCSVEvent += new FormShowQsl.ExportToCSVHandler(this.FormShowQsl_ExportToCsvEvent);
                    theForm.ShowDialog();
                }
                finally
                {
                    theForm.Dispose();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void ShowArrlSubmittedMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // This list comes from the database, not the grid: the award parameters narrowed
                // by ArrlSubmitted.
                QueryParameters param = this.currentAwardSearchParameters.AwardSearchParameters.Clone();
                param.ArrlSubmitted();
                FormShowQsl theForm = new FormShowQsl(param);
                try
                {
                    theForm.ContextMenuClickEvent += new FormShowQsl.ContextMenuClickHandler(this.FormShowQsl_ContextMenuClickEvent);
                    theForm.ExportToAdifEvent += new FormShowQsl.ExportToAdifHandler(this.FormShowQsl_ExportToAdifEvent);
                    theForm.ExportToCSVEvent += new FormShowQsl.ExportToCSVHandler(this.FormShowQsl_ExportToCsvEvent);
                    theForm.ShowDialog();
                }
                finally
                {
                    theForm.Dispose();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void ShowQsoMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                FormShowQsl theForm;
                Log theLog = new Log();
                foreach (DataGridViewRow row in this.SubmissionDataGridView.Rows)
                {
                    // Every row holding a QSO is gathered, whatever its status, including rows
                    // filled by the Load QSL menu.
                    if (row.Cells["LogInfo"].Tag != null && row.Cells["LogInfo"].Tag.GetType() == typeof(QSO))
                        theLog.Add((QSO)row.Cells["LogInfo"].Tag);
                }

                theForm = new FormShowQsl(theLog);
                try
                {
                    theForm.ContextMenuClickEvent += new FormShowQsl.ContextMenuClickHandler(this.FormShowQsl_ContextMenuClickEvent);
                    theForm.ExportToAdifEvent += new FormShowQsl.ExportToAdifHandler(this.FormShowQsl_ExportToAdifEvent);
                    theForm.ExportToCSVEvent += new FormShowQsl.ExportToCSVHandler(this.FormShowQsl_ExportToCsvEvent);
                    theForm.ShowDialog();
                }
                finally
                {
                    theForm.Dispose();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Fills rows that have no QSO yet with a candidate from a fresh query. Rows already
        /// holding a QSO are skipped. The grid is not rebuilt here, so these fills last only until
        /// the next reload.
        /// </summary>
        private void LoadQslToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                this.SubmissionDataGridView.SuspendLayout();
                // Returning here still runs the finally block, so the suspended layout is resumed.
                if (DatabaseManagement.CurrentDatabase == null)
                    return;

                this.ArrlTheQsoList = new Log();
                try
                {
                    QueryParameters param = this.currentAwardSearchParameters.AwardSearchParameters.Clone();
                    // The ARRL toggle and the mode picker narrow this query the same way as in
                    // GetQso.
                    if (this.ArrlCheckBox.Checked)
                        param.Add(new QueryParameter("QSL_RCVD = o.cc(-553675202)o.cc(-553675202)R"));
                    else
                        param.Add(new QueryParameter("QSL_RCVD != o.cc(-553675202)o.cc(-553675202)R"));

                    if (this.showBandToolStripComboBox.Text == "Cw" && this.showBandToolStripComboBox.Enabled)
                        param.AddCWSearch();
                    if (this.showBandToolStripComboBox.Text == "Phone" && this.showBandToolStripComboBox.Enabled)
                        param.AddPhoneSearch();
                    if (this.showBandToolStripComboBox.Text == "Digital" && this.showBandToolStripComboBox.Enabled)
                        param.AddDigitalSearch(LogOM.Storage.Storage.TheModeList);
                    this.ArrlTheQsoList = DatabaseManagement.CurrentDatabase.GetLog(param);
                }
                catch (Exception ex)
                {
                    LogWriter.Write("CQ Arrl Award Query", ex);
                }

                // Rows that already hold a QSO, from the grid load or an earlier run, are left as
                // they are.
                foreach (DataGridViewRow row in this.SubmissionDataGridView.Rows)
                {
                    if (row.Cells["LogInfo"].Tag != null && row.Cells["LogInfo"].Tag.GetType() == typeof(QSO))
                        continue;

                    AwardStatistic theStat = (AwardStatistic)row.Tag;
                    // Statistics not marked Valid get no candidate.
                    if (!theStat.Valid)
                        continue;

                    // The key is trimmed and upper-cased here, because FillRowWithQso compares it
                    // with each QSO state treated the same way.
                    string key = theStat.Key.ToUpper().Trim();
                    // Candidates are tried from strongest to weakest. The order is: LoTW-confirmed
                    // with a granted credit, then LoTW-confirmed with a submitted credit, then any
                    // submitted credit, then any LoTW confirmation, then a paper QSL marked "R",
                    // and last one marked "Y".
                    bool found = this.FillRowWithQso(row, key, qso => IsLotwConfirmed(qso) && qso.GetCreditGranted(AwardSponsorEnum.CQMag, LogOM.Storage.Storage.AwardsList).Count > 0, true);
                    if (!found)
                        found = this.FillRowWithQso(row, key, qso => IsLotwConfirmed(qso) && qso.GetCreditSubmitted(AwardSponsorEnum.CQMag, LogOM.Storage.Storage.AwardsList).Count > 0, true);
                    if (!found)
                        found = this.FillRowWithQso(row, key, qso => qso.GetCreditSubmitted(AwardSponsorEnum.CQMag, LogOM.Storage.Storage.AwardsList).Count > 0, true);
                    if (!found)
                        found = this.FillRowWithQso(row, key, qso => IsLotwConfirmed(qso), true);
                    // Example: a state whose only matching QSO has a paper QSL "R" and no LoTW
                    // confirmation fails the first four tries. The fifth fills it and clears its
                    // Arrl Ack box.
                    if (!found)
                        found = this.FillRowWithQso(row, key, qso => qso.QslRcvd == "R", false);
                    if (!found)
                        this.FillRowWithQso(row, key, qso => qso.QslRcvd == "Y", false);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                // Columns are resized to fit the new Call and LogInfo text before layout resumes.
                this.SubmissionDataGridView.AutoResizeColumns();
                this.SubmissionDataGridView.ResumeLayout();
            }
        }

        /// <summary>
        /// LoTW received "R" or "Y" counts as confirmed. Any other value, null included, does not.
        /// </summary>
        private static bool IsLotwConfirmed(QSO qso)
        {
            return qso.LotwQslRcvd == "R" || qso.LotwQslRcvd == "Y";
        }

        /// <summary>
        /// Fills the row with the first QSO in the loaded list that matches the state and the
        /// condition, and marks it "Available" in gold. With markArrlAck false, the Arrl Ack box is
        /// cleared. With it true, the box is ticked only for LoTW-confirmed QSOs and is otherwise
        /// left as it was.
        /// </summary>
        private bool FillRowWithQso(DataGridViewRow row, string key, Func<QSO, bool> condition, bool markArrlAck)
        {
            // The first matching QSO in list order wins, and the search stops there.
            foreach (QSO qso in this.ArrlTheQsoList)
            {
                if (qso.State.ToUpper().Trim() == key && condition(qso))
                {
                    row.Cells["Call"].Value = qso.Call;
                    row.Cells["LogInfo"].Value = qso.ShortLogInformations();
                    // Unlike the grid load, the Tag holds the list's own QSO object, not a clone.
                    row.Cells["LogInfo"].Tag = qso;
                    if (!markArrlAck)
                        row.Cells["Arrl Ack"].Value = false;
                    else if (IsLotwConfirmed(qso))
                        row.Cells["Arrl Ack"].Value = true;
                    row.Cells["QslStatus"].Value = "Available";
                    row.Cells["QslStatus"].Style.BackColor = Color.Gold;
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// A double-click anywhere on a row that holds a QSO asks the host to edit it by id.
        /// </summary>
        private void SubmissionDataGridView_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                // A header double-click gives row index -1. The indexer then throws, and the error
                // is logged.
                if (this.SubmissionDataGridView.Rows[e.RowIndex].Cells["LogInfo"].Tag != null && this.SubmissionDataGridView.Rows[e.RowIndex].Cells["LogInfo"].Tag.GetType() == typeof(QSO) && this._contextMenuClickEvent != null)
                    this._contextMenuClickEvent("EditQso", ((QSO)this.SubmissionDataGridView.Rows[e.RowIndex].Cells["LogInfo"].Tag).QsoId.ToString());
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void SubmissionDataGridView_CellMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            try
            {
                string modeDescription = string.Empty;
                string extraInformation = string.Empty;
                // Empty cells ignore clicks. A click on the State column lists all QSOs of that
                // state under the current award. A click on a band cell lists that state and band.
                if (this.SubmissionDataGridView.Rows[e.RowIndex].Cells[e.ColumnIndex].Value == null || string.IsNullOrEmpty(this.SubmissionDataGridView.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString()))
                    return;

                // The clicked cell is read through the sender, which is this grid.
                DataGridViewCell cell = (sender as DataGridView).Rows[e.RowIndex].Cells[e.ColumnIndex];
                if ((sender as DataGridView).Columns[e.ColumnIndex].Name == "State")
                {
                    // A State click queries the award parameters plus an equality on STATE with
                    // the cell's text, then shows the list in a form that is disposed once closed.
                    QueryParameters stateParam = this.currentAwardSearchParameters.AwardSearchParameters.Clone();
                    QueryParameter parameter = new QueryParameter();
                    parameter.ParamName = "State";
                    parameter.ParamOperator = "=";
                    parameter.ParamValue = cell.Value.ToString();
                    parameter.TableColumn = "STATE";
                    stateParam.Add(parameter);
                    FormShowQsl stateForm = new FormShowQsl(stateParam);
                    try
                    {
                        stateForm.ContextMenuClickEvent += new FormShowQsl.ContextMenuClickHandler(this.FormShowQsl_ContextMenuClickEvent);
                        stateForm.ExportToAdifEvent += new FormShowQsl.ExportToAdifHandler(this.FormShowQsl_ExportToAdifEvent);
                        stateForm.ExportToCSVEvent += new FormShowQsl.ExportToCSVHandler(this.FormShowQsl_ExportToCsvEvent);
                        stateForm.ShowDialog();
                    }
                    finally
                    {
                        stateForm.Dispose();
                    }
                    return;
                }

                AwardStatistic theStat;
                // Rows without an AwardStatistic tag are ignored.
                if (this.SubmissionDataGridView.Rows[e.RowIndex].Tag != null && this.SubmissionDataGridView.Rows[e.RowIndex].Tag.GetType() == typeof(AwardStatistic))
                    theStat = (AwardStatistic)this.SubmissionDataGridView.Rows[e.RowIndex].Tag;
                else
                    return;

                Band theBand;
                // Only cells tagged with a Band act, so clicks on Call, LogInfo or Description do
                // nothing.
                if (this.SubmissionDataGridView.Rows[e.RowIndex].Cells[e.ColumnIndex].Tag != null && this.SubmissionDataGridView.Rows[e.RowIndex].Cells[e.ColumnIndex].Tag.GetType() == typeof(Band))
                    theBand = (Band)this.SubmissionDataGridView.Rows[e.RowIndex].Cells[e.ColumnIndex].Tag;
                else
                    return;

                string cellValue = this.SubmissionDataGridView.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString();
                // A rejected cell opens the submission form for the whole state instead of the
                // band, narrowed to the award's mode where the award has one.
                if (cellValue == "Rejected")
                {
                    // The rejected path filters on state alone, under the parameter name
                    // StateSubmission.
                    QueryParameters param = this.currentAwardSearchParameters.AwardSearchParameters.Clone();
                    param.Add(new QueryParameter("StateSubmission", "STATE", "=", theStat.Key.ToUpper().Trim()));
                    // The three mode codes add their mode filter and a mode name for the form.
                    // Other codes add neither, and extraInformation stays empty on every path.
                    switch (this.currentAwardSearchParameters.AwardCode)
                    {
                        case "CQWAS-Ph":
                            param.AddPhoneSearch();
                            modeDescription = "PHONE";
                            break;
                        case "CQWAS-Cw":
                            param.AddCWSearch();
                            modeDescription = "CW";
                            break;
                        case "CQWAS-Di":
                            param.AddDigitalSearch(LogOM.Storage.Storage.TheModeList);
                            modeDescription = "DIGITAL";
                            break;
                    }
                    // The submission form forwards its action requests through ContextMenuClick.
                    AwardSubmissionForm submissionForm = new AwardSubmissionForm(param, theStat, modeDescription, extraInformation);
                    submissionForm.ContextMenuClickEvent += new AwardSubmissionForm.ContextMenuClickHandler(this.ContextMenuClick);
                    submissionForm.ShowDialog();
                    // The grid reloads after the submission form closes, so changes made through
                    // it appear.
                    this.LoadDataGridAccordingToAward();
                }
                else
                {
                    QueryParameters param = this.currentAwardSearchParameters.AwardSearchParameters.Clone();
                    param.Add(new QueryParameter("StateBand", "STATE", "=", theStat.Key.ToUpper().Trim()));
                    // A band click adds a BAND equality on the Band's name to the state filter.
                    param.Add(new QueryParameter("Band", "BAND", "=", theBand.BandName));
                    switch (this.currentAwardSearchParameters.AwardCode)
                    {
                        case "CQWAS-Ph":
                            param.AddPhoneSearch();
                            modeDescription = "PHONE";
                            break;
                        case "CQWAS-Cw":
                            param.AddCWSearch();
                            modeDescription = "CW";
                            break;
                        case "CQWAS-Di":
                            param.AddDigitalSearch(LogOM.Storage.Storage.TheModeList);
                            modeDescription = "DIGITAL";
                            break;
                    }
                    FormShowQsl theForm = new FormShowQsl(param);
                    try
                    {
                        theForm.ContextMenuClickEvent += new FormShowQsl.ContextMenuClickHandler(this.FormShowQsl_ContextMenuClickEvent);
                        theForm.ExportToAdifEvent += new FormShowQsl.ExportToAdifHandler(this.FormShowQsl_ExportToAdifEvent);
                        theForm.ExportToCSVEvent += new FormShowQsl.ExportToCSVHandler(this.FormShowQsl_ExportToCsvEvent);
                        theForm.ShowDialog();
                    }
                    finally
                    {
                        theForm.Dispose();
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// The Name is the key GridContextMenuStrip_ItemClicked dispatches on, and the Tag carries
        /// the payload that branch needs.
        /// </summary>
        private void AddContextMenuItem(string text, string name, object tag)
        {
            ToolStripMenuItem item = new ToolStripMenuItem();
            item.Text = text;
            item.Name = name;
            item.Tag = tag;
            this.GridContextMenuStrip.Items.Add(item);
        }

        /// <summary>
        /// The context menu is rebuilt on every right-click. Each item carries its payload in Tag,
        /// and GridContextMenuStrip_ItemClicked dispatches on the item Name.
        /// </summary>
        private void SubmissionDataGridView_CellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            try
            {
                // Only right-clicks on real cells build a menu. Header clicks carry an index of
                // -1.
                if (e.RowIndex != -1 && e.ColumnIndex != -1 && e.Button == MouseButtons.Right)
                {
                    DataGridViewCell cell = (sender as DataGridView).Rows[e.RowIndex].Cells[e.ColumnIndex];
                    // The right-clicked cell becomes the current cell.
                    this.SubmissionDataGridView.CurrentCell = cell;
                    Point point = this.SubmissionDataGridView.PointToClient(Cursor.Position);
                    // Old items are cleared, then a disabled "Actions" title goes first. The title
                    // has no name, so no branch of the click handler matches it.
                    this.GridContextMenuStrip.Items.Clear();

                    ToolStripMenuItem titleItem = new ToolStripMenuItem();
                    titleItem.Enabled = false;
                    titleItem.ForeColor = Color.Black;
                    titleItem.Text = "Actions";
                    this.GridContextMenuStrip.Items.Add(titleItem);

                    if (e.RowIndex >= 0)
                    {
                        // A row with no QSO yields null here, and the check below handles that
                        // case.
                        QSO rowQso = (QSO)this.SubmissionDataGridView.Rows[e.RowIndex].Cells["LogInfo"].Tag;
                        AwardStatistic theStat = (AwardStatistic)this.SubmissionDataGridView.Rows[e.RowIndex].Tag;
                        // A row without a QSO offers "Select QSO" only when the state is
                        // confirmed. With the ARRL toggle on, a rejected state also qualifies,
                        // because && binds tighter than ||.
                        if (rowQso == null || string.IsNullOrEmpty(rowQso.Call))
                        {
                            ReceivedStatusEnum status;
                            // The status is taken for the award's own mode. The overall and
                            // multi-band codes use the overall status, and any other code uses the
                            // award's single band.
                            if (this.currentAwardSearchParameters.AwardCode == "CQWAS-Cw")
                                status = theStat.WorkedStatus.Cw.QslAndLotwRcvdStatus;
                            else if (this.currentAwardSearchParameters.AwardCode == "CQWAS-Di")
                                status = theStat.WorkedStatus.Digital.QslAndLotwRcvdStatus;
                            else if (this.currentAwardSearchParameters.AwardCode == "CQWAS-Ph")
                                status = theStat.WorkedStatus.Phone.QslAndLotwRcvdStatus;
                            else if (this.currentAwardSearchParameters.AwardCode == "CQWAS")
                                status = theStat.WorkedStatus.QslAndLotwRcvdStatus;
                            else if (this.currentAwardSearchParameters.AwardCode == "CQWAS-All")
                                status = theStat.WorkedStatus.QslAndLotwRcvdStatus;
                            else
                                status = theStat.GetBand(this.currentAwardSearchParameters.Band).WorkedStatus.QslAndLotwRcvdStatus;

                            if (status == ReceivedStatusEnum.Complete || status == ReceivedStatusEnum.Invalid && this.ArrlCheckBox.Checked)
                                this.AddContextMenuItem("Select QSO", "SelectQsoMenuItem", theStat);
                        }
                        else
                        {
                            int submittedCount = rowQso.GetCreditSubmitted(AwardSponsorEnum.CQMag, LogOM.Storage.Storage.AwardsList).Count;
                            int grantedCount = rowQso.GetCreditGranted(AwardSponsorEnum.CQMag, LogOM.Storage.Storage.AwardsList).Count;

                            // Revoke is offered only while credits are submitted but none are
                            // granted.
                            if (submittedCount > 0 && grantedCount == 0)
                                this.AddContextMenuItem("Revoke submission", "RevokeMenuItem", (QSO)rowQso.Clone());

                            // Edit is offered for every row with a QSO. Its Tag carries the QSO id
                            // as text.
                            this.AddContextMenuItem("Edit QSO", "EditQsoMenuItem", rowQso.QsoId);

                            bool confirmed;
                            // With the ARRL toggle on, a paper QSL marked "Y" also counts as
                            // confirmed.
                            if (this.ArrlCheckBox.Checked)
                                confirmed = rowQso.QslRcvd == "R" || rowQso.QslRcvd == "Y" || rowQso.LotwQslRcvd == "R" || rowQso.LotwQslRcvd == "Y";
                            else
                                confirmed = rowQso.QslRcvd == "R" || rowQso.LotwQslRcvd == "R" || rowQso.LotwQslRcvd == "Y";

                            // Submit and Grant are offered only for confirmed QSOs that have no
                            // granted credit. The choice between them depends on whether anything
                            // is submitted yet.
                            if (submittedCount == 0 && grantedCount == 0 && confirmed)
                                this.AddContextMenuItem("Submit", "SubmitMenuItem", (QSO)rowQso.Clone());

                            if (submittedCount > 0 && grantedCount == 0 && confirmed)
                                this.AddContextMenuItem("Grant credit", "GrantMenuItem", (QSO)rowQso.Clone());
                        }
                        // The menu opens at the cursor even when only the title was added.
                        this.GridContextMenuStrip.Show(this.SubmissionDataGridView, point);
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Names are checked one after another, not as else-if branches, so each item name must
        /// match exactly one branch.
        /// </summary>
        private void GridContextMenuStrip_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            try
            {
                // Select QSO opens the state's QSO picker, and the chosen QSO gets submitted
                // flags.
                if (e.ClickedItem.Tag != null && e.ClickedItem.Name == "SelectQsoMenuItem")
                    this.GetQso((AwardStatistic)e.ClickedItem.Tag);

                if (e.ClickedItem.Name == "RevokeMenuItem" && e.ClickedItem.Tag != null && e.ClickedItem.Tag.GetType() == typeof(QSO))
                {
                    QSO qso = (QSO)e.ClickedItem.Tag;
                    // Revoke acts on the clone stored when the menu was built, saves it and
                    // reloads.
                    RevokeCredit(qso);
                    this.LoadDataGridAccordingToAward();
                }

                if (e.ClickedItem.Name == "SubmitMenuItem" && e.ClickedItem.Tag != null && e.ClickedItem.Tag.GetType() == typeof(QSO))
                {
                    QSO qso = (QSO)e.ClickedItem.Tag;
                    // "Submit" only sets submitted flags. Granting happens under "Grant credit".
                    GrantCredit(qso);
                    this.LoadDataGridAccordingToAward();
                }

                if (e.ClickedItem.Name == "GrantMenuItem" && e.ClickedItem.Tag != null && e.ClickedItem.Tag.GetType() == typeof(QSO))
                {
                    QSO qso = (QSO)e.ClickedItem.Tag;
                    // Each submitted CQ Magazine code on the clone is granted.
                    foreach (string award in qso.GetCreditSubmitted(AwardSponsorEnum.CQMag, LogOM.Storage.Storage.AwardsList))
                    {
                        qso.SetCreditGranted(award);
                        qso.Dirty = true;
                        qso.Action = QsoAction.Update;
                    }
                    // The QSO is saved even when nothing changed. It is a clone taken when the
                    // menu was built, so the grid reloads to show the saved state.
                    DatabaseManagement.CurrentDatabase.SaveQso(qso);
                    this.LoadDataGridAccordingToAward();
                }

                // The Edit tag is the QSO id text, passed to the host with the "EditQso" action.
                if (e.ClickedItem.Tag != null && e.ClickedItem.Name == "EditQsoMenuItem" && this._contextMenuClickEvent != null && !string.IsNullOrEmpty(e.ClickedItem.Tag.ToString()))
                    this._contextMenuClickEvent("EditQso", e.ClickedItem.Tag.ToString());
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Relays ADIF export requests from a QSO list form. An exception in the host handler is
        /// logged, not passed on.
        /// </summary>
        private void FormShowQsl_ExportToAdifEvent(Log theLog)
        {
            try
            {
                if (this._exportToAdifEvent != null)
                    this._exportToAdifEvent(theLog);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Relays CSV export requests from a QSO list form, with the same logging as the ADIF
        /// relay.
        /// </summary>
        private void FormShowQsl_ExportToCsvEvent(Log theLog)
        {
            try
            {
                if (this._exportToCsvEvent != null)
                    this._exportToCsvEvent(theLog);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Relays edit and other action requests from a QSO list form to the host.
        /// </summary>
        private void FormShowQsl_ContextMenuClickEvent(string action, string tempString)
        {
            try
            {
                if (this._contextMenuClickEvent != null)
                    this._contextMenuClickEvent(action, tempString);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        #endregion

        #region Component Designer generated code

        /// <summary>
        /// Disposes the designer container, which holds the grid context menu, then the base
        /// control.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
                this.components.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. It wires the grid's click, double-click and mouse-down handlers and the
        /// menu items. The worked-only toggle goes to
        /// ShowBandToolStripComboBox1_SelectedIndexChanged and the ARRL toggle to
        /// ArrlCheckBox_CheckedChanged. Picker change handlers are attached later in the
        /// constructor. The mode picker's four items come from resources, and the grid is read-only
        /// and does not let the user add or delete rows.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(WasAwardControl));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            this.MainSplitContainer = new System.Windows.Forms.SplitContainer();
            this.WasTotalNumberOfSartsLabel = new System.Windows.Forms.Label();
            this.WasTotalCaptionLabel = new System.Windows.Forms.Label();
            this.ACompleteLabel = new System.Windows.Forms.Label();
            this.CaptionLabel1 = new System.Windows.Forms.Label();
            this.LoadedLabel = new System.Windows.Forms.Label();
            this.CaptionLabel2 = new System.Windows.Forms.Label();
            this.EqslUploadedLabel = new System.Windows.Forms.Label();
            this.ArrlAckernowledgedLabel = new System.Windows.Forms.Label();
            this.EqslLabel = new System.Windows.Forms.Label();
            this.ConfirmedLabel = new System.Windows.Forms.Label();
            this.QsoLabel = new System.Windows.Forms.Label();
            this.CaptionLabel3 = new System.Windows.Forms.Label();
            this.CaptionLabel4 = new System.Windows.Forms.Label();
            this.CaptionLabel5 = new System.Windows.Forms.Label();
            this.CaptionLabel6 = new System.Windows.Forms.Label();
            this.CaptionLabel7 = new System.Windows.Forms.Label();
            this.AwardCaptionLabel = new System.Windows.Forms.Label();
            this.ShowBandComboBox = new System.Windows.Forms.ComboBox();
            this.LegendGroupBox = new System.Windows.Forms.GroupBox();
            this.NotSentLegendLabel = new System.Windows.Forms.Label();
            this.RejectedLegendLabel = new System.Windows.Forms.Label();
            this.EqslLegendLabel = new System.Windows.Forms.Label();
            this.SubmittedLegendLabel = new System.Windows.Forms.Label();
            this.CompleteLegendLabel = new System.Windows.Forms.Label();
            this.ConfirmedLegendLabel = new System.Windows.Forms.Label();
            this.SubmissionDataGridView = new System.Windows.Forms.DataGridView();
            this.OuterSplitContainer = new System.Windows.Forms.SplitContainer();
            this.MainTabControl = new System.Windows.Forms.TabControl();
            this.SubmissionTabPage = new System.Windows.Forms.TabPage();
            this.MainToolStrip = new System.Windows.Forms.ToolStrip();
            this.ActionsToolStripDropDownButton = new System.Windows.Forms.ToolStripDropDownButton();
            this.SubmitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.LoadQslToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.UploadAllToolTStripMenu = new System.Windows.Forms.ToolStripMenuItem();
            this.GrantToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.exportToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.RefreshCheckedToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.RefreshToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ShowCheckBox = new System.Windows.Forms.ToolStripButton();
            this.ArrlCheckBox = new System.Windows.Forms.ToolStripButton();
            this.ShowToolStripDropDownButton = new System.Windows.Forms.ToolStripDropDownButton();
            this.ShowAllQsoMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ShowSubmittedQsoMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ShowArrlSubmittedMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ShowQsoMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.showBandToolStripComboBox = new System.Windows.Forms.ToolStripComboBox();
            this.GridContextMenuStrip = new System.Windows.Forms.ContextMenuStrip(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.MainSplitContainer)).BeginInit();
            this.MainSplitContainer.Panel1.SuspendLayout();
            this.MainSplitContainer.Panel2.SuspendLayout();
            this.MainSplitContainer.SuspendLayout();
            this.LegendGroupBox.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.SubmissionDataGridView)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.OuterSplitContainer)).BeginInit();
            this.OuterSplitContainer.Panel1.SuspendLayout();
            this.OuterSplitContainer.Panel2.SuspendLayout();
            this.OuterSplitContainer.SuspendLayout();
            this.MainTabControl.SuspendLayout();
            this.SubmissionTabPage.SuspendLayout();
            this.MainToolStrip.SuspendLayout();
            this.SuspendLayout();
            // 
            // MainSplitContainer
            // 
            resources.ApplyResources(this.MainSplitContainer, "MainSplitContainer");
            this.MainSplitContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.MainSplitContainer.Name = "MainSplitContainer";
            this.MainSplitContainer.Panel1.Controls.Add(this.WasTotalNumberOfSartsLabel);
            this.MainSplitContainer.Panel1.Controls.Add(this.WasTotalCaptionLabel);
            this.MainSplitContainer.Panel1.Controls.Add(this.ACompleteLabel);
            this.MainSplitContainer.Panel1.Controls.Add(this.CaptionLabel1);
            this.MainSplitContainer.Panel1.Controls.Add(this.LoadedLabel);
            this.MainSplitContainer.Panel1.Controls.Add(this.CaptionLabel2);
            this.MainSplitContainer.Panel1.Controls.Add(this.EqslUploadedLabel);
            this.MainSplitContainer.Panel1.Controls.Add(this.ArrlAckernowledgedLabel);
            this.MainSplitContainer.Panel1.Controls.Add(this.EqslLabel);
            this.MainSplitContainer.Panel1.Controls.Add(this.ConfirmedLabel);
            this.MainSplitContainer.Panel1.Controls.Add(this.QsoLabel);
            this.MainSplitContainer.Panel1.Controls.Add(this.CaptionLabel3);
            this.MainSplitContainer.Panel1.Controls.Add(this.CaptionLabel4);
            this.MainSplitContainer.Panel1.Controls.Add(this.CaptionLabel5);
            this.MainSplitContainer.Panel1.Controls.Add(this.CaptionLabel6);
            this.MainSplitContainer.Panel1.Controls.Add(this.CaptionLabel7);
            this.MainSplitContainer.Panel1.Controls.Add(this.AwardCaptionLabel);
            this.MainSplitContainer.Panel1.Controls.Add(this.ShowBandComboBox);
            this.MainSplitContainer.Panel1.Controls.Add(this.LegendGroupBox);
            this.MainSplitContainer.Panel2.Controls.Add(this.SubmissionDataGridView);
            // 
            // WasTotalNumberOfSartsLabel
            // 
            resources.ApplyResources(this.WasTotalNumberOfSartsLabel, "WasTotalNumberOfSartsLabel");
            this.WasTotalNumberOfSartsLabel.Name = "WasTotalNumberOfSartsLabel";
            // 
            // WasTotalCaptionLabel
            // 
            resources.ApplyResources(this.WasTotalCaptionLabel, "WasTotalCaptionLabel");
            this.WasTotalCaptionLabel.Name = "WasTotalCaptionLabel";
            // 
            // ACompleteLabel
            // 
            resources.ApplyResources(this.ACompleteLabel, "ACompleteLabel");
            this.ACompleteLabel.Name = "ACompleteLabel";
            // 
            // CaptionLabel1
            // 
            resources.ApplyResources(this.CaptionLabel1, "CaptionLabel1");
            this.CaptionLabel1.Name = "CaptionLabel1";
            // 
            // LoadedLabel
            // 
            resources.ApplyResources(this.LoadedLabel, "LoadedLabel");
            this.LoadedLabel.Name = "LoadedLabel";
            // 
            // CaptionLabel2
            // 
            resources.ApplyResources(this.CaptionLabel2, "CaptionLabel2");
            this.CaptionLabel2.Name = "CaptionLabel2";
            // 
            // EqslUploadedLabel
            // 
            resources.ApplyResources(this.EqslUploadedLabel, "EqslUploadedLabel");
            this.EqslUploadedLabel.Name = "EqslUploadedLabel";
            // 
            // ArrlAckernowledgedLabel
            // 
            resources.ApplyResources(this.ArrlAckernowledgedLabel, "ArrlAckernowledgedLabel");
            this.ArrlAckernowledgedLabel.Name = "ArrlAckernowledgedLabel";
            // 
            // EqslLabel
            // 
            resources.ApplyResources(this.EqslLabel, "EqslLabel");
            this.EqslLabel.Name = "EqslLabel";
            // 
            // ConfirmedLabel
            // 
            resources.ApplyResources(this.ConfirmedLabel, "ConfirmedLabel");
            this.ConfirmedLabel.Name = "ConfirmedLabel";
            // 
            // QsoLabel
            // 
            resources.ApplyResources(this.QsoLabel, "QsoLabel");
            this.QsoLabel.Name = "QsoLabel";
            // 
            // CaptionLabel3
            // 
            resources.ApplyResources(this.CaptionLabel3, "CaptionLabel3");
            this.CaptionLabel3.Name = "CaptionLabel3";
            // 
            // CaptionLabel4
            // 
            resources.ApplyResources(this.CaptionLabel4, "CaptionLabel4");
            this.CaptionLabel4.Name = "CaptionLabel4";
            // 
            // CaptionLabel5
            // 
            resources.ApplyResources(this.CaptionLabel5, "CaptionLabel5");
            this.CaptionLabel5.Name = "CaptionLabel5";
            // 
            // CaptionLabel6
            // 
            resources.ApplyResources(this.CaptionLabel6, "CaptionLabel6");
            this.CaptionLabel6.Name = "CaptionLabel6";
            // 
            // CaptionLabel7
            // 
            resources.ApplyResources(this.CaptionLabel7, "CaptionLabel7");
            this.CaptionLabel7.Name = "CaptionLabel7";
            // 
            // AwardCaptionLabel
            // 
            resources.ApplyResources(this.AwardCaptionLabel, "AwardCaptionLabel");
            this.AwardCaptionLabel.Name = "AwardCaptionLabel";
            // 
            // ShowBandComboBox
            // 
            this.ShowBandComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ShowBandComboBox.FormattingEnabled = true;
            resources.ApplyResources(this.ShowBandComboBox, "ShowBandComboBox");
            this.ShowBandComboBox.Name = "ShowBandComboBox";
            // 
            // LegendGroupBox
            // 
            resources.ApplyResources(this.LegendGroupBox, "LegendGroupBox");
            this.LegendGroupBox.Controls.Add(this.NotSentLegendLabel);
            this.LegendGroupBox.Controls.Add(this.RejectedLegendLabel);
            this.LegendGroupBox.Controls.Add(this.EqslLegendLabel);
            this.LegendGroupBox.Controls.Add(this.SubmittedLegendLabel);
            this.LegendGroupBox.Controls.Add(this.CompleteLegendLabel);
            this.LegendGroupBox.Controls.Add(this.ConfirmedLegendLabel);
            this.LegendGroupBox.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.LegendGroupBox.Name = "LegendGroupBox";
            this.LegendGroupBox.TabStop = false;
            // 
            // NotSentLegendLabel
            // 
            this.NotSentLegendLabel.BackColor = System.Drawing.Color.Gray;
            this.NotSentLegendLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.NotSentLegendLabel, "NotSentLegendLabel");
            this.NotSentLegendLabel.ForeColor = System.Drawing.Color.White;
            this.NotSentLegendLabel.Name = "NotSentLegendLabel";
            // 
            // RejectedLegendLabel
            // 
            this.RejectedLegendLabel.BackColor = System.Drawing.Color.Violet;
            this.RejectedLegendLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.RejectedLegendLabel, "RejectedLegendLabel");
            this.RejectedLegendLabel.ForeColor = System.Drawing.Color.Black;
            this.RejectedLegendLabel.Name = "RejectedLegendLabel";
            // 
            // EqslLegendLabel
            // 
            this.EqslLegendLabel.BackColor = System.Drawing.Color.Gold;
            this.EqslLegendLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.EqslLegendLabel, "EqslLegendLabel");
            this.EqslLegendLabel.Name = "EqslLegendLabel";
            // 
            // SubmittedLegendLabel
            // 
            this.SubmittedLegendLabel.BackColor = System.Drawing.Color.DarkOrange;
            this.SubmittedLegendLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.SubmittedLegendLabel, "SubmittedLegendLabel");
            this.SubmittedLegendLabel.Name = "SubmittedLegendLabel";
            // 
            // CompleteLegendLabel
            // 
            this.CompleteLegendLabel.BackColor = System.Drawing.Color.Cyan;
            this.CompleteLegendLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.CompleteLegendLabel, "CompleteLegendLabel");
            this.CompleteLegendLabel.ForeColor = System.Drawing.Color.Black;
            this.CompleteLegendLabel.Name = "CompleteLegendLabel";
            // 
            // ConfirmedLegendLabel
            // 
            this.ConfirmedLegendLabel.BackColor = System.Drawing.Color.Lime;
            this.ConfirmedLegendLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.ConfirmedLegendLabel, "ConfirmedLegendLabel");
            this.ConfirmedLegendLabel.Name = "ConfirmedLegendLabel";
            // 
            // SubmissionDataGridView
            // 
            this.SubmissionDataGridView.AllowUserToAddRows = false;
            this.SubmissionDataGridView.AllowUserToDeleteRows = false;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.SubmissionDataGridView.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.SubmissionDataGridView.BackgroundColor = System.Drawing.SystemColors.Window;
            this.SubmissionDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            resources.ApplyResources(this.SubmissionDataGridView, "SubmissionDataGridView");
            this.SubmissionDataGridView.MultiSelect = false;
            this.SubmissionDataGridView.Name = "SubmissionDataGridView";
            this.SubmissionDataGridView.ReadOnly = true;
            this.SubmissionDataGridView.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None;
            this.SubmissionDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect;
            this.SubmissionDataGridView.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.SubmissionDataGridView_CellDoubleClick);
            this.SubmissionDataGridView.CellMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.SubmissionDataGridView_CellMouseClick);
            this.SubmissionDataGridView.CellMouseDown += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.SubmissionDataGridView_CellMouseDown);
            // 
            // OuterSplitContainer
            // 
            resources.ApplyResources(this.OuterSplitContainer, "OuterSplitContainer");
            this.OuterSplitContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
            this.OuterSplitContainer.Name = "OuterSplitContainer";
            this.OuterSplitContainer.Panel1.Controls.Add(this.MainTabControl);
            this.OuterSplitContainer.Panel2.Controls.Add(this.MainToolStrip);
            // 
            // MainTabControl
            // 
            this.MainTabControl.Controls.Add(this.SubmissionTabPage);
            resources.ApplyResources(this.MainTabControl, "MainTabControl");
            this.MainTabControl.Name = "MainTabControl";
            this.MainTabControl.SelectedIndex = 0;
            // 
            // SubmissionTabPage
            // 
            this.SubmissionTabPage.Controls.Add(this.MainSplitContainer);
            resources.ApplyResources(this.SubmissionTabPage, "SubmissionTabPage");
            this.SubmissionTabPage.Name = "SubmissionTabPage";
            this.SubmissionTabPage.UseVisualStyleBackColor = true;
            // 
            // MainToolStrip
            // 
            this.MainToolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.ActionsToolStripDropDownButton,
            this.ShowCheckBox,
            this.ArrlCheckBox,
            this.ShowToolStripDropDownButton,
            this.showBandToolStripComboBox});
            resources.ApplyResources(this.MainToolStrip, "MainToolStrip");
            this.MainToolStrip.Name = "MainToolStrip";
            // 
            // ActionsToolStripDropDownButton
            // 
            this.ActionsToolStripDropDownButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.ActionsToolStripDropDownButton.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.SubmitToolStripMenuItem,
            this.GrantToolStripMenuItem,
            this.RefreshCheckedToolStripMenuItem,
            this.RefreshToolStripMenuItem});
            resources.ApplyResources(this.ActionsToolStripDropDownButton, "ActionsToolStripDropDownButton");
            this.ActionsToolStripDropDownButton.Name = "ActionsToolStripDropDownButton";
            // 
            // SubmitToolStripMenuItem
            // 
            this.SubmitToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.LoadQslToolStripMenuItem,
            this.UploadAllToolTStripMenu});
            this.SubmitToolStripMenuItem.Name = "SubmitToolStripMenuItem";
            resources.ApplyResources(this.SubmitToolStripMenuItem, "SubmitToolStripMenuItem");
            // 
            // LoadQslToolStripMenuItem
            // 
            this.LoadQslToolStripMenuItem.Name = "LoadQslToolStripMenuItem";
            resources.ApplyResources(this.LoadQslToolStripMenuItem, "LoadQslToolStripMenuItem");
            this.LoadQslToolStripMenuItem.Click += new System.EventHandler(this.LoadQslToolStripMenuItem_Click);
            // 
            // UploadAllToolTStripMenu
            // 
            this.UploadAllToolTStripMenu.Name = "UploadAllToolTStripMenu";
            resources.ApplyResources(this.UploadAllToolTStripMenu, "UploadAllToolTStripMenu");
            this.UploadAllToolTStripMenu.Click += new System.EventHandler(this.UploadAllToolTStripMenu_Click);
            // 
            // GrantToolStripMenuItem
            // 
            this.GrantToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.exportToolStripMenuItem1});
            this.GrantToolStripMenuItem.Name = "GrantToolStripMenuItem";
            resources.ApplyResources(this.GrantToolStripMenuItem, "GrantToolStripMenuItem");
            // 
            // exportToolStripMenuItem1
            // 
            this.exportToolStripMenuItem1.Name = "exportToolStripMenuItem1";
            resources.ApplyResources(this.exportToolStripMenuItem1, "exportToolStripMenuItem1");
            this.exportToolStripMenuItem1.Click += new System.EventHandler(this.exportToolStripMenuItem1_Click);
            // 
            // RefreshCheckedToolStripMenuItem
            // 
            this.RefreshCheckedToolStripMenuItem.CheckOnClick = true;
            this.RefreshCheckedToolStripMenuItem.Name = "RefreshCheckedToolStripMenuItem";
            resources.ApplyResources(this.RefreshCheckedToolStripMenuItem, "RefreshCheckedToolStripMenuItem");
            this.RefreshCheckedToolStripMenuItem.Click += new System.EventHandler(this.RefreshCheckedToolStripMenuItem_Click);
            // 
            // RefreshToolStripMenuItem
            // 
            this.RefreshToolStripMenuItem.Name = "RefreshToolStripMenuItem";
            resources.ApplyResources(this.RefreshToolStripMenuItem, "RefreshToolStripMenuItem");
            this.RefreshToolStripMenuItem.Click += new System.EventHandler(this.RefreshToolStripMenuItem_Click);
            // 
            // ShowCheckBox
            // 
            this.ShowCheckBox.CheckOnClick = true;
            this.ShowCheckBox.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            resources.ApplyResources(this.ShowCheckBox, "ShowCheckBox");
            this.ShowCheckBox.Name = "ShowCheckBox";
            this.ShowCheckBox.Click += new System.EventHandler(this.ShowBandToolStripComboBox1_SelectedIndexChanged);
            // 
            // ArrlCheckBox
            // 
            this.ArrlCheckBox.CheckOnClick = true;
            this.ArrlCheckBox.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            resources.ApplyResources(this.ArrlCheckBox, "ArrlCheckBox");
            this.ArrlCheckBox.Name = "ArrlCheckBox";
            this.ArrlCheckBox.Click += new System.EventHandler(this.ArrlCheckBox_CheckedChanged);
            // 
            // ShowToolStripDropDownButton
            // 
            this.ShowToolStripDropDownButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.ShowToolStripDropDownButton.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.ShowAllQsoMenuItem,
            this.ShowSubmittedQsoMenuItem,
            this.ShowArrlSubmittedMenuItem,
            this.ShowQsoMenuItem});
            resources.ApplyResources(this.ShowToolStripDropDownButton, "ShowToolStripDropDownButton");
            this.ShowToolStripDropDownButton.Name = "ShowToolStripDropDownButton";
            // 
            // ShowAllQsoMenuItem
            // 
            this.ShowAllQsoMenuItem.Name = "ShowAllQsoMenuItem";
            resources.ApplyResources(this.ShowAllQsoMenuItem, "ShowAllQsoMenuItem");
            this.ShowAllQsoMenuItem.Click += new System.EventHandler(this.ShowAllQsoMenuItem_Click);
            // 
            // ShowSubmittedQsoMenuItem
            // 
            this.ShowSubmittedQsoMenuItem.Name = "ShowSubmittedQsoMenuItem";
            resources.ApplyResources(this.ShowSubmittedQsoMenuItem, "ShowSubmittedQsoMenuItem");
            this.ShowSubmittedQsoMenuItem.Click += new System.EventHandler(this.ShowSubmittedQsoMenuItem_Click);
            // 
            // ShowArrlSubmittedMenuItem
            // 
            this.ShowArrlSubmittedMenuItem.Name = "ShowArrlSubmittedMenuItem";
            resources.ApplyResources(this.ShowArrlSubmittedMenuItem, "ShowArrlSubmittedMenuItem");
            this.ShowArrlSubmittedMenuItem.Click += new System.EventHandler(this.ShowArrlSubmittedMenuItem_Click);
            // 
            // ShowQsoMenuItem
            // 
            this.ShowQsoMenuItem.Name = "ShowQsoMenuItem";
            resources.ApplyResources(this.ShowQsoMenuItem, "ShowQsoMenuItem");
            this.ShowQsoMenuItem.Click += new System.EventHandler(this.ShowQsoMenuItem_Click);
            // 
            // showBandToolStripComboBox
            // 
            this.showBandToolStripComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.showBandToolStripComboBox.Items.AddRange(new object[] {
            resources.GetString("showBandToolStripComboBox.Items"),
            resources.GetString("showBandToolStripComboBox.Items1"),
            resources.GetString("showBandToolStripComboBox.Items2"),
            resources.GetString("showBandToolStripComboBox.Items3")});
            this.showBandToolStripComboBox.Name = "showBandToolStripComboBox";
            resources.ApplyResources(this.showBandToolStripComboBox, "showBandToolStripComboBox");
            // 
            // GridContextMenuStrip
            // 
            this.GridContextMenuStrip.Name = "GridContextMenuStrip";
            resources.ApplyResources(this.GridContextMenuStrip, "GridContextMenuStrip");
            this.GridContextMenuStrip.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.GridContextMenuStrip_ItemClicked);
            // 
            // WasAwardControl
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.OuterSplitContainer);
            this.Name = "WasAwardControl";
            this.MainSplitContainer.Panel1.ResumeLayout(false);
            this.MainSplitContainer.Panel1.PerformLayout();
            this.MainSplitContainer.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.MainSplitContainer)).EndInit();
            this.MainSplitContainer.ResumeLayout(false);
            this.LegendGroupBox.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.SubmissionDataGridView)).EndInit();
            this.OuterSplitContainer.Panel1.ResumeLayout(false);
            this.OuterSplitContainer.Panel2.ResumeLayout(false);
            this.OuterSplitContainer.Panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.OuterSplitContainer)).EndInit();
            this.OuterSplitContainer.ResumeLayout(false);
            this.MainTabControl.ResumeLayout(false);
            this.SubmissionTabPage.ResumeLayout(false);
            this.MainToolStrip.ResumeLayout(false);
            this.MainToolStrip.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion

    }
}
