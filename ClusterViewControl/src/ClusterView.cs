/*
 * Shows cluster spots in a grid and keeps it in step with the filter controls. UpdateList runs
 * UpdateListThread once per request and queues at most one extra pass when called during a pass.
 * Each pass first writes worked and confirmed flags from Storage.TheStatistics onto every item in
 * Storage.TheCluster. It then filters and sorts them into myTempCluster, builds the columns if
 * needed, refills the rows, restores the selection and scroll position, raises
 * ClusterUpdatedEvent, and finally colours the cells. ClusterView_Load sets the controls from
 * Storage.TheUserConfiguration before attaching most change handlers, and LastConfiguration writes
 * the control state back.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using StatisticControl;
using LogOM.Storage;
using LogOM.BL;
using LogOM.Common;
using LogOM.BE;
using RSTControl;

namespace ClusterViewControl
{
    public partial class ClusterView : UserControl
    {
        /// <summary>
        /// Raised by UpdateListThread after the rows are refilled and the selection restored, but
        /// before the highlight and colouring loops run. A subscriber therefore sees the new rows
        /// unstyled, and the Highlighted flags for this pass are not yet set on myTempCluster.
        /// </summary>
        public delegate void ClusterUpdatedHandler();

        public event ClusterUpdatedHandler ClusterUpdatedEvent;

        /// <summary>
        /// Raised by the grid's click handlers. call, frequency and band are the ToString of the
        /// callsign, QRG and band cells. note is the NoteList stored in the Tag of the
        /// note-plus-time cell. TuneRig is false for a single click and true for a double click.
        /// </summary>
        public delegate void SpotSelectedHandler(string call, string frequency,string band, List<String> note, bool TuneRig);

        public event SpotSelectedHandler SpotSelectedEvent;

        /// <summary>
        /// Copy of the SelectedClusterBand list that was last loaded into comboBox_Band. LoadBands
        /// compares against it and skips the rebuild when nothing changed, so the combo's items,
        /// selection and SelectedIndexChanged are left alone.
        /// </summary>
        private List<String> mySelectClusterBand = new List<String>();

        /// <summary>
        /// False until a pass has built the grid columns. checkBox_LogVisualization_CheckedChanged
        /// sets it back to false so the next pass clears and rebuilds every column.
        /// </summary>
        private Boolean myColumnsCreated;

        /// <summary>
        /// True from the start of UpdateListThread until its finally block. Because the finally
        /// clears it, an exception inside a pass does not block later refreshes.
        /// </summary>
        private Boolean myIsUpdating;

        /// <summary>
        /// Set when UpdateList is called during a pass. Any number of such calls during one pass
        /// collapse into a single extra pass.
        /// </summary>
        private Boolean myRefreshPending;
        
        /// <summary>
        /// Selects which flag columns drive the colours of the country, band and mode cells, and is
        /// also passed to GetFiltered. Only radioButton_Country_CheckedChanged assigns it.
        /// </summary>
        private ClusterVisualization myVisualization;

        /// <summary>
        /// Result of the most recent filter and sort. Each pass replaces it, and the highlight loop
        /// sets Highlighted on its items, so a value assigned through TempCluster lasts only until
        /// the next pass.
        /// </summary>
        private ClusterItems myTempCluster = new ClusterItems();
        
        public ClusterView()
        {
            // Creates comboBox_Band and the other controls that LoadBands fills.
            InitializeComponent();
            // Fills the band combo at construction time. No SelectedIndexChanged handler is
            // attached to comboBox_Band yet, so no refresh is triggered. The copy in
            // mySelectClusterBand is set, so later LoadBands calls return early until the
            // configured band list changes.
            LoadBands();
        }

        /// <summary>
        /// The list shown in the grid, as filtered and sorted by the last pass. A replacement set
        /// from outside is overwritten by the next UpdateListThread.
        /// </summary>
        public ClusterItems TempCluster
        {
            get { return myTempCluster; }
            set { myTempCluster = value; }
        }

        /// <summary>
        /// Entry point for every refresh, used both from outside and by all filter-control handlers
        /// in this class. Nested calls are deferred, not run, and every exception is logged here
        /// instead of reaching the caller.
        /// </summary>
        public void UpdateList()
        {
            try
            {
                // While the cluster connection is not in the Connected state the request is
                // dropped, not queued, and the grid keeps its last content.
                if (ClusterManagement.connectionStatus != ConnState.Connected) return;
                // UpdateListThread runs on the calling thread. It can be re-entered only through
                // events it raises itself, such as LoadBands changing the band combo or
                // ClusterUpdatedEvent handlers calling back. Such a nested request is not run; it
                // is only recorded in myRefreshPending.
                if (!myIsUpdating)
                {
                    // Runs the first pass. Any UpdateList triggered by events during it only sets
                    // myRefreshPending.
                    UpdateListThread();
                    // One extra pass covers controls or data that changed mid-pass. A request made
                    // during this second pass leaves myRefreshPending set, and the next UpdateList
                    // call then runs an extra pass after its own.
                    if (myRefreshPending)
                    {
                        myRefreshPending = false;
                        UpdateListThread();
                    }
                }
                else
                {
                    // Only records the request; the outer UpdateList that is still running picks
                    // it up once its pass ends.
                    myRefreshPending = true;
                }
            }
            catch (Exception Ex)
            {
                // Logged without rethrowing, so the UI event handlers that call this never see a
                // failure.
                LogWriter.Write(Ex);
            }
        }

        /// <summary>
        /// One full rebuild pass. The steps are: refresh the band list, capture the scroll and
        /// selection, annotate every spot, filter and sort, build the columns once, fill the rows,
        /// reselect, notify, highlight, colour, and restore the scroll. It relies on UpdateList to
        /// prevent overlapping passes.
        /// </summary>
        private void UpdateListThread()
        {
            try
            {
                // Set before LoadBands so that combo events raised during the pass are deferred by
                // UpdateList rather than recursing.
                myIsUpdating = true;
                // This may change the band combo's items and selection. Once the handlers from
                // ClusterView_Load are attached, that raises UpdateList, which here only sets
                // myRefreshPending.
                LoadBands();

                Int32 I;
                Statistic C;
                Band B;
                Int64 SelectedReceivedDateTime = 0;
                Int32 Row;
                Int32 FirstRow = 0;
                // FirstRow and Column stay 0 if the capture below fails, so the scroll restore
                // then targets the first cell.
                Int32 Column = 0;
                List<BandPlanEmissionTypeEnum> EmissionTypeFilters = new List<BandPlanEmissionTypeEnum>();

                // The rule set is read once per pass and used by the note highlight step.
                RegularExpressionFilters Filters = regularExpressionControl_ClusterFilter.GetValues();

                SelectedReceivedDateTime = 0;
                try
                {
                    // FirstDisplayedCell is null when no cell is displayed, for example on an
                    // empty grid. The resulting exception is swallowed by the outer empty catch,
                    // leaving FirstRow and Column at 0 and no selection remembered.
                    FirstRow = dataGridView_ClusterList.FirstDisplayedCell.RowIndex;
                    Column = dataGridView_ClusterList.FirstDisplayedCell.ColumnIndex;

                    if (dataGridView_ClusterList.SelectedRows.Count > 0)
                    {
                        try
                        {
                            // Rows are recreated on every pass, so the selection is remembered
                            // through the spot's ReceivedDateTime, taken from the ClusterItem in
                            // the row Tag, and not through the row index.
                            SelectedReceivedDateTime = ((ClusterItem)dataGridView_ClusterList.SelectedRows[0].Tag).ReceivedDateTime;
                        }
                        catch
                        {

                            SelectedReceivedDateTime = 0;
                        }
                    }
                }
                catch
                {
                }

                // Clearing the rows also discards every cell style, so each pass recolours from
                // scratch. Layout stays suspended until the finally block.
                dataGridView_ClusterList.SuspendLayout();
                dataGridView_ClusterList.Rows.Clear();

                EmissionTypeFilters.Clear();

                // When the list is linked to the operating mode, only the single emission type of
                // Storage.ActualMode is used. CW is tested first, then Phone, then Digital. A mode
                // that is none of the three adds nothing.
                if (checkBox_FilterByMode.Checked)
                {
                    Mode ActualMode = new Mode(Storage.ActualMode);
                    if (ActualMode.IsCW) EmissionTypeFilters.Add(BandPlanEmissionTypeEnum.CW);
                    else if (ActualMode.IsPhone) EmissionTypeFilters.Add(BandPlanEmissionTypeEnum.Phone);
                    else if (ActualMode.IsDigital) EmissionTypeFilters.Add(BandPlanEmissionTypeEnum.Digital);
                }
                else
                {
                    // Otherwise each checked box adds its type independently. For example, CW and
                    // Digital checked gives [CW, Digital].
                    if (checkBox_FilterCW.Checked) EmissionTypeFilters.Add(BandPlanEmissionTypeEnum.CW);
                    if (checkBox_PhoneFilter.Checked) EmissionTypeFilters.Add(BandPlanEmissionTypeEnum.Phone);
                    if (checkBox_DigitFilter.Checked) EmissionTypeFilters.Add(BandPlanEmissionTypeEnum.Digital);
                }

                // An empty list becomes [Unknown], so GetFiltered always receives at least one
                // entry. This happens when no box is checked, or when the linked mode is none of
                // CW, Phone or Digital.
                if (EmissionTypeFilters.Count == 0) EmissionTypeFilters.Add(BandPlanEmissionTypeEnum.Unknown);

                // The flags are written onto the shared items in Storage.TheCluster before
                // filtering, so the items GetFiltered returns already carry the values the grid
                // and the colouring read.
                foreach (ClusterItem CI in Storage.TheCluster)
                {
                    C = Storage.TheStatistics.GetCountry(CI.Country);
                    // CountryWorked is refreshed for every spot. The band, confirmation and mode
                    // flags below are refreshed only for worked countries, so for an unworked
                    // country they keep whatever values the item already had.
                    CI.CountryWorked=C.Worked;

                    if (C.Worked)
                    {
                        try
                        {
                            // The band statistic is looked up by the spot's band. If this or a
                            // WorkedStatus access throws, the empty catch leaves the remaining
                            // flags of that item unchanged, possibly only partly updated.
                            B = C.GetBand(CI.Band);
                            CI.CountryBandWorked= B.Worked;
                            CI.QslConfirmed= C.WorkedStatus.QslConfirmed;
                            CI.EqslConfirmed = C.WorkedStatus.EqslConfirmed;
                            CI.LotwConfirmed = C.WorkedStatus.LotwConfirmed;
                            CI.QslConfirmedOnBand = B.WorkedStatus.QslConfirmed;
                            CI.EqslConfirmedOnBand = B.WorkedStatus.EqslConfirmed;
                            CI.LotwConfirmedOnBand = B.WorkedStatus.LotwConfirmed;
                            // Picks the per-mode statistics matching the spot's emission type,
                            // both country-wide (OnMode) and on the spot's band (ModeOnBand). Any
                            // other emission type, such as Unknown, clears all eight mode flags.
                            switch (CI.EmissionType)
                            {
                                case BandPlanEmissionTypeEnum.CW:
                                    CI.CountryModeWorked = C.WorkedStatus.Cw.Worked;
                                    CI.QslConfirmedOnMode = C.WorkedStatus.Cw.QslConfirmed;
                                    CI.EqslConfirmedOnMode = C.WorkedStatus.Cw.EqslConfirmed;
                                    CI.LotwConfirmedOnMode = C.WorkedStatus.Cw.LotwConfirmed;
                                    CI.CountryModeOnBandWorked = B.WorkedStatus.Cw.Worked;
                                    CI.QslConfirmedModeOnBand = B.WorkedStatus.Cw.QslConfirmed;
                                    CI.EqslConfirmedModeOnBand = B.WorkedStatus.Cw.EqslConfirmed;
                                    CI.LotwConfirmedModeOnBand = B.WorkedStatus.Cw.LotwConfirmed;
                                    break;
                                case BandPlanEmissionTypeEnum.Digital:
                                    CI.CountryModeWorked = C.WorkedStatus.Digital.Worked;
                                    CI.QslConfirmedOnMode = C.WorkedStatus.Digital.QslConfirmed;
                                    CI.EqslConfirmedOnMode = C.WorkedStatus.Digital.EqslConfirmed;
                                    CI.LotwConfirmedOnMode = C.WorkedStatus.Digital.LotwConfirmed;
                                    CI.CountryModeOnBandWorked = B.WorkedStatus.Digital.Worked;
                                    CI.QslConfirmedModeOnBand = B.WorkedStatus.Digital.QslConfirmed;
                                    CI.EqslConfirmedModeOnBand = B.WorkedStatus.Digital.EqslConfirmed;
                                    CI.LotwConfirmedModeOnBand = B.WorkedStatus.Digital.LotwConfirmed;
                                    break;
                                case BandPlanEmissionTypeEnum.Phone:
                                    CI.CountryModeWorked = C.WorkedStatus.Phone.Worked;
                                    CI.QslConfirmedOnMode = C.WorkedStatus.Phone.QslConfirmed;
                                    CI.EqslConfirmedOnMode = C.WorkedStatus.Phone.EqslConfirmed;
                                    CI.LotwConfirmedOnMode = C.WorkedStatus.Phone.LotwConfirmed;
                                    CI.CountryModeOnBandWorked = B.WorkedStatus.Phone.Worked;
                                    CI.QslConfirmedModeOnBand = B.WorkedStatus.Phone.QslConfirmed;
                                    CI.EqslConfirmedModeOnBand = B.WorkedStatus.Phone.EqslConfirmed;
                                    CI.LotwConfirmedModeOnBand = B.WorkedStatus.Phone.LotwConfirmed;
                                    break;
                                default:
                                    CI.CountryModeWorked = false;
                                    CI.QslConfirmedOnMode = false;
                                    CI.EqslConfirmedOnMode = false;
                                    CI.LotwConfirmedOnMode = false;
                                    CI.CountryModeOnBandWorked = false;
                                    CI.QslConfirmedModeOnBand = false;
                                    CI.EqslConfirmedModeOnBand = false;
                                    CI.LotwConfirmedModeOnBand = false;
                                    break;
                            }
                        }
                        catch
                        {
                        }
                    }
                }

                // An empty FilterBand corresponds to the blank first entry that LoadBands puts
                // into comboBox_Band.
                String FilterBand = String.Empty;
                if (checkBox_FilterBandByOperating.Checked)
                {
                    // When linked to the operating band, the combo selection is ignored.
                    FilterBand = Storage.ActualBand;
                }
                else
                {
                    FilterBand = comboBox_Band.Text;
                }

                // The mode list, the worked-country and keep-unworked options, the band, the
                // spotter-continent text, the LoTW-user option, the configured band list and the
                // current visualization together decide which spots are shown.
                myTempCluster = Storage.TheCluster.GetFiltered(EmissionTypeFilters, checkBox_WorkedStations.Checked,
                    checkBox_KeepUnworked.Checked, FilterBand, comboBox_ContinentFilter.Text, 
                    checkBox_LotwList.Checked, Storage.TheUserConfiguration.SelectedClusterBand, myVisualization);

                // The rows are filled in this order. The ordering itself is defined by
                // ClusterItems.Sort.
                myTempCluster.Sort();
                
                // Columns are built once. checkBox_LogVisualization_CheckedChanged clears
                // myColumnsCreated so they are rebuilt, because the visibility of the log columns is
                // only decided here. Each column's Name is the key later used in Cells[...], so
                // every name used when filling rows must be created here.
                if (!myColumnsCreated)
                {
                    I = 0;
                    myColumnsCreated = true;
                    // Rows are cleared before Columns, and every column is recreated. Each
                    // column's width comes from ClusterConfig.GetWidth, given the column's current
                    // width. Setting Width fires ColumnWidthChanged, which stores the width back
                    // through SetWidth.
                    dataGridView_ClusterList.Rows.Clear();
                    dataGridView_ClusterList.Columns.Clear();
                    
                    dataGridView_ClusterList.Columns.Add(cTime, cTime);
                    dataGridView_ClusterList.Columns[cTime].Visible = true;
                    dataGridView_ClusterList.Columns[cTime].HeaderText = cTime;
                    dataGridView_ClusterList.Columns[cTime].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cTime].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cTime,dataGridView_ClusterList.Columns[cTime].Width);

                    // A single bold style object is shared by the callsign and ranking columns, so
                    // changing it affects both.
                    DataGridViewCellStyle dataGridViewCellStyle = new DataGridViewCellStyle();
                    dataGridViewCellStyle.Font = new Font("Tahoma", 8.25F, FontStyle.Bold, GraphicsUnit.Point);
                    dataGridView_ClusterList.Columns.Add(cCallsign, cCallsign);
                    dataGridView_ClusterList.Columns[cCallsign].Visible = true;
                    dataGridView_ClusterList.Columns[cCallsign].HeaderText = cCallsign;
                    dataGridView_ClusterList.Columns[cCallsign].DefaultCellStyle = dataGridViewCellStyle;
                    dataGridView_ClusterList.Columns[cCallsign].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cCallsign].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cCallsign, dataGridView_ClusterList.Columns[cCallsign].Width);
                    
                    dataGridView_ClusterList.Columns.Add(cCountry, cCountry);
                    dataGridView_ClusterList.Columns[cCountry].Visible = true;
                    dataGridView_ClusterList.Columns[cCountry].HeaderText = cCountry;
                    dataGridView_ClusterList.Columns[cCountry].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cCountry].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cCountry, dataGridView_ClusterList.Columns[cCountry].Width);
                   
                    dataGridView_ClusterList.Columns.Add(cQrg, cQrg);
                    dataGridView_ClusterList.Columns[cQrg].Visible = true;
                    dataGridView_ClusterList.Columns[cQrg].HeaderText = cQrg;
                    dataGridView_ClusterList.Columns[cQrg].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cQrg].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cQrg, dataGridView_ClusterList.Columns[cQrg].Width);
                   
                    dataGridView_ClusterList.Columns.Add(cNote, cNote);
                    dataGridView_ClusterList.Columns[cNote].Visible = true;
                    dataGridView_ClusterList.Columns[cNote].HeaderText = cNote;
                    dataGridView_ClusterList.Columns[cNote].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cNote].Width= Storage.TheUserConfiguration.ClusterConfig.GetWidth(cNote, dataGridView_ClusterList.Columns[cNote].Width);
                    
                    dataGridView_ClusterList.Columns.Add(cBand, cBand);
                    dataGridView_ClusterList.Columns[cBand].Visible = true;
                    dataGridView_ClusterList.Columns[cBand].HeaderText = cBand;
                    dataGridView_ClusterList.Columns[cBand].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cBand].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cBand, dataGridView_ClusterList.Columns[cBand].Width);
                    
                    // The mode and ranking columns use the titleMODE and titleRANKING constants as
                    // their header text, while most other columns show their name.
                    dataGridView_ClusterList.Columns.Add(cMode, titleMODE);
                    dataGridView_ClusterList.Columns[cMode].Visible = true;
                    dataGridView_ClusterList.Columns[cMode].HeaderText = titleMODE;
                    dataGridView_ClusterList.Columns[cMode].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cMode].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cMode, dataGridView_ClusterList.Columns[cMode].Width);
                   
                    dataGridView_ClusterList.Columns.Add(cReporter, cReporter);
                    dataGridView_ClusterList.Columns[cReporter].Visible = true;
                    dataGridView_ClusterList.Columns[cReporter].HeaderText = cReporter;
                    dataGridView_ClusterList.Columns[cReporter].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cReporter].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cReporter, dataGridView_ClusterList.Columns[cReporter].Width);
                    
                    dataGridView_ClusterList.Columns.Add(cRanking, titleRANKING);
                    dataGridView_ClusterList.Columns[cRanking].Visible = true;
                    dataGridView_ClusterList.Columns[cRanking].HeaderText = titleRANKING;
                    dataGridView_ClusterList.Columns[cRanking].DefaultCellStyle = dataGridViewCellStyle;
                    // Declares the cell value type as Int32, matching the Int32 Ranking values
                    // stored into this column.
                    dataGridView_ClusterList.Columns[cRanking].CellTemplate.ValueType = typeof(Int32);
                    dataGridView_ClusterList.Columns[cRanking].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cRanking].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cRanking, dataGridView_ClusterList.Columns[cRanking].Width);
                   
                    dataGridView_ClusterList.Columns.Add(cNotePlusTimeAgo, cNotePlusTimeAgo);
                    dataGridView_ClusterList.Columns[cNotePlusTimeAgo].Visible = true;
                    dataGridView_ClusterList.Columns[cNotePlusTimeAgo].HeaderText = titleNoteTime;
                    dataGridView_ClusterList.Columns[cNotePlusTimeAgo].DisplayIndex = I++;
                    // Lets the combined note and time text wrap inside the cell.
                    dataGridView_ClusterList.Columns[cNotePlusTimeAgo].DefaultCellStyle.WrapMode = DataGridViewTriState.True;
                    dataGridView_ClusterList.Columns[cNotePlusTimeAgo].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cNotePlusTimeAgo, dataGridView_ClusterList.Columns[cNotePlusTimeAgo].Width);
                    dataGridView_ClusterList.Columns.Add(cBearing, cBearing);
                    dataGridView_ClusterList.Columns[cBearing].Visible = true;
                    dataGridView_ClusterList.Columns[cBearing].HeaderText = cBearing;
                    dataGridView_ClusterList.Columns[cBearing].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cBearing].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cBearing, dataGridView_ClusterList.Columns[cBearing].Width);

                    // A check-box column stores a bool. The colouring step reads it back through
                    // Boolean.Parse of the value's ToString, which works because Boolean.ToString
                    // yields "True" or "False".
                    DataGridViewCheckBoxColumn workedColumn = new DataGridViewCheckBoxColumn();
                    workedColumn.Name = cWorked;
                    dataGridView_ClusterList.Columns.Add(workedColumn);
                    // The worked and DXCC columns, and the per-band, per-mode and confirmation
                    // columns further down, are shown only when log visualization is checked. This
                    // is decided only while the columns are built.
                    if (checkBox_LogVisualization.Checked)
                    {
                        dataGridView_ClusterList.Columns[cWorked].Visible = true;
                    }
                    else
                    {
                        dataGridView_ClusterList.Columns[cWorked].Visible = false;
                    }
                    dataGridView_ClusterList.Columns[cWorked].HeaderText = cWorked;
                    dataGridView_ClusterList.Columns[cWorked].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cWorked].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cWorked, dataGridView_ClusterList.Columns[cWorked].Width);

                    dataGridView_ClusterList.Columns.Add(cDxcc, cDxcc);
                    if (checkBox_LogVisualization.Checked)
                    {
                        dataGridView_ClusterList.Columns[cDxcc].Visible = true;
                    }
                    else
                    {
                        dataGridView_ClusterList.Columns[cDxcc].Visible = false;
                    }
                    dataGridView_ClusterList.Columns[cDxcc].HeaderText = cDxcc;
                    dataGridView_ClusterList.Columns[cDxcc].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cDxcc].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cDxcc, dataGridView_ClusterList.Columns[cDxcc].Width);

                    DataGridViewCheckBoxColumn stationWorkedColumn = new DataGridViewCheckBoxColumn();
                    stationWorkedColumn.Name = cStationWorked;
                    dataGridView_ClusterList.Columns.Add(stationWorkedColumn);
                    // Hidden columns such as this one, grid, continent, highlight, locator,
                    // received time and reporter data are still filled for every row. Some of them
                    // feed the colouring and click steps: station worked, DXCC, LoTW user.
                    dataGridView_ClusterList.Columns[cStationWorked].Visible = false;
                    dataGridView_ClusterList.Columns[cStationWorked].HeaderText = cStationWorked;
                    dataGridView_ClusterList.Columns[cStationWorked].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cStationWorked].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cStationWorked, dataGridView_ClusterList.Columns[cStationWorked].Width);

                    dataGridView_ClusterList.Columns.Add(cGrid, cGrid);
                    dataGridView_ClusterList.Columns[cGrid].Visible = false;
                    dataGridView_ClusterList.Columns[cGrid].HeaderText = cGrid;
                    dataGridView_ClusterList.Columns[cGrid].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cGrid].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cGrid, dataGridView_ClusterList.Columns[cGrid].Width);

                    dataGridView_ClusterList.Columns.Add(cContinent, cContinent);
                    dataGridView_ClusterList.Columns[cContinent].Visible = false;
                    dataGridView_ClusterList.Columns[cContinent].HeaderText = cContinent;
                    dataGridView_ClusterList.Columns[cContinent].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cContinent].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cContinent, dataGridView_ClusterList.Columns[cContinent].Width);

                    DataGridViewCheckBoxColumn highlightColumn = new DataGridViewCheckBoxColumn();
                    highlightColumn.Name = cHighlight;
                    dataGridView_ClusterList.Columns.Add(highlightColumn);
                    dataGridView_ClusterList.Columns[cHighlight].Visible = false;
                    dataGridView_ClusterList.Columns[cHighlight].HeaderText = cHighlight;
                    dataGridView_ClusterList.Columns[cHighlight].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cHighlight].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cHighlight, dataGridView_ClusterList.Columns[cHighlight].Width);

                    dataGridView_ClusterList.Columns.Add(cLocator, cLocator);
                    dataGridView_ClusterList.Columns[cLocator].Visible = false;
                    dataGridView_ClusterList.Columns[cLocator].HeaderText = cLocator;
                    dataGridView_ClusterList.Columns[cLocator].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cLocator].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cLocator, dataGridView_ClusterList.Columns[cLocator].Width);

                    dataGridView_ClusterList.Columns.Add(cReceivedDateTime, cReceivedDateTime);
                    dataGridView_ClusterList.Columns[cReceivedDateTime].Visible = false;
                    dataGridView_ClusterList.Columns[cReceivedDateTime].HeaderText = cReceivedDateTime;
                    dataGridView_ClusterList.Columns[cReceivedDateTime].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cReceivedDateTime].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cReceivedDateTime, dataGridView_ClusterList.Columns[cReceivedDateTime].Width);

                    dataGridView_ClusterList.Columns.Add(cReceiverContinent, cReceiverContinent);
                    dataGridView_ClusterList.Columns[cReceiverContinent].Visible = false;
                    dataGridView_ClusterList.Columns[cReceiverContinent].HeaderText = cReceiverContinent;
                    dataGridView_ClusterList.Columns[cReceiverContinent].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cReceiverContinent].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cReceiverContinent, dataGridView_ClusterList.Columns[cReceiverContinent].Width);

                    dataGridView_ClusterList.Columns.Add(cReceiverLocator, cReceiverLocator);
                    dataGridView_ClusterList.Columns[cReceiverLocator].Visible = false;
                    dataGridView_ClusterList.Columns[cReceiverLocator].HeaderText = cReceiverLocator;
                    dataGridView_ClusterList.Columns[cReceiverLocator].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cReceiverLocator].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cReceiverLocator, dataGridView_ClusterList.Columns[cReceiverLocator].Width);

                    DataGridViewCheckBoxColumn countryBandWorkedColumn = new DataGridViewCheckBoxColumn();
                    countryBandWorkedColumn.Name = cCountryBandWorked;
                    dataGridView_ClusterList.Columns.Add(countryBandWorkedColumn);
                    // Sets the visibility straight from the log-visualization check box, with the
                    // same result as the if/else used for the worked and DXCC columns.
                    dataGridView_ClusterList.Columns[cCountryBandWorked].Visible = checkBox_LogVisualization.Checked;
                    dataGridView_ClusterList.Columns[cCountryBandWorked].HeaderText = cCountryBandWorked;
                    dataGridView_ClusterList.Columns[cCountryBandWorked].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cCountryBandWorked].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cCountryBandWorked, dataGridView_ClusterList.Columns[cCountryBandWorked].Width);

                    DataGridViewCheckBoxColumn countryModeWorkedColumn = new DataGridViewCheckBoxColumn();
                    countryModeWorkedColumn.Name = cCountryModeWorked;
                    dataGridView_ClusterList.Columns.Add(countryModeWorkedColumn);
                    dataGridView_ClusterList.Columns[cCountryModeWorked].Visible = checkBox_LogVisualization.Checked;
                    dataGridView_ClusterList.Columns[cCountryModeWorked].HeaderText = cCountryModeWorked;
                    dataGridView_ClusterList.Columns[cCountryModeWorked].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cCountryModeWorked].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cCountryModeWorked, dataGridView_ClusterList.Columns[cCountryModeWorked].Width);

                    DataGridViewCheckBoxColumn countryModeOnBandWorkedColumn = new DataGridViewCheckBoxColumn();
                    countryModeOnBandWorkedColumn.Name = cCountryModeOnBandWorked;
                    dataGridView_ClusterList.Columns.Add(countryModeOnBandWorkedColumn);
                    dataGridView_ClusterList.Columns[cCountryModeOnBandWorked].Visible = checkBox_LogVisualization.Checked;
                    dataGridView_ClusterList.Columns[cCountryModeOnBandWorked].HeaderText = cCountryModeOnBandWorked;
                    dataGridView_ClusterList.Columns[cCountryModeOnBandWorked].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cCountryModeOnBandWorked].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cCountryModeOnBandWorked, dataGridView_ClusterList.Columns[cCountryModeOnBandWorked].Width);

                    DataGridViewCheckBoxColumn lotwUserColumn = new DataGridViewCheckBoxColumn();
                    lotwUserColumn.Name = cLotwUser;
                    dataGridView_ClusterList.Columns.Add(lotwUserColumn);
                    // Hidden; the colouring step reads it to style the time cell of LoTW users.
                    dataGridView_ClusterList.Columns[cLotwUser].Visible = false;
                    dataGridView_ClusterList.Columns[cLotwUser].HeaderText = cLotwUser;
                    dataGridView_ClusterList.Columns[cLotwUser].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cLotwUser].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cLotwUser, dataGridView_ClusterList.Columns[cLotwUser].Width);

                    DataGridViewCheckBoxColumn qslConfirmedColumn = new DataGridViewCheckBoxColumn();
                    qslConfirmedColumn.Name = cQslConfirmed;
                    dataGridView_ClusterList.Columns.Add(qslConfirmedColumn);
                    dataGridView_ClusterList.Columns[cQslConfirmed].Visible = checkBox_LogVisualization.Checked;
                    dataGridView_ClusterList.Columns[cQslConfirmed].HeaderText = cQslConfirmed;
                    dataGridView_ClusterList.Columns[cQslConfirmed].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cQslConfirmed].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cQslConfirmed, dataGridView_ClusterList.Columns[cQslConfirmed].Width);

                    DataGridViewCheckBoxColumn eqslConfirmedColumn = new DataGridViewCheckBoxColumn();
                    eqslConfirmedColumn.Name = cEqslConfirmed;
                    dataGridView_ClusterList.Columns.Add(eqslConfirmedColumn);
                    dataGridView_ClusterList.Columns[cEqslConfirmed].Visible = checkBox_LogVisualization.Checked;
                    dataGridView_ClusterList.Columns[cEqslConfirmed].HeaderText = cEqslConfirmed;
                    dataGridView_ClusterList.Columns[cEqslConfirmed].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cEqslConfirmed].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cEqslConfirmed, dataGridView_ClusterList.Columns[cEqslConfirmed].Width);

                    DataGridViewCheckBoxColumn lotwConfirmedColumn = new DataGridViewCheckBoxColumn();
                    lotwConfirmedColumn.Name = cLotwConfirmed;
                    dataGridView_ClusterList.Columns.Add(lotwConfirmedColumn);
                    dataGridView_ClusterList.Columns[cLotwConfirmed].Visible = checkBox_LogVisualization.Checked;
                    dataGridView_ClusterList.Columns[cLotwConfirmed].HeaderText = cLotwConfirmed;
                    dataGridView_ClusterList.Columns[cLotwConfirmed].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cLotwConfirmed].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cLotwConfirmed, dataGridView_ClusterList.Columns[cLotwConfirmed].Width);

                    DataGridViewCheckBoxColumn qslConfirmedOnBandColumn = new DataGridViewCheckBoxColumn();
                    qslConfirmedOnBandColumn.Name = cQslConfirmedOnBand;
                    dataGridView_ClusterList.Columns.Add(qslConfirmedOnBandColumn);
                    dataGridView_ClusterList.Columns[cQslConfirmedOnBand].Visible = checkBox_LogVisualization.Checked;
                    dataGridView_ClusterList.Columns[cQslConfirmedOnBand].HeaderText = cQslConfirmedOnBand;
                    dataGridView_ClusterList.Columns[cQslConfirmedOnBand].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cQslConfirmedOnBand].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cQslConfirmedOnBand, dataGridView_ClusterList.Columns[cQslConfirmedOnBand].Width);

                    DataGridViewCheckBoxColumn eqslConfirmedOnBandColumn = new DataGridViewCheckBoxColumn();
                    eqslConfirmedOnBandColumn.Name = cEqslConfirmedOnBand;
                    dataGridView_ClusterList.Columns.Add(eqslConfirmedOnBandColumn);
                    dataGridView_ClusterList.Columns[cEqslConfirmedOnBand].Visible = checkBox_LogVisualization.Checked;
                    dataGridView_ClusterList.Columns[cEqslConfirmedOnBand].HeaderText = cEqslConfirmedOnBand;
                    dataGridView_ClusterList.Columns[cEqslConfirmedOnBand].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cEqslConfirmedOnBand].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cEqslConfirmedOnBand, dataGridView_ClusterList.Columns[cEqslConfirmedOnBand].Width);

                    DataGridViewCheckBoxColumn lotwConfirmedOnBandColumn = new DataGridViewCheckBoxColumn();
                    lotwConfirmedOnBandColumn.Name = cLotwConfirmedOnBand;
                    dataGridView_ClusterList.Columns.Add(lotwConfirmedOnBandColumn);
                    dataGridView_ClusterList.Columns[cLotwConfirmedOnBand].Visible = checkBox_LogVisualization.Checked;
                    dataGridView_ClusterList.Columns[cLotwConfirmedOnBand].HeaderText = cLotwConfirmedOnBand;
                    dataGridView_ClusterList.Columns[cLotwConfirmedOnBand].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cLotwConfirmedOnBand].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cLotwConfirmedOnBand, dataGridView_ClusterList.Columns[cLotwConfirmedOnBand].Width);

                    DataGridViewCheckBoxColumn qslConfirmedOnModeColumn = new DataGridViewCheckBoxColumn();
                    qslConfirmedOnModeColumn.Name = cQslConfirmedOnMode;
                    dataGridView_ClusterList.Columns.Add(qslConfirmedOnModeColumn);
                    dataGridView_ClusterList.Columns[cQslConfirmedOnMode].Visible = checkBox_LogVisualization.Checked;
                    dataGridView_ClusterList.Columns[cQslConfirmedOnMode].HeaderText = cQslConfirmedOnMode;
                    dataGridView_ClusterList.Columns[cQslConfirmedOnMode].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cQslConfirmedOnMode].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cQslConfirmedOnMode, dataGridView_ClusterList.Columns[cQslConfirmedOnMode].Width);

                    DataGridViewCheckBoxColumn eqslConfirmedOnModeColumn = new DataGridViewCheckBoxColumn();
                    eqslConfirmedOnModeColumn.Name = cEqslConfirmedOnMode;
                    dataGridView_ClusterList.Columns.Add(eqslConfirmedOnModeColumn);
                    dataGridView_ClusterList.Columns[cEqslConfirmedOnMode].Visible = checkBox_LogVisualization.Checked;
                    dataGridView_ClusterList.Columns[cEqslConfirmedOnMode].HeaderText = cEqslConfirmedOnMode;
                    dataGridView_ClusterList.Columns[cEqslConfirmedOnMode].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cEqslConfirmedOnMode].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cEqslConfirmedOnMode, dataGridView_ClusterList.Columns[cEqslConfirmedOnMode].Width);

                    DataGridViewCheckBoxColumn lotwConfirmedOnModeColumn = new DataGridViewCheckBoxColumn();
                    lotwConfirmedOnModeColumn.Name = cLotwConfirmedOnMode;
                    dataGridView_ClusterList.Columns.Add(lotwConfirmedOnModeColumn);
                    dataGridView_ClusterList.Columns[cLotwConfirmedOnMode].Visible = checkBox_LogVisualization.Checked;
                    dataGridView_ClusterList.Columns[cLotwConfirmedOnMode].HeaderText = cLotwConfirmedOnMode;
                    dataGridView_ClusterList.Columns[cLotwConfirmedOnMode].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cLotwConfirmedOnMode].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cLotwConfirmedOnMode, dataGridView_ClusterList.Columns[cLotwConfirmedOnMode].Width);

                    DataGridViewCheckBoxColumn qslConfirmedModeOnBandColumn = new DataGridViewCheckBoxColumn();
                    qslConfirmedModeOnBandColumn.Name = cQslConfirmedModeOnBand;
                    dataGridView_ClusterList.Columns.Add(qslConfirmedModeOnBandColumn);
                    dataGridView_ClusterList.Columns[cQslConfirmedModeOnBand].Visible = checkBox_LogVisualization.Checked;
                    dataGridView_ClusterList.Columns[cQslConfirmedModeOnBand].HeaderText = cQslConfirmedModeOnBand;
                    dataGridView_ClusterList.Columns[cQslConfirmedModeOnBand].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cQslConfirmedModeOnBand].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cQslConfirmedModeOnBand, dataGridView_ClusterList.Columns[cQslConfirmedModeOnBand].Width);

                    DataGridViewCheckBoxColumn eqslConfirmedModeOnBandColumn = new DataGridViewCheckBoxColumn();
                    eqslConfirmedModeOnBandColumn.Name = cEqslConfirmedModeOnBand;
                    dataGridView_ClusterList.Columns.Add(eqslConfirmedModeOnBandColumn);
                    dataGridView_ClusterList.Columns[cEqslConfirmedModeOnBand].Visible = checkBox_LogVisualization.Checked;
                    dataGridView_ClusterList.Columns[cEqslConfirmedModeOnBand].HeaderText = cEqslConfirmedModeOnBand;
                    dataGridView_ClusterList.Columns[cEqslConfirmedModeOnBand].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cEqslConfirmedModeOnBand].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cEqslConfirmedModeOnBand, dataGridView_ClusterList.Columns[cEqslConfirmedModeOnBand].Width);

                    DataGridViewCheckBoxColumn lotwConfirmedModeOnBandColumn = new DataGridViewCheckBoxColumn();
                    lotwConfirmedModeOnBandColumn.Name = cLotwConfirmedModeOnBand;
                    dataGridView_ClusterList.Columns.Add(lotwConfirmedModeOnBandColumn);
                    dataGridView_ClusterList.Columns[cLotwConfirmedModeOnBand].Visible = checkBox_LogVisualization.Checked;
                    dataGridView_ClusterList.Columns[cLotwConfirmedModeOnBand].HeaderText = cLotwConfirmedModeOnBand;
                    dataGridView_ClusterList.Columns[cLotwConfirmedModeOnBand].DisplayIndex = I++;
                    dataGridView_ClusterList.Columns[cLotwConfirmedModeOnBand].Width = Storage.TheUserConfiguration.ClusterConfig.GetWidth(cLotwConfirmedModeOnBand, dataGridView_ClusterList.Columns[cLotwConfirmedModeOnBand].Width);
                }

                // Adds one row per filtered spot. Every cell name written here must exist among
                // the columns built above, or the indexer throws and the whole pass is abandoned
                // in the outer catch.
                foreach (ClusterItem CI in myTempCluster)
                {
                    // Rows.Add returns the index of the new row.
                    Row = dataGridView_ClusterList.Rows.Add();
                    
                    // The ClusterItem in the row Tag is what the selection restore and the
                    // ReceivedDateTime capture read on later passes.
                    dataGridView_ClusterList.Rows[Row].Tag = CI;
                    dataGridView_ClusterList.Rows[Row].Cells[cTime].Value = CI.Time;
                    // Only a Ranking above -1 is stored. Otherwise the cell value stays null, and
                    // the ranking-colour step for that row then falls into its own catch while the
                    // row's other colouring still runs.
                    if (CI.Ranking > -1) dataGridView_ClusterList.Rows[Row].Cells[cRanking].Value = CI.Ranking;
                    dataGridView_ClusterList.Rows[Row].Cells[cCallsign].Value = CI.Callsign;
                    dataGridView_ClusterList.Rows[Row].Cells[cCountry].Value = CI.Country;
                    dataGridView_ClusterList.Rows[Row].Cells[cWorked].Value = CI.CountryWorked;
                    dataGridView_ClusterList.Rows[Row].Cells[cStationWorked].Value = CI.StationWorked;
                    dataGridView_ClusterList.Rows[Row].Cells[cGrid].Value = CI.CallsignLocator;
                    dataGridView_ClusterList.Rows[Row].Cells[cContinent].Value = CI.Continent;
                    dataGridView_ClusterList.Rows[Row].Cells[cDxcc].Value = CI.Dxcc;
                   
                    dataGridView_ClusterList.Rows[Row].Cells[cQrg].Value = CI.Frequency;
                    dataGridView_ClusterList.Rows[Row].Cells[cNote].Value = CI.Note;
                    dataGridView_ClusterList.Rows[Row].Cells[cReporter].Value = CI.Reporter;
                    dataGridView_ClusterList.Rows[Row].Cells[cLocator].Value = CI.Locator;
                    dataGridView_ClusterList.Rows[Row].Cells[cReceivedDateTime].Value = CI.ReceivedDateTime;
                    dataGridView_ClusterList.Rows[Row].Cells[cReceiverContinent].Value = CI.ReporterContinent;
                    dataGridView_ClusterList.Rows[Row].Cells[cReceiverLocator].Value = CI.Reporterlocator;   
                    
                    dataGridView_ClusterList.Rows[Row].Cells[cBand].Value = CI.Band;
                    dataGridView_ClusterList.Rows[Row].Cells[cMode].Value = CI.EmissionType.ToString(); ;
                    dataGridView_ClusterList.Rows[Row].Cells[cCountryBandWorked].Value = CI.CountryBandWorked;
                    dataGridView_ClusterList.Rows[Row].Cells[cNotePlusTimeAgo].Value = CI.ExtendedNote;
                    // The NoteList in this cell's Tag is the note list handed to SpotSelectedEvent
                    // when a row is clicked.
                    dataGridView_ClusterList.Rows[Row].Cells[cNotePlusTimeAgo].Tag = CI.NoteList;
                    
                    dataGridView_ClusterList.Rows[Row].Cells[cLotwUser].Value = CI.LotwUser;
                    dataGridView_ClusterList.Rows[Row].Cells[cQslConfirmed].Value = CI.QslConfirmed;
                    dataGridView_ClusterList.Rows[Row].Cells[cEqslConfirmed].Value = CI.EqslConfirmed;
                    dataGridView_ClusterList.Rows[Row].Cells[cLotwConfirmed].Value = CI.LotwConfirmed;

                    dataGridView_ClusterList.Rows[Row].Cells[cQslConfirmedOnBand].Value = CI.QslConfirmedOnBand;
                    dataGridView_ClusterList.Rows[Row].Cells[cEqslConfirmedOnBand].Value = CI.EqslConfirmedOnBand;
                    dataGridView_ClusterList.Rows[Row].Cells[cLotwConfirmedOnBand].Value = CI.LotwConfirmedOnBand;
                    dataGridView_ClusterList.Rows[Row].Cells[cCountryModeOnBandWorked].Value = CI.CountryModeOnBandWorked;
                    dataGridView_ClusterList.Rows[Row].Cells[cCountryModeWorked].Value = CI.CountryModeWorked;
                    dataGridView_ClusterList.Rows[Row].Cells[cQslConfirmedModeOnBand].Value = CI.QslConfirmedModeOnBand;
                    dataGridView_ClusterList.Rows[Row].Cells[cEqslConfirmedModeOnBand].Value = CI.EqslConfirmedModeOnBand;
                    dataGridView_ClusterList.Rows[Row].Cells[cLotwConfirmedModeOnBand].Value = CI.LotwConfirmedModeOnBand;

                    dataGridView_ClusterList.Rows[Row].Cells[cQslConfirmedOnMode].Value = CI.QslConfirmedOnMode;
                    dataGridView_ClusterList.Rows[Row].Cells[cEqslConfirmedOnMode].Value = CI.EqslConfirmedOnMode;
                    dataGridView_ClusterList.Rows[Row].Cells[cLotwConfirmedOnMode].Value = CI.LotwConfirmedOnMode;

                    dataGridView_ClusterList.Rows[Row].Cells[cHighlight].Value = CI.Highlighted;

                    // Built as short-path bearing, the short_path text, a slash, the long-path
                    // bearing and the long_path text. For example, bearings 45 and 225 give 45,
                    // the short_path text, "/", 225, then the long_path text.
                    dataGridView_ClusterList.Rows[Row].Cells[cBearing].Value = CI.BearingShortPath + Constants.short_path + @"/" + CI.BearingLongPath + Constants.long_path;
                }

                // Only the first row whose ReceivedDateTime equals the remembered value is
                // reselected. If nothing was selected, SelectedReceivedDateTime is 0, and a spot that carries 0
                // would be selected.
                dataGridView_ClusterList.ClearSelection();
                foreach (DataGridViewRow Z in dataGridView_ClusterList.Rows)
                {
                    // Every row gets a ClusterItem Tag in the fill loop. The exact-type comparison
                    // would skip a row whose Tag is of a derived type.
                    if (Z.Tag.GetType() == typeof(ClusterItem))
                    {
                        // For example, if the spot received at a given ReceivedDateTime was
                        // selected and is still in the filtered list, its new row is selected
                        // again. If it was filtered out, no row stays selected.
                        if (((ClusterItem)Z.Tag).ReceivedDateTime == SelectedReceivedDateTime)
                        {
                            Z.Selected = true;
                            // Stops at the first match, so at most one row is selected.
                            break;
                        }
                    }
                }

                if (ClusterUpdatedEvent != null)
                {
                    // Raised while myIsUpdating is still true, so an UpdateList call from a
                    // subscriber only sets myRefreshPending.
                    ClusterUpdatedEvent();

                }   

                Boolean HasRanking;
                Color ForeColor = Color.Black;
                Color BackColor = Color.Orange;
                ClusterItem N;
                I = 0;
                foreach (DataGridViewRow Z in dataGridView_ClusterList.Rows)
                {
                    try
                    {
                        // Matches when the trimmed highlight text, compared in upper case, appears
                        // anywhere in the callsign; for example, the text "ab" matches a callsign
                        // containing "AB". Only the time cell is coloured. This branch neither
                        // counts the row nor skips the note rules below.
                        if ((!String.IsNullOrEmpty(textBox_Highlight.Text) && (Z.Cells[cCallsign].Value.ToString().ToUpper().Contains(textBox_Highlight.Text.Trim().ToUpper()))))
                        {
                            Z.Cells[cTime].Style.BackColor = Storage.TheUserConfiguration.ColorHighlighted; 
                            // Marks the item that GetByCallsign returns for the trimmed callsign,
                            // when one is found.
                            N = myTempCluster.GetByCallsign(Z.Cells[cCallsign].Value.ToString().Trim()); if (N!=null) N.Highlighted=true ;
                        }
                        // The first matching regular-expression rule supplies the note cell's
                        // colours. The row is counted and the remaining note checks are skipped,
                        // so at most one note rule colours a row.
                        if (Filters.MatchRule(Z.Cells[cNote].Value.ToString(), out ForeColor, out BackColor)){
                           Z.Cells[cNote].Style.BackColor = BackColor ; Z.Cells[cNote].Style.ForeColor = ForeColor;
                           N = myTempCluster.GetByCallsign(Z.Cells[cCallsign].Value.ToString().Trim()); if (N!=null) N.Highlighted=true ;
                            I++; continue;
                        }
                        // Checked only if the plain note did not match. The rule runs against the
                        // combined note and time text, but the colours still go to the plain note
                        // cell.
                        if (Filters.MatchRule(Z.Cells[cNotePlusTimeAgo].Value.ToString(), out ForeColor, out BackColor))
                        {
                            Z.Cells[cNote].Style.BackColor = BackColor; Z.Cells[cNote].Style.ForeColor = ForeColor; 
                            N = myTempCluster.GetByCallsign(Z.Cells[cCallsign].Value.ToString().Trim()); if (N!=null) N.Highlighted=true ;
                            I++; continue;
                        }
                        // The plain note highlight text matches, case-insensitively, in either the
                        // note or the combined note and time text. It uses the configured
                        // highlight colour instead of rule colours.
                        if (!String.IsNullOrEmpty(textBox_NoteHighlight.Text))
                        {
                            if (Z.Cells[cNote].Value.ToString().ToUpper().Contains(textBox_NoteHighlight.Text.Trim().ToUpper())|| Z.Cells[cNotePlusTimeAgo].Value.ToString().ToUpper().Contains(textBox_NoteHighlight.Text.Trim().ToUpper()))
                            {
                                Z.Cells[cNote].Style.BackColor = Storage.TheUserConfiguration.ColorHighlighted; 
                                N = myTempCluster.GetByCallsign(Z.Cells[cCallsign].Value.ToString().Trim()); if (N!=null) N.Highlighted=true ;
                                I++;
                                continue;
                            }
                        }
                    }
                    catch (Exception Ex)
                    {
                        // A failure on one row, such as a null cell value, is logged and the loop
                        // moves on to the next row.
                        LogWriter.Write(Ex);
                    }
                }
                // Second pass over the rows: ranking, then country, band and mode cells according
                // to myVisualization, then callsign and time styling.
                foreach (DataGridViewRow Z in dataGridView_ClusterList.Rows)
                {
                    try
                    {
                        try
                        {
                            // Only rankings from 1 to 100 are highlighted. For example, 37 is
                            // coloured, while 0 or 150 is not. A null cell throws before TryParse
                            // and is absorbed by the inner catch.
                            HasRanking = Int32.TryParse(Z.Cells[cRanking].Value.ToString(), out Int32 k);
                            if (HasRanking)
                            {
                                if (k > 0 && k <= 100)
                                {
                                    Z.Cells[cRanking].Style.BackColor = Storage.TheUserConfiguration.ColorHighlighted; 
                                    Z.Cells[cRanking].Style.ForeColor = Storage.TheUserConfiguration.ForeColorHighlighted;
                                }
                            }
                          
                        }
                        catch
                        {

                        }
                        // Country by country worked, band by worked on the band, and mode by
                        // worked on the mode. Not-worked countries use the unworked colours, while
                        // bands and modes use the band-not-worked colours.
                        if (myVisualization == ClusterVisualization.ByCountry)
                        {
                            if (Boolean.Parse(Z.Cells[cWorked].Value.ToString()))
                            {
                                Z.Cells[cCountry].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                Z.Cells[cCountry].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                            }
                            else
                            {
                                Z.Cells[cCountry].Style.BackColor = Storage.TheUserConfiguration.ColorUnworked;
                                Z.Cells[cCountry].Style.ForeColor = Storage.TheUserConfiguration.ForeColorUnworked;
                            }
                            if (Boolean.Parse(Z.Cells[cCountryBandWorked].Value.ToString()))
                            {
                                Z.Cells[cBand].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                Z.Cells[cBand].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                            }
                            else
                            {
                                Z.Cells[cBand].Style.BackColor = Storage.TheUserConfiguration.ColorBandNotWorked;
                                Z.Cells[cBand].Style.ForeColor = Storage.TheUserConfiguration.ForeColorBandNotWorked;
                            }
                            // Reads the stored ClusterModeOnBand setting, not checkBox_ModeOnBand.
                            // The check box reaches this test only after LastConfiguration saves
                            // it. When true, the mode cell reflects the mode on this band;
                            // otherwise it reflects the mode on any band.
                            if (Storage.TheUserConfiguration.ClusterModeOnBand)
                            {
                                if (Boolean.Parse(Z.Cells[cCountryModeOnBandWorked].Value.ToString()))
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                                }
                                else
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorBandNotWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorBandNotWorked;
                                }
                            }
                            else
                            {
                                if (Boolean.Parse(Z.Cells[cCountryModeWorked].Value.ToString()))
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                                }
                                else
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorBandNotWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorBandNotWorked;
                                }
                            }
                        }
                        // Same layout as ByCountry, but driven by paper QSL confirmation:
                        // country-wide, on the band, and per mode.
                        if (myVisualization == ClusterVisualization.ByQSL)
                        {
                            if (Boolean.Parse(Z.Cells[cQslConfirmed].Value.ToString()))
                            {
                                Z.Cells[cCountry].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                Z.Cells[cCountry].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                            }
                            else
                            {
                                Z.Cells[cCountry].Style.BackColor = Storage.TheUserConfiguration.ColorUnworked;
                                Z.Cells[cCountry].Style.ForeColor = Storage.TheUserConfiguration.ForeColorUnworked;
                            }
                            if (Boolean.Parse(Z.Cells[cQslConfirmedOnBand].Value.ToString()))
                            {
                                Z.Cells[cBand].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                Z.Cells[cBand].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                            }
                            else
                            {
                                Z.Cells[cBand].Style.BackColor = Storage.TheUserConfiguration.ColorBandNotWorked;
                                Z.Cells[cBand].Style.ForeColor = Storage.TheUserConfiguration.ForeColorBandNotWorked;
                            }
                             
                            if (Storage.TheUserConfiguration.ClusterModeOnBand)
                            {
                                if (Boolean.Parse(Z.Cells[cQslConfirmedModeOnBand].Value.ToString()))
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                                }
                                else
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorBandNotWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorBandNotWorked;
                                }
                            }
                            else
                            {
                                if (Boolean.Parse(Z.Cells[cQslConfirmedOnMode].Value.ToString()))
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                                }
                                else
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorBandNotWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorBandNotWorked;
                                }
                            }
                        }
                        // Same layout, driven by eQSL confirmation flags.
                        if (myVisualization == ClusterVisualization.ByEqsl)
                        {
                            if (Boolean.Parse(Z.Cells[cEqslConfirmed].Value.ToString()))
                            {
                                Z.Cells[cCountry].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                Z.Cells[cCountry].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                            }
                            else
                            {
                                Z.Cells[cCountry].Style.BackColor = Storage.TheUserConfiguration.ColorUnworked;
                                Z.Cells[cCountry].Style.ForeColor = Storage.TheUserConfiguration.ForeColorUnworked;
                            }
                            if (Boolean.Parse(Z.Cells[cEqslConfirmedOnBand].Value.ToString()))
                            {
                                Z.Cells[cBand].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                Z.Cells[cBand].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                            }
                            else
                            {
                                Z.Cells[cBand].Style.BackColor = Storage.TheUserConfiguration.ColorBandNotWorked;
                                Z.Cells[cBand].Style.ForeColor = Storage.TheUserConfiguration.ForeColorBandNotWorked;
                            }

                            if (Storage.TheUserConfiguration.ClusterModeOnBand)
                            {
                                if (Boolean.Parse(Z.Cells[cEqslConfirmedModeOnBand].Value.ToString()))
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                                }
                                else
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorBandNotWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorBandNotWorked;
                                }
                            }
                            else
                            {
                                if (Boolean.Parse(Z.Cells[cEqslConfirmedOnMode].Value.ToString()))
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                                }
                                else
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorBandNotWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorBandNotWorked;
                                }
                            }
                        }
                        // Same layout, driven by LoTW confirmation flags.
                        if (myVisualization == ClusterVisualization.ByLotw)
                        {
                            if (Boolean.Parse(Z.Cells[cLotwConfirmed].Value.ToString()))
                            {
                                Z.Cells[cCountry].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                Z.Cells[cCountry].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                            }
                            else
                            {
                                Z.Cells[cCountry].Style.BackColor = Storage.TheUserConfiguration.ColorUnworked;
                                Z.Cells[cCountry].Style.ForeColor = Storage.TheUserConfiguration.ForeColorUnworked;
                            }
                            if (Boolean.Parse(Z.Cells[cLotwConfirmedOnBand].Value.ToString()))
                            {
                                Z.Cells[cBand].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                Z.Cells[cBand].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                            }
                            else
                            {
                                Z.Cells[cBand].Style.BackColor = Storage.TheUserConfiguration.ColorBandNotWorked;
                                Z.Cells[cBand].Style.ForeColor = Storage.TheUserConfiguration.ForeColorBandNotWorked;
                            }

                            if (Storage.TheUserConfiguration.ClusterModeOnBand)
                            {
                                if (Boolean.Parse(Z.Cells[cLotwConfirmedModeOnBand].Value.ToString()))
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                                }
                                else
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorBandNotWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorBandNotWorked;
                                }
                            }
                            else
                            {
                                if (Boolean.Parse(Z.Cells[cLotwConfirmedOnMode].Value.ToString()))
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                                }
                                else
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorBandNotWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorBandNotWorked;
                                }
                            }
                        }
                        // Either confirmation is enough. For example, QSL false and LoTW true
                        // gives the worked colours.
                        if (myVisualization == ClusterVisualization.ByQslLotw)
                        {
                            if ((Boolean.Parse(Z.Cells[cLotwConfirmed].Value.ToString()))||(Boolean.Parse(Z.Cells[cQslConfirmed].Value.ToString())))
                            {
                                Z.Cells[cCountry].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                Z.Cells[cCountry].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                            }
                            else
                            {
                                Z.Cells[cCountry].Style.BackColor = Storage.TheUserConfiguration.ColorUnworked;
                                Z.Cells[cCountry].Style.ForeColor = Storage.TheUserConfiguration.ForeColorUnworked;
                            }
                            if ((Boolean.Parse(Z.Cells[cLotwConfirmedOnBand].Value.ToString()))||(Boolean.Parse(Z.Cells[cQslConfirmedOnBand].Value.ToString())))
                            {
                                Z.Cells[cBand].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                Z.Cells[cBand].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                            }
                            else
                            {
                                Z.Cells[cBand].Style.BackColor = Storage.TheUserConfiguration.ColorBandNotWorked;
                                Z.Cells[cBand].Style.ForeColor = Storage.TheUserConfiguration.ForeColorBandNotWorked;
                            }

                            if (Storage.TheUserConfiguration.ClusterModeOnBand)
                            {
                                if ((Boolean.Parse(Z.Cells[cLotwConfirmedModeOnBand].Value.ToString())) || (Boolean.Parse(Z.Cells[cQslConfirmedModeOnBand].Value.ToString())))
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                                }
                                else
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorBandNotWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorBandNotWorked;
                                }
                            }
                            else
                            {
                                if ((Boolean.Parse(Z.Cells[cLotwConfirmedOnMode].Value.ToString())) || (Boolean.Parse(Z.Cells[cQslConfirmedOnMode].Value.ToString())))
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorWorked;
                                }
                                else
                                {
                                    Z.Cells[cMode].Style.BackColor = Storage.TheUserConfiguration.ColorBandNotWorked;
                                    Z.Cells[cMode].Style.ForeColor = Storage.TheUserConfiguration.ForeColorBandNotWorked;
                                }
                            }
                        }

                        // The station-worked value is compared as text with three constants. Any
                        // other value leaves the callsign cell in its default style.
                        switch (Z.Cells[cStationWorked].Value.ToString())
                        {
                            case Constants.cls_CdUserNotWorked:
                                Z.Cells[cCallsign].Style.BackColor = Storage.TheUserConfiguration.ColorUserNotWorked;
                                Z.Cells[cCallsign].Style.ForeColor = Storage.TheUserConfiguration.ForeColorUserNotWorked;
                                break;
                            case Constants.cls_CdUserWorked:
                                Z.Cells[cCallsign].Style.BackColor = Storage.TheUserConfiguration.ColorUserWorked;
                                Z.Cells[cCallsign].Style.ForeColor = Storage.TheUserConfiguration.ForeColorUserWorked;
                                break;
                            case Constants.cls_CdUserWorkedOnBand:
                                Z.Cells[cCallsign].Style.BackColor = Storage.TheUserConfiguration.ColorUserWorkedOnBand;
                                Z.Cells[cCallsign].Style.ForeColor = Storage.TheUserConfiguration.ForeColorUserWorkedOnBand;
                                break;
                        }
                        // A LoTW-user spot is marked by a red, bold, 10-pixel Tahoma font in its
                        // time cell. The comparison upper-cases the cell text first.
                        if (Z.Cells[cLotwUser].Value.ToString().ToUpper() == Constants.cls_LotwUser)
                        {
                            Z.Cells[cTime].Style.ForeColor = Color.Red;
                            Z.Cells[cTime].Style.Font = new Font("Tahoma", 10F, FontStyle.Bold, GraphicsUnit.Pixel);
                        }
                    }
                    catch (Exception Ex)
                    {
                        LogWriter.Write(Ex);
                    }
                }
                // Shows how many rows matched a note rule or the note highlight text.
                // Callsign-only matches are not counted.
                label_hightlights.Text = I.ToString();

                try
                {
                    // Restores the scroll position captured before the rows were cleared. If the
                    // old first row no longer exists, for example row 40 when only 25 rows remain,
                    // the exception is swallowed and the grid stays where the refill left it.
                    dataGridView_ClusterList.FirstDisplayedCell = dataGridView_ClusterList.Rows[FirstRow].Cells[Column];
                }
                catch
                {
                   
                }

            }
            catch (Exception Ex)
            {
                // A failed pass leaves the grid with whatever rows and styles it had reached. A
                // message box is shown only in debug mode.
                LogWriter.Write(Ex);
                if (Storage.DebugMode)
                {
                    MessageBox.Show(Ex.Message, Constants.cls_SystemError, MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }

            finally
            {
                // Runs on every exit, so layout is always resumed and later UpdateList calls are
                // no longer deferred.
                dataGridView_ClusterList.ResumeLayout();
                myIsUpdating = false;
            }
           
        }

        /// <summary>
        /// Shared handler that ClusterView_Load attaches to the CW, Phone and Digital check boxes.
        /// It also guards the call with its own try/catch.
        /// </summary>
        void checkBox_Filter_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                UpdateList();
            }
            catch (Exception Ex)
            {
                LogWriter.Write(Ex);
            }
        }
        
        private void checkBox_ModeOnBand_CheckedChanged(object sender, EventArgs e)
        {
            UpdateList();
        }

        private void comboBox_ContinentFilter_SelectedIndexChanged(object sender, EventArgs e)
        {
            UpdateList();
        }

        private void checkBox_LotwList_CheckedChanged(object sender, EventArgs e)
        {
            UpdateList();
        }

        /// <summary>
        /// Also wired by the designer as the TextChanged handler of both highlight text boxes, so
        /// every keystroke there rebuilds the grid.
        /// </summary>
        private void checkBox_FilterCW_CheckedChanged(object sender, EventArgs e)
        {
            UpdateList();
        }

        private void checkBox_FilterDigit_CheckedChanged(object sender, EventArgs e)
        {
            UpdateList();
        }

        private void checkBox_FilterPhone_CheckedChanged(object sender, EventArgs e)
        {
            UpdateList();
        }

        /// <summary>
        /// Copies the stored configuration into the controls and only then attaches most change
        /// handlers, so that restoring them does not refresh once per control. The mode check boxes
        /// and the radio buttons already carry designer-wired handlers, so setting them here can
        /// already call UpdateList.
        /// </summary>
        private void ClusterView_Load(object sender, EventArgs e)
        {
            try
            {
                // Each manual mode box is checked when its emission type is in the saved
                // ModeFilters list.
                checkBox_FilterCW.Checked = Storage.TheUserConfiguration.ModeFilters.Contains(BandPlanEmissionTypeEnum.CW);
                checkBox_PhoneFilter.Checked = Storage.TheUserConfiguration.ModeFilters.Contains(BandPlanEmissionTypeEnum.Phone);
                checkBox_DigitFilter.Checked = Storage.TheUserConfiguration.ModeFilters.Contains(BandPlanEmissionTypeEnum.Digital);


                // When the stored link-to-mode setting is on, the manual mode boxes start
                // disabled. checkBox_FilterByMode_CheckedChanged keeps this in step afterwards.
                checkBox_FilterCW.Enabled=!Storage.TheUserConfiguration.ClusterLinkToMode;
                checkBox_PhoneFilter.Enabled = !Storage.TheUserConfiguration.ClusterLinkToMode;
                checkBox_DigitFilter.Enabled = !Storage.TheUserConfiguration.ClusterLinkToMode;

              
                // The band combo starts disabled when the stored link-to-band setting is on.
                comboBox_Band.Enabled = !Storage.TheUserConfiguration.ClusterLinkToBand;
                                
                // Loads the stored regular-expression filters into the control whose rules
                // UpdateListThread later matches.
                regularExpressionControl_ClusterFilter.Init(Storage.RegExpFilters);
                // Checks the radio button matching the stored visualization, with country as the
                // fallback for any other value.
                switch (Storage.TheUserConfiguration.ClusterVisualizationBy)
                {
                    case ClusterVisualization.ByCountry:
                        radioButton_Country.Checked = true;
                        break;
                    case ClusterVisualization.ByEqsl:
                        radioButton_EQSL.Checked = true;
                        break;
                    case ClusterVisualization.ByLotw:
                        radioButton_LOTW.Checked = true;
                        break;
                    case ClusterVisualization.ByQSL:
                        radioButton_QSL.Checked = true;
                        break;
                    case ClusterVisualization.ByQslLotw:
                        radioButton_QSLLOTW.Checked = true;
                        break;
                    default:
                        radioButton_Country.Checked = true;
                        break;
                }
                checkBox_WorkedStations.Checked = Storage.TheUserConfiguration.ClusterRemoveWorkedCountries;
                // Keep-unworked can only be used together with removing worked countries; the
                // lambda attached below keeps this rule.
                checkBox_KeepUnworked.Enabled = checkBox_WorkedStations.Checked;
                checkBox_KeepUnworked.Checked = Storage.TheUserConfiguration.ClusterKeepUnworkedBands;
                checkBox_LotwList.Checked = Storage.TheUserConfiguration.ClusterLotwUsers;
                // On a DropDownList combo, setting Text selects the item with that text, if one
                // exists.
                comboBox_ContinentFilter.Text = Storage.TheUserConfiguration.ClusterSpotterContinent;
                // FindStringExact returns -1 when the stored band is not in the list, and that
                // leaves the combo with no selection.
                comboBox_Band.SelectedIndex = comboBox_Band.FindStringExact(Storage.TheUserConfiguration.ClusterBand);
                checkBox_FilterByMode.Checked = Storage.TheUserConfiguration.ClusterLinkToMode;
                checkBox_FilterBandByOperating.Checked = Storage.TheUserConfiguration.ClusterLinkToBand;
                checkBox_ModeOnBand.Checked = Storage.TheUserConfiguration.ClusterModeOnBand;
            }
            catch (Exception Ex)
            {
                LogWriter.Write(Ex);
            }

            try
            {
                // From here on, changes to these controls call UpdateList directly or through
                // their handlers.
                checkBox_FilterByMode.CheckedChanged += checkBox_FilterByMode_CheckedChanged;
                checkBox_FilterBandByOperating.CheckedChanged += checkBox_FilterBandByOperating_CheckedChanged;
                checkBox_ModeOnBand.CheckedChanged += checkBox_ModeOnBand_CheckedChanged;
                checkBox_FilterCW.CheckedChanged += checkBox_Filter_CheckedChanged;
                checkBox_DigitFilter.CheckedChanged += checkBox_Filter_CheckedChanged;
                checkBox_PhoneFilter.CheckedChanged += checkBox_Filter_CheckedChanged;
                // Unchecking worked countries also clears and disables keep-unworked. Clearing it
                // raises that box's own handler, which calls UpdateList before this lambda does.
                checkBox_WorkedStations.CheckedChanged += (Sender, Value) =>
                {
                    if (checkBox_WorkedStations.Checked)
                    {
                        checkBox_KeepUnworked.Enabled = true;
                    }
                    else
                    {
                        checkBox_KeepUnworked.Checked = false;
                        checkBox_KeepUnworked.Enabled = false;
                    }
                    UpdateList();
                };
                checkBox_KeepUnworked.CheckedChanged += (Sender, Value) =>
                {
                    UpdateList();
                };

                comboBox_ContinentFilter.SelectedIndexChanged += comboBox_ContinentFilter_SelectedIndexChanged;
                checkBox_LotwList.CheckedChanged += checkBox_LotwList_CheckedChanged;
                // Band selection refreshes the list. LoadBands and button_Setband_Click reach
                // UpdateList through this handler.
                comboBox_Band.SelectedIndexChanged += (Sender, Value) =>
                {
                    UpdateList();
                };
                // Changing log visualization goes through the handler that forces the columns to
                // be rebuilt.
                checkBox_LogVisualization.CheckedChanged += checkBox_LogVisualization_CheckedChanged;

                radioButton_QSLLOTW.CheckedChanged += radioButton_Country_CheckedChanged;
                radioButton_EQSL.CheckedChanged += radioButton_Country_CheckedChanged;
                radioButton_LOTW.CheckedChanged += radioButton_Country_CheckedChanged;
                radioButton_QSL.CheckedChanged += radioButton_Country_CheckedChanged;
                radioButton_Country.CheckedChanged += radioButton_Country_CheckedChanged;

                // Raised by the regular-expression control when its rules change, so that the note
                // colouring is redone.
                regularExpressionControl_ClusterFilter.CheckedUpdatedEvent += () =>
                {
                    UpdateList();
                };
            }
            catch (Exception Ex)
            {
                LogWriter.Write(Ex);
            }

        }

        /// <summary>
        /// Right-clicking a cell with a non-empty combined note shows it in a message box.
        /// Left-clicking a row with a DXCC value shows that country's statistics for the row's band
        /// in workedBands1, and other clicks clear it. Any exception, such as a null cell value, is
        /// ignored.
        /// </summary>
        private void dataGridView_ClusterList_CellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            try
            {
                Statistic Z;
                if ((e.RowIndex != -1) && (e.ColumnIndex != -1))
                {
                    if (e.Button == MouseButtons.Right)
                    {
                        // An empty note ends the handler here, so a right click never reaches the
                        // left-button branch.
                        if (!String.IsNullOrEmpty(dataGridView_ClusterList.Rows[e.RowIndex].Cells[cNotePlusTimeAgo].Value.ToString()))
                        {
                            MessageBox.Show(dataGridView_ClusterList.Rows[e.RowIndex].Cells[cNotePlusTimeAgo].Value.ToString(),Constants.spot_note, MessageBoxButtons.OK, MessageBoxIcon.Information);
                        }
                        else
                        {
                            return;
                        }
                        
                    }
                    if (e.Button == MouseButtons.Left)
                    {
                        if (!String.IsNullOrEmpty(dataGridView_ClusterList.Rows[e.RowIndex].Cells[cDxcc].Value.ToString()))
                        {
                            // The country is looked up through the hidden DXCC cell, and its
                            // statistics are shown for the row's band.
                            Z = Storage.TheStatistics.GetCountryByDxcc(dataGridView_ClusterList.Rows[e.RowIndex].Cells[cDxcc].Value.ToString());
                            workedBands1.ShowInformations(Z, dataGridView_ClusterList.Rows[e.RowIndex].Cells[cBand].Value.ToString(),false);
                        }
                        else
                        {
                            workedBands1.Clear();
                        }
                    }
                }
                else
                {
                    // Clicks on headers, where the row or column index is -1, clear the
                    // worked-bands display.
                    workedBands1.Clear();
                }
            }
            catch
            {
            }
            
        }

        /// <summary>
        /// Selects the combo entry that equals the current operating band. After ClusterView_Load
        /// this refreshes the grid through SelectedIndexChanged. A band missing from the list gives
        /// index -1 and clears the selection.
        /// </summary>
        private void button_Setband_Click(object sender, EventArgs e)
        {
            try
            {
                comboBox_Band.SelectedIndex = comboBox_Band.FindStringExact(Storage.ActualBand);
            }
            catch
            {

            }
        }

        /// <summary>
        /// Rebuilds comboBox_Band from Storage.TheUserConfiguration.SelectedClusterBand, keeping
        /// the previous selection when its text is still present. Once the Load handlers are
        /// attached, the changes raise SelectedIndexChanged and so UpdateList.
        /// </summary>
        public void LoadBands()
        {
            try
            {
                // The early return happens when CompareList reports the copy and the configured
                // list as matching, so an unchanged list costs no rebuild and no event.
                if (Functions.CompareList(mySelectClusterBand, Storage.TheUserConfiguration.SelectedClusterBand)) return;
                // The copy is updated before the combo is rebuilt. If the rebuild then throws, the
                // next call returns early and the fallback below stays in place.
                mySelectClusterBand.Clear();
                foreach (String Z in Storage.TheUserConfiguration.SelectedClusterBand) mySelectClusterBand.Add(Z);

                String Saved = String.Empty;
                // On the constructor's first call the combo is empty, so Saved stays empty and the
                // blank entry is selected.
                if (comboBox_Band.Items.Count > 0) Saved = comboBox_Band.Text;

                comboBox_Band.Items.Clear();
                // The blank first entry is index 0. Selecting it gives UpdateListThread an empty
                // band filter.
                comboBox_Band.Items.Add(String.Empty);
                foreach (String Z in Storage.TheUserConfiguration.SelectedClusterBand)
                {
                    comboBox_Band.Items.Add(Z);
                }
                try
                {
                    // For example, if "20M" was selected and is no longer configured,
                    // FindStringExact returns -1 and the line below falls back to the blank entry.
                    comboBox_Band.SelectedIndex = comboBox_Band.FindStringExact(Saved);
                    if (comboBox_Band.SelectedIndex<0) comboBox_Band.SelectedIndex = 0;
                }
                catch
                {
                    comboBox_Band.SelectedIndex = 0;
                }
            }
            catch (Exception Ex)
            {
                // Fallback state: only the blank entry, selected.
                comboBox_Band.Items.Clear();
                comboBox_Band.Items.Add(String.Empty);
                comboBox_Band.SelectedIndex = 0;
                LogWriter.Write(Ex);
                if (Storage.DebugMode)
                {
                    MessageBox.Show(Ex.Message, Constants.cls_SystemError, MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }

        }

        /// <summary>
        /// Linking to the operating mode disables the manual mode boxes, because UpdateListThread
        /// ignores them while linked.
        /// </summary>
        private void checkBox_FilterByMode_CheckedChanged(object sender, EventArgs e)
        {
            checkBox_PhoneFilter.Enabled = !checkBox_FilterByMode.Checked;
            checkBox_FilterCW.Enabled = !checkBox_FilterByMode.Checked;
            checkBox_DigitFilter.Enabled = !checkBox_FilterByMode.Checked;
            UpdateList();
        }

        /// <summary>
        /// Linking to the operating band disables the band combo, because UpdateListThread then
        /// ignores its text.
        /// </summary>
        private void checkBox_FilterBandByOperating_CheckedChanged(object sender, EventArgs e)
        {
            comboBox_Band.Enabled = !checkBox_FilterBandByOperating.Checked;
            UpdateList();
        }

        /// <summary>
        /// Handles clicks on the second status-strip label. It collapses or expands
        /// splitContainer1.Panel2, which holds the tab control with the filter pages, and sets the
        /// label text from Constants to match the new state.
        /// </summary>
        private void btn_BW_Click(object sender, EventArgs e)
        {
            splitContainer1.Panel2Collapsed = !splitContainer1.Panel2Collapsed;
            if (splitContainer1.Panel2Collapsed)
            {
                toolStripStatusLabel2.Text = Constants.cls_openWSJTX;
            }
            else
            {
                toolStripStatusLabel2.Text = Constants.cls_closeWSJTX;
            }
        }

        /// <summary>
        /// Column visibility for the log columns is fixed when the columns are built, so the flag
        /// is cleared to force UpdateListThread to rebuild every column with the new setting.
        /// </summary>
        private void checkBox_LogVisualization_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                myColumnsCreated = false;
                UpdateList();
            }
            catch
            {

            }
        }

        /// <summary>
        /// Stores the new width under the column's Name, the same key GetWidth reads when the
        /// columns are rebuilt. This also fires while the columns are being created.
        /// </summary>
        private void dataGridView_ClusterList_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            try
            {
                Storage.TheUserConfiguration.ClusterConfig.SetWidth(e.Column.Name, e.Column.Width);
            }
            catch
            {

            }
        }

        /// <summary>
        /// Shared by all five radio buttons. Both the button being cleared and the one being set
        /// raise it. It ignores the sender, checks the buttons in a fixed order and uses the first
        /// checked one, then refreshes the list.
        /// </summary>
        private void radioButton_Country_CheckedChanged(object sender, EventArgs e)
        {
            if (radioButton_Country.Checked==true)
            {
                myVisualization = ClusterVisualization.ByCountry;
                UpdateList();
                return;
            }
            if (radioButton_LOTW.Checked == true)
            {
                myVisualization = ClusterVisualization.ByLotw;
                UpdateList();
                return;
            }
            if (radioButton_EQSL.Checked == true)
            {
                myVisualization = ClusterVisualization.ByEqsl;
                UpdateList();
                return;
            }
            if (radioButton_QSL.Checked == true)
            {
                myVisualization = ClusterVisualization.ByQSL;
                UpdateList();
                return;
            }
            if (radioButton_QSLLOTW.Checked == true)
            {
                myVisualization = ClusterVisualization.ByQslLotw;
                UpdateList();
                return;
            }
        }

        /// <summary>
        /// Click handler for both last-configuration buttons, on the first and second tab pages.
        /// </summary>
        private void button_Reset_Click(object sender, EventArgs e)
        {
            LastConfiguration();
        }

        /// <summary>
        /// Writes the current filter and visualization controls into Storage.TheUserConfiguration.
        /// It does not refresh the grid, and it does not store the log-visualization check box.
        /// </summary>
        private void LastConfiguration()
        {
            Storage.TheUserConfiguration.ClusterLinkToBand = checkBox_FilterBandByOperating.Checked;
            Storage.TheUserConfiguration.ClusterLinkToMode = checkBox_FilterByMode.Checked;
            Storage.TheUserConfiguration.ClusterLotwUsers = checkBox_LotwList.Checked;
            Storage.TheUserConfiguration.ClusterRemoveWorkedCountries = checkBox_WorkedStations.Checked;
            Storage.TheUserConfiguration.ClusterKeepUnworkedBands = checkBox_KeepUnworked.Checked;
            Storage.TheUserConfiguration.ClusterBand = comboBox_Band.Text.Trim();
            Storage.TheUserConfiguration.ClusterSpotterContinent = comboBox_ContinentFilter.Text.Trim();
            Storage.TheUserConfiguration.ClusterRemoveWorkedCountries = checkBox_WorkedStations.Checked;
            Storage.TheUserConfiguration.ClusterKeepUnworkedBands = checkBox_KeepUnworked.Checked;
            Storage.TheUserConfiguration.ClusterModeOnBand = checkBox_ModeOnBand.Checked;
            // ModeFilters is rebuilt in the order CW, Digital, Phone. ClusterView_Load only tests
            // membership, so the order does not matter there.
            Storage.TheUserConfiguration.ModeFilters.Clear();
            if (checkBox_FilterCW.Checked) Storage.TheUserConfiguration.ModeFilters.Add(BandPlanEmissionTypeEnum.CW);
            if (checkBox_DigitFilter.Checked) Storage.TheUserConfiguration.ModeFilters.Add(BandPlanEmissionTypeEnum.Digital);
            if (checkBox_PhoneFilter.Checked) Storage.TheUserConfiguration.ModeFilters.Add(BandPlanEmissionTypeEnum.Phone);
            // Only one button in the group can be checked, so exactly one of these assignments
            // applies when any button is checked.
            if (radioButton_Country.Checked) Storage.TheUserConfiguration.ClusterVisualizationBy = ClusterVisualization.ByCountry;
            if (radioButton_QSL.Checked) Storage.TheUserConfiguration.ClusterVisualizationBy = ClusterVisualization.ByQSL;
            if (radioButton_EQSL.Checked) Storage.TheUserConfiguration.ClusterVisualizationBy = ClusterVisualization.ByEqsl;
            if (radioButton_LOTW.Checked) Storage.TheUserConfiguration.ClusterVisualizationBy = ClusterVisualization.ByLotw;
            if (radioButton_QSLLOTW.Checked) Storage.TheUserConfiguration.ClusterVisualizationBy = ClusterVisualization.ByQslLotw;
        }
    }

    
}
