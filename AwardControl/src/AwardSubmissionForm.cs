/*
 * Shows the contacts from a caller-supplied query that still await an award submission, and lets
 * the user mark chosen ones as submitted. The constructor stores the statistic and hands the
 * parameters to AddFilter, which adds the submission conditions to a clone and calls PopulateGrid.
 * PopulateGrid builds the columns once, then a refresh worker runs the query off the UI thread and
 * reports each qualifying QSO, which the progress handler turns into a row. The submit button
 * collects ticked rows and a second worker saves each QSO; on completion AddFilter runs again with
 * the stored parameters, so the list reloads. Flags and IsBusy checks stop a second refresh or a
 * second submission from starting while one runs.
 */
namespace AwardControl
{
    using LogOM.BE;
    using LogOM.BL;
    using LogOM.Common;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Globalization;
    using System.Reflection;
    using System.Windows.Forms;

    /// <summary>
    /// Window listing logged contacts still due for an award submission. Rows carry their QSO in
    /// Row.Tag; ticked rows are marked Submitted and saved on a background worker, then the list is
    /// queried again.
    /// </summary>
    public class AwardSubmissionForm : Form
    {
        private IContainer components = null;
        /// <summary>
        /// Holds the parameters as the caller passed them, without the submission conditions, so a
        /// reload after submitting rebuilds the same filter.
        /// </summary>
        private QueryParameters currentQueryInfo = new QueryParameters();
        /// <summary>
        /// Read by the refresh worker to decide which QSOs are listed, and by the cell-click
        /// handler to fill the confirmation labels; it must be assigned before the first AddFilter.
        /// </summary>
        private AwardStatistic currentStatistic = new AwardStatistic();
        /// <summary>
        /// Guard flag for InitializeDGView; once set it stays true for the life of the form.
        /// </summary>
        private bool DgViewInitialized;
        /// <summary>
        /// The loaded column configuration; the column builder and the row builder both iterate it,
        /// so the cell names used when filling rows match the columns created.
        /// </summary>
        private ViewConfigurations DgViewInitializedItems = new ViewConfigurations();
        /// <summary>
        /// True while a refresh is in progress; PopulateGrid returns at once while it is set, and
        /// the refresh worker's completion clears it.
        /// </summary>
        private bool DgViewPopulating;
        /// <summary>
        /// Replaced by each refresh with the full query result, including QSOs that the statistic
        /// test keeps out of the grid.
        /// </summary>
        private Log fullLog = new Log();
        private DataGridView gridView;
        /// <summary>
        /// Submission worker; a new instance is made per submission, and its IsBusy state guards
        /// the submit handler.
        /// </summary>
        private BackgroundWorker gridWorker;
        private GroupBox groupBox1;
        private Label Label1;
        private Label Label11;
        private Label Label12;
        private Label Label13;
        private Label Label14;
        private Label Label15;
        private Label Label26;
        private Label Label27;
        private Label Label28;
        private Label Label29;
        private Label label4;
        private Label label8;
        private Label label9;
        private Label label10;
        private Label LabelFiltered;
        private Label LabelMode;
        private ProgressBar ProgressBarSubmission;
        /// <summary>
        /// Refresh worker; recreated for every refresh that actually starts.
        /// </summary>
        private BackgroundWorker refreshWorker;
        private Button SubmitButton;
        private SplitContainer templateConfigSplitter;

        /// <summary>
        /// Only a "c.name" filter and a non-empty mode are shown as labels. bandFiltered is not
        /// used here.
        /// </summary>
        public AwardSubmissionForm(QueryParameters parameters, AwardStatistic awardStatistic, string modeFiltered, string bandFiltered)
        {
            // InitializeComponent runs first because AddFilter immediately clears and fills the
            // grid.
            this.InitializeComponent();
            // Assigned before AddFilter because the refresh worker reads currentStatistic for
            // every returned QSO.
            this.currentStatistic = awardStatistic;
            this.AddFilter(parameters);
            // If several c.name parameters exist, the last one found is the one shown.
            foreach (QueryParameter parameter in parameters)
            {
                if (parameter.ParamName == "c.name")
                {
                    this.LabelFiltered.Text = parameter.ToString();
                    this.LabelFiltered.Visible = true;
                }
            }
            if (!string.IsNullOrEmpty(modeFiltered))
            {
                this.LabelMode.Text = modeFiltered;
                this.LabelMode.Visible = true;
            }
        }

        /// <summary>
        /// Raised by the grid's double-click handler; with no subscriber attached, a double-click
        /// does nothing.
        /// </summary>
        public event ContextMenuClickHandler ContextMenuClickEvent;

        private void AddFilter(QueryParameters parameters)
        {
            try
            {
                // Stores the caller's object itself rather than a copy, so the reload after
                // submitting uses that same instance.
                this.currentQueryInfo = parameters;
                QueryParameters clone = this.currentQueryInfo.Clone();
                // Results are limited to rows whose c.original_id is null, plus the not-submitted
                // filter. The clone keeps currentQueryInfo unfiltered, so resubmission can call
                // AddFilter again without stacking these conditions.
                QueryParameter item = new QueryParameter("c.original_id", "USHOD", "IS NULL", string.Empty);
                clone.Add(item);
                clone.ArrlNotSubmitted();
                this.PopulateGrid(clone);
            }
            catch (Exception exception)
            {
                // Failures are only logged; the grid is left in whatever state PopulateGrid
                // reached.
                LogWriter.Write(exception);
            }
        }

