/*
 * Shows SOTA award progress as a grid of summits against bands, filtered by selected countries, a
 * worked type and an optional date range. The start button, the list menu item and the Hide
 * Confirmed button all lead to ShowStatistics, which first recalculates statistics from the
 * current database and then picks one of five grid builders by award code. The builders share the
 * four Matrix counters with ComputeDetails and write them to three progress labels. Clicks on grid
 * cells open QSO list forms or a summit page, and those forms' menu and export events leave
 * through this control's public events.
 */
namespace AwardControl
{
    using DXCCControl;
    using LogOM.BE;
    using LogOM.BL;
    using LogOM.Common;
    using LogOM.Storage;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Drawing;
    using System.Text.RegularExpressions;
    using System.Windows.Forms;

    /// <summary>
    /// Data comes from the shared Storage objects and from DatabaseManagement.CurrentDatabase,
    /// which are read again on each recalculation, QSO list or export, so the grid reflects the
    /// database only as of the last redraw.
    /// </summary>
    public class SotaAwardControl : UserControl
    {
        private IContainer components;
        /// <summary>
        /// Starts as statistics over Storage.TheSotaDatabase and is replaced by each successful
        /// RecalculateSotaStatistics call. Every grid builder iterates this collection; a failed
        /// recalculation keeps the old value, and ShowStatistics then skips the redraw.
        /// </summary>
        private SotaStatistics statistics = new SotaStatistics(Storage.TheSotaDatabase);
        private Log CurrentLog = new Log();
        /// <summary>
        /// Starts as an empty Award, so ShowStatistics has a non-null award before any selection.
        /// ShowAwardDetails and cboAwards_SelectedIndexChanged replace it, and the click and list
        /// handlers read its AwardSearchParameters and Band.
        /// </summary>
        private Award TheAward = new Award();
        private Log ExportLog = new Log();
        /// <summary>
        /// Base text put in front of every statistics URL. GetStatisticsURL reads it while rows are
        /// built and stores the result in cell Tags, so a later SotaMapsUrl call changes only grids
        /// built after it.
        /// </summary>
        private string m_sMapUrl = string.Empty;
        private TabControl tabControlAwards;
        private TabPage tabPageAwards;
        private SplitContainer splitContainerC;
        private DataGridView dataGridViewMatrix;
        private GroupBox groupBoxLegend;
        private Label WaitingConfirmation;
        private Label Confirmed;
        private ComboBox cboAwards;
        private Label label2;
        private SplitContainer splitContainerB;
        private ToolStrip toolStrip;
        private Label labelWaitingQslLotw;
        private Label labelWaitingQsl;
        private Label labelAwardProgress;
        private Label labelWaitingLotw;
        private Label labelQslLotw;
        private Label labelQsl;
        private ToolStripDropDownButton toolStripButtonExport;
        private ToolStripButton toolStripButtonHideConfirmed;
        private ToolStripMenuItem toolStripMenuItemCSV;
        private ToolStripDropDownButton toolStripButtonPrint;
        private Label label3;
        private DXCCComboControl dxccComboControl;
        private ComboBox cboWorkedType;
        private Label label1;
        private DateTimePicker dateTimePickerFrom;
        private Button buttonStartDownload;
        private ToolStripMenuItem toolStripMenuItemListQsOs;
        private Label label4;
        private DateTimePicker dateTimePickerTo;
        private Label label5;
        private Label label6;
        private ToolStripButton importEnumator;
        /// <summary>
        /// Counters for the grid on screen: MatrixCount is summits in the selected countries,
        /// MatrixTotalConfirmed those worked in the view's sense, MatrixConfirmed and
        /// MatrixWaitingQsl the confirmed and waiting ones. Each builder resets them after its
        /// country check and its finally block writes them to the labels; for example 10 counted
        /// summits with 4 worked gives "4 / 10" on the progress label.
        /// </summary>
        private int MatrixCount;
        private int MatrixConfirmed;
        private int MatrixWaitingQsl;
        private int MatrixTotalConfirmed;

