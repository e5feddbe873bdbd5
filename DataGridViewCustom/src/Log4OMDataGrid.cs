/*
 * Shows QSO records in a DataGridView. Each load runs on a BackgroundWorker and takes its records
 * from a Log handed in by the host or from a database query built from merged search criteria.
 * UpdateStatus starts every load: it clears the rows, has DefineDataGridView build the columns
 * from the view configurations when needed, and starts the worker, whose DoWork reports each QSO
 * to ProgressChanged, which fills one row. RunWorkerCompleted mirrors the result into a detached
 * ExternalLookup window, which is tied to this instance by a Guid name, and clears the busy state.
 * Cell edits are written back to the database by DataGridTag_Validating, while double-clicks and
 * context menu choices raise ContextMenuClickEvent with an action name and a QSO id.
 */
using System;
using LogOM.BE;
using LogOM.BL;
using LogOM.Common;
using LogOM.Storage;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Reflection;

namespace DataGridViewCustom
{
    /// <summary>
    /// User Control to visualize the LogOM DataBase Data as h grid 
    /// </summary>
    public partial class Log4OMDataGrid : UserControl
    {
        #region Callbacks

        /// <summary>
        /// Raised with an action key and the QSO id as text: "EDIT" from a double-click, or the
        /// Name of the clicked context menu item. The same event of a detached ExternalLookup
        /// window is forwarded through it too.
        /// </summary>
        public delegate void ContextMenuClickHandler(string action, string qsoId);
        public event ContextMenuClickHandler ContextMenuClickEvent;

        /// <summary>
        /// Raised from Busy(false), so it fires at the end of every load, including the early exit
        /// in UpdateStatus when no database is open, and also when a detached window reports its
        /// own refresh.
        /// </summary>
        public delegate void RefreshCompletedHandler();
        public event RefreshCompletedHandler RefreshCompletedEvent;

        #endregion
        
        #region P R I V A T E    V A R I B A L E S

        /// <summary>
        /// Column definitions used both to build the grid columns and to fill each row. ConfigType
        /// and RefreshConfig replace them from file, and the configuration editor receives this
        /// same object.
        /// </summary>
        private ViewConfigurations actualViewConfigurations = new ViewConfigurations();
        /// <summary>
        /// Criteria picked in the search dialog; DoWork merges them first and then merges
        /// externalParameters on top of them.
        /// </summary>
        private QueryParameters actualParameters = new QueryParameters();
        /// <summary>
        /// Copied to every data column's ReadOnly when the columns are built, and also decides
        /// whether string codes are translated into labels when rows are filled.
        /// </summary>
        private bool readOnly = true;
        private ConfigurationType configType = ConfigurationType.Fields;
        /// <summary>
        /// Starting value until Load replaces it with the stored user setting;
        /// textBoxMaxItems_TextChanged keeps it in step with the text box.
        /// </summary>
        private int maxitems = 5000;
        /// <summary>
        /// Criteria supplied by the host through ExternalParameters or Update(QueryParameters); a
        /// detached window that does not use a log also receives these, not the search dialog's.
        /// </summary>
        private QueryParameters externalParameters = new QueryParameters();
        /// <summary>
        /// Chooses in DoWork between showing externalLog (UseLog) and querying the database
        /// (UseQueryParameters), and decides which toolbar items are visible.
        /// </summary>
        private DataGridVisualizationMethod visualizationMethod;
        /// <summary>
        /// True once DefineDataGridView has built the columns for the current configuration;
        /// cleared wherever the configuration changes so that the next build runs again.
        /// </summary>
        private bool actualViewConfigurationsFromFile = false;
        /// <summary>
        /// These lookup flags, together with showEdit, decide which items the right-click menu
        /// offers for a row.
        /// </summary>
        private bool showHrdLoglink;
        private bool showClubLoglink;
        private bool showHamQthlink;
        private bool showQrzComlink;
        /// <summary>
        /// Log supplied by the host; with UseLog, DoWork displays exactly this log and runs no
        /// query.
        /// </summary>
        private Log externalLog = new Log();
        private bool showEdit = true;
        /// <summary>
        /// Read only in Load, so it has to be set before the control loads to show or hide the
        /// detach button.
        /// </summary>
        private bool showDetachButton;
        private string gridName = string.Empty;
        /// <summary>
        /// Its string form becomes the Name of the detached ExternalLookup window, which is how
        /// AddRow, UpdateGridViewCustom and buttonFullView_Click find the window belonging to this
        /// control among all open forms.
        /// </summary>
        private Guid instanceGuid = Guid.NewGuid();
        /// <summary>
        /// Set and cleared only through Busy; while true, UpdateStatus starts no new load and
        /// DataGridTag_Validating ignores cell changes.
        /// </summary>
        private bool busy;
        /// <summary>
        /// UpdateStatus creates a new worker for each load; this field points at the latest one,
        /// which DoWork and ProgressChanged use for their cancellation checks.
        /// </summary>
        private BackgroundWorker backgroundWorker;
        /// <summary>
        /// Log of the last load: DoWork replaces it with a new Log when it starts, then with
        /// externalLog or the query result; a detached UseLog window is filled from it.
        /// </summary>
        private Log tempLog = new Log();
        /// <summary>
        /// Read by DefineDataGridView and when rows are filled, so a change takes effect the next
        /// time the columns are built.
        /// </summary>
        private bool showCheckbox;
        /// <summary>
        /// When false, the host drives loading through Update or RefreshLog; the refresh button is
        /// hidden and the search dialog does not reload the grid.
        /// </summary>
        private bool autonomousSearch = true;
        /// <summary>
        /// Header text of the checkbox column.
        /// </summary>
        private string checkboxName = string.Empty;
        #endregion