        /// <summary>
        /// Submits every ticked row. If a submit is already running, or nothing is ticked, it does
        /// nothing.
        /// </summary>
        private void genericEventTabClick(object sender, EventArgs e)
        {
            if ((this.gridWorker != null) && this.gridWorker.IsBusy)
            {
                return;
            }
            try
            {
                // Gathers the QSOs of ticked rows; the row builder sets Tag right after adding
                // each row, so the cast finds a QSO.
                Log log = new Log();
                foreach (DataGridViewRow row in this.gridView.Rows)
                {
                    // A row whose CheckSubmitted cell was never set holds null, which counts as
                    // not ticked.
                    if (Convert.ToBoolean(row.Cells["CheckSubmitted"].Value))
                    {
                        QSO tag = (QSO) row.Tag;
                        log.Add(tag);
                    }
                }
                if (log.Count == 0)
                {
                    return;
                }
                this.ProgressBarSubmission.Minimum = 0;
                this.ProgressBarSubmission.Value = 0;
                // Maximum equals the number of ticked QSOs, and each QSO reports progress exactly
                // once from its finally block. So the bar reaches the end even when some saves
                // fail.
                this.ProgressBarSubmission.Maximum = log.Count;
                // Disabled while saving and re-enabled in the completed handler; together with the
                // IsBusy check this keeps one submission at a time.
                this.SubmitButton.Enabled = false;
                // A fresh worker per submission, so handlers attached for earlier submissions are
                // not added twice to the same instance.
                this.gridWorker = new BackgroundWorker();
                this.gridWorker.WorkerReportsProgress = true;
                // C# 2.0 syntax for anonymous methods
                this.gridWorker.ProgressChanged += delegate(object worker, ProgressChangedEventArgs progressArgs) {
                    // Anonymous delegate.
                    this.Invoke(new EventHandler(
                        delegate(object d, EventArgs transfer)
                        {                               
                            this.ProgressBarSubmission.Value++;
                        }));
                };
                // C# 2.0 syntax for anonymous methods
                this.gridWorker.RunWorkerCompleted += delegate(object worker, RunWorkerCompletedEventArgs completedArgs) {
                    this.Invoke(new EventHandler(
                        delegate(object d, EventArgs transfer)
                        {
                            this.SubmitButton.Enabled = true;
                            // The grid is reloaded after saving, so contacts now marked submitted
                            // drop out of the list.
                            this.AddFilter(this.currentQueryInfo);
                        }));
                };
                // Runs on a worker thread; it reads this.gridWorker, which the IsBusy guard above
                // keeps from being replaced while the loop runs.
                this.gridWorker.DoWork += delegate (object worker, DoWorkEventArgs updates)
                {
                    try
                    {
                        Log tickedQsos = (Log) updates.Argument;
                        // Each QSO is saved separately. One failure is logged and skipped, and the
                        // others are still saved.
                        foreach (QSO qso in tickedQsos)
                        {
                            try
                            {
                                // Sets the ARRL submission status on the in-memory QSO, then marks
                                // it Dirty with an Update action before handing it to SaveQso.
                                qso.SetSubmissionStatus(SubmissionTypeEnum.Arrl, SubmissionStatusEnum.Submitted);
                                qso.Dirty = true;
                                    qso.Action = QsoAction.Update;
                                DatabaseManagement.CurrentDatabase.SaveQso(qso);
                            }
                            catch (Exception exception)
                            {
                                LogWriter.Write(exception);
                            }
                            finally
                            {
                                // The percentage argument is ignored by the handler, which adds
                                // one per report; for example 3 ticked QSOs give 3 reports and
                                // fill a bar whose Maximum is 3.
                                this.gridWorker.ReportProgress(0);
                            }
                        }
                    }
                    catch (Exception exception2)
                    {
                        LogWriter.Write(exception2);
                    }
                };
                // The ticked list travels as the worker argument, so the worker never reads the
                // grid.
                this.gridWorker.RunWorkerAsync(log);
            }
            catch (Exception exception)
            {
                LogWriter.Write(exception);
            }
        }