        /// <summary>
        /// A generated SOTA_&lt;band&gt; award is built for each band chosen in the user
        /// configuration, then the SOTA awards from the saved award list are appended. Any failure
        /// leaves only the entries added so far.
        /// </summary>
        public SotaAwardControl()
        {
            // InitializeComponent must run first so that cboAwards exists before the loop below
            // fills it.
            this.InitializeComponent();
            try
            {
                // Clearing first means the list holds only what this constructor adds: the
                // generated band awards come first, in configured band order, then the saved SOTA
                // awards.
                this.cboAwards.Items.Clear();
                foreach (string bandName in Storage.TheUserConfiguration.SelectedStatisticBand)
                {
                    Award item = new Award();
                    // Code and name are the same text; for example band "20m" gives "SOTA_20M". No
                    // case label in ShowStatistics matches such a code, so these awards reach the
                    // single-band view. Band keeps the configured spelling, which that view uses
                    // as column name and lookup key.
                    item.AwardCode = @"SOTA_" + bandName.ToUpper();
                    item.AwardName = @"SOTA_" + bandName.ToUpper();
                    item.AwardSponsor = AwardSponsorEnum.SOTA;
                    item.Band = bandName;
                    item.AwardSearchParameters = new QueryParameters();
                    // The generated awards filter on WORKED = TRUE for their band; the click
                    // handlers clone these parameters before adding summit conditions.
                    item.AwardSearchParameters.Add(new QueryParameter(@"WORKED", @"TRUE", StringLookup.cc(-553673936), item.Band));
                    this.cboAwards.Items.Add(item);
                }
                // Awards from the saved list are filtered by sponsor below, so awards of other
                // sponsors never appear in this combo box.
                FileManagement management = new FileManagement();
                Awards awards = management.LoadAwardList();
                foreach (Award award in awards)
                {
                    if (award.AwardSponsor == AwardSponsorEnum.SOTA)
                    {
                        this.cboAwards.Items.Add(award);
                    }
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Raised by ContextMenuClick, passing on the action text and QSO id unchanged from the
        /// list form that reported them.
        /// </summary>
        public event ContextMenuClickHandler ContextMenuClickEvent;

        /// <summary>
        /// Raised by ExportToADIF with the Log a list form hands over; this control writes no file
        /// itself.
        /// </summary>
        public event ExportToAdifHandler ExportToAdifEvent;

        /// <summary>
        /// Raised by ExportToCSV; both FormShowQsl and FormShowSOTAQsl feed it.
        /// </summary>
        public event ExportToCsvHandler ExportToCsvEvent;

        /// <summary>
        /// Raised by ExportToSOTAActivator. Only FormShowSOTAQsl, opened from a band cell or the
        /// list menu item, feeds it, so the summit-code list never raises it.
        /// </summary>
        public event ExportToSotaActivatorHandler ExportToSotaActivatorEvent;

        /// <summary>
        /// Raised by ExportToSOTAChaser, with the same sources as the activator event.
        /// </summary>
        public event ExportToSotaChaserHandler ExportToSotaChaserEvent;

        /// <summary>
        /// No separator is added between this base and the path GetStatisticsURL appends, and the
        /// value is not checked, so any trailing slash must be part of the given url.
        /// </summary>
        public void SotaMapsUrl(string url)
        {
            this.m_sMapUrl = url;
        }

        /// <summary>
        /// Statistics are recalculated from the database before each redraw, so date and
        /// worked-type changes apply only when this runs. The four named award codes pick a mode
        /// view, and any other code, such as the generated SOTA_&lt;band&gt; entries, falls through
        /// to the single-band view.
        /// </summary>
        private void ShowStatistics()
        {
            try
            {
                // TheAward is null only after ShowAwardDetails ran with nothing selected; then
                // nothing is recalculated and the grid stays as it was.
                if (this.TheAward == null)
                {
                    return;
                }
                // Recalculation must come first because every builder reads this.statistics; if it
                // throws, the catch below logs it and no builder runs, so the grid keeps its
                // previous content.
                this.RecalculateSotaStatistics();
                // This comparison is case-sensitive, so loaded awards must match these codes
                // exactly to reach the mode views.
                switch (this.TheAward.AwardCode)
                {
                    // The four mode views differ only in the award code they pass on and in which
                    // worked status they read: Mixed for Winter, Phone, CW or Digital for the
                    // others.
                    case "Sota_Winter_Award":
                        this.ShowAwardDetailsWinter();
                        break;

                    case "Sota_Mountain_Goat_Award":
                        this.ShowAwardDetailsPhone();
                        break;

                    case "Sota_Hiking_Award":
                        this.ShowAwardDetailsCw();
                        break;

                    case "Sota_Leader_Award":
                        this.ShowAwardDetailsDigital();
                        break;

                    default:
                        // Generated SOTA_<band> awards and any saved award with another code land
                        // here and show only the one column named by TheAward.Band.
                        this.ShowAwardDetailsBand();
                        break;
                }
            }
            catch (Exception exception)
            {
                // Each builder catches its own exceptions, so what reaches this catch comes mostly
                // from RecalculateSotaStatistics.
                LogWriter.Write(exception);
            }
        }

        /// <summary>
        /// The type check keeps subclasses of Award and other items out; a null TheAward never
        /// reaches ShowStatistics from here.
        /// </summary>
        private void cboAwards_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // The Hide Confirmed button also calls this handler, so toggling it rebuilds the
                // grid for the current award.
                if ((this.cboAwards.SelectedItem != null) && (this.cboAwards.SelectedItem.GetType() == typeof(Award)))
                {
                    // The cast cannot fail after the exact-type check above.
                    this.TheAward = (Award) this.cboAwards.SelectedItem;
                    this.ShowStatistics();
                }
            }
            catch (Exception exception)
            {
                LogWriter.Write(exception);
            }
        }

        /// <summary>
        /// A left click does one of three things: on the SummitCode column it lists every QSO for
        /// the summit in FormShowQsl, on a band cell with a Band Tag it lists that summit's QSOs on
        /// that band in FormShowSOTAQsl, and on the Statistics column it opens the stored URL.
        /// </summary>
        private void dataGridViewMatrix_CellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            try
            {
                // GetValues returns the selected DXCC numbers as strings; they become an IN
                // condition on DXCC in both list queries.
                List<string> values = this.dxccComboControl.GetValues();
                // With no country selected, clicks do nothing, matching the empty grid the views
                // leave in that state.
                if (values.Count != 0)
                {
                    // Row or column index -1 means a header was clicked, which has no cell to
                    // read; right and middle clicks are ignored.
                    if (((e.RowIndex != -1) && (e.ColumnIndex != -1)) && (e.Button == MouseButtons.Left))
                    {
                        DataGridViewCell cell = ((DataGridView) sender).Rows[e.RowIndex].Cells[e.ColumnIndex];
                        // Clicking a summit code lists every contact for that summit across bands,
                        // using the current award's search parameters.
                        if (((DataGridView) sender).Columns[e.ColumnIndex].Name == "SummitCode")
                        {
                            // The summit and DXCC conditions are added to the object Clone returns
                            // rather than to TheAward.AwardSearchParameters itself.
                            QueryParameters queryParameters = this.TheAward.AwardSearchParameters.Clone();
                            // This placeholder is replaced in whichever of the two branches below
                            // runs.
                            QueryParameter summitParameter = new QueryParameter();
                            // For QSO and SWL the summit is matched on the SOTA_OK column and for
                            // other types on SOTA_CODE; both searches use the parameter name
                            // TEMP_VALUE.
                            if ((this.cboWorkedType.Text == "QSO") || (this.cboWorkedType.Text == "SWL"))
                            {
                                // In the SummitCode column the clicked cell's own value is the
                                // summit code; a null Value would throw here and the outer catch
                                // logs it.
                                summitParameter = new QueryParameter
                                {
                                    ParamName = @"TEMP_VALUE",
                                    ParamOperator = StringLookup.cc(-553673936),
                                    ParamValue = cell.Value.ToString(),
                                    TableColumn = @"SOTA_OK"
                                };
                                queryParameters.Add(summitParameter);
                            }
                            else
                            {
                                // Other worked types match the summit on SOTA_CODE; the value is
                                // the same summit code.
                                summitParameter = new QueryParameter
                                {
                                    ParamName = @"TEMP_VALUE",
                                    ParamOperator = StringLookup.cc(-553673936),
                                    ParamValue = cell.Value.ToString(),
                                    TableColumn = @"SOTA_CODE"
                                };
                                queryParameters.Add(summitParameter);
                            }
                            // The selected countries are added as an IN condition on the DXCC
                            // column.
                            queryParameters.Add(new QueryParameter(Functions.ListToInQuery(values, "DXCC")));
                            // The form is shown modally, and its three events are routed to this
                            // control's forwarders before ShowDialog; the finally block disposes
                            // it even when ShowDialog throws.
                            FormShowQsl formShowQsl = new FormShowQsl(queryParameters);
                            try
                            {
                                formShowQsl.ContextMenuClickEvent += new FormShowQsl.ContextMenuClickHandler(this.ContextMenuClick);
                                formShowQsl.ExportToAdifEvent += new FormShowQsl.ExportToAdifHandler(this.ExportToADIF);
                                formShowQsl.ExportToCSVEvent += new FormShowQsl.ExportToCSVHandler(this.ExportToCSV);
                                formShowQsl.ShowDialog();
                            }
                            finally
                            {
                                formShowQsl.Dispose();
                            }
                        }
                        // Only band cells that hold a status carry a Band in their Tag, so
                        // clicking an empty band cell opens nothing.
                        if ((cell.Tag != null) && (cell.Tag.GetType() == typeof(Band)))
                        {
                            // The band branch repeats the summit condition but reads the code from
                            // the row's SummitCode cell, since the clicked cell holds only status
                            // text.
                            QueryParameters queryParameters = this.TheAward.AwardSearchParameters.Clone();
                            QueryParameter summitParameter = new QueryParameter();
                            if ((this.cboWorkedType.Text == "QSO") || (this.cboWorkedType.Text == "SWL"))
                            {
                                summitParameter = new QueryParameter
                                {
                                    ParamName = "TEMP_VALUE",
                                    ParamOperator = StringLookup.cc(-553673936),
                                    ParamValue = ((DataGridView) sender).Rows[e.RowIndex].Cells["SummitCode"].Value.ToString(),
                                    TableColumn = "SOTA_OK"
                                };
                                queryParameters.Add(summitParameter);
                            }
                            else
                            {
                                summitParameter = new QueryParameter
                                {
                                    ParamName = "TEMP_VALUE",
                                    ParamOperator = StringLookup.cc(-553673936),
                                    ParamValue = ((DataGridView) sender).Rows[e.RowIndex].Cells["SummitCode"].Value.ToString(),
                                    TableColumn = "SOTA_CODE"
                                };
                                queryParameters.Add(summitParameter);
                            }
                            // The band cell adds a condition on BANDDX so the list shows only
                            // contacts on that band.
                            QueryParameter bandParameter = new QueryParameter
                            {
                                ParamName = "BAND04",
                                ParamOperator = StringLookup.cc(-553673936),
                                ParamValue = ((Band) cell.Tag).BandName,
                                TableColumn = "BANDDX"
                            };
                            // The band name comes from the Band object in the Tag, which
                            // ComputeDetails' caller stored there when the cell was filled.
                            queryParameters.Add(bandParameter);
                            queryParameters.Add(new QueryParameter(Functions.ListToInQuery(values, "DXCC")));
                            // FormShowSOTAQsl also offers the SOTA activator and chaser exports,
                            // so all five of its events are wired below.
                            FormShowSOTAQsl formShowSotaQsl = new FormShowSOTAQsl(queryParameters);
                            try
                            {
                                formShowSotaQsl.ContextMenuClickEvent += new FormShowSOTAQsl.ContextMenuClickHandler(this.ContextMenuClick);
                                formShowSotaQsl.ExportToAdifEvent += new FormShowSOTAQsl.ExportToAdifHandler(this.ExportToADIF);
                                formShowSotaQsl.ExportToCSVEvent += new FormShowSOTAQsl.ExportToCSVHandler(this.ExportToCSV);
                                formShowSotaQsl.ExportToSotaActivatorEvent += new FormShowSOTAQsl.ExportToSotaActivatorHandler(this.ExportToSOTAActivator);
                                formShowSotaQsl.ExportToSotaChaserEvent += new FormShowSOTAQsl.ExportToSotaChaserHandler(this.ExportToSOTAChaser);
                                formShowSotaQsl.ShowDialog();
                            }
                            finally
                            {
                                formShowSotaQsl.Dispose();
                            }
                        }
                        // This check is independent of the two above; a Statistics cell's Tag is a
                        // string, never a Band, so only this branch acts on it.
                        if (((DataGridView) sender).Columns[e.ColumnIndex].Name == "Statistics")
                        {
                            try
                            {
                                // Cells with no URL Tag throw a NullReferenceException here; the
                                // inner catch logs it so the outer handler is not reached.
                                if (cell.Tag.GetType() == typeof(string))
                                {
                                    // An empty URL string, which GetStatisticsURL returns for
                                    // codes it cannot match, makes Process.Start throw, and the
                                    // inner catch logs that.
                                    Process.Start(cell.Tag.ToString());
                                }
                            }
                            catch (Exception exception)
                            {
                                LogWriter.Write(exception);
                            }
                        }
                    }
                }
            }
            catch (Exception exception2)
            {
                // Anything else, such as a null cell Value on ToString, is logged here and the
                // click does nothing more.
                LogWriter.Write(exception2);
            }
        }

        /// <summary>
        /// Each checked date picker adds its bound, and an unchecked picker passes null, which
        /// leaves that side of the range open. The worked type text must parse as a SotaStatEnum
        /// name, or Enum.Parse throws to the caller.
        /// </summary>
        private void RecalculateSotaStatistics()
        {
            try
            {
                // Four branches cover the two checkboxes; for example From checked and To
                // unchecked passes the From value and null, giving a range open at its end.
                if (this.dateTimePickerFrom.Checked)
                {
                    if (this.dateTimePickerTo.Checked)
                    {
                        // Enum.Parse without an ignoreCase argument is case-sensitive, so the
                        // worked type text must match a SotaStatEnum member name exactly in every
                        // branch.
                        this.statistics = DatabaseManagement.CurrentDatabase.RecalculateSotaStatistics((SotaStatEnum)Enum.Parse(typeof(SotaStatEnum), this.cboWorkedType.Text), new DateTime?(this.dateTimePickerFrom.Value), new DateTime?(this.dateTimePickerTo.Value));
                    }
                    else
                    {
                        // From only: null as the third argument leaves the upper side of the range
                        // open.
                        this.statistics = DatabaseManagement.CurrentDatabase.RecalculateSotaStatistics((SotaStatEnum)Enum.Parse(typeof(SotaStatEnum), this.cboWorkedType.Text), new DateTime?(this.dateTimePickerFrom.Value), null);
                    }
                }
                else
                {
                    if (this.dateTimePickerTo.Checked)
                    {
                        // To only: null as the second argument leaves the lower side open.
                        this.statistics = DatabaseManagement.CurrentDatabase.RecalculateSotaStatistics((SotaStatEnum)Enum.Parse(typeof(SotaStatEnum), this.cboWorkedType.Text), null, new DateTime?(this.dateTimePickerTo.Value));
                    }
                    else
                    {
                        // Neither picker checked: both bounds are null, so no date limits apply.
                        this.statistics = DatabaseManagement.CurrentDatabase.RecalculateSotaStatistics((SotaStatEnum)Enum.Parse(typeof(SotaStatEnum), this.cboWorkedType.Text), null, null);
                    }
                }
            }
            catch (Exception)
            {
                // This rethrow passes the error to ShowStatistics, which logs it, and leaves the
                // previous statistics in place.
                throw;
            }
        }

        /// <summary>
        /// These forwarders raise the control's public events only when a handler is attached, so
        /// the export forms work even if the host has not subscribed.
        /// </summary>
        private void ExportToADIF(Log tempLog)
        {
            try
            {
                if (this.ExportToAdifEvent != null)
                {
                    this.ExportToAdifEvent(tempLog);
                }
            }
            catch (Exception exception)
            {
                LogWriter.Write(exception);
            }
        }

        /// <summary>
        /// Same pattern as ExportToADIF: raised only with a subscriber, and an exception from the
        /// host's handler is logged here instead of reaching the list form.
        /// </summary>
        private void ExportToCSV(Log tempLog)
        {
            try
            {
                if (this.ExportToCsvEvent != null)
                {
                    this.ExportToCsvEvent(tempLog);
                }
            }
            catch (Exception exception)
            {
                LogWriter.Write(exception);
            }
        }

