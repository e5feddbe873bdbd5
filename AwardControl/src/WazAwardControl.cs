#region

using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using LogOM.BE;
using LogOM.BL;
using LogOM.Common;
using LogOM.Storage;

#endregion

namespace AwardControl
{
    public partial class WazAwardControl : UserControl
    {
        /// <summary>
        /// Hosts receive the action name and QSO id as text, for example Resources.OpenQso with a
        /// QSO id.
        /// </summary>
        public delegate void ContextMenuClickHandler(string action, string qsoId);

        /// <summary>
        /// Carries a Log that a child FormShowQsl wants exported as ADIF. RouteExportAdif hands it
        /// to ExportToAdifEvent without changing it, so the host receives the same Log object the
        /// child built.
        /// </summary>
        public delegate void ExportToAdifHandler(Log tempLog);

        /// <summary>
        /// Same shape as the ADIF handler. It is used for CSV export through RouteExportCsv and
        /// ExportToCsvEvent, and the Log reaches the host unchanged.
        /// </summary>
        public delegate void ExportToCsvHandler(Log tempLog);

        /// <summary>
        /// Maps a zone key ("1" to "40") to its description. Built once in the constructor and
        /// shared by every load.
        /// </summary>
        private readonly Dictionary<string, string> _statisticKeys = new Dictionary<string, string>();
        /// <summary>
        /// Each loader replaces this with a fresh AwardStatistics built from its main query before
        /// it builds any rows. If that query throws before the replacement, the loader iterates
        /// whatever the field already held. That can be the key-only object from the constructor,
        /// the previous load's statistics, or a list given to LoadSubmissionList.
        /// </summary>
        private AwardStatistics _statisticList;
        /// <summary>
        /// Starts as an empty Award so it is not null before the constructor's first selection. The
        /// selection handler and checkboxDisplayWorkedQso_Click replace it with the combo's item.
        /// Its AwardCode picks the loader, its AwardSearchParameters are cloned for every query,
        /// and its Band names the single status column in LoadAwardStatistics.
        /// </summary>
        private Award _selectedAward = new Award();
        /// <summary>
        /// Holds the last "find QSO" search result. It is replaced on each search.
        /// </summary>
        private Log _foundQsoLog = new Log();

        /// <summary>
        /// These counters are filled during each load and read in its finally block to write the
        /// summary labels.
        /// </summary>
        private int counterSubmitted;
        /// <summary>
        /// Counts "NV" results, which SetAwardState returns for the CreditSubmitted aggregate
        /// status when no credit mark was found on any QSO of the zone and band.
        /// </summary>
        private int nonVerifiedCounter;
        /// <summary>
        /// Counts "NE" results. SetAwardState returns "NE" for both the NotVerified and the NoQsl
        /// aggregate status, so both end up here.
        /// </summary>
        private int nonExistentCounter;
        /// <summary>
        /// Counts "GS" results, returned for the Verified aggregate status when neither credit pass
        /// in SetAwardState found a match.
        /// </summary>
        private int localVerifiedCounter;
        /// <summary>
        /// Counts "Y" results, returned for the CreditGranted aggregate status when neither credit
        /// pass found a match.
        /// </summary>
        private int creditGrantedCounter;
        /// <summary>
        /// The denominator of most summary labels. In the mode loaders and LoadAwardStatistics it
        /// counts keyed zones with a worked band. In LoadStatisticsPerBand it counts worked
        /// zone-band pairs instead.
        /// </summary>
        private int analyzedObjectCounter;
        /// <summary>
        /// Counts "AV" results, where a QSO in the zone and band carries a submitted credit for one
        /// of the codes the loader passed to SetAwardState.
        /// </summary>
        private int awardVerifiedCounter;
        /// <summary>
        /// Counts "IV" results, where a QSO in the zone and band carries a granted credit for one
        /// of those codes.
        /// </summary>
        private int internVerifiedCounter;
        /// <summary>
        /// Per-row tally of "IV" cells for the Score cell. Only LoadStatisticsPerBand zeroes and
        /// reads the four row and score counters; the other loaders leave them untouched.
        /// </summary>
        private int rowVerifiedCounter;
        /// <summary>
        /// Running total of "IV" cells across all rows of LoadStatisticsPerBand. It is the first
        /// figure of labelNoconfirmed.
        /// </summary>
        private int scoreVerifiedCounter;
        /// <summary>
        /// Reset together with rowVerifiedCounter at the start of each row. It counts every band
        /// cell in the row with a non-empty code other than "IV".
        /// </summary>
        private int rowPendingCounter;
        /// <summary>
        /// Running total of non-"IV" cells with a code. It is added to scoreVerifiedCounter to give
        /// the middle figure of labelNoconfirmed.
        /// </summary>
        private int scorePendingCounter;

        /// <summary>
        /// Fills the 40 zone keys, loads the CQ-zone awards and selects the first one. That
        /// selection triggers the first grid load.
        /// </summary>
        public WazAwardControl()
        {
            // Creates the grid, combos, labels and checkboxes declared in the designer part. It
            // must run before any of those controls is touched below.
            InitializeComponent();

            // Any exception during setup reaches the empty catch at the end. The control then
            // still appears, with only the steps reached before the failure done.
            try
            {
                // Used here only to read the stored award list.
                var fm = new FileManagement();

                // Replaces the dictionary created by the field initializer with an empty one. The
                // loop below can then Add all 40 keys without meeting an existing key, which would
                // make Add throw.
                _statisticKeys = new Dictionary<string, string>();
                // Keys "1" to "40" map to descriptions such as "CQ Zone 7". A zone's Cqz number,
                // as text, is its key.
                for (var iDx = 1; iDx <= 40; iDx++)
                    _statisticKeys.Add(iDx.ToString(), "CQ Zone " + iDx);

                // This first statistics object knows only the keys. The first load replaces it
                // with one filled from the log.
                _statisticList = new AwardStatistics(_statisticKeys);

                // Clears anything the designer placed in the award combo, so it lists only the
                // CQ-zone awards added below.
                comboBoxWazAwardStatistics.Items.Clear();
                // The band combo index is set before the handler is attached, so setting it does
                // not start a load with no award chosen.
                comboBoxBands.SelectedIndex = 0;

                // If loading the award list throws, the catch at the end swallows it. The award
                // combo then stays empty and no load ever runs.
                Awards awards = fm.LoadAwardList();
                foreach (Award award in awards)
                {
                    // Only awards sponsored under CQ zones are listed.
                    if (award.AwardSponsor == AwardSponsorEnum.Cqz)
                        comboBoxWazAwardStatistics.Items.Add(award);
                }

                // Both combos are wired only after they are filled, so the single load comes from
                // the selection just below.
                comboBoxWazAwardStatistics.SelectedIndexChanged += comboBoxWazAwardStatistics_SelectedIndexChanged;
                // Both combos share one handler, so a mode change reloads the grid for the award
                // that is already selected.
                comboBoxBands.SelectedIndexChanged += comboBoxWazAwardStatistics_SelectedIndexChanged;

                // With no matching awards nothing is selected, and the grid stays empty.
                if (comboBoxWazAwardStatistics.Items.Count > 0)
                    comboBoxWazAwardStatistics.SelectedIndex = 0;
            }
            catch
            { }
        }