        /// <summary>
        /// Builds the columns only once per form, from the saved view configuration. Later
        /// refreshes keep these columns.
        /// </summary>
        private void InitializeDGView()
        {
            try
            {
                if (!this.DgViewInitialized)
                {
                    FileManagement management = new FileManagement();
                    // Loads the column set stored for the SubmissionToUsHoD view; the ColumnId,
                    // ColumnName, Order, ColumnWidth and ConfigType of each entry shape one
                    // column.
                    this.DgViewInitializedItems = management.LoadViewConfiguration(ConfigurationType.SubmissionToUsHoD);
                    this.DgViewInitialized = true;
                    this.gridView.Rows.Clear();
                    this.gridView.Columns.Clear();
                    // A size of 0 or less keeps the grid's default font.
                    if (this.DgViewInitializedItems.FontSize > 0f)
                    {
                        this.gridView.DefaultCellStyle.Font = new Font("Tahoma", this.DgViewInitializedItems.FontSize);
                    }
                    // The offset of 1 keeps the checkbox column at display index 0, ahead of the
                    // configured columns. qsoId comes last, after Count + 1 columns.
                    int displayOffset = 1;
                    DataGridViewCheckBoxColumn column = new DataGridViewCheckBoxColumn();
                    column.HeaderText = "^";
                    // The name CheckSubmitted is read by the submit loop and set by the row
                    // builder.
                    column.Name = "CheckSubmitted";
                    column.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells;
                    column.FlatStyle = FlatStyle.Standard;
                    column.ThreeState = false;
                    column.CellTemplate = new DataGridViewCheckBoxCell();
                    // Every checkbox cell is drawn on a red background through the cell template.
                    column.CellTemplate.Style.BackColor = Color.Red;
                    // With ThreeState off and these True/False values, a ticked cell holds a plain
                    // bool, which Convert.ToBoolean in the submit loop reads.
                    column.TrueValue = true;
                    column.FalseValue = false;
                    column.Tag = null;
                    column.DisplayIndex = 0;
                    column.ReadOnly = false;
                    this.gridView.Columns.Add(column);
                    foreach (ViewConfiguration configuration in this.DgViewInitializedItems)
                    {
                        // The column is named by ColumnId, the key the row builder uses in
                        // Cells[...], while the header shows ColumnName.
                        this.gridView.Columns.Add(configuration.ColumnId, configuration.ColumnName);
                        this.gridView.Columns[configuration.ColumnId].Visible = true;
                        this.gridView.Columns[configuration.ColumnId].HeaderText = configuration.ColumnName;
                        // For example, an entry with Order 2 lands at display index 3.
                        this.gridView.Columns[configuration.ColumnId].DisplayIndex = configuration.Order + displayOffset;
                        // All configured columns are read-only, so the checkbox is the only
                        // editable cell.
                        this.gridView.Columns[configuration.ColumnId].ReadOnly = true;
                        if (configuration.ColumnWidth > 0)
                        {
                            this.gridView.Columns[configuration.ColumnId].Width = configuration.ColumnWidth;
                        }
                        this.gridView.Columns[configuration.ColumnId].Tag = configuration;
                        // date, Time, Numeric and Decimal entries get a ValueType matching what
                        // the row builder stores; Time also uses the short time pattern "t",
                        // showing hours and minutes.
                        if (configuration.ConfigType == ItemType.date)
                        {
                            this.gridView.Columns[configuration.ColumnId].ValueType = Type.GetType("System.DateTime");
                        }
                        if (configuration.ConfigType == ItemType.Time)
                        {
                            this.gridView.Columns[configuration.ColumnId].ValueType = Type.GetType("System.DateTime");
                            this.gridView.Columns[configuration.ColumnId].DefaultCellStyle.Format = "t";
                        }
                        if (configuration.ConfigType == ItemType.Numeric)
                        {
                            this.gridView.Columns[configuration.ColumnId].ValueType = Type.GetType("System.Int32");
                        }
                        if (configuration.ConfigType == ItemType.Decimal)
                        {
                            this.gridView.Columns[configuration.ColumnId].ValueType = Type.GetType("System.Decimal");
                        }
                    }
                    this.gridView.Columns.Add("qsoId", "qsoId");
                    this.gridView.Columns["qsoId"].Visible = false;
                    // With 5 configured entries, qsoId gets display index 6, after all of them.
                    this.gridView.Columns["qsoId"].DisplayIndex = this.DgViewInitializedItems.Count + displayOffset;
                    // An empty ViewConfiguration Tag keeps every column Tag of the same type.
                    this.gridView.Columns["qsoId"].Tag = new ViewConfiguration();
                    this.gridView.AutoResizeRows();
                    this.DgViewInitialized = true;
                }
            }
            catch (Exception exception)
            {
                LogWriter.Write(exception);
            }
        }