        /// <summary>
        /// Passes action and qsoId through unchanged; an exception from the host's handler is
        /// logged, not returned to the calling form.
        /// </summary>
        private void ContextMenuClick(string action, string qsoId)
        {
            try
            {
                if (this.ContextMenuClickEvent != null)
                {
                    this.ContextMenuClickEvent(action, qsoId);
                }
            }
            catch (Exception exception)
            {
                LogWriter.Write(exception);
            }
        }

        /// <summary>
        /// Chaser export forwarder with the same null check and logging as the others.
        /// </summary>
        private void ExportToSOTAChaser(Log tempLog)
        {
            try
            {
                if (this.ExportToSotaChaserEvent != null)
                {
                    this.ExportToSotaChaserEvent(tempLog);
                }
            }
            catch (Exception exception)
            {
                LogWriter.Write(exception);
            }
        }

        /// <summary>
        /// Activator export forwarder with the same null check and logging as the others.
        /// </summary>
        private void ExportToSOTAActivator(Log tempLog)
        {
            try
            {
                if (this.ExportToSotaActivatorEvent != null)
                {
                    this.ExportToSotaActivatorEvent(tempLog);
                }
            }
            catch (Exception exception)
            {
                LogWriter.Write(exception);
            }
        }

        /// <summary>
        /// TheAward is taken straight from the combo box, and a null selection makes ShowStatistics
        /// return at its null check. Focus moves to the grid whether or not the redraw succeeds.
        /// </summary>
        private void ShowAwardDetails()
        {
            try
            {
                // Unlike cboAwards_SelectedIndexChanged there is no exact-type check, so an item
                // whose type derives from Award is used here though the selection handler ignores
                // it.
                this.TheAward = (Award) this.cboAwards.SelectedItem;
                this.ShowStatistics();
                this.dataGridViewMatrix.Focus();
            }
            finally
            {
                this.dataGridViewMatrix.Focus();
            }
        }

        /// <summary>
        /// Opens the import form modally; the grid is not rebuilt here and changes only at the next
        /// ShowStatistics run.
        /// </summary>
        private void importEnumator_Click(object sender, EventArgs e)
        {
            try
            {
                FormSotaImport import = new FormSotaImport();
                import.ShowDialog();
            }
            catch (Exception exception)
            {
                LogWriter.Write(exception);
            }
        }