        #region P U B L I C    P R O P E R T I E S
        /// <summary>
        /// The show-all button appears only in multi-select mode, because selecting every row is
        /// only possible there.
        /// </summary>
        public bool MultiSelect
        {
            get
            {
                return dataGridViewMain.MultiSelect;
            }
            set
            {
                dataGridViewMain.MultiSelect = value;
                if (value)
                {
                    buttonShowAll.Visible = true;
                }
                else
                {
                    buttonShowAll.Visible = false;
                }
            }
        }
        /// <summary>
        /// Written to the debug log when the columns are built and passed to a detached window as
        /// its grid name.
        /// </summary>
        public String GridName { get => gridName; set => gridName = value; }
        /// <summary>
        /// Returns the log of the last load itself; with UseLog it is the same object as the
        /// external log.
        /// </summary>
        public LogOM.BE.Log TempLog { get => tempLog; }
        public LogOM.BE.ViewConfigurations ActualViewConfigurations { get => actualViewConfigurations; }
        /// <summary>
        /// Shows or hides the refresh button at once; Load applies the same rule again.
        /// </summary>
        public bool AutonomousSearch { get => autonomousSearch; set { autonomousSearch = value; buttonRefresh.Visible = autonomousSearch; } }
        public string CheckboxName { get => checkboxName; set => checkboxName = value; }
        public bool AllowUserToDeleteRows
        {
            get
            {
                return dataGridViewMain.AllowUserToDeleteRows;
            }
            set
            {
                dataGridViewMain.AllowUserToDeleteRows = value;
            }
        }
        /// <summary>
        /// Takes effect the next time the columns are built and rows are filled; the existing
        /// columns keep their ReadOnly value until then.
        /// </summary>
        public Boolean ReadOnlyGrid
        {
            get { return readOnly; }
            set { readOnly = value; }
        }
        /// <summary>
        /// UseLog hides the search button and the max-items box because DoWork then shows
        /// externalLog and uses neither the criteria nor the limit. Load sets the same visibility
        /// again.
        /// </summary>
        public DataGridVisualizationMethod VisualizationMethod
        {
            get { return visualizationMethod; }
            set
            {
                visualizationMethod = value;
                if (visualizationMethod == DataGridVisualizationMethod.UseLog)
                {
                    buttonParameters.Visible = false;
                    textBoxMaxItems.Visible = false;
                    label2.Visible = false;
                }
                else
                {
                    buttonParameters.Visible = true;
                    textBoxMaxItems.Visible = true;
                    label2.Visible = true;
                }
            }
        }
        /// <summary>
        /// Only stores the log; nothing is shown until the next UpdateStatus, whereas Update(Log)
        /// stores and reloads in one step.
        /// </summary>
        public Log ExternalLog
        {
            set
            {
                externalLog = value;
            }
        }
        /// <summary>
        /// Setting this starts a reload at once.
        /// </summary>
        public QueryParameters ExternalParameters
        {
            set
            {
                externalParameters = value;
                UpdateStatus();
            }
        }
        /// <summary>
        /// Criteria picked in the search dialog; the host's criteria are not included.
        /// </summary>
        public QueryParameters Parameters
        {
            get { return actualParameters; }
        }
        /// <summary>
        /// Writing the text box raises its TextChanged handler, which also stores the value in the
        /// user configuration; for example, setting 200 leaves maxitems at 200 and
        /// MaximumViewableQsoNumber at 200.
        /// </summary>
        public int MaxItems
        {
            get { return maxitems; }
            set
            {
                try
                {                    
                    textBoxMaxItems.Text = value.ToString();
                    maxitems = value;
                }
                catch
                {
                    textBoxMaxItems.Text = maxitems.ToString();
                }
            }
        }
        /// <summary>
        /// Reloads the column definitions from file for the new type and clears the built flag, so
        /// the next load rebuilds the columns. If loading throws, the error is swallowed:
        /// configType keeps the new value while actualViewConfigurations keeps the old list.
        /// </summary>
        public ConfigurationType ConfigType
        {
            get { return configType; }
            set
            {
                try
                {
                    configType = value;

                    FileManagement fm = new FileManagement();
                    actualViewConfigurations = fm.LoadViewConfiguration(configType);

                    actualViewConfigurationsFromFile = false; ;
                }
                catch
                {
                }
            }
        }
        /// <summary>
        /// These flags are read each time the context menu is built, so a change applies to the
        /// next right-click.
        /// </summary>
        public bool ShowEdit
        {
            get { return showEdit; }
            set { showEdit = value; }
        }
        public bool ShowClublog
        {
            get { return showClubLoglink; }
            set { showClubLoglink = value; }
        }
        public bool ShowHrdLog
        {
            get { return showHrdLoglink; }
            set { showHrdLoglink = value; }
        }
        public bool ShowHamQth
        {
            get { return showHamQthlink; }
            set { showHamQthlink = value; }
        }
        public bool ShowQrzCom
        {
            get { return showQrzComlink; }
            set { showQrzComlink = value; }
        }
        /// <summary>
        /// Read only in Load.
        /// </summary>
        public bool ShowDetachButton
        {
            get { return showDetachButton; }
            set { showDetachButton = value; }
        }
        /// <summary>
        /// Read when the columns are built and when each row is filled.
        /// </summary>
        public bool ShowCheckbox
        {
            get { return showCheckbox; }
            set { showCheckbox = value; }
        }

        #endregion

        /// <summary>
        /// Only builds the designer controls; the grid has no columns until DefineDataGridView runs
        /// from UpdateStatus or RefreshColumns.
        /// </summary>
        public Log4OMDataGrid()
        {
            InitializeComponent();
        }

        #region U S E R    F U N C T I O N

        /// <summary>
        /// Get the current selected QSOs
        /// </summary>
        /// <returns>Selected Log</returns>
        public Log GetCurrentLog()
        {
            // Returns the copies made by QSO.Clone from the selected rows, or from every row when
            // none is selected; rows whose Tag holds another type are skipped. A row with a null
            // Tag makes GetType throw, and the catch then logs the error and returns an empty Log.
            try
            {
                Log selectedLog = new Log();

                // For example, three selected rows give a log of three copies, while a 50-row grid
                // with no selection gives a copy of every row tagged with a QSO.
                if (dataGridViewMain.SelectedRows.Count > 0)
                {
                    foreach (DataGridViewRow dgr in dataGridViewMain.SelectedRows)
                    {
                        if (dgr.Tag.GetType() == typeof(QSO))
                        {
                            QSO selectedQso = (QSO)((QSO)dgr.Tag).Clone();
                            selectedLog.Add(selectedQso);
                        }
                    }
                    return selectedLog;
                }
                else
                {
                    foreach (DataGridViewRow dgr in dataGridViewMain.Rows)
                    {
                        if (dgr.Tag.GetType() == typeof(QSO))
                        {
                            QSO selectedQso = (QSO)((QSO)dgr.Tag).Clone();
                            selectedLog.Add(selectedQso);
                        }
                    }
                    return selectedLog;
                }
            }
            catch (Exception ex)
            {
                LogOM.Common.LogWriter.Write(ex);
                return new Log();
            }
        }

        /// <summary>
        /// Refresh the current Log Status in view
        /// </summary>
        public void RefreshLog()
        {
            UpdateStatus();
        }

        /// <summary>
        /// Cancellation is requested only from a worker that exists and is running; UpdateStatus
        /// turns on WorkerSupportsCancellation, and DoWork stops reporting once it sees
        /// CancellationPending.
        /// </summary>
        private void CancelAsync()
        {
            if (backgroundWorker != null)
            {
                if (backgroundWorker.IsBusy)
                {
                    backgroundWorker.CancelAsync();
                }
            }
        }
        #endregion

        #region E V E N T   H A N D L E R

        /// <summary>
        /// Get the external Log
        /// </summary>
        /// <returns>External Log</returns>
        public Log GetExternalLog()
        {
            return externalLog;
        }

        /// <summary>
        /// Load handler for control
        /// </summary>
        /// <param name="sender">Sender</param>
        /// <param name="e">EventArgs</param>
        private void Log4OMDataGrid_Load(object sender, EventArgs e)
        {
            // DoubleBuffered is a protected member of Control, so it is set through reflection
            // with NonPublic | Instance to turn on double buffering for the inner grid, which
            // reduces flicker while many rows are added.
            Type dgvType = dataGridViewMain.GetType();
            PropertyInfo pi = dgvType.GetProperty("DoubleBuffered",
                BindingFlags.NonPublic | BindingFlags.Instance);
            pi.SetValue(dataGridViewMain, true, null);
            
            //setting control visibile/invisible depending on the visualization method specified in control.
            
            if (visualizationMethod == DataGridVisualizationMethod.UseLog)
            {
                buttonParameters.Visible = false;
                textBoxMaxItems.Visible = false;
                label2.Visible = false;
            }
            else
            {
                buttonParameters.Visible = true;
                textBoxMaxItems.Visible = true;
                label2.Visible = true;
            }

            // Applies visibility flags that may have been set before the controls were shown.
            buttonRefresh.Visible = autonomousSearch;
            buttonDetach.Visible = showDetachButton;

            // Goes through the MaxItems setter, so the text box and maxitems take the stored user
            // value, and the TextChanged handler writes that same value back to the configuration.
            MaxItems = Storage.TheUserConfiguration.MaximumViewableQsoNumber;            
        }