        /// <summary>
        /// Keeps the populating flag and the cursor in step: a wait cursor while a refresh is
        /// active, the default cursor afterwards.
        /// </summary>
        private void SetPopulating(bool populating)
        {
            if (populating)
            {
                this.DgViewPopulating = true;
                this.Cursor = Cursors.WaitCursor;
                return;
            }
            this.DgViewPopulating = false;
            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// The designer container is released only on an explicit dispose, then the base form does
        /// its own cleanup.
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
        /// Builds the layout: the grid sits in the splitter's first panel, and the status group,
        /// progress bar and submit button sit in the fixed second panel, with most sizes and texts
        /// taken from the form's resx through ApplyResources. CellClick fills the country, band and
        /// mode labels from the row's QSO and the confirmation labels from currentStatistic and its
        /// band, with "Not supported" for modes that are not CW, digital or phone. A click on a
        /// header gives RowIndex -1, the row indexer throws, and the catch logs it. CellDoubleClick
        /// raises ContextMenuClickEvent with the hidden qsoId text.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(AwardSubmissionForm));
            this.templateConfigSplitter = new SplitContainer();
            this.gridView = new DataGridView();
            this.groupBox1 = new GroupBox();
            this.Label14 = new Label();
            this.Label13 = new Label();
            this.Label15 = new Label();
            this.LabelMode = new Label();
            this.LabelFiltered = new Label();
            this.Label26 = new Label();
            this.label4 = new Label();
            this.Label28 = new Label();
            this.Label29 = new Label();
            this.Label12 = new Label();
            this.Label27 = new Label();
            this.label9 = new Label();
            this.Label1 = new Label();
            this.label8 = new Label();
            this.label10 = new Label();
            this.Label11 = new Label();
            this.ProgressBarSubmission = new ProgressBar();
            this.SubmitButton = new Button();
            ((ISupportInitialize) this.templateConfigSplitter).BeginInit();
            this.templateConfigSplitter.Panel1.SuspendLayout();
            this.templateConfigSplitter.Panel2.SuspendLayout();
            this.templateConfigSplitter.SuspendLayout();
            ((ISupportInitialize) this.gridView).BeginInit();
            this.groupBox1.SuspendLayout();
            base.SuspendLayout();
            resources.ApplyResources(this.templateConfigSplitter, "templateConfigSplitter");
            this.templateConfigSplitter.FixedPanel = FixedPanel.Panel2;
            this.templateConfigSplitter.Name = "templateConfigSplitter";
            resources.ApplyResources(this.templateConfigSplitter.Panel1, "templateConfigSplitter.Panel1");
            this.templateConfigSplitter.Panel1.Controls.Add(this.gridView);
            resources.ApplyResources(this.templateConfigSplitter.Panel2, "templateConfigSplitter.Panel2");
            this.templateConfigSplitter.Panel2.Controls.Add(this.groupBox1);
            this.templateConfigSplitter.Panel2.Controls.Add(this.ProgressBarSubmission);
            this.templateConfigSplitter.Panel2.Controls.Add(this.SubmitButton);
            resources.ApplyResources(this.gridView, "dataGridCallBook");
            this.gridView.AllowUserToAddRows = false;
            this.gridView.AllowUserToDeleteRows = false;
            this.gridView.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.gridView.Name = "dataGridCallBook";
            this.gridView.CellClick += delegate (object sender, DataGridViewCellEventArgs e) {
                try
                {
                    if ((this.gridView.Rows[e.RowIndex].Tag != null) && (this.gridView.Rows[e.RowIndex].Tag.GetType() == typeof(QSO)))
                    {
                        QSO tag = (QSO) this.gridView.Rows[e.RowIndex].Tag;
                        this.Label12.Text = tag.Country;
                        this.Label28.Text = tag.Band;
                        this.Label29.Text = tag.Mode;
                        if (this.currentStatistic.WorkedStatus.QslAndLotwRcvdStatus > ReceivedStatusEnum.Worked)
                        {
                            this.Label1.Text = "Confirmed";
                            this.Label1.BackColor = Color.LightGreen;
                            this.Label1.ForeColor = Color.Black;
                        }
                        else
                        {
                            this.Label1.Text = "Not confirmed";
                            this.Label1.BackColor = Color.White;
                            this.Label1.ForeColor = Color.DarkGray;
                        }
                        Mode mode = new Mode(tag.Mode);
                        Band band = this.currentStatistic.TheBands.GetBand(tag.Band);
                        if (mode.IsCW)
                        {
                            if (this.currentStatistic.WorkedStatus.Cw.QslAndLotwRcvdStatus > ReceivedStatusEnum.Worked)
                            {
                                this.Label27.Text = "Confirmed";
                                this.Label27.BackColor = Color.LightGreen;
                                this.Label27.ForeColor = Color.Black;
                            }
                            else
                            {
                                this.Label27.Text = "Not confirmed";
                                this.Label27.BackColor = Color.White;
                                this.Label27.ForeColor = Color.DarkGray;
                            }
                            if (band.WorkedStatus.Cw.QslAndLotwRcvdStatus > ReceivedStatusEnum.Worked)
                            {
                                this.Label11.Text = "Confirmed";
                                this.Label11.BackColor = Color.LightGreen;
                                this.Label11.ForeColor = Color.Black;
                            }
                            else
                            {
                                this.Label11.Text = "Not confirmed";
                                this.Label11.BackColor = Color.White;
                                this.Label11.ForeColor = Color.DarkGray;
                            }
                        }
                        else if (mode.IsDigital)
                        {
                            if (this.currentStatistic.WorkedStatus.Digital.QslAndLotwRcvdStatus > ReceivedStatusEnum.Worked)
                            {
                                this.Label27.Text = "Confirmed";
                                this.Label27.BackColor = Color.LightGreen;
                                this.Label27.ForeColor = Color.Black;
                            }
                            else
                            {
                                this.Label27.Text = "Not confirmed";
                                this.Label27.BackColor = Color.White;
                                this.Label27.ForeColor = Color.DarkGray;
                            }
                            if (band.WorkedStatus.Digital.QslAndLotwRcvdStatus > ReceivedStatusEnum.Worked)
                            {
                                this.Label11.Text = "Confirmed";
                                this.Label11.BackColor = Color.LightGreen;
                                this.Label11.ForeColor = Color.Black;
                            }
                            else
                            {
                                this.Label11.Text = "Not confirmed";
                                this.Label11.BackColor = Color.White;
                                this.Label11.ForeColor = Color.DarkGray;
                            }
                        }
                        else if (mode.IsPhone)
                        {
                            if (this.currentStatistic.WorkedStatus.Phone.QslAndLotwRcvdStatus > ReceivedStatusEnum.Worked)
                            {
                                this.Label27.Text = "Confirmed";
                                this.Label27.BackColor = Color.LightGreen;
                                this.Label27.ForeColor = Color.Black;
                            }
                            else
                            {
                                this.Label27.Text = "Not confirmed";
                                this.Label27.BackColor = Color.White;
                                this.Label27.ForeColor = Color.DarkGray;
                            }
                            if (band.WorkedStatus.Phone.QslAndLotwRcvdStatus > ReceivedStatusEnum.Worked)
                            {
                                this.Label11.Text = "Confirmed";
                                this.Label11.BackColor = Color.LightGreen;
                                this.Label11.ForeColor = Color.Black;
                            }
                            else
                            {
                                this.Label11.Text = "Not confirmed";
                                this.Label11.BackColor = Color.White;
                                this.Label11.ForeColor = Color.DarkGray;
                            }
                        }
                        else
                        {
                            this.Label27.Text = "Not supported";
                            this.Label27.BackColor = Color.White;
                            this.Label27.ForeColor = Color.DarkGray;
                            this.Label11.Text = "Not supported";
                            this.Label11.BackColor = Color.White;
                            this.Label11.ForeColor = Color.DarkGray;
                        }
                        if (band.WorkedStatus.QslAndLotwRcvdStatus > ReceivedStatusEnum.Worked)
                        {
                            this.Label26.Text = "Confirmed";
                            this.Label26.BackColor = Color.LightGreen;
                            this.Label26.ForeColor = Color.Black;
                        }
                        else
                        {
                            this.Label26.Text = "Not confirmed";
                            this.Label26.BackColor = Color.White;
                            this.Label26.ForeColor = Color.DarkGray;
                        }
                    }
                }
                catch (Exception exception)
                {
                    LogWriter.Write(exception);
                }
            };
            this.gridView.CellDoubleClick += delegate (object sender, DataGridViewCellEventArgs e) {
                try
                {
                    if (this.ContextMenuClickEvent != null)
                    {
                        this.ContextMenuClickEvent("eventEdit", this.gridView.Rows[e.RowIndex].Cells["qsoId"].Value.ToString());
                    }
                }
                catch (Exception exception)
                {
                    LogWriter.Write(exception, LogWriter.Log4OmLogLevel.Warning);
                }
            };
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.Label14);
            this.groupBox1.Controls.Add(this.Label13);
            this.groupBox1.Controls.Add(this.Label15);
            this.groupBox1.Controls.Add(this.LabelMode);
            this.groupBox1.Controls.Add(this.LabelFiltered);
            this.groupBox1.Controls.Add(this.Label26);
            this.groupBox1.Controls.Add(this.label4);
            this.groupBox1.Controls.Add(this.Label28);
            this.groupBox1.Controls.Add(this.Label29);
            this.groupBox1.Controls.Add(this.Label12);
            this.groupBox1.Controls.Add(this.Label27);
            this.groupBox1.Controls.Add(this.label9);
            this.groupBox1.Controls.Add(this.Label1);
            this.groupBox1.Controls.Add(this.label8);
            this.groupBox1.Controls.Add(this.label10);
            this.groupBox1.Controls.Add(this.Label11);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            resources.ApplyResources(this.Label14, "Label14");
            this.Label14.Name = "Label14";
            resources.ApplyResources(this.Label13, "Label13");
            this.Label13.Name = "Label13";
            resources.ApplyResources(this.Label15, "Label15");
            this.Label15.Name = "Label15";
            resources.ApplyResources(this.LabelMode, "LabelMode");
            this.LabelMode.BackColor = Color.Aquamarine;
            this.LabelMode.BorderStyle = BorderStyle.FixedSingle;
            this.LabelMode.Name = "LabelMode";
            resources.ApplyResources(this.LabelFiltered, "LabelFiltered");
            this.LabelFiltered.BackColor = Color.Aquamarine;
            this.LabelFiltered.BorderStyle = BorderStyle.FixedSingle;
            this.LabelFiltered.Name = "LabelFiltered";
            resources.ApplyResources(this.Label26, "Label26");
            this.Label26.BackColor = Color.White;
            this.Label26.BorderStyle = BorderStyle.FixedSingle;
            this.Label26.ForeColor = Color.DarkGray;
            this.Label26.Name = "Label26";
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            resources.ApplyResources(this.Label28, "Label28");
            this.Label28.BorderStyle = BorderStyle.FixedSingle;
            this.Label28.Name = "Label28";
            resources.ApplyResources(this.Label29, "Label29");
            this.Label29.BorderStyle = BorderStyle.FixedSingle;
            this.Label29.Name = "Label29";
            resources.ApplyResources(this.Label12, "Label12");
            this.Label12.BorderStyle = BorderStyle.FixedSingle;
            this.Label12.Name = "Label12";
            resources.ApplyResources(this.Label27, "Label27");
            this.Label27.BackColor = Color.White;
            this.Label27.BorderStyle = BorderStyle.FixedSingle;
            this.Label27.ForeColor = Color.DarkGray;
            this.Label27.Name = "Label27";
            resources.ApplyResources(this.label9, "label9");
            this.label9.Name = "label9";
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.BackColor = Color.White;
            this.Label1.BorderStyle = BorderStyle.FixedSingle;
            this.Label1.ForeColor = Color.DarkGray;
            this.Label1.Name = "Label1";
            resources.ApplyResources(this.label8, "label8");
            this.label8.Name = "label8";
            resources.ApplyResources(this.label10, "label10");
            this.label10.Name = "label10";
            resources.ApplyResources(this.Label11, "label11");
            this.Label11.BackColor = Color.White;
            this.Label11.BorderStyle = BorderStyle.FixedSingle;
            this.Label11.ForeColor = Color.DarkGray;
            this.Label11.Name = "label11";
            resources.ApplyResources(this.ProgressBarSubmission, "ProgressBarSubmission");
            this.ProgressBarSubmission.Name = "ProgressBarSubmission";
            resources.ApplyResources(this.SubmitButton, "SubmitButton");
            this.SubmitButton.BackColor = Color.Gold;
            this.SubmitButton.Name = "SubmitButton";
            this.SubmitButton.UseVisualStyleBackColor = false;
            this.SubmitButton.Click += new EventHandler(this.genericEventTabClick);
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Inherit;
            this.Controls.Add(this.templateConfigSplitter);
            this.DoubleBuffered = true;
            this.FormBorderStyle = FormBorderStyle.SizableToolWindow;
            this.Name = "AwardSubmissionForm";
            this.templateConfigSplitter.Panel1.ResumeLayout(false);
            this.templateConfigSplitter.Panel2.ResumeLayout(false);
            ((ISupportInitialize) this.templateConfigSplitter).EndInit();
            this.templateConfigSplitter.ResumeLayout(false);
            ((ISupportInitialize) this.gridView).EndInit();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            base.ResumeLayout(false);
        }

