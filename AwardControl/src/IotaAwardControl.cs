/*
 * Shows award progress for island groups as a grid, with one row per IotaStatistic group and one
 * column per band, and lets the user mark, submit and grant credits on the QSOs behind each row.
 * An award chosen in the combo box, or a call to LoadSubmissionList, leads to Redraw, which runs a
 * mode loader through LoadModeAward or runs loadBand. Each loader queries the log for the award,
 * colours every band cell through GetCellStatus, records one QSO per row through SetLastQso and
 * adds to the shared counters, which UpdateCounters shows at the end. Row and cell Tags hold the
 * IotaStatistic, Band and QSO objects that the mouse, context menu and toolbar handlers read back
 * when they change credits, save and redraw. QSO lists opened from the grid pass their show and
 * export requests on through the three public events.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using LogOM.BE;
using LogOM.BL;
using LogOM.Common;
using LogOM.Storage;

namespace AwardControl
{
    public class IotaAwardControl : UserControl
    {
        /// <summary>
        /// Every header, cell text, query fragment and menu key below is read once into a static
        /// readonly field when the type initialises. The grid's column names are these same
        /// strings, so cells are later addressed by them and compared with them.
        /// </summary>
        private static readonly string GRID_HEADER_IOTA = StringLookup.cc(-553677279);
        private static readonly string GRID_HEADER_PHONE = StringLookup.cc(-553677167);
        private static readonly string GRID_HEADER_CW = StringLookup.cc(-553677152);
        private static readonly string GRID_HEADER_DIGITAL = StringLookup.cc(-553677134);
        private static readonly string GRID_HEADER_HONOR_ROLL = StringLookup.cc(-553677177);
        private static readonly string GRID_HEADER_DXCC = StringLookup.cc(-553674840);
        private static readonly string GRID_HEADER_DXCC_ID = StringLookup.cc(-553673404);
        /// <summary>
        /// Type name passed to Type.GetType in AddColumns to set the value type of the DXCC id
        /// column.
        /// </summary>
        private static readonly string DXCC_ID_TYPE_NAME = StringLookup.cc(-553674822);
        private static readonly string GRID_HEADER_PREFIXES = StringLookup.cc(-553675185);
        /// <summary>
        /// The name column is keyed by GRID_HEADER_NAME but shows GRID_HEADER_NAME_TEXT as its
        /// header. The status column pairs GRID_HEADER_STATUS with GRID_HEADER_STATUS_TEXT the same
        /// way.
        /// </summary>
        private static readonly string GRID_HEADER_NAME = StringLookup.cc(-553677250);
        private static readonly string GRID_HEADER_NAME_TEXT = StringLookup.cc(-553677106);
        private static readonly string GRID_HEADER_CALL = StringLookup.cc(-553673190);
        private static readonly string GRID_HEADER_LAST_QSO = StringLookup.cc(-553673092);
        private static readonly string GRID_HEADER_STATUS = StringLookup.cc(-553673172);
        private static readonly string GRID_HEADER_STATUS_TEXT = StringLookup.cc(-553675174);
        /// <summary>
        /// Status text written by _bLoadLog_Click, with a gold background, for every row it fills.
        /// </summary>
        private static readonly string GRID_HEADER_OK = StringLookup.cc(-553673156);
        /// <summary>
        /// SetLastQso writes these into the status column, and the Show Granted and Show Submitted
        /// handlers compare against them to pick rows.
        /// </summary>
        private static readonly string STATUS_GRANTED = StringLookup.cc(-553673533);
        private static readonly string STATUS_SUBMITTED = StringLookup.cc(-553673514);
        /// <summary>
        /// GetCellStatus writes one of these four texts into a band cell, and LoadModeAward
        /// compares the cell text with them, in this order, to classify the row.
        /// </summary>
        private static readonly string CELL_GRANTED = StringLookup.cc(-553675068);
        private static readonly string CELL_SUBMITTED = StringLookup.cc(-553675044);
        private static readonly string CELL_CONFIRMED = StringLookup.cc(-553672887);
        private static readonly string CELL_WORKED = StringLookup.cc(-553674575);
        /// <summary>
        /// Placed between a count and its denominator in every counter label.
        /// </summary>
        private static readonly string COUNTER_SEPARATOR = StringLookup.cc(-553675028);
        /// <summary>
        /// Added as a one-argument QueryParameter to each log query this control builds.
        /// </summary>
        private static readonly string ALL_LOGS = StringLookup.cc(-553677098);
        /// <summary>
        /// The award filter is the concatenation START + award code + MIDDLE + award code + END, so
        /// the award code appears in it twice.
        /// </summary>
        private static readonly string AWARD_FILTER_START = StringLookup.cc(-553675159);
        private static readonly string AWARD_FILTER_MIDDLE = StringLookup.cc(-553675250);
        private static readonly string AWARD_FILTER_END = StringLookup.cc(-553675232);
        /// <summary>
        /// Fixed parameter that loadBand adds to its log query.
        /// </summary>
        private static readonly string BAND_FILTER = StringLookup.cc(-553677502);
        /// <summary>
        /// Fixed parameter that _bLoadLog_Click adds to its log query.
        /// </summary>
        private static readonly string IOTA_ACCEPTED = StringLookup.cc(-553677539);
        private static readonly string LOAD_LOG_ERROR = StringLookup.cc(-553674024);
        /// <summary>
        /// A QSL counts as received when QslRcvd equals either of these two strings exactly.
        /// </summary>
        private static readonly string QSL_RCVD_YES = StringLookup.cc(-553673206);
        private static readonly string QSL_RCVD_Y = StringLookup.cc(-553673214);
        /// <summary>
        /// Parameter names, operator and table columns used to build the IOTA and band filters for
        /// the QSO dialogs.
        /// </summary>
        private static readonly string PARAM_IOTA = StringLookup.cc(-553677530);
        private static readonly string PARAM_AWARD_IOTA = StringLookup.cc(-553677357);
        private static readonly string PARAM_BAND = StringLookup.cc(-553677374);
        private static readonly string OPERATOR_EQUAL = StringLookup.cc(-553673936);
        private static readonly string SQL_COL_IOTA = StringLookup.cc(-553677515);
        private static readonly string SQL_COL_BAND = StringLookup.cc(-553673240);
        /// <summary>
        /// Each context menu entry has a display text and a Name. IotaContextMenuItemClicked tells
        /// entries apart only by Name.
        /// </summary>
        private static readonly string GRID_CONTEXT_SELECT = StringLookup.cc(-553673335);
        private static readonly string GRID_CONTEXT_SELECT_NAME = StringLookup.cc(-553673320);
        private static readonly string GRID_CONTEXT_REMOVE = StringLookup.cc(-553673304);
        private static readonly string GRID_CONTEXT_REMOVE_NAME = StringLookup.cc(-553673294);
        private static readonly string GRID_CONTEXT_COPY_QSOID_NAME = StringLookup.cc(-553673645);
        private static readonly string GRID_CONTEXT_ADD = StringLookup.cc(-553673619);
        private static readonly string GRID_CONTEXT_ADD_NAME = StringLookup.cc(-553673609);
        private static readonly string GRID_CONTEXT_ACCEPT = StringLookup.cc(-553673721);
        private static readonly string GRID_CONTEXT_ACCEPT_NAME = StringLookup.cc(-553673683);
        /// <summary>
        /// Action string sent with a QSO id through ContextMenuClickEvent on a double-click or a
        /// LogID menu click.
        /// </summary>
        private static readonly string ACTION_SHOW_QSO = StringLookup.cc(-553673398);
        /// <summary>
        /// The grant confirmation text is built as START + award name + END.
        /// </summary>
        private static readonly string GRANT_CONFIRM_START = StringLookup.cc(-553673001);
        private static readonly string GRANT_CONFIRM_END = StringLookup.cc(-553673046);
        private static readonly string GRANT_CONFIRM_TITLE = StringLookup.cc(-553673032);

        /// <summary>
        /// There are twelve band names. GetSelectedBands keeps the ones the user configured in this
        /// array's order, so this order sets the left-to-right order of the band columns and the
        /// order in which LoadModeAward visits bands.
        /// </summary>
        private static readonly string[] STATISTIC_BANDS =
        {
            StringLookup.cc(-553674976),
            StringLookup.cc(-553674947),
            StringLookup.cc(-553674805),
            StringLookup.cc(-553674815),
            StringLookup.cc(-553674785),
            StringLookup.cc(-553674795),
            StringLookup.cc(-553674781),
            StringLookup.cc(-553674759),
            StringLookup.cc(-553674761),
            StringLookup.cc(-553674867),
            StringLookup.cc(-553674876),
            StringLookup.cc(-553674861)
        };

        /// <summary>
        /// Statistics shown in the grid, one IotaStatistic per row. LoadSubmissionList replaces
        /// this object, and so does the recalculate menu item, which uses
        /// Storage.TheIotaStatistics.
        /// </summary>
        private IotaStatistics _statistics = new IotaStatistics(Storage.TheIotaDatabase);
        /// <summary>
        /// Shared counters. ResetCounters zeroes them at the start of each load, the loaders add to
        /// them, GetCellStatus adds to them when its count flag is set, and UpdateCounters writes
        /// them to the labels.
        /// </summary>
        private int _totalCount;
        private int _confirmedCount;
        private int _notConfirmedCount;
        private int _workedCount;
        private int _submittedCount;
        private int _grantedCount;
        /// <summary>
        /// Backing delegates for the three public events. Each is null while it has no subscribers,
        /// so every raise checks it for null first.
        /// </summary>
        private ContextMenuClickHandler _mContextMenuClickEvent;
        private ExportToAdifHandler _mExportToAdifEvent;
        private ExportToCsvHandler _mExportToCsvEvent;

        /// <summary>
        /// Current award. It is a blank Award until a combo box selection replaces it. Its
        /// AwardCode picks the loader in Redraw, and its AwardSearchParameters are cloned as the
        /// base of every query.
        /// </summary>
        private Award _iotaAward = new Award();
        /// <summary>
        /// Written only by _bLoadLog_Click. The loaders query into local logs instead.
        /// </summary>
        private Log _log = new Log();

        /// <summary>
        /// Designer container that owns the context menu. Dispose releases it.
        /// </summary>
        private IContainer components;
        private TabControl _tabControl;
        private TabPage _tabPage;
        private SplitContainer _splitContainerStatistics;
        /// <summary>
        /// Main grid. Its rows, columns, cell texts, colours and Tags are rebuilt on every redraw.
        /// </summary>
        private DataGridView _datasource;
        private GroupBox _gbLegend;
        private Label _lblLegendWorked;
        private Label _lblLegendConfirmed;
        private Label _lblLegendSubmitted;
        private Label _lblLegendGranted;
        private ComboBox _cbAwards;
        private Label _lblAward;
        private SplitContainer _splitContainerMain;
        private ToolStrip _toolStrip;
        private Label _lblGrantedCount;
        private Label _lblCaption1;
        private Label _lblSubmittedCount;
        private Label _lblCaption2;
        private Label _lblNotConfirmedCount;
        private Label _lblConfirmedCount;
        private Label _lblWorkedCount;
        private Label _lblCaption3;
        private Label _lblCaption4;
        private Label _lblCaption5;
        private ToolStripDropDownButton _ddbActions;
        private ToolStripMenuItem _miSubmission;
        private ToolStripMenuItem _miLoadLog;
        private ToolStripMenuItem _miMarkAllSubmitted;
        private ToolStripMenuItem _miGrant;
        private ToolStripMenuItem _miGrantAllSubmitted;
        private ToolStripButton _tbWorkedOnly;
        private ContextMenuStrip _iotaContextMenu;
        private ToolStripMenuItem _ckHonorRoll;
        private ToolStripMenuItem _miRecalculateStatistics;
        private ToolStripDropDownButton _ddbShow;
        private ToolStripMenuItem _miShowGranted;
        private ToolStripMenuItem _miShowSubmitted;
        private ToolStripMenuItem _miShowAll;

        /// <summary>
        /// Builds the controls, then fills the combo box from the award list file. No grid is drawn
        /// until an award is selected.
        /// </summary>
        public IotaAwardControl()
        {
            InitializeComponent();
            try
            {
                _cbAwards.Items.Clear();

                // FileManagement supplies the full award list, and the loop below keeps only some
                // of its entries.
                var fileManagement = new FileManagement();
                var awards = fileManagement.LoadAwardList();
                foreach (var award in awards)
                {
                    // Only ARRL-sponsored awards are offered. A failure while loading the list
                    // leaves the combo box empty and is swallowed.
                    if(award.AwardSponsor == AwardSponsorEnum.ARRL)
                        _cbAwards.Items.Add(award);
                }
                // The handler is attached only after the list is filled. Nothing redraws until a
                // selection is made, normally through LoadSubmissionList.
                _cbAwards.SelectedIndexChanged += CbAwardsSelectedIndexChanged;
            }
            catch{}
        }

        /// <summary>
        /// Mixed-mode award. A group is worked if any QSO is worked, each band uses its Worked flag
        /// and Mixed status, and a failed log query is logged without the message text.
        /// </summary>
        private void loadIota()
        {
            LoadModeAward(iota => iota.WorkedStatus.Worked,
                          band => band.Worked,
                          band => band.WorkedStatus.Mixed.QslAndLotwRcvdStatus,
                          GRID_HEADER_IOTA,
                          false);
        }

        /// <summary>
        /// Phone award. Band work comes from the band's phone modes, status from the Phone branch,
        /// and a failed log query is logged with LOAD_LOG_ERROR.
        /// </summary>
        private void loadPhone()
        {
            LoadModeAward(iota => iota.WorkedStatus.Phone.Worked,
                          band => band.TheModes.WorkedPhone(),
                          band => band.WorkedStatus.Phone.QslAndLotwRcvdStatus,
                          GRID_HEADER_PHONE,
                          true);
        }

        /// <summary>
        /// CW award. It has the same shape as loadPhone but reads the CW branch, and a failed query
        /// is logged with the message.
        /// </summary>
        private void loadCW()
        {
            LoadModeAward(iota => iota.WorkedStatus.Cw.Worked,
                          band => band.TheModes.WorkedCW(),
                          band => band.WorkedStatus.Cw.QslAndLotwRcvdStatus,
                          GRID_HEADER_CW,
                          true);
        }

        /// <summary>
        /// Digital award. It reads the Digital branch, and like loadIota it logs a failed query
        /// without the message text.
        /// </summary>
        private void loadDigital()
        {
            LoadModeAward(iota => iota.WorkedStatus.Digital.Worked,
                          band => band.TheModes.WorkedDigital(),
                          band => band.WorkedStatus.Digital.QslAndLotwRcvdStatus,
                          GRID_HEADER_DIGITAL,
                          false);
        }

        /// <summary>
        /// Remplit le tableau pour un award par mode, une colonne par bande sélectionnée
        /// </summary>
        private void LoadModeAward(Func<IotaStatistic, bool> isWorked,
                                   Func<Band, bool> isBandWorked,
                                   Func<Band, ReceivedStatusEnum> getBandStatus,
                                   string creditCode,
                                   bool logWithMessage)
        {
            // The outer try/finally wraps an inner try/catch. The catch logs any failure, and the
            // finally always resumes the grid layout and refreshes the labels, even when the catch
            // itself is skipped.
            try
            {
                try
                {
                    // Counters are reset before anything else. On failure, the finally block shows
                    // whatever was counted so far.
                    ResetCounters();
                    // The configured bands set both the band columns and the cells that are tested
                    // for each row.
                    var bands = GetSelectedBands();

                    // Layout is suspended while the grid is rebuilt and resumed in the finally
                    // block.
                    _datasource.SuspendLayout();
                    _datasource.Rows.Clear();
                    _datasource.Columns.Clear();
                    // Columns are rebuilt on every load because the band set can change between
                    // awards.
                    AddColumns(bands);

                    // Starts empty so that a failed query below still leaves a log to scan.
                    var log = new Log();
                    try
                    {
                        // The query is built from the award's search parameters with ALL_LOGS and
                        // the award filter added.
                        var parameters = _iotaAward.AwardSearchParameters.Clone();
                        parameters.Add(new QueryParameter(ALL_LOGS));
                        parameters.Add(new QueryParameter(AWARD_FILTER_START + _iotaAward.AwardCode + AWARD_FILTER_MIDDLE +
                                                          _iotaAward.AwardCode + AWARD_FILTER_END));
                        // If the query fails, the log stays empty and cells fall back to the
                        // statistic's own QSL status.
                        log = DatabaseManagement.CurrentDatabase.GetLog(parameters);
                    }
                    catch (Exception ex)
                    {
                        if (logWithMessage)
                            LogWriter.Write(LOAD_LOG_ERROR, ex);
                        else
                            LogWriter.Write(ex);
                    }

                    // Only this award's own credit code is checked for granted or submitted QSOs.
                    // loadBand checks all four.
                    var credits = new List<string> { creditCode };

                    // Rows are added in the order the statistics collection yields its groups.
                    foreach (IotaStatistic iota in _statistics)
                    {
                        // Honor-roll groups are left out unless the menu option is checked.
                        if (iota.Group.GrpName == GRID_HEADER_HONOR_ROLL && !_ckHonorRoll.Checked)
                            continue;

                        // The total is counted before the worked-only filter, so hidden unworked
                        // groups still count toward the denominator. Honor-roll groups skipped
                        // above never count.
                        _totalCount++;

                        // With Worked Only on, unworked groups get no row, yet the total above has
                        // already counted them.
                        if (_tbWorkedOnly.Checked && !isWorked(iota))
                            continue;

                        var hasWorkedBand = false;
                        // Rows.Add returns the index of the new row. That index addresses the row
                        // below and its parity sets the default cell background in GetCellStatus.
                        var line = _datasource.Rows.Add();
                        FillGroupCells(line, iota);

                        // Each band cell below updates these three flags, and the flags are
                        // combined after the band loop.
                        var lowestStatus = ReceivedStatusEnum.NotWorked;
                        var submitted = false;
                        var granted = false;

                        foreach (var bandName in bands)
                        {
                            // The band is looked up by the same name that keys its column, so the
                            // cell and the statistic match.
                            var band = iota.TheBands.GetBand(bandName);
                            // An unworked band leaves its cell empty and untagged, so a click on
                            // it opens nothing.
                            if (!isBandWorked(band))
                                continue;

                            hasWorkedBand = true;

                            System.Drawing.Color foreColor;
                            System.Drawing.Color backColor;
                            string text;
                            QSO qso;
                            // Count is false here because LoadModeAward counts once per row after
                            // the band loop. GetCellStatus counting would add once per cell.
                            GetCellStatus(getBandStatus(band), log, false, iota.Group.GrpRef, bandName, credits, line,
                                          out foreColor, out backColor, out text, out qso);

                            _datasource.Rows[line].Cells[bandName].Value = text;
                            _datasource.Rows[line].Cells[bandName].Style.BackColor = backColor;
                            _datasource.Rows[line].Cells[bandName].Style.ForeColor = foreColor;
                            // The Band tag lets DatasourceMouseDown open the QSOs for this group
                            // on this band.
                            _datasource.Rows[line].Cells[bandName].Tag = band;
                            // Only the first band that yields a QSO fills the row's call and
                            // last-QSO cells.
                            SetLastQso(line, qso, text);

                            if (text == CELL_GRANTED)
                            {
                                granted = true;
                            }
                            else if (text == CELL_SUBMITTED)
                            {
                                submitted = true;
                            }
                            else if (text == CELL_CONFIRMED)
                            {
                                // lowestStatus starts at NotWorked and is only ever lowered, never
                                // raised. A row holding both confirmed and worked cells ends on
                                // whichever of the two ranks lower in ReceivedStatusEnum.
                                if (ReceivedStatusEnum.Confirmed < lowestStatus)
                                    lowestStatus = ReceivedStatusEnum.Confirmed;
                            }
                            else if (text == CELL_WORKED)
                            {
                                if (ReceivedStatusEnum.Worked < lowestStatus)
                                    lowestStatus = ReceivedStatusEnum.Worked;
                            }
                        }

                        // A group counts as worked only if one of the selected bands is worked.
                        // With Worked Only off, a row can show with every band cell empty and not
                        // count as worked.
                        if (hasWorkedBand)
                            _workedCount++;

                        // Each shown row lands in at most one bucket, checked in this order:
                        // granted, then submitted, then confirmed, then worked. A row with one
                        // granted band and three merely worked bands counts only as granted.
                        if (granted)
                            _grantedCount++;
                        else if (submitted)
                            _submittedCount++;
                        else if (lowestStatus == ReceivedStatusEnum.Confirmed)
                            _confirmedCount++;
                        else if (lowestStatus == ReceivedStatusEnum.Worked)
                            _notConfirmedCount++;
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write(ex);
                }
            }
            finally
            {
                // Runs after success or failure, so the grid never stays suspended.
                _datasource.ResumeLayout();
                // The labels show whatever counts were reached, including partial counts after an
                // exception.
                UpdateCounters();
            }
        }

        /// <summary>
        /// Remplit le tableau pour l'award d'une bande
        /// </summary>
        private void loadBand()
        {
            // Single-band award. There is one band column, named by _iotaAward.Band, and the same
            // try/catch/finally shape as LoadModeAward.
            try
            {
                try
                {
                    ResetCounters();

                    _datasource.SuspendLayout();
                    _datasource.Rows.Clear();
                    _datasource.Columns.Clear();
                    // The only band column is named after the award's band, and cells are
                    // addressed by that name below.
                    AddColumns(new List<string> { _iotaAward.Band });

                    var log = new Log();
                    try
                    {
                        var parameters = _iotaAward.AwardSearchParameters.Clone();
                        parameters.Add(new QueryParameter(ALL_LOGS));
                        // The query adds BAND_FILTER, not the award filter used by the mode
                        // loaders.
                        parameters.Add(new QueryParameter(BAND_FILTER));
                        log = DatabaseManagement.CurrentDatabase.GetLog(parameters);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write(ex);
                    }

                    // All four credit codes are checked, so a grant or submission recorded under
                    // any of the mode awards shows on this band.
                    var credits = new List<string> { GRID_HEADER_IOTA, GRID_HEADER_PHONE, GRID_HEADER_CW, GRID_HEADER_DIGITAL };

                    // Each group gets one row unless the honor-roll or Worked Only filters skip
                    // it.
                    foreach (IotaStatistic iota in _statistics)
                    {
                        // The band is looked up before the honor-roll skip and is used unchecked
                        // below, for both the worked-only test and the cell.
                        var band = iota.TheBands.GetBand(_iotaAward.Band);

                        if (iota.Group.GrpName == GRID_HEADER_HONOR_ROLL && !_ckHonorRoll.Checked)
                            continue;

                        // As in LoadModeAward, the total includes groups that Worked Only hides.
                        _totalCount++;

                        // The Worked Only test here reads the single band's Worked flag, not a
                        // group-wide worked flag.
                        if (_tbWorkedOnly.Checked && !band.Worked)
                            continue;

                        var line = _datasource.Rows.Add();
                        FillGroupCells(line, iota);

                        // An unworked band leaves the row with only identity columns and no band
                        // cell.
                        if (band.Worked)
                        {
                            // With one band per row, a worked band means a worked row, so the
                            // count is taken here directly.
                            _workedCount++;

                            System.Drawing.Color foreColor;
                            System.Drawing.Color backColor;
                            string text;
                            QSO qso;
                            // A band award passes count as true, so GetCellStatus bumps the
                            // per-status counters directly. Each row has only one band cell, so
                            // nothing is counted twice.
                            GetCellStatus(band.WorkedStatus.Mixed.QslAndLotwRcvdStatus, log, true, iota.Group.GrpRef,
                                          _iotaAward.Band, credits, line,
                                          out foreColor, out backColor, out text, out qso);

                            _datasource.Rows[line].Cells[_iotaAward.Band].Value = text;
                            _datasource.Rows[line].Cells[_iotaAward.Band].Style.BackColor = backColor;
                            _datasource.Rows[line].Cells[_iotaAward.Band].Style.ForeColor = foreColor;
                            // The Band tag lets a left-click on this cell open the band-filtered
                            // QSO list.
                            _datasource.Rows[line].Cells[_iotaAward.Band].Tag = band;
                            SetLastQso(line, qso, text);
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
                _datasource.ResumeLayout();
                UpdateCounters();
            }
        }

        /// <summary>
        /// Zeroes all six counters. Each loader calls it first so that totals from the previous
        /// award do not carry over.
        /// </summary>
        private void ResetCounters()
        {
            _totalCount = 0;
            _confirmedCount = 0;
            _notConfirmedCount = 0;
            _submittedCount = 0;
            _grantedCount = 0;
            _workedCount = 0;
        }

        /// <summary>
        /// Called from the loaders' finally blocks, so the labels refresh even after a failed load.
        /// </summary>
        private void UpdateCounters()
        {
            // Worked is shown over the total of listed groups. Every other count is shown over
            // worked. With 12 worked of 40 groups and 5 granted, the labels read "12" sep "40" and
            // "5" sep "12".
            _lblWorkedCount.Text = _workedCount + COUNTER_SEPARATOR + _totalCount;
            _lblConfirmedCount.Text = _confirmedCount + COUNTER_SEPARATOR + _workedCount;
            _lblSubmittedCount.Text = _submittedCount + COUNTER_SEPARATOR + _workedCount;
            _lblGrantedCount.Text = _grantedCount + COUNTER_SEPARATOR + _workedCount;
            _lblNotConfirmedCount.Text = _notConfirmedCount + COUNTER_SEPARATOR + _workedCount;
        }

        /// <summary>
        /// Bandes choisies par l'utilisateur pour les statistiques
        /// </summary>
        private static List<string> GetSelectedBands()
        {
            // For example, if the configuration holds two of the twelve names, the list holds
            // those two in STATISTIC_BANDS order, whatever their order in the configuration. An
            // empty selection gives no band columns.
            var bands = new List<string>();
            foreach (var band in STATISTIC_BANDS)
            {
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(band))
                    bands.Add(band);
            }
            return bands;
        }

        /// <summary>
        /// Columns.Add takes a name and a header text. The fixed columns go first, then the band
        /// columns, then call, last QSO and status, so band columns always sit between the name and
        /// call columns.
        /// </summary>
        private void AddColumns(IEnumerable<string> bandColumns)
        {
            // The DXCC column uses the same string for its name and header.
            _datasource.Columns.Add(GRID_HEADER_DXCC, GRID_HEADER_DXCC);
            _datasource.Columns.Add(GRID_HEADER_DXCC_ID, GRID_HEADER_DXCC_ID);
            // Fixed width for the short numeric id.
            _datasource.Columns[GRID_HEADER_DXCC_ID].Width = 60;
            // This column gets a type so that it sorts as a number. Type.GetType returns null for
            // a name it cannot resolve.
            _datasource.Columns[GRID_HEADER_DXCC_ID].ValueType = Type.GetType(DXCC_ID_TYPE_NAME);
            _datasource.Columns.Add(GRID_HEADER_PREFIXES, GRID_HEADER_PREFIXES);
            _datasource.Columns.Add(GRID_HEADER_IOTA, GRID_HEADER_IOTA);
            _datasource.Columns.Add(GRID_HEADER_NAME, GRID_HEADER_NAME_TEXT);

            foreach (var bandColumn in bandColumns)
            {
                // Band names double as column names and are used as cell keys. A band equal to a
                // fixed header would clash with that column.
                _datasource.Columns.Add(bandColumn, bandColumn);
                // Band columns are narrow and centred because they hold only a short status text.
                _datasource.Columns[bandColumn].Width = 35;
                _datasource.Columns[bandColumn].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            }

            _datasource.Columns.Add(GRID_HEADER_CALL, GRID_HEADER_CALL);
            _datasource.Columns.Add(GRID_HEADER_LAST_QSO, GRID_HEADER_LAST_QSO);
            _datasource.Columns.Add(GRID_HEADER_STATUS, GRID_HEADER_STATUS_TEXT);
            // Rows are resized to the new column set.
            _datasource.AutoResizeRows();
        }

        /// <summary>
        /// Fills the identity columns for one row and tags the row with its IotaStatistic.
        /// _bLoadLog_Click and the right-click menu later cast that tag back.
        /// </summary>
        private void FillGroupCells(int line, IotaStatistic iota)
        {
            _datasource.Rows[line].Tag = iota;
            // The DXCC cell takes the group's value as it stands, without conversion.
            _datasource.Rows[line].Cells[GRID_HEADER_DXCC].Value = iota.Group.Dxcc;
            // A non-numeric DXCC id leaves the cell empty, so the int column never receives text.
            if (Functions.IsNumeric(iota.Group.DxccId))
                _datasource.Rows[line].Cells[GRID_HEADER_DXCC_ID].Value = int.Parse(iota.Group.DxccId);
            // Prefixes and name are shown as stored on the group.
            _datasource.Rows[line].Cells[GRID_HEADER_PREFIXES].Value = iota.Group.Prefixes;
            // The IOTA cell holds GrpRef. Clicks use this value as the IOTA filter, and
            // GetCellStatus compares each QSO's Iota with the same GrpRef.
            _datasource.Rows[line].Cells[GRID_HEADER_IOTA].Value = iota.Group.GrpRef;
            _datasource.Rows[line].Cells[GRID_HEADER_NAME].Value = iota.Group.GrpName;
        }

        /// <summary>
        /// Calcule le texte et les couleurs d'une cellule de bande
        /// </summary>
        private void GetCellStatus(ReceivedStatusEnum status, Log log, bool count, string iotaRef, string bandName,
                                   List<string> credits, int line, out System.Drawing.Color foreColor,
                                   out System.Drawing.Color backColor, out string text, out QSO qso)
        {
            // Defaults that apply when no branch below sets anything: no QSO, black text, a white
            // or grey background and empty text.
            qso = null;
            foreColor = System.Drawing.Color.Black;
            backColor = System.Drawing.Color.White;
            // Odd rows start grey and even rows white. A later status colour replaces this
            // background. A cell with no status keeps it.
            if (line % 2 != 0)
                backColor = System.Drawing.Color.Gainsboro;
            // Empty text means no status. LoadModeAward classifies nothing from it and SetLastQso
            // writes no status.
            text = string.Empty;

            // The granted scan runs over the whole log before the submitted scan starts. A granted
            // credit on any matching QSO therefore wins over a submitted credit on an earlier one.
            foreach (QSO logQso in log)
            {
                // A QSO must match both the group reference and the band name exactly. A QSO on
                // another band, or one for another group, is ignored here.
                if (logQso.Iota == iotaRef && logQso.Band == bandName)
                {
                    // For loadBand every credit in the list is tried per QSO, so one QSO granted
                    // under any mode award is enough.
                    foreach (var credit in credits)
                    {
                        // The first granted QSO in log order is the one returned. Later granted
                        // QSOs for the same cell are not examined.
                        if (logQso.GetCreditGranted(credit))
                        {
                            backColor = System.Drawing.Color.Cyan;
                            text = CELL_GRANTED;
                            if (count)
                                _grantedCount++;
                            // The row keeps a copy of the QSO. Later credit changes made through
                            // menu items act on that copy and are saved from it.
                            qso = (QSO) logQso.Clone();
                            return;
                        }
                    }
                }
            }

            // This second scan runs only when the first found no granted credit. It repeats the
            // same match on group and band.
            foreach (QSO logQso in log)
            {
                if (logQso.Iota == iotaRef && logQso.Band == bandName)
                {
                    foreach (var credit in credits)
                    {
                        if (logQso.GetCreditSubmitted(credit))
                        {
                            // Submitted cells keep black text on dark orange, because foreColor is
                            // not changed on this path.
                            backColor = System.Drawing.Color.DarkOrange;
                            text = CELL_SUBMITTED;
                            if (count)
                                _submittedCount++;
                            // As with granted, the row keeps a copy of the QSO, and later menu
                            // actions save that copy.
                            qso = (QSO) logQso.Clone();
                            return;
                        }
                    }
                }
            }

            // Granted and Submitted statistic values are shown as confirmed. Only the per-QSO
            // credits found in the log above produce the granted or submitted cell text.
            switch (status)
            {
                // Granted, Submitted and Confirmed all map to the Lime confirmed look.
                case ReceivedStatusEnum.Granted:
                case ReceivedStatusEnum.Submitted:
                case ReceivedStatusEnum.Confirmed:
                    // Example: on row 3 (odd), a Confirmed status with no matching log QSO changes
                    // the Gainsboro default to Lime with black text CELL_CONFIRMED.
                    backColor = System.Drawing.Color.Lime;
                    foreColor = System.Drawing.Color.Black;
                    text = CELL_CONFIRMED;
                    if (count)
                        _confirmedCount++;
                    break;
                // A requested QSL has not been received yet, so it shows with the same grey worked
                // look as a plain worked status.
                case ReceivedStatusEnum.Requested:
                case ReceivedStatusEnum.Worked:
                    backColor = System.Drawing.Color.Gray;
                    foreColor = System.Drawing.Color.White;
                    text = CELL_WORKED;
                    if (count)
                        _notConfirmedCount++;
                    break;
                // Any other status, such as NotWorked, leaves the row-parity background and empty
                // text. In loadBand such a cell adds to no status counter.
                default:
                    text = string.Empty;
                    break;
            }
        }

        /// <summary>
        /// Affiche le dernier QSO retenu pour la ligne
        /// </summary>
        private void SetLastQso(int line, QSO qso, string text)
        {
            // Only the first QSO offered for a row is shown, because the call cell is filled once.
            // Bands are visited in STATISTIC_BANDS order, so the leftmost band column with a
            // granted or submitted QSO supplies it.
            if (qso != null && _datasource.Rows[line].Cells[GRID_HEADER_CALL].Value == null)
            {
                // The call and short log text come from the QSO that GetCellStatus found in the
                // log.
                _datasource.Rows[line].Cells[GRID_HEADER_CALL].Value = qso.Call;
                _datasource.Rows[line].Cells[GRID_HEADER_LAST_QSO].Value = qso.ShortLogInformations();
                // Double-click, Mark All Submitted, Grant All Submitted, Show All, the right-click
                // menu and _bLoadLog_Click all read the QSO back from this Tag.
                _datasource.Rows[line].Cells[GRID_HEADER_LAST_QSO].Tag = qso;

                // The status cell is written only for granted or submitted. The Show Granted and
                // Show Submitted lists rely on this text matching STATUS_GRANTED and
                // STATUS_SUBMITTED exactly.
                if (text == CELL_GRANTED)
                {
                    _datasource.Rows[line].Cells[GRID_HEADER_STATUS].Value = STATUS_GRANTED;
                    _datasource.Rows[line].Cells[GRID_HEADER_STATUS].Style.BackColor = System.Drawing.Color.Cyan;
                    return;
                }

                if (text == CELL_SUBMITTED)
                {
                    // The submitted status gets the same dark orange as the band cell.
                    _datasource.Rows[line].Cells[GRID_HEADER_STATUS].Value = STATUS_SUBMITTED;
                    _datasource.Rows[line].Cells[GRID_HEADER_STATUS].Style.BackColor = System.Drawing.Color.DarkOrange;
                }
            }
        }

        /// <summary>
        /// Custom accessors that keep the subscribers in _mContextMenuClickEvent. Delegate.Combine
        /// with a null field returns the new handler, and Remove gives null once the last handler
        /// is removed.
        /// </summary>
        public event ContextMenuClickHandler ContextMenuClickEvent
        {
            add { _mContextMenuClickEvent = (ContextMenuClickHandler)System.Delegate.Combine(_mContextMenuClickEvent, value); }            
            remove { _mContextMenuClickEvent = (ContextMenuClickHandler)System.Delegate.Remove(_mContextMenuClickEvent, value); }            
        }

        /// <summary>
        /// Same pattern for the ADIF export request that is passed on from the QSO dialogs.
        /// </summary>
        public event ExportToAdifHandler ExportToAdifEvent
        {
            add { _mExportToAdifEvent = (ExportToAdifHandler)System.Delegate.Combine(_mExportToAdifEvent, value); }
            remove { _mExportToAdifEvent = (ExportToAdifHandler)System.Delegate.Remove(_mExportToAdifEvent, value); }
        }

        /// <summary>
        /// Same pattern for the CSV export request.
        /// </summary>
        public event ExportToCsvHandler ExportToCsvEvent
        {
            add { _mExportToCsvEvent = (ExportToCsvHandler)System.Delegate.Combine(_mExportToCsvEvent, value); }
            remove { _mExportToCsvEvent = (ExportToCsvHandler)System.Delegate.Remove(_mExportToCsvEvent, value); }
        }

        /// <summary>
        /// Reads the chosen Award, redraws the grid for it and puts focus back on the grid.
        /// </summary>
        private void CbAwardsSelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // A cast of a null selection yields a null award, and Redraw then reads its
                // AwardCode.
                _iotaAward = (Award)_cbAwards.SelectedItem;
                Redraw();
                _datasource.Focus();
            }
            finally
            {
                _datasource.Focus();
            }
        }

        /// <summary>
        /// Public entry point. The host passes the statistics to display, and the grid is then
        /// drawn for the first award in the combo box.
        /// </summary>
        public void LoadSubmissionList(IotaStatistics statistics)
        {
            try
            {
                // The statistics are replaced before the redraw, so the redraw reads the new set.
                _statistics = statistics;
                // Setting the index fires CbAwardsSelectedIndexChanged, which performs the redraw.
                // If the index is already 0, no change event fires, so the redraw is called directly.
                // An empty award list throws here, and the exception is swallowed.
                if (_cbAwards.SelectedIndex == 0) CbAwardsSelectedIndexChanged(_cbAwards, EventArgs.Empty);
                else _cbAwards.SelectedIndex = 0;
            }
            catch
            {
                ;
            }
        }

        /// <summary>
        /// Redessine le tableau
        /// </summary>
        private void Redraw()
        {
            // The award code alone chooses the loader, so two awards with the same code draw the
            // same way.
            var awardCode = _iotaAward.AwardCode;
            // Award codes are compared with the column-header constants. Any code matching none of
            // the four is treated as a single-band award driven by _iotaAward.Band.
            if (awardCode == GRID_HEADER_IOTA)
                loadIota();
            else if (awardCode == GRID_HEADER_PHONE)
                loadPhone();
            else if (awardCode == GRID_HEADER_CW)
                loadCW();
            else if (awardCode == GRID_HEADER_DIGITAL)
                loadDigital();
            else
                loadBand();
        }

        /// <summary>
        /// Fills the call, last-QSO and status cells for rows that have no QSO yet, using a fresh
        /// log query with IOTA_ACCEPTED. It does not recount or recolour band cells.
        /// </summary>
        private void _bLoadLog_Click(object sender, EventArgs e)
        {
            try
            {
                // Layout is suspended while rows are updated, and the finally block resumes it.
                _datasource.SuspendLayout();
                if (DatabaseManagement.CurrentDatabase == null)
                {
                    // Returning here still runs the finally block, so the grid's layout is
                    // resumed.
                    return;
                }

                // If the query below fails, _log stays an empty Log and no row changes.
                _log = new Log();
                try
                {
                    var parameters = _iotaAward.AwardSearchParameters.Clone();
                    parameters.Add(new QueryParameter(ALL_LOGS));
                    parameters.Add(new QueryParameter(IOTA_ACCEPTED));
                    _log = DatabaseManagement.CurrentDatabase.GetLog(parameters);
                }
                catch(Exception ex)
                {
                    LogWriter.Write(LOAD_LOG_ERROR, ex);
                }

                // Each row is checked on its own. A row already tagged with a QSO keeps it.
                foreach (DataGridViewRow row in _datasource.Rows)
                {
                    // Rows that already hold a QSO from the last redraw are left alone. Only rows
                    // without one are searched.
                    if (row.Cells[GRID_HEADER_LAST_QSO].Tag == null || row.Cells[GRID_HEADER_LAST_QSO].Tag.GetType() != typeof(QSO))
                    {
                        // Every row is created by FillGroupCells, so its Tag is always an
                        // IotaStatistic.
                        var iota = (IotaStatistic) row.Tag;

                        // There are three passes over the log, each taking the first matching QSO
                        // in log order. The first pass wants a QSL received with an ARRL credit
                        // granted. The second wants one with a credit submitted. The third accepts
                        // any QSL received.
                        var hasQSO = false;
                        foreach (var qso in _log)
                        {
                            // Only the group reference is compared here, not the band, so a QSO on
                            // any band can fill the row.
                            if (qso.Iota == iota.Group.GrpRef)
                            {
                                if (qso.QslRcvd == QSL_RCVD_YES || qso.QslRcvd == QSL_RCVD_Y)
                                {
                                    // Returns the ARRL-sponsored award credits granted on this
                                    // QSO, looked up against Storage.AwardsList. A count above
                                    // zero is enough for a match.
                                    if (qso.GetCreditGranted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count >
                                        0)
                                    {
                                        row.Cells[GRID_HEADER_CALL].Value = qso.Call;
                                        row.Cells[GRID_HEADER_LAST_QSO].Value =
                                            qso.ShortLogInformations();
                                        // The row now holds the log's own QSO object, so later
                                        // menu actions read this instance.
                                        row.Cells[GRID_HEADER_LAST_QSO].Tag = qso;
                                        row.Cells[GRID_HEADER_STATUS].Value = GRID_HEADER_OK;
                                        row.Cells[GRID_HEADER_STATUS].Style.BackColor =
                                            System.Drawing.Color.Gold;
                                        hasQSO = true;
                                        break;
                                    }
                                }
                            }
                        }

                        // The second pass runs only when no granted QSO was found.
                        if (!hasQSO)
                        {
                            foreach (var qso in _log)
                            {
                                if (qso.Iota == iota.Group.GrpRef)
                                {
                                    if (qso.QslRcvd == QSL_RCVD_YES || qso.QslRcvd == QSL_RCVD_Y)
                                    {
                                        if (qso.GetCreditSubmitted(AwardSponsorEnum.ARRL, Storage.AwardsList).
                                                Count > 0)
                                        {
                                            row.Cells[GRID_HEADER_CALL].Value = qso.Call;
                                            row.Cells[GRID_HEADER_LAST_QSO].Value =
                                                qso.ShortLogInformations();
                                            row.Cells[GRID_HEADER_LAST_QSO].Tag = qso;
                                            row.Cells[GRID_HEADER_STATUS].Value = GRID_HEADER_OK;
                                            row.Cells[GRID_HEADER_STATUS].Style.BackColor =
                                                System.Drawing.Color.Gold;
                                            hasQSO = true;
                                            break;
                                        }
                                    }
                                }
                            }
                        }

                        // The third pass takes the first QSO with a received QSL, whatever its
                        // credits. If none matches, the row stays empty.
                        if (!hasQSO)
                        {
                            foreach (var qso in _log)
                            {
                                if (qso.Iota == iota.Group.GrpRef)
                                {
                                    if (qso.QslRcvd == QSL_RCVD_YES || qso.QslRcvd == QSL_RCVD_Y)
                                    {
                                        row.Cells[GRID_HEADER_CALL].Value = qso.Call;
                                        row.Cells[GRID_HEADER_LAST_QSO].Value = qso.ShortLogInformations();
                                        row.Cells[GRID_HEADER_LAST_QSO].Tag = qso;
                                        row.Cells[GRID_HEADER_STATUS].Value = GRID_HEADER_OK;
                                        row.Cells[GRID_HEADER_STATUS].Style.BackColor = System.Drawing.Color.Gold;
                                        break;
                                    }
                                }
                            }
                        }
                    }
                }
            }
            finally
            {
                // Columns are resized to fit the new call and log texts before the layout resumes.
                _datasource.AutoResizeColumns();
                _datasource.ResumeLayout();
            }
        }

        /// <summary>
        /// Marque a 'export' le QSO sélectionné
        /// </summary>
        /// <param name="rqso"></param>
        private static void SetCreditSubmittedQSO(QSO rqso)
        {
            // Marks one QSO as submitted for the IOTA credit and for its mode's credit, and saves
            // it. Other members call it for a single menu choice, a selected QSO or every row.
            try
            {
                // The IOTA credit is always marked. A mode credit is added only for phone, CW or
                // digital modes. Other mode types get the IOTA credit alone.
                if(!rqso.GetCreditSubmitted(GRID_HEADER_IOTA))
                {
                    // Each change sets Dirty and Action Update, so the save below knows to write
                    // this QSO.
                    rqso.SetCreditSubmitted(GRID_HEADER_IOTA);
                    rqso.Dirty = true;
                    rqso.Action = QsoAction.Update;
                }


                // The mode type is taken from the QSO's mode string and picks the one mode credit
                // to add.
                var mode = new Mode(rqso.Mode);
                switch (mode.ModeType)
                {
                    // Phone QSOs add the phone credit.
                    case BandPlanEmissionTypeEnum.Phone:
                        if(!rqso.GetCreditSubmitted(GRID_HEADER_PHONE))
                        {
                            rqso.SetCreditSubmitted(GRID_HEADER_PHONE);
                            rqso.Dirty = true;
                            rqso.Action = QsoAction.Update;
                        }
                        break;
                    // CW QSOs add the CW credit.
                    case BandPlanEmissionTypeEnum.Cw:
                        if (!rqso.GetCreditSubmitted(GRID_HEADER_CW))
                        {
                            rqso.SetCreditSubmitted(GRID_HEADER_CW);
                            rqso.Dirty = true;
                            rqso.Action = QsoAction.Update;
                        }
                        break;
                    // DataDigital QSOs add the digital credit.
                    case BandPlanEmissionTypeEnum.DataDigital:
                        if (!rqso.GetCreditSubmitted(GRID_HEADER_DIGITAL))
                        {
                            rqso.SetCreditSubmitted(GRID_HEADER_DIGITAL);
                            rqso.Dirty = true;
                            rqso.Action = QsoAction.Update;
                        }
                        break;
                }

                // The QSO is saved only when it is dirty. Dirty may already have been set before
                // this call, and in that case the save happens even if no credit changed here.
                if(rqso.Dirty)
                    DatabaseManagement.CurrentDatabase.SaveQso(rqso);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                // The exception is rethrown after logging, so callers looping over several QSOs
                // stop at the first failure.
                throw;
            }
        }

        /// <summary>
        /// Retire le marquage a 'Export'
        /// </summary>
        /// <param name="rqso"></param>
        private static void RemoveCreditSubmittedQSO(QSO rqso)
        {
            // Undoes the submitted marks on one QSO and saves it. Like the set method, it logs and
            // rethrows any failure.
            try
            {
                // This mirrors SetCreditSubmittedQSO. It clears the IOTA credit and the credit for
                // the QSO's mode type.
                if (rqso.GetCreditSubmitted(GRID_HEADER_IOTA))
                {
                    rqso.RemoveCreditSubmitted(GRID_HEADER_IOTA);
                    rqso.Dirty = true;
                    rqso.Action = QsoAction.Update;
                }

                // The mode type selects which one mode credit to clear, matching the one
                // SetCreditSubmittedQSO would have added.
                var mode = new Mode(rqso.Mode);
                switch (mode.ModeType)
                {
                    case BandPlanEmissionTypeEnum.Phone:
                        if (rqso.GetCreditSubmitted(GRID_HEADER_PHONE))
                        {
                            rqso.RemoveCreditSubmitted(GRID_HEADER_PHONE);
                            rqso.Dirty = true;
                            rqso.Action = QsoAction.Update;
                        }
                        break;
                    case BandPlanEmissionTypeEnum.Cw:
                        if (rqso.GetCreditSubmitted(GRID_HEADER_CW))
                        {
                            rqso.RemoveCreditSubmitted(GRID_HEADER_CW);
                            rqso.Dirty = true;
                            rqso.Action = QsoAction.Update;
                        }
                        break;
                    case BandPlanEmissionTypeEnum.DataDigital:
                        if (rqso.GetCreditSubmitted(GRID_HEADER_DIGITAL))
                        {
                            rqso.RemoveCreditSubmitted(GRID_HEADER_DIGITAL);
                            rqso.Dirty = true;
                            rqso.Action = QsoAction.Update;
                        }
                        break;
                }

                // A QSO with neither submitted credit present stays clean and is not saved.
                if(rqso.Dirty)
                    DatabaseManagement.CurrentDatabase.SaveQso(rqso);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                throw;
            }
        }

        /// <summary>
        /// Raises ContextMenuClickEvent when someone is subscribed. With no subscribers it does
        /// nothing.
        /// </summary>
        private void OnContextMenuClickEvent(string action, string qsoId)
        {
            if (_mContextMenuClickEvent != null)
                _mContextMenuClickEvent(action, qsoId);
        }

        /// <summary>
        /// Left-click opens a QSO dialog for an IOTA cell or a worked band cell. Right-click
        /// rebuilds and shows the per-row context menu. Any exception is logged and not rethrown.
        /// </summary>
        private void DatasourceMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            try
            {
                // Header clicks report an index of -1 and are ignored.
                if (e.RowIndex != -1 && e.ColumnIndex != -1)
                {
                    // Left and right buttons are handled. Other buttons do nothing.
                    if (e.Button == MouseButtons.Left)
                    {
                        var cell = ((DataGridView) sender).Rows[e.RowIndex].Cells[e.ColumnIndex];

                        // Clicking the IOTA reference opens every QSO for that group under the
                        // award's search parameters.
                        if (((DataGridView) sender).Columns[e.ColumnIndex].Name == GRID_HEADER_IOTA)
                        {
                            // The filter starts from the award's own search parameters, so the
                            // dialog lists only QSOs the award query admits.
                            var awardSearchParameters = _iotaAward.AwardSearchParameters.Clone();

                            // The IOTA cell holds GrpRef, so the filter value is that group's
                            // reference.
                            var param = new QueryParameter
                            {
                                ParamName = PARAM_IOTA,
                                ParamOperator = OPERATOR_EQUAL,
                                ParamValue = cell.Value.ToString(),
                                TableColumn = SQL_COL_IOTA
                            };
                            awardSearchParameters.Add(param);

                            // The modal dialog's show and export requests are routed back through
                            // this control's own events, and the dialog is disposed when it
                            // closes.
                            using (var formShowQsl = new FormShowQsl(awardSearchParameters))
                            {
                                formShowQsl.ContextMenuClickEvent += DatasourceContextMenuAction;
                                formShowQsl.ExportToAdifEvent += OnExportToAdifEvent;
                                formShowQsl.ExportToCSVEvent += OnExportToCsvEvent;
                                formShowQsl.ShowDialog();
                            }
                        }

                        // Only worked band cells carry a Band tag, so an empty band cell opens
                        // nothing. The query adds the band to the IOTA filter.
                        if (cell.Tag != null && cell.Tag.GetType() == typeof(Band))
                        {
                            // An IOTA cell carries no Band tag, so one click opens at most one of
                            // the two dialogs.
                            var awardSearchParameters = _iotaAward.AwardSearchParameters.Clone();

                            // ReSharper disable AssignNullToNotNullAttribute
                            var param = new QueryParameter
                                            {
                                                ParamName = PARAM_IOTA,
                                                ParamOperator = OPERATOR_EQUAL,
                                                ParamValue = ((DataGridView)sender).Rows[e.RowIndex].Cells[GRID_HEADER_IOTA].Value.ToString(),
                                                TableColumn = SQL_COL_IOTA
                                            };
                            awardSearchParameters.Add(param);

                            // The second filter narrows the list to the band stored in the cell's
                            // Band tag.
                            var param2 = new QueryParameter
                                             {
                                                 ParamName = PARAM_BAND,
                                                 ParamOperator = OPERATOR_EQUAL,
                                                 ParamValue = ((Band)cell.Tag).BandName,
                                                 TableColumn = SQL_COL_BAND
                                             };
                            awardSearchParameters.Add(param2);
                            // ReSharper enable AssignNullToNotNullAttribute

                            using (var formShowQsl = new FormShowQsl(awardSearchParameters))
                            {
                                formShowQsl.ContextMenuClickEvent += DatasourceContextMenuAction;
                                formShowQsl.ExportToAdifEvent += OnExportToAdifEvent;
                                formShowQsl.ExportToCSVEvent += OnExportToCsvEvent;
                                formShowQsl.ShowDialog();
                            }
                        }
                    }
                    else if (e.Button == MouseButtons.Right)
                    {
                        // Making the right-clicked cell current moves the grid selection to it
                        // before the menu appears.
                        var cell = ((DataGridView) sender).Rows[e.RowIndex].Cells[e.ColumnIndex];
                        _datasource.CurrentCell = cell;

                        // The menu is placed where the cursor is, converted to grid coordinates.
                        var pointForm = _datasource.PointToClient(Cursor.Position);

                        // The menu is rebuilt on every right-click so that its items match the
                        // clicked row.
                        _iotaContextMenu.Items.Clear();
                        // The first entry is a disabled title, so clicking it triggers no action.
                        var title = new ToolStripMenuItem
                                        {
                                            Enabled = false,
                                            ForeColor = System.Drawing.Color.Black,
                                            Text = @"Confirm last QSO for this IOTA.",
                                        };

                        _iotaContextMenu.Items.Add(title);

                        // The earlier index check already excludes -1, so this block runs for
                        // every data row.
                        if (e.RowIndex >= 0)
                        {

                            // Casting a null Tag gives null, which the test below treats like a
                            // row with no QSO.
                            var lastqso = (QSO)_datasource.Rows[e.RowIndex].Cells[GRID_HEADER_LAST_QSO].Tag;
                            // Every row is tagged with its IotaStatistic by FillGroupCells.
                            var currentIota = (IotaStatistic) _datasource.Rows[e.RowIndex].Tag;

                            // With no last QSO on the row, the only offer is to pick one. The
                            // offer appears when the relevant QSL status is at or below Confirmed,
                            // for the CW, digital, phone or mixed award, or for the award's band.
                            if (lastqso == null || string.IsNullOrEmpty(lastqso.Call))
                            {
                                if (_iotaAward.AwardCode == GRID_HEADER_CW)
                                {
                                    if (currentIota.WorkedStatus.Cw.QslRcvdStatus <= ReceivedStatusEnum.Confirmed)
                                    {
                                        var item = new ToolStripMenuItem
                                                       {
                                                           Text = GRID_CONTEXT_SELECT,
                                                           Name = GRID_CONTEXT_SELECT_NAME,
                                                           Tag = currentIota,
                                                       };
                                        _iotaContextMenu.Items.Add(item);
                                    }
                                }else
                                    if (_iotaAward.AwardCode == GRID_HEADER_DIGITAL)
                                    {
                                        if (currentIota.WorkedStatus.Digital.QslRcvdStatus <= ReceivedStatusEnum.Confirmed)
                                        {
                                            var item = new ToolStripMenuItem
                                                           {
                                                               Text = GRID_CONTEXT_SELECT,
                                                               Name = GRID_CONTEXT_SELECT_NAME,
                                                               Tag = currentIota,
                                                           };
                                            _iotaContextMenu.Items.Add(item);
                                        }
                                    }else 
                                        if (_iotaAward.AwardCode == GRID_HEADER_PHONE)
                                        {
                                            if (currentIota.WorkedStatus.Phone.QslRcvdStatus <= ReceivedStatusEnum.Confirmed)
                                            {
                                                var item = new ToolStripMenuItem
                                                               {
                                                                   Text = GRID_CONTEXT_SELECT,
                                                                   Name = GRID_CONTEXT_SELECT_NAME,
                                                                   Tag = currentIota,
                                                               };
                                                _iotaContextMenu.Items.Add(item);
                                            }
                                        }else if(_iotaAward.AwardCode == GRID_HEADER_IOTA)
                                        {
                                            if (currentIota.WorkedStatus.QslRcvdStatus <= ReceivedStatusEnum.Confirmed)
                                            {
                                                var item = new ToolStripMenuItem
                                                               {
                                                                   Text = GRID_CONTEXT_SELECT,
                                                                   Name = GRID_CONTEXT_SELECT_NAME,
                                                                   Tag = currentIota,
                                                               };
                                                _iotaContextMenu.Items.Add(item);
                                            }
                                        }
                                            else
                                            {
                                                // For a single-band award, the offer depends on the
                                                // QSL status of the award's band for this group.
                                                Band currentBand = currentIota.GetBand(_iotaAward.Band);
                                                if (currentBand.WorkedStatus.QslRcvdStatus <= ReceivedStatusEnum.Confirmed)
                                                {
                                                    var item = new ToolStripMenuItem
                                                                   {
                                                                       Text = GRID_CONTEXT_SELECT,
                                                                       Name = GRID_CONTEXT_SELECT_NAME,
                                                                       Tag = currentIota,
                                                                   };
                                                    _iotaContextMenu.Items.Add(item);
                                                }
                                            }
                            }
                            else
                            {
                                // Remove is offered only for a QSO submitted but not yet granted
                                // under an ARRL award.
                                if (lastqso.GetCreditSubmitted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count > 0 &&
                                    lastqso.GetCreditGranted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count == 0)
                                {
                                    // The menu item carries a copy of the row's QSO, so the Remove
                                    // action saves that copy.
                                    var itemRemove = new ToolStripMenuItem
                                                         {
                                                             Text = GRID_CONTEXT_REMOVE,
                                                             Tag = (QSO) lastqso.Clone(),
                                                             Name = GRID_CONTEXT_REMOVE_NAME
                                                         };
                                    _iotaContextMenu.Items.Add(itemRemove);
                                }

                                //QsoID
                                var qsoidLabel = new ToolStripMenuItem
                                                     {
                                                         Text = @"LogID: ",
                                                         Tag = lastqso.QsoId,
                                                         Name = GRID_CONTEXT_COPY_QSOID_NAME
                                                     };
                                _iotaContextMenu.Items.Add(qsoidLabel);

                                // Add requires neither credit and a received QSL. Accept requires
                                // a submitted credit, no granted credit and a received QSL.
                                if (_iotaAward.AutonomousAward)
                                {
                                    if (lastqso.GetCreditSubmitted(AwardSponsorEnum.ARRL, Storage.AwardsList).
                                            Count == 0 &&
                                        lastqso.GetCreditGranted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count
                                        == 0)
                                    {
                                        if (lastqso.QslRcvd == QSL_RCVD_YES || lastqso.QslRcvd == QSL_RCVD_Y)
                                        {
                                            var itemAdd = new ToolStripMenuItem
                                                              {
                                                                  Text = GRID_CONTEXT_ADD,
                                                                  Tag = (QSO) lastqso.Clone(),
                                                                  Name = GRID_CONTEXT_ADD_NAME
                                                              };
                                            _iotaContextMenu.Items.Add(itemAdd);
                                        }
                                    }

                                    if (lastqso.GetCreditSubmitted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count >
                                        0 &&
                                        lastqso.GetCreditGranted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count ==
                                        0 && (lastqso.QslRcvd == QSL_RCVD_YES || lastqso.QslRcvd == QSL_RCVD_Y))
                                    {
                                        var itemAccept = new ToolStripMenuItem
                                                             {
                                                                 Text = GRID_CONTEXT_ACCEPT,
                                                                 Tag = (QSO) lastqso.Clone(),
                                                                 Name = GRID_CONTEXT_ACCEPT_NAME
                                                             };
                                        _iotaContextMenu.Items.Add(itemAccept);
                                    }
                                }
                                else
                                {
                                    if (lastqso.GetCreditSubmitted(AwardSponsorEnum.ARRL, Storage.AwardsList).
                                            Count == 0 &&
                                        lastqso.GetCreditGranted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count
                                        == 0)
                                    {
                                        if (lastqso.QslRcvd == QSL_RCVD_YES || lastqso.QslRcvd == QSL_RCVD_Y)
                                        {
                                            var itemAdd = new ToolStripMenuItem
                                                              {
                                                                  Text = GRID_CONTEXT_ADD,
                                                                  Tag = (QSO) lastqso.Clone(),
                                                                  Name = GRID_CONTEXT_ADD_NAME
                                                              };
                                            _iotaContextMenu.Items.Add(itemAdd);
                                        }
                                    }

                                    if (lastqso.GetCreditSubmitted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count >
                                        0 &&
                                        lastqso.GetCreditGranted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count ==
                                        0)
                                    {
                                        if (lastqso.QslRcvd == QSL_RCVD_YES || lastqso.QslRcvd == QSL_RCVD_Y)
                                        {
                                            var itemAccept = new ToolStripMenuItem
                                                                 {
                                                                     Text = GRID_CONTEXT_ACCEPT,
                                                                     Tag = (QSO) lastqso.Clone(),
                                                                     Name = GRID_CONTEXT_ACCEPT_NAME
                                                                 };
                                            _iotaContextMenu.Items.Add(itemAccept);
                                        }
                                    }
                                }
                            }

                            // The menu is shown even when it holds only the title.
                            _iotaContextMenu.Show(_datasource, pointForm);
                            
                        }
                    }
                    
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }

        }

        /// <summary>
        /// Double-clicking any cell of a row asks subscribers to show that row's QSO, if the row
        /// has one.
        /// </summary>
        private void DatasourceCellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                var tag = _datasource.Rows[e.RowIndex].Cells[GRID_HEADER_LAST_QSO].Tag;
                // An event is raised only when the row's last-QSO cell holds a QSO.
                if (tag != null && tag.GetType() == typeof(QSO) && _mContextMenuClickEvent != null)
                    _mContextMenuClickEvent(ACTION_SHOW_QSO, ((QSO) tag).QsoId.ToString());
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Runs the action chosen from the rebuilt context menu. The tests run one after another,
        /// and each checks the item's Name and Tag type. Failures are logged, not rethrown.
        /// </summary>
        private void IotaContextMenuItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            try
            {
                var clickedItem = e.ClickedItem;

                // Items are told apart by Name. The disabled title item has no name and does
                // nothing.
                if (clickedItem.Tag != null && clickedItem.Name == GRID_CONTEXT_SELECT_NAME)
                    SelectQSOForIota((IotaStatistic) clickedItem.Tag);

                if (clickedItem.Name == GRID_CONTEXT_REMOVE_NAME && clickedItem.Tag != null && clickedItem.Tag.GetType() == typeof(QSO))
                {
                    var qso = (QSO) clickedItem.Tag;
                    // Clears the submitted credits on the tagged copy, saves it, then redraws so
                    // the cell colours reflect the database.
                    RemoveCreditSubmittedQSO(qso);
                    Redraw();
                }

                if (clickedItem.Name == GRID_CONTEXT_ADD_NAME && clickedItem.Tag != null && clickedItem.Tag.GetType() == typeof(QSO))
                {
                    var qso = (QSO) clickedItem.Tag;
                    // Adds the submitted credits on the tagged copy, saves it and redraws.
                    SetCreditSubmittedQSO(qso);
                    Redraw();
                }

                if (clickedItem.Name == GRID_CONTEXT_ACCEPT_NAME && clickedItem.Tag != null && clickedItem.Tag.GetType() == typeof(QSO))
                {
                    // Accept grants only the credits already submitted under ARRL awards.
                    var qso = (QSO) clickedItem.Tag;
                    // Every submitted ARRL credit on the QSO is granted at once. The save follows
                    // even when the list is empty.
                    foreach (string credit in qso.GetCreditSubmitted(AwardSponsorEnum.ARRL, Storage.AwardsList))
                    {
                        qso.SetCreditGranted(credit);
                        qso.Dirty = true;
                        qso.Action = QsoAction.Update;
                    }
                    // Saved through the database directly, then the grid is rebuilt.
                    DatabaseManagement.CurrentDatabase.SaveQso(qso);
                    Redraw();
                }

                // The LogID entry needs a subscriber and a non-empty id. Without a subscriber the
                // click does nothing.
                if (clickedItem.Name == GRID_CONTEXT_COPY_QSOID_NAME && _mContextMenuClickEvent != null &&
                    clickedItem.Tag != null && !string.IsNullOrEmpty(clickedItem.Tag.ToString()))
                {
                    _mContextMenuClickEvent(ACTION_SHOW_QSO, clickedItem.Tag.ToString());
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Marque a 'export' tous les QSO du tableau
        /// </summary>
        private void MarkAllSubmittedClick(object sender, EventArgs e)
        {
            // Marks the QSO of each row that has one as submitted. Rows without a QSO are skipped.
            try
            {
                // SetCreditSubmittedQSO rethrows, so one failing QSO stops the remaining rows.
                // Rows already marked stay saved.
                foreach (DataGridViewRow row in _datasource.Rows)
                {
                    // Only rows whose last-QSO cell holds a QSO take part.
                    var tag = row.Cells[GRID_HEADER_LAST_QSO].Tag;
                    if (tag != null && tag.GetType() == typeof(QSO))
                        SetCreditSubmittedQSO((QSO) tag);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            // The redraw sits outside the try, so the grid refreshes even after a failure.
            Redraw();
        }

        /// <summary>
        /// Accorde tous les crédits soumis des QSO du tableau
        /// </summary>
        private void GrantAllSubmittedClick(object sender, EventArgs e)
        {
            // Granting changes every listed QSO, so it needs an explicit Yes.
            if (MessageBox.Show(GRANT_CONFIRM_START + _iotaAward.AwardName + GRANT_CONFIRM_END, GRANT_CONFIRM_TITLE,
                                MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) != DialogResult.Yes)
                return;

            // An inner catch logs failures, and the outer finally always redraws, whether or not
            // the save worked.
            try
            {
                try
                {
                    // QSOs are gathered from the rows' last-QSO Tags into a temporary log. Rows
                    // without a QSO contribute nothing.
                    var tempLog = new Log();
                    foreach (DataGridViewRow row in _datasource.Rows)
                    {
                        var tag = row.Cells[GRID_HEADER_LAST_QSO].Tag;
                        if (tag != null && tag.GetType() == typeof(QSO))
                            tempLog.Add((QSO) tag);
                    }

                    // Credits are set on all the QSOs first and then saved in one SaveLog call.
                    foreach (QSO qso in tempLog)
                    {
                        // Only credits already submitted under ARRL awards become granted. A QSO
                        // with none is still passed to SaveLog unchanged.
                        foreach (string credit in qso.GetCreditSubmitted(AwardSponsorEnum.ARRL, Storage.AwardsList))
                        {
                            qso.SetCreditGranted(credit);
                            qso.Dirty = true;
                            qso.Action = QsoAction.Update;
                        }
                    }

                    // One SaveLog call writes the gathered QSOs together, after every credit has
                    // been set.
                    DatabaseManagement.CurrentDatabase.SaveLog(tempLog);
                }
                catch (Exception ex)
                {
                    LogWriter.Write(ex);
                }
            }
            finally
            {
                // The redraw reloads from the database, so cells show the new granted state.
                Redraw();
            }
        }

        /// <summary>
        /// CheckOnClick has already toggled the item before Click runs, so the redraw sees the new
        /// honor-roll state.
        /// </summary>
        private void HonorRollClick(object sender, EventArgs e)
        {
            Redraw();
        }

        /// <summary>
        /// The button's CheckOnClick has toggled its state before this runs, so the loaders read
        /// the new Worked Only value.
        /// </summary>
        private void WorkedOnlyClick(object sender, EventArgs e)
        {
            // The award is read again from the combo box before the redraw.
            _iotaAward = (Award)_cbAwards.SelectedItem;
            Redraw();
        }

        /// <summary>
        /// Receives show requests from the QSO dialogs and passes them to this control's
        /// subscribers, logging any exception the subscribers throw.
        /// </summary>
        private void DatasourceContextMenuAction(string action, string qsoId)
        {
            try
            {
                OnContextMenuClickEvent(action, qsoId);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Permet de sélectionner un QSO pour un IOTA
        /// </summary>
        /// <param name="iota"></param>
        private void SelectQSOForIota(IotaStatistic iota)
        {
            // Lets the user pick a QSO for a group that has none, then marks it submitted and
            // redraws.
            try
            {
                var awardSearchParameters = _iotaAward.AwardSearchParameters.Clone();
                awardSearchParameters.Add(new QueryParameter(ALL_LOGS));
                // The query holds the award's parameters, ALL_LOGS and an equality filter on the
                // group's reference.
                awardSearchParameters.Add(new QueryParameter(PARAM_AWARD_IOTA, SQL_COL_IOTA, OPERATOR_EQUAL, iota.Group.GrpRef));

                using (var tempForm = new FormSelectQSL(awardSearchParameters))
                {
                    // The dialog is modal, and its QsoId property is read after it closes.
                    tempForm.ShowDialog();

                    // An empty QsoId means the dialog closed without a choice, and nothing is
                    // changed.
                    if (!string.IsNullOrEmpty(tempForm.QsoId))
                    {
                        // The QSO is loaded fresh by id, so the submitted credits are set and
                        // saved on the database copy.
                        var qso = DatabaseManagement.CurrentDatabase.GetQsoById(tempForm.QsoId);

                        SetCreditSubmittedQSO(qso);
                        Redraw();
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Refresh
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void RefreshToolStripMenuItemClick(object sender, EventArgs e)
        {
            // Redraws from the current statistics without reloading them.
            Redraw();
        }

        /// <summary>
        /// Recalcul les stats
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void RecalculateStatisticsToolStripMenuItemClick(object sender, EventArgs e)
        {
            // Recalculation runs in the database layer first, so the redraw below reads the
            // updated statistics.
            DatabaseManagement.CurrentDatabase.RecalculateStatistics();
            // The control switches to the shared statistics instance that was just recalculated,
            // replacing the one passed to LoadSubmissionList.
            _statistics = Storage.TheIotaStatistics;

            Redraw();
        }

        /// <summary>
        /// Affiche les QSO accordés
        /// </summary>
        private void ShowGrantedClick(object sender, EventArgs e)
        {
            // Collects the QSOs of rows whose status reads STATUS_GRANTED and shows them in a
            // modal list.
            try
            {
                var tempLog = new Log();
                foreach (DataGridViewRow line in _datasource.Rows)
                {
                    if (line.Cells[GRID_HEADER_STATUS].Value != null && line.Cells[GRID_HEADER_STATUS].Value.ToString() == STATUS_GRANTED)
                    {
                        // A row has granted status text only when SetLastQso set it, and
                        // SetLastQso also stored the QSO in the tag, so the cast holds.
                        tempLog.Add((QSO) line.Cells[GRID_HEADER_LAST_QSO].Tag);
                    }
                }

                // The list dialog's show and export requests are forwarded to this control's
                // subscribers.
                using (var tempForm = new FormShowQsl(tempLog))
                {
                    tempForm.ContextMenuClickEvent += DatasourceContextMenuAction;
                    tempForm.ExportToAdifEvent += OnExportToAdifEvent;
                    tempForm.ExportToCSVEvent += OnExportToCsvEvent;
                    tempForm.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Window du logbook
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ShowTheLogToolStripMenuItem6Click(object sender, EventArgs e)
        {
            // Wired to the Show Submitted item. It collects rows whose status reads
            // STATUS_SUBMITTED.
            try
            {
                var tempLog = new Log();
                foreach (DataGridViewRow line in _datasource.Rows)
                {
                    if (line.Cells[GRID_HEADER_STATUS].Value != null && line.Cells[GRID_HEADER_STATUS].Value.ToString() == STATUS_SUBMITTED)
                    {
                        // SetLastQso writes STATUS_SUBMITTED only together with the QSO tag, so
                        // each collected tag is a QSO.
                        tempLog.Add((QSO) line.Cells[GRID_HEADER_LAST_QSO].Tag);
                    }
                }

                using (var tempForm = new FormShowQsl(tempLog))
                {
                    tempForm.ContextMenuClickEvent += DatasourceContextMenuAction;
                    tempForm.ExportToAdifEvent += OnExportToAdifEvent;
                    tempForm.ExportToCSVEvent += OnExportToCsvEvent;
                    tempForm.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Affiche tous les QSO du tableau
        /// </summary>
        private void ShowAllClick(object sender, EventArgs e)
        {
            // Collects every row that holds a QSO, whatever its status, and shows them in one
            // list.
            try
            {
                var tempLog = new Log();
                foreach (DataGridViewRow line in _datasource.Rows)
                {
                    var tag = line.Cells[GRID_HEADER_LAST_QSO].Tag;
                    if (tag != null && tag.GetType() == typeof(QSO))
                    {
                        tempLog.Add((QSO) tag);
                    }
                }

                using (var tempForm = new FormShowQsl(tempLog))
                {
                    tempForm.ContextMenuClickEvent += DatasourceContextMenuAction;
                    tempForm.ExportToAdifEvent += OnExportToAdifEvent;
                    tempForm.ExportToCSVEvent += OnExportToCsvEvent;
                    tempForm.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Forwards an export request from a QSO dialog to this control's ADIF subscribers. Errors
        /// are logged.
        /// </summary>
        private void OnExportToAdifEvent(Log tempLog)
        {
            try
            {

                if (_mExportToAdifEvent != null)
                    _mExportToAdifEvent(tempLog);
            }
            catch(Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Forwards a CSV export request the same way.
        /// </summary>
        private void OnExportToCsvEvent(Log tempLog)
        {
            try
            {
                if(_mExportToCsvEvent != null)
                    _mExportToCsvEvent(tempLog);
            }catch(Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Releases the designer container, which owns the context menu, then the base control.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the layout: the statistics split panel with counter labels, combo box and colour
        /// legend, the grid, and the toolbar with its Actions and Show menus. Layout text and
        /// placement come from the resource file by control name. It also wires the grid, context
        /// menu and toolbar events, while the combo box handler is attached in the constructor.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            var resources = new ComponentResourceManager(typeof(IotaAwardControl));
            var alternatingRowsCellStyle = new DataGridViewCellStyle();
            _tabControl = new TabControl();
            _tabPage = new TabPage();
            _splitContainerStatistics = new SplitContainer();
            _lblGrantedCount = new Label();
            _lblCaption1 = new Label();
            _lblSubmittedCount = new Label();
            _lblCaption2 = new Label();
            _lblNotConfirmedCount = new Label();
            _lblConfirmedCount = new Label();
            _lblWorkedCount = new Label();
            _lblCaption3 = new Label();
            _lblCaption4 = new Label();
            _lblCaption5 = new Label();
            _lblAward = new Label();
            _cbAwards = new ComboBox();
            _gbLegend = new GroupBox();
            _lblLegendWorked = new Label();
            _lblLegendConfirmed = new Label();
            _lblLegendSubmitted = new Label();
            _lblLegendGranted = new Label();
            _datasource = new DataGridView();
            _splitContainerMain = new SplitContainer();
            _toolStrip = new ToolStrip();
            _iotaContextMenu = new ContextMenuStrip(components);
            _ddbActions = new ToolStripDropDownButton();
            _miSubmission = new ToolStripMenuItem();
            _miLoadLog = new ToolStripMenuItem();
            _miMarkAllSubmitted = new ToolStripMenuItem();
            _miGrant = new ToolStripMenuItem();
            _miGrantAllSubmitted = new ToolStripMenuItem();
            _ckHonorRoll = new ToolStripMenuItem();
            _miRecalculateStatistics = new ToolStripMenuItem();
            _tbWorkedOnly = new ToolStripButton();
            _ddbShow = new ToolStripDropDownButton();
            _miShowGranted = new ToolStripMenuItem();
            _miShowSubmitted = new ToolStripMenuItem();
            _miShowAll = new ToolStripMenuItem();
            _tabControl.SuspendLayout();
            _tabPage.SuspendLayout();
            _splitContainerStatistics.Panel1.SuspendLayout();
            _splitContainerStatistics.Panel2.SuspendLayout();
            _splitContainerStatistics.SuspendLayout();
            _gbLegend.SuspendLayout();
            ((ISupportInitialize)_datasource).BeginInit();
            _splitContainerMain.Panel1.SuspendLayout();
            _splitContainerMain.Panel2.SuspendLayout();
            _splitContainerMain.SuspendLayout();
            _toolStrip.SuspendLayout();
            SuspendLayout();
            // 
            // _tabControl
            // 
            resources.ApplyResources(_tabControl, StringLookup.cc(-553676261));
            _tabControl.Controls.Add(_tabPage);
            _tabControl.Name = StringLookup.cc(-553676261);
            _tabControl.SelectedIndex = 0;
            // 
            // _tabPage
            // 
            resources.ApplyResources(_tabPage, StringLookup.cc(-553676247));
            _tabPage.Controls.Add(_splitContainerStatistics);
            _tabPage.Name = StringLookup.cc(-553676247);
            _tabPage.UseVisualStyleBackColor = true;
            // 
            // _splitContainerStatistics
            // 
            resources.ApplyResources(_splitContainerStatistics, StringLookup.cc(-553674008));
            _splitContainerStatistics.FixedPanel = FixedPanel.Panel1;
            _splitContainerStatistics.Name = StringLookup.cc(-553674008);
            // 
            // _splitContainerStatistics.Panel1
            // 
            resources.ApplyResources(_splitContainerStatistics.Panel1, StringLookup.cc(-553673998));
            _splitContainerStatistics.Panel1.Controls.Add(_lblGrantedCount);
            _splitContainerStatistics.Panel1.Controls.Add(_lblCaption1);
            _splitContainerStatistics.Panel1.Controls.Add(_lblSubmittedCount);
            _splitContainerStatistics.Panel1.Controls.Add(_lblCaption2);
            _splitContainerStatistics.Panel1.Controls.Add(_lblNotConfirmedCount);
            _splitContainerStatistics.Panel1.Controls.Add(_lblConfirmedCount);
            _splitContainerStatistics.Panel1.Controls.Add(_lblWorkedCount);
            _splitContainerStatistics.Panel1.Controls.Add(_lblCaption3);
            _splitContainerStatistics.Panel1.Controls.Add(_lblCaption4);
            _splitContainerStatistics.Panel1.Controls.Add(_lblCaption5);
            _splitContainerStatistics.Panel1.Controls.Add(_lblAward);
            _splitContainerStatistics.Panel1.Controls.Add(_cbAwards);
            _splitContainerStatistics.Panel1.Controls.Add(_gbLegend);
            // 
            // _splitContainerStatistics.Panel2
            // 
            resources.ApplyResources(_splitContainerStatistics.Panel2, StringLookup.cc(-553678576));
            _splitContainerStatistics.Panel2.Controls.Add(_datasource);
            // 
            // _lblGrantedCount
            // 
            resources.ApplyResources(_lblGrantedCount, StringLookup.cc(-553673572));
            _lblGrantedCount.Name = StringLookup.cc(-553673572);
            // 
            // _lblCaption1
            // 
            resources.ApplyResources(_lblCaption1, StringLookup.cc(-553673563));
            _lblCaption1.Name = StringLookup.cc(-553673563);
            // 
            // _lblSubmittedCount
            // 
            resources.ApplyResources(_lblSubmittedCount, StringLookup.cc(-553673552));
            _lblSubmittedCount.Name = StringLookup.cc(-553673552);
            // 
            // _lblCaption2
            // 
            resources.ApplyResources(_lblCaption2, StringLookup.cc(-553675937));
            _lblCaption2.Name = StringLookup.cc(-553675937);
            // 
            // _lblNotConfirmedCount
            // 
            resources.ApplyResources(_lblNotConfirmedCount, StringLookup.cc(-553675926));
            _lblNotConfirmedCount.Name = StringLookup.cc(-553675926);
            // 
            // _lblConfirmedCount
            // 
            resources.ApplyResources(_lblConfirmedCount, StringLookup.cc(-553675908));
            _lblConfirmedCount.Name = StringLookup.cc(-553675908);
            // 
            // _lblWorkedCount
            // 
            resources.ApplyResources(_lblWorkedCount, StringLookup.cc(-553675996));
            _lblWorkedCount.Name = StringLookup.cc(-553675996);
            // 
            // _lblCaption3
            // 
            resources.ApplyResources(_lblCaption3, StringLookup.cc(-553675980));
            _lblCaption3.Name = StringLookup.cc(-553675980);
            // 
            // _lblCaption4
            // 
            resources.ApplyResources(_lblCaption4, StringLookup.cc(-553675833));
            _lblCaption4.Name = StringLookup.cc(-553675833);
            // 
            // _lblCaption5
            // 
            resources.ApplyResources(_lblCaption5, StringLookup.cc(-553675778));
            _lblCaption5.Name = StringLookup.cc(-553675778);
            // 
            // _lblAward
            // 
            resources.ApplyResources(_lblAward, StringLookup.cc(-553674329));
            _lblAward.Name = StringLookup.cc(-553674329);
            // 
            // _cbAwards
            // 
            resources.ApplyResources(_cbAwards, StringLookup.cc(-553675896));
            _cbAwards.DropDownStyle = ComboBoxStyle.DropDownList;
            _cbAwards.FormattingEnabled = true;
            _cbAwards.Name = StringLookup.cc(-553675896);
            // 
            // _gbLegend
            // 
            resources.ApplyResources(_gbLegend, StringLookup.cc(-553674469));
            _gbLegend.Controls.Add(_lblLegendWorked);
            _gbLegend.Controls.Add(_lblLegendConfirmed);
            _gbLegend.Controls.Add(_lblLegendSubmitted);
            _gbLegend.Controls.Add(_lblLegendGranted);
            _gbLegend.FlatStyle = FlatStyle.Popup;
            _gbLegend.Name = StringLookup.cc(-553674469);
            _gbLegend.TabStop = false;
            // 
            // _lblLegendWorked
            // 
            resources.ApplyResources(_lblLegendWorked, StringLookup.cc(-553675879));
            _lblLegendWorked.BackColor = System.Drawing.Color.Gray;
            _lblLegendWorked.BorderStyle = BorderStyle.FixedSingle;
            _lblLegendWorked.ForeColor = System.Drawing.Color.White;
            _lblLegendWorked.Name = StringLookup.cc(-553675879);
            // 
            // _lblLegendConfirmed
            // 
            resources.ApplyResources(_lblLegendConfirmed, StringLookup.cc(-553675884));
            _lblLegendConfirmed.BackColor = System.Drawing.Color.Lime;
            _lblLegendConfirmed.BorderStyle = BorderStyle.FixedSingle;
            _lblLegendConfirmed.ForeColor = System.Drawing.Color.Black;
            _lblLegendConfirmed.Name = StringLookup.cc(-553675884);
            // 
            // _lblLegendSubmitted
            // 
            resources.ApplyResources(_lblLegendSubmitted, StringLookup.cc(-553675854));
            _lblLegendSubmitted.BackColor = System.Drawing.Color.DarkOrange;
            _lblLegendSubmitted.BorderStyle = BorderStyle.FixedSingle;
            _lblLegendSubmitted.Name = StringLookup.cc(-553675854);
            // 
            // _lblLegendGranted
            // 
            resources.ApplyResources(_lblLegendGranted, StringLookup.cc(-553676212));
            _lblLegendGranted.BackColor = System.Drawing.Color.Cyan;
            _lblLegendGranted.BorderStyle = BorderStyle.FixedSingle;
            _lblLegendGranted.ForeColor = System.Drawing.Color.Black;
            _lblLegendGranted.Name = StringLookup.cc(-553676212);
            // 
            // _datasource
            // 
            resources.ApplyResources(_datasource, StringLookup.cc(-553676183));
            _datasource.AllowUserToAddRows = false;
            _datasource.AllowUserToDeleteRows = false;
            alternatingRowsCellStyle.BackColor = System.Drawing.Color.FromArgb(224, 224, 224);
            _datasource.AlternatingRowsDefaultCellStyle = alternatingRowsCellStyle;
            _datasource.BackgroundColor = System.Drawing.SystemColors.Window;
            _datasource.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            _datasource.MultiSelect = false;
            _datasource.Name = StringLookup.cc(-553676183);
            _datasource.ReadOnly = true;
            _datasource.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.None;
            _datasource.SelectionMode = DataGridViewSelectionMode.CellSelect;
            _datasource.CellDoubleClick += DatasourceCellDoubleClick;
            _datasource.CellMouseDown += DatasourceMouseDown;
            // 
            // _splitContainerMain
            // 
            resources.ApplyResources(_splitContainerMain, StringLookup.cc(-553676175));
            _splitContainerMain.FixedPanel = FixedPanel.Panel2;
            _splitContainerMain.Name = StringLookup.cc(-553676175);
            // 
            // _splitContainerMain.Panel1
            // 
            resources.ApplyResources(_splitContainerMain.Panel1, StringLookup.cc(-553677342));
            _splitContainerMain.Panel1.Controls.Add(_tabControl);
            // 
            // _splitContainerMain.Panel2
            // 
            resources.ApplyResources(_splitContainerMain.Panel2, StringLookup.cc(-553677427));
            _splitContainerMain.Panel2.Controls.Add(_toolStrip);
            // 
            // _toolStrip
            // 
            resources.ApplyResources(_toolStrip, StringLookup.cc(-553676230));
            _toolStrip.Items.AddRange(new ToolStripItem[] { _ddbActions, _tbWorkedOnly, _ddbShow });
            _toolStrip.Name = StringLookup.cc(-553676230);
            // 
            // _iotaContextMenu
            // 
            resources.ApplyResources(_iotaContextMenu, StringLookup.cc(-553674889));
            _iotaContextMenu.Name = StringLookup.cc(-553674889);
            _iotaContextMenu.ItemClicked += IotaContextMenuItemClicked;
            // 
            // _ddbActions
            // 
            resources.ApplyResources(_ddbActions, StringLookup.cc(-553676087));
            _ddbActions.DisplayStyle = ToolStripItemDisplayStyle.Text;
            _ddbActions.DropDownItems.AddRange(new ToolStripItem[] { _miSubmission, _miGrant, _ckHonorRoll, _miRecalculateStatistics });
            _ddbActions.Name = StringLookup.cc(-553676087);
            // 
            // _miSubmission
            // 
            resources.ApplyResources(_miSubmission, StringLookup.cc(-553676054));
            _miSubmission.DropDownItems.AddRange(new ToolStripItem[] { _miLoadLog, _miMarkAllSubmitted });
            _miSubmission.Name = StringLookup.cc(-553676054);
            // 
            // _miLoadLog
            // 
            resources.ApplyResources(_miLoadLog, StringLookup.cc(-553676146));
            _miLoadLog.Name = StringLookup.cc(-553676146);
            _miLoadLog.Click += _bLoadLog_Click;
            // 
            // _miMarkAllSubmitted
            // 
            resources.ApplyResources(_miMarkAllSubmitted, StringLookup.cc(-553676097));
            _miMarkAllSubmitted.Name = StringLookup.cc(-553676097);
            _miMarkAllSubmitted.Click += MarkAllSubmittedClick;
            // 
            // _miGrant
            // 
            resources.ApplyResources(_miGrant, StringLookup.cc(-553676433));
            _miGrant.DropDownItems.AddRange(new ToolStripItem[] { _miGrantAllSubmitted });
            _miGrant.Name = StringLookup.cc(-553676433);
            // 
            // _miGrantAllSubmitted
            // 
            resources.ApplyResources(_miGrantAllSubmitted, StringLookup.cc(-553676539));
            _miGrantAllSubmitted.Name = StringLookup.cc(-553676539);
            _miGrantAllSubmitted.Click += GrantAllSubmittedClick;
            // 
            // _ckHonorRoll
            // 
            resources.ApplyResources(_ckHonorRoll, StringLookup.cc(-553676492));
            _ckHonorRoll.CheckOnClick = true;
            _ckHonorRoll.Name = StringLookup.cc(-553676492);
            _ckHonorRoll.Click += HonorRollClick;
            // 
            // _miRecalculateStatistics
            // 
            resources.ApplyResources(_miRecalculateStatistics, StringLookup.cc(-553676311));
            _miRecalculateStatistics.Name = StringLookup.cc(-553676311);
            _miRecalculateStatistics.Click += RecalculateStatisticsToolStripMenuItemClick;
            // 
            // _tbWorkedOnly
            // 
            resources.ApplyResources(_tbWorkedOnly, StringLookup.cc(-553676406));
            _tbWorkedOnly.CheckOnClick = true;
            _tbWorkedOnly.DisplayStyle = ToolStripItemDisplayStyle.Text;
            _tbWorkedOnly.Name = StringLookup.cc(-553676406);
            _tbWorkedOnly.Click += WorkedOnlyClick;
            // 
            // _ddbShow
            // 
            resources.ApplyResources(_ddbShow, StringLookup.cc(-553677400));
            _ddbShow.DisplayStyle = ToolStripItemDisplayStyle.Text;
            _ddbShow.DropDownItems.AddRange(new ToolStripItem[] { _miShowGranted, _miShowSubmitted, _miShowAll });
            _ddbShow.Name = StringLookup.cc(-553677400);
            // 
            // _miShowGranted
            // 
            resources.ApplyResources(_miShowGranted, StringLookup.cc(-553676720));
            _miShowGranted.Name = StringLookup.cc(-553676720);
            _miShowGranted.Click += ShowGrantedClick;
            // 
            // _miShowSubmitted
            // 
            resources.ApplyResources(_miShowSubmitted, StringLookup.cc(-553676789));
            _miShowSubmitted.Name = StringLookup.cc(-553676789);
            _miShowSubmitted.Click += ShowTheLogToolStripMenuItem6Click;
            // 
            // _miShowAll
            // 
            resources.ApplyResources(_miShowAll, StringLookup.cc(-553676578));
            _miShowAll.Name = StringLookup.cc(-553676578);
            _miShowAll.Click += ShowAllClick;
            // 
            // IotaAwardControl
            // 
            resources.ApplyResources(this, StringLookup.cc(-553674685));
            AutoScaleMode = AutoScaleMode.Inherit;
            Controls.Add(_splitContainerMain);
            Name = StringLookup.cc(-553677750);
            _tabControl.ResumeLayout(false);
            _tabPage.ResumeLayout(false);
            _splitContainerStatistics.Panel1.ResumeLayout(false);
            _splitContainerStatistics.Panel1.PerformLayout();
            _splitContainerStatistics.Panel2.ResumeLayout(false);
            _splitContainerStatistics.ResumeLayout(false);
            _gbLegend.ResumeLayout(false);
            ((ISupportInitialize)_datasource).EndInit();
            _splitContainerMain.Panel1.ResumeLayout(false);
            _splitContainerMain.Panel2.ResumeLayout(false);
            _splitContainerMain.Panel2.PerformLayout();
            _splitContainerMain.ResumeLayout(false);
            _toolStrip.ResumeLayout(false);
            _toolStrip.PerformLayout();
            ResumeLayout(false);
        }

        /// <summary>
        /// Raised with an action string and a QSO id, such as ACTION_SHOW_QSO from a double-click.
        /// </summary>
        public delegate void ContextMenuClickHandler(string action, string qsoId);
        /// <summary>
        /// Signature of the ADIF export request, carrying the log to export.
        /// </summary>
        public delegate void ExportToAdifHandler(Log tempLog);
        /// <summary>
        /// Signature of the CSV export request, carrying the log to export.
        /// </summary>
        public delegate void ExportToCsvHandler(Log tempLog);
    }
}