        /// <summary>
        /// Mixed-mode loader. Rebuilds the grid with one column per selected band and recounts
        /// every zone from the log, using only the "CQZ.MIXED" credit code.
        /// </summary>
        private void LoadMixedModeStatistics()
        {
            // The outer try exists for its finally, which resumes layout and writes the labels
            // whatever happens. The inner try logs a failure before that finally runs.
            try
            {
                // Errors from column building, statistics or row filling land in the catch at the
                // end of this try. Rows already added stay visible.
                try
                {
                    // The counters are fields shared with SetAwardState, so they must be zeroed
                    // before every rebuild or the totals would keep growing.
                    counterSubmitted = 0;
                    nonVerifiedCounter = 0;
                    nonExistentCounter = 0;
                    localVerifiedCounter = 0;
                    creditGrantedCounter = 0;
                    awardVerifiedCounter = 0;
                    internVerifiedCounter = 0;
                    analyzedObjectCounter = 0;
                    // Bands are added in a fixed order from 160M to 70CM, and the grid columns
                    // follow that order, not the order in the configuration.
                    var bandList = new List<string>();

                    // Contains works on the configured selection. If it is a single string, a test
                    // like "0M" would match several bands, but the names checked here all differ
                    // as whole tokens.
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("160M"))
                        bandList.Add("160M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("80M"))
                        bandList.Add("80M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("40M"))
                        bandList.Add("40M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("30M"))
                        bandList.Add("30M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("20M"))
                        bandList.Add("20M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("17M"))
                        bandList.Add("17M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("15M"))
                        bandList.Add("15M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("12M"))
                        bandList.Add("12M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("10M"))
                        bandList.Add("10M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("6M"))
                        bandList.Add("6M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("2M"))
                        bandList.Add("2M");

                    // 70CM is the last of the twelve band names tested. A configured band outside
                    // these names never gets a column in this view.
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("70CM"))
                        bandList.Add("70CM");

                    // Layout is suspended while rows and columns are rebuilt. The finally block
                    // always resumes it.
                    dataGridViewItems.SuspendLayout();
                    // Rows from the previous load, together with their QSO and statistic tags, are
                    // dropped before the new columns are made.
                    dataGridViewItems.Rows.Clear();

                    #region Initialize Columns

                    // The columns are rebuilt because the band set can change between loads. Rows
                    // were cleared first.
                    dataGridViewItems.Columns.Clear();
                    // The Call column shows the zone key. The mouse-click handler treats a click
                    // in a column named "Call" as a click on the whole zone.
                    dataGridViewItems.Columns.Add("Call", "Call");
                    // Holds the zone description from AwardStatistics. The loader checks it
                    // against the 40 built-in descriptions below.
                    dataGridViewItems.Columns.Add("CQ Zone", "CQ Zone");

                    foreach (var band in bandList)
                    {
                        // Each band column is named by its band text. Later code reaches the cell
                        // with Cells[band], and SetAwardState is given the same text to match QSO
                        // bands.
                        dataGridViewItems.Columns.Add(band, band);
                        // A fixed 35-pixel width keeps the band columns narrow, since a cell holds
                        // at most a two-letter code such as "GS".
                        dataGridViewItems.Columns[band].Width = 35;
                        dataGridViewItems.Columns[band].DefaultCellStyle.Alignment =
                            DataGridViewContentAlignment.MiddleCenter;
                    }
                    // The names "CallA", "Log" and "Credit" are looked up by text in AddQSOData,
                    // SetFoundQso and the click handlers. Renaming one here breaks them.
                    dataGridViewItems.Columns.Add("CallA", "CallA");
                    dataGridViewItems.Columns.Add("Log", "Log");
                    dataGridViewItems.Columns.Add("Credit", "Credit");

                    // The LoTW checkbox column is named from a resource string, and other methods
                    // index it by that same resource.
                    var lCbCheckBoxColumn = new DataGridViewCheckBoxColumn
                                                {
                                                    HeaderText = Resources.Lotw,
                                                    Name = Resources.Lotw,
                                                    AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells,
                                                    FlatStyle = FlatStyle.Standard,
                                                    ThreeState = false,
                                                    CellTemplate = new DataGridViewCheckBoxCell(),
                                                    TrueValue = true,
                                                    FalseValue = false,
                                                    Tag = null,
                                                    ReadOnly = false
                                                };

                    // The LoTW checkbox column comes after Credit. AddQSOData or the find action
                    // ticks it when a shown QSO has a LoTW receipt.
                    dataGridViewItems.Columns.Add(lCbCheckBoxColumn);

                    #endregion

                    dataGridViewItems.AutoResizeRows();

                    #region Create A List of QSO for a fast search

                    // An empty Log stands in if the query throws, so the grid still builds with no
                    // worked zones.
                    var qsoList = new Log();

                    try
                    {
                        // The award's parameters are cloned so the extra filters added here are
                        // not written back into the stored award.
                        var awardSearchParameters = _selectedAward.AwardSearchParameters.Clone();
                        // qsoList serves twice. It feeds the zone statistics below, and
                        // SetAwardState scans it for QSOs with granted or submitted credit marks.
                        qsoList = DatabaseManagement.CurrentDatabase.GetLog(awardSearchParameters);

                        // The statistics are rebuilt from scratch on each load. This replaces
                        // anything given to LoadSubmissionList.
                        _statisticList = new AwardStatistics(_statisticKeys);

                        // Each QSO adds its band, mode, QSL state and submission state under its
                        // zone number. _statisticKeys supplies the zone descriptions.
                        foreach (var item in qsoList)
                        {
                            // The zone number is turned into text, so a QSO with Cqz 14 is filed
                            // under key "14", the same key the constructor built.
                            _statisticList.AddKeyBand(item.Band, item.Mode, item.QslRcvd, item.EqslQslRcvd,
                                                      item.LotwQslRcvd, item.QslSent, item.EqslQslSent, item.LotwQslSent,
                                                      item.Cqz.ToString(), item.GetSubmissionStatus(SubmissionTypeEnum.Any), _statisticKeys);
                        }
                    }
                    catch (Exception ex)
                    {
                        // If GetLog throws, qsoList is still the empty Log and _statisticList was
                        // not rebuilt. If the loop throws instead, the statistics hold only the
                        // QSOs added before the failure.
                        LogWriter.Write(ex);
                    }

                    #endregion

                    #region Create a List of QSOs for fast verificaton (ARRL Verification)

                    // This second log holds only QSOs already submitted for ARRL credit. The "GS"
                    // case in SetAwardState searches it for a QSO to show.
                    var awardQslLog = new Log();

                    try
                    {
                        var searchParameters = _selectedAward.AwardSearchParameters.Clone();
                        // The ARRLSUBMITTED query parameter and the ArrlSubmitted call both go
                        // onto this clone, so the stored award search is left as it was.
                        searchParameters.Add(new QueryParameter("ARRLSUBMITTED"));
                        searchParameters.ArrlSubmitted();

                        // awardQslLog is read only by the "GS" branch of SetAwardState, which
                        // takes a QSO from it to show on the row.
                        awardQslLog = DatabaseManagement.CurrentDatabase.GetLog(searchParameters);
                    }
                    catch (Exception ex)
                    {
                        // On failure awardQslLog stays empty. "GS" cells still get their code and
                        // colour, but they bring no QSO to the row.
                        LogWriter.Write("WarnigDetectorControl:DatabaseSearch :", ex);
                    }

                    #endregion

                    #region Populate the Grid with Data

                    // Only the "CQZ.MIXED" credit code marks cells as "IV" or "AV" in this view.
                    var statisticsList = new List<string> { "CQZ.MIXED" };

                    // Rows follow the enumeration order of _statisticList. Nothing here sorts
                    // them.
                    foreach (var stat in _statisticList)
                    {
                        // counterSubmitted counts every keyed zone before the worked-only filter,
                        // so the filter hides rows without lowering the total.
                        if (stat.Key != string.Empty)
                        {
                            counterSubmitted++;
                        }

                        // When the worked-only option is on, zones never worked in any mode are
                        // left out.
                        if (checkboxDisplayWorkedQso.Checked && !stat.WorkedStatus.Worked)
                            continue;

                        // Becomes true as soon as any selected band of this zone is worked. It
                        // decides whether the zone joins analyzedObjectCounter.
                        bool recordHasCqz = false;

                        // The row's Tag holds the zone's AwardStatistic. The click, context-menu
                        // and find handlers cast it back from there.
                        var index = dataGridViewItems.Rows.Add();
                        dataGridViewItems.Rows[index].Tag = stat;
                        // Keys are upper-cased and trimmed for display, the same way SetAwardState
                        // and the queries normalise them.
                        dataGridViewItems.Rows[index].Cells["Call"].Value = stat.Key.ToUpper().Trim();
                        dataGridViewItems.Rows[index].Cells["CQ Zone"].Value = stat.Description;

                        // A zone description not among the 40 built-in names is shown in red as
                        // unknown.
                        if (!_statisticKeys.ContainsValue(stat.Description))
                        {
                            dataGridViewItems.Rows[index].Cells["CQ Zone"].Style.BackColor = Color.Red;
                            dataGridViewItems.Rows[index].Cells["CQ Zone"].Style.ForeColor = Color.White;
                        }

                        // Receives the QSO from SetAwardState for each band. Only the first
                        // non-null one reaches the row, because AddQSOData ignores later ones once
                        // CallA is filled.
                        QSO aQso = null;
                        // A band's status replaces top only when top compares greater. The
                        // starting value NotWorked must therefore sort after the four ranked
                        // statuses for any of them to be kept.
                        ReceivedStatusEnum top = ReceivedStatusEnum.NotWorked;

                        // Set when any band returns "AV". When the zone is counted, it wins over
                        // every ranked status.
                        bool awardVerified = false;
                        // Set when any band returns "IV". It wins over "AV" and over every ranked
                        // status.
                        bool internVerified = false;

                        foreach (var band in bandList)
                        {
                            // These starting values are replaced by SetAwardState's out
                            // parameters, which also apply the row striping to cells with no
                            // status colour.
                            Color aBackColor = Color.White;
                            Color aFontColor = Color.Black;
                            string aReceivedStatus = string.Empty;
                            // GetBand returns this zone's statistics for one band. Worked is
                            // tested before anything else is read from it.
                            Band aBandStats = stat.TheBands.GetBand(band);
                            // Unworked bands keep an empty cell with no Tag. The click handler
                            // ignores such cells because their value is null.
                            if (aBandStats.Worked)
                            {
                                recordHasCqz = true;
                                // The mixed status merges paper QSL and LoTW receipt across all
                                // modes on this band.
                                SetAwardState(aBandStats.WorkedStatus.Mixed.QslAndLotwRcvdStatus, qsoList,
                                              awardQslLog,
                                              false, stat.Key, band,
                                              statisticsList,
                                              index, out aFontColor, out aBackColor, out aReceivedStatus, out aQso);

                                // The cell shows the short code from SetAwardState: "IV", "AV",
                                // "Y", "GS", "NV", "NE" or empty.
                                dataGridViewItems.Rows[index].Cells[band].Value = aReceivedStatus;
                                dataGridViewItems.Rows[index].Cells[band].Style.BackColor = aBackColor;
                                dataGridViewItems.Rows[index].Cells[band].Style.ForeColor = aFontColor;
                                // The band cell's Tag holds the Band statistics. The click handler
                                // needs it to open that band's QSOs.
                                dataGridViewItems.Rows[index].Cells[band].Tag = aBandStats;
                                AddQSOData(index, aQso, aReceivedStatus);

                                // "IV" and "AV" cells set only their flag and skip the ranking
                                // below. After all bands, "IV" takes priority over "AV", and "AV"
                                // over the ranked status.
                                if (aReceivedStatus == "IV")
                                {
                                    internVerified = true;
                                    continue;
                                }
                                if (aReceivedStatus == "AV")
                                {
                                    awardVerified = true;
                                    continue;
                                }

                                // The remaining codes come from the aggregate status. An empty
                                // code matches no case and leaves top unchanged.
                                switch (aReceivedStatus)
                                {
                                    case "Y":
                                        // The ranking keeps the smallest ReceivedStatusEnum value
                                        // seen across the bands. Which status each zone is counted
                                        // under therefore depends on the declared order of that
                                        // enum.
                                        if (top > ReceivedStatusEnum.CreditGranted)
                                        {
                                            top = ReceivedStatusEnum.CreditGranted;
                                        }
                                        break;
                                    // "GS" maps back to Verified, the aggregate status
                                    // SetAwardState turned into "GS".
                                    case "GS":
                                        if (top > ReceivedStatusEnum.Verified)
                                        {
                                            top = ReceivedStatusEnum.Verified;
                                        }
                                        break;
                                    // "NV" maps back to CreditSubmitted.
                                    case "NV":
                                        if (top > ReceivedStatusEnum.CreditSubmitted)
                                        {
                                            top = ReceivedStatusEnum.CreditSubmitted;
                                        }
                                        break;
                                    // "NE" maps to NoQsl even when SetAwardState produced it from
                                    // NotVerified, so both kinds of zone land in
                                    // nonExistentCounter.
                                    case "NE":
                                        if (top > ReceivedStatusEnum.NoQsl)
                                        {
                                            top = ReceivedStatusEnum.NoQsl;
                                        }
                                        break;
                                }
                            }
                        }

                        // Rows with an empty key are shown but never counted, so the totals cover
                        // only real zones.
                        if (stat.Key != string.Empty)
                        {
                            // A zone counts as analysed once any selected band was worked. A zone
                            // hidden by the worked-only filter is skipped before this point and is
                            // not counted.
                            if (recordHasCqz)
                            {
                                analyzedObjectCounter++;
                            }

                            // Each zone goes into exactly one of these counters, even when it has
                            // cells with several different statuses.
                            if (internVerified)
                            {
                                internVerifiedCounter++;
                            }
                            else if (awardVerified)
                            {
                                awardVerifiedCounter++;
                            }
                            else
                                switch (top)
                                {
                                    // A top still at NotWorked joins none of these counters. An
                                    // example is a zone whose worked bands all came back with an
                                    // empty code, which may still count as analysed.
                                    case ReceivedStatusEnum.CreditGranted:
                                        creditGrantedCounter++;
                                        break;
                                    // Example: a zone with "GS" on 20M and "NE" on 40M is counted
                                    // once, under whichever of Verified and NoQsl has the smaller
                                    // enum value.
                                    case ReceivedStatusEnum.Verified:
                                        localVerifiedCounter++;
                                        break;
                                    case ReceivedStatusEnum.CreditSubmitted:
                                        nonVerifiedCounter++;
                                        break;
                                    case ReceivedStatusEnum.NoQsl:
                                        nonExistentCounter++;
                                        break;
                                }
                        }
                    }

                    #endregion
                }
                catch (Exception ex)
                {
                    // This catch is reached for errors outside the two query blocks, such as grid
                    // or statistics failures, because those blocks catch their own.
                    LogWriter.Write(ex);
                }
            }
            finally
            {
                // The labels are written in finally so they still update after an exception. In
                // that case they show the counts reached before the failure.
                dataGridViewItems.ResumeLayout();
                // The label reads analysed over submitted, for example "32/40" when 32 of 40 keyed
                // zones have a worked band.
                labelBoth.Text = analyzedObjectCounter.ToString() + "/" + counterSubmitted.ToString();

                // Red marks a total above the number of defined zones (40). That can only happen
                // when the log gives zone numbers outside 1 to 40.
                if (counterSubmitted > _statisticKeys.Count)
                    labelBoth.ForeColor = Color.Red;
                else
                    labelBoth.ForeColor = SystemColors.ControlText;

                // Each label shows its counter over the analysed count, for example "12/32". The
                // label names do not match the counters they show, so keep each pairing as
                // written.
                labelAwardVerified.Text = creditGrantedCounter.ToString() + "/" + analyzedObjectCounter.ToString();
                // localVerifiedCounter here holds zones whose best ranked code was "GS".
                labelInternVerified.Text = localVerifiedCounter.ToString() + "/" + analyzedObjectCounter.ToString();
                // nonVerifiedCounter holds zones ranked at "NV". For 40 keyed zones with 32
                // analysed, this label might read "5/32".
                labelNV.Text = nonVerifiedCounter + "/" + analyzedObjectCounter.ToString();
                // awardVerifiedCounter holds zones with an "AV" cell and no "IV" cell.
                labelLackingVerification.Text = awardVerifiedCounter + "/" + analyzedObjectCounter.ToString();
                // internVerifiedCounter holds zones with at least one "IV" cell.
                lblWIU.Text = internVerifiedCounter + "/" + analyzedObjectCounter.ToString();
                // nonExistentCounter holds zones ranked at "NE". The six status counts add up to
                // at most the analysed count, since each zone joins one of them or none.
                labelUnconfirmed.Text = nonExistentCounter + "/" + analyzedObjectCounter.ToString();
            }
        }

        /// <summary>
        /// Phone-only version of the mixed loader. The worked test, the status and the credit code
        /// ("CQZ.PHONE") all use phone data.
        /// </summary>
        private void LoadPhoneStatistics()
        {
            // Same two-level try and finally as the mixed loader. Errors are logged, then layout
            // is resumed and the labels are written.
            try
            {
                try
                {
                    // The eight counters this view shows are zeroed first. The row and score
                    // counters are left alone, because only LoadStatisticsPerBand reads them.
                    counterSubmitted = 0;
                    nonVerifiedCounter = 0;
                    nonExistentCounter = 0;
                    localVerifiedCounter = 0;
                    creditGrantedCounter = 0;
                    awardVerifiedCounter = 0;
                    internVerifiedCounter = 0;
                    analyzedObjectCounter = 0;

                    // The band list is built from the same twelve names in the same order, so the
                    // phone grid has the same columns as the mixed grid.
                    var bandList = new List<string>();

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("160M"))
                        bandList.Add("160M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("80M"))
                        bandList.Add("80M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("40M"))
                        bandList.Add("40M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("30M"))
                        bandList.Add("30M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("20M"))
                        bandList.Add("20M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("17M"))
                        bandList.Add("17M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("15M"))
                        bandList.Add("15M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("12M"))
                        bandList.Add("12M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("10M"))
                        bandList.Add("10M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("6M"))
                        bandList.Add("6M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("2M"))
                        bandList.Add("2M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("70CM"))
                        bandList.Add("70CM");

                    // Layout stays suspended until the finally block below.
                    dataGridViewItems.SuspendLayout();
                    dataGridViewItems.Rows.Clear();

                    #region Initialize Columns

                    // The column set matches the mixed view. The Call, CallA, Log and Credit names
                    // must match the lookups made elsewhere.
                    dataGridViewItems.Columns.Clear();
                    dataGridViewItems.Columns.Add("Call", "Call");
                    dataGridViewItems.Columns.Add("CQ Zone", "CQ Zone");

                    foreach (var band in bandList)
                    {
                        dataGridViewItems.Columns.Add(band, band);
                        dataGridViewItems.Columns[band].Width = 35;
                        dataGridViewItems.Columns[band].DefaultCellStyle.Alignment =
                            DataGridViewContentAlignment.MiddleCenter;
                    }

                    dataGridViewItems.Columns.Add("CallA", "CallA");
                    dataGridViewItems.Columns.Add("Log", "Log");
                    dataGridViewItems.Columns.Add("Credit", "Credit");

                    // Named from Resources.Lotw like in the other loaders, so AddQSOData and the
                    // find action can reach it in any view.
                    var lCbBoxColumn = new DataGridViewCheckBoxColumn
                                           {
                                               HeaderText = Resources.Lotw,
                                               Name = Resources.Lotw,
                                               AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells,
                                               FlatStyle = FlatStyle.Standard,
                                               ThreeState = false,
                                               CellTemplate = new DataGridViewCheckBoxCell(),
                                               TrueValue = true,
                                               FalseValue = false,
                                               Tag = null,
                                               ReadOnly = false
                                           };

                    dataGridViewItems.Columns.Add(lCbBoxColumn);

                    #endregion

                    dataGridViewItems.AutoResizeRows();

                    #region Create A List of QSO for a fast search

                    // Falls back to an empty log if the query fails. SetAwardState then finds no
                    // credit marks in it.
                    var qsoList = new Log();

                    try
                    {
                        var awardSearchParameters = _selectedAward.AwardSearchParameters.Clone();
                        // Because qsoList holds every mode, the credit scans in SetAwardState look
                        // at QSOs of all modes on the band. Only a QSO with a "CQZ.PHONE" mark can
                        // match there.
                        qsoList = DatabaseManagement.CurrentDatabase.GetLog(awardSearchParameters);

                        // Rebuilt from the unfiltered log. The phone view then reads only
                        // WorkedStatus.Phone and WorkedPhone from it.
                        _statisticList = new AwardStatistics(_statisticKeys);

                        foreach (var item in qsoList)
                        {
                            _statisticList.AddKeyBand(item.Band, item.Mode, item.QslRcvd, item.EqslQslRcvd,
                                                      item.LotwQslRcvd, item.QslSent, item.EqslQslSent, item.LotwQslSent,
                                                      item.Cqz.ToString(), item.GetSubmissionStatus(SubmissionTypeEnum.Any), _statisticKeys);
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("WarnigDetectorControl:DatabaseSearch :", ex);
                    }

                    #endregion

                    #region Create a List of QSOs for fast verificaton (ARRL Verification)

                    var awardQslLog = new Log();

                    try
                    {
                        // The phone filter is applied only to the verification query. The main
                        // query stays unfiltered, and phone is instead selected per band through
                        // WorkedPhone.
                        var searchParameters = _selectedAward.AwardSearchParameters.Clone();
                        searchParameters.Add(new QueryParameter("ARRLSUBMITTED"));
                        // AddPhoneSearch narrows this second query to phone QSOs, so the QSO shown
                        // for a "GS" cell is a phone contact.
                        searchParameters.AddPhoneSearch();
                        searchParameters.ArrlSubmitted();

                        awardQslLog = DatabaseManagement.CurrentDatabase.GetLog(searchParameters);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("WarnigDetectorControl:DatabaseSearch :", ex);
                    }

                    #endregion

                    #region Populate the Grid with Data

                    // Cells are marked "IV" or "AV" only for a granted or submitted "CQZ.PHONE"
                    // credit.
                    var statisticsList = new List<string> { "CQZ.PHONE" };

                    foreach (var stat in _statisticList)
                    {
                        if (stat.Key != string.Empty)
                        {
                            counterSubmitted++;
                        }

                        // With the filter on, zones with no phone contact are hidden.
                        if (checkboxDisplayWorkedQso.Checked && !stat.WorkedStatus.Phone.Worked)
                            continue;

                        bool recordHasCqz = false;

                        // The row is added only after the filter, so hidden zones get no row and
                        // no tags.
                        var index = dataGridViewItems.Rows.Add();
                        dataGridViewItems.Rows[index].Tag = stat;
                        dataGridViewItems.Rows[index].Cells["Call"].Value = stat.Key.ToUpper().Trim();
                        dataGridViewItems.Rows[index].Cells["CQ Zone"].Value = stat.Description;

                        if (!_statisticKeys.ContainsValue(stat.Description))
                        {
                            dataGridViewItems.Rows[index].Cells["CQ Zone"].Style.BackColor = Color.Red;
                            dataGridViewItems.Rows[index].Cells["CQ Zone"].Style.ForeColor = Color.White;
                        }

                        QSO aQso = null;
                        ReceivedStatusEnum top = ReceivedStatusEnum.NotWorked;

                        bool awardVerified = false;
                        bool internVerified = false;

                        foreach (var band in bandList)
                        {
                            Color aBackColor = Color.White;
                            Color aFontColor = Color.Black;
                            string aReceivedStatus = string.Empty;
                            Band aBandStats = stat.TheBands.GetBand(band);
                            // A band counts only if phone was worked on it, so a band worked in CW
                            // alone stays blank here.
                            if (aBandStats.TheModes.WorkedPhone())
                            {
                                // The zone counts as analysed once any selected band had a phone
                                // QSO.
                                recordHasCqz = true;
                                // The phone aggregate status of this band supplies the fallback
                                // code when no credit mark is found.
                                SetAwardState(aBandStats.WorkedStatus.Phone.QslAndLotwRcvdStatus, qsoList,
                                              awardQslLog, false,
                                              stat.Key, band, statisticsList,
                                              index, out aFontColor, out aBackColor, out aReceivedStatus, out aQso);

                                dataGridViewItems.Rows[index].Cells[band].Value = aReceivedStatus;
                                dataGridViewItems.Rows[index].Cells[band].Style.BackColor = aBackColor;
                                dataGridViewItems.Rows[index].Cells[band].Style.ForeColor = aFontColor;
                                dataGridViewItems.Rows[index].Cells[band].Tag = aBandStats;
                                AddQSOData(index, aQso, aReceivedStatus);

                                // The "IV" and "AV" handling and the ranking switch below follow
                                // the mixed loader exactly.
                                if (aReceivedStatus == "IV")
                                {
                                    internVerified = true;
                                    continue;
                                }
                                if (aReceivedStatus == "AV")
                                {
                                    awardVerified = true;
                                    continue;
                                }

                                switch (aReceivedStatus)
                                {
                                    case "Y":
                                        if (top > ReceivedStatusEnum.CreditGranted)
                                        {
                                            top = ReceivedStatusEnum.CreditGranted;
                                        }
                                        break;
                                    case "GS":
                                        if (top > ReceivedStatusEnum.Verified)
                                        {
                                            top = ReceivedStatusEnum.Verified;
                                        }
                                        break;
                                    case "NV":
                                        if (top > ReceivedStatusEnum.CreditSubmitted)
                                        {
                                            top = ReceivedStatusEnum.CreditSubmitted;
                                        }
                                        break;
                                    case "NE":
                                        if (top > ReceivedStatusEnum.NoQsl)
                                        {
                                            top = ReceivedStatusEnum.NoQsl;
                                        }
                                        break;
                                }
                            }
                        }
                        // The counting rules match the mixed loader, with "worked" meaning worked
                        // in phone.
                        if (stat.Key != string.Empty)
                        {
                            if (recordHasCqz)
                            {
                                analyzedObjectCounter++;
                            }

                            if (internVerified)
                            {
                                internVerifiedCounter++;
                            }
                            else if (awardVerified)
                            {
                                awardVerifiedCounter++;
                            }
                            else
                                switch (top)
                                {
                                    case ReceivedStatusEnum.CreditGranted:
                                        creditGrantedCounter++;
                                        break;
                                    case ReceivedStatusEnum.Verified:
                                        localVerifiedCounter++;
                                        break;
                                    case ReceivedStatusEnum.CreditSubmitted:
                                        nonVerifiedCounter++;
                                        break;
                                    case ReceivedStatusEnum.NoQsl:
                                        nonExistentCounter++;
                                        break;
                                }
                        }
                    }

                    #endregion
                }
                catch (Exception ex)
                {
                    LogWriter.Write(ex);
                }
            }
            finally
            {
                // The finally block writes the same labels as the mixed loader: labelBoth and the
                // six status labels.
                dataGridViewItems.ResumeLayout();
                labelBoth.Text = analyzedObjectCounter.ToString() + "/" + counterSubmitted.ToString();

                // With 40 keys, the label turns red only when more than 40 keyed zones were
                // listed.
                if (counterSubmitted > _statisticKeys.Count)
                    labelBoth.ForeColor = Color.Red;
                else
                    labelBoth.ForeColor = SystemColors.ControlText;

                labelAwardVerified.Text = creditGrantedCounter.ToString() + "/" + analyzedObjectCounter.ToString();
                labelInternVerified.Text = localVerifiedCounter.ToString() + "/" + analyzedObjectCounter.ToString();
                labelNV.Text = nonVerifiedCounter + "/" + analyzedObjectCounter.ToString();
                labelLackingVerification.Text = awardVerifiedCounter + "/" + analyzedObjectCounter.ToString();
                lblWIU.Text = internVerifiedCounter + "/" + analyzedObjectCounter.ToString();
                labelUnconfirmed.Text = nonExistentCounter + "/" + analyzedObjectCounter.ToString();
            }
        }

        /// <summary>
        /// CW-only version of the mixed loader, using "CQZ.CW" and CW status on each band.
        /// </summary>
        private void LoadCwStatistics()
        {
            // CW counterpart of LoadPhoneStatistics. The differences are the CW filter on the
            // verification query, the CW worked tests and the "CQZ.CW" credit code.
            try
            {
                try
                {
                    counterSubmitted = 0;
                    nonVerifiedCounter = 0;
                    nonExistentCounter = 0;
                    localVerifiedCounter = 0;
                    creditGrantedCounter = 0;
                    awardVerifiedCounter = 0;
                    internVerifiedCounter = 0;
                    analyzedObjectCounter = 0;
                    // Same twelve-band list as the other mode loaders.
                    var bandList = new List<string>();

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("160M"))
                        bandList.Add("160M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("80M"))
                        bandList.Add("80M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("40M"))
                        bandList.Add("40M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("30M"))
                        bandList.Add("30M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("20M"))
                        bandList.Add("20M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("17M"))
                        bandList.Add("17M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("15M"))
                        bandList.Add("15M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("12M"))
                        bandList.Add("12M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("10M"))
                        bandList.Add("10M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("6M"))
                        bandList.Add("6M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("2M"))
                        bandList.Add("2M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("70CM"))
                        bandList.Add("70CM");

                    // Layout is suspended here and resumed in the finally block.
                    dataGridViewItems.SuspendLayout();
                    dataGridViewItems.Rows.Clear();

                    #region Initialize Columns

                    // The same columns as the other mode views, so the name-based lookups in the
                    // handlers work unchanged.
                    dataGridViewItems.Columns.Clear();
                    dataGridViewItems.Columns.Add("Call", "Call");
                    dataGridViewItems.Columns.Add("CQ Zone", "CQ Zone");

                    foreach (var band in bandList)
                    {
                        dataGridViewItems.Columns.Add(band, band);
                        dataGridViewItems.Columns[band].Width = 35;
                        dataGridViewItems.Columns[band].DefaultCellStyle.Alignment =
                            DataGridViewContentAlignment.MiddleCenter;
                    }

                    dataGridViewItems.Columns.Add("CallA", "CallA");
                    dataGridViewItems.Columns.Add("Log", "Log");
                    dataGridViewItems.Columns.Add("Credit", "Credit");

                    var lCbCheckBoxColumn = new DataGridViewCheckBoxColumn
                                                {
                                                    HeaderText = Resources.Lotw,
                                                    Name = Resources.Lotw,
                                                    AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells,
                                                    FlatStyle = FlatStyle.Standard,
                                                    ThreeState = false,
                                                    CellTemplate = new DataGridViewCheckBoxCell(),
                                                    TrueValue = true,
                                                    FalseValue = false,
                                                    Tag = null,
                                                    ReadOnly = false
                                                };

                    dataGridViewItems.Columns.Add(lCbCheckBoxColumn);

                    #endregion

                    dataGridViewItems.AutoResizeRows();

                    #region Create A List of QSO for a fast search

                    // Empty fallback used when the query below throws.
                    var qsoList = new Log();

                    try
                    {
                        var awardSearchParameters = _selectedAward.AwardSearchParameters.Clone();
                        // As in the phone loader, the main query is not narrowed by mode. The
                        // statistics cover every mode, and the CW view picks the CW data out of
                        // them.
                        qsoList = DatabaseManagement.CurrentDatabase.GetLog(awardSearchParameters);

                        // Rebuilt only if the query above succeeded.
                        _statisticList = new AwardStatistics(_statisticKeys);

                        foreach (var item in qsoList)
                        {
                            _statisticList.AddKeyBand(item.Band, item.Mode, item.QslRcvd, item.EqslQslRcvd,
                                                      item.LotwQslRcvd, item.QslSent, item.EqslQslSent, item.LotwQslSent,
                                                      item.Cqz.ToString(), item.GetSubmissionStatus(SubmissionTypeEnum.Any), _statisticKeys);
                        }
                    }
                    catch (Exception ex)
                    {
                        // On failure the previous statistics stay in _statisticList and are used
                        // for the rows.
                        LogWriter.Write("WarnigDetectorControl:DatabaseSearch :", ex);
                    }

                    #endregion

                    #region <-- Verification -->

                    // Holds only ARRL-submitted CW QSOs, because AddCWSearch is applied to this
                    // query alone.
                    var awardQslLog = new Log();

                    try
                    {
                        var searchParameters = _selectedAward.AwardSearchParameters.Clone();
                        searchParameters.Add(new QueryParameter("ARRLSUBMITTED"));
                        searchParameters.AddCWSearch();
                        searchParameters.ArrlSubmitted();

                        awardQslLog = DatabaseManagement.CurrentDatabase.GetLog(searchParameters);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("WarnigDetectorControl:DatabaseSearch :", ex);
                    }

                    #endregion

                    #region Populate the Grid with Data

                    // Only a "CQZ.CW" credit turns a cell into "IV" or "AV".
                    var statisticsList = new List<string> { "CQZ.CW" };

                    foreach (var stat in _statisticList)
                    {
                        if (stat.Key != string.Empty)
                        {
                            counterSubmitted++;
                        }

                        // With the filter on, zones with no CW contact are hidden.
                        if (checkboxDisplayWorkedQso.Checked && !stat.WorkedStatus.Cw.Worked)
                            continue;

                        // The row index comes from Rows.Add. All cell writes for this zone use it,
                        // as does the striping in SetAwardState.
                        var index = dataGridViewItems.Rows.Add();
                        bool recordHasCqz = false;
                        dataGridViewItems.Rows[index].Tag = stat;
                        dataGridViewItems.Rows[index].Cells["Call"].Value = stat.Key.ToUpper().Trim();
                        dataGridViewItems.Rows[index].Cells["CQ Zone"].Value = stat.Description;

                        if (!_statisticKeys.ContainsValue(stat.Description))
                        {
                            dataGridViewItems.Rows[index].Cells["CQ Zone"].Style.BackColor = Color.Red;
                            dataGridViewItems.Rows[index].Cells["CQ Zone"].Style.ForeColor = Color.White;
                        }

                        QSO aQso = null;
                        ReceivedStatusEnum top = ReceivedStatusEnum.NotWorked;

                        bool awardVerified = false;
                        bool internVerified = false;

                        foreach (var band in bandList)
                        {
                            Color aBackColor = Color.White;
                            Color aFontColor = Color.Black;
                            string aReceivedStatus = string.Empty;
                            var aBandStats = stat.TheBands.GetBand(band);
                            // A band counts only if CW was worked on it.
                            if (aBandStats.TheModes.WorkedCW())
                            {
                                // WorkedCW on the band's modes decides the per-band test. The
                                // filter above used WorkedStatus.Cw.Worked for the zone as a
                                // whole.
                                recordHasCqz = true;
                                // The CW aggregate status of this band supplies the fallback code.
                                SetAwardState(aBandStats.WorkedStatus.Cw.QslAndLotwRcvdStatus, qsoList, awardQslLog,
                                              false, stat.Key, band,
                                              statisticsList,
                                              index, out aFontColor, out aBackColor, out aReceivedStatus, out aQso);

                                dataGridViewItems.Rows[index].Cells[band].Value = aReceivedStatus;
                                dataGridViewItems.Rows[index].Cells[band].Style.BackColor = aBackColor;
                                dataGridViewItems.Rows[index].Cells[band].Style.ForeColor = aFontColor;
                                dataGridViewItems.Rows[index].Cells[band].Tag = aBandStats;
                                // Only the first band that yields a QSO fills the row's QSO
                                // columns.
                                AddQSOData(index, aQso, aReceivedStatus);

                                if (aReceivedStatus == "IV")
                                {
                                    internVerified = true;
                                    continue;
                                }
                                if (aReceivedStatus == "AV")
                                {
                                    awardVerified = true;
                                    continue;
                                }

                                switch (aReceivedStatus)
                                {
                                    case "Y":
                                        if (top > ReceivedStatusEnum.CreditGranted)
                                        {
                                            top = ReceivedStatusEnum.CreditGranted;
                                        }
                                        break;
                                    case "GS":
                                        if (top > ReceivedStatusEnum.Verified)
                                        {
                                            top = ReceivedStatusEnum.Verified;
                                        }
                                        break;
                                    case "NV":
                                        if (top > ReceivedStatusEnum.CreditSubmitted)
                                        {
                                            top = ReceivedStatusEnum.CreditSubmitted;
                                        }
                                        break;
                                    case "NE":
                                        if (top > ReceivedStatusEnum.NoQsl)
                                        {
                                            top = ReceivedStatusEnum.NoQsl;
                                        }
                                        break;
                                }
                            }
                        }
                        // Counting matches the other mode loaders.
                        if (stat.Key != string.Empty)
                        {
                            if (recordHasCqz)
                            {
                                analyzedObjectCounter++;
                            }

                            if (internVerified)
                            {
                                internVerifiedCounter++;
                            }
                            else if (awardVerified)
                            {
                                awardVerifiedCounter++;
                            }
                            else
                                switch (top)
                                {
                                    case ReceivedStatusEnum.CreditGranted:
                                        creditGrantedCounter++;
                                        break;
                                    case ReceivedStatusEnum.Verified:
                                        localVerifiedCounter++;
                                        break;
                                    case ReceivedStatusEnum.CreditSubmitted:
                                        nonVerifiedCounter++;
                                        break;
                                    case ReceivedStatusEnum.NoQsl:
                                        nonExistentCounter++;
                                        break;
                                }
                        }
                    }

                    #endregion
                }
                catch (Exception ex)
                {
                    // Logged at the default level, like the other mode loaders.
                    LogWriter.Write(ex);
                }
            }
            finally
            {
                dataGridViewItems.ResumeLayout();
                labelBoth.Text = analyzedObjectCounter.ToString() + "/" + counterSubmitted.ToString();

                // Red here means more than 40 keyed zones were listed, as in the other zone-count
                // views.
                if (counterSubmitted > _statisticKeys.Count)
                    labelBoth.ForeColor = Color.Red;
                else
                    labelBoth.ForeColor = SystemColors.ControlText;

                labelAwardVerified.Text = creditGrantedCounter.ToString() + "/" + analyzedObjectCounter.ToString();
                labelInternVerified.Text = localVerifiedCounter.ToString() + "/" + analyzedObjectCounter.ToString();
                labelNV.Text = nonVerifiedCounter + "/" + analyzedObjectCounter.ToString();
                labelLackingVerification.Text = awardVerifiedCounter + "/" + analyzedObjectCounter.ToString();
                lblWIU.Text = internVerifiedCounter + "/" + analyzedObjectCounter.ToString();
                labelUnconfirmed.Text = nonExistentCounter + "/" + analyzedObjectCounter.ToString();
            }
        }

        /// <summary>
        /// Digital-only version of the mixed loader. Unlike phone and CW, the digital filter is
        /// also added to the main query.
        /// </summary>
        private void LoadDigitalStatistics()
        {
            // Digital counterpart of the phone and CW loaders.
            try
            {
                try
                {
                    counterSubmitted = 0;
                    nonVerifiedCounter = 0;
                    nonExistentCounter = 0;
                    localVerifiedCounter = 0;
                    creditGrantedCounter = 0;
                    awardVerifiedCounter = 0;
                    internVerifiedCounter = 0;
                    analyzedObjectCounter = 0;

                    // Same twelve-band list as the other mode loaders.
                    var bandList = new List<string>();

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("160M"))
                        bandList.Add("160M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("80M"))
                        bandList.Add("80M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("40M"))
                        bandList.Add("40M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("30M"))
                        bandList.Add("30M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("20M"))
                        bandList.Add("20M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("17M"))
                        bandList.Add("17M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("15M"))
                        bandList.Add("15M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("12M"))
                        bandList.Add("12M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("10M"))
                        bandList.Add("10M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("6M"))
                        bandList.Add("6M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("2M"))
                        bandList.Add("2M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("70CM"))
                        bandList.Add("70CM");

                    // Layout is suspended here and resumed in the finally block.
                    dataGridViewItems.SuspendLayout();
                    dataGridViewItems.Rows.Clear();

                    #region Initialize Columns

                    dataGridViewItems.Columns.Clear();
                    dataGridViewItems.Columns.Add("Call", "Call");
                    dataGridViewItems.Columns.Add("CQ Zone", "CQ Zone");

                    foreach (var band in bandList)
                    {
                        dataGridViewItems.Columns.Add(band, band);
                        dataGridViewItems.Columns[band].Width = 35;
                        dataGridViewItems.Columns[band].DefaultCellStyle.Alignment =
                            DataGridViewContentAlignment.MiddleCenter;
                    }

                    dataGridViewItems.Columns.Add("CallA", "CallA");
                    dataGridViewItems.Columns.Add("Log", "Log");
                    dataGridViewItems.Columns.Add("Credit", "Credit");

                    var lCbBoxColumn = new DataGridViewCheckBoxColumn
                                           {
                                               HeaderText = Resources.Lotw,
                                               Name = Resources.Lotw,
                                               AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells,
                                               FlatStyle = FlatStyle.Standard,
                                               ThreeState = false,
                                               CellTemplate = new DataGridViewCheckBoxCell(),
                                               TrueValue = true,
                                               FalseValue = false,
                                               Tag = null,
                                               ReadOnly = false
                                           };

                    dataGridViewItems.Columns.Add(lCbBoxColumn);

                    #endregion

                    dataGridViewItems.AutoResizeRows();

                    #region Create A List of QSO for a fast search

                    // Empty fallback used when the query below throws.
                    var qsoList = new Log();

                    try
                    {
                        var awardSearchParameters = _selectedAward.AwardSearchParameters.Clone();
                        // Only QSOs whose mode is digital in Storage.TheModeList are loaded, so
                        // the zone statistics contain digital contacts alone.
                        awardSearchParameters.AddDigitalSearch(Storage.TheModeList);
                        // Because qsoList holds only digital QSOs, the credit scans in
                        // SetAwardState see no phone or CW QSOs in this view.
                        qsoList = DatabaseManagement.CurrentDatabase.GetLog(awardSearchParameters);

                        // These statistics are built from the digital QSOs alone.
                        _statisticList = new AwardStatistics(_statisticKeys);

                        foreach (var item in qsoList)
                        {
                            _statisticList.AddKeyBand(item.Band, item.Mode, item.QslRcvd, item.EqslQslRcvd,
                                                      item.LotwQslRcvd, item.QslSent, item.EqslQslSent, item.LotwQslSent,
                                                      item.Cqz.ToString(), item.GetSubmissionStatus(SubmissionTypeEnum.Any), _statisticKeys);
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("WarnigDetectorControl:DatabaseSearch :", ex);
                    }

                    #endregion

                    #region <-- Verification -->

                    var awardQslLog = new Log();

                    try
                    {
                        var searchParameters = _selectedAward.AwardSearchParameters.Clone();
                        // Both queries in this loader get the same digital filter from
                        // Storage.TheModeList.
                        searchParameters.AddDigitalSearch(Storage.TheModeList);
                        searchParameters.Add(new QueryParameter("ARRLSUBMITTED"));
                        searchParameters.ArrlSubmitted();

                        awardQslLog = DatabaseManagement.CurrentDatabase.GetLog(searchParameters);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("WarnigDetectorControl:DatabaseSearch :", ex);
                    }

                    #endregion

                    #region Populate the Grid with Data

                    // Rows follow the enumeration order of the rebuilt statistics.
                    foreach (var stat in _statisticList)
                    {
                        if (stat.Key != string.Empty)
                        {
                            counterSubmitted++;
                        }

                        // With the filter on, zones with no digital contact are hidden.
                        if (checkboxDisplayWorkedQso.Checked && !stat.WorkedStatus.Digital.Worked)
                            continue;

                        bool recordHasCqz = false;

                        var index = dataGridViewItems.Rows.Add();
                        dataGridViewItems.Rows[index].Tag = stat;
                        dataGridViewItems.Rows[index].Cells["Call"].Value = stat.Key.ToUpper().Trim();
                        dataGridViewItems.Rows[index].Cells["CQ Zone"].Value = stat.Description;

                        if (!_statisticKeys.ContainsValue(stat.Description))
                        {
                            dataGridViewItems.Rows[index].Cells["CQ Zone"].Style.BackColor = Color.Red;
                            dataGridViewItems.Rows[index].Cells["CQ Zone"].Style.ForeColor = Color.White;
                        }

                        // A new single-entry list is built for each row. Its content is the same
                        // for every row.
                        var statisticsList = new List<string> { "CQZ.DIGITAL" };

                        QSO aQso = null;
                        ReceivedStatusEnum top = ReceivedStatusEnum.NotWorked;

                        bool awardVerified = false;
                        bool internVerified = false;

                        foreach (var band in bandList)
                        {
                            Color aBackColor = Color.White;
                            Color aFontColor = Color.Black;
                            string aReceivedStatus = string.Empty;
                            var aBandStats = stat.TheBands.GetBand(band);
                            // A band counts only if a digital mode was worked on it.
                            if (aBandStats.TheModes.WorkedDigital())
                            {
                                // The zone counts as analysed once any selected band had a digital
                                // QSO.
                                recordHasCqz = true;
                                // The digital aggregate status of this band supplies the fallback
                                // code.
                                SetAwardState(aBandStats.WorkedStatus.Digital.QslAndLotwRcvdStatus, qsoList,
                                              awardQslLog, false,
                                              stat.Key, band, statisticsList,
                                              index, out aFontColor, out aBackColor, out aReceivedStatus, out aQso);

                                dataGridViewItems.Rows[index].Cells[band].Value = aReceivedStatus;
                                dataGridViewItems.Rows[index].Cells[band].Style.BackColor = aBackColor;
                                dataGridViewItems.Rows[index].Cells[band].Style.ForeColor = aFontColor;
                                dataGridViewItems.Rows[index].Cells[band].Tag = aBandStats;
                                // Only the first band that yields a QSO fills the row's QSO
                                // columns.
                                AddQSOData(index, aQso, aReceivedStatus);

                                if (aReceivedStatus == "IV")
                                {
                                    internVerified = true;
                                    continue;
                                }
                                if (aReceivedStatus == "AV")
                                {
                                    awardVerified = true;
                                    continue;
                                }

                                switch (aReceivedStatus)
                                {
                                    case "Y":
                                        if (top > ReceivedStatusEnum.CreditGranted)
                                        {
                                            top = ReceivedStatusEnum.CreditGranted;
                                        }
                                        break;
                                    case "GS":
                                        if (top > ReceivedStatusEnum.Verified)
                                        {
                                            top = ReceivedStatusEnum.Verified;
                                        }
                                        break;
                                    case "NV":
                                        if (top > ReceivedStatusEnum.CreditSubmitted)
                                        {
                                            top = ReceivedStatusEnum.CreditSubmitted;
                                        }
                                        break;
                                    case "NE":
                                        if (top > ReceivedStatusEnum.NoQsl)
                                        {
                                            top = ReceivedStatusEnum.NoQsl;
                                        }
                                        break;
                                }
                            }
                        }

                        // Counting matches the other mode loaders.
                        if (stat.Key != string.Empty)
                        {
                            if (recordHasCqz)
                            {
                                analyzedObjectCounter++;
                            }

                            if (internVerified)
                            {
                                internVerifiedCounter++;
                            }
                            else if (awardVerified)
                            {
                                awardVerifiedCounter++;
                            }
                            else
                                switch (top)
                                {
                                    case ReceivedStatusEnum.CreditGranted:
                                        creditGrantedCounter++;
                                        break;
                                    case ReceivedStatusEnum.Verified:
                                        localVerifiedCounter++;
                                        break;
                                    case ReceivedStatusEnum.CreditSubmitted:
                                        nonVerifiedCounter++;
                                        break;
                                    case ReceivedStatusEnum.NoQsl:
                                        nonExistentCounter++;
                                        break;
                                }
                        }
                    }

                    #endregion
                }
                catch (Exception ex)
                {
                    // Logged at the default level, like the other mode loaders.
                    LogWriter.Write(ex);
                }
            }
            finally
            {
                dataGridViewItems.ResumeLayout();
                labelBoth.Text = analyzedObjectCounter.ToString() + "/" + counterSubmitted.ToString();

                // Red here means more than 40 keyed zones were listed.
                if (counterSubmitted > _statisticKeys.Count)
                    labelBoth.ForeColor = Color.Red;
                else
                    labelBoth.ForeColor = SystemColors.ControlText;

                labelAwardVerified.Text = creditGrantedCounter.ToString() + "/" + analyzedObjectCounter.ToString();
                labelInternVerified.Text = localVerifiedCounter.ToString() + "/" + analyzedObjectCounter.ToString();
                labelNV.Text = nonVerifiedCounter + "/" + analyzedObjectCounter.ToString();
                labelLackingVerification.Text = awardVerifiedCounter + "/" + analyzedObjectCounter.ToString();
                lblWIU.Text = internVerifiedCounter + "/" + analyzedObjectCounter.ToString();
                labelUnconfirmed.Text = nonExistentCounter + "/" + analyzedObjectCounter.ToString();
            }
        }

        /// <summary>
        /// Loader for any award not handled by code in LoadAwardStatisticsGrid. Such an award has a
        /// single band, _selectedAward.Band. The mode comes from the text chosen in comboBoxBands.
        /// </summary>
        private void LoadAwardStatistics()
        {
            // Same try and finally layout as the other loaders. The counters are zeroed first
            // because SetAwardState raises them directly in this view.
            try
            {
                try
                {
                    counterSubmitted = 0;
                    nonVerifiedCounter = 0;
                    nonExistentCounter = 0;
                    localVerifiedCounter = 0;
                    creditGrantedCounter = 0;
                    awardVerifiedCounter = 0;
                    internVerifiedCounter = 0;
                    analyzedObjectCounter = 0;

                    // Layout is suspended here and resumed in the finally block.
                    dataGridViewItems.SuspendLayout();
                    dataGridViewItems.Rows.Clear();

                    #region Initialize Columns

                    dataGridViewItems.Columns.Clear();
                    dataGridViewItems.Columns.Add("Call", "Call");
                    dataGridViewItems.Columns.Add("CQ Zone", "CQ Zone");
                    // The band column is named after the award's band, so the cell writes below
                    // index it by _selectedAward.Band.
                    dataGridViewItems.Columns.Add(_selectedAward.Band, _selectedAward.Band);
                    // The single band column gets the same width and centring as the band columns
                    // in the multi-band views.
                    dataGridViewItems.Columns[_selectedAward.Band].Width = 35;
                    dataGridViewItems.Columns[_selectedAward.Band].DefaultCellStyle.Alignment =
                        DataGridViewContentAlignment.MiddleCenter;

                    // The trailing columns match the other views, so the name-based lookups in the
                    // handlers work here too.
                    dataGridViewItems.Columns.Add("CallA", "CallA");
                    dataGridViewItems.Columns.Add("Log", "Log");
                    dataGridViewItems.Columns.Add("Credit", "Credit");

                    var lCbBoxColumn = new DataGridViewCheckBoxColumn
                                           {
                                               HeaderText = Resources.Lotw,
                                               Name = Resources.Lotw,
                                               AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells,
                                               FlatStyle = FlatStyle.Standard,
                                               ThreeState = false,
                                               CellTemplate = new DataGridViewCheckBoxCell(),
                                               TrueValue = true,
                                               FalseValue = false,
                                               Tag = null,
                                               ReadOnly = false
                                           };

                    dataGridViewItems.Columns.Add(lCbBoxColumn);

                    #endregion

                    dataGridViewItems.AutoResizeRows();

                    #region Create A List of QSO for a fast search

                    // Empty fallback used when the query below throws.
                    var qsoList = new Log();

                    try
                    {
                        // The combo's text is compared with each mode resource in turn, so at most
                        // one mode filter is added.
                        var awardSearchParameters = _selectedAward.AwardSearchParameters.Clone();

                        // The mode filter is picked by comparing the combo text with localised
                        // resource strings. A "Mixed" choice adds no filter.
                        if (comboBoxBands.Text == Resources.Globals_ModeCW)
                            awardSearchParameters.AddCWSearch();

                        if (comboBoxBands.Text == Resources.Globals_ModePHONE)
                            awardSearchParameters.AddPhoneSearch();

                        if (comboBoxBands.Text == Resources.Mode_Digital)
                            awardSearchParameters.AddDigitalSearch(Storage.TheModeList);

                        // qsoList is narrowed to the chosen mode, so the credit scans in
                        // SetAwardState see only QSOs of that mode.
                        qsoList = DatabaseManagement.CurrentDatabase.GetLog(awardSearchParameters);

                        // Rebuilt only if the query above succeeded.
                        _statisticList = new AwardStatistics(_statisticKeys);

                        foreach (var item in qsoList)
                        {
                            _statisticList.AddKeyBand(item.Band, item.Mode, item.QslRcvd, item.EqslQslRcvd,
                                                      item.LotwQslRcvd, item.QslSent, item.EqslQslSent, item.LotwQslSent,
                                                      item.Cqz.ToString(), item.GetSubmissionStatus(SubmissionTypeEnum.Any), _statisticKeys);
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write(ex);
                    }

                    #endregion

                    #region Create a List of QSOs for fast verificaton (ARRL Verification)

                    var awardQslLog = new Log();

                    try
                    {
                        // The verification query applies no mode filter here, whatever the combo
                        // shows.
                        var searchParameters = _selectedAward.AwardSearchParameters.Clone();
                        searchParameters.Add(new QueryParameter("ARRLSUBMITTED"));
                        searchParameters.ArrlSubmitted();

                        // With no mode filter, the "GS" branch of SetAwardState can take its QSO
                        // from any mode on the award band.
                        awardQslLog = DatabaseManagement.CurrentDatabase.GetLog(searchParameters);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("WarnigDetectorControl:DatabaseSearch :", ex);
                    }

                    #endregion

                    #region Extract informations for the grid

                    // All four CQZ codes are passed, so a credit granted or submitted under any of
                    // them marks the cell.
                    var statisticsList = new List<string>
                                             {
                                                 "CQZ.MIXED",
                                                 "CQZ.PHONE",
                                                 "CQZ.CW",
                                                 "CQZ.DIGITAL"
                                             };

                    // A row is made for every entry in _statisticList unless the worked-only
                    // filter below skips it.
                    foreach (var stat in _statisticList)
                    {
                        // Only the award's own band is read from each zone's statistics.
                        var bandStatistics = stat.TheBands.GetBand(_selectedAward.Band);
                        if (stat.Key != string.Empty)
                        {
                            counterSubmitted++;
                        }

                        // With the worked-only filter on, a zone is hidden when it is unworked in
                        // the chosen mode on the award band.
                        if (checkboxDisplayWorkedQso.Checked)
                        {
                            // When the combo text matches none of the four mode resources, none of
                            // these checks applies and no zone is hidden.
                            if (comboBoxBands.Text == Resources.Globals_ModeCW && !bandStatistics.WorkedStatus.Cw.Worked)
                                continue;

                            if (comboBoxBands.Text == Resources.Globals_ModePHONE && !bandStatistics.WorkedStatus.Phone.Worked)
                                continue;

                            if (comboBoxBands.Text == Resources.Mode_Digital && !bandStatistics.WorkedStatus.Digital.Worked)
                                continue;

                            // For Mixed, any mode worked on the award band counts as worked.
                            if (comboBoxBands.Text == Resources.Mixed && !bandStatistics.Worked)
                                continue;
                        }

                        // The row is added only after the filter, so hidden zones get no row and
                        // no tags.
                        var index = dataGridViewItems.Rows.Add();
                        dataGridViewItems.Rows[index].Tag = stat;
                        dataGridViewItems.Rows[index].Cells["Call"].Value = stat.Key.ToUpper().Trim();
                        dataGridViewItems.Rows[index].Cells["CQ Zone"].Value = stat.Description;

                        if (!_statisticKeys.ContainsValue(stat.Description))
                        {
                            dataGridViewItems.Rows[index].Cells["CQ Zone"].Style.BackColor = Color.Red;
                            dataGridViewItems.Rows[index].Cells["CQ Zone"].Style.ForeColor = Color.White;
                        }

                        // These locals are overwritten by SetAwardState when one of the four
                        // blocks runs. Otherwise the band cell keeps no value, colour or tag.
                        Color aBackColor = Color.White;
                        Color aFontColor = Color.Black;
                        string aReceivedStatus = string.Empty;

                        QSO aQso = null;

                        // The combo text matches at most one of these four blocks, so each row
                        // gets at most one status. A row matching none is left blank.
                        if (comboBoxBands.Text == Resources.Mixed && bandStatistics.Worked)
                        {
                            // Zones are counted as analysed here. The status counters are raised
                            // inside SetAwardState, because verification is passed as true.
                            if (stat.Key != string.Empty)
                                analyzedObjectCounter++;

                            // Example: zone 3 worked on the award band, with a granted "CQZ.PHONE"
                            // credit on one QSO, gives "IV" even in the Mixed view. That is
                            // because all four codes are searched and the Mixed query has no mode
                            // filter.
                            SetAwardState(bandStatistics.WorkedStatus.Mixed.QslAndLotwRcvdStatus, qsoList, awardQslLog,
                                          true, stat.Key, _selectedAward.Band, statisticsList,
                                          index, out aFontColor, out aBackColor, out aReceivedStatus, out aQso);
                            // The cell is addressed by _selectedAward.Band, the name the column
                            // was given above.
                            dataGridViewItems.Rows[index].Cells[_selectedAward.Band].Value = aReceivedStatus;
                            dataGridViewItems.Rows[index].Cells[_selectedAward.Band].Style.BackColor = aBackColor;
                            dataGridViewItems.Rows[index].Cells[_selectedAward.Band].Style.ForeColor = aFontColor;
                            // The Band tag lets a click on this cell open the zone's QSOs on the
                            // award band.
                            dataGridViewItems.Rows[index].Cells[_selectedAward.Band].Tag = bandStatistics;
                            AddQSOData(index, aQso, aReceivedStatus);
                        }

                        // CW block: the same steps as the Mixed block, using the CW worked test
                        // and CW status.
                        if (comboBoxBands.Text == Resources.Globals_ModeCW && bandStatistics.WorkedStatus.Cw.Worked)
                        {
                            // A row with an empty key is not counted as analysed, but
                            // SetAwardState still raises one status counter for it.
                            if (stat.Key != string.Empty)
                                analyzedObjectCounter++;

                            SetAwardState(bandStatistics.WorkedStatus.Cw.QslAndLotwRcvdStatus, qsoList, awardQslLog,
                                          true, stat.Key, _selectedAward.Band, statisticsList,
                                          index, out aFontColor, out aBackColor, out aReceivedStatus, out aQso);
                            dataGridViewItems.Rows[index].Cells[_selectedAward.Band].Value = aReceivedStatus;
                            dataGridViewItems.Rows[index].Cells[_selectedAward.Band].Style.BackColor = aBackColor;
                            dataGridViewItems.Rows[index].Cells[_selectedAward.Band].Style.ForeColor = aFontColor;
                            dataGridViewItems.Rows[index].Cells[_selectedAward.Band].Tag = bandStatistics;
                            AddQSOData(index, aQso, aReceivedStatus);
                        }

                        // Phone block: the same steps, using phone data.
                        if (comboBoxBands.Text == Resources.Globals_ModePHONE && bandStatistics.WorkedStatus.Phone.Worked)
                        {
                            if (stat.Key != string.Empty)
                                analyzedObjectCounter++;

                            SetAwardState(bandStatistics.WorkedStatus.Phone.QslAndLotwRcvdStatus, qsoList, awardQslLog,
                                          true, stat.Key, _selectedAward.Band, statisticsList,
                                          index, out aFontColor, out aBackColor, out aReceivedStatus, out aQso);
                            dataGridViewItems.Rows[index].Cells[_selectedAward.Band].Value = aReceivedStatus;
                            dataGridViewItems.Rows[index].Cells[_selectedAward.Band].Style.BackColor = aBackColor;
                            dataGridViewItems.Rows[index].Cells[_selectedAward.Band].Style.ForeColor = aFontColor;
                            dataGridViewItems.Rows[index].Cells[_selectedAward.Band].Tag = bandStatistics;
                            AddQSOData(index, aQso, aReceivedStatus);
                        }

                        // Digital block: the same steps, using digital data.
                        if (comboBoxBands.Text == Resources.Mode_Digital && bandStatistics.WorkedStatus.Digital.Worked)
                        {
                            if (stat.Key != string.Empty)
                                analyzedObjectCounter++;

                            SetAwardState(bandStatistics.WorkedStatus.Digital.QslAndLotwRcvdStatus, qsoList, awardQslLog,
                                          true, stat.Key, _selectedAward.Band, statisticsList,
                                          index, out aFontColor, out aBackColor, out aReceivedStatus, out aQso);
                            dataGridViewItems.Rows[index].Cells[_selectedAward.Band].Value = aReceivedStatus;
                            dataGridViewItems.Rows[index].Cells[_selectedAward.Band].Style.BackColor = aBackColor;
                            dataGridViewItems.Rows[index].Cells[_selectedAward.Band].Style.ForeColor = aFontColor;
                            dataGridViewItems.Rows[index].Cells[_selectedAward.Band].Tag = bandStatistics;
                            AddQSOData(index, aQso, aReceivedStatus);
                        }
                    }

                    #endregion
                }
                catch (Exception ex)
                {
                    // Exceptions are logged at Debug level here, not at the default level used by
                    // the other loaders.
                    LogWriter.Write(ex, LogWriter.Log4OmLogLevel.Debug);
                }
            }
            finally
            {
                dataGridViewItems.ResumeLayout();
                labelBoth.Text = analyzedObjectCounter.ToString() + "/" + counterSubmitted.ToString();

                if (counterSubmitted > _statisticKeys.Count)
                    labelBoth.ForeColor = Color.Red;
                else
                    labelBoth.ForeColor = SystemColors.ControlText;

                // In this view the counters were raised inside SetAwardState rather than by a
                // ranking step, at most once per shown zone.
                labelAwardVerified.Text = creditGrantedCounter.ToString() + "/" + analyzedObjectCounter.ToString();
                labelInternVerified.Text = localVerifiedCounter.ToString() + "/" + analyzedObjectCounter.ToString();
                labelNV.Text = nonVerifiedCounter + "/" + analyzedObjectCounter.ToString();
                labelLackingVerification.Text = awardVerifiedCounter + "/" + analyzedObjectCounter.ToString();
                lblWIU.Text = internVerifiedCounter + "/" + analyzedObjectCounter.ToString();
                labelUnconfirmed.Text = nonExistentCounter + "/" + analyzedObjectCounter.ToString();
            }
        }

        /// <summary>
        /// Per-band tally for the "WAZT" award. Each worked band of each zone counts separately,
        /// and a Score column shows each row's progress. The band list is built here from 160M to
        /// 6M only.
        /// </summary>
        private void LoadStatisticsPerBand()
        {
            // The list is declared outside the try so the finally block can use its count for the
            // red limit check.
            var bandList = new List<string>();

            // The outer try exists for its finally, which writes the labels, including the score
            // label that only this view fills.
            try
            {
                try
                {
                    // All twelve counters are zeroed here, including the score totals that only
                    // this view shows.
                    counterSubmitted = 0;
                    nonVerifiedCounter = 0;
                    nonExistentCounter = 0;
                    localVerifiedCounter = 0;
                    creditGrantedCounter = 0;
                    awardVerifiedCounter = 0;
                    internVerifiedCounter = 0;
                    analyzedObjectCounter = 0;
                    rowVerifiedCounter = 0;
                    scoreVerifiedCounter = 0;
                    rowPendingCounter = 0;
                    scorePendingCounter = 0;

                    // Band selection uses the same Contains tests as the other views but stops at
                    // 6M, so 2M and 70CM never get a column here.
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("160M"))
                        bandList.Add("160M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("80M"))
                        bandList.Add("80M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("40M"))
                        bandList.Add("40M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("30M"))
                        bandList.Add("30M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("20M"))
                        bandList.Add("20M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("17M"))
                        bandList.Add("17M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("15M"))
                        bandList.Add("15M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("12M"))
                        bandList.Add("12M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("10M"))
                        bandList.Add("10M");

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("6M"))
                        bandList.Add("6M");

                    // Layout is suspended here and resumed in the finally block.
                    dataGridViewItems.SuspendLayout();
                    dataGridViewItems.Rows.Clear();

                    #region Initialize Columns

                    dataGridViewItems.Columns.Clear();
                    dataGridViewItems.Columns.Add("Call", "Call");
                    dataGridViewItems.Columns.Add("CQ Zone", "CQ Zone");

                    foreach (var band in bandList)
                    {
                        dataGridViewItems.Columns.Add(band, band);
                        dataGridViewItems.Columns[band].Width = 35;
                        dataGridViewItems.Columns[band].DefaultCellStyle.Alignment =
                            DataGridViewContentAlignment.MiddleCenter;
                    }

                    dataGridViewItems.Columns.Add("CallA", "CallA");
                    dataGridViewItems.Columns.Add("Log", "Log");
                    dataGridViewItems.Columns.Add("Credit", "Credit");

                    var lCbBoxColumn = new DataGridViewCheckBoxColumn
                                           {
                                               HeaderText = Resources.Lotw,
                                               Name = Resources.Lotw,
                                               AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells,
                                               FlatStyle = FlatStyle.Standard,
                                               ThreeState = false,
                                               CellTemplate = new DataGridViewCheckBoxCell(),
                                               TrueValue = true,
                                               FalseValue = false,
                                               Tag = null,
                                               ReadOnly = false
                                           };

                    // The LoTW column comes before Score, matching the layout of the other views
                    // up to that point.
                    dataGridViewItems.Columns.Add(lCbBoxColumn);
                    // The Score column is added last, and it exists only in this view.
                    dataGridViewItems.Columns.Add(Resources.Score, Resources.Score);
                    // The Score column is 60 pixels wide, so texts such as "3/5" or "10/10" fit.
                    dataGridViewItems.Columns[Resources.Score].Width = 60;

                    #endregion

                    dataGridViewItems.AutoResizeRows();

                    #region Create A List of QSO for a fast search

                    var qsoList = new Log();

                    try
                    {
                        var awardSearchParameters = _selectedAward.AwardSearchParameters.Clone();
                        // The query has no mode filter, so every mode contributes to each band.
                        qsoList = DatabaseManagement.CurrentDatabase.GetLog(awardSearchParameters);

                        // Rebuilt only if the query above succeeded.
                        _statisticList = new AwardStatistics(_statisticKeys);

                        foreach (var item in qsoList)
                        {
                            _statisticList.AddKeyBand(item.Band, item.Mode, item.QslRcvd, item.EqslQslRcvd,
                                                      item.LotwQslRcvd, item.QslSent, item.EqslQslSent, item.LotwQslSent,
                                                      item.Cqz.ToString(), item.GetSubmissionStatus(SubmissionTypeEnum.Any), _statisticKeys);
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("WarnigDetectorControl:DatabaseSearch :", ex);
                    }

                    #endregion

                    #region Create a List of QSOs for fast verificaton (ARRL Verification)

                    var awardQslLog = new Log();

                    try
                    {
                        var searchParameters = _selectedAward.AwardSearchParameters.Clone();
                        searchParameters.Add(new QueryParameter("ARRLSUBMITTED"));
                        searchParameters.ArrlSubmitted();

                        // awardQslLog supplies the QSO shown for "GS" cells.
                        awardQslLog = DatabaseManagement.CurrentDatabase.GetLog(searchParameters);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("WarnigDetectorControl:DatabaseSearch :", ex);
                    }

                    #endregion

                    #region Extract informations for the grid

                    // Only the "WAZT" credit is looked for when cells are marked "IV" or "AV".
                    var statisticsList = new List<string> { "WAZT" };

                    // Unlike the other views, counterSubmitted is raised inside the band loop
                    // below, after this filter. Zones hidden by the worked-only filter add nothing
                    // to it.
                    foreach (var stat in _statisticList)
                    {
                        // The filter uses the zone-wide worked state rather than the bands in
                        // bandList.
                        if (checkboxDisplayWorkedQso.Checked && !stat.WorkedStatus.Worked)
                            continue;

                        // Each shown zone gets a row, and its Score cell is written after the band
                        // loop.
                        var index = dataGridViewItems.Rows.Add();
                        dataGridViewItems.Rows[index].Tag = stat;
                        dataGridViewItems.Rows[index].Cells["Call"].Value = stat.Key.ToUpper().Trim();
                        dataGridViewItems.Rows[index].Cells["CQ Zone"].Value = stat.Description;

                        if (!_statisticKeys.ContainsValue(stat.Description))
                        {
                            dataGridViewItems.Rows[index].Cells["CQ Zone"].Style.BackColor = Color.Red;
                            dataGridViewItems.Rows[index].Cells["CQ Zone"].Style.ForeColor = Color.White;
                        }

                        // Receives the QSO from SetAwardState for each worked band.
                        QSO aQso = null;
                        // The row counters restart for each zone. The score counters keep adding
                        // up across all rows for the total label.
                        rowVerifiedCounter = 0;
                        rowPendingCounter = 0;

                        foreach (var band in bandList)
                        {
                            // This runs once per band, before the worked check. Unworked bands of
                            // a keyed zone still add to counterSubmitted.
                            if (stat.Key != string.Empty)
                            {
                                counterSubmitted++;
                            }

                            var aBackColor = Color.White;
                            var aFontColor = Color.Black;
                            string aReceivedStatus = string.Empty;

                            // Reads this zone's statistics for one band.
                            var aBandStats = stat.TheBands.GetBand(band);
                            // Unworked bands leave their cell empty and add nothing to the
                            // analysed count or any status counter.
                            if (!aBandStats.Worked)
                                continue;

                            // Unlike the mode loaders, every worked band is counted here,
                            // including bands of rows with an empty key.
                            analyzedObjectCounter++;
                            // The mixed status of the band is used whatever the mode, matching the
                            // unfiltered query.
                            SetAwardState(aBandStats.WorkedStatus.Mixed.QslAndLotwRcvdStatus, qsoList, awardQslLog,
                                          false, stat.Key, band, statisticsList,
                                          index, out aFontColor, out aBackColor, out aReceivedStatus, out aQso);

                            dataGridViewItems.Rows[index].Cells[band].Value = aReceivedStatus;
                            dataGridViewItems.Rows[index].Cells[band].Style.BackColor = aBackColor;
                            dataGridViewItems.Rows[index].Cells[band].Style.ForeColor = aFontColor;
                            dataGridViewItems.Rows[index].Cells[band].Tag = aBandStats;
                            // AddQSOData keeps only the first band's QSO for the row, so later
                            // bands add to the Score but not to the QSO columns.
                            AddQSOData(index, aQso, aReceivedStatus);

                            // Only "IV" counts as verified toward the score. Every other non-empty
                            // code counts as pending. An empty code adds to neither.
                            switch (aReceivedStatus)
                            {
                                // Example: a zone with "IV" on 20M and 15M and "GS" on 40M gives
                                // rowVerifiedCounter 2, rowPendingCounter 1 and a Score of "2/3".
                                // internVerifiedCounter rises by 2 and localVerifiedCounter by 1.
                                case "IV":
                                    rowVerifiedCounter++;
                                    scoreVerifiedCounter++;
                                    internVerifiedCounter++;
                                    break;
                                // "AV" counts as pending toward the score even though a credit was
                                // submitted.
                                case "AV":
                                    rowPendingCounter++;
                                    scorePendingCounter++;
                                    awardVerifiedCounter++;
                                    break;
                                case "Y":
                                    rowPendingCounter++;
                                    scorePendingCounter++;
                                    creditGrantedCounter++;
                                    break;
                                case "GS":
                                    rowPendingCounter++;
                                    scorePendingCounter++;
                                    localVerifiedCounter++;
                                    break;
                                case "NV":
                                    rowPendingCounter++;
                                    scorePendingCounter++;
                                    nonVerifiedCounter++;
                                    break;
                                case "NE":
                                    rowPendingCounter++;
                                    scorePendingCounter++;
                                    nonExistentCounter++;
                                    break;
                            }
                        }

                        // The score is verified over verified plus pending for this row. For
                        // example, 3 "IV" cells and 2 cells with other codes give "3/5".
                        dataGridViewItems.Rows[index].Cells[Resources.Score].Value =
                            rowVerifiedCounter + "/" + (rowVerifiedCounter + rowPendingCounter);
                    }

                    #endregion
                }
                catch (Exception ex)
                {
                    // Logged at Debug level, like the outer catch of LoadAwardStatistics.
                    LogWriter.Write(ex, LogWriter.Log4OmLogLevel.Debug);
                }
            }
            finally
            {
                dataGridViewItems.ResumeLayout();
                // Here the label reads worked pairs over all pairs of shown keyed zones. With 40
                // shown zones, 10 bands and 200 worked pairs, it reads "200/400".
                labelBoth.Text = analyzedObjectCounter.ToString() + "/" + counterSubmitted.ToString();

                // Here counterSubmitted counts zone-and-band pairs, so the limit is zones times
                // bands. With 10 bands that is 400.
                if (counterSubmitted > _statisticKeys.Count * bandList.Count)
                    labelBoth.ForeColor = Color.Red;
                else
                    labelBoth.ForeColor = SystemColors.ControlText;

                // Each status label counts band cells, not zones, in this view.
                labelAwardVerified.Text = creditGrantedCounter.ToString() + "/" + analyzedObjectCounter.ToString();
                labelInternVerified.Text = localVerifiedCounter.ToString() + "/" + analyzedObjectCounter.ToString();
                labelNV.Text = nonVerifiedCounter + "/" + analyzedObjectCounter.ToString();
                labelLackingVerification.Text = awardVerifiedCounter + "/" + analyzedObjectCounter.ToString();
                lblWIU.Text = internVerifiedCounter + "/" + analyzedObjectCounter.ToString();
                labelUnconfirmed.Text = nonExistentCounter + "/" + analyzedObjectCounter.ToString();
                // The overall score reads verified / verified+pending / submitted pairs, for
                // example "60/180/400".
                labelNoconfirmed.Text = scoreVerifiedCounter + "/" + (scoreVerifiedCounter + scorePendingCounter) + "/" +
                                        counterSubmitted.ToString();
            }
        }

        /// <summary>
        /// Works out the status code, colours and confirming QSO for one zone on one band. The
        /// checks run in a fixed order and the first hit returns. A granted credit gives "IV"
        /// (cyan). A submitted credit gives "AV" (dark orange). Only when neither is found does
        /// receivedStatus set the code. So a QSO with both a granted and a submitted credit always
        /// shows as "IV". The shared counters change here only when verification is true, which
        /// only LoadAwardStatistics passes. The other loaders count from the returned code
        /// themselves, so passing true there would count each zone twice.
        /// </summary>
        private void SetAwardState(ReceivedStatusEnum receivedStatus, Log dataBaseLog, Log awardLog, bool verification,
                                   string keyV, string band, List<string> statisticsList, int index,
                                   out Color aFontColor, out Color aBackColor, out string aReceivedStatus, out QSO aQso)
        {
            // Every out parameter gets a value before any return, as C# requires. A cell with no
            // match keeps white or striped background, black text, an empty code and a null QSO.
            aQso = null;
            aFontColor = Color.Black;
            aBackColor = Color.White;
            // Odd row indexes get a Gainsboro background so unmatched cells follow the row
            // striping. For example, row 3 starts grey and row 4 starts white. A status colour set
            // below replaces this.
            if (index%2 != 0)
                aBackColor = Color.Gainsboro;
            // Starts empty, so a cell that matches nothing below shows no code.
            aReceivedStatus = string.Empty;

            #region Search for credit granted

            // The first pass scans the whole award log for the earliest QSO in this zone and band
            // that has a granted credit for any code in statisticsList. Log order decides which
            // QSO is shown when several qualify.
            foreach (var item in dataBaseLog)
            {
                // The zone number is compared as text with the trimmed, upper-cased key, so key
                // "5" matches Cqz 5. Band names must match exactly, for example "20M".
                if ((item.Cqz.ToString() == keyV.ToUpper().Trim()) && (item.Band == band))
                {
                    // This pass and the next can each compare every QSO with the zone and band for
                    // every cell. For Z zones, B bands and N QSOs, a load does up to Z × B × N
                    // checks per pass.
                    foreach (var stat in statisticsList)
                    {
                        // For "WAZT", statisticsList holds one code, so only that award's credit
                        // counts. LoadAwardStatistics passes all four CQZ codes, so a grant under
                        // any of them marks the cell.
                        if (item.GetCreditGranted(stat))
                        {
                            aBackColor = Color.Cyan;
                            aReceivedStatus = "IV";
                            if (verification)
                                internVerifiedCounter++;

                            // A clone is returned so that later edits through the grid's Log tag
                            // do not touch the object held in dataBaseLog.
                            aQso = (QSO) item.Clone();
                            return;
                        }
                    }
                }
            }

            #endregion

            #region Search for credit submitted

            // This second pass runs only when no granted credit was found anywhere for this zone
            // and band.
            foreach (var item in dataBaseLog)
            {
                // Same zone and band match as the first pass.
                if ((item.Cqz.ToString() == keyV.ToUpper().Trim()) && (item.Band == band))
                {
                    foreach (var stat in statisticsList)
                    {
                        // Each code of statisticsList is tried in turn, and the first submitted
                        // one ends the search.
                        if (item.GetCreditSubmitted(stat))
                        {
                            aBackColor = Color.DarkOrange;
                            aReceivedStatus = "AV";
                            if (verification)
                                awardVerifiedCounter++;
                            // As in the first pass, the first matching QSO in log order is the one
                            // shown.
                            aQso = (QSO) item.Clone();
                            return;
                        }
                    }
                }
            }

            #endregion

            #region Search In Database

            // This fallback uses the aggregate status computed by AwardStatistics, not any single
            // QSO. Only the "GS" case also looks for a QSO to show.
            try
            {
                // receivedStatus is the aggregate status for the zone, band and mode the caller
                // picked. The code set here reflects that summary, not the credit codes in
                // statisticsList.
                switch (receivedStatus)
                {
                    case ReceivedStatusEnum.CreditGranted:
                        // "Y" cells bring no QSO, so AddQSOData receives null and the row's QSO
                        // columns stay as they were.
                        aBackColor = Color.Lime;
                        aReceivedStatus = "Y";
                        if (verification)
                            creditGrantedCounter++;
                        break;
                    case ReceivedStatusEnum.Verified:
                        // This is the only aggregate case that fills aQso, taking it from the
                        // ARRL-submitted log.
                        aBackColor = Color.Gold;
                        aReceivedStatus = "GS";
                        if (verification)
                            localVerifiedCounter++;

                        // There is no break, so when several submitted QSOs match zone and band,
                        // the last one in awardLog is the one returned.
                        foreach (var item in awardLog)
                        {
                            if ((item.Cqz.ToString() == keyV.ToUpper().Trim()) && (item.Band == band))
                            {
                                aQso = (QSO) item.Clone();
                            }
                        }
                        break;
                    case ReceivedStatusEnum.CreditSubmitted:
                        // "NV" cells bring no QSO. The click handler opens the submission form for
                        // them instead.
                        aBackColor = Color.Violet;
                        aFontColor = Color.Black;
                        aReceivedStatus = "NV";
                        if (verification)
                            nonVerifiedCounter++;
                        break;
                    // NotVerified and NoQsl both show as grey "NE" with white text, and both count
                    // as nonexistent.
                    case ReceivedStatusEnum.NotVerified:
                    case ReceivedStatusEnum.NoQsl:
                        // Grey with white text keeps "NE" cells readable.
                        aBackColor = Color.Gray;
                        aFontColor = Color.White;
                        aReceivedStatus = "NE";
                        if (verification)
                            nonExistentCounter++;
                        break;
                    // Any other status, including NotWorked, leaves the code empty. The click
                    // handler ignores cells whose value is empty.
                    default:
                        // Clicks on such a cell are ignored because its value is empty text.
                        aReceivedStatus = string.Empty;
                        break;
                }
            }
            catch
            {
            }

            #endregion
        }

        /// <summary>
        /// Fills the CallA, Log, LoTW and Credit cells from the first QSO found for the row. A row
        /// covers several bands, so later bands never replace a QSO that is already shown. A null
        /// QSO changes nothing.
        /// </summary>
        private void AddQSOData(int @rowIndex, QSO aItem, string qslScore)
        {
            // The CallA cell being null is the sign that no QSO has been written to this row yet.
            if ((aItem != null) && (dataGridViewItems.Rows[rowIndex].Cells["CallA"].Value == null))
            {
                // Writing CallA also marks the row as filled, so later calls for the same row
                // change nothing.
                dataGridViewItems.Rows[rowIndex].Cells["CallA"].Value = aItem.Call;
                dataGridViewItems.Rows[rowIndex].Cells["Log"].Value = aItem.ShortLogInformations();
                // The QSO is kept in the Log cell's Tag. The double-click, context-menu, find and
                // bulk actions all read it back from there.
                dataGridViewItems.Rows[rowIndex].Cells["Log"].Tag = aItem;
                // LoTW status "Y" or "V" ticks the checkbox. Any other value leaves the cell as it
                // was.
                if (aItem.LotwQslRcvd == "Y" || aItem.LotwQslRcvd == "V")
                    dataGridViewItems.Rows[rowIndex].Cells[Resources.Lotw].Value = true;
                // "IV" returns early so the cyan label is never replaced. "AV" gets the orange
                // label. Every other code leaves the Credit cell empty.
                if (qslScore == "IV")
                {
                    // An "IV" row gets the InternallyVerified text that
                    // toolStripMenuItemShowByVerification_Click later matches.
                    dataGridViewItems.Rows[rowIndex].Cells["Credit"].Value = Resources.InternallyVerified;
                    dataGridViewItems.Rows[rowIndex].Cells["Credit"].Style.BackColor = Color.Cyan;
                    return;
                }
                if (qslScore == "AV")
                {
                    // The AwardVerified text is what toolStripMenuItemShowByVerificationAlt_Click
                    // matches.
                    dataGridViewItems.Rows[rowIndex].Cells["Credit"].Value = Resources.AwardVerified;
                    dataGridViewItems.Rows[rowIndex].Cells["Credit"].Style.BackColor = Color.DarkOrange;
                }
            }
        }

        #region Event

        /// <summary>
        /// Raised by the double-click, the ViewQso menu item, the submission form and the child QSO
        /// lists. With no subscriber, those paths do nothing.
        /// </summary>
        public event ContextMenuClickHandler ContextMenuClickEvent;
        /// <summary>
        /// Raised only through RouteExportAdif, from FormShowQsl windows opened by this control.
        /// </summary>
        public event ExportToAdifHandler ExportToAdifEvent;
        /// <summary>
        /// Raised only through RouteExportCsv, from FormShowQsl windows opened by this control.
        /// </summary>
        public event ExportToCsvHandler ExportToCsvEvent;
        #endregion

        #region Interaction from combobox

        /// <summary>
        /// Shared by both combos. A change to the award or to the band/mode choice reloads the
        /// whole grid.
        /// </summary>
        private void comboBoxWazAwardStatistics_SelectedIndexChanged(object sender, EventArgs e)
        {
            // If the load throws, the exception leaves this handler after the finally, because
            // LoadAwardStatisticsGrid re-throws it.
            try
            {
                // With no selected item the cast gives null, and the next call then fails on
                // _selectedAward.AwardCode.
                _selectedAward = (Award) comboBoxWazAwardStatistics.SelectedItem;
                LoadAwardStatisticsGrid();
            }
            finally
            {
                // Focus goes back to the grid even if the load throws.
                dataGridViewItems.Focus();
            }
        }

        #endregion

        #region Publics Methods

        /// <summary>
        /// Stores the statistics given and selects the first award. A list already at index 0 is
        /// reloaded directly here, and any load rebuilds _statisticList from the database anyway.
        /// </summary>
        public void LoadSubmissionList(AwardStatistics statistics)
        {
            // Any exception, including one from the reload, is swallowed by the empty catch.
            try
            {
                _statisticList = statistics;
                // Setting SelectedIndex to the value it already has raises no
                // SelectedIndexChanged, so the handler is called directly in that case. On an
                // empty combo, setting index 0 throws and the catch swallows it.
                if (comboBoxWazAwardStatistics.SelectedIndex == 0)
                    comboBoxWazAwardStatistics_SelectedIndexChanged(comboBoxWazAwardStatistics, EventArgs.Empty);
                else
                    comboBoxWazAwardStatistics.SelectedIndex = 0;
            }
            catch
            {
            }
        }

        #endregion

        #region Private metods

        /// <summary>
        /// Chooses the loader by award code. Only the default branch enables the band/mode combo,
        /// because only LoadAwardStatistics reads it.
        /// </summary>
        private void LoadAwardStatisticsGrid()
        {
            try
            {
                // Award codes are compared exactly, so any other code, including a case variant,
                // goes to the single-band default loader.
                switch (_selectedAward.AwardCode)
                {
                    case "CQZ.MIXED":
                        {
                            // The score labels are hidden for every zone-count view.
                            labelScore.Visible = false;
                            labelNoconfirmed.Visible = false;
                            // Every branch resets labelNoconfirmed to the ByCount text. For
                            // "WAZT", the loader's finally block then replaces it with the score.
                            labelNoconfirmed.Text = Resources.ByCount;
                            // The band/mode combo is disabled for the CQ-zone mode awards, which
                            // makes VerifyAllOfKey and the find action ignore its text.
                            comboBoxBands.Enabled = false;
                            LoadMixedModeStatistics();
                            break;
                        }
                    case "CQZ.PHONE":
                        {
                            labelScore.Visible = false;
                            labelNoconfirmed.Visible = false;
                            labelNoconfirmed.Text = Resources.ByCount;
                            comboBoxBands.Enabled = false;
                            LoadPhoneStatistics();
                            break;
                        }
                    case "CQZ.CW":
                        {
                            labelScore.Visible = false;
                            labelNoconfirmed.Visible = false;
                            labelNoconfirmed.Text = Resources.ByCount;
                            comboBoxBands.Enabled = false;
                            LoadCwStatistics();
                            break;
                        }
                    case "CQZ.DIGITAL":
                        {
                            labelScore.Visible = false;
                            labelNoconfirmed.Visible = false;
                            labelNoconfirmed.Text = Resources.ByCount;
                            comboBoxBands.Enabled = false;
                            LoadDigitalStatistics();
                            break;
                        }
                    // Only "WAZT" shows the score labels, since only LoadStatisticsPerBand fills
                    // labelNoconfirmed with a score.
                    case "WAZT":
                        {
                            // Both score labels become visible for this view alone.
                            labelScore.Visible = true;
                            labelNoconfirmed.Visible = true;
                            labelNoconfirmed.Text = Resources.ByCount;
                            comboBoxBands.Enabled = false;
                            LoadStatisticsPerBand();
                            break;
                        }
                    default:
                        {
                            labelScore.Visible = false;
                            labelNoconfirmed.Visible = false;
                            labelNoconfirmed.Text = Resources.ByCount;
                            // Only here is the combo enabled. Its text chooses the mode filter in
                            // LoadAwardStatistics.
                            comboBoxBands.Enabled = true;
                            LoadAwardStatistics();
                            break;
                        }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                // The exception is logged and then re-thrown, so callers without their own catch
                // will see it.
                throw;
            }
        }

        /*********************************************************************
        This function allows to put automatically the award state for a QSO
        *********************************************************************/
        private static void AddCreditToQSO(QSO aQso)
        {
            // All edits go to the QSO object passed in, which for menu actions is a clone. SaveQso
            // then writes it.
            try
            {
                #region WAZ-->MIXED

                // Each mark is added only if missing, so running this twice on the same QSO does
                // not mark it dirty again.
                if (!aQso.GetCreditSubmitted("CQZ.MIXED"))
                {
                    // Every credit added here is a submitted mark. Granting is done separately by
                    // VerSub and Grant All.
                    aQso.SetCreditSubmitted("CQZ.MIXED");
                    aQso.Dirty = true;
                    aQso.Action = QsoAction.Update;
                }

                #endregion

                #region WAZ-->TRIBUTE

                // WAZT is added only when the QSO's band is one of the bands listed on the WAZT
                // award.
                if (!aQso.GetCreditSubmitted("WAZT"))
                {
                    try
                    {
                        // If looking up the "WAZT" award throws, the error is logged and the other
                        // credits are still applied.
                        var aAward = Storage.AwardsList.GetByAwardCode("WAZT");
                        // The award's bands are separated by "|", for example "160M|80M" gives
                        // {"160M","80M"}. The QSO's band must match one entry exactly.
                        string[] awardBands = aAward.Band.Split(new[] {'|'});
                        // Contains is the LINQ extension on the string array here, so it is an
                        // exact, case-sensitive comparison of whole band names.
                        if (awardBands.Contains(aQso.Band))
                        {
                            aQso.SetCreditSubmitted("WAZT");
                            aQso.Dirty = true;
                            aQso.Action = QsoAction.Update;
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("Adif3ExportImport::AddCreditToQSO:WAZTException", ex);
                    }
                }

                #endregion

                #region WAZ-->MODE

                // Emission types other than CW, phone and digital get no mode-specific credit.
                var aQsoMode = new Mode(aQso.Mode);

                // Mode is built from the QSO's mode text to get its emission type. A mode with
                // another emission type gets only the MIXED and WAZT marks.
                switch (aQsoMode.ModeType)
                {
                    case BandPlanEmissionTypeEnum.Cw:
                        {
                            if (!aQso.GetCreditSubmitted("CQZ.CW"))
                            {
                                aQso.SetCreditSubmitted("CQZ.CW");
                                aQso.Dirty = true;
                                aQso.Action = QsoAction.Update;
                            }

                            break;
                        }
                    case BandPlanEmissionTypeEnum.Phone:
                        {
                            if (!aQso.GetCreditSubmitted("CQZ.PHONE"))
                            {
                                aQso.SetCreditSubmitted("CQZ.PHONE");
                                aQso.Dirty = true;
                                aQso.Action = QsoAction.Update;
                            }

                            break;
                        }
                    case BandPlanEmissionTypeEnum.Digi:
                        {
                            if (!aQso.GetCreditSubmitted("CQZ.DIGITAL"))
                            {
                                aQso.SetCreditSubmitted("CQZ.DIGITAL");
                                aQso.Dirty = true;
                                aQso.Action = QsoAction.Update;
                            }

                            break;
                        }
                }

                #endregion

                // Saving depends on Dirty, so a QSO needing no new credit is not written.
                if (aQso.Dirty)
                {
                    // Dirty is tested after all three sections, so one save covers every mark
                    // added. A QSO passed in with Dirty already set is saved even when nothing was
                    // added.
                    DatabaseManagement.CurrentDatabase.SaveQso(aQso);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                // The exception is re-thrown. In the menu handlers it is caught and logged, and
                // the grid reload after it is then skipped.
                throw;
            }
        }

        /// <summary>
        /// Reverse of AddCreditToQSO. It removes each of this award's submitted marks that is
        /// present. "WAZT" is removed without checking the band, and granted credits are left
        /// alone.
        /// </summary>
        private static void RemoveCreditOnQSO(QSO aQso)
        {
            // Mirrors AddCreditToQSO section by section.
            try
            {
                #region WAZ-->MIXED

                // Each removal sets Dirty only when the mark was present.
                if (aQso.GetCreditSubmitted("CQZ.MIXED"))
                {
                    aQso.RemoveCreditSubmitted("CQZ.MIXED");
                    aQso.Dirty = true;
                    aQso.Action = QsoAction.Update;
                }

                #endregion

                #region WAZ-->TRIBUTE

                if (aQso.GetCreditSubmitted("WAZT"))
                {
                    aQso.RemoveCreditSubmitted("WAZT");
                    aQso.Dirty = true;
                    aQso.Action = QsoAction.Update;
                }

                #endregion

                #region WAZ-->MODE

                // Only the mode mark matching the QSO's current emission type is removed. A mark
                // for another mode stays.
                var aQsoMode = new Mode(aQso.Mode);

                switch (aQsoMode.ModeType)
                {
                    case BandPlanEmissionTypeEnum.Cw:
                        {
                            if (aQso.GetCreditSubmitted("CQZ.CW"))
                            {
                                aQso.RemoveCreditSubmitted("CQZ.CW");
                                aQso.Dirty = true;
                                aQso.Action = QsoAction.Update;
                            }

                            break;
                        }
                    case BandPlanEmissionTypeEnum.Phone:
                        {
                            if (aQso.GetCreditSubmitted("CQZ.PHONE"))
                            {
                                aQso.RemoveCreditSubmitted("CQZ.PHONE");
                                aQso.Dirty = true;
                                aQso.Action = QsoAction.Update;
                            }

                            break;
                        }
                    case BandPlanEmissionTypeEnum.Digi:
                        {
                            if (aQso.GetCreditSubmitted("CQZ.DIGITAL"))
                            {
                                aQso.RemoveCreditSubmitted("CQZ.DIGITAL");
                                aQso.Dirty = true;
                                aQso.Action = QsoAction.Update;
                            }

                            break;
                        }
                }

                #endregion

                #region Save QSO
                if (aQso.Dirty)
                {
                    // A QSO that had none of these marks is not saved, unless it came in with
                    // Dirty already set.
                    DatabaseManagement.CurrentDatabase.SaveQso(aQso);
                }
                #endregion
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                // Re-thrown like in AddCreditToQSO, so the RemSub handler skips its reload.
                throw;
            }
        }

        /// <summary>
        /// Fills a row with a suggested QSO and marks its Credit cell gold with the "Suggested"
        /// text. Nothing is saved to the database.
        /// </summary>
        private static void SetFoundQso(DataGridViewRow rowItem, QSO aQso)
        {
            // The find action passes a QSO straight from _foundQsoLog, so later edits through this
            // row act on that search result object.
            rowItem.Cells["CallA"].Value = aQso.Call;
            rowItem.Cells["Log"].Value = aQso.ShortLogInformations();
            // Storing the QSO in the Log Tag makes the row count as having a QSO for the
            // double-click, the context menu, Submit All, Grant All and Show All.
            rowItem.Cells["Log"].Tag = aQso;
            rowItem.Cells["Credit"].Value = Resources.Suggested;
            rowItem.Cells["Credit"].Style.BackColor = Color.Gold;
        }

        #endregion

        #region Events

        /// <summary>
        /// Double-clicking opens the row's QSO through the host. Only rows with a QSO in the Log
        /// cell's Tag respond.
        /// </summary>
        private void dataGridViewItems_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                // A header double-click gives RowIndex -1, which makes the row indexer throw. The
                // catch below logs it.
                if ((dataGridViewItems.Rows[e.RowIndex].Cells["Log"].Tag != null) &&
                    (dataGridViewItems.Rows[e.RowIndex].Cells["Log"].Tag.GetType() == typeof (QSO)))
                {
                    // Nothing happens when no host has subscribed.
                    if (ContextMenuClickEvent != null)
                        ContextMenuClickEvent(Resources.OpenQso,
                                              ((QSO) dataGridViewItems.Rows[e.RowIndex].Cells["Log"].Tag).QsoId.ToString());
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// A left click on a zone cell opens all its QSOs. A click on a band cell opens that band's
        /// QSOs, or the submission form when the cell shows "NV".
        /// </summary>
        private void dataGridViewItems_CellMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            try
            {
                // Stays empty unless the "NV" branch sets a mode label for the submission form.
                var aItemName = string.Empty;

                // Empty cells, such as unworked bands, ignore clicks.
                if (dataGridViewItems.Rows[e.RowIndex].Cells[e.ColumnIndex].Value == null)
                    return;

                // Together with the null check above, this stops clicks on cells whose value is
                // null or empty text, including blank band cells.
                if (string.IsNullOrEmpty(dataGridViewItems.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString()))
                    return;

                // sender is the grid that raised the event, so aCell is the same cell the checks
                // above read.
                var aCell = (sender as DataGridView).Rows[e.RowIndex].Cells[e.ColumnIndex];

                // The Call column holds the zone key. Its value is put into the query as it
                // stands.
                if ((sender as DataGridView).Columns[e.ColumnIndex].Name == "Call")
                {
                    #region ZONE COLUMN

                    // The zone query adds a CQZ equals filter on the clicked key to a clone of the
                    // award search, so every band and mode of the zone is listed.
                    var aParam = _selectedAward.AwardSearchParameters.Clone();
                    var aParamEngine = new QueryParameter("CQZ", "CQZ", Token.EQUALS,
                                                          aCell.Value.ToString());
                    aParam.Add(aParamEngine);

                    // FormShowQsl runs the query. Its menu and export events are routed to this
                    // control's events before it is shown.
                    var awardStatistics = new FormShowQsl(aParam);
                    try
                    {
                        awardStatistics.ContextMenuClickEvent +=
                            new FormShowQsl.ContextMenuClickHandler(RouteContextMenu);
                        awardStatistics.ExportToAdifEvent += new FormShowQsl.ExportToAdifHandler(RouteExportAdif);
                        awardStatistics.ExportToCSVEvent += new FormShowQsl.ExportToCSVHandler(RouteExportCsv);
                        // The dialog is modal and is disposed in finally even if it throws.
                        awardStatistics.ShowDialog();
                    }
                    finally
                    {
                        awardStatistics.Dispose();
                    }

                    #endregion

                    // The return keeps a zone click from falling through to the band checks.
                    return;
                }

                // Row and cell tags are checked by exact type, because the grid also has cells
                // that carry no Band tag.
                AwardStatistic dxccTag;
                // A row without an AwardStatistic tag is ignored.
                if ((dataGridViewItems.Rows[e.RowIndex].Tag != null) &&
                    (dataGridViewItems.Rows[e.RowIndex].Tag.GetType() == typeof (AwardStatistic)))
                {
                    dxccTag = (AwardStatistic) dataGridViewItems.Rows[e.RowIndex].Tag;
                }
                else
                {
                    return;
                }

                Band bandTag;
                // Only status cells carry a Band tag, so clicks on the CQ Zone, CallA, Log, Credit
                // or LoTW cells stop here.
                if ((dataGridViewItems.Rows[e.RowIndex].Cells[e.ColumnIndex].Tag != null) &&
                    (dataGridViewItems.Rows[e.RowIndex].Cells[e.ColumnIndex].Tag.GetType() == typeof (Band)))
                {
                    bandTag = (Band) dataGridViewItems.Rows[e.RowIndex].Cells[e.ColumnIndex].Tag;
                }
                else
                {
                    return;
                }

                // The cell's own code picks the action. For example, "NV" opens the submission
                // form and "Y" opens the QSO list.
                string dataType = dataGridViewItems.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString();
                // "NV" cells open the submission form for the whole zone, not only this band, and
                // the grid reloads when the form closes.
                if (dataType == "NV")
                {
                    #region NOT VERIFIED

                    var aRequestedParameter = _selectedAward.AwardSearchParameters.Clone();
                    aRequestedParameter.Add(new QueryParameter("CQZ", "CQZ", Token.EQUALS,
                                                               dxccTag.Key.ToUpper().Trim()));

                    // Only the three mode awards add a mode filter and a label. Other awards pass
                    // an empty item name.
                    switch (_selectedAward.AwardCode)
                    {
                        case "CQZ.PHONE":
                            aRequestedParameter.AddPhoneSearch();
                            aItemName = Resources.Phone;
                            break;
                        case "CQZ.CW":
                            aRequestedParameter.AddCWSearch();
                            aItemName = Resources.Cw;
                            break;
                        case "CQZ.DIGITAL":
                            aRequestedParameter.AddDigitalSearch(Storage.TheModeList);
                            aItemName = Resources.Digital;
                            break;
                    }

                    // The submission form receives the zone query, the zone statistic and the mode
                    // label.
                    var winShowAwardSubmission = new AwardSubmissionForm(aRequestedParameter, dxccTag,
                                                                         aItemName,
                                                                         string.Empty);
                    // Actions from the submission form are passed on to this control's listeners,
                    // and errors from them are logged.
                    winShowAwardSubmission.ContextMenuClickEvent +=
                        delegate(string action, string qsoId)
                            {
                                try
                                {
                                    if (ContextMenuClickEvent != null)
                                    {
                                        ContextMenuClickEvent(action, qsoId);
                                    }
                                }
                                catch (Exception ex)
                                {
                                    LogWriter.Write(ex);
                                }
                            };
                    // ShowDialog blocks until the form closes, so the reload below sees the form's
                    // changes.
                    winShowAwardSubmission.ShowDialog();

                    // The grid reloads so submissions made in the form show up.
                    LoadAwardStatisticsGrid();

                    #endregion
                }
                else
                {
                    #region OPEN NORMAL QSO LIST

                    // A band cell opens the QSOs for this zone on the tagged band, filtered by the
                    // award's mode where it has one.
                    var aRequestedParameter = _selectedAward.AwardSearchParameters.Clone();
                    // The zone key is normalised the same way the loaders display it.
                    aRequestedParameter.Add(new QueryParameter("CQZ", "CQZ", Token.EQUALS,
                                                               dxccTag.Key.ToUpper().Trim()));
                    // The BAND filter uses the band name from the cell's Band tag.
                    aRequestedParameter.Add(new QueryParameter(Token.BAND, "BAND", Token.EQUALS,
                                                               bandTag.BandName));

                    // Mixed, WAZT and single-band awards add no mode filter here.
                    switch (_selectedAward.AwardCode)
                    {
                        case "CQZ.PHONE":
                            aRequestedParameter.AddPhoneSearch();
                            break;
                        case "CQZ.CW":
                            aRequestedParameter.AddCWSearch();
                            break;
                        case "CQZ.DIGITAL":
                            aRequestedParameter.AddDigitalSearch(Storage.TheModeList);
                            break;
                    }

                    // Same routing of events as the zone list.
                    var winShowDXCC = new FormShowQsl(aRequestedParameter);
                    try
                    {
                        winShowDXCC.ContextMenuClickEvent +=
                            new FormShowQsl.ContextMenuClickHandler(RouteContextMenu);
                        winShowDXCC.ExportToAdifEvent +=
                            new FormShowQsl.ExportToAdifHandler(RouteExportAdif);
                        winShowDXCC.ExportToCSVEvent += new FormShowQsl.ExportToCSVHandler(RouteExportCsv);
                        winShowDXCC.ShowDialog();
                    }
                    finally
                    {
                        winShowDXCC.Dispose();
                    }

                    #endregion
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// A right click builds the context menu from scratch for the clicked row. Left clicks and
        /// header clicks are ignored.
        /// </summary>
        private void dataGridViewItems_CellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            try
            {
                // Header cells and left or middle clicks leave the menu untouched.
                if ((e.RowIndex == -1) || (e.ColumnIndex == -1) ||
                    (e.Button != MouseButtons.Right))
                    return;

                var cell = (sender as DataGridView).Rows[e.RowIndex].Cells[e.ColumnIndex];
                // The clicked cell becomes the current cell, so the menu relates to what is
                // highlighted.
                dataGridViewItems.CurrentCell = cell;
                // The cursor position is read before the menu is rebuilt and is used to place it.
                Point point = dataGridViewItems.PointToClient(Cursor.Position);

                // Items from any previous right click are removed, so the menu holds only entries
                // for this row.
                contextMenuStripAward.Items.Clear();

                var toolStripItemContextMenu = new ToolStripMenuItem();
                // The first item is a disabled title.
                toolStripItemContextMenu.Enabled = false;
                toolStripItemContextMenu.ForeColor = Color.Black;
                toolStripItemContextMenu.Text = Resources.Options;
                contextMenuStripAward.Items.Add(toolStripItemContextMenu);

                if (e.RowIndex >= 0)
                {
                    // Both casts assume the tags set by the loaders: a QSO or null in the Log
                    // cell, and an AwardStatistic on the row.
                    var qsoTag = (QSO) dataGridViewItems.Rows[e.RowIndex].Cells["Log"].Tag;
                    // If either tag holds another type, the cast throws and the catch logs it, so
                    // no menu is shown.
                    var awardStatistic = (AwardStatistic) dataGridViewItems.Rows[e.RowIndex].Tag;

                    // A row with no QSO can only offer "verify credit". It appears when the zone's
                    // status for the current award is CreditGranted, or CreditSubmitted while
                    // checkboxShowY is on.
                    if ((qsoTag == null) || string.IsNullOrEmpty(qsoTag.Call))
                    {
                        // Each award code reads the status for its own mode. CW, digital and phone
                        // use the mode's status, while MIXED and WAZT use the zone's overall
                        // status.
                        if (_selectedAward.AwardCode == "CQZ.CW")
                        {
                            if (awardStatistic.WorkedStatus.Cw.QslAndLotwRcvdStatus == ReceivedStatusEnum.CreditGranted ||
                                (awardStatistic.WorkedStatus.Cw.QslAndLotwRcvdStatus == ReceivedStatusEnum.CreditSubmitted &&
                                 checkboxShowY.Checked))
                            {
                                var row2Add = new ToolStripMenuItem
                                                  {
                                                      Text = Resources.VerifyCredit,
                                                      Name = "VerifiedAll"
                                                  };
                                row2Add.Tag = awardStatistic;
                                contextMenuStripAward.Items.Add(row2Add);
                            }
                        }
                        else if (_selectedAward.AwardCode == "CQZ.DIGITAL")
                        {
                            if (awardStatistic.WorkedStatus.Digital.QslAndLotwRcvdStatus ==
                                ReceivedStatusEnum.CreditGranted ||
                                (awardStatistic.WorkedStatus.Digital.QslAndLotwRcvdStatus ==
                                 ReceivedStatusEnum.CreditSubmitted && checkboxShowY.Checked))
                            {
                                var row2Add = new ToolStripMenuItem
                                                  {
                                                      Text = Resources.VerifyCredit,
                                                      Name = "VerifiedAll"
                                                  };
                                row2Add.Tag = awardStatistic;
                                contextMenuStripAward.Items.Add(row2Add);
                            }
                        }
                        else if (_selectedAward.AwardCode == "CQZ.PHONE")
                        {
                            if (awardStatistic.WorkedStatus.Phone.QslAndLotwRcvdStatus ==
                                ReceivedStatusEnum.CreditGranted ||
                                (awardStatistic.WorkedStatus.Phone.QslAndLotwRcvdStatus ==
                                 ReceivedStatusEnum.CreditSubmitted && checkboxShowY.Checked))
                            {
                                var row2Add = new ToolStripMenuItem
                                                  {
                                                      Text = Resources.VerifyCredit,
                                                      Name = "VerifiedAll"
                                                  };
                                row2Add.Tag = awardStatistic;
                                contextMenuStripAward.Items.Add(row2Add);
                            }
                        }
                        else if (_selectedAward.AwardCode == "CQZ.MIXED")
                        {
                            if (awardStatistic.WorkedStatus.QslAndLotwRcvdStatus == ReceivedStatusEnum.CreditGranted ||
                                (awardStatistic.WorkedStatus.QslAndLotwRcvdStatus ==
                                 ReceivedStatusEnum.CreditSubmitted && checkboxShowY.Checked))
                            {
                                var row2Add = new ToolStripMenuItem
                                                  {
                                                      Text = Resources.VerifyCredit,
                                                      Name = "VerifiedAll"
                                                  };
                                row2Add.Tag = awardStatistic;
                                contextMenuStripAward.Items.Add(row2Add);
                            }
                        }
                        else if (_selectedAward.AwardCode == "WAZT")
                        {
                            if (awardStatistic.WorkedStatus.QslAndLotwRcvdStatus == ReceivedStatusEnum.CreditGranted ||
                                (awardStatistic.WorkedStatus.QslAndLotwRcvdStatus ==
                                 ReceivedStatusEnum.CreditSubmitted && checkboxShowY.Checked))
                            {
                                var row2Add = new ToolStripMenuItem
                                                  {
                                                      Text = Resources.VerifyCredit,
                                                      Name = "VerifiedAll"
                                                  };
                                row2Add.Tag = awardStatistic;
                                contextMenuStripAward.Items.Add(row2Add);
                            }
                        }
                        else
                        {
                            // Other awards check only their own band's aggregate status.
                            var bandStatistics = awardStatistic.GetBand(_selectedAward.Band);
                            // Reads the status for _selectedAward.Band only, the band shown in the
                            // single-band view.
                            if (bandStatistics.WorkedStatus.QslAndLotwRcvdStatus == ReceivedStatusEnum.CreditGranted ||
                                (bandStatistics.WorkedStatus.QslAndLotwRcvdStatus ==
                                 ReceivedStatusEnum.CreditSubmitted && checkboxShowY.Checked))
                            {
                                var row2Add = new ToolStripMenuItem
                                                  {
                                                      Text = Resources.VerifyCredit,
                                                      Name = "VerifiedAll"
                                                  };
                                row2Add.Tag = awardStatistic;

                                contextMenuStripAward.Items.Add(row2Add);
                            }
                        }
                    }
                    else
                    {
                        #region SOME TAG SUBMISSION / VERIFICATION

                        // Removing a submission is offered only while an ARRL submission exists
                        // that has not yet been granted.
                        if ((qsoTag.GetCreditSubmitted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count > 0) &&
                            (qsoTag.GetCreditGranted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count == 0))
                        {
                            // The item carries a clone, so RemoveCreditOnQSO edits and saves a
                            // copy rather than the QSO held in the grid.
                            var row2Add = new ToolStripMenuItem
                                              {
                                                  Text = Resources.RemoveSubmission,
                                                  Tag = (QSO) qsoTag.Clone(),
                                                  Name = "RemSub"
                                              };
                            contextMenuStripAward.Items.Add(row2Add);
                        }

                        // View QSO is offered for every row with a QSO. Its Tag holds only the id.
                        var row3Add = new ToolStripMenuItem
                                          {
                                              Text = Resources.ViewQso,
                                              Tag = qsoTag.QsoId,
                                              Name = "ViewQso"
                                          };
                        contextMenuStripAward.Items.Add(row3Add);

                        // Both branches offer the same items under the same rules.
                        if (_selectedAward.AutonomousAward)
                        {
                            #region AUTONOMOUS AWARD

                            // Add Submission needs a QSO with no ARRL credit at all, neither
                            // submitted nor granted, and a received QSL by the rule below.
                            if ((qsoTag.GetCreditSubmitted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count == 0) &&
                                (qsoTag.GetCreditGranted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count == 0))
                            {
                                // With checkboxShowY on, a paper QSL marked "V" also qualifies.
                                // With it off, paper needs "Y", while LoTW accepts "Y" or "V".
                                if (checkboxShowY.Checked)
                                {
                                    if ((qsoTag.QslRcvd == "Y") || (qsoTag.QslRcvd == "V") || (qsoTag.LotwQslRcvd == "Y") ||
                                        (qsoTag.LotwQslRcvd == "V"))
                                    {
                                        var row2Add = new ToolStripMenuItem
                                                          {
                                                              Text = Resources.AddSubmission,
                                                              Tag = (QSO) qsoTag.Clone(),
                                                              Name = "AddSub"
                                                          };
                                        contextMenuStripAward.Items.Add(row2Add);
                                    }
                                }
                                else
                                {
                                    if ((qsoTag.QslRcvd == "Y") || (qsoTag.LotwQslRcvd == "Y") ||
                                        (qsoTag.LotwQslRcvd == "V"))
                                    {
                                        var row2Add = new ToolStripMenuItem
                                                          {
                                                              Text = Resources.AddSubmission,
                                                              Tag = (QSO) qsoTag.Clone(),
                                                              Name = "AddSub"
                                                          };
                                        contextMenuStripAward.Items.Add(row2Add);
                                    }
                                }
                            }

                            // Verify Submission needs an ARRL submission not yet granted, plus a
                            // received QSL by the same rule.
                            if ((qsoTag.GetCreditSubmitted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count > 0) &&
                                (qsoTag.GetCreditGranted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count == 0))
                            {
                                if (checkboxShowY.Checked)
                                {
                                    if ((qsoTag.QslRcvd == "Y") || (qsoTag.QslRcvd == "V") || (qsoTag.LotwQslRcvd == "Y") ||
                                        (qsoTag.LotwQslRcvd == "V"))
                                    {
                                        var row2Add = new ToolStripMenuItem
                                                          {
                                                              Text = Resources.VerifySubmission,
                                                              Tag = (QSO) qsoTag.Clone(),
                                                              Name = "VerSub"
                                                          };
                                        contextMenuStripAward.Items.Add(row2Add);
                                    }
                                }
                                else
                                {
                                    if ((qsoTag.QslRcvd == "Y") || (qsoTag.LotwQslRcvd == "Y") ||
                                        (qsoTag.LotwQslRcvd == "V"))
                                    {
                                        var row2Add = new ToolStripMenuItem
                                                          {
                                                              Text = Resources.VerifySubmission,
                                                              Tag = (QSO) qsoTag.Clone(),
                                                              Name = "VerSub"
                                                          };
                                        contextMenuStripAward.Items.Add(row2Add);
                                    }
                                }
                            }

                            #endregion
                        }
                        else
                        {
                            #region NO AUTONOMOUS AWARD

                            // Same rules as the autonomous branch.
                            if ((qsoTag.GetCreditSubmitted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count == 0) &&
                                (qsoTag.GetCreditGranted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count == 0))
                            {
                                if (checkboxShowY.Checked)
                                {
                                    if ((qsoTag.QslRcvd == "Y") || (qsoTag.QslRcvd == "V") || (qsoTag.LotwQslRcvd == "Y") ||
                                        (qsoTag.LotwQslRcvd == "V"))
                                    {
                                        var row2Add = new ToolStripMenuItem
                                                          {
                                                              Text = Resources.AddSubmission,
                                                              Tag = (QSO) qsoTag.Clone(),
                                                              Name = "AddSub"
                                                          };
                                        contextMenuStripAward.Items.Add(row2Add);
                                    }
                                }
                                else
                                {
                                    if ((qsoTag.QslRcvd == "Y") || (qsoTag.LotwQslRcvd == "Y") ||
                                        (qsoTag.LotwQslRcvd == "V"))
                                    {
                                        var row2Add = new ToolStripMenuItem
                                                          {
                                                              Text = Resources.AddSubmission,
                                                              Tag = (QSO) qsoTag.Clone(),
                                                              Name = "AddSub"
                                                          };
                                        contextMenuStripAward.Items.Add(row2Add);
                                    }
                                }
                            }

                            if ((qsoTag.GetCreditSubmitted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count > 0) &&
                                (qsoTag.GetCreditGranted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count == 0))
                            {
                                if (checkboxShowY.Checked)
                                {
                                    if ((qsoTag.QslRcvd == "Y") || (qsoTag.QslRcvd == "V") || (qsoTag.LotwQslRcvd == "Y") ||
                                        (qsoTag.LotwQslRcvd == "V"))
                                    {
                                        var row2Add = new ToolStripMenuItem
                                                          {
                                                              Text = Resources.VerifySubmission,
                                                              Tag = (QSO) qsoTag.Clone(),
                                                              Name = "VerSub"
                                                          };
                                        contextMenuStripAward.Items.Add(row2Add);
                                    }
                                }
                                else
                                {
                                    if ((qsoTag.QslRcvd == "Y") || (qsoTag.LotwQslRcvd == "Y") ||
                                        (qsoTag.LotwQslRcvd == "V"))
                                    {
                                        var row2Add = new ToolStripMenuItem
                                                          {
                                                              Text = Resources.VerifySubmission,
                                                              Tag = (QSO) qsoTag.Clone(),
                                                              Name = "VerSub"
                                                          };
                                        contextMenuStripAward.Items.Add(row2Add);
                                    }
                                }
                            }

                            #endregion
                        }

                        #endregion
                    }

                    // The menu opens at the cursor position, converted to grid coordinates.
                    contextMenuStripAward.Show(dataGridViewItems, point);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Dispatches on the clicked item's Name. Every branch that changes data reloads the grid
        /// afterwards.
        /// </summary>
        private void ContextMenuStrip_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            try
            {
                // Each Name test is separate, so only the branch whose Name matches runs. Items
                // without a known Name, such as the title, do nothing.
                if ((e.ClickedItem.Tag != null) && (e.ClickedItem.Name == "VerifiedAll"))
                {
                    // VerifyAllOfKey reloads the grid itself when a QSO is chosen.
                    VerifyAllOfKey((AwardStatistic) e.ClickedItem.Tag);
                }

                if ((e.ClickedItem.Name == "RemSub") && (e.ClickedItem.Tag != null) &&
                    (e.ClickedItem.Tag.GetType() == typeof (QSO)))
                {
                    var aQso = (QSO) e.ClickedItem.Tag;
                    // If RemoveCreditOnQSO throws, the catch below logs it and the grid is not
                    // reloaded.
                    RemoveCreditOnQSO(aQso);
                    LoadAwardStatisticsGrid();
                }


                if ((e.ClickedItem.Name == "AddSub") && (e.ClickedItem.Tag != null) &&
                    (e.ClickedItem.Tag.GetType() == typeof (QSO)))
                {
                    var aQso = (QSO) e.ClickedItem.Tag;
                    AddCreditToQSO(aQso);
                    LoadAwardStatisticsGrid();
                }


                if ((e.ClickedItem.Name == "VerSub") && (e.ClickedItem.Tag != null) &&
                    (e.ClickedItem.Tag.GetType() == typeof (QSO)))
                {
                    // Every submitted ARRL credit on the cloned QSO becomes granted. The QSO is
                    // saved even when there was nothing to grant.
                    var tmpQso = (QSO) e.ClickedItem.Tag;
                    foreach (string item in tmpQso.GetCreditSubmitted(AwardSponsorEnum.Arrl, Storage.AwardsList))
                    {
                        tmpQso.SetCreditGranted(item);
                        tmpQso.Dirty = true;
                        tmpQso.Action = QsoAction.Update;
                    }
                    DatabaseManagement.CurrentDatabase.SaveQso(tmpQso);
                    LoadAwardStatisticsGrid();
                }


                // The Tag holds the QSO id. An empty id raises no event.
                if ((e.ClickedItem.Tag != null) && (e.ClickedItem.Name == "ViewQso"))
                {
                    // The id is passed as text with the OpenQso action, the same action the
                    // double-click raises.
                    if (ContextMenuClickEvent != null)
                        if (!string.IsNullOrEmpty(e.ClickedItem.Tag.ToString()))
                            ContextMenuClickEvent(Resources.OpenQso, e.ClickedItem.Tag.ToString());
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Lets the user pick a confirmed QSO in the zone, then adds the award credits to it.
        /// checkboxShowY chooses between any confirmation and LoTW confirmation alone.
        /// </summary>
        private void VerifyAllOfKey(AwardStatistic action)
        {
            try
            {
                var aParam = _selectedAward.AwardSearchParameters.Clone();

                if (checkboxShowY.Checked)
                {
                    aParam.Add(new QueryParameter(Token.CONFIRMED));
                }
                else
                {
                    aParam.Add(new QueryParameter(Token.LOTWCONFIRMED));
                }

                aParam.Add(new QueryParameter(Token.CQZONE, "CQZ", Token.EQUALS, action.Key.ToUpper().Trim()));

                // The mode filters apply only while the combo is enabled, which is only for
                // single-band awards.
                if (comboBoxBands.Text == Resources.Globals_ModeCW && comboBoxBands.Enabled)
                    aParam.AddCWSearch();

                if (comboBoxBands.Text == Resources.Globals_ModePHONE && comboBoxBands.Enabled)
                    aParam.AddPhoneSearch();

                if (comboBoxBands.Text == Resources.Mode_Digital && comboBoxBands.Enabled)
                    aParam.AddDigitalSearch(Storage.TheModeList);

                // FormSelectQSL lists the matching QSOs and exposes the chosen id through QsoId.
                var winSelectQsl = new FormSelectQSL(aParam);
                try
                {
                    winSelectQsl.ShowDialog();

                    // An empty QsoId means the user closed the dialog without choosing, so nothing
                    // changes.
                    if (!string.IsNullOrEmpty(winSelectQsl.QsoId))
                    {
                        // The QSO is loaded from the database by id, so AddCreditToQSO works on
                        // the stored record rather than on a grid copy.
                        QSO aQso = DatabaseManagement.CurrentDatabase.GetQsoById(winSelectQsl.QsoId);
                        AddCreditToQSO(aQso);
                        LoadAwardStatisticsGrid();
                    }
                }
                finally
                {
                    winSelectQsl.Dispose();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void checkboxShowY_Click(object sender, EventArgs e)
        {
            // Toggling checkboxShowY reloads the grid. The loaders do not read it, but the context
            // menu, VerifyAllOfKey and the find action do.
            LoadAwardStatisticsGrid();
        }

        private void toolStripMenuItemOption_Click(object sender, EventArgs e)
        {
            // Reloads the grid for the award already in _selectedAward.
            LoadAwardStatisticsGrid();
        }

        private void toolStripMenuItemRefresh_Click(object sender, EventArgs e)
        {
            // Reloads the grid for the award already in _selectedAward.
            LoadAwardStatisticsGrid();
        }

        private void checkboxDisplayWorkedQso_Click(object sender, EventArgs e)
        {
            try
            {
                // The award is read from the combo again before reloading, so a null selection
                // skips the reload.
                if (comboBoxWazAwardStatistics.SelectedItem != null)
                {
                    _selectedAward = (Award) comboBoxWazAwardStatistics.SelectedItem;
                    LoadAwardStatisticsGrid();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// For each row without a QSO, suggests the best confirmed QSO in that zone. The order of
        /// preference is: LoTW with a granted credit, LoTW with a submitted credit, any submitted
        /// credit, LoTW confirmed, paper "Y", then paper "V". Nothing is saved.
        /// </summary>
        private void toolStripMenuItemFindQso_Click(object sender, EventArgs e)
        {
            try
            {
                try
                {
                    dataGridViewItems.SuspendLayout();
                    // An early return still passes through finally, so layout is resumed.
                    if (DatabaseManagement.CurrentDatabase == null)
                        return;

                    // The previous search result is replaced even if the query below fails.
                    _foundQsoLog = new Log();

                    try
                    {
                        var searchParameters = _selectedAward.AwardSearchParameters.Clone();

                        if (checkboxShowY.Checked)
                            searchParameters.Add(new QueryParameter(Token.CONFIRMED));
                        else
                            searchParameters.Add(new QueryParameter(Token.LOTWCONFIRMED));

                        if (comboBoxBands.Text == Resources.Globals_ModeCW && comboBoxBands.Enabled)
                            searchParameters.AddCWSearch();

                        if (comboBoxBands.Text == Resources.Globals_ModePHONE && comboBoxBands.Enabled)
                            searchParameters.AddPhoneSearch();

                        if (comboBoxBands.Text == Resources.Mode_Digital && comboBoxBands.Enabled)
                            searchParameters.AddDigitalSearch(Storage.TheModeList);

                        // One query serves every row. Each row then scans the result in up to six
                        // passes.
                        _foundQsoLog = DatabaseManagement.CurrentDatabase.GetLog(searchParameters);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("WarnigDetectorControl:DatabaseSearch :", ex);
                    }

                    foreach (DataGridViewRow rowItem in dataGridViewItems.Rows)
                    {
                        // Rows that already show a QSO are left alone.
                        if ((rowItem.Cells["Log"].Tag != null) &&
                            (rowItem.Cells["Log"].Tag.GetType() == typeof (QSO)))
                            continue;

                        // The row Tag is cast without a type check. Every row the loaders add
                        // carries an AwardStatistic.
                        var awardStatistic = (AwardStatistic) rowItem.Tag;
                        // Rows whose statistic is not Valid get no suggestion.
                        if (!awardStatistic.Valid)
                            continue;

                        bool found = false;

                        // Each pass stops at the first match in log order, and a later pass runs
                        // only if the earlier ones found nothing.
                        foreach (var item in _foundQsoLog)
                        {
                            // Matching is by zone only, so a suggestion may come from any band or
                            // mode the search returned.
                            if ((item.Cqz.ToString().Trim() == awardStatistic.Key.ToUpper().Trim()) &&
                                (item.LotwQslRcvd == "Y" || item.LotwQslRcvd == "V") &&
                                (item.GetCreditGranted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count > 0))
                            {
                                SetFoundQso(rowItem, item);
                                rowItem.Cells[Resources.Lotw].Value = true;
                                found = true;
                                break;
                            }
                        }

                        if (!found)
                        {
                            foreach (var item in _foundQsoLog)
                            {
                                if ((item.Cqz.ToString() == awardStatistic.Key.ToUpper().Trim()) &&
                                    (item.LotwQslRcvd == "Y" || item.LotwQslRcvd == "V") &&
                                    (item.GetCreditSubmitted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count > 0))
                                {
                                    SetFoundQso(rowItem, item);
                                    rowItem.Cells[Resources.Lotw].Value = true;
                                    found = true;
                                    break;
                                }
                            }
                        }

                        if (!found)
                        {
                            foreach (var item in _foundQsoLog)
                            {
                                if ((item.Cqz.ToString() == awardStatistic.Key.ToUpper().Trim()) &&
                                    (item.GetCreditSubmitted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count > 0))
                                {
                                    SetFoundQso(rowItem, item);
                                    if (item.LotwQslRcvd == "Y" || item.LotwQslRcvd == "V")
                                        rowItem.Cells[Resources.Lotw].Value = true;
                                    found = true;
                                    break;
                                }
                            }
                        }

                        if (!found)
                        {
                            foreach (var item in _foundQsoLog)
                            {
                                if ((item.Cqz.ToString() == awardStatistic.Key.ToUpper().Trim()) &&
                                    (item.LotwQslRcvd == "Y" || item.LotwQslRcvd == "V"))
                                {
                                    SetFoundQso(rowItem, item);
                                    rowItem.Cells[Resources.Lotw].Value = true;
                                    found = true;
                                    break;
                                }
                            }
                        }

                        if (!found)
                        {
                            foreach (var item in _foundQsoLog)
                            {
                                if ((item.Cqz.ToString() == awardStatistic.Key.ToUpper().Trim()) &&
                                    (item.QslRcvd == "Y"))
                                {
                                    SetFoundQso(rowItem, item);
                                    // Paper-only suggestions untick the LoTW box.
                                    rowItem.Cells[Resources.Lotw].Value = false;
                                    found = true;
                                    break;
                                }
                            }
                        }

                        if (!found)
                        {
                            foreach (var item in _foundQsoLog)
                            {
                                if ((item.Cqz.ToString() == awardStatistic.Key.ToUpper().Trim()) &&
                                    (item.QslRcvd == "V"))
                                {
                                    // This last pass does not set found, as no later pass reads
                                    // it.
                                    SetFoundQso(rowItem, item);
                                    rowItem.Cells[Resources.Lotw].Value = false;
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
            }
            finally
            {
                // Columns are auto-sized because the suggested calls and log text can be wider
                // than the old contents.
                dataGridViewItems.AutoResizeColumns();
                dataGridViewItems.ResumeLayout();
            }
        }

        /// <summary>
        /// Adds the award credits to every QSO shown in the grid. An exception stops the loop, so
        /// QSOs after the failing one are left unchanged.
        /// </summary>
        private void toolStripMenuItemSubmitAllShown_Click(object sender, EventArgs e)
        {
            try
            {
                // Rows are visited top to bottom. With a failure at the fifth QSO, the first four
                // keep their new marks.
                foreach (DataGridViewRow rowItem in dataGridViewItems.Rows)
                {
                    if ((rowItem.Cells["Log"].Tag != null) &&
                        (rowItem.Cells["Log"].Tag.GetType() == typeof (QSO)))
                    {
                        var tmpQso = (QSO) rowItem.Cells["Log"].Tag;
                        // AddCreditToQSO saves the QSO only when it added a mark or the QSO was
                        // already Dirty.
                        AddCreditToQSO(tmpQso);
                    }
                }
            }
            catch(Exception ex)
            {
                LogWriter.Write(ex);
            }

            // This runs after the catch, so the grid reloads even when a QSO failed.
            LoadAwardStatisticsGrid(); 
        }

        /// <summary>
        /// Grants every submitted ARRL credit on the QSOs shown in the grid, after a Yes/No
        /// question naming the award.
        /// </summary>
        private void toolStripMenuItemGrantAll_Click(object sender, EventArgs e)
        {
            // Granting changes many QSOs at once, so it runs only after the user confirms.
            if (MessageBox.Show(Resources.GrantAllQuestion + _selectedAward.AwardName + Resources.GrantAllQuestionEnd,
                                Resources.GrantAllCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) !=
                DialogResult.Yes)
                return;

            try
            {
                try
                {
                    // The QSOs are collected first so they can be saved together below.
                    var tmpLog = new Log();
                    foreach (DataGridViewRow rowItem in dataGridViewItems.Rows)
                    {
                        if ((rowItem.Cells["Log"].Tag != null) &&
                            (rowItem.Cells["Log"].Tag.GetType() == typeof (QSO)))
                        {
                            // The grid's own QSO objects are added, so the granted marks also
                            // appear on them until the reload replaces the rows.
                            tmpLog.Add((QSO) rowItem.Cells["Log"].Tag);
                        }
                    }

                    foreach (var tmpQso in tmpLog)
                    {
                        // Each shown QSO's submitted ARRL credits become granted. QSOs with no
                        // submission stay unchanged but are still in the saved log.
                        foreach (string item in tmpQso.GetCreditSubmitted(AwardSponsorEnum.Arrl, Storage.AwardsList))
                        {
                            tmpQso.SetCreditGranted(item);
                            tmpQso.Dirty = true;
                            tmpQso.Action = QsoAction.Update;
                        }
                    }

                    // All QSOs are written in one SaveLog call.
                    DatabaseManagement.CurrentDatabase.SaveLog(tmpLog);
                }
                catch (Exception ex)
                {
                    LogWriter.Write(ex);
                }
            }
            finally
            {
                // The reload is in finally so the grid matches the database even after a failure.
                LoadAwardStatisticsGrid();
            }
        }

        /// <summary>
        /// Lists the QSOs of rows whose Credit cell holds the InternallyVerified text, in a
        /// FormShowQsl built from that Log.
        /// </summary>
        private void toolStripMenuItemShowByVerification_Click(object sender, EventArgs e)
        {
            try
            {
                var tmpLog = new Log();
                foreach (DataGridViewRow rowItem in dataGridViewItems.Rows)
                {
                    // Rows are chosen by comparing their Credit text with the resource string that
                    // AddQSOData wrote, so the two must stay the same.
                    if (rowItem.Cells["Credit"].Value != null)
                    {
                        if (rowItem.Cells["Credit"].Value.ToString() == Resources.InternallyVerified)
                        {
                            // A Credit cell with this text was written by AddQSOData together with
                            // the Log Tag, so the cast finds a QSO.
                            tmpLog.Add((QSO) rowItem.Cells["Log"].Tag);
                        }
                    }
                }

                // This FormShowQsl overload takes a ready Log instead of search parameters.
                var winShowQsl = new FormShowQsl(tmpLog);
                try
                {
                    winShowQsl.ContextMenuClickEvent += new FormShowQsl.ContextMenuClickHandler(RouteContextMenu);
                    winShowQsl.ExportToAdifEvent += new FormShowQsl.ExportToAdifHandler(RouteExportAdif);
                    winShowQsl.ExportToCSVEvent += new FormShowQsl.ExportToCSVHandler(RouteExportCsv);
                    winShowQsl.ShowDialog();
                }
                finally
                {
                    winShowQsl.Dispose();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Same as the previous handler, but for the AwardVerified text.
        /// </summary>
        private void toolStripMenuItemShowByVerificationAlt_Click(object sender, EventArgs e)
        {
            try
            {
                var tmpLog = new Log();
                foreach (DataGridViewRow rowItem in dataGridViewItems.Rows)
                {
                    if (rowItem.Cells["Credit"].Value != null)
                    {
                        if (rowItem.Cells["Credit"].Value.ToString() == Resources.AwardVerified)
                        {
                            tmpLog.Add((QSO) rowItem.Cells["Log"].Tag);
                        }
                    }
                }

                var winShowQsl = new FormShowQsl(tmpLog);
                try
                {
                    winShowQsl.ContextMenuClickEvent += new FormShowQsl.ContextMenuClickHandler(RouteContextMenu);
                    winShowQsl.ExportToAdifEvent += new FormShowQsl.ExportToAdifHandler(RouteExportAdif);
                    winShowQsl.ExportToCSVEvent += new FormShowQsl.ExportToCSVHandler(RouteExportCsv);
                    winShowQsl.ShowDialog();
                }
                finally
                {
                    winShowQsl.Dispose();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }


        /// <summary>
        /// Opens every QSO submitted for ARRL credit under this award's search, whatever the grid
        /// shows.
        /// </summary>
        private void toolStripMenuItemShowBySubmission_Click(object sender, EventArgs e)
        {
            try
            {
                // Built from the award search, not from the grid, so hidden rows and the
                // worked-only filter make no difference.
                var aLogParam = _selectedAward.AwardSearchParameters.Clone();
                aLogParam.ArrlSubmitted();

                var winShowQsl = new FormShowQsl(aLogParam);
                try
                {
                    winShowQsl.ContextMenuClickEvent += new FormShowQsl.ContextMenuClickHandler(RouteContextMenu);
                    winShowQsl.ExportToAdifEvent += new FormShowQsl.ExportToAdifHandler(RouteExportAdif);
                    winShowQsl.ExportToCSVEvent += new FormShowQsl.ExportToCSVHandler(RouteExportCsv);
                    winShowQsl.ShowDialog();
                }
                finally
                {
                    winShowQsl.Dispose();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Collects every QSO shown in the Log cells, whether found by a loader or suggested by the
        /// find action, and lists them.
        /// </summary>
        private void toolStripMenuItemShowAllQso_Click(object sender, EventArgs e)
        {
            try
            {
                var tmpLog = new Log();
                foreach (DataGridViewRow rowItem in dataGridViewItems.Rows)
                {
                    if ((rowItem.Cells["Log"].Tag != null) &&
                        (rowItem.Cells["Log"].Tag.GetType() == typeof (QSO)))
                    {
                        tmpLog.Add((QSO) rowItem.Cells["Log"].Tag);
                    }
                }

                var winShowQsl = new FormShowQsl(tmpLog);
                try
                {
                    winShowQsl.ContextMenuClickEvent += new FormShowQsl.ContextMenuClickHandler(RouteContextMenu);
                    winShowQsl.ExportToAdifEvent += new FormShowQsl.ExportToAdifHandler(RouteExportAdif);
                    winShowQsl.ExportToCSVEvent += new FormShowQsl.ExportToCSVHandler(RouteExportCsv);
                    winShowQsl.ShowDialog();
                }
                finally
                {
                    winShowQsl.Dispose();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// These Route methods pass events from the child forms on to this control's listeners.
        /// Errors in listeners are logged, not raised.
        /// </summary>
        private void RouteExportAdif(Log tempLog)
        {
            // The null check avoids raising the event when no host has subscribed.
            try
            {
                if (ExportToAdifEvent != null)
                {
                    ExportToAdifEvent(tempLog);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// CSV counterpart of RouteExportAdif.
        /// </summary>
        private void RouteExportCsv(Log tempLog)
        {
            try
            {
                if (ExportToCsvEvent != null)
                {
                    ExportToCsvEvent(tempLog);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Passes child-form actions on unchanged, so the host sees the same action names and ids.
        /// </summary>
        private void RouteContextMenu(string action, string qsoId)
        {
            try
            {
                if (ContextMenuClickEvent != null)
                {
                    ContextMenuClickEvent(action, qsoId);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        #endregion
    }
}