        /// <summary>
        /// Runs after each refresh completes, so the freshly filled grid starts with no row
        /// selected.
        /// </summary>
        private void LoadDataGridView(object sender, EventArgs e)
        {
            this.gridView.ClearSelection();
        }

        /// <summary>
        /// Only one refresh runs at a time. If a call arrives while the worker is busy, only the
        /// wait cursor is set and the call is dropped. The completed handler resets the populating
        /// flag.
        /// </summary>
        private void PopulateGrid(QueryParameters parameters)
        {
            // A call made while DgViewPopulating is set is ignored outright, without touching the
            // cursor, and its parameters are not kept for later.
            if (this.DgViewPopulating)
            {
                return;
            }
            if ((this.refreshWorker != null) && this.refreshWorker.IsBusy)
            {
                this.SetPopulating(true);
                return;
            }
            try
            {
                // A new worker per refresh, so its completion handler is attached only once.
                this.refreshWorker = new BackgroundWorker();
                this.refreshWorker.WorkerReportsProgress = true;
                // The completed handler runs on the UI thread because the worker was started
                // there, so Invoke marshals nothing extra. ResumeLayout and the populating reset
                // happen even if clearing the selection throws.
                this.refreshWorker.RunWorkerCompleted += delegate (object sender, RunWorkerCompletedEventArgs e) {
                    EventHandler method = null;
                    try
                    {
                        if (method == null)
                        {
                            method = new EventHandler(this.LoadDataGridView);
                        }
                        this.Invoke(method);
                    }
                    finally
                    {
                        this.gridView.ResumeLayout();
                        this.SetPopulating(false);
                    }
                };
                // Rows are produced in RefreshWorkerDoWork and added one at a time by
                // RefreshWorkerProgressChanged.
                this.refreshWorker.ProgressChanged += new ProgressChangedEventHandler(this.RefreshWorkerProgressChanged);
                this.refreshWorker.DoWork += new DoWorkEventHandler(this.RefreshWorkerDoWork);
                // Set before the rows are cleared, so an overlapping call returns early at the
                // flag check above.
                this.SetPopulating(true);
                this.gridView.SuspendLayout();
                // Clearing happens on the UI thread before the worker starts, so each refresh
                // rebuilds the list from empty.
                this.gridView.Rows.Clear();
                // With no open database the refresh stops, and the layout suspension and
                // populating state are undone here because the worker never starts.
                if (DatabaseManagement.CurrentDatabase == null)
                {
                    this.gridView.ResumeLayout();
                    this.SetPopulating(false);
                    return;
                }
                // Columns must exist before the worker reports its first row, since cells are
                // filled by ColumnId.
                this.InitializeDGView();
                // The parameters, including the conditions AddFilter added, become the worker's
                // Argument.
                this.refreshWorker.RunWorkerAsync(parameters);
            }
            catch
            {
                this.gridView.ResumeLayout();
            }
        }