        /// <summary>
        /// Handles CellValueChanged, attached and detached in code, and writes one edited cell back
        /// to the database. It converts the cell text into the stored form for the column's
        /// ItemType, calls EditQso with that single field and the row's QSO id, then puts a typed
        /// value back into the cell. Changes made during a load (busy) and in the checkbox column
        /// are ignored.
        /// </summary>
        private void DataGridTag_Validating(object sender, DataGridViewCellEventArgs e)
        {
            if (busy)
            {
                return;
            }

            // check if the control is validating check box
            try
            {
                if (dataGridViewMain.Columns[e.ColumnIndex].Name == "DataGridCheck")
                {
                    return;
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }

            //unsubscribe from validate event to avoid recursive call
            try
            {
                dataGridViewMain.CellValueChanged -= new DataGridViewCellEventHandler(DataGridTag_Validating);

                // retrieve view configuration reference stored in tag
                ViewConfiguration vc = (ViewConfiguration)dataGridViewMain.Columns[e.ColumnIndex].Tag;

                // check if the current cell is the one storing the QSO id
                string validatingQSOId = dataGridViewMain.Rows[e.RowIndex].Cells["DataGridTag"].FormattedValue.ToString();
                // The id comes from the hidden DataGridTag column; an empty id ends the edit
                // without writing anything, and the finally block still re-attaches the handler.
                if (string.IsNullOrEmpty(validatingQSOId))
                {
                    return;
                }

                // create a list of parameters based on the type of column
                Dictionary<string, string> parameters = new Dictionary<string, string>();
                // Each case yields one entry keyed by the column id. An unparsable date, time,
                // number or decimal returns without writing, leaving the typed text in the cell.
                // Types without a case here, BOOLEAN among them, add nothing, so the count check
                // below returns.
                switch (vc.ConfigType)
                {
                    case ItemType.STRING:
                        parameters.Add(vc.ColumnId, dataGridViewMain.Rows[e.RowIndex].Cells[e.ColumnIndex].FormattedValue.ToString().Trim());
                        break;
                    case ItemType.DATE:
                        string dateOrg = dataGridViewMain.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString().Trim();
                        DateTime dt = DateTime.MinValue;
                        if (DateTime.TryParse(dateOrg, out dt))
                        {
                            // Dates are stored as eight digits in year, month, day order, whatever
                            // layout the user typed, as long as DateTime.TryParse accepts it in
                            // the current culture.
                            parameters.Add(vc.ColumnId, dt.ToString("yyyyMMdd"));
                        }
                        else
                        {
                            return;
                        }
                        break;
                    case ItemType.TIME:
                        string time = dataGridViewMain.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString().Trim();
                        DateTime dtTime = DateTime.MinValue;
                        if (DateTime.TryParse(time, out dtTime))
                        {
                            // Times are stored as six digits; for example, a cell showing "14:05"
                            // parses to 14:05:00 and is stored as "140500".
                            parameters.Add(vc.ColumnId, dtTime.ToString("HHmmss"));
                        }
                        else
                        {
                            return;
                        }                        
                        break;
                    case ItemType.NUMERIC:
                        string numeric = dataGridViewMain.Rows[e.RowIndex].Cells[e.ColumnIndex].FormattedValue.ToString().Trim();
                        int intValue = 0;
                        if (int.TryParse(numeric, out intValue))
                        {
                            // Printing the parsed int normalizes the text: "007" is stored as "7",
                            // while "7.5" fails int.TryParse and nothing is written.
                            parameters.Add(vc.ColumnId, intValue.ToString());
                        }
                        else
                        {
                            return;
                        }                        
                        break;
                    case ItemType.FLOAT:
                        string floatValue = dataGridViewMain.Rows[e.RowIndex].Cells[e.ColumnIndex].FormattedValue.ToString().Trim();
                        decimal floatValueParsed = 0m;
                        if (decimal.TryParse(floatValue, out floatValueParsed))
                        {
                            // Parsing and printing both use the current culture; the text was
                            // trimmed above, so " 3.5 " is stored as "3.5" where the point is the
                            // decimal separator.
                            parameters.Add(vc.ColumnId, floatValueParsed.ToString());
                        }
                        else
                        {
                            return;
                        }                        
                        break;
                    default:
                        break;
                }

                // if no qso to update, return back
                if (parameters.Count == 0)
                {
                    return;
                }

                // Update db
                DatabaseManagement.CurrentDatabase.EditQso(parameters, validatingQSOId);

                PropertyInfo pi = typeof(QSO).GetProperty(vc.ColumnId);

                // Puts the stored text back into the cell as the column's value type, so the grid
                // shows what was saved. Dates and times go through Functions.ConvertDate and
                // ConvertTime; when DateTime.TryParse rejects the converted text, that text is
                // placed in the cell as it is.
                switch (vc.ConfigType)
                {
                    case ItemType.STRING:
                        dataGridViewMain.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = parameters[vc.ColumnId];
                        break;
                    case ItemType.DATE:
                        DateTime dateOrg;
                        if (DateTime.TryParse(Functions.ConvertDate(parameters[vc.ColumnId]), out dateOrg))
                        {
                            dataGridViewMain.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = dateOrg;    
                        }
                        else
                        {
                            dataGridViewMain.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = Functions.ConvertDate(parameters[vc.ColumnId]);
                        }
                        break;
                    case ItemType.TIME:
                        DateTime dt;
                        if (DateTime.TryParse(Functions.ConvertTime(parameters[vc.ColumnId]), out dt))
                        {
                            dataGridViewMain.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = dt;
                        }
                        else
                        {
                            dataGridViewMain.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = Functions.ConvertTime(parameters[vc.ColumnId]);
                        }
                        break;
                    case ItemType.NUMERIC:
                        int numeric;
                        if (int.TryParse(parameters[vc.ColumnId], out numeric))
                        {
                            dataGridViewMain.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = numeric;
                        }
                        else
                        {
                            dataGridViewMain.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = parameters[vc.ColumnId];
                        }
                        break;
                    case ItemType.FLOAT:
                        decimal floatValueParsed;
                        if (decimal.TryParse(parameters[vc.ColumnId], out floatValueParsed))
                        {
                            dataGridViewMain.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = floatValueParsed;
                        }
                        else
                        {
                            dataGridViewMain.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = parameters[vc.ColumnId];
                        }
                        break;
                    case ItemType.BOOLEAN:
                        dataGridViewMain.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = parameters[vc.ColumnId];
                        break;
                    default:
                        dataGridViewMain.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = parameters[vc.ColumnId];
                        break;
                }
            }
            catch (System.Exception ex)
            {
                // Any exception, including one from EditQso, is shown to the user; the finally
                // block then re-attaches the handler on every path that passed the unsubscribe.
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
            finally
            {
                //resubscribe from editing event
                dataGridViewMain.CellValueChanged += new DataGridViewCellEventHandler(DataGridTag_Validating);                
            }
        }

        /// <summary>
        /// Both overloads replace one input and reload at once. With the other VisualizationMethod
        /// the new value is stored but DoWork ignores it until the method changes.
        /// </summary>
        public void Update(Log log)
        {
            externalLog = log;
            UpdateStatus();
        }

        public void Update(QueryParameters qps)
        {
            externalParameters = qps;
            UpdateStatus();
        }

        /// <summary>
        /// Reloads the column definitions from file for the current configType, marks the columns
        /// for rebuilding and starts a full reload, which rebuilds them before querying. Errors are
        /// only logged.
        /// </summary>
        public void RefreshConfig()
        {
            try
            {
                FileManagement fm = new FileManagement();
                actualViewConfigurations = fm.LoadViewConfiguration(configType);
                actualViewConfigurationsFromFile = false;

                UpdateStatus();
            }
            catch (System.Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Rebuilds the columns from the definitions already in memory without reading the file;
        /// the rows are cleared and stay empty until the next load.
        /// </summary>
        public void RefreshColumns()
        {
            dataGridViewMain.Rows.Clear();

            actualViewConfigurationsFromFile = false;

            DefineDataGridView();
        }

        /// <summary>
        /// Builds the column layout: an optional checkbox column first, one column per view
        /// configuration in its configured order, then the hidden DataGridTag column that holds
        /// each row's QSO id. It runs only while the built flag is false, so repeated loads keep
        /// the existing columns.
        /// </summary>
        private void DefineDataGridView()
        {
            try
            {
                if (!actualViewConfigurationsFromFile)
                {
                    LogWriter.Write("Load Columns for DataView :" + gridName, LogWriter.Log4OmLogLevel.DEBUG);
                    // The flag is set before building, so if building throws, it stays true and
                    // the partly built columns are kept until the configuration is reset.
                    actualViewConfigurationsFromFile = true;

                    // clear databinding
                    dataGridViewMain.Rows.Clear();
                    dataGridViewMain.Columns.Clear();

                    //Chnage FontSize
                    if (actualViewConfigurations.FontSize > 0)
                    {
                        // The font family is fixed; a size of 0 or less keeps the current font.
                        dataGridViewMain.DefaultCellStyle.Font = new Font("Microsoft Sans Serif", actualViewConfigurations.FontSize);
                    }

                    // add checkbox column
                    int increment = 0;
                    // This column's Tag stays null, which AddRow uses to skip it when filling
                    // values, and its name "DataGridCheck" is what DataGridTag_Validating checks
                    // to ignore checkbox clicks. It is editable even in a read-only grid.
                    if (showCheckbox)
                    {
                        increment = 1;
                        DataGridViewCheckBoxColumn dataGridViewButtonColumnVerify = new DataGridViewCheckBoxColumn();
                        dataGridViewButtonColumnVerify.HeaderText = checkboxName;
                        dataGridViewButtonColumnVerify.Name = "DataGridCheck";
                        dataGridViewButtonColumnVerify.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells;
                        dataGridViewButtonColumnVerify.FlatStyle = FlatStyle.Standard;
                        dataGridViewButtonColumnVerify.ThreeState = false;
                        dataGridViewButtonColumnVerify.CellTemplate = new DataGridViewCheckBoxCell();
                        dataGridViewButtonColumnVerify.CellTemplate.Style.BackColor = Color.Red;
                        dataGridViewButtonColumnVerify.TrueValue = true;
                        dataGridViewButtonColumnVerify.FalseValue = false;
                        dataGridViewButtonColumnVerify.Tag = null;
                        dataGridViewButtonColumnVerify.DisplayIndex = 0;
                        dataGridViewButtonColumnVerify.ReadOnly = false;

                        dataGridViewMain.Columns.Add(dataGridViewButtonColumnVerify);
                    }

                    //define new DataGridView
                    foreach (ViewConfiguration vc in actualViewConfigurations)
                    {
                        // The column name is the QSO property name held in ColumnId, which
                        // ProgressChanged and AddRow resolve by reflection; the header comes from
                        // ColumnName.
                        dataGridViewMain.Columns.Add(vc.ColumnId, vc.ColumnName);
                        dataGridViewMain.Columns[vc.ColumnId].Visible = true;
                        dataGridViewMain.Columns[vc.ColumnId].HeaderText = vc.ColumnName;
                        // The increment shifts every configured column right by one when the
                        // checkbox column takes position 0; for example, Order 0 becomes display
                        // index 1.
                        dataGridViewMain.Columns[vc.ColumnId].DisplayIndex = vc.Order + increment;
                        dataGridViewMain.Columns[vc.ColumnId].ReadOnly = readOnly;

                        if (vc.ColumnWidth > 0)
                        {
                            dataGridViewMain.Columns[vc.ColumnId].Width = vc.ColumnWidth;
                        }

                        // DataGridTag_Validating and AddRow read the ViewConfiguration back from
                        // this Tag to get the property name and the ItemType.
                        dataGridViewMain.Columns[vc.ColumnId].Tag = vc;

                        // Value types match what the fill code stores: DateTime for DATE and TIME,
                        // Int32 for NUMERIC and Decimal for FLOAT. TIME shows hours and minutes
                        // only and FLOAT shows two decimals, so 14.074 is displayed as 14.07.
                        if (vc.ConfigType == ItemType.DATE)
                        {
                            dataGridViewMain.Columns[vc.ColumnId].ValueType = Type.GetType("System.DateTime");
                        }
                        if (vc.ConfigType == ItemType.TIME)
                        {
                            dataGridViewMain.Columns[vc.ColumnId].ValueType = Type.GetType("System.DateTime");
                            dataGridViewMain.Columns[vc.ColumnId].DefaultCellStyle.Format = "HH:mm";

                        }
                        if (vc.ConfigType == ItemType.NUMERIC)
                        {
                            dataGridViewMain.Columns[vc.ColumnId].ValueType = Type.GetType("System.Int32");
                        }

                        if (vc.ConfigType == ItemType.FLOAT)
                        {
                            dataGridViewMain.Columns[vc.ColumnId].ValueType = Type.GetType("System.Decimal");
                            dataGridViewMain.Columns[vc.ColumnId].DefaultCellStyle.Format = "F2";
                        }
                    }                
                
                    // The hidden id column is placed after all others: with five configured
                    // columns and a checkbox, its display index is 6. Deletion, double-click and
                    // DataGridTag_Validating read the QSO id from it, and its Tag is a new
                    // ViewConfiguration rather than null.
                    dataGridViewMain.Columns.Add("DataGridTag", "DataGridTag");
                    dataGridViewMain.Columns["DataGridTag"].Visible = false;                    
                    dataGridViewMain.Columns["DataGridTag"].DisplayIndex = actualViewConfigurations.Count + increment;
                    dataGridViewMain.Columns["DataGridTag"].Tag = new ViewConfiguration();

                    dataGridViewMain.AutoResizeRows();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }               
        }

        /// <summary>
        /// Starts every reload, whether called by the host, a property setter or a button. A call
        /// while busy is dropped, and a call while an older worker still runs only shows the busy
        /// state. Otherwise rows are cleared, columns are built if needed and a new worker starts
        /// with the max-items text as its argument.
        /// </summary>
        public void UpdateStatus()
        {
            if (busy)
            {
                return;
            }

            if (backgroundWorker != null)
            {
                if (backgroundWorker.IsBusy)
                {
                    Busy(true);
                    return;
                }
            }

            try
            {
                // Stop edit handling while rows are cleared and refilled, so loading values is not
                // treated as user edits. It is re-attached in RunWorkerCompleted after the load,
                // when no database is open, or in the catch block if starting the load fails.
                dataGridViewMain.CellValueChanged -= new DataGridViewCellEventHandler(DataGridTag_Validating);
                // DoWork calls ReportProgress, which needs WorkerReportsProgress, and cancellation
                // is requested through CancelAsync, which needs WorkerSupportsCancellation.
                backgroundWorker = new BackgroundWorker();
                backgroundWorker.WorkerReportsProgress = true;
                backgroundWorker.WorkerSupportsCancellation = true;
                backgroundWorker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(DataGridViewCustom_RunWorkerCompleted);
                backgroundWorker.ProgressChanged += new ProgressChangedEventHandler(DataGridViewCustom_ProgressChanged);
                backgroundWorker.DoWork += new DoWorkEventHandler(DataGridViewCustom_DoWork);

                //start searching
                Busy(true);

                // Layout stays suspended until RunWorkerCompleted, or until one of the early or
                // error exits below resumes it.
                dataGridViewMain.SuspendLayout();
                dataGridViewMain.Rows.Clear();
                
                // With no database open, the grid is left empty and the busy state is cleared,
                // which also raises RefreshCompletedEvent; this check comes before the
                // visualization method is looked at, so it applies to UseLog as well.
                if (DatabaseManagement.CurrentDatabase == null)
                {
                    dataGridViewMain.ResumeLayout();
                    dataGridViewMain.CellValueChanged += new DataGridViewCellEventHandler(DataGridTag_Validating);
                    Busy(false);
                    return;
                }
                
                DefineDataGridView();

                // The text is passed as the worker argument; a non-numeric text, such as an empty
                // box, is sent as "0".
                if (!Functions.IsNumeric(textBoxMaxItems.Text))
                {
                    backgroundWorker.RunWorkerAsync("0");
                }
                else
                {
                    backgroundWorker.RunWorkerAsync(textBoxMaxItems.Text);
                }
            }
            catch
            {
                dataGridViewMain.ResumeLayout();
                dataGridViewMain.CellValueChanged += new DataGridViewCellEventHandler(DataGridTag_Validating);
            }
        }

        /// <summary>
        /// Runs once for each QSO reported by DoWork and appends one row: its Tag keeps the QSO
        /// object, each configured column gets a value read by reflection from the QSO property
        /// named by ColumnId, and DataGridTag gets the QsoId. If the control has no parent form and
        /// the worker is running, the worker is cancelled and this QSO is not added.
        /// </summary>
        private void DataGridViewCustom_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            // Check The parent form !
            if (this.ParentForm == null)
            {
                // if parentForm is null cancel background operation
                if (backgroundWorker != null)
                {
                    if (backgroundWorker.IsBusy)
                    {
                        backgroundWorker.CancelAsync();
                        return;
                    }
                }
            }

            // Rows are filled through Invoke on the control's thread. An exception is logged for
            // that QSO only, so a bad record leaves a partly filled row and loading goes on.
            this.Invoke((EventHandler)delegate
            {
                try
                {
                    QSO ProgressQSO = (QSO)e.UserState;
                    int index = dataGridViewMain.Rows.Add();
                    dataGridViewMain.Rows[index].Tag = ProgressQSO;

                    foreach (ViewConfiguration vc in actualViewConfigurations)
                    {
                        PropertyInfo pi = typeof(QSO).GetProperty(vc.ColumnId);

                        switch (vc.ConfigType)
                        {
                            case ItemType.STRING:
                            // Read-only grids translate stored codes into labels for some string
                            // columns; for example, Bin1 "V" shows "Verified" and StPowerW "H"
                            // shows "High 1500w", while unknown codes show as stored. Editable
                            // grids show the raw code, which is the text DataGridTag_Validating
                            // would write back.
                            if (readOnly)
                            {
                                switch (vc.ColumnId)
                                {
                                    case "StxInfo":
                                    case "StInfo":
                                    case "SksInfo":
                                            switch (pi.GetValue(ProgressQSO, null).ToString())
                                        {
                                            case "Multi":
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = "Multiple";
                                                break;
                                            case "Last":
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = "Last run";
                                                break;
                                            case "First":
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = "First run";
                                                break;
                                            case "QRP":
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = "QRP club";
                                                break;
                                            case "Skipper":
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = "Skipper";
                                                break;
                                            default:
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = pi.GetValue(ProgressQSO, null).ToString();
                                                break;
                                        }
                                        break;
                                    case "OperatorClass":
                                            switch (pi.GetValue(ProgressQSO, null).ToString())
                                        {
                                            case "Multi":
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = "Multiple";
                                                break;
                                            case "Last":
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = "Last run";
                                                break;
                                            case "First":
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = "First run";
                                                break;
                                            case "H":
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = "High";
                                                break;
                                            case "Skipper":
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = "Skipper";
                                                break;
                                            default:
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = pi.GetValue(ProgressQSO, null).ToString();
                                                break;
                                        }
                                        break;
                                    case "StPowerW":
                                    case "SksPowerW":
                                            switch (pi.GetValue(ProgressQSO, null).ToString())
                                        {
                                            case "Multi":
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = "Multiple";
                                                break;
                                            case "Last":
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = "Last run";
                                                break;
                                            case "First":
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = "First run";
                                                break;
                                            case "H":
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = "High 1500w";
                                                break;
                                            case "Skipper":
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = "Skipper";
                                                break;
                                            default:
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = pi.GetValue(ProgressQSO, null).ToString();
                                                break;
                                        }
                                        break;
                                    case "Bin1":
                                    case "Bin2":
                                            switch (pi.GetValue(ProgressQSO, null).ToString())
                                        {
                                            case "N":
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = "Non verified";
                                                break;
                                            case "V":
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = "Verified";
                                                break;
                                            case "R":
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = "Replaced original";
                                                break;
                                            case "B":
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = "Marked for send";
                                                break;
                                            default:
                                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = pi.GetValue(ProgressQSO, null).ToString();
                                                break;
                                        }
                                        break;
                                    default:
                                        // Only this branch checks for a missing property; in the
                                        // other branches a ColumnId with no matching QSO property
                                        // leaves pi null, and the call throws into the catch
                                        // below.
                                        if (pi != null)
                                        {
                                            dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = pi.GetValue(ProgressQSO, null).ToString();
                                        }
                                        break;
                                }
                            }
                            else
                            {
                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = pi.GetValue(ProgressQSO, null).ToString();
                            }
                            break;
                            case ItemType.DATE:
                                DateTime dateOrg;
                                // The stored text goes through Functions.ConvertDate before
                                // parsing; an unparsable value leaves the cell empty rather than
                                // putting text into a DateTime column.
                                if (DateTime.TryParse(Functions.ConvertDate(pi.GetValue(ProgressQSO, null).ToString()), out dateOrg))
                                {
                                    dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = dateOrg;
                                }
                                else
                                {
                                    dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = null;
                                }
                                break;
                            case ItemType.TIME:
                                DateTime dt;
                                if (DateTime.TryParse(Functions.ConvertTime(pi.GetValue(ProgressQSO, null).ToString()), out dt))
                                {
                                    dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = dt;
                                }
                                else
                                {
                                    dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = null;
                                }
                                break;
                            case ItemType.NUMERIC:
                                int numeric = 0;
                                if (int.TryParse(pi.GetValue(ProgressQSO, null).ToString(), out numeric))
                                {
                                    dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = numeric;
                                }
                                else
                                {
                                    dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = null;
                                }
                                break;
                            case ItemType.FLOAT:
                                decimal floatValueParsed = (decimal)0.0f;                                
                                // A comma is first replaced by the current culture's decimal
                                // separator, so "14,074" parses as 14.074 where that separator is
                                // a point; the F2 column format then shows "14.07".
                                if (decimal.TryParse(pi.GetValue(ProgressQSO, null).ToString().Replace(",", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator), out floatValueParsed))
                                {
                                    dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = floatValueParsed;
                                }
                                else
                                {
                                    dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = null;
                                }
                                break;
                            default:
                                
                                dataGridViewMain.Rows[index].Cells[vc.ColumnId].Value = pi.GetValue(ProgressQSO, null).ToString();
                                break;
                        }
                    }

                    // The id written here is what deletion, double-click and
                    // DataGridTag_Validating read back.
                    dataGridViewMain.Rows[index].Cells["DataGridTag"].Value = ProgressQSO.QsoId;
                    
                    if (showCheckbox)
                    {
                        // New rows start unchecked.
                        dataGridViewMain.Rows[index].Cells["DataGridCheck"].Value = false;
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write("QSO Error", LogWriter.Log4OmLogLevel.DEBUG, ex);
                }                
            });
        }

        /// <summary>
        /// Runs on the worker thread. With UseLog it takes externalLog as it is; with
        /// UseQueryParameters it merges the search dialog's criteria with the host's and queries
        /// the database. Each QSO is then passed to ReportProgress, which adds the rows on the UI
        /// side; errors are logged, and the load ends with whatever rows were reported.
        /// </summary>
        private void DataGridViewCustom_DoWork(object sender, DoWorkEventArgs e)
        {
            // tempLog is replaced before any work, so a failed query leaves it as an empty Log
            // rather than the previous result.
            tempLog = new Log();

            try
            {
                QueryParameters qps;
                switch (visualizationMethod)
                {
                    case DataGridVisualizationMethod.UseLog:
                        //log esterno
                        tempLog = externalLog;
                        break;

                    case DataGridVisualizationMethod.UseQueryParameters:
                        qps = new QueryParameters();

                        // Merge order: the dialog's criteria first, then the host's; each
                        // MergeParameters result replaces qps.
                        qps = qps.MergeParameters(actualParameters);
                        qps = qps.MergeParameters(externalParameters);

                        int cnt = 0;
                        foreach (QueryParameter qp in qps)
                        {
                            if (string.IsNullOrEmpty(qp.Query))
                            {
                                // Every merged parameter with an empty Query gets a sequential
                                // name. For example, two such parameters become "@0" and "@1";
                                // parameters that have a Query keep their ParamName.
                                qp.ParamName = "@" + cnt++;
                            }
                        }

                        // A limit is applied only when the box holds a positive number: "500"
                        // leads to GetLog(qps, 500), with the count taken from the worker
                        // argument, while "0" leads to the overload without a count.
                        if (Functions.IsNumeric(textBoxMaxItems.Text) && int.Parse(textBoxMaxItems.Text) > 0)
                        {
                            tempLog = DatabaseManagement.CurrentDatabase.GetLog(qps, int.Parse(e.Argument.ToString()));
                        }
                        else
                        {
                            tempLog = DatabaseManagement.CurrentDatabase.GetLog(qps);
                        }

                        
                        break;
                }

                // Progress is always reported as 0; the QSO itself travels in UserState to
                // ProgressChanged.
                foreach (QSO q in tempLog)
                {
                    // for problem with parent form check
                    if (backgroundWorker.CancellationPending)
                    {
                        break;
                    }

                    backgroundWorker.ReportProgress(0, q);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("Error in Datagrid Backgroundthread", LogWriter.Log4OmLogLevel.DEBUG, ex);
            }
        }

        /// <summary>
        /// Finishes a load: mirrors the result into the detached window, clears the selection,
        /// re-attaches the edit handler and shows the row count. When the parent form is gone it
        /// returns before all of that, leaving the handler detached, but the finally block still
        /// resumes layout and clears the busy state, which raises RefreshCompletedEvent.
        /// </summary>
        private void DataGridViewCustom_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {
                // Check The parent form !
                if (this.ParentForm == null)
                {
                    return;
                }

                this.Invoke((EventHandler)delegate
                {
                    //actualize global datagrid
                    UpdateGridViewCustom();

                    dataGridViewMain.ClearSelection();
                    // The edit handler is attached again only after every row is in, so filling
                    // values never reaches the database.
                    dataGridViewMain.CellValueChanged += new DataGridViewCellEventHandler(DataGridTag_Validating);

                    // The counter shows every row in the grid.
                    labelRow.Text = dataGridViewMain.Rows.Count.ToString();
                });
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex, LogWriter.Log4OmLogLevel.DEBUG);
            }
            finally
            {
                try
                {
                    dataGridViewMain.ResumeLayout();
                    Busy(false);
                }
                catch
                {
                    // to avoid problem when main task completed too quickly and generate
                    // error on datagridview closed or modified.
                }
            }
        }

        /// <summary>
        /// Clear the visualyzed Log
        /// </summary>
        public void Clear()
        {
            // Empties the rows and sets the counter to 0; columns, tempLog and the worker are left
            // as they are.
            try
            {
                dataGridViewMain.SuspendLayout();
                dataGridViewMain.Rows.Clear();
                labelRow.Text = dataGridViewMain.Rows.Count.ToString();
            }
            finally
            {
                dataGridViewMain.ResumeLayout();
            }
        }

        /// <summary>
        /// Toggles, in one place, the busy flag, the busy label, the enabled state of the refresh,
        /// search, configuration and max-items controls, and the wait cursor. Clearing it raises
        /// RefreshCompletedEvent, so subscribers hear of every finished load.
        /// </summary>
        private void Busy(bool busy)
        {
            if (busy)
            {
                this.busy = true;
                labelBuzyAnimation.Visible = true;
                buttonRefresh.Enabled = false;
                buttonParameters.Enabled = false;
                buttonExternalView.Enabled = false;
                textBoxMaxItems.Enabled = false;
                this.Cursor = System.Windows.Forms.Cursors.WaitCursor;
            }
            else
            {
                this.busy = false;
                labelBuzyAnimation.Visible = false;
                buttonRefresh.Enabled = true;
                buttonParameters.Enabled = true;
                buttonExternalView.Enabled = true;
                textBoxMaxItems.Enabled = true;
                this.Cursor = System.Windows.Forms.Cursors.Default;

                // Raised only when busy is cleared, never when it is set.
                if (RefreshCompletedEvent != null)
                {
                    RefreshCompletedEvent();
                }
            }
        }

        /// <summary>
        /// Add a row to the log view
        /// </summary>
        /// <param name="qso"></param>
        public void AddRow(QSO qso)
        {
            // Inserts one QSO at the top of the grid without a reload, using the same value
            // conversion as ProgressChanged, and passes it to this control's detached window if
            // one is open. Rows[0] refers to the new row throughout, because it was inserted at
            // index 0.
            try
            {
                dataGridViewMain.CellValueChanged -= new DataGridViewCellEventHandler(DataGridTag_Validating);

                dataGridViewMain.SuspendLayout();

                //Creazione della riga partendo dall'aggiunta di una nuova riga nella dataview.
                DataGridViewRow dgvr = new DataGridViewRow();
                dgvr.Tag = qso;
                dataGridViewMain.Rows.Insert(0, dgvr);

                foreach (DataGridViewColumn dgvc in dataGridViewMain.Columns)
                {
                    // Columns with a null Tag, which means the checkbox column, are skipped;
                    // DataGridTag is filled after the loop.
                    if (dgvc.Tag != null)
                    {
                        ViewConfiguration vc = (ViewConfiguration)dgvc.Tag;
                        if (!String.IsNullOrEmpty(vc.ColumnId))
                        {
                            PropertyInfo pi = typeof(QSO).GetProperty(vc.ColumnId);
                            switch (vc.ConfigType)
                            {

                                case ItemType.STRING:
                                    if (readOnly)
                                    {
                                        switch (vc.ColumnId)
                                        {
                                            case "StxInfo":
                                            case "StInfo":
                                            case "SksInfo":
                                                switch (pi.GetValue(qso, null).ToString())
                                                {
                                                    case "Multi":
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = "Multiple";
                                                        break;
                                                    case "Last":
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = "Last run";
                                                        break;
                                                    case "First":
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = "First run";
                                                        break;
                                                    case "QRP":
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = "QRP club";
                                                        break;
                                                    case "Skipper":
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = "Skipper";
                                                        break;
                                                    default:
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = pi.GetValue(qso, null).ToString();
                                                        break;
                                                }
                                                break;
                                            case "OperatorClass":
                                                switch (pi.GetValue(qso, null).ToString())
                                                {
                                                    case "Multi":
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = "Multiple";
                                                        break;
                                                    case "Last":
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = "Last run";
                                                        break;
                                                    case "First":
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = "First run";
                                                        break;
                                                    case "H":
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = "High";
                                                        break;
                                                    case "Skipper":
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = "Skipper";
                                                        break;
                                                    default:
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = pi.GetValue(qso, null).ToString();
                                                        break;
                                                }
                                                break;
                                            case "StPowerW":
                                            case "SksPowerW":
                                                switch (pi.GetValue(qso, null).ToString())
                                                {
                                                    case "Multi":
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = "Multiple";
                                                        break;
                                                    case "Last":
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = "Last run";
                                                        break;
                                                    case "First":
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = "First run";
                                                        break;
                                                    case "H":
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = "High 1500w";
                                                        break;
                                                    case "Skipper":
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = "Skipper";
                                                        break;
                                                    default:
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = pi.GetValue(qso, null).ToString();
                                                        break;
                                                }
                                                break;
                                            case "Bin1":
                                            case "Bin2":
                                                switch (pi.GetValue(qso, null).ToString())
                                                {
                                                    case "N":
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = "Non verified";
                                                        break;
                                                    case "V":
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = "Verified";
                                                        break;
                                                    case "R":
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = "Replaced original";
                                                        break;
                                                    case "B":
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = "Marked for send";
                                                        break;
                                                    default:
                                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = pi.GetValue(qso, null).ToString();
                                                        break;
                                                }
                                                break;
                                            default:
                                                // Unlike ProgressChanged, this branch does not check
                                                // pi for null; a ColumnId with no QSO property
                                                // throws out of AddRow to the caller, and the
                                                // finally block still restores layout and the
                                                // handler.
                                                dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = pi.GetValue(qso, null).ToString();
                                                break;
                                        }
                                    }
                                    else
                                    {
                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = pi.GetValue(qso, null).ToString();
                                    }
                                    break;
                                case ItemType.DATE:
                                    DateTime dateOrg;
                                    if (DateTime.TryParse(Functions.ConvertDate(pi.GetValue(qso, null).ToString()), out dateOrg))
                                    {
                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = dateOrg;
                                    }
                                    else
                                    {
                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = null;
                                    }
                                    break;
                                case ItemType.TIME:
                                    DateTime dt;
                                    if (DateTime.TryParse(Functions.ConvertTime(pi.GetValue(qso, null).ToString()), out dt))
                                    {
                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = dt;
                                    }
                                    else
                                    {
                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = null;
                                    }
                                    break;
                                case ItemType.NUMERIC:
                                    int numeric = 0;
                                    if (int.TryParse(pi.GetValue(qso, null).ToString(), out numeric))
                                    {
                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = numeric;
                                    }
                                    else
                                    {
                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = null;
                                    }
                                    break;
                                case ItemType.FLOAT:
                                    decimal floatValueParsed = (decimal)0.0;                                    
                                    if (decimal.TryParse(pi.GetValue(qso, null).ToString().Replace(",", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator), out floatValueParsed))
                                    {
                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = floatValueParsed;
                                    }
                                    else
                                    {
                                        dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = null;
                                    }
                                    break;
                                default:
                                    dataGridViewMain.Rows[0].Cells[vc.ColumnId].Value = pi.GetValue(qso, null).ToString();
                                    break;
                            }
                        }
                    }
                }

                // Deletion, double-click and editing find this row's QSO through this id.
                dataGridViewMain.Rows[0].Cells["DataGridTag"].Value = qso.QsoId;

                if (showCheckbox)
                {
                    dataGridViewMain.Rows[0].Cells["DataGridCheck"].Value = false;
                }

                //External log update refresh
                try
                {
                    // The row is mirrored only into the detached window whose Name matches this
                    // instance's Guid; errors there are ignored.
                    foreach (Form f in Application.OpenForms)
                    {
                        if (f.GetType() == typeof(ExternalLookup))
                        {
                            if (f.Name == instanceGuid.ToString())
                            {
                                ((ExternalLookup)f).AddRow(qso);
                            }
                        }
                    }
                }
                catch
                {
                }
            }
            finally
            {
                // Runs even when filling throws: clears the selection, resumes layout, re-attaches
                // the edit handler detached at the start and updates the counter.
                dataGridViewMain.ClearSelection();
                dataGridViewMain.ResumeLayout();
                dataGridViewMain.CellValueChanged += new DataGridViewCellEventHandler(DataGridTag_Validating);

                labelRow.Text = dataGridViewMain.Rows.Count.ToString();
            }
        }


        /// <summary>
        /// Handler to open SearchForm and edit search criteria
        /// </summary>
        /// <param name="sender">Sender</param>
        /// <param name="e">EventArgs</param>
        private void buttonSearch_Click(object sender, EventArgs e)
        {
            // The dialog opens with the current criteria, and only OK replaces them. The button
            // turns DarkOrange when any criterion is set and LightSteelBlue when none is, and the
            // grid reloads only in autonomous mode.
            try
            {
                DefineSearchParameters dsp = new DefineSearchParameters(actualParameters);

                if (dsp.ShowDialog() == DialogResult.OK)
                {
                    actualParameters = dsp.Parameters;
                    if (actualParameters.Count > 0)
                    {
                        buttonParameters.BackColor = Color.DarkOrange;
                    }
                    else
                    {
                        buttonParameters.BackColor = Color.LightSteelBlue;
                    }


                    //refresh datagrid with new search criteria
                    if (autonomousSearch)
                    {
                        UpdateStatus();
                    }                    
                }
                dsp.Close();
                dsp = null;
            }
            catch (System.Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Keypress handler for TextBox only getting numeric character
        /// </summary>
        /// <param name="sender">Sender</param>
        /// <param name="e">KeyPressEventArgs</param>
        private void textBoxMaxItems_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Only digits and control keys such as Backspace reach the box; pasted text skips this
            // check and is handled by TextChanged.
            if (!char.IsDigit(e.KeyChar) && !char.IsControl(e.KeyChar))
            {
                e.Handled = true;
            }
        }

        /// <summary>
        /// Handler for text entered in MaxItems TextBox
        /// </summary>
        /// <param name="sender">Sender</param>
        /// <param name="e">EventArgs</param>
        private void textBoxMaxItems_TextChanged(object sender, EventArgs e)
        {
            // A valid int is copied to maxitems and to the user configuration. Anything else,
            // including an empty box or "99999999999", which is above Int32.MaxValue, is replaced
            // by "0"; that assignment raises TextChanged again, which stores 0 in both places.
            int value = 0;
            if (int.TryParse(textBoxMaxItems.Text, out value))
            {
                maxitems = value;
                Storage.TheUserConfiguration.MaximumViewableQsoNumber = value;
            }
            else
            {
                textBoxMaxItems.Text = "0";
                maxitems = 0;
            }
        }

        /// <summary>
        /// Asks for confirmation only in single-select mode, and cancelling keeps the row. Then
        /// each selected row's QSO is deleted from the database by the id parsed as long from
        /// DataGridTag. On an exception the grid deletion is cancelled and the error is shown;
        /// deletions that finished before the failure are not undone here.
        /// </summary>
        private void DataGridViewMain_UserDeletingRow(object sender, DataGridViewRowCancelEventArgs e)
        {

            if (!dataGridViewMain.MultiSelect)
            {
                if (MessageBox.Show(Storage.TheResourceStrings.GetString("constTextMessageboxDelete3"), Storage.TheResourceStrings.GetString("constTextMessageboxDelete3Capt"), MessageBoxButtons.OKCancel, MessageBoxIcon.Error) != DialogResult.OK)
                {
                    e.Cancel = true;
                    return;
                }
            }

            this.Cursor = System.Windows.Forms.Cursors.WaitCursor;

            try
            {
                foreach (DataGridViewRow dgvr in dataGridViewMain.SelectedRows)
                {
                    DatabaseManagement.CurrentDatabase.DeleteQso(long.Parse(dgvr.Cells["DataGridTag"].Value.ToString()));
                }
            }
            catch (Exception dbError)
            {
                e.Cancel = true;
                MessageBox.Show(Storage.TheResourceStrings.GetString("constTextMessageboxDelete4") + Environment.NewLine + dbError.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            finally
            {
                this.Cursor = System.Windows.Forms.Cursors.Default;
            }
        }

        /// <summary>
        /// Visualize the entire Log
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void buttonFullView_Click(object sender, EventArgs e)
        {
            // Keeps one detached ExternalLookup per control: an open window with this instance's
            // Guid name is shown and activated. Otherwise a new window is created with this grid's
            // settings, its refresh and context menu events are forwarded to this control's
            // subscribers, and it is filled when the control is autonomous or a log has been
            // loaded.
            try
            {
                // Search for an instance already running

                foreach (Form f in Application.OpenForms)
                {
                    if (f.GetType() == typeof(ExternalLookup))
                    {
                        if (f.Name == instanceGuid.ToString())
                        {
                            f.Show();
                            f.Activate();
                            return;
                        }
                    }
                }

                ExternalLookup el = new ExternalLookup(gridName);
                el.Name = instanceGuid.ToString();
                // Settings are copied only when the window is created; reusing an open window
                // above returns before any copying, so later changes here do not reach it.
                el.MultiSelect = dataGridViewMain.MultiSelect;
                el.AllowUserToDeleteRows = dataGridViewMain.AllowUserToDeleteRows;
                el.ReadOnly = readOnly;
                el.MaxItems = maxitems;
                el.ConfigType = configType;
                el.ShowEdit = showEdit;
                el.ShowClublog = showClubLoglink;
                el.ShowHrdLog = showHrdLoglink;
                el.SetGridName(gridName);
                el.VisualizationMethod = visualizationMethod;

                el.RefreshCompletedEvent += delegate
                {
                    if (RefreshCompletedEvent != null)
                    {
                        RefreshCompletedEvent();
                    }
                };

                el.ContextMenuClickEvent += delegate (string action, string qsoId)
                {
                    if (ContextMenuClickEvent != null)
                    {
                        ContextMenuClickEvent(action, qsoId);
                    }
                };

                el.Show();

                // For example, a host-driven grid that has loaded nothing yet opens an empty
                // window.
                if (autonomousSearch || tempLog.Count > 0)
                {
                    UpdateExternalViewGrid(el);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);

                if (Storage.DebugMode)
                {
                    MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        /// <summary>
        /// UseLog windows get the last loaded log, and other windows get the host's criteria, not
        /// the search dialog's; errors are ignored.
        /// </summary>
        private void UpdateExternalViewGrid(ExternalLookup externalLookup)
        {
            try
            {
                if (externalLookup.VisualizationMethod == DataGridVisualizationMethod.UseLog)
                {
                    externalLookup.Update(tempLog);
                }
                else
                {
                    externalLookup.Update(externalParameters);
                }
            }
            catch
            {

            }
        }

        /// <summary>
        /// Called after each load; only the first window matching this instance's Guid name is
        /// updated, and the search stops there.
        /// </summary>
        private void UpdateGridViewCustom()
        {
            try
            {
                foreach (Form f in Application.OpenForms)
                {
                    if (f.GetType() == typeof(ExternalLookup))
                    {
                        if (f.Name == instanceGuid.ToString())
                        {
                            if (((ExternalLookup)f).VisualizationMethod == DataGridVisualizationMethod.UseLog)
                            {
                                ((ExternalLookup)f).Update(tempLog);
                            }
                            else
                            {
                                ((ExternalLookup)f).Update(externalParameters);
                            }

                            return;
                        }
                    }
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Wired to the show-all button; exceptions are ignored.
        /// </summary>
        private void Log4OMDataGrid_SelectAll(object sender, EventArgs e)
        {
            try
            {
                dataGridViewMain.SelectAll();
            }
            catch
            {
            }
        }

        /// <summary>
        /// Double click on a row requests the edit of the QSO
        /// </summary>
        private void dataGridViewMain_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // Raises "EDIT" with the row's QSO id from DataGridTag. A double-click on the header
            // row gives RowIndex -1, which makes the row lookup throw, and that exception is
            // logged.
            try
            {
                if (ContextMenuClickEvent != null)
                {
                    ContextMenuClickEvent("EDIT", dataGridViewMain.Rows[e.RowIndex].Cells["DataGridTag"].Value.ToString());
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Build the context menu for the QSO under the mouse
        /// </summary>
        private void dataGridViewMain_CellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            try
            {
                // Acts only on a right-click inside a data cell. Making that cell current moves
                // the selection to its row before the menu is built, and the row is then found
                // again by hit-testing the cursor position.
                if (e.RowIndex != -1 && e.ColumnIndex != -1 && e.Button == MouseButtons.Right)
                {
                    DataGridViewCell clickedCell = (sender as DataGridView).Rows[e.RowIndex].Cells[e.ColumnIndex];
                    dataGridViewMain.CurrentCell = clickedCell;
                    Point location = dataGridViewMain.PointToClient(System.Windows.Forms.Cursor.Position);
                    int rowIndex = dataGridViewMain.HitTest(location.X, location.Y).RowIndex;

                    // The menu is rebuilt on each right-click: a disabled title first, then one
                    // item per enabled lookup flag and edit. Each item carries a clone of the QSO
                    // in Tag and its action key in Name. When the row has no QSO or an empty call,
                    // the code returns after adding the title.
                    contextMenuStripMain.Items.Clear();

                    ToolStripMenuItem titleItem = new ToolStripMenuItem();
                    titleItem.Enabled = false;
                    titleItem.ForeColor = Color.Black;
                    titleItem.Text = "QSO actions";
                    contextMenuStripMain.Items.Add(titleItem);

                    if (rowIndex >= 0)
                    {
                        QSO qso = (QSO)dataGridViewMain.Rows[rowIndex].Tag;
                        if (qso == null || string.IsNullOrEmpty(qso.Call))
                        {
                            return;
                        }

                        if (showHrdLoglink)
                        {
                            ToolStripMenuItem hrdLogItem = new ToolStripMenuItem();
                            hrdLogItem.Text = "HRDLog lookup: " + qso.Call + " ...";
                            hrdLogItem.Tag = (QSO)qso.Clone();
                            hrdLogItem.Name = "HRDLOG";
                            contextMenuStripMain.Items.Add(hrdLogItem);
                            contextMenuStripMain.Show(dataGridViewMain, location);
                        }

                        if (showClubLoglink)
                        {
                            ToolStripMenuItem clubLogItem = new ToolStripMenuItem();
                            clubLogItem.Text = "ClubLog lookup: " + qso.Call + " ...";
                            clubLogItem.Tag = (QSO)qso.Clone();
                            clubLogItem.Name = "CLUBLOG";
                            contextMenuStripMain.Items.Add(clubLogItem);
                            contextMenuStripMain.Show(dataGridViewMain, location);
                        }

                        if (showHamQthlink)
                        {
                            ToolStripMenuItem hamQthItem = new ToolStripMenuItem();
                            hamQthItem.Text = "HamQTH lookup: " + qso.Call + " ...";
                            hamQthItem.Tag = (QSO)qso.Clone();
                            hamQthItem.Name = "HAMQTH";
                            contextMenuStripMain.Items.Add(hamQthItem);
                            contextMenuStripMain.Show(dataGridViewMain, location);
                        }

                        if (showQrzComlink)
                        {
                            ToolStripMenuItem qrzComItem = new ToolStripMenuItem();
                            qrzComItem.Text = "QRZ.com lookup: " + qso.Call + " ...";
                            qrzComItem.Tag = (QSO)qso.Clone();
                            qrzComItem.Name = "QRZCOM";
                            contextMenuStripMain.Items.Add(qrzComItem);
                            contextMenuStripMain.Show(dataGridViewMain, location);
                        }

                        if (showEdit)
                        {
                            ToolStripMenuItem editItem = new ToolStripMenuItem();
                            editItem.Text = "Edit QSO " + qso.Call;
                            editItem.Tag = (QSO)qso.Clone();
                            editItem.Name = "EDIT";
                            contextMenuStripMain.Items.Add(editItem);
                            contextMenuStripMain.Show(dataGridViewMain, location);
                        }
                    }
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Forward the clicked context menu action to the subscribers
        /// </summary>
        private void contextMenuStripMain_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            try
            {
                // The title item has a null Tag, so clicking it does nothing; every other item
                // sends its Name as the action, together with its QSO's id.
                if (e.ClickedItem.Tag == null || e.ClickedItem.Tag.GetType() != typeof(QSO))
                {
                    return;
                }

                if (ContextMenuClickEvent == null)
                {
                    return;
                }

                ContextMenuClickEvent(e.ClickedItem.Name, ((QSO)e.ClickedItem.Tag).QsoId.ToString());
            }
            catch
            {
            }
        }

        /// <summary>
        /// Open the view configuration editor
        /// </summary>
        private void buttonExternalView_Click(object sender, EventArgs e)
        {
            try
            {
                // The editor receives the live configuration object; on OK, RefreshConfig reloads
                // the definitions from file and reloads the data.
                UpdateViewConfigForm uvcf = new UpdateViewConfigForm(ActualViewConfigurations, true);
                if (uvcf.ShowDialog() == DialogResult.OK)
                {
                    RefreshConfig();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Reloads only in autonomous mode, the only mode in which this button is visible.
        /// </summary>
        private void buttonRefresh_Click(object sender, EventArgs e)
        {
            if (autonomousSearch)
            {
                UpdateStatus();
            }
        }
        #endregion
    }
}
