/*
 * Shows, for one chosen activation award program, which activation references have been worked and
 * confirmed on each band, and lets the user open or export the matching QSOs. The Load handler
 * fills the program combo from storage. Run loads the full program, creates empty statistics and
 * starts a background worker that queries QSOs whose awards field mentions the program, feeding
 * each matching reference into the statistics. When the worker completes, the grid is rebuilt on
 * the UI thread, and Refresh rebuilds it with the current mode, confirmation and "only have"
 * filters without rescanning. The grid reads both mThisActivationProgram and
 * mActivationStatistics, while the drill-down and the CSV export read the program; nothing useful
 * happens until Run has set them.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;
using System.Text;
using System.ComponentModel;
using System.Drawing;

using LogOM.BE;
using LogOM.Common;
using LogOM.BL;
using LogOM.Storage;

namespace AwardControl {
    /// <summary>
    /// A WinForms user control. Its top panel holds the program selector, the run, refresh and
    /// export buttons and the filter radios, and its lower panel holds the statistics grid.
    /// </summary>
    public class ActivationsAwardControl : UserControl {
        #region Public Events
        /// <summary>
        /// Raised when a context-menu item is chosen in a QSO list opened from the grid, passing
        /// the action and the QSO id on to the host.
        /// </summary>
        public event ContextMenuClickHandler ContextMenuClickEvent;
        /// <summary>
        /// Re-raised from a drill-down QSO list so the host performs the ADIF export of the log
        /// shown there.
        /// </summary>
        public event ExportToAdifHandler ExportToAdifEvent;
        /// <summary>
        /// Re-raised from a drill-down QSO list for CSV export; it is separate from the export-all
        /// button, which writes its own file.
        /// </summary>
        public event ExportToCsvHandler ExportToCsvEvent;
        #endregion

        #region Private members
        /// <summary>
        /// Program loaded by Run with its activation list. It is null until a Run succeeds and is
        /// reset to null at the start of every Run. It supplies the code used in every query
        /// pattern and in award matching.
        /// </summary>
        private QsoActivationProgram mThisActivationProgram;
        /// <summary>
        /// Per-activation, per-band worked and confirmed status, filled by the worker; GenerateGrid
        /// draws one row per entry.
        /// </summary>
        private ActivationStatistics mActivationStatistics;
        /// <summary>
        /// Recreated on each Run; its IsBusy flag keeps a second Run from starting while a scan is
        /// in progress.
        /// </summary>
        private BackgroundWorker worker;
        #endregion

        #region Controls
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.ProgressBar m_ProgressBar;
        private System.Windows.Forms.Button buttonRun;
        private System.Windows.Forms.ComboBox comboActivationPrograms;
        private System.Windows.Forms.Label labelProgram;
        /// <summary>
        /// When checked, which is the default set in InitializeComponent, GenerateGrid lists only
        /// activations with at least one worked QSO.
        /// </summary>
        private System.Windows.Forms.CheckBox m_CheckOnlyHave;
        private System.Windows.Forms.GroupBox groupBoxMode;
        /// <summary>
        /// The mode radios choose which subset of the worked status the grid reads and which mode
        /// filter the drill-down and export add; All adds no filter.
        /// </summary>
        private System.Windows.Forms.RadioButton m_RadioModeAll;
        private System.Windows.Forms.RadioButton m_RadioModeDigital;
        private System.Windows.Forms.RadioButton m_RadioModePhone;
        private System.Windows.Forms.RadioButton m_RadioModeCw;
        private System.Windows.Forms.Button buttonRefresh;
        private System.Windows.Forms.GroupBox groupBoxConfirmation;
        private System.Windows.Forms.RadioButton m_CheckReceAll;
        /// <summary>
        /// Default confirmation choice, under which a merely worked cell turns green; the other
        /// radios in this group choose QSL, eQSL, LoTW, or both LoTW and QSL.
        /// </summary>
        private System.Windows.Forms.RadioButton m_RadioCnfHave;
        private System.Windows.Forms.RadioButton m_CheckReceLotw;
        private System.Windows.Forms.RadioButton m_CheckReceEQsl;
        private System.Windows.Forms.RadioButton m_CheckReceQsl;
        private System.Windows.Forms.DataGridView dGVPrograms;
        private System.Windows.Forms.Button buttonExportAll;
        #endregion

        public ActivationsAwardControl() {
            // Builds the child controls; the program list itself is filled later by the Load
            // handler.
            InitializeComponent();
        }

        /// <summary>
        /// Resets progress bar and data
        /// </summary>
        private void InitializeStatus() {
            // Called at the start of every Run. It clears the previous program and statistics so
            // that a failed load leaves GenerateGrid nothing to draw instead of stale data, and it
            // forces the mode filter back to All. The maximum of 100 is replaced by the QSO count
            // once the worker has queried the log.
            try {
                m_ProgressBar.Value = 0;
                m_ProgressBar.Maximum = 100;
                m_RadioModeAll.Checked = true;

                mThisActivationProgram = null;
                mActivationStatistics = null;

                LogWriter.Write("Activations award control initialized", LogWriter.Log4OmLogLevel.Verbose);
            } catch (Exception ex) {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Fills the activation programs list
        /// </summary>
        private void ActivationsAwardControl_Load(object sender, EventArgs e) {
            try {
                // Clearing first keeps repeated Load events from duplicating entries. The items
                // are the program objects themselves, so ButtonRun_Click can cast SelectedItem
                // back; the combo shows each one through its ToString.
                comboActivationPrograms.Items.Clear();
                foreach (QsoActivationProgram tempProgram in Storage.TheActivationProgramList) {
                    comboActivationPrograms.Items.Add(tempProgram);
                }
            } catch (Exception ex) {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Cell click handling
        /// </summary>

        #region Datagrid View Click Processing
        private void Datagridview_CellMouseClick(object sender, DataGridViewCellMouseEventArgs e) {
            try {
                // Empty cells give nothing to search for, so clicking them opens no list. This
                // includes band cells left blank because the activation was not worked there.
                if ((dGVPrograms.Rows[e.RowIndex].Cells[e.ColumnIndex].Value == null) || (string.IsNullOrEmpty(dGVPrograms.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString())))
                    return;

                // A click on the code column lists every QSO for that activation across all bands
                // and modes, ignoring the current filters.
                if ((sender as DataGridView).Columns[e.ColumnIndex].Name == CommonAC.FieldAcCodeName) {
                    QueryParameters tempQueryParameters = new QueryParameters();
                    // Awards are stored in QsoAwards as "PROGRAM@CODE" entries joined by ';'. For
                    // program "ABC" and code "X1" the pattern is "%ABC@X1%".
                    tempQueryParameters.Add(new QueryParameter(string.Empty, "QsoAwards", "LIKE", "%" + mThisActivationProgram.RealProgramCode + "@" + dGVPrograms.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString() + "%"));
                    // The dispatchers forward the list form's events to this control's
                    // subscribers, and the using block disposes the modal form after it closes.
                    using (FormShowQsl tempForm = new FormShowQsl(tempQueryParameters)) {
                        tempForm.ContextMenuClickEvent += new FormShowQsl.ContextMenuClickHandler(OnContextMenuClickDispatcher);
                        tempForm.ExportToAdifEvent += new FormShowQsl.ExportToAdifHandler(onExportToAdifDispatcher);
                        tempForm.ExportToCSVEvent += new FormShowQsl.ExportToCSVHandler(onExportToCsvDispatcher);
                        tempForm.ShowDialog();
                    }
                    return;
                }

                // Other cells need the statistic stored in the row Tag. The exact GetType
                // comparison rejects derived types.
                ActivationStatistic tempActivationStatistic;
                if ((dGVPrograms.Rows[e.RowIndex].Tag != null) && (dGVPrograms.Rows[e.RowIndex].Tag.GetType() == typeof(ActivationStatistic)))
                    tempActivationStatistic = (ActivationStatistic)dGVPrograms.Rows[e.RowIndex].Tag;
                else
                    return;

                // Only band columns get a Band tag in GenerateGrid, so clicks on the name, group,
                // DXCC, date or score cells stop here.
                Band tempBand;
                if ((dGVPrograms.Rows[e.RowIndex].Cells[e.ColumnIndex].Tag != null) && (dGVPrograms.Rows[e.RowIndex].Cells[e.ColumnIndex].Tag.GetType() == typeof(Band)))
                    tempBand = (Band)dGVPrograms.Rows[e.RowIndex].Cells[e.ColumnIndex].Tag;
                else
                    return;

                // Narrows the search to one activation on one band. For program ABC, code X1 and
                // band 20M this gives awards LIKE "%ABC@X1%" and Band = "20M". The mode radios
                // then add a CW, phone or digital filter, and with All none is added, which
                // matches what the grid showed.
                QueryParameters tempSearchParameters = new QueryParameters();
                tempSearchParameters.Add(new QueryParameter(string.Empty, "QsoAwards", "LIKE", "%" + mThisActivationProgram.RealProgramCode + "@" + tempActivationStatistic.TheActivation.ActivationCode + "%"));
                tempSearchParameters.Add(new QueryParameter(string.Empty, "Band", "=", tempBand.BandName));
                if (m_RadioModeCw.Checked)
                    tempSearchParameters.AddCWSearch();

                if (m_RadioModePhone.Checked)
                    tempSearchParameters.AddPhoneSearch();

                if (m_RadioModeDigital.Checked)
                    tempSearchParameters.AddDigitalSearch(Storage.TheModeList);

                using (FormShowQsl tempForm = new FormShowQsl(tempSearchParameters)) {
                    tempForm.ContextMenuClickEvent += new FormShowQsl.ContextMenuClickHandler(OnContextMenuClickDispatcher);
                    tempForm.ExportToAdifEvent += new FormShowQsl.ExportToAdifHandler(onExportToAdifDispatcher);
                    tempForm.ExportToCSVEvent += new FormShowQsl.ExportToCSVHandler(onExportToCsvDispatcher);
                    tempForm.ShowDialog();
                }
            } catch (Exception ex) {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Bubbles the export to adif event
        /// </summary>
        /// <param name="tempLog">Qso list</param>
        private void onExportToAdifDispatcher(Log tempLog) {
            // Forwards only when the host has subscribed; with no subscriber the request is
            // dropped. Exceptions from the host's handler are logged here instead of reaching the
            // list form.
            try {
                if (ExportToAdifEvent != null) {
                    ExportToAdifEvent(tempLog);
                }
            } catch (Exception ex) {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Bubbles the export to csv event
        /// </summary>
        /// <param name="tempLog">Qso list</param>
        private void onExportToCsvDispatcher(Log tempLog) {
            // Same forwarding pattern for CSV export: nothing happens without a subscriber, and
            // handler exceptions are logged.
            try {
                if (ExportToCsvEvent != null) {
                    ExportToCsvEvent(tempLog);
                }
            } catch (Exception ex) {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Bubbles the context menu click event
        /// </summary>
        /// <param name="action">Menu clicked</param>
        /// <param name="qsoId">Id of the qso record</param>
        private void OnContextMenuClickDispatcher(string action, string qsoId) {
            // Passes the menu action and QSO id through unchanged, under the same subscriber check
            // and logging.
            try {
                if (ContextMenuClickEvent != null) {
                    ContextMenuClickEvent(action, qsoId);
                }
            } catch (Exception ex) {
                LogWriter.Write(ex);
            }
        }
        #endregion

        /// <summary>
        /// Exports current log to CSV file
        /// </summary>
        private void ButtonExportlAll_Click(object sender, EventArgs e) {
            // Writes one CSV line per QSO of the loaded program. Lines follow the current mode
            // radio but ignore the band, confirmation and "only have" filters. The file is chosen
            // first, and cancelling the dialog writes nothing.
            try {
                SaveFileDialog tempSaveDialog = new SaveFileDialog();
                tempSaveDialog.DefaultExt = "csv";
                tempSaveDialog.Filter = "CSV files|*.csv|All|*.*";
                if (tempSaveDialog.ShowDialog() != DialogResult.OK)
                    return;

                StringBuilder tempBuilder = new StringBuilder("Ari恱");
                // Ends the fixed first line so each data row starts on its own line.
                tempBuilder.AppendLine();

                // With no open database the method ends after the dialog, without creating the
                // file or showing a message.
                if (DatabaseManagement.CurrentDatabase == null)
                    return;

                Log templog = new Log();
                // Errors from here on are shown to the user in a message box and logged; earlier
                // ones are only logged by the outer catch.
                try {
                    QueryParameters tempSearchParameters = new QueryParameters();
                    // Same database prefilter the worker uses: any awards text containing the
                    // program code followed by '@'.
                    tempSearchParameters.Add(new QueryParameter(string.Empty, "QsoAwards", "LIKE", "%" + mThisActivationProgram.RealProgramCode + "@%"));

                    if (m_RadioModeCw.Checked)
                        tempSearchParameters.AddCWSearch();

                    if (m_RadioModePhone.Checked)
                        tempSearchParameters.AddPhoneSearch();

                    if (m_RadioModeDigital.Checked)
                        tempSearchParameters.AddDigitalSearch(Storage.TheModeList);

                    templog = DatabaseManagement.CurrentDatabase.GetLog(tempSearchParameters);

                    // The file is created or overwritten before any row is built. All text is
                    // buffered in tempBuilder and written in one call, so a QSO-free result still
                    // yields a file with just the first line.
                    using (StreamWriter sw = new StreamWriter(tempSaveDialog.FileName)) {
                        foreach (QSO tempQso in templog) {
                            // Splits the awards field on ';' between entries and '@' between
                            // program and code, then looks up this program's code, e.g.
                            // "ABC@X1;DEF@Y2" gives X1 for ABC.
                            Dictionary<string, string> tempActivationsComplete = Functions.StringToDict(tempQso.QsoAwards, ';', '@');
                            string tempActivations = string.Empty;
                            if (tempActivationsComplete.TryGetValue(mThisActivationProgram.RealProgramCode, out tempActivations)) {
                                // The activation is resolved from the code together with the QSO's
                                // date and time, built by concatenating QsoDate and TimeOn. When
                                // GetByCode returns null the QSO is left out of the file.
                                QsoActivation tempActivation = mThisActivationProgram.GetByCode(tempActivations, Functions.ConvertDateTime(tempQso.QsoDate + tempQso.TimeOn));
                                if (tempActivation != null) {
                                    // Column order is code, description, group, subgroup, the
                                    // QSO's own CSV fields, score and bonus score, joined with
                                    // bare commas.
                                    tempBuilder.AppendLine(tempActivation.ActivationCode + "," + tempActivation.ActivationCodeDescription + "," + tempActivation.ActivationCodeGroup + "," + tempActivation.ActivationCodeSubGroup + "," + tempQso.ToCsv() + "," + tempActivation.ActivationScore + "," + tempActivation.ActivationBonusScore);
                                }
                            }
                        }
                        sw.Write(tempBuilder);
                    }

                    MessageBox.Show("Operation done...", "Complete", MessageBoxButtons.OK);
                } catch (Exception ex) {
                    MessageBox.Show("Something failed...\r\n" + ex.Message, "Error", MessageBoxButtons.OK);
                    LogWriter.Write("File exporting in csv format Failed", ex);
                }

            } catch (Exception ex) {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Redraws the grid with the current filters
        /// </summary>
        private void ButtonRefresh_Click(object sender, EventArgs e) {
            GenerateGrid();
        }

        /// <summary>
        /// Verifies db for activation/band match
        /// </summary>
        private void ButtonRun_Click(object sender, EventArgs e) {
            try {
                // Ignores Run while a previous scan is still going, because the worker and the
                // grid share the two state fields.
                if (worker != null && worker.IsBusy)
                    return;

                InitializeStatus();
                // Nothing happens when no program is selected; the exact type check matches what
                // the Load handler put into the list.
                if (comboActivationPrograms.SelectedItem != null && comboActivationPrograms.SelectedItem.GetType() == typeof(QsoActivationProgram)) {
                    ActivationManagement tempActivationManagement = new ActivationManagement();
                    // The combo item is used only for its code, and the program is re-read through
                    // ActivationManagement.
                    mThisActivationProgram = tempActivationManagement.GetActivationProgram(((QsoActivationProgram)(comboActivationPrograms.SelectedItem)).ActivationProgramCode, true);
                    LogWriter.Write("Activation Program read -> " + mThisActivationProgram.ToString(), LogWriter.Log4OmLogLevel.Verbose);
                    // Statistics start from the loaded program and are filled by worker_DoWork;
                    // GenerateGrid later iterates them.
                    mActivationStatistics = new ActivationStatistics(mThisActivationProgram);

                    // A new worker is made for each run, with its handlers attached before
                    // RunWorkerAsync. WorkerReportsProgress must be true, or ReportProgress throws
                    // InvalidOperationException.
                    worker = new BackgroundWorker();
                    worker.WorkerReportsProgress = true;
                    worker.DoWork += new System.ComponentModel.DoWorkEventHandler(worker_DoWork);
                    worker.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(worker_ProgressChanged);
                    worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                    worker.RunWorkerAsync();
                    // The wait cursor stays until the finally block of Worker_DoUpdateGui resets
                    // it, or until the catch below does if starting fails.
                    this.Cursor = Cursors.WaitCursor;
                }
            } catch (Exception ex) {
                this.Cursor = Cursors.Default;
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Forms elaboration in background
        /// </summary>

        #region Background worker
        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e) {
            // Fires after DoWork ends, including when it returned early for lack of a database.
            // Invoke runs the grid update on the control's UI thread.
            this.Invoke(new EventHandler(Worker_DoUpdateGui));
        }

        private void worker_ProgressChanged(object sender, ProgressChangedEventArgs e) {
            try {
                // Values above Maximum are skipped because ProgressBar.Value rejects them. Any
                // exception here is swallowed so the progress display cannot interrupt the scan.
                this.Invoke(new EventHandler(delegate { if (e.ProgressPercentage <= m_ProgressBar.Maximum) { m_ProgressBar.Value = e.ProgressPercentage; } }));
            } catch { }
        }

        /// <summary>
        /// Runs on the worker thread. It queries the candidate QSOs, sets the progress maximum to
        /// their count on the UI thread, then reports 1, 2, … once per QSO; for example, 250 QSOs
        /// give a maximum of 250 and reports 1 through 250.
        /// </summary>
        private void worker_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e) {
            try {
                // Returning here still raises RunWorkerCompleted, so the grid is rebuilt from
                // empty statistics.
                if (DatabaseManagement.CurrentDatabase == null)
                    return;

                Log templog = new Log();
                // If the query fails, templog stays the empty Log created above, so the loop does
                // nothing and the progress maximum becomes 0.
                try {
                    QueryParameters tempSearchParameters = new QueryParameters();
                    tempSearchParameters.Add(new QueryParameter(string.Empty, "QsoAwards", "LIKE", "%" + mThisActivationProgram.RealProgramCode + "@%"));
                    templog = DatabaseManagement.CurrentDatabase.GetLog(tempSearchParameters);
                } catch (Exception tempException) {
                    LogWriter.Write("File exporting in csv format Failed", tempException);
                }

                // Invoke is synchronous, so the maximum is set before the first ReportProgress
                // below.
                this.Invoke(new EventHandler(delegate {
                    m_ProgressBar.Maximum = templog.Count;
                    m_ProgressBar.Value = 0;
                }));
                int progress = 0;

                foreach (QSO tempQso in templog) {
                    worker.ReportProgress(++progress);
                    try {
                        // Entries are split on ';' and then on '@', and those without exactly one
                        // '@' are skipped. The program part is upper-cased and trimmed, so "
                        // abc@x1 " gives ABC and X1, and RealProgramCode must be in that form to
                        // match. This exact comparison drops LIKE hits where the code sits inside
                        // a longer program name, such as XABC@… for ABC.
                        List<string> tempActivations = Functions.StringToList(tempQso.QsoAwards, ';');
                        foreach (string tempAward in tempActivations) {
                            string[] tempActivationProgram = tempAward.Split('@');
                            if ((tempActivationProgram.Length == 2) && (tempActivationProgram[0].ToUpper().Trim() == mThisActivationProgram.RealProgramCode)) {
                                // The reference is passed upper-cased and trimmed, and a QSO
                                // naming several references of this program adds each of them.
                                mActivationStatistics.AddReference(tempQso, tempActivationProgram[1].ToUpper().Trim());
                            }
                        }
                    } catch (Exception ex) {
                        // A malformed awards field affects only that QSO; the raw field is logged
                        // and the scan continues.
                        LogWriter.Write(tempQso.QsoAwards, ex);
                    }
                }
            } catch (Exception ex) {
                LogWriter.Write(ex);
            }
        }
        #endregion

        /// <summary>
        /// Runs on the UI thread after the scan. It draws the grid, then enables each of the CW,
        /// phone and digital radios only if the program supports that mode, leaving All untouched.
        /// The finally block restores the cursor set by ButtonRun_Click even if drawing fails.
        /// </summary>
        private void Worker_DoUpdateGui(object sender, EventArgs ez) {
            try {
                GenerateGrid();
                m_RadioModeCw.Enabled = mThisActivationProgram.IsCw;
                m_RadioModePhone.Enabled = mThisActivationProgram.IsPhone;
                m_RadioModeDigital.Enabled = mThisActivationProgram.IsDigital;
            } catch (Exception ex) {
                LogWriter.Write(ex);
            } finally {
                this.Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Fills the grid with the activations and their worked bands
        /// </summary>
        private void GenerateGrid() {
            try {
                // Refresh before any successful Run leaves the grid as it is.
                if (mThisActivationProgram == null || mActivationStatistics == null)
                    return;

                int tempRowIndex;
                List<string> tempBandList = new List<string>();

                // Band columns come from the first non-empty source: the program's ValidBands,
                // then the user's selected statistic bands, then every known band. For example, a
                // program listing only 20M and 40M gets those two band columns whatever the user
                // selected.
                if (mThisActivationProgram.ValidBands.Count > 0)
                    tempBandList = mThisActivationProgram.ValidBands;
                else
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Count > 0)
                    tempBandList = Storage.TheUserConfiguration.SelectedStatisticBand;
                else
                    tempBandList = Storage.TheBandList;

                // Rows are cleared before the columns are rebuilt, since the column set changes
                // with the program and the band source.
                dGVPrograms.Rows.Clear();

                dGVPrograms.SuspendLayout();

                // Layout is code, name, group, subgroup and DXCC, then one 35-pixel column per
                // band, then valid-from, valid-to, score and bonus score. Band columns are named
                // by the band string, which is how cells are addressed below; two bands give 5 + 2
                // + 4 = 11 columns.
                dGVPrograms.Columns.Clear();
                dGVPrograms.Columns.Add(CommonAC.FieldAcCodeName, CommonAC.FieldAcCodeName);
                dGVPrograms.Columns.Add(CommonAC.FieldAcName, CommonAC.FieldAcName);
                dGVPrograms.Columns.Add(CommonAC.FieldGroupName, CommonAC.FieldGroupName);
                dGVPrograms.Columns.Add(CommonAC.FieldSubGroupName, CommonAC.FieldSubGroupName);
                dGVPrograms.Columns.Add(CommonAC.FieldDxccName, CommonAC.FieldDxccName);
                foreach (string tempBand in tempBandList) {
                    dGVPrograms.Columns.Add(tempBand, tempBand);
                    dGVPrograms.Columns[tempBand].Width = 35;
                }
                dGVPrograms.Columns.Add(CommonAC.FieldFromName, CommonAC.FieldFromName);
                dGVPrograms.Columns.Add(CommonAC.FieldToName, CommonAC.FieldToName);
                dGVPrograms.Columns.Add(CommonAC.FieldScoreName, CommonAC.FieldScoreName);
                dGVPrograms.Columns.Add(CommonAC.FieldBonusScoreName, CommonAC.FieldBonusScoreName);

                dGVPrograms.AutoResizeRows();

                foreach (ActivationStatistic tempActivationStatistics in mActivationStatistics) {
                    // With "only have" checked, only statistics marked Worked get a row;
                    // unchecked, every activation of the program is listed.
                    if (((m_CheckOnlyHave.Checked) && (tempActivationStatistics.Worked))
                        || (!m_CheckOnlyHave.Checked)) {
                        tempRowIndex = dGVPrograms.Rows.Add();
                        // The row Tag carries the statistic so that a click can rebuild its query.
                        dGVPrograms.Rows[tempRowIndex].Tag = tempActivationStatistics;
                        dGVPrograms.Rows[tempRowIndex].Cells[CommonAC.FieldAcCodeName].Value = tempActivationStatistics.TheActivation.ActivationCode.ToUpper().Trim();
                        dGVPrograms.Rows[tempRowIndex].Cells[CommonAC.FieldAcName].Value = tempActivationStatistics.TheActivation.ActivationCodeDescription;
                        dGVPrograms.Rows[tempRowIndex].Cells[CommonAC.FieldGroupName].Value = tempActivationStatistics.TheActivation.ActivationCodeGroup;
                        dGVPrograms.Rows[tempRowIndex].Cells[CommonAC.FieldSubGroupName].Value = tempActivationStatistics.TheActivation.ActivationCodeSubGroup;
                        dGVPrograms.Rows[tempRowIndex].Cells[CommonAC.FieldDxccName].Value = tempActivationStatistics.TheActivation.Dxcc;
                        // Activations flagged as not valid show their code cell white on red.
                        if (!tempActivationStatistics.TheActivation.Valid) {
                            dGVPrograms.Rows[tempRowIndex].Cells[CommonAC.FieldAcCodeName].Style.BackColor = Color.Red;
                            dGVPrograms.Rows[tempRowIndex].Cells[CommonAC.FieldAcCodeName].Style.ForeColor = Color.White;
                        }

                        // For each band in list...
                        foreach (string tempBand in tempBandList) {
                            // ...check the presence of a contact...
                            if (m_RadioModeAll.Checked) {
                                // Every band cell gets its Band as Tag, even when it stays blank,
                                // so the click handler can query it; the handler's empty-value
                                // check then ignores blank cells.
                                Band tempBandWorked = tempActivationStatistics.TheBands.GetBand(tempBand);
                                dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Tag = tempBandWorked;
                                // The confirmation radio picks the test. With "have", being worked
                                // turns the cell green. With the others, a cell is green when
                                // confirmed by the chosen route (QSL, eQSL, LoTW, or both LoTW and
                                // QSL) and gold when only worked. Cells meeting neither test stay
                                // blank.
                                if (m_RadioCnfHave.Checked) {
                                    if (tempBandWorked.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                } else if (m_CheckReceQsl.Checked) {
                                    if (tempBandWorked.WorkedStatus.QslConfirmed) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldConfirmedName;
                                    } else if (tempBandWorked.WorkedStatus.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Gold;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                } else if (m_CheckReceEQsl.Checked) {
                                    if (tempBandWorked.WorkedStatus.EqslConfirmed) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldConfirmedName;
                                    } else if (tempBandWorked.WorkedStatus.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Gold;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                } else if (m_CheckReceLotw.Checked) {
                                    if (tempBandWorked.WorkedStatus.LotwConfirmed) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldConfirmedName;
                                    } else if (tempBandWorked.WorkedStatus.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Gold;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                } else if (m_CheckReceAll.Checked) {
                                    if (tempBandWorked.WorkedStatus.LotwAndQslConfirmed) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldConfirmedName;
                                    } else if (tempBandWorked.WorkedStatus.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Gold;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                }
                                // ...if you select a specific mode...
                            } else if (m_RadioModeCw.Checked) {
                                // Same colouring, but read from the CW part of the status, so only
                                // CW contacts count.
                                Band tempBandWorked = tempActivationStatistics.TheBands.GetBand(tempBand);
                                dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Tag = tempBandWorked;
                                if (m_RadioCnfHave.Checked) {
                                    if (tempBandWorked.WorkedStatus.Cw.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    } else if (tempBandWorked.WorkedStatus.Cw.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Gold;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                } else if (m_CheckReceQsl.Checked) {
                                    if (tempBandWorked.WorkedStatus.Cw.QslConfirmed) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldConfirmedName;
                                    } else if (tempBandWorked.WorkedStatus.Cw.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Gold;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                } else if (m_CheckReceEQsl.Checked) {
                                    if (tempBandWorked.WorkedStatus.Cw.EqslConfirmed) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldConfirmedName;
                                    } else if (tempBandWorked.WorkedStatus.Cw.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Gold;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                } else if (m_CheckReceLotw.Checked) {
                                    if (tempBandWorked.WorkedStatus.Cw.LotwConfirmed) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldConfirmedName;
                                    } else if (tempBandWorked.WorkedStatus.Cw.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Gold;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                } else if (m_CheckReceAll.Checked) {
                                    if (tempBandWorked.WorkedStatus.Cw.LotwAndQslConfirmed) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldConfirmedName;
                                    } else if (tempBandWorked.WorkedStatus.Cw.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Gold;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                }
                            } else if (m_RadioModePhone.Checked) {
                                // Same colouring, read from the phone part of the status.
                                Band tempBandWorked = tempActivationStatistics.TheBands.GetBand(tempBand);
                                dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Tag = tempBandWorked;
                                if (m_RadioCnfHave.Checked) {
                                    if (tempBandWorked.WorkedStatus.Phone.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    } else if (tempBandWorked.WorkedStatus.Phone.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Gold;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                } else if (m_CheckReceQsl.Checked) {
                                    if (tempBandWorked.WorkedStatus.Phone.QslConfirmed) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldConfirmedName;
                                    } else if (tempBandWorked.WorkedStatus.Phone.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Gold;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                } else if (m_CheckReceEQsl.Checked) {
                                    if (tempBandWorked.WorkedStatus.Phone.EqslConfirmed) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldConfirmedName;
                                    } else if (tempBandWorked.WorkedStatus.Phone.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Gold;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                } else if (m_CheckReceLotw.Checked) {
                                    if (tempBandWorked.WorkedStatus.Phone.LotwConfirmed) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldConfirmedName;
                                    } else if (tempBandWorked.WorkedStatus.Phone.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Gold;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                } else if (m_CheckReceAll.Checked) {
                                    if (tempBandWorked.WorkedStatus.Phone.LotwAndQslConfirmed) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldConfirmedName;
                                    } else if (tempBandWorked.WorkedStatus.Phone.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Gold;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                }
                            } else if (m_RadioModeDigital.Checked) {
                                // Same colouring, read from the digital part of the status.
                                Band tempBandWorked = tempActivationStatistics.TheBands.GetBand(tempBand);
                                dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Tag = tempBandWorked;
                                if (m_RadioCnfHave.Checked) {
                                    if (tempBandWorked.WorkedStatus.Digital.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    } else if (tempBandWorked.WorkedStatus.Digital.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Gold;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                } else if (m_CheckReceQsl.Checked) {
                                    if (tempBandWorked.WorkedStatus.Digital.QslConfirmed) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldConfirmedName;
                                    } else if (tempBandWorked.WorkedStatus.Digital.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Gold;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                } else if (m_CheckReceEQsl.Checked) {
                                    if (tempBandWorked.WorkedStatus.Digital.EqslConfirmed) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldConfirmedName;
                                    } else if (tempBandWorked.WorkedStatus.Digital.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Gold;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                } else if (m_CheckReceLotw.Checked) {
                                    if (tempBandWorked.WorkedStatus.Digital.LotwConfirmed) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldConfirmedName;
                                    } else if (tempBandWorked.WorkedStatus.Digital.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Gold;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                } else if (m_CheckReceAll.Checked) {
                                    if (tempBandWorked.WorkedStatus.Digital.LotwAndQslConfirmed) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Green;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldConfirmedName;
                                    } else if (tempBandWorked.WorkedStatus.Digital.Worked) {
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Style.BackColor = Color.Gold;
                                        dGVPrograms.Rows[tempRowIndex].Cells[tempBand].Value = CommonAC.FieldHaveName;
                                    }
                                }
                            }
                        }

                        // Validity dates and scores are filled for every row shown, whatever the
                        // band results.
                        dGVPrograms.Rows[tempRowIndex].Cells[CommonAC.FieldFromName].Value = tempActivationStatistics.TheActivation.ValidFrom;
                        dGVPrograms.Rows[tempRowIndex].Cells[CommonAC.FieldToName].Value = tempActivationStatistics.TheActivation.ValidTo;
                        dGVPrograms.Rows[tempRowIndex].Cells[CommonAC.FieldScoreName].Value = tempActivationStatistics.TheActivation.ActivationScore;
                        dGVPrograms.Rows[tempRowIndex].Cells[CommonAC.FieldBonusScoreName].Value = tempActivationStatistics.TheActivation.ActivationBonusScore;
                    }
                }
            } catch (Exception ex) {
                LogWriter.Write(ex);
            } finally {
                // Placed in finally so rows are sized and layout resumes even if an exception
                // stops the fill part-way.
                dGVPrograms.AutoResizeRows();
                dGVPrograms.ResumeLayout();
            }
        }

        protected override void Dispose(bool disposing) {
            // Standard pattern: the component container is released only on an explicit Dispose,
            // not from a finalizer.
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code
        /// <summary>
        /// Builds the layout: the top panel holds the selector, buttons and filters, and the bottom
        /// panel holds the grid. Defaults set here are "have" confirmation, All modes and "only
        /// have" checked. The grid is read-only with single-cell selection, and its CellMouseClick,
        /// the buttons' Click and the control's Load events are wired to the handlers above. Texts
        /// and positions come from the resource file.
        /// </summary>
        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ActivationsAwardControl));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.buttonExportAll = new System.Windows.Forms.Button();
            this.groupBoxConfirmation = new System.Windows.Forms.GroupBox();
            this.m_CheckReceAll = new System.Windows.Forms.RadioButton();
            this.m_RadioCnfHave = new System.Windows.Forms.RadioButton();
            this.m_CheckReceLotw = new System.Windows.Forms.RadioButton();
            this.m_CheckReceEQsl = new System.Windows.Forms.RadioButton();
            this.m_CheckReceQsl = new System.Windows.Forms.RadioButton();
            this.buttonRefresh = new System.Windows.Forms.Button();
            this.groupBoxMode = new System.Windows.Forms.GroupBox();
            this.m_RadioModeAll = new System.Windows.Forms.RadioButton();
            this.m_RadioModeDigital = new System.Windows.Forms.RadioButton();
            this.m_RadioModePhone = new System.Windows.Forms.RadioButton();
            this.m_RadioModeCw = new System.Windows.Forms.RadioButton();
            this.m_CheckOnlyHave = new System.Windows.Forms.CheckBox();
            this.m_ProgressBar = new System.Windows.Forms.ProgressBar();
            this.buttonRun = new System.Windows.Forms.Button();
            this.comboActivationPrograms = new System.Windows.Forms.ComboBox();
            this.labelProgram = new System.Windows.Forms.Label();
            this.dGVPrograms = new System.Windows.Forms.DataGridView();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.groupBoxConfirmation.SuspendLayout();
            this.groupBoxMode.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dGVPrograms)).BeginInit();
            this.SuspendLayout();
            // 
            // splitContainer1
            // 
            resources.ApplyResources(this.splitContainer1, "splitContainer1");
            this.splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.BackgroundImage = Properties.Resources.Background;
            resources.ApplyResources(this.splitContainer1.Panel1, "splitContainer1.Panel1");
            this.splitContainer1.Panel1.Controls.Add(this.buttonExportAll);
            this.splitContainer1.Panel1.Controls.Add(this.groupBoxConfirmation);
            this.splitContainer1.Panel1.Controls.Add(this.buttonRefresh);
            this.splitContainer1.Panel1.Controls.Add(this.groupBoxMode);
            this.splitContainer1.Panel1.Controls.Add(this.m_CheckOnlyHave);
            this.splitContainer1.Panel1.Controls.Add(this.m_ProgressBar);
            this.splitContainer1.Panel1.Controls.Add(this.buttonRun);
            this.splitContainer1.Panel1.Controls.Add(this.comboActivationPrograms);
            this.splitContainer1.Panel1.Controls.Add(this.labelProgram);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.dGVPrograms);
            // 
            // buttonExportAll
            // 
            resources.ApplyResources(this.buttonExportAll, "buttonExportAll");
            this.buttonExportAll.Name = "buttonExportAll";
            this.buttonExportAll.UseVisualStyleBackColor = true;
            this.buttonExportAll.Click += new System.EventHandler(this.ButtonExportlAll_Click);
            // 
            // groupBoxConfirmation
            // 
            this.groupBoxConfirmation.Controls.Add(this.m_CheckReceAll);
            this.groupBoxConfirmation.Controls.Add(this.m_RadioCnfHave);
            this.groupBoxConfirmation.Controls.Add(this.m_CheckReceLotw);
            this.groupBoxConfirmation.Controls.Add(this.m_CheckReceEQsl);
            this.groupBoxConfirmation.Controls.Add(this.m_CheckReceQsl);
            resources.ApplyResources(this.groupBoxConfirmation, "groupBoxConfirmation");
            this.groupBoxConfirmation.Name = "groupBoxConfirmation";
            this.groupBoxConfirmation.TabStop = false;
            // 
            // m_CheckReceAll
            // 
            resources.ApplyResources(this.m_CheckReceAll, "m_CheckReceAll");
            this.m_CheckReceAll.Name = "m_CheckReceAll";
            this.m_CheckReceAll.UseVisualStyleBackColor = true;
            // 
            // m_RadioCnfHave
            // 
            resources.ApplyResources(this.m_RadioCnfHave, "m_RadioCnfHave");
            this.m_RadioCnfHave.Checked = true;
            this.m_RadioCnfHave.Name = "m_RadioCnfHave";
            this.m_RadioCnfHave.TabStop = true;
            this.m_RadioCnfHave.UseVisualStyleBackColor = true;
            // 
            // m_CheckReceLotw
            // 
            resources.ApplyResources(this.m_CheckReceLotw, "m_CheckReceLotw");
            this.m_CheckReceLotw.Name = "m_CheckReceLotw";
            this.m_CheckReceLotw.UseVisualStyleBackColor = true;
            // 
            // m_CheckReceEQsl
            // 
            resources.ApplyResources(this.m_CheckReceEQsl, "m_CheckReceEQsl");
            this.m_CheckReceEQsl.Name = "m_CheckReceEQsl";
            this.m_CheckReceEQsl.UseVisualStyleBackColor = true;
            // 
            // m_CheckReceQsl
            // 
            resources.ApplyResources(this.m_CheckReceQsl, "m_CheckReceQsl");
            this.m_CheckReceQsl.Name = "m_CheckReceQsl";
            this.m_CheckReceQsl.UseVisualStyleBackColor = true;
            // 
            // buttonRefresh
            // 
            resources.ApplyResources(this.buttonRefresh, "buttonRefresh");
            this.buttonRefresh.Name = "buttonRefresh";
            this.buttonRefresh.UseVisualStyleBackColor = true;
            this.buttonRefresh.Click += new System.EventHandler(this.ButtonRefresh_Click);
            // 
            // groupBoxMode
            // 
            this.groupBoxMode.Controls.Add(this.m_RadioModeAll);
            this.groupBoxMode.Controls.Add(this.m_RadioModeDigital);
            this.groupBoxMode.Controls.Add(this.m_RadioModePhone);
            this.groupBoxMode.Controls.Add(this.m_RadioModeCw);
            resources.ApplyResources(this.groupBoxMode, "groupBoxMode");
            this.groupBoxMode.Name = "groupBoxMode";
            this.groupBoxMode.TabStop = false;
            // 
            // m_RadioModeAll
            // 
            resources.ApplyResources(this.m_RadioModeAll, "m_RadioModeAll");
            this.m_RadioModeAll.Checked = true;
            this.m_RadioModeAll.Name = "m_RadioModeAll";
            this.m_RadioModeAll.TabStop = true;
            this.m_RadioModeAll.UseVisualStyleBackColor = true;
            // 
            // m_RadioModeDigital
            // 
            resources.ApplyResources(this.m_RadioModeDigital, "m_RadioModeDigital");
            this.m_RadioModeDigital.Name = "m_RadioModeDigital";
            this.m_RadioModeDigital.UseVisualStyleBackColor = true;
            // 
            // m_RadioModePhone
            // 
            resources.ApplyResources(this.m_RadioModePhone, "m_RadioModePhone");
            this.m_RadioModePhone.Name = "m_RadioModePhone";
            this.m_RadioModePhone.UseVisualStyleBackColor = true;
            // 
            // m_RadioModeCw
            // 
            resources.ApplyResources(this.m_RadioModeCw, "m_RadioModeCw");
            this.m_RadioModeCw.Name = "m_RadioModeCw";
            this.m_RadioModeCw.UseVisualStyleBackColor = true;
            // 
            // m_CheckOnlyHave
            // 
            resources.ApplyResources(this.m_CheckOnlyHave, "m_CheckOnlyHave");
            this.m_CheckOnlyHave.BackColor = System.Drawing.Color.Transparent;
            this.m_CheckOnlyHave.Checked = true;
            this.m_CheckOnlyHave.CheckState = System.Windows.Forms.CheckState.Checked;
            this.m_CheckOnlyHave.ForeColor = System.Drawing.Color.White;
            this.m_CheckOnlyHave.Name = "m_CheckOnlyHave";
            this.m_CheckOnlyHave.UseVisualStyleBackColor = false;
            // 
            // m_ProgressBar
            // 
            resources.ApplyResources(this.m_ProgressBar, "m_ProgressBar");
            this.m_ProgressBar.Name = "m_ProgressBar";
            // 
            // buttonRun
            // 
            resources.ApplyResources(this.buttonRun, "buttonRun");
            this.buttonRun.Name = "buttonRun";
            this.buttonRun.UseVisualStyleBackColor = true;
            this.buttonRun.Click += new System.EventHandler(this.ButtonRun_Click);
            // 
            // comboActivationPrograms
            // 
            this.comboActivationPrograms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboActivationPrograms.FormattingEnabled = true;
            resources.ApplyResources(this.comboActivationPrograms, "comboActivationPrograms");
            this.comboActivationPrograms.Name = "comboActivationPrograms";
            // 
            // labelProgram
            // 
            resources.ApplyResources(this.labelProgram, "labelProgram");
            this.labelProgram.BackColor = System.Drawing.Color.Transparent;
            this.labelProgram.ForeColor = System.Drawing.Color.White;
            this.labelProgram.Name = "labelProgram";
            // 
            // dGVPrograms
            // 
            this.dGVPrograms.AllowUserToAddRows = false;
            this.dGVPrograms.AllowUserToDeleteRows = false;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.dGVPrograms.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.dGVPrograms.BackgroundColor = System.Drawing.SystemColors.Window;
            this.dGVPrograms.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            resources.ApplyResources(this.dGVPrograms, "dGVPrograms");
            this.dGVPrograms.MultiSelect = false;
            this.dGVPrograms.Name = "dGVPrograms";
            this.dGVPrograms.ReadOnly = true;
            this.dGVPrograms.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None;
            this.dGVPrograms.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect;
            this.dGVPrograms.CellMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.Datagridview_CellMouseClick);
            // 
            // ActivationsAwardControl
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.splitContainer1);
            this.Name = "ActivationsAwardControl";
            this.Load += new System.EventHandler(this.ActivationsAwardControl_Load);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel1.PerformLayout();
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.groupBoxConfirmation.ResumeLayout(false);
            this.groupBoxConfirmation.PerformLayout();
            this.groupBoxMode.ResumeLayout(false);
            this.groupBoxMode.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dGVPrograms)).EndInit();
            this.ResumeLayout(false);
        }
        #endregion

        /// <summary>
        /// Signature of ContextMenuClickEvent: the menu action and the QSO id, both as strings.
        /// </summary>
        public delegate void ContextMenuClickHandler(string action, string qsoId);
        /// <summary>
        /// Hands the host the Log shown in the list form for ADIF export.
        /// </summary>
        public delegate void ExportToAdifHandler(Log tempLog);
        /// <summary>
        /// Hands the host the Log shown in the list form for CSV export.
        /// </summary>
        public delegate void ExportToCsvHandler(Log tempLog);
    }
}