        /// <summary>
        /// components is released only when disposing is true; the base UserControl then releases
        /// its child controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the layout and wires the handlers: the start button calls ShowAwardDetails, the
        /// list menu item calls ShowStatistics, Hide Confirmed calls
        /// cboAwards_SelectedIndexChanged, the CSV item opens the filtered QSO list, the import
        /// button opens the import form, and grid mouse-downs go to the click handler. Hide
        /// Confirmed starts checked, so first grids show only worked summits. Load collects each
        /// distinct DXCC number from all summits into the country list, selects the first worked
        /// type and leaves both date pickers unchecked.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(SotaAwardControl));
            DataGridViewCellStyle style = new DataGridViewCellStyle();
            this.splitContainerC = new SplitContainer();
            this.label6 = new Label();
            this.label4 = new Label();
            this.dateTimePickerTo = new DateTimePicker();
            this.buttonStartDownload = new Button();
            this.label2 = new Label();
            this.dateTimePickerFrom = new DateTimePicker();
            this.cboWorkedType = new ComboBox();
            this.dxccComboControl = new DXCCComboControl();
            this.label1 = new Label();
            this.labelWaitingQslLotw = new Label();
            this.labelWaitingQsl = new Label();
            this.labelAwardProgress = new Label();
            this.labelWaitingLotw = new Label();
            this.labelQslLotw = new Label();
            this.labelQsl = new Label();
            this.label3 = new Label();
            this.cboAwards = new ComboBox();
            this.groupBoxLegend = new GroupBox();
            this.label5 = new Label();
            this.WaitingConfirmation = new Label();
            this.Confirmed = new Label();
            this.dataGridViewMatrix = new DataGridView();
            this.splitContainerB = new SplitContainer();
            this.tabControlAwards = new TabControl();
            this.tabPageAwards = new TabPage();
            this.toolStrip = new ToolStrip();
            this.toolStripButtonPrint = new ToolStripDropDownButton();
            this.toolStripMenuItemListQsOs = new ToolStripMenuItem();
            this.toolStripButtonHideConfirmed = new ToolStripButton();
            this.toolStripButtonExport = new ToolStripDropDownButton();
            this.toolStripMenuItemCSV = new ToolStripMenuItem();
            this.importEnumator = new ToolStripButton();
            ((ISupportInitialize)this.splitContainerC).BeginInit();
            this.splitContainerC.Panel1.SuspendLayout();
            this.splitContainerC.Panel2.SuspendLayout();
            this.splitContainerC.SuspendLayout();
            this.groupBoxLegend.SuspendLayout();
            ((ISupportInitialize)this.dataGridViewMatrix).BeginInit();
            ((ISupportInitialize)this.splitContainerB).BeginInit();
            this.splitContainerB.Panel1.SuspendLayout();
            this.splitContainerB.Panel2.SuspendLayout();
            this.splitContainerB.SuspendLayout();
            this.tabControlAwards.SuspendLayout();
            this.tabPageAwards.SuspendLayout();
            this.toolStrip.SuspendLayout();
            base.SuspendLayout();
            resources.ApplyResources(this.splitContainerC, "splitContainerC");
            this.splitContainerC.FixedPanel = FixedPanel.Panel1;
            this.splitContainerC.MinimumSize = new Size(0x2bf, 370);
            this.splitContainerC.Name = "splitContainerC";
            this.splitContainerC.Panel1.Controls.Add(this.label6);
            this.splitContainerC.Panel1.Controls.Add(this.label4);
            this.splitContainerC.Panel1.Controls.Add(this.dateTimePickerTo);
            this.splitContainerC.Panel1.Controls.Add(this.buttonStartDownload);
            this.splitContainerC.Panel1.Controls.Add(this.label2);
            this.splitContainerC.Panel1.Controls.Add(this.dateTimePickerFrom);
            this.splitContainerC.Panel1.Controls.Add(this.cboWorkedType);
            this.splitContainerC.Panel1.Controls.Add(this.dxccComboControl);
            this.splitContainerC.Panel1.Controls.Add(this.label1);
            this.splitContainerC.Panel1.Controls.Add(this.labelWaitingQslLotw);
            this.splitContainerC.Panel1.Controls.Add(this.labelWaitingQsl);
            this.splitContainerC.Panel1.Controls.Add(this.labelAwardProgress);
            this.splitContainerC.Panel1.Controls.Add(this.labelWaitingLotw);
            this.splitContainerC.Panel1.Controls.Add(this.labelQslLotw);
            this.splitContainerC.Panel1.Controls.Add(this.labelQsl);
            this.splitContainerC.Panel1.Controls.Add(this.label3);
            this.splitContainerC.Panel1.Controls.Add(this.cboAwards);
            this.splitContainerC.Panel1.Controls.Add(this.groupBoxLegend);
            this.splitContainerC.Panel2.Controls.Add(this.dataGridViewMatrix);
            resources.ApplyResources(this.label6, "label6");
            this.label6.Name = "label6";
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            this.dateTimePickerTo.Checked = false;
            this.dateTimePickerTo.Format = DateTimePickerFormat.Short;
            resources.ApplyResources(this.dateTimePickerTo, "dateTimePickerTo");
            this.dateTimePickerTo.Name = "dateTimePickerTo";
            this.dateTimePickerTo.ShowCheckBox = true;
            resources.ApplyResources(this.buttonStartDownload, "buttonStartDownload");
            this.buttonStartDownload.Name = "buttonStartDownload";
            this.buttonStartDownload.UseVisualStyleBackColor = true;
            this.buttonStartDownload.Click += delegate (object sender, EventArgs e)
            {
                try
                {
                    this.ShowAwardDetails();
                }
                catch (Exception exception)
                {
                    LogWriter.Write(exception);
                }
            };
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            this.dateTimePickerFrom.Checked = false;
            this.dateTimePickerFrom.Format = DateTimePickerFormat.Short;
            resources.ApplyResources(this.dateTimePickerFrom, "dateTimePickerFrom");
            this.dateTimePickerFrom.Name = "dateTimePickerFrom";
            this.dateTimePickerFrom.ShowCheckBox = true;
            this.cboWorkedType.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboWorkedType.FormattingEnabled = true;
            this.cboWorkedType.Items.AddRange(new object[] { resources.GetString("cboWorkedType.Items"), resources.GetString("cboWorkedType.Items1"), resources.GetString("cboWorkedType.Items2") });
            resources.ApplyResources(this.cboWorkedType, "cboWorkedType");
            this.cboWorkedType.Name = "cboWorkedType";
            this.dxccComboControl.ActiveOnly = true;
            resources.ApplyResources(this.dxccComboControl, "dxccComboControl");
            this.dxccComboControl.Name = "dxccComboControl";
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            resources.ApplyResources(this.labelWaitingQslLotw, "labelWaitingQslLotw");
            this.labelWaitingQslLotw.Name = "labelWaitingQslLotw";
            resources.ApplyResources(this.labelWaitingQsl, "labelWaitingQsl");
            this.labelWaitingQsl.Name = "labelWaitingQsl";
            resources.ApplyResources(this.labelAwardProgress, "labelAwardProgress");
            this.labelAwardProgress.Name = "labelAwardProgress";
            resources.ApplyResources(this.labelWaitingLotw, "labelWaitingLotw");
            this.labelWaitingLotw.Name = "labelWaitingLotw";
            resources.ApplyResources(this.labelQslLotw, "labelQslLotw");
            this.labelQslLotw.Name = "labelQslLotw";
            resources.ApplyResources(this.labelQsl, "labelQsl");
            this.labelQsl.Name = "labelQsl";
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            this.cboAwards.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboAwards.FormattingEnabled = true;
            resources.ApplyResources(this.cboAwards, "cboAwards");
            this.cboAwards.Name = "cboAwards";
            resources.ApplyResources(this.groupBoxLegend, "groupBoxLegend");
            this.groupBoxLegend.Controls.Add(this.label5);
            this.groupBoxLegend.Controls.Add(this.WaitingConfirmation);
            this.groupBoxLegend.Controls.Add(this.Confirmed);
            this.groupBoxLegend.FlatStyle = FlatStyle.Popup;
            this.groupBoxLegend.Name = "groupBoxLegend";
            this.groupBoxLegend.TabStop = false;
            this.label5.BackColor = Color.YellowGreen;
            this.label5.BorderStyle = BorderStyle.FixedSingle;
            resources.ApplyResources(this.label5, "label5");
            this.label5.ForeColor = Color.Black;
            this.label5.Name = "label5";
            this.WaitingConfirmation.BackColor = Color.Gray;
            this.WaitingConfirmation.BorderStyle = BorderStyle.FixedSingle;
            resources.ApplyResources(this.WaitingConfirmation, "WaitingConfirmation");
            this.WaitingConfirmation.ForeColor = Color.White;
            this.WaitingConfirmation.Name = "WaitingConfirmation";
            this.Confirmed.BackColor = Color.Violet;
            this.Confirmed.BorderStyle = BorderStyle.FixedSingle;
            resources.ApplyResources(this.Confirmed, "Confirmed");
            this.Confirmed.ForeColor = Color.Black;
            this.Confirmed.Name = "Confirmed";
            this.dataGridViewMatrix.AllowUserToAddRows = false;
            this.dataGridViewMatrix.AllowUserToDeleteRows = false;
            style.BackColor = Color.FromArgb(0xe0, 0xe0, 0xe0);
            this.dataGridViewMatrix.AlternatingRowsDefaultCellStyle = style;
            this.dataGridViewMatrix.BackgroundColor = SystemColors.Window;
            this.dataGridViewMatrix.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            resources.ApplyResources(this.dataGridViewMatrix, "dataGridViewMatrix");
            this.dataGridViewMatrix.MultiSelect = false;
            this.dataGridViewMatrix.Name = "dataGridViewMatrix";
            this.dataGridViewMatrix.ReadOnly = true;
            this.dataGridViewMatrix.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.None;
            this.dataGridViewMatrix.SelectionMode = DataGridViewSelectionMode.CellSelect;
            this.dataGridViewMatrix.CellMouseDown += new DataGridViewCellMouseEventHandler(this.dataGridViewMatrix_CellMouseDown);
            resources.ApplyResources(this.splitContainerB, "splitContainerB");
            this.splitContainerB.FixedPanel = FixedPanel.Panel2;
            this.splitContainerB.Name = "splitContainerB";
            this.splitContainerB.Panel1.Controls.Add(this.tabControlAwards);
            this.splitContainerB.Panel2.Controls.Add(this.toolStrip);
            this.tabControlAwards.Controls.Add(this.tabPageAwards);
            resources.ApplyResources(this.tabControlAwards, "tabControlAwards");
            this.tabControlAwards.Name = "tabControlAwards";
            this.tabControlAwards.SelectedIndex = 0;
            this.tabPageAwards.Controls.Add(this.splitContainerC);
            resources.ApplyResources(this.tabPageAwards, "tabPageAwards");
            this.tabPageAwards.Name = "tabPageAwards";
            this.tabPageAwards.UseVisualStyleBackColor = true;
            this.toolStrip.Items.AddRange(new ToolStripItem[] { this.toolStripButtonPrint, this.toolStripButtonHideConfirmed, this.toolStripButtonExport, this.importEnumator });
            resources.ApplyResources(this.toolStrip, "toolStrip");
            this.toolStrip.Name = "toolStrip";
            this.toolStripButtonPrint.DisplayStyle = ToolStripItemDisplayStyle.Text;
            this.toolStripButtonPrint.DropDownItems.AddRange(new ToolStripItem[] { this.toolStripMenuItemListQsOs });
            resources.ApplyResources(this.toolStripButtonPrint, "toolStripButtonPrint");
            this.toolStripButtonPrint.Name = "toolStripButtonPrint";
            this.toolStripMenuItemListQsOs.Name = "toolStripMenuItemListQsOs";
            resources.ApplyResources(this.toolStripMenuItemListQsOs, "toolStripMenuItemListQsOs");
            this.toolStripMenuItemListQsOs.Click += delegate (object sender, EventArgs e)
            {
                try
                {
                    this.ShowStatistics();
                }
                catch (Exception exception)
                {
                    LogWriter.Write(exception);
                }
            };
            this.toolStripButtonHideConfirmed.Checked = true;
            this.toolStripButtonHideConfirmed.CheckOnClick = true;
            this.toolStripButtonHideConfirmed.CheckState = CheckState.Checked;
            this.toolStripButtonHideConfirmed.DisplayStyle = ToolStripItemDisplayStyle.Text;
            resources.ApplyResources(this.toolStripButtonHideConfirmed, "toolStripButtonHideConfirmed");
            this.toolStripButtonHideConfirmed.Name = "toolStripButtonHideConfirmed";
            this.toolStripButtonHideConfirmed.Click += new EventHandler(this.cboAwards_SelectedIndexChanged);
            this.toolStripButtonExport.DisplayStyle = ToolStripItemDisplayStyle.Text;
            this.toolStripButtonExport.DropDownItems.AddRange(new ToolStripItem[] { this.toolStripMenuItemCSV });
            resources.ApplyResources(this.toolStripButtonExport, "toolStripButtonExport");
            this.toolStripButtonExport.Name = "toolStripButtonExport";
            this.toolStripMenuItemCSV.Name = "toolStripMenuItemCSV";
            resources.ApplyResources(this.toolStripMenuItemCSV, "toolStripMenuItemCSV");
            this.toolStripMenuItemCSV.Click += new EventHandler(this.toolStripMenuItemCSV_Click);
            this.importEnumator.DisplayStyle = ToolStripItemDisplayStyle.Text;
            resources.ApplyResources(this.importEnumator, "importEnumator");
            this.importEnumator.Name = "importEnumator";
            this.importEnumator.Click += new EventHandler(this.importEnumator_Click);
            resources.ApplyResources(this, "$this");
            base.AutoScaleMode = AutoScaleMode.Inherit;
            base.Controls.Add(this.splitContainerB);
            base.Name = "SotaAwardControl";
            base.Load += delegate (object sender, EventArgs e)
            {
                try
                {
                    List<int> dxccList = new List<int>();
                    foreach (Summit summit in Storage.TheSotaDatabase)
                    {
                        foreach (int dxcc in summit.Dxcc)
                        {
                            if (!dxccList.Contains(dxcc))
                            {
                                dxccList.Add(dxcc);
                            }
                        }
                    }
                    this.dxccComboControl.CountriesList = Storage.TheCountries.GetFromDxccList(dxccList);
                    this.cboWorkedType.SelectedIndex = 0;
                    this.dateTimePickerFrom.Value = DateTime.Now;
                    this.dateTimePickerFrom.Checked = false;
                    this.dateTimePickerTo.Value = DateTime.Now;
                    this.dateTimePickerTo.Checked = false;
                }
                catch (Exception exception)
                {
                    LogWriter.Write(exception);
                }
            };
            this.splitContainerC.Panel1.ResumeLayout(false);
            this.splitContainerC.Panel1.PerformLayout();
            this.splitContainerC.Panel2.ResumeLayout(false);
            ((ISupportInitialize)this.splitContainerC).EndInit();
            this.splitContainerC.ResumeLayout(false);
            this.groupBoxLegend.ResumeLayout(false);
            ((ISupportInitialize)this.dataGridViewMatrix).EndInit();
            this.splitContainerB.Panel1.ResumeLayout(false);
            this.splitContainerB.Panel2.ResumeLayout(false);
            this.splitContainerB.Panel2.PerformLayout();
            ((ISupportInitialize)this.splitContainerB).EndInit();
            this.splitContainerB.ResumeLayout(false);
            this.tabControlAwards.ResumeLayout(false);
            this.tabPageAwards.ResumeLayout(false);
            this.toolStrip.ResumeLayout(false);
            this.toolStrip.PerformLayout();
            base.ResumeLayout(false);
        }