        /// <summary>
        /// Runs on the worker thread and touches no controls; every qualifying QSO reaches the UI
        /// through ReportProgress.
        /// </summary>
        private void RefreshWorkerDoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                QueryParameters argument = (QueryParameters) e.Argument;
                // Results come back ordered by call ascending, which is also the order in which
                // rows are added.
                SortParameters sortBy = new SortParameters();
                SortParameter item = new SortParameter();
                item.OrderBy = "call";
                item.OrderType = "ASC";
                sortBy.Add(item);
                this.fullLog = new Log();
                int fieldIndex = 0;
                // Parameters with an empty Query are renamed field0, field1, ... in order. This
                // changes the caller's QueryParameters objects in place, since the same list is
                // passed through.
                foreach (QueryParameter parameter in argument)
                {
                    if (string.IsNullOrEmpty(parameter.Query))
                    {
                        parameter.ParamName = "field" + fieldIndex++;
                    }
                }
                this.fullLog = DatabaseManagement.CurrentDatabase.GetLog(argument, sortBy);
                foreach (QSO qso in this.fullLog)
                {
                    // A contact is listed if its band is at least worked, or if its mode on that
                    // band is confirmed (above Worked). Other contacts from the query never reach
                    // the grid.
                    Band band = this.currentStatistic.GetBand(qso.Band);
                    // The mode is looked up on the QSO's band, so the mode test is made per band.
                    Mode mode = band.GetMode(qso.Mode);
                    if ((band.WorkedStatus.QslAndLotwRcvdStatus != ReceivedStatusEnum.NotWorked) || (mode.WorkedStatus.QslAndLotwRcvdStatus > ReceivedStatusEnum.Worked))
                    {
                        // The QSO rides in UserState so that the ProgressChanged handler can build
                        // the row on the UI thread.
                        this.refreshWorker.ReportProgress(0, qso);
                    }
                }
            }
            catch (Exception exception)
            {
                // Any failure, including one partway through the loop, is logged and the worker
                // completes normally, leaving the rows already reported in place.
                LogWriter.Write(exception);
            }
        }

        /// <summary>
        /// Runs once per ReportProgress call; e.UserState is the QSO the worker passed.
        /// </summary>
        private void RefreshWorkerProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            // Anonymous delegate.
                this.Invoke(new EventHandler(
                    delegate(object d, EventArgs transfer)
                    {                               
            // Any exception ends the work for this row with a logged warning; the row already
            // added stays, with its later cells, qsoId and checkbox left unset.
            try
            {
                QSO userState = (QSO) e.UserState;
                // The row is added here on the UI thread because this runs inside Invoke; the
                // worker only passes each QSO through ReportProgress.
                int index = this.gridView.Rows.Add();
                this.gridView.Rows[index].Tag = userState;
                // Iterates the same configuration that built the columns, so Cells[ColumnId] finds
                // a column for every entry.
                foreach (ViewConfiguration configuration in this.DgViewInitializedItems)
                {
                    // A ColumnId that is not a QSO property gives a null PropertyInfo. GetValue
                    // then throws, the catch logs a warning, and the rest of this row's columns
                    // stay empty.
                    PropertyInfo property = typeof(QSO).GetProperty(configuration.ColumnId);
                    // The branch follows ConfigType: report fields get spaced forms, typed fields
                    // get parsed values or null, and anything else shows raw text.
                    switch (configuration.ConfigType)
                    {
                        case ItemType.Numeric1:
                            // Only these three ColumnIds are mapped; any other Numeric1 column
                            // leaves this switch and shows raw text below.
                            switch (configuration.ColumnId)
                            {
                                case "rst_rcvd":
                                case "rst_sent":
                                case "sync_state":
                                    // Short and long signal-report forms are shown as one spaced
                                    // three-digit form, so "59", "599" and "5999" all display as
                                    // "5 9 9". Any value not listed falls through to the raw text
                                    // below.
                                    switch (property.GetValue(userState, null).ToString())
                                    {
                                        case "599":
                                        case "59":
                                        case "5999":
                                            this.gridView.Rows[index].Cells[configuration.ColumnId].Value = "5 9 9";
                                            // continue moves on to the next column in the foreach,
                                            // so the raw-value assignment after the switch is
                                            // skipped for a matched report.
                                            continue;

                                        case "579":
                                        case "57":
                                        case "5799":
                                            this.gridView.Rows[index].Cells[configuration.ColumnId].Value = "5 7 9";
                                            continue;

                                        case "569":
                                        case "56":
                                        case "5699":
                                            this.gridView.Rows[index].Cells[configuration.ColumnId].Value = "5 6 9";
                                            continue;

                                        case "559":
                                        case "55":
                                        case "5599":
                                            this.gridView.Rows[index].Cells[configuration.ColumnId].Value = "5 5 9";
                                            continue;

                                        case "549":
                                        case "54":
                                        case "5499":
                                            this.gridView.Rows[index].Cells[configuration.ColumnId].Value = "5 4 9";
                                            continue;

                                        case "539":
                                        case "53":
                                        case "5399":
                                            this.gridView.Rows[index].Cells[configuration.ColumnId].Value = "5 3 9";
                                            continue;
                                    }
                                    // An unlisted report such as "339" reaches here and is written
                                    // below as raw text.
                                    break;
                            }
                            this.gridView.Rows[index].Cells[configuration.ColumnId].Value = property.GetValue(userState, null).ToString();
                            break;

                        case ItemType.Numeric2:
                            switch (configuration.ColumnId)
                            {
                                case "contestNr":
                                case "stxString":
                                case "srxString":
                                    // Unlike the Numeric1 list, "599" and its forms are not mapped
                                    // here, so a value of "599" breaks out and is shown raw.
                                    switch (property.GetValue(userState, null).ToString())
                                    {
                                        case "579":
                                        case "57":
                                        case "5799":
                                            this.gridView.Rows[index].Cells[configuration.ColumnId].Value = "5 7 9";
                                            continue;
                                        case "569":
                                        case "56":
                                        case "5699":
                                            this.gridView.Rows[index].Cells[configuration.ColumnId].Value = "5 6 9";
                                            continue;
                                        case "559":
                                        case "55":
                                        case "5599":
                                            this.gridView.Rows[index].Cells[configuration.ColumnId].Value = "5 5 9";
                                            continue;
                                        case "549":
                                        case "54":
                                        case "5499":
                                            this.gridView.Rows[index].Cells[configuration.ColumnId].Value = "5 4 9";
                                            continue;
                                        case "539":
                                        case "53":
                                        case "5399":
                                            this.gridView.Rows[index].Cells[configuration.ColumnId].Value = "5 3 9";
                                            continue;
                                        // "42" is skipped with no value written, so its cell stays
                                        // empty.
                                        case "42":
                                            continue;
                                    }
                                    break;

                                // Numeric2 columns outside the three report fields always show
                                // their raw text.
                                default:
                                    this.gridView.Rows[index].Cells[configuration.ColumnId].Value = property.GetValue(userState, null).ToString();
                                    continue;
                            }
                            // Reached only for the three report fields when their value matches no
                            // case above.
                            this.gridView.Rows[index].Cells[configuration.ColumnId].Value = property.GetValue(userState, null).ToString();
                            break;

                        case ItemType.date:
                            DateTime date;
                            // Functions.ConvertDate reshapes the stored text before
                            // DateTime.TryParse; text that still fails to parse leaves the cell
                            // null instead of raising.
                            if (DateTime.TryParse(Functions.ConvertDate(property.GetValue(userState, null).ToString()), out date))
                            {
                                this.gridView.Rows[index].Cells[configuration.ColumnId].Value = date;
                            }
                            else
                            {
                                this.gridView.Rows[index].Cells[configuration.ColumnId].Value = null;
                            }
                            break;

                        case ItemType.Time:
                            DateTime time;
                            // Follows the same path as date, through Functions.ConvertTime; the
                            // column's "t" format then shows the parsed value as a short time.
                            if (DateTime.TryParse(Functions.ConvertTime(property.GetValue(userState, null).ToString()), out time))
                            {
                                this.gridView.Rows[index].Cells[configuration.ColumnId].Value = time;
                            }
                            else
                            {
                                this.gridView.Rows[index].Cells[configuration.ColumnId].Value = null;
                            }
                            break;

                        case ItemType.Numeric:
                            int numeric;
                            // Text that is not a whole number in Int32 range, such as "12a", an
                            // empty string or "99999999999", leaves the cell null.
                            if (int.TryParse(property.GetValue(userState, null).ToString(), out numeric))
                            {
                                this.gridView.Rows[index].Cells[configuration.ColumnId].Value = numeric;
                            }
                            else
                            {
                                this.gridView.Rows[index].Cells[configuration.ColumnId].Value = null;
                            }
                            break;

                        case ItemType.Decimal:
                            decimal decimalValue;
                            // A '.' is swapped for the current culture's decimal separator before
                            // parsing, so "1.5" still parses under a comma culture. A value that
                            // already uses the culture separator is left as it is.
                            if (decimal.TryParse(property.GetValue(userState, null).ToString().Replace(".", CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator), out decimalValue))
                            {
                                this.gridView.Rows[index].Cells[configuration.ColumnId].Value = decimalValue;
                            }
                            else
                            {
                                this.gridView.Rows[index].Cells[configuration.ColumnId].Value = null;
                            }
                            break;

                        // Every other ConfigType is shown as the property's text; a null property
                        // value makes ToString throw, which the catch logs.
                        default:
                            this.gridView.Rows[index].Cells[configuration.ColumnId].Value = property.GetValue(userState, null).ToString();
                            break;
                    }
                }
                // Double-click reads this hidden qsoId cell, so it must be set for every row.
                this.gridView.Rows[index].Cells["qsoId"].Value = userState.QsoId;
                // The checkbox starts as false, so the row is shown as not ticked.
                this.gridView.Rows[index].Cells["CheckSubmitted"].Value = false;
            }
            catch (Exception exception)
            {
                // Only a warning is logged, and the next reported QSO is still processed.
                LogWriter.Write(exception, LogWriter.Log4OmLogLevel.Warning);
            }
                        }));
        }

        /// <summary>
        /// action is "eventEdit" for a double-click; qsoId is the text of the hidden qsoId cell.
        /// </summary>
        public delegate void ContextMenuClickHandler(string action, string qsoId);
    }
}