        /// <summary>
        /// Mixed-mode view over all configured bands: five fixed columns plus one per band, one row
        /// per summit in a selected country, and band cells coloured by ComputeDetails with false,
        /// so counting happens once per summit here.
        /// </summary>
        private void ShowAwardDetailsWinter()
        {
            try
            {
                List<string> values = this.dxccComboControl.GetValues();
                // When no country is selected the method returns before resetting the totals or
                // clearing the grid, yet the finally block still rewrites the labels, which then
                // show the totals from the previous run.
                if (values.Count == 0)
                {
                    return;
                }
                this.MatrixCount = 0;
                this.MatrixConfirmed = 0;
                this.MatrixWaitingQsl = 0;
                this.MatrixTotalConfirmed = 0;
                // The band list is copied once so the column loop and every row's band loop use
                // the same bands in the same order.
                List<string> bands = new List<string>();
                foreach (string bandName in Storage.TheUserConfiguration.SelectedStatisticBand)
                {
                    bands.Add(bandName);
                }
                // Layout is suspended while columns and rows are rebuilt; the finally block
                // resumes it however the method ends.
                this.dataGridViewMatrix.SuspendLayout();
                // Rows are cleared before columns, and columns are rebuilt on every run because
                // the views use different band columns.
                this.dataGridViewMatrix.Rows.Clear();
                this.dataGridViewMatrix.Columns.Clear();
                // These column names are also the keys for the cell writes below and for the click
                // handler's SummitCode and Statistics checks, so renaming one here breaks those
                // lookups.
                this.dataGridViewMatrix.Columns.Add("Association", "Association");
                this.dataGridViewMatrix.Columns.Add("Region", "Region");
                this.dataGridViewMatrix.Columns.Add("Dxcc", "Dxcc");
                this.dataGridViewMatrix.Columns.Add("SummitCode", "Summit Code");
                this.dataGridViewMatrix.Columns.Add("Statistics", "Statistics");
                foreach (string bandName in bands)
                {
                    // Each band column's name is the configured band text, and the row loop writes
                    // cells by that same name.
                    this.dataGridViewMatrix.Columns.Add(bandName, bandName);
                    // 0x23 is 35 pixels, enough room for a narrow band column.
                    this.dataGridViewMatrix.Columns[bandName].Width = 0x23;
                    this.dataGridViewMatrix.Columns[bandName].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                }
                this.dataGridViewMatrix.AutoResizeRows();
                List<string> awardCodes = new List<string>();
                awardCodes.Add("Sota_Winter_Award");
                // Rows are added in the order of the statistics collection.
                foreach (SotaStatistic statistic in this.statistics)
                {
                    bool dxccSelected = false;
                    foreach (string dxcc in values)
                    {
                        // The country filter keeps a summit when any of its DXCC entities is among
                        // the selected countries; int.Parse throws on a non-numeric value and the
                        // catch below then abandons the rest of the table.
                        if (statistic.Sota.Dxcc.Contains(int.Parse(dxcc)))
                        {
                            dxccSelected = true;
                            break;
                        }
                    }
                    if (dxccSelected)
                    {
                        this.MatrixCount++;
                        // MatrixCount is incremented before this filter, so hidden summits still
                        // count in the denominator of the progress label.
                        if (!this.toolStripButtonHideConfirmed.Checked || statistic.WorkedStatus.Worked)
                        {
                            bool anyBandWorked = false;
                            // Rows.Add returns the new row's index, which ComputeDetails also uses
                            // to pick the shading: odd indexes start from Gainsboro.
                            int index = this.dataGridViewMatrix.Rows.Add();
                            this.dataGridViewMatrix.Rows[index].Tag = statistic;
                            this.dataGridViewMatrix.Rows[index].Cells["Association"].Value = statistic.Sota.AssociationName;
                            this.dataGridViewMatrix.Rows[index].Cells["Region"].Value = statistic.Sota.RegionName;
                            this.dataGridViewMatrix.Rows[index].Cells["Dxcc"].Value = Functions.ListToString(statistic.Sota.Dxcc, ';').ToString();
                            this.dataGridViewMatrix.Rows[index].Cells["SummitCode"].Value = statistic.Sota.SummitCode;
                            this.dataGridViewMatrix.Rows[index].Cells["Statistics"].Value = statistic.Sota.SummitName;
                            // The cell Tag holds the statistics URL that a left click on the
                            // Statistics column opens through Process.Start.
                            this.dataGridViewMatrix.Rows[index].Cells["Statistics"].Tag = GetStatisticsURL(statistic.Sota.SummitCode);
                            // Underlined text marks the Statistics cell as a link; a new Font is
                            // created for each row.
                            this.dataGridViewMatrix.Rows[index].Cells["Statistics"].Style.Font = new Font(FontFamily.GenericSansSerif, 8.25f, FontStyle.Underline);
                            QSO qso = null;
                            ReceivedStatusEnum bestStatus = ReceivedStatusEnum.None;
                            // Every configured band is checked; a band not worked keeps an empty,
                            // uncoloured cell with no Tag, so clicking it opens nothing.
                            foreach (string bandName in bands)
                            {
                                Color backColor = Color.White;
                                Color foreColor = Color.Black;
                                string statusText = string.Empty;
                                // If GetBand returns null for a configured band, band.Worked
                                // throws and the catch ends the table at that row.
                                Band band = statistic.TheBands.GetBand(bandName);
                                if (band.Worked)
                                {
                                    anyBandWorked = true;
                                    // This view passes the summit name, while the Phone, CW and
                                    // Digital views pass the summit code; ComputeDetails does not
                                    // use this argument.
                                    this.ComputeDetails(band.WorkedStatus.Mixed.QslAndLotwRcvdStatus, false, statistic.Sota.SummitName, bandName, awardCodes, index, out foreColor, out backColor, out statusText, out qso);
                                    this.dataGridViewMatrix.Rows[index].Cells[bandName].Value = statusText;
                                    this.dataGridViewMatrix.Rows[index].Cells[bandName].Style.BackColor = backColor;
                                    this.dataGridViewMatrix.Rows[index].Cells[bandName].Style.ForeColor = foreColor;
                                    // The Band Tag is what lets a click on this cell open the
                                    // band-filtered QSO list.
                                    this.dataGridViewMatrix.Rows[index].Cells[bandName].Tag = band;
                                    if (statusText == "Confirmed")
                                    {
                                        // ReceivedStatusEnum.None is the starting value, so this
                                        // keeps whichever status is lower in the enum's order; the
                                        // result depends on the numeric values of the enum
                                        // members, which the order of the band loop cannot change.
                                        if (ReceivedStatusEnum.LotwRcvd < bestStatus)
                                        {
                                            bestStatus = ReceivedStatusEnum.LotwRcvd;
                                        }
                                    }
                                    else if (statusText == "Waiting QSL")
                                    {
                                        if (ReceivedStatusEnum.Waiting < bestStatus)
                                        {
                                            bestStatus = ReceivedStatusEnum.Waiting;
                                        }
                                    }
                                }
                            }
                            // A summit counts toward the progress total once if any selected band
                            // was worked, however many bands were worked.
                            if (anyBandWorked)
                            {
                                this.MatrixTotalConfirmed++;
                            }
                            // Each displayed summit adds to at most one of the confirmed or
                            // waiting tallies, chosen by the status kept in the band loop.
                            if (bestStatus == ReceivedStatusEnum.LotwRcvd)
                            {
                                this.MatrixConfirmed++;
                            }
                            else if (bestStatus == ReceivedStatusEnum.Waiting)
                            {
                                this.MatrixWaitingQsl++;
                            }
                        }
                    }
                }
            }
            catch (Exception exception)
            {
                // An exception here leaves the rows added so far in the grid, and the finally
                // block still shows the counts reached.
                LogWriter.Write(exception);
            }
            finally
            {
                this.dataGridViewMatrix.ResumeLayout();
                // The progress label shows worked over counted summits, and the other two labels
                // show confirmed and waiting summits over worked ones; for example 4 worked, 3
                // confirmed and 1 waiting give "4 / n", "3 / 4" and "1 / 4".
                this.labelAwardProgress.Text = this.MatrixTotalConfirmed.ToString() + " / " + this.MatrixCount.ToString();
                this.labelWaitingQsl.Text = this.MatrixConfirmed.ToString() + " / " + this.MatrixTotalConfirmed.ToString();
                this.labelWaitingQslLotw.Text = this.MatrixWaitingQsl.ToString() + " / " + this.MatrixTotalConfirmed.ToString();
            }
        }

        /// <summary>
        /// Same layout and counting as ShowAwardDetailsWinter, limited to phone contacts: the row
        /// filter reads WorkedStatus.Phone, a band cell is filled when TheModes.WorkedPhone() is
        /// true, and its colour comes from the band's Phone status.
        /// </summary>
        private void ShowAwardDetailsPhone()
        {
            try
            {
                List<string> values = this.dxccComboControl.GetValues();
                if (values.Count == 0)
                {
                    return;
                }
                this.MatrixCount = 0;
                this.MatrixConfirmed = 0;
                this.MatrixWaitingQsl = 0;
                this.MatrixTotalConfirmed = 0;
                List<string> bands = new List<string>();
                foreach (string bandName in Storage.TheUserConfiguration.SelectedStatisticBand)
                {
                    bands.Add(bandName);
                }
                this.dataGridViewMatrix.SuspendLayout();
                this.dataGridViewMatrix.Rows.Clear();
                this.dataGridViewMatrix.Columns.Clear();
                this.dataGridViewMatrix.Columns.Add("Association", "Association");
                this.dataGridViewMatrix.Columns.Add("Region", "Region");
                this.dataGridViewMatrix.Columns.Add("Dxcc", "Dxcc");
                this.dataGridViewMatrix.Columns.Add("SummitCode", "Summit Code");
                this.dataGridViewMatrix.Columns.Add("Statistics", "Statistics");
                foreach (string bandName in bands)
                {
                    this.dataGridViewMatrix.Columns.Add(bandName, bandName);
                    this.dataGridViewMatrix.Columns[bandName].Width = 0x23;
                    this.dataGridViewMatrix.Columns[bandName].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                }
                this.dataGridViewMatrix.AutoResizeRows();
                List<string> awardCodes = new List<string>();
                // Sota_Mountain_Goat_Award is the code ShowStatistics maps to this view.
                awardCodes.Add("Sota_Mountain_Goat_Award");
                foreach (SotaStatistic statistic in this.statistics)
                {
                    bool dxccSelected = false;
                    foreach (string dxcc in values)
                    {
                        if (statistic.Sota.Dxcc.Contains(int.Parse(dxcc)))
                        {
                            dxccSelected = true;
                            break;
                        }
                    }
                    if (dxccSelected)
                    {
                        this.MatrixCount++;
                        // With Hide Confirmed checked, a summit is shown only if its summit-level
                        // Phone status is worked; the band cells below test each band separately
                        // through TheModes.
                        if (!this.toolStripButtonHideConfirmed.Checked || statistic.WorkedStatus.Phone.Worked)
                        {
                            bool anyBandWorked = false;
                            int index = this.dataGridViewMatrix.Rows.Add();
                            this.dataGridViewMatrix.Rows[index].Tag = statistic;
                            this.dataGridViewMatrix.Rows[index].Cells["Association"].Value = statistic.Sota.AssociationName;
                            this.dataGridViewMatrix.Rows[index].Cells["Region"].Value = statistic.Sota.RegionName;
                            this.dataGridViewMatrix.Rows[index].Cells["Dxcc"].Value = Functions.ListToString(statistic.Sota.Dxcc, ';').ToString();
                            this.dataGridViewMatrix.Rows[index].Cells["SummitCode"].Value = statistic.Sota.SummitCode;
                            this.dataGridViewMatrix.Rows[index].Cells["Statistics"].Value = statistic.Sota.SummitName;
                            this.dataGridViewMatrix.Rows[index].Cells["Statistics"].Tag = GetStatisticsURL(statistic.Sota.SummitCode);
                            this.dataGridViewMatrix.Rows[index].Cells["Statistics"].Style.Font = new Font(FontFamily.GenericSansSerif, 8.25f, FontStyle.Underline);
                            QSO qsoTmpLotw = null;
                            ReceivedStatusEnum bestStatus = ReceivedStatusEnum.None;
                            foreach (string bandName in bands)
                            {
                                Color backColor = Color.White;
                                Color foreColor = Color.Black;
                                string statusText = string.Empty;
                                Band band = statistic.TheBands.GetBand(bandName);
                                // Unlike the Winter view, which tests band.Worked, a band here
                                // counts only when it was worked in phone.
                                if (band.TheModes.WorkedPhone())
                                {
                                    anyBandWorked = true;
                                    this.ComputeDetails(band.WorkedStatus.Phone.QslAndLotwRcvdStatus, false, statistic.Sota.SummitCode, bandName, awardCodes, index, out foreColor, out backColor, out statusText, out qsoTmpLotw);
                                    this.dataGridViewMatrix.Rows[index].Cells[bandName].Value = statusText;
                                    this.dataGridViewMatrix.Rows[index].Cells[bandName].Style.BackColor = backColor;
                                    this.dataGridViewMatrix.Rows[index].Cells[bandName].Style.ForeColor = foreColor;
                                    this.dataGridViewMatrix.Rows[index].Cells[bandName].Tag = band;
                                    if (statusText == "Confirmed")
                                    {
                                        if (ReceivedStatusEnum.LotwRcvd < bestStatus)
                                        {
                                            bestStatus = ReceivedStatusEnum.LotwRcvd;
                                        }
                                    }
                                    else if (statusText == "Waiting QSL")
                                    {
                                        if (ReceivedStatusEnum.Waiting < bestStatus)
                                        {
                                            bestStatus = ReceivedStatusEnum.Waiting;
                                        }
                                    }
                                }
                            }
                            if (anyBandWorked)
                            {
                                this.MatrixTotalConfirmed++;
                            }
                            if (bestStatus == ReceivedStatusEnum.LotwRcvd)
                            {
                                this.MatrixConfirmed++;
                            }
                            else if (bestStatus == ReceivedStatusEnum.Waiting)
                            {
                                this.MatrixWaitingQsl++;
                            }
                        }
                    }
                }
            }
            catch (Exception exception)
            {
                LogWriter.Write(exception);
            }
            finally
            {
                this.dataGridViewMatrix.ResumeLayout();
                this.labelAwardProgress.Text = this.MatrixTotalConfirmed.ToString() + " / " + this.MatrixCount.ToString();
                this.labelWaitingQsl.Text = this.MatrixConfirmed.ToString() + " / " + this.MatrixTotalConfirmed.ToString();
                this.labelWaitingQslLotw.Text = this.MatrixWaitingQsl.ToString() + " / " + this.MatrixTotalConfirmed.ToString();
            }
        }

        /// <summary>
        /// Same layout and counting as ShowAwardDetailsWinter, limited to CW: rows filter on
        /// WorkedStatus.Cw, cells are filled when TheModes.WorkedCW() is true and coloured from the
        /// band's Cw status.
        /// </summary>
        private void ShowAwardDetailsCw()
        {
            try
            {
                List<string> values = this.dxccComboControl.GetValues();
                if (values.Count == 0)
                {
                    return;
                }
                this.MatrixCount = 0;
                this.MatrixConfirmed = 0;
                this.MatrixWaitingQsl = 0;
                this.MatrixTotalConfirmed = 0;
                List<string> bands = new List<string>();
                foreach (string bandName in Storage.TheUserConfiguration.SelectedStatisticBand)
                {
                    bands.Add(bandName);
                }
                this.dataGridViewMatrix.SuspendLayout();
                this.dataGridViewMatrix.Rows.Clear();
                this.dataGridViewMatrix.Columns.Clear();
                this.dataGridViewMatrix.Columns.Add("Association", "Association");
                this.dataGridViewMatrix.Columns.Add("Region", "Region");
                this.dataGridViewMatrix.Columns.Add("Dxcc", "Dxcc");
                this.dataGridViewMatrix.Columns.Add("SummitCode", "Summit Code");
                this.dataGridViewMatrix.Columns.Add("Statistics", "Statistics");
                foreach (string bandName in bands)
                {
                    this.dataGridViewMatrix.Columns.Add(bandName, bandName);
                    this.dataGridViewMatrix.Columns[bandName].Width = 0x23;
                    this.dataGridViewMatrix.Columns[bandName].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                }
                this.dataGridViewMatrix.AutoResizeRows();
                List<string> awardCodes = new List<string>();
                // Sota_Hiking_Award is the code ShowStatistics maps to this view.
                awardCodes.Add("Sota_Hiking_Award");
                foreach (SotaStatistic statistic in this.statistics)
                {
                    bool dxccSelected = false;
                    foreach (string dxcc in values)
                    {
                        if (statistic.Sota.Dxcc.Contains(int.Parse(dxcc)))
                        {
                            dxccSelected = true;
                            break;
                        }
                    }
                    if (dxccSelected)
                    {
                        this.MatrixCount++;
                        if (!this.toolStripButtonHideConfirmed.Checked || statistic.WorkedStatus.Cw.Worked)
                        {
                            int index = this.dataGridViewMatrix.Rows.Add();
                            // This local flag is set when any band was worked in CW; it is
                            // separate from ComputeDetails' parameter of the same name, to which
                            // false is passed.
                            bool bolQsl = false;
                            this.dataGridViewMatrix.Rows[index].Tag = statistic;
                            this.dataGridViewMatrix.Rows[index].Cells["Association"].Value = statistic.Sota.AssociationName;
                            this.dataGridViewMatrix.Rows[index].Cells["Region"].Value = statistic.Sota.RegionName;
                            this.dataGridViewMatrix.Rows[index].Cells["Dxcc"].Value = Functions.ListToString(statistic.Sota.Dxcc, ';').ToString();
                            this.dataGridViewMatrix.Rows[index].Cells["SummitCode"].Value = statistic.Sota.SummitCode;
                            this.dataGridViewMatrix.Rows[index].Cells["Statistics"].Value = statistic.Sota.SummitName;
                            this.dataGridViewMatrix.Rows[index].Cells["Statistics"].Tag = GetStatisticsURL(statistic.Sota.SummitCode);
                            this.dataGridViewMatrix.Rows[index].Cells["Statistics"].Style.Font = new Font(FontFamily.GenericSansSerif, 8.25f, FontStyle.Underline);
                            QSO qsoTmpLotw = null;
                            ReceivedStatusEnum bestStatus = ReceivedStatusEnum.None;
                            foreach (string bandName in bands)
                            {
                                Color backColor = Color.White;
                                Color foreColor = Color.Black;
                                string statusText = string.Empty;
                                Band band = statistic.TheBands.GetBand(bandName);
                                if (band.TheModes.WorkedCW())
                                {
                                    bolQsl = true;
                                    this.ComputeDetails(band.WorkedStatus.Cw.QslAndLotwRcvdStatus, false, statistic.Sota.SummitCode, bandName, awardCodes, index, out foreColor, out backColor, out statusText, out qsoTmpLotw);
                                    this.dataGridViewMatrix.Rows[index].Cells[bandName].Value = statusText;
                                    this.dataGridViewMatrix.Rows[index].Cells[bandName].Style.BackColor = backColor;
                                    this.dataGridViewMatrix.Rows[index].Cells[bandName].Style.ForeColor = foreColor;
                                    this.dataGridViewMatrix.Rows[index].Cells[bandName].Tag = band;
                                    if (statusText == "Confirmed")
                                    {
                                        if (ReceivedStatusEnum.LotwRcvd < bestStatus)
                                        {
                                            bestStatus = ReceivedStatusEnum.LotwRcvd;
                                        }
                                    }
                                    else if (statusText == "Waiting QSL")
                                    {
                                        if (ReceivedStatusEnum.Waiting < bestStatus)
                                        {
                                            bestStatus = ReceivedStatusEnum.Waiting;
                                        }
                                    }
                                }
                            }
                            // The flag adds the summit once to the worked total, however many
                            // bands were worked in CW.
                            if (bolQsl)
                            {
                                this.MatrixTotalConfirmed++;
                            }
                            if (bestStatus == ReceivedStatusEnum.LotwRcvd)
                            {
                                this.MatrixConfirmed++;
                            }
                            else if (bestStatus == ReceivedStatusEnum.Waiting)
                            {
                                this.MatrixWaitingQsl++;
                            }
                        }
                    }
                }
            }
            catch (Exception exception)
            {
                LogWriter.Write(exception);
            }
            finally
            {
                this.dataGridViewMatrix.ResumeLayout();
                this.labelAwardProgress.Text = this.MatrixTotalConfirmed.ToString() + " / " + this.MatrixCount.ToString();
                this.labelWaitingQsl.Text = this.MatrixConfirmed.ToString() + " / " + this.MatrixTotalConfirmed.ToString();
                this.labelWaitingQslLotw.Text = this.MatrixWaitingQsl.ToString() + " / " + this.MatrixTotalConfirmed.ToString();
            }
        }

        /// <summary>
        /// Same layout and counting as ShowAwardDetailsWinter, limited to digital modes: rows
        /// filter on WorkedStatus.Digital, cells are filled when TheModes.WorkedDigital() is true
        /// and coloured from the band's Digital status.
        /// </summary>
        private void ShowAwardDetailsDigital()
        {
            try
            {
                List<string> values = this.dxccComboControl.GetValues();
                if (values.Count == 0)
                {
                    return;
                }
                this.MatrixCount = 0;
                this.MatrixConfirmed = 0;
                this.MatrixWaitingQsl = 0;
                this.MatrixTotalConfirmed = 0;
                List<string> bands = new List<string>();
                foreach (string bandName in Storage.TheUserConfiguration.SelectedStatisticBand)
                {
                    bands.Add(bandName);
                }
                this.dataGridViewMatrix.SuspendLayout();
                this.dataGridViewMatrix.Rows.Clear();
                this.dataGridViewMatrix.Columns.Clear();
                this.dataGridViewMatrix.Columns.Add("Association", "Association");
                this.dataGridViewMatrix.Columns.Add("Region", "Region");
                this.dataGridViewMatrix.Columns.Add("Dxcc", "Dxcc");
                this.dataGridViewMatrix.Columns.Add("SummitCode", "Summit Code");
                this.dataGridViewMatrix.Columns.Add("Statistics", "Statistics");
                foreach (string bandName in bands)
                {
                    this.dataGridViewMatrix.Columns.Add(bandName, bandName);
                    this.dataGridViewMatrix.Columns[bandName].Width = 0x23;
                    this.dataGridViewMatrix.Columns[bandName].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                }
                this.dataGridViewMatrix.AutoResizeRows();
                // The Digital view builds its award list once per row, not once per grid as the
                // other views do; the list holds the same single code in every row.
                foreach (SotaStatistic statistic in this.statistics)
                {
                    bool dxccSelected = false;
                    foreach (string dxcc in values)
                    {
                        if (statistic.Sota.Dxcc.Contains(int.Parse(dxcc)))
                        {
                            dxccSelected = true;
                            break;
                        }
                    }
                    if (dxccSelected)
                    {
                        this.MatrixCount++;
                        // With Hide Confirmed checked, only summits whose summit-level Digital
                        // status is worked get a row.
                        if (!this.toolStripButtonHideConfirmed.Checked || statistic.WorkedStatus.Digital.Worked)
                        {
                            bool anyBandWorked = false;
                            int index = this.dataGridViewMatrix.Rows.Add();
                            this.dataGridViewMatrix.Rows[index].Tag = statistic;
                            this.dataGridViewMatrix.Rows[index].Cells["Association"].Value = statistic.Sota.AssociationName;
                            this.dataGridViewMatrix.Rows[index].Cells["Region"].Value = statistic.Sota.RegionName;
                            this.dataGridViewMatrix.Rows[index].Cells["Dxcc"].Value = Functions.ListToString(statistic.Sota.Dxcc, ';').ToString();
                            this.dataGridViewMatrix.Rows[index].Cells["SummitCode"].Value = statistic.Sota.SummitCode;
                            this.dataGridViewMatrix.Rows[index].Cells["Statistics"].Value = statistic.Sota.SummitName;
                            this.dataGridViewMatrix.Rows[index].Cells["Statistics"].Tag = GetStatisticsURL(statistic.Sota.SummitCode);
                            this.dataGridViewMatrix.Rows[index].Cells["Statistics"].Style.Font = new Font(FontFamily.GenericSansSerif, 8.25f, FontStyle.Underline);
                            List<string> awardCodes = new List<string>();
                            // Sota_Leader_Award is the code ShowStatistics maps to this view.
                            awardCodes.Add("Sota_Leader_Award");
                            QSO qsoTmpLotw = null;
                            ReceivedStatusEnum bestStatus = ReceivedStatusEnum.None;
                            foreach (string bandName in bands)
                            {
                                Color backColor = Color.White;
                                Color foreColor = Color.Black;
                                string statusText = string.Empty;
                                Band band = statistic.TheBands.GetBand(bandName);
                                if (band.TheModes.WorkedDigital())
                                {
                                    anyBandWorked = true;
                                    this.ComputeDetails(band.WorkedStatus.Digital.QslAndLotwRcvdStatus, false, statistic.Sota.SummitCode, bandName, awardCodes, index, out foreColor, out backColor, out statusText, out qsoTmpLotw);
                                    this.dataGridViewMatrix.Rows[index].Cells[bandName].Value = statusText;
                                    this.dataGridViewMatrix.Rows[index].Cells[bandName].Style.BackColor = backColor;
                                    this.dataGridViewMatrix.Rows[index].Cells[bandName].Style.ForeColor = foreColor;
                                    this.dataGridViewMatrix.Rows[index].Cells[bandName].Tag = band;
                                    if (statusText == "Confirmed")
                                    {
                                        if (ReceivedStatusEnum.LotwRcvd < bestStatus)
                                        {
                                            bestStatus = ReceivedStatusEnum.LotwRcvd;
                                        }
                                    }
                                    else if (statusText == "Waiting QSL")
                                    {
                                        if (ReceivedStatusEnum.Waiting < bestStatus)
                                        {
                                            bestStatus = ReceivedStatusEnum.Waiting;
                                        }
                                    }
                                }
                            }
                            if (anyBandWorked)
                            {
                                this.MatrixTotalConfirmed++;
                            }
                            if (bestStatus == ReceivedStatusEnum.LotwRcvd)
                            {
                                this.MatrixConfirmed++;
                            }
                            else if (bestStatus == ReceivedStatusEnum.Waiting)
                            {
                                this.MatrixWaitingQsl++;
                            }
                        }
                    }
                }
            }
            catch (Exception exception)
            {
                LogWriter.Write(exception);
            }
            finally
            {
                this.dataGridViewMatrix.ResumeLayout();
                this.labelAwardProgress.Text = this.MatrixTotalConfirmed.ToString() + " / " + this.MatrixCount.ToString();
                this.labelWaitingQsl.Text = this.MatrixConfirmed.ToString() + " / " + this.MatrixTotalConfirmed.ToString();
                this.labelWaitingQslLotw.Text = this.MatrixWaitingQsl.ToString() + " / " + this.MatrixTotalConfirmed.ToString();
            }
        }

        /// <summary>
        /// Single-band view: one status column named by TheAward.Band, mixed-mode status, and
        /// counting done inside ComputeDetails with true instead of the per-summit tallies the mode
        /// views keep.
        /// </summary>
        private void ShowAwardDetailsBand()
        {
            try
            {
                List<string> values = this.dxccComboControl.GetValues();
                if (values.Count == 0)
                {
                    return;
                }
                this.MatrixCount = 0;
                this.MatrixConfirmed = 0;
                this.MatrixWaitingQsl = 0;
                this.MatrixTotalConfirmed = 0;
                // No band list is copied here, because only TheAward.Band is shown.
                this.dataGridViewMatrix.SuspendLayout();
                this.dataGridViewMatrix.Rows.Clear();
                this.dataGridViewMatrix.Columns.Clear();
                this.dataGridViewMatrix.Columns.Add("Association", "Association");
                this.dataGridViewMatrix.Columns.Add("Region", "Region");
                this.dataGridViewMatrix.Columns.Add("Dxcc", "Dxcc");
                this.dataGridViewMatrix.Columns.Add("SummitCode", "Summit Code");
                this.dataGridViewMatrix.Columns.Add("Statistics", "Statistics");
                // Only the award's own band gets a column; Award.Band must be set, or adding the
                // column fails and the catch leaves an empty grid.
                this.dataGridViewMatrix.Columns.Add(this.TheAward.Band, this.TheAward.Band);
                this.dataGridViewMatrix.Columns[this.TheAward.Band].Width = 0x23;
                this.dataGridViewMatrix.Columns[this.TheAward.Band].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                this.dataGridViewMatrix.AutoResizeRows();
                // This list is built once and passed unchanged for every worked summit.
                List<string> awardCodes = new List<string>();
                // All four mode award codes are passed along, though ComputeDetails does not read
                // this list.
                awardCodes.Add("Sota_Winter_Award");
                awardCodes.Add("Sota_Mountain_Goat_Award");
                awardCodes.Add("Sota_Hiking_Award");
                awardCodes.Add("Sota_Leader_Award");
                foreach (SotaStatistic statistic in this.statistics)
                {
                    bool dxccSelected = false;
                    foreach (string dxcc in values)
                    {
                        if (statistic.Sota.Dxcc.Contains(int.Parse(dxcc)))
                        {
                            dxccSelected = true;
                            break;
                        }
                    }
                    if (dxccSelected)
                    {
                        // The band is looked up once per summit, and the same Band object feeds
                        // both the visibility filter and the cell, so the two cannot disagree.
                        Band band = statistic.TheBands.GetBand(this.TheAward.Band);
                        this.MatrixCount++;
                        // With Hide Confirmed checked, summits not worked on this band get no row
                        // but were already counted in MatrixCount.
                        if (!this.toolStripButtonHideConfirmed.Checked || band.Worked)
                        {
                            int index = this.dataGridViewMatrix.Rows.Add();
                            this.dataGridViewMatrix.Rows[index].Tag = statistic;
                            this.dataGridViewMatrix.Rows[index].Cells["Association"].Value = statistic.Sota.AssociationName;
                            this.dataGridViewMatrix.Rows[index].Cells["Region"].Value = statistic.Sota.RegionName;
                            this.dataGridViewMatrix.Rows[index].Cells["Dxcc"].Value = Functions.ListToString(statistic.Sota.Dxcc, ';').ToString();
                            this.dataGridViewMatrix.Rows[index].Cells["SummitCode"].Value = statistic.Sota.SummitCode;
                            this.dataGridViewMatrix.Rows[index].Cells["Statistics"].Value = statistic.Sota.SummitName;
                            this.dataGridViewMatrix.Rows[index].Cells["Statistics"].Tag = GetStatisticsURL(statistic.Sota.SummitCode);
                            this.dataGridViewMatrix.Rows[index].Cells["Statistics"].Style.Font = new Font(FontFamily.GenericSansSerif, 8.25f, FontStyle.Underline);
                            // These defaults stay local; an unworked band leaves the cell blank
                            // with no Tag.
                            Color backColor = Color.White;
                            Color foreColor = Color.Black;
                            string statusText = string.Empty;
                            QSO qso = null;
                            if (band.Worked)
                            {
                                // In the single-band view the worked total is counted here, and
                                // ComputeDetails updates the confirmed and waiting tallies because
                                // true is passed.
                                this.MatrixTotalConfirmed++;
                                // Example: a worked summit with status Waiting and worked type
                                // "QSO" adds 1 to MatrixTotalConfirmed above and 1 to
                                // MatrixWaitingQsl inside ComputeDetails, and the cell shows
                                // "Waiting QSL" in white on gray.
                                this.ComputeDetails(band.WorkedStatus.Mixed.QslAndLotwRcvdStatus, true, statistic.Sota.SummitCode, this.TheAward.Band, awardCodes, index, out foreColor, out backColor, out statusText, out qso);
                                this.dataGridViewMatrix.Rows[index].Cells[this.TheAward.Band].Value = statusText;
                                this.dataGridViewMatrix.Rows[index].Cells[this.TheAward.Band].Style.BackColor = backColor;
                                this.dataGridViewMatrix.Rows[index].Cells[this.TheAward.Band].Style.ForeColor = foreColor;
                                this.dataGridViewMatrix.Rows[index].Cells[this.TheAward.Band].Tag = band;
                            }
                        }
                    }
                }
            }
            catch (Exception exception)
            {
                LogWriter.Write(exception);
            }
            finally
            {
                this.dataGridViewMatrix.ResumeLayout();
                this.labelAwardProgress.Text = this.MatrixTotalConfirmed.ToString() + " / " + this.MatrixCount.ToString();
                this.labelWaitingQsl.Text = this.MatrixConfirmed.ToString() + " / " + this.MatrixTotalConfirmed.ToString();
                this.labelWaitingQslLotw.Text = this.MatrixWaitingQsl.ToString() + " / " + this.MatrixTotalConfirmed.ToString();
            }
        }

        /// <summary>
        /// Maps a received status to cell colours and text and, with bolQsl true, bumps the
        /// confirmed or waiting counter. Received statuses give "Confirmed" on Violet, Requested
        /// and Waiting give "Waiting QSL" on Gray, any other status an empty cell; worked type "%"
        /// uses YellowGreen instead. For example, row 5, status QslRcvd, type "QSO" and bolQsl true
        /// yields white on Violet "Confirmed" and one more MatrixConfirmed.
        /// </summary>
        private void ComputeDetails(ReceivedStatusEnum resStatus, bool bolQsl, string strTmpCall, string strBand, List<string> lstAwards, int iRow, out Color tmpForeColor, out Color tmpBackColor, out string tmpQslColor, out QSO qsoTmpLotw)
        {
            // Every out value is set before the try, so callers get defaults even when the body
            // throws, as C# requires for out parameters.
            qsoTmpLotw = null;
            tmpForeColor = Color.Black;
            tmpBackColor = Color.White;
            // Odd rows get a Gainsboro background so a cell left without a status still matches
            // the grid's alternating row shading; a status colour set below overrides it.
            if ((iRow % 2) != 0)
            {
                tmpBackColor = Color.Gainsboro;
            }
            tmpQslColor = string.Empty;
            try
            {
                // When the worked-type filter is "%", every received or pending status shows as
                // "Waiting QSL" in YellowGreen, so callers that count "Confirmed" results never
                // increment their confirmed tally in this mode.
                if (this.cboWorkedType.Text == "%")
                {
                    switch (resStatus)
                    {
                        case ReceivedStatusEnum.QslAndLotwRcvd:
                        case ReceivedStatusEnum.QslRcvd:
                        case ReceivedStatusEnum.LotwRcvd:
                            // YellowGreen is also the colour of legend label5.
                            tmpBackColor = Color.YellowGreen;
                            tmpForeColor = Color.Black;
                            tmpQslColor = "Waiting QSL";
                            // Only the single-band view passes true here; the mode views pass
                            // false and count per summit from the returned text, so each summit is
                            // counted once and not once per band.
                            if (bolQsl)
                            {
                                this.MatrixConfirmed++;
                            }
                            break;

                        case ReceivedStatusEnum.Requested:
                        case ReceivedStatusEnum.Waiting:
                            tmpBackColor = Color.YellowGreen;
                            tmpForeColor = Color.Black;
                            tmpQslColor = "Waiting QSL";
                            if (bolQsl)
                            {
                                this.MatrixWaitingQsl++;
                            }
                            break;

                        // Default cases keep the row shading set above: White on even rows,
                        // Gainsboro on odd ones.
                        default:
                            tmpQslColor = string.Empty;
                            break;
                    }
                }
                else
                {
                    // These colours match the legend: Violet for Confirmed and Gray for
                    // WaitingConfirmation.
                    switch (resStatus)
                    {
                        case ReceivedStatusEnum.QslAndLotwRcvd:
                        case ReceivedStatusEnum.QslRcvd:
                        case ReceivedStatusEnum.LotwRcvd:
                            tmpBackColor = Color.Violet;
                            tmpForeColor = Color.White;
                            tmpQslColor = "Confirmed";
                            if (bolQsl)
                            {
                                this.MatrixConfirmed++;
                            }
                            break;

                        case ReceivedStatusEnum.Requested:
                        case ReceivedStatusEnum.Waiting:
                            tmpBackColor = Color.Gray;
                            tmpForeColor = Color.White;
                            tmpQslColor = "Waiting QSL";
                            if (bolQsl)
                            {
                                this.MatrixWaitingQsl++;
                            }
                            break;

                        default:
                            tmpQslColor = string.Empty;
                            break;
                    }
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Example: "SM/AB-001" gives prefix "SM", group 4 "AB-00" because the trailing .+ takes
        /// the last character, region "AB", and the base followed by
        /// "SE/browse/SM/AB/summits/SM/AB-001". With several slashes the greedy second group
        /// reaches the last one, so "SM/AB/CD-1" gives region "CD". The match is not anchored, so
        /// "SM" may appear anywhere in the code.
        /// </summary>
        private string GetStatisticsURL(string strCode)
        {
            try
            {
                // The pattern needs "SM", then a slash, then at least one further character,
                // matched without regard to case; codes without this shape return an empty string
                // and the Statistics cell opens nothing.
                Regex regex = new Regex(@"(SM)(.*)(\/)(.*)" + @".+", RegexOptions.IgnoreCase | RegexOptions.Singleline);
                Match match = regex.Match(strCode);
                if (match.Success)
                {
                    // Group 1 is the literal "SM" text as it appears in the code, and the region is
                    // the part of group 4 before the dash.
                    string prefix = match.Groups[1].ToString();
                    string region = match.Groups[4].ToString().Split('-')[0];
                    // The result is the map base URL given to SotaMapsUrl, followed by
                    // "SE/browse/", the captured prefix, a slash, the region, "/summits/"
                    // and the full summit code. The base URL is empty until SotaMapsUrl is called.
                    return string.Concat(new string[] { this.m_sMapUrl, @"SE/browse/", prefix, @"/", region, @"/summits/", strCode });
                }
                return string.Empty;
            }
            catch (Exception)
            {
                // Errors such as a null strCode, on which Regex.Match throws, also return an empty
                // string.
                return string.Empty;
            }
        }

        /// <summary>
        /// The export list is built from the award's parameters plus worked-type and date
        /// conditions; dates are formatted as yyyyMMdd to match the QSODATE column. It does nothing
        /// when no database is open.
        /// </summary>
        private void toolStripMenuItemCSV_Click(object sender, EventArgs e)
        {
            try
            {
                // With no open database nothing happens and no message is shown.
                if (DatabaseManagement.CurrentDatabase != null)
                {
                    QueryParameters parameters = new QueryParameters();
                    // The merged set returned by MergeParameters replaces the empty one; a null
                    // TheAward throws here and the outer catch logs it.
                    parameters = parameters.MergeParameters(this.TheAward.AwardSearchParameters);
                    // The "%" type and the other non-QSO types both add the TEMP_VALUE condition;
                    // only the QSO type skips it, and every type except "%" adds the SOTA_OK
                    // condition.
                    if (this.cboWorkedType.Text == "%")
                    {
                        parameters.Add(new QueryParameter("TEMP_VALUE", "", StringLookup.cc(-553679914), string.Empty));
                    }
                    else if (this.cboWorkedType.Text == "QSO")
                    {
                        parameters.Add(new QueryParameter("SOTA_OK", "TEMP_VALUE", StringLookup.cc(-553679914), string.Empty));
                    }
                    else
                    {
                        parameters.Add(new QueryParameter("TEMP_VALUE", "", StringLookup.cc(-553679914), string.Empty));
                        parameters.Add(new QueryParameter("SOTA_OK", "TEMP_VALUE", StringLookup.cc(-553679914), string.Empty));
                    }
                    // Each checked picker adds one QSODATE bound, and an unchecked picker adds
                    // none, leaving that side open as in RecalculateSotaStatistics.
                    if (this.dateTimePickerFrom.Checked)
                    {
                        parameters.Add(new QueryParameter("TEMP_VALUE", "QSODATE", StringLookup.cc(-553679960), this.dateTimePickerFrom.Value.ToString("yyyyMMdd")));
                    }
                    if (this.dateTimePickerTo.Checked)
                    {
                        parameters.Add(new QueryParameter("QSODATE", "QSODATE", StringLookup.cc(-553680316), this.dateTimePickerTo.Value.ToString("yyyyMMdd")));
                    }
                    // Unlike the grid clicks, this list gets no DXCC condition, so it is not
                    // limited to the selected countries; the form is disposed in the finally
                    // block.
                    FormShowSOTAQsl formShowSotaQsl = new FormShowSOTAQsl(parameters);
                    try
                    {
                        formShowSotaQsl.ContextMenuClickEvent += new FormShowSOTAQsl.ContextMenuClickHandler(this.ContextMenuClick);
                        formShowSotaQsl.ExportToAdifEvent += new FormShowSOTAQsl.ExportToAdifHandler(this.ExportToADIF);
                        formShowSotaQsl.ExportToCSVEvent += new FormShowSOTAQsl.ExportToCSVHandler(this.ExportToCSV);
                        formShowSotaQsl.ExportToSotaActivatorEvent += new FormShowSOTAQsl.ExportToSotaActivatorHandler(this.ExportToSOTAActivator);
                        formShowSotaQsl.ExportToSotaChaserEvent += new FormShowSOTAQsl.ExportToSotaChaserHandler(this.ExportToSOTAChaser);
                        formShowSotaQsl.ShowDialog();
                    }
                    finally
                    {
                        formShowSotaQsl.Dispose();
                    }
                }
            }
            catch (Exception exception)
            {
                LogWriter.Write(exception);
            }
        }

        /// <summary>
        /// Signature for ContextMenuClickEvent; the action text and QSO id come from the list forms
        /// unchanged.
        /// </summary>
        public delegate void ContextMenuClickHandler(string action, string qsoId);

        /// <summary>
        /// Signature for ExportToAdifEvent, carrying the Log a list form built.
        /// </summary>
        public delegate void ExportToAdifHandler(Log tempLog);

        /// <summary>
        /// Signature for ExportToCsvEvent, the same shape as the ADIF delegate.
        /// </summary>
        public delegate void ExportToCsvHandler(Log tempLog);

        /// <summary>
        /// Signature for ExportToSotaActivatorEvent, fed only by FormShowSOTAQsl.
        /// </summary>
        public delegate void ExportToSotaActivatorHandler(Log tempLog);

        /// <summary>
        /// Signature for ExportToSotaChaserEvent, fed only by FormShowSOTAQsl.
        /// </summary>
        public delegate void ExportToSotaChaserHandler(Log tempLog);
    }
}
