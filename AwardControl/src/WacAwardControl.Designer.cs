using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

using LogOM.BE;
using LogOM.BL;
using LogOM.Common;
using LogOM.Storage;

namespace AwardControl
{
    public class WacAwardControl : UserControl
    {
        #region Private Variables

        private readonly Dictionary<string, string> _listWac = new Dictionary<string, string>();
        private Log _zoneCoveredLog = new Log();
        private Award selectedAward = new Award();
        private AwardStatistics _listOfSubmission;

        private int _zones;
        private int _zoneLot;
        private int _zoneSent;
        private int _zoneQsl;
        private int _zoneQslLotw;
        private int _worked;
        private int _zoneTransmitted;
        private int _zoneGranted;
        private int _rowGranted;
        private int _totalGranted;
        private int _rowConfirmed;
        private int _totalConfirmed;

        private IContainer components;
        private TabControl _tabControl;
        private TabPage _tabPageSubmission;
        private SplitContainer _splitContainerList;
        private DataGridView _DGVListSubmission;
        private GroupBox _gbLegend;
        private Label _lblLegendSent;
        private Label _lblLegendLotw;
        private Label _lblLegendQsl;
        private Label _lblLegendSubmitted;
        private Label _lblLegendGranted;
        private Label _lblLegendQslLotw;
        private ComboBox _cbTransmitLocation;
        private Label _lblAward;
        private SplitContainer _splitContainerMain;
        private ToolStrip _toolStrip;
        private Label _controlGranted;
        private Label _lblCaption1;
        private Label _controlTransmit;
        private Label _lblCaption2;
        private Label _controlSent;
        private Label _zonesControlLotw;
        private Label _zonesControlQsl;
        private Label _controlQslLotwRcvd;
        private Label _lbValidCountry;
        private Label _lblCaption3;
        private Label _lblCaption4;
        private Label _lblCaption5;
        private Label _lblCaption6;
        private Label _lblCaption7;
        private ToolStripDropDownButton _ddbActions;
        private ToolStripMenuItem _miSubmit;
        private ToolStripMenuItem _miSubmitFromQsl;
        private ToolStripMenuItem _miSubmitAll;
        private ToolStripMenuItem _miGrant;
        private ToolStripMenuItem _miGrantAll;
        private ToolStripButton _cbOnlyWorked;
        private ContextMenuStrip _MenuContext;
        private ToolStripButton _cbOneQso;
        private ToolStripMenuItem _miCheckOption;
        private ToolStripMenuItem _miRefresh;
        private ToolStripDropDownButton _ddbShow;
        private ToolStripMenuItem _miShowGranted;
        private ToolStripMenuItem _miShowSubmitted;
        private ToolStripMenuItem _miShowArrlSubmitted;
        private ToolStripMenuItem _miShowAll;
        private ToolStripComboBox _cbSelectSubmode;
        private Label lbCountryLisValid;
        private Label lblCountryListValidated;

        #endregion

        #region Constructor

        public WacAwardControl()
        {
            InitializeComponent();

            try
            {
                FileManagement _file = new FileManagement();
                var listCodesWac = _file.LoadTextFile(Constants.Log4OMFolder + @"\DataFiles\Waca.dat");
                foreach (string str in listCodesWac)
                {
                    try
                    {
                        string[] s;

                        s = str.Split(';');

                        _listWac.Add(s[0].ToUpper().Trim(), s[1]);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write(ex);
                    }
                }

                _listOfSubmission = new AwardStatistics(_listWac);

                _cbTransmitLocation.Items.Clear();

                _cbSelectSubmode.SelectedIndex = 0;

                var awards = _file.LoadAwardList();

                foreach (var award in awards)
                {
                    if (award.AwardSponsor == AwardSponsorEnum.Iaru)
                    {
                        _cbTransmitLocation.Items.Add(award);
                    }
                }
                _cbTransmitLocation.SelectedIndexChanged += changeListSubmission;
                _cbSelectSubmode.SelectedIndexChanged += changeListSubmission;

                if (_cbTransmitLocation.Items.Count > 0)
                {
                    _cbTransmitLocation.SelectedIndex = 0;
                }
            }
            catch
            {
            }
        }

        #endregion

        #region Public Events
        public delegate void ContextMenuClickHandler(string action, string qsoId);

        public event ContextMenuClickHandler ContextMenuClickEvent;

        public delegate void ExportToAdifHandler(Log tempLog);

        public event ExportToAdifHandler ExportToAdifEvent;

        public delegate void ExportToCsvHandler(Log tempLog);

        public event ExportToCsvHandler ExportToCsvEvent;
        #endregion

        #region Public Methodes

        public void LoadSubmissionList(AwardStatistics statistics)
        {
            try
            {
                _listOfSubmission = statistics;

                if (_cbTransmitLocation.SelectedIndex == 0)
                    changeListSubmission(_cbTransmitLocation, EventArgs.Empty);
                else
                    _cbTransmitLocation.SelectedIndex = 0;
            }
            catch
            {
            }
        }

        #endregion

        #region Private Method
        #region Window Event Method

        private void changeListSubmission(Object o, EventArgs e)
        {
            try
            {
                selectedAward = (Award)_cbTransmitLocation.SelectedItem;

                loadAwardSubmission();
            }
            finally
            {
                _DGVListSubmission.Focus();
            }
        }

        private void _DGVListSubmission_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                if (_DGVListSubmission.Rows[e.RowIndex].Cells["QSO"].Tag != null &&
                    _DGVListSubmission.Rows[e.RowIndex].Cells["QSO"].Tag.GetType() == typeof(QSO) &&
                    ContextMenuClickEvent != null)
                {
                    ContextMenuClickEvent("ShowWindowsQsoDetails", ((QSO)_DGVListSubmission.Rows[e.RowIndex].Cells["QSO"].Tag).QsoId.ToString());
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void _DGVListSubmission_CellMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            try
            {
                string submode = string.Empty;
                string comment = string.Empty;

                if (_DGVListSubmission.Rows[e.RowIndex].Cells[e.ColumnIndex].Value == null ||
                    string.IsNullOrEmpty(_DGVListSubmission.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString()))
                {
                    return;
                }

                DataGridView grid = sender as DataGridView;
                DataGridViewCell currentCell = grid.Rows[e.RowIndex].Cells[e.ColumnIndex];

                if (grid.Columns[e.ColumnIndex].Name == StringLookup.cc(-553680879))
                {
                    QueryParameters searchContinent = selectedAward.AwardSearchParameters.Clone();
                    QueryParameter parameter = new QueryParameter();
                    parameter.ParamName = StringLookup.cc(-553680850);
                    parameter.ParamOperator = StringLookup.cc(-553673936);
                    parameter.ParamValue = currentCell.Value.ToString();
                    parameter.TableColumn = StringLookup.cc(-553680879);
                    searchContinent.Add(parameter);

                    var viewContinentForm = new FormShowQsl(searchContinent);
                    try
                    {
                        viewContinentForm.ContextMenuClickEvent += pluginQsoDetail;
                        viewContinentForm.ExportToAdifEvent += pluginListExportToAdif;
                        viewContinentForm.ExportToCSVEvent += pluginListExportToCsv;
                        viewContinentForm.ShowDialog();
                    }
                    finally
                    {
                        viewContinentForm.Dispose();
                    }
                    return;
                }

                AwardStatistic areaStatus;
                if (_DGVListSubmission.Rows[e.RowIndex].Tag != null && _DGVListSubmission.Rows[e.RowIndex].Tag.GetType() == typeof(AwardStatistic))
                {
                    areaStatus = (AwardStatistic)_DGVListSubmission.Rows[e.RowIndex].Tag;
                }
                else
                {
                    return;
                }

                Band area;
                if (_DGVListSubmission.Rows[e.RowIndex].Cells[e.ColumnIndex].Tag != null && _DGVListSubmission.Rows[e.RowIndex].Cells[e.ColumnIndex].Tag.GetType() == typeof(Band))
                {
                    area = (Band)_DGVListSubmission.Rows[e.RowIndex].Cells[e.ColumnIndex].Tag;
                }
                else
                {
                    return;
                }

                string cellValue = _DGVListSubmission.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString();
                string awardCode;

                if (cellValue == "L")
                {
                    QueryParameters searchLog = selectedAward.AwardSearchParameters.Clone();
                    searchLog.Add(new QueryParameter(StringLookup.cc(-553680835), StringLookup.cc(-553680691), StringLookup.cc(-553673936), areaStatus.Key.ToUpper().Trim()));

                    awardCode = selectedAward.AwardCode;
                    if (awardCode == StringLookup.cc(-553680819))
                    {
                        searchLog.AddPhoneSearch();
                        submode = StringLookup.cc(-553673465);
                    }
                    else if (awardCode == StringLookup.cc(-553680803))
                    {
                        searchLog.AddCWSearch();
                        submode = StringLookup.cc(-553673425);
                    }
                    else if (awardCode == StringLookup.cc(-553680792))
                    {
                        searchLog.AddDigitalSearch(Storage.TheModeList);
                        submode = StringLookup.cc(-553673422);
                    }

                    var submissionForm = new AwardSubmissionForm(searchLog, areaStatus, submode, comment);
                    submissionForm.ContextMenuClickEvent += pluginQsoDetail;
                    submissionForm.ShowDialog();
                    loadAwardSubmission();
                }
                else
                {
                    QueryParameters searchLog = selectedAward.AwardSearchParameters.Clone();
                    searchLog.Add(new QueryParameter(StringLookup.cc(-553680835), StringLookup.cc(-553680691), StringLookup.cc(-553673936), areaStatus.Key.ToUpper().Trim()));
                    searchLog.Add(new QueryParameter(StringLookup.cc(-553673256), StringLookup.cc(-553673240), StringLookup.cc(-553673936), area.BandName));

                    awardCode = selectedAward.AwardCode;
                    if (awardCode == StringLookup.cc(-553680819))
                    {
                        searchLog.AddPhoneSearch();
                        submode = StringLookup.cc(-553673465);
                    }
                    else if (awardCode == StringLookup.cc(-553680678))
                    {
                        searchLog.AddCWSearch();
                        submode = StringLookup.cc(-553673425);
                    }
                    else if (awardCode == StringLookup.cc(-553680792))
                    {
                        searchLog.AddDigitalSearch(Storage.TheModeList);
                        submode = StringLookup.cc(-553673422);
                    }

                    var viewLogForm = new FormShowQsl(searchLog);
                    try
                    {
                        viewLogForm.ContextMenuClickEvent += pluginQsoDetail;
                        viewLogForm.ExportToAdifEvent += pluginListExportToAdif;
                        viewLogForm.ExportToCSVEvent += pluginListExportToCsv;
                        viewLogForm.ShowDialog();
                    }
                    finally
                    {
                        viewLogForm.Dispose();
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void _DGVListSubmission_CellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            try
            {
                if (e.RowIndex != -1 && e.ColumnIndex != -1 && e.Button == MouseButtons.Right)
                {
                    DataGridViewCell currentCell = (sender as DataGridView).Rows[e.RowIndex].Cells[e.ColumnIndex];
                    _DGVListSubmission.CurrentCell = currentCell;
                    Point menuPosition = _DGVListSubmission.PointToClient(Cursor.Position);

                    _MenuContext.Items.Clear();

                    var titleItem = new ToolStripMenuItem();
                    titleItem.Enabled = false;
                    titleItem.ForeColor = Color.Black;
                    titleItem.Text = StringLookup.cc(-553673243);
                    _MenuContext.Items.Add(titleItem);

                    if (e.RowIndex >= 0)
                    {
                        QSO selectedQso = (QSO)_DGVListSubmission.Rows[e.RowIndex].Cells["QSO"].Tag;
                        AwardStatistic areaStatus = (AwardStatistic)_DGVListSubmission.Rows[e.RowIndex].Tag;

                        if (selectedQso == null || string.IsNullOrEmpty(selectedQso.Call))
                        {
                            if (selectedAward.AwardCode == StringLookup.cc(-553680803))
                            {
                                if (areaStatus.WorkedStatus.Cw.QslAndLotwRcvdStatus == ReceivedStatusEnum.QslAndLotwReceived ||
                                    (areaStatus.WorkedStatus.Cw.QslAndLotwRcvdStatus == ReceivedStatusEnum.LotwReceived && _cbOneQso.Checked))
                                {
                                    var analyseItem = new ToolStripMenuItem();
                                    analyseItem.Text = StringLookup.cc(-553673335);
                                    analyseItem.Name = "AnalyseThisEntity";
                                    analyseItem.Tag = areaStatus;
                                    _MenuContext.Items.Add(analyseItem);
                                }
                            }
                            else if (selectedAward.AwardCode == StringLookup.cc(-553680792))
                            {
                                if (areaStatus.WorkedStatus.Digital.QslAndLotwRcvdStatus == ReceivedStatusEnum.QslAndLotwReceived ||
                                    (areaStatus.WorkedStatus.Digital.QslAndLotwRcvdStatus == ReceivedStatusEnum.LotwReceived && _cbOneQso.Checked))
                                {
                                    var analyseItem = new ToolStripMenuItem();
                                    analyseItem.Text = StringLookup.cc(-553673335);
                                    analyseItem.Name = "AnalyseThisEntity";
                                    analyseItem.Tag = areaStatus;
                                    _MenuContext.Items.Add(analyseItem);
                                }
                            }
                            else if (selectedAward.AwardCode == StringLookup.cc(-553680819))
                            {
                                if (areaStatus.WorkedStatus.Phone.QslAndLotwRcvdStatus == ReceivedStatusEnum.QslAndLotwReceived ||
                                    (areaStatus.WorkedStatus.Phone.QslAndLotwRcvdStatus == ReceivedStatusEnum.LotwReceived && _cbOneQso.Checked))
                                {
                                    var analyseItem = new ToolStripMenuItem();
                                    analyseItem.Text = StringLookup.cc(-553673335);
                                    analyseItem.Name = "AnalyseThisEntity";
                                    analyseItem.Tag = areaStatus;
                                    _MenuContext.Items.Add(analyseItem);
                                }
                            }
                            else if (selectedAward.AwardCode == StringLookup.cc(-553680451))
                            {
                                if (areaStatus.WorkedStatus.QslAndLotwRcvdStatus == ReceivedStatusEnum.QslAndLotwReceived ||
                                    (areaStatus.WorkedStatus.QslAndLotwRcvdStatus == ReceivedStatusEnum.LotwReceived && _cbOneQso.Checked))
                                {
                                    var analyseItem = new ToolStripMenuItem();
                                    analyseItem.Text = StringLookup.cc(-553673335);
                                    analyseItem.Name = "AnalyseThisEntity";
                                    analyseItem.Tag = areaStatus;
                                    _MenuContext.Items.Add(analyseItem);
                                }
                            }
                            else if (selectedAward.AwardCode == StringLookup.cc(-553680775))
                            {
                                if (areaStatus.WorkedStatus.QslAndLotwRcvdStatus == ReceivedStatusEnum.QslAndLotwReceived ||
                                    (areaStatus.WorkedStatus.QslAndLotwRcvdStatus == ReceivedStatusEnum.LotwReceived && _cbOneQso.Checked))
                                {
                                    var analyseItem = new ToolStripMenuItem();
                                    analyseItem.Text = StringLookup.cc(-553673335);
                                    analyseItem.Name = "AnalyseThisEntity";
                                    analyseItem.Tag = areaStatus;
                                    _MenuContext.Items.Add(analyseItem);
                                }
                            }
                            else
                            {
                                Band area = areaStatus.GetBand(selectedAward.Band);
                                if (area.WorkedStatus.QslAndLotwRcvdStatus == ReceivedStatusEnum.QslAndLotwReceived ||
                                    (area.WorkedStatus.QslAndLotwRcvdStatus == ReceivedStatusEnum.LotwReceived && _cbOneQso.Checked))
                                {
                                    var analyseItem = new ToolStripMenuItem();
                                    analyseItem.Text = StringLookup.cc(-553673335);
                                    analyseItem.Name = "AnalyseThisEntity";
                                    analyseItem.Tag = areaStatus;
                                    _MenuContext.Items.Add(analyseItem);
                                }
                            }
                        }
                        else
                        {
                            if (selectedQso.GetCreditSubmitted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count > 0 &&
                                selectedQso.GetCreditGranted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count == 0)
                            {
                                var removeItem = new ToolStripMenuItem();
                                removeItem.Text = StringLookup.cc(-553673304);
                                removeItem.Tag = (QSO)selectedQso.Clone();
                                removeItem.Name = "Granted";
                                _MenuContext.Items.Add(removeItem);
                            }

                            var infoItem = new ToolStripMenuItem();
                            infoItem.Text = StringLookup.cc(-553673662);
                            infoItem.Tag = selectedQso.QsoId;
                            infoItem.Name = "MenuInfoWindowsSelect";
                            _MenuContext.Items.Add(infoItem);

                            if (selectedAward.AutonomousAward)
                            {
                                if (selectedQso.GetCreditSubmitted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count == 0 &&
                                    selectedQso.GetCreditGranted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count == 0)
                                {
                                    if (_cbOneQso.Checked)
                                    {
                                        if (selectedQso.QslRcvd == "Y" || selectedQso.QslRcvd == "V" || selectedQso.LotwQslRcvd == "Y" || selectedQso.LotwQslRcvd == "V")
                                        {
                                            var submitItem = new ToolStripMenuItem();
                                            submitItem.Text = StringLookup.cc(-553673619);
                                            submitItem.Tag = (QSO)selectedQso.Clone();
                                            submitItem.Name = "NoGranted";
                                            _MenuContext.Items.Add(submitItem);
                                        }
                                    }
                                    else if (selectedQso.QslRcvd == "Y" || selectedQso.LotwQslRcvd == "Y" || selectedQso.LotwQslRcvd == "V")
                                    {
                                        var submitItem = new ToolStripMenuItem();
                                        submitItem.Text = StringLookup.cc(-553673619);
                                        submitItem.Tag = (QSO)selectedQso.Clone();
                                        submitItem.Name = "NoGranted";
                                        _MenuContext.Items.Add(submitItem);
                                    }
                                }

                                if (selectedQso.GetCreditSubmitted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count > 0 &&
                                    selectedQso.GetCreditGranted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count == 0)
                                {
                                    if (_cbOneQso.Checked)
                                    {
                                        if (selectedQso.QslRcvd == "Y" || selectedQso.QslRcvd == "V" || selectedQso.LotwQslRcvd == "Y" || selectedQso.LotwQslRcvd == "V")
                                        {
                                            var grantItem = new ToolStripMenuItem();
                                            grantItem.Text = StringLookup.cc(-553673721);
                                            grantItem.Tag = (QSO)selectedQso.Clone();
                                            grantItem.Name = "GrantThisEntity";
                                            _MenuContext.Items.Add(grantItem);
                                        }
                                    }
                                    else if (selectedQso.QslRcvd == "Y" || selectedQso.LotwQslRcvd == "Y" || selectedQso.LotwQslRcvd == "V")
                                    {
                                        var grantItem = new ToolStripMenuItem();
                                        grantItem.Text = StringLookup.cc(-553673721);
                                        grantItem.Tag = (QSO)selectedQso.Clone();
                                        grantItem.Name = "GrantThisEntity";
                                        _MenuContext.Items.Add(grantItem);
                                    }
                                }
                            }
                            else
                            {
                                if (selectedQso.GetCreditSubmitted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count == 0 &&
                                    selectedQso.GetCreditGranted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count == 0)
                                {
                                    if (_cbOneQso.Checked)
                                    {
                                        if (selectedQso.QslRcvd == "Y" || selectedQso.QslRcvd == "V" || selectedQso.LotwQslRcvd == "Y" || selectedQso.LotwQslRcvd == "V")
                                        {
                                            var submitItem = new ToolStripMenuItem();
                                            submitItem.Text = StringLookup.cc(-553673619);
                                            submitItem.Tag = (QSO)selectedQso.Clone();
                                            submitItem.Name = "NoGranted";
                                            _MenuContext.Items.Add(submitItem);
                                        }
                                    }
                                    else if (selectedQso.QslRcvd == "Y" || selectedQso.LotwQslRcvd == "Y" || selectedQso.LotwQslRcvd == "V")
                                    {
                                        var submitItem = new ToolStripMenuItem();
                                        submitItem.Text = StringLookup.cc(-553673619);
                                        submitItem.Tag = (QSO)selectedQso.Clone();
                                        submitItem.Name = "NoGranted";
                                        _MenuContext.Items.Add(submitItem);
                                    }
                                }

                                if (selectedQso.GetCreditSubmitted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count > 0 &&
                                    selectedQso.GetCreditGranted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count == 0)
                                {
                                    if (_cbOneQso.Checked)
                                    {
                                        if (selectedQso.QslRcvd == "Y" || selectedQso.QslRcvd == "V" || selectedQso.LotwQslRcvd == "Y" || selectedQso.LotwQslRcvd == "V")
                                        {
                                            var grantItem = new ToolStripMenuItem();
                                            grantItem.Text = StringLookup.cc(-553673721);
                                            grantItem.Tag = (QSO)selectedQso.Clone();
                                            grantItem.Name = "GrantThisEntity";
                                            _MenuContext.Items.Add(grantItem);
                                        }
                                    }
                                    else if (selectedQso.QslRcvd == "Y" || selectedQso.LotwQslRcvd == "Y" || selectedQso.LotwQslRcvd == "V")
                                    {
                                        var grantItem = new ToolStripMenuItem();
                                        grantItem.Text = StringLookup.cc(-553673721);
                                        grantItem.Tag = (QSO)selectedQso.Clone();
                                        grantItem.Name = "GrantThisEntity";
                                        _MenuContext.Items.Add(grantItem);
                                    }
                                }
                            }
                        }

                        _MenuContext.Show(_DGVListSubmission, menuPosition);
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void submitAll_Click(object sender, EventArgs e)
        {
            try
            {
                foreach (DataGridViewRow row in _DGVListSubmission.Rows)
                {
                    if (row.Cells["QSO"].Tag != null && row.Cells["QSO"].Tag.GetType() == typeof(QSO))
                    {
                        QSO currentQso = (QSO)row.Cells["QSO"].Tag;
                        QslNoGranted(currentQso);
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            loadAwardSubmission();
        }

        private void grantAll_Click(object sender, EventArgs e)
        {
            if (MessageBox.Show(StringLookup.cc(-553673001) + selectedAward.AwardName + StringLookup.cc(-553673046), StringLookup.cc(-553673032), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) != DialogResult.Yes)
            {
                return;
            }

            try
            {
                try
                {
                    Log tempLog = new Log();
                    foreach (DataGridViewRow row in _DGVListSubmission.Rows)
                    {
                        if (row.Cells["QSO"].Tag != null && row.Cells["QSO"].Tag.GetType() == typeof(QSO))
                        {
                            tempLog.Add((QSO)row.Cells["QSO"].Tag);
                        }
                    }

                    foreach (QSO currentQso in tempLog)
                    {
                        foreach (string award in currentQso.GetCreditSubmitted(AwardSponsorEnum.Arrl, Storage.AwardsList))
                        {
                            currentQso.SetCreditGranted(award);
                            currentQso.Dirty = true;
                            currentQso.Action = QsoAction.Update;
                        }
                    }

                    DatabaseManagement.CurrentDatabase.SaveLog(tempLog);
                }
                catch (Exception ex)
                {
                    LogWriter.Write(ex);
                }
            }
            finally
            {
                loadAwardSubmission();
            }
        }

        private void refreshSubmission_Click(object sender, EventArgs e)
        {
            loadAwardSubmission();
        }

        private void showSubmitted_Click(object sender, EventArgs e)
        {
            try
            {
                Log tempLog = new Log();

                foreach (DataGridViewRow row in _DGVListSubmission.Rows)
                {
                    if (row.Cells["QslReceived"].Value != null && row.Cells["QslReceived"].Value.ToString() == StringLookup.cc(-553673514))
                    {
                        tempLog.Add((QSO)row.Cells["QSO"].Tag);
                    }
                }

                var viewLogForm = new FormShowQsl(tempLog);
                try
                {
                    viewLogForm.ContextMenuClickEvent += pluginQsoDetail;
                    viewLogForm.ExportToAdifEvent += pluginListExportToAdif;
                    viewLogForm.ExportToCSVEvent += pluginListExportToCsv;
                    viewLogForm.ShowDialog();
                }
                finally
                {
                    viewLogForm.Dispose();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void showAll_Click(object sender, EventArgs e)
        {
            try
            {
                Log tempLog = new Log();

                foreach (DataGridViewRow row in _DGVListSubmission.Rows)
                {
                    if (row.Cells["QSO"].Tag != null && row.Cells["QSO"].Tag.GetType() == typeof(QSO))
                    {
                        tempLog.Add((QSO)row.Cells["QSO"].Tag);
                    }
                }

                var viewLogForm = new FormShowQsl(tempLog);
                try
                {
                    viewLogForm.ContextMenuClickEvent += pluginQsoDetail;
                    viewLogForm.ExportToAdifEvent += pluginListExportToAdif;
                    viewLogForm.ExportToCSVEvent += pluginListExportToCsv;
                    viewLogForm.ShowDialog();
                }
                finally
                {
                    viewLogForm.Dispose();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        #endregion

        private void loadAwardSubmission()
        {
            try
            {
                string awardCode = selectedAward.AwardCode;

                if (awardCode == StringLookup.cc(-553680451))
                {
                    lblCountryListValidated.Visible = false;
                    lbCountryLisValid.Visible = false;
                    lbCountryLisValid.Text = String.Empty;
                    _cbSelectSubmode.Enabled = false;

                    MixedSummary();
                }
                else if (awardCode == StringLookup.cc(-553680819))
                {
                    lblCountryListValidated.Visible = false;
                    lbCountryLisValid.Visible = false;
                    lbCountryLisValid.Text = String.Empty;
                    _cbSelectSubmode.Enabled = false;

                    PhoneSummary();
                }
                else if (awardCode == StringLookup.cc(-553680803))
                {
                    lblCountryListValidated.Visible = false;
                    lbCountryLisValid.Visible = false;
                    lbCountryLisValid.Text = String.Empty;
                    _cbSelectSubmode.Enabled = false;

                    CwSummary();
                }
                else if (awardCode == StringLookup.cc(-553680792))
                {
                    lblCountryListValidated.Visible = false;
                    lbCountryLisValid.Visible = false;
                    lbCountryLisValid.Text = String.Empty;
                    _cbSelectSubmode.Enabled = false;

                    DigitalSummary();
                }
                else if (awardCode == StringLookup.cc(-553680775))
                {
                    lblCountryListValidated.Visible = true;
                    lbCountryLisValid.Visible = true;
                    lbCountryLisValid.Text = String.Empty;
                    _cbSelectSubmode.Enabled = false;

                    MultiBandSummary();
                }
                else
                {
                    lblCountryListValidated.Visible = false;
                    lbCountryLisValid.Visible = false;
                    lbCountryLisValid.Text = String.Empty;
                    _cbSelectSubmode.Enabled = true;

                    BandsSummary();
                }
            }
            catch (Exception ex)
            { LogWriter.Write(ex); throw; }
        }

        private void QSL_Click(object sender, EventArgs e)
        {
            try
            {
                try
                {
                    _DGVListSubmission.SuspendLayout();

                    if (DatabaseManagement.CurrentDatabase == null) return;

                    _zoneCoveredLog = new Log();
                    try
                    {
                        QueryParameters searchLog = selectedAward.AwardSearchParameters.Clone();
                        if (_cbOneQso.Checked)
                        {
                            searchLog.Add(new QueryParameter(StringLookup.cc(-553672916)));
                        }
                        else
                        {
                            searchLog.Add(new QueryParameter(StringLookup.cc(-553672829)));
                        }

                        if (_cbSelectSubmode.Text == "Cw" && _cbSelectSubmode.Enabled)
                        {
                            searchLog.AddCWSearch();
                        }

                        if (_cbSelectSubmode.Text == "Phone" && _cbSelectSubmode.Enabled)
                        {
                            searchLog.AddPhoneSearch();
                        }

                        if (_cbSelectSubmode.Text == "Digital" && _cbSelectSubmode.Enabled)
                        {
                            searchLog.AddDigitalSearch(Storage.TheModeList);
                        }

                        _zoneCoveredLog = DatabaseManagement.CurrentDatabase.GetLog(searchLog);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("Load log for Award Submission", ex);
                    }

                    foreach (DataGridViewRow row in _DGVListSubmission.Rows)
                    {
                        if (row.Cells["QSO"].Tag == null || row.Cells["QSO"].Tag.GetType() != typeof(QSO))
                        {
                            var newGridCountryStatus = (AwardStatistic)row.Tag;
                            if (newGridCountryStatus.Valid)
                            {
                                bool find = false;

                                //with credit granted
                                foreach (QSO currentQso in _zoneCoveredLog)
                                {
                                    if (currentQso.Cont.ToString().Trim() == newGridCountryStatus.Key.ToUpper().Trim())
                                    {
                                        if (currentQso.LotwQslRcvd == "Y" || currentQso.LotwQslRcvd == "V")
                                        {
                                            if (currentQso.GetCreditGranted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count > 0)
                                            {
                                                row.Cells["Command"].Value = currentQso.Call;
                                                row.Cells["QSO"].Value = currentQso.ShortLogInformations();
                                                row.Cells["QSO"].Tag = currentQso;
                                                if (currentQso.LotwQslRcvd == "Y" || currentQso.LotwQslRcvd == "V")
                                                {
                                                    row.Cells["Upload"].Value = true;
                                                }
                                                row.Cells["QslReceived"].Value = "Granted";
                                                row.Cells["QslReceived"].Style.BackColor = Color.Gold;
                                                find = true;
                                                break;
                                            }
                                        }
                                    }
                                }

                                if (!find)
                                {
                                    //with credit submitted
                                    foreach (QSO currentQso in _zoneCoveredLog)
                                    {
                                        if (currentQso.Cont.ToString() == newGridCountryStatus.Key.ToUpper().Trim())
                                        {
                                            if (currentQso.LotwQslRcvd == "Y" || currentQso.LotwQslRcvd == "V")
                                            {
                                                if (currentQso.GetCreditSubmitted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count > 0)
                                                {
                                                    row.Cells["Command"].Value = currentQso.Call;
                                                    row.Cells["QSO"].Value = currentQso.ShortLogInformations();
                                                    row.Cells["QSO"].Tag = currentQso;
                                                    if (currentQso.LotwQslRcvd == "Y" || currentQso.LotwQslRcvd == "V")
                                                    {
                                                        row.Cells["Upload"].Value = true;
                                                    }
                                                    row.Cells["QslReceived"].Value = "Granted";
                                                    row.Cells["QslReceived"].Style.BackColor = Color.Gold;
                                                    find = true;
                                                    break;
                                                }
                                            }
                                        }
                                    }
                                }

                                if (!find)
                                {
                                    //with credit submitted
                                    foreach (QSO currentQso in _zoneCoveredLog)
                                    {
                                        if (currentQso.Cont.ToString() == newGridCountryStatus.Key.ToUpper().Trim() &&
                                            currentQso.GetCreditSubmitted(AwardSponsorEnum.Arrl, Storage.AwardsList).Count > 0)
                                        {
                                            row.Cells["Command"].Value = currentQso.Call;
                                            row.Cells["QSO"].Value = currentQso.ShortLogInformations();
                                            row.Cells["QSO"].Tag = currentQso;
                                            if (currentQso.LotwQslRcvd == "Y" || currentQso.LotwQslRcvd == "V")
                                            {
                                                row.Cells["Upload"].Value = true;
                                            }
                                            row.Cells["QslReceived"].Value = "Granted";
                                            row.Cells["QslReceived"].Style.BackColor = Color.Gold;
                                            find = true;
                                            break;
                                        }
                                    }
                                }

                                if (!find)
                                {
                                    //Lotw or directe
                                    foreach (QSO currentQso in _zoneCoveredLog)
                                    {
                                        if (currentQso.Cont.ToString() == newGridCountryStatus.Key.ToUpper().Trim())
                                        {
                                            if (currentQso.LotwQslRcvd == "Y" || currentQso.LotwQslRcvd == "V")
                                            {
                                                row.Cells["Command"].Value = currentQso.Call;
                                                row.Cells["QSO"].Value = currentQso.ShortLogInformations();
                                                row.Cells["QSO"].Tag = currentQso;
                                                if (currentQso.LotwQslRcvd == "Y" || currentQso.LotwQslRcvd == "V")
                                                {
                                                    row.Cells["Upload"].Value = true;
                                                }
                                                row.Cells["QslReceived"].Value = "Granted";
                                                row.Cells["QslReceived"].Style.BackColor = Color.Gold;
                                                find = true;
                                                break;
                                            }
                                        }
                                    }
                                }
                                if (!find)
                                {
                                    foreach (QSO currentQso in _zoneCoveredLog)
                                    {
                                        if (currentQso.Cont.ToString() == newGridCountryStatus.Key.ToUpper().Trim() && currentQso.QslRcvd == "Y")
                                        {
                                            row.Cells["Command"].Value = currentQso.Call;
                                            row.Cells["QSO"].Value = currentQso.ShortLogInformations();
                                            row.Cells["QSO"].Tag = currentQso;
                                            row.Cells["Upload"].Value = false;
                                            row.Cells["QslReceived"].Value = "Granted";
                                            row.Cells["QslReceived"].Style.BackColor = Color.Gold;
                                            find = true;
                                            break;
                                        }
                                    }
                                }
                                if (!find)
                                {
                                    foreach (QSO currentQso in _zoneCoveredLog)
                                    {
                                        if (currentQso.Cont.ToString() == newGridCountryStatus.Key.ToUpper().Trim() && currentQso.QslRcvd == "V")
                                        {
                                            row.Cells["Command"].Value = currentQso.Call;
                                            row.Cells["QSO"].Value = currentQso.ShortLogInformations();
                                            row.Cells["QSO"].Tag = currentQso;
                                            row.Cells["Upload"].Value = false;
                                            row.Cells["QslReceived"].Value = "Granted";
                                            row.Cells["QslReceived"].Style.BackColor = Color.Gold;
                                            break;
                                        }
                                    }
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
                _DGVListSubmission.AutoResizeColumns();
                _DGVListSubmission.ResumeLayout();
            }
        }

        private static void QslNoGranted(QSO selectedQso)
        {
            try
            {
                if (!selectedQso.GetCreditSubmitted(StringLookup.cc(-553680451)))
                {
                    selectedQso.SetCreditSubmitted(StringLookup.cc(-553680451));
                    selectedQso.Dirty = true;
                    selectedQso.Action = QsoAction.Update;
                }

                if (!selectedQso.GetCreditSubmitted(StringLookup.cc(-553680775)))
                {
                    try
                    {
                        Award award = Storage.AwardsList.GetByAwardCode(StringLookup.cc(-553680775));

                        string[] tabBandList = award.Band.Split('|');
                        if (tabBandList.Contains(selectedQso.Band))
                        {
                            selectedQso.SetCreditSubmitted(StringLookup.cc(-553680775));
                            selectedQso.Dirty = true;
                            selectedQso.Action = QsoAction.Update;
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("Load Award WASE", ex);
                    }
                }

                //Submission submode 
                Mode currentMode = new Mode(selectedQso.Mode);
                switch (currentMode.ModeType)
                {
                    case (BandPlanEmissionTypeEnum.CW):
                        {
                            if (!selectedQso.GetCreditSubmitted(StringLookup.cc(-553680803)))
                            {
                                selectedQso.SetCreditSubmitted(StringLookup.cc(-553680803));
                                selectedQso.Dirty = true;
                                selectedQso.Action = QsoAction.Update;
                            }
                            break;
                        }
                    case (BandPlanEmissionTypeEnum.Phone):
                        {
                            if (!selectedQso.GetCreditSubmitted(StringLookup.cc(-553680819)))
                            {
                                selectedQso.SetCreditSubmitted(StringLookup.cc(-553680819));
                                selectedQso.Dirty = true;
                                selectedQso.Action = QsoAction.Update;
                            }
                            break;
                        }
                    case (BandPlanEmissionTypeEnum.Digital):
                        {
                            if (!selectedQso.GetCreditSubmitted(StringLookup.cc(-553680792)))
                            {
                                selectedQso.SetCreditSubmitted(StringLookup.cc(-553680792));
                                selectedQso.Dirty = true;
                                selectedQso.Action = QsoAction.Update;
                            }
                            break;
                        }
                }

                //save
                if (selectedQso.Dirty)
                {
                    DatabaseManagement.CurrentDatabase.SaveQso(selectedQso);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                throw;
            }
        }

        private static void QslGranted(QSO selectedQso)
        {
            try
            {
                if (selectedQso.GetCreditSubmitted(StringLookup.cc(-553680451)))
                {
                    selectedQso.RemoveCreditSubmitted(StringLookup.cc(-553680451));
                    selectedQso.Dirty = true;
                    selectedQso.Action = QsoAction.Update;
                }

                if (selectedQso.GetCreditSubmitted(StringLookup.cc(-553680775)))
                {
                    selectedQso.RemoveCreditSubmitted(StringLookup.cc(-553680775));
                    selectedQso.Dirty = true;
                    selectedQso.Action = QsoAction.Update;
                }

                //Submission submode 
                Mode currentMode = new Mode(selectedQso.Mode);
                switch (currentMode.ModeType)
                {
                    case (BandPlanEmissionTypeEnum.CW):
                        {
                            if (selectedQso.GetCreditSubmitted(StringLookup.cc(-553680803)))
                            {
                                selectedQso.RemoveCreditSubmitted(StringLookup.cc(-553680803));
                                selectedQso.Dirty = true;
                                selectedQso.Action = QsoAction.Update;
                            }
                            break;
                        }
                    case (BandPlanEmissionTypeEnum.Phone):
                        {
                            if (selectedQso.GetCreditSubmitted(StringLookup.cc(-553680819)))
                            {
                                selectedQso.RemoveCreditSubmitted(StringLookup.cc(-553680819));
                                selectedQso.Dirty = true;
                                selectedQso.Action = QsoAction.Update;
                            }
                            break;
                        }
                    case (BandPlanEmissionTypeEnum.Digital):
                        {
                            if (selectedQso.GetCreditSubmitted(StringLookup.cc(-553680792)))
                            {
                                selectedQso.RemoveCreditSubmitted(StringLookup.cc(-553680792));
                                selectedQso.Dirty = true;
                                selectedQso.Action = QsoAction.Update;
                            }
                            break;
                        }
                }

                //save
                if (selectedQso.Dirty)
                {
                    DatabaseManagement.CurrentDatabase.SaveQso(selectedQso);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                throw;
            }
        }

        private void changeShowMethode(Object o, EventArgs e)
        {
            try
            {
                if (_cbTransmitLocation.SelectedItem != null)
                {
                    selectedAward = (Award)_cbTransmitLocation.SelectedItem;

                    loadAwardSubmission();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void _MenuContext_ItemClicked(Object o, ToolStripItemClickedEventArgs e)
        {
            try
            {
                if (e.ClickedItem.Tag != null && e.ClickedItem.Name == "AnalyseThisEntity")
                {
                    AnalyseThisEntity((AwardStatistic)e.ClickedItem.Tag);
                }

                if (e.ClickedItem.Name == "Granted" && e.ClickedItem.Tag != null && e.ClickedItem.Tag.GetType() == typeof(QSO))
                {
                    var oQso = (QSO)e.ClickedItem.Tag;
                    QslGranted(oQso);
                    loadAwardSubmission();
                }

                if (e.ClickedItem.Name == "NoGranted" && e.ClickedItem.Tag != null && e.ClickedItem.Tag.GetType() == typeof(QSO))
                {
                    var oQso = (QSO)e.ClickedItem.Tag;
                    QslNoGranted(oQso);
                    loadAwardSubmission();
                }

                if (e.ClickedItem.Name == "GrantThisEntity" && e.ClickedItem.Tag != null && e.ClickedItem.Tag.GetType() == typeof(QSO))
                {
                    var oQso = (QSO)e.ClickedItem.Tag;
                    foreach (string award in oQso.GetCreditSubmitted(AwardSponsorEnum.Arrl, Storage.AwardsList))
                    {
                        oQso.SetCreditGranted(award);
                        oQso.Dirty = true;
                        oQso.Action = QsoAction.Update;
                    }
                    DatabaseManagement.CurrentDatabase.SaveQso(oQso);
                    loadAwardSubmission();
                }

                if (e.ClickedItem.Tag != null && e.ClickedItem.Name == "MenuInfoWindowsSelect" &&
                    ContextMenuClickEvent != null && !String.IsNullOrEmpty(e.ClickedItem.Tag.ToString()))
                {
                    ContextMenuClickEvent("ShowWindowsQsoDetails", e.ClickedItem.Tag.ToString());
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void AnalyseThisEntity(AwardStatistic areaStatus)
        {
            try
            {
                QueryParameters searchLog = selectedAward.AwardSearchParameters.Clone();

                if (_cbOneQso.Checked)
                {
                    searchLog.Add(new QueryParameter(StringLookup.cc(-553672916)));
                }
                else
                {
                    searchLog.Add(new QueryParameter(StringLookup.cc(-553672829)));
                }

                searchLog.Add(new QueryParameter(StringLookup.cc(-553680683), StringLookup.cc(-553680691), StringLookup.cc(-553673936), areaStatus.Key.ToUpper().Trim()));

                if (_cbSelectSubmode.Text == "Cw" && _cbSelectSubmode.Enabled)
                {
                    searchLog.AddCWSearch();
                }

                if (_cbSelectSubmode.Text == "Phone" && _cbSelectSubmode.Enabled)
                {
                    searchLog.AddPhoneSearch();
                }

                if (_cbSelectSubmode.Text == "Digital" && _cbSelectSubmode.Enabled)
                {
                    searchLog.AddDigitalSearch(Storage.TheModeList);
                }

                var viewLogForm = new FormSelectQSL(searchLog);
                try
                {
                    viewLogForm.ShowDialog();

                    if (!String.IsNullOrEmpty(viewLogForm.QsoId))
                    {
                        QSO currentQso = DatabaseManagement.CurrentDatabase.GetQsoById(viewLogForm.QsoId);
                        QslNoGranted(currentQso);
                        loadAwardSubmission();
                    }
                }
                finally
                {
                    viewLogForm.Dispose();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void toolStripButton3_Click(Object o, EventArgs e)
        {
            try
            {
                Log tempLog = new Log();

                foreach (DataGridViewRow row in _DGVListSubmission.Rows)
                {
                    if (row.Cells["QslReceived"].Value != null && row.Cells["QslReceived"].Value.ToString() == StringLookup.cc(-553673533))
                    {
                        tempLog.Add((QSO)row.Cells["QSO"].Tag);
                    }
                }

                var viewLogForm = new FormShowQsl(tempLog);
                try
                {
                    viewLogForm.ContextMenuClickEvent += pluginQsoDetail;
                    viewLogForm.ExportToAdifEvent += pluginListExportToAdif;
                    viewLogForm.ExportToCSVEvent += pluginListExportToCsv;
                    viewLogForm.ShowDialog();
                }
                finally
                {
                    viewLogForm.Dispose();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void toolStripButton1_Click(Object sender, EventArgs e)
        {
            try
            {
                var activeParam = selectedAward.AwardSearchParameters.Clone();
                activeParam.ArrlSubmitted();

                var viewLogForm = new FormShowQsl(activeParam);
                try
                {
                    viewLogForm.ContextMenuClickEvent += pluginQsoDetail;
                    viewLogForm.ExportToAdifEvent += pluginListExportToAdif;
                    viewLogForm.ExportToCSVEvent += pluginListExportToCsv;
                    viewLogForm.ShowDialog();
                }
                finally
                {
                    viewLogForm.Dispose();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void pluginListExportToAdif(Log tempLog)
        {
            try
            {
                if (ExportToAdifEvent != null)
                    ExportToAdifEvent(tempLog);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void pluginListExportToCsv(Log tempLog)
        {
            try
            {
                if (ExportToCsvEvent != null)
                    ExportToCsvEvent(tempLog);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void pluginQsoDetail(string action, string qso)
        {
            try
            {
                if (ContextMenuClickEvent != null)
                    ContextMenuClickEvent(action, qso);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        #region Column Sumarry

        private void MixedSummary()
        {
            try
            {
                try
                {
                    _zones = 0;
                    _zoneLot = 0;
                    _zoneSent = 0;
                    _zoneQsl = 0;
                    _zoneQslLotw = 0;
                    _zoneTransmitted = 0;
                    _zoneGranted = 0;
                    _worked = 0;

                    List<string> listMode = new List<string>();
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674976)))
                    {
                        listMode.Add(StringLookup.cc(-553674976));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674947)))
                    {
                        listMode.Add(StringLookup.cc(-553674947));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674805)))
                    {
                        listMode.Add(StringLookup.cc(-553674805));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674815)))
                    {
                        listMode.Add(StringLookup.cc(-553674815));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674785)))
                    {
                        listMode.Add(StringLookup.cc(-553674785));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674795)))
                    {
                        listMode.Add(StringLookup.cc(-553674795));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674781)))
                    {
                        listMode.Add(StringLookup.cc(-553674781));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674759)))
                    {
                        listMode.Add(StringLookup.cc(-553674759));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674761)))
                    {
                        listMode.Add(StringLookup.cc(-553674761));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674867)))
                    {
                        listMode.Add(StringLookup.cc(-553674867));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674876)))
                    {
                        listMode.Add(StringLookup.cc(-553674876));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674861)))
                    {
                        listMode.Add(StringLookup.cc(-553674861));
                    }

                    _DGVListSubmission.SuspendLayout();
                    _DGVListSubmission.Rows.Clear();
                    _DGVListSubmission.Columns.Clear();

                    _DGVListSubmission.Columns.Add(StringLookup.cc(-553680879), StringLookup.cc(-553680753));
                    _DGVListSubmission.Columns.Add("Country", "Country");

                    foreach (string mode in listMode)
                    {
                        _DGVListSubmission.Columns.Add(mode, mode);
                        _DGVListSubmission.Columns[mode].Width = 35;
                        _DGVListSubmission.Columns[mode].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                    }
                    _DGVListSubmission.Columns.Add("Command", "Command");
                    _DGVListSubmission.Columns.Add("QSO", "QSO");
                    _DGVListSubmission.Columns.Add("QslReceived", "QSL");

                    var dvgc = new DataGridViewCheckBoxColumn
                    {
                        HeaderText = "Upload",
                        Name = "Upload",
                        AutoSizeMode =
                            DataGridViewAutoSizeColumnMode.DisplayedCells,
                        FlatStyle = FlatStyle.Standard,
                        ThreeState = false,
                        CellTemplate = new DataGridViewCheckBoxCell(),
                        TrueValue = true,
                        FalseValue = false,
                        Tag = null,
                        ReadOnly = false
                    };
                    _DGVListSubmission.Columns.Add(dvgc);

                    _DGVListSubmission.AutoResizeRows();

                    //Load Log for performance
                    Log searchLog = new Log();
                    try
                    {
                        QueryParameters searchParameters = selectedAward.AwardSearchParameters.Clone();
                        searchLog = DatabaseManagement.CurrentDatabase.GetLog(searchParameters);

                        _listOfSubmission = new AwardStatistics(_listWac);

                        foreach (QSO q in searchLog)
                        {
                            _listOfSubmission.AddKeyBand(q.Band, q.Mode, q.QslRcvd, q.EqslQslRcvd, q.LotwQslRcvd, q.QslSent, q.EqslQslSent, q.LotwQslSent, q.Cont.ToString(), q.GetSubmissionStatus(SubmissionTypeEnum.Awards), _listWac);
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write(ex);
                    }

                    //Load Log for filtered
                    Log filteredLog = new Log();
                    try
                    {
                        QueryParameters tempAwardParameters = selectedAward.AwardSearchParameters.Clone();

                        tempAwardParameters.Add(new QueryParameter("[Key] IS NOT NULL"));
                        tempAwardParameters.ArrlSubmitted();

                        filteredLog = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameters);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("Load log for Award Submission", ex);
                    }

                    List<string> listSubmode = new List<string> { StringLookup.cc(-553680451) };

                    foreach (AwardStatistic key in _listOfSubmission)
                    {
                        if (key.Key != string.Empty)
                            _zones++;

                        if (!_cbOnlyWorked.Checked || key.WorkedStatus.Worked)
                        {
                            bool find = false;
                            int countRow = _DGVListSubmission.Rows.Add();
                            _DGVListSubmission.Rows[countRow].Tag = key;
                            _DGVListSubmission.Rows[countRow].Cells[StringLookup.cc(-553680879)].Value = key.Key.ToUpper().Trim();
                            _DGVListSubmission.Rows[countRow].Cells["Country"].Value = key.Description;
                            if (!_listWac.ContainsValue(key.Description))
                            {
                                _DGVListSubmission.Rows[countRow].Cells["Country"].Style.BackColor = Color.Red;
                                _DGVListSubmission.Rows[countRow].Cells["Country"].Style.ForeColor = Color.White;
                            }

                            QSO qsoTemp = null;
                            ReceivedStatusEnum bestStatus = ReceivedStatusEnum.NotWorked;
                            bool submitted = false;
                            bool granted = false;

                            foreach (string band in listMode)
                            {
                                Color backColorCell;
                                Color foreColorCell;
                                string qslSummary;

                                Band area = key.TheBands.GetBand(band);
                                if (area.Worked)
                                {
                                    find = true;

                                    loadStatus(area.WorkedStatus.Mixed.QslAndLotwRcvdStatus, searchLog, filteredLog, false, key.Key, band, listSubmode, countRow, out foreColorCell, out backColorCell, out qslSummary, out qsoTemp);

                                    _DGVListSubmission.Rows[countRow].Cells[band].Value = qslSummary;
                                    _DGVListSubmission.Rows[countRow].Cells[band].Style.BackColor = backColorCell;
                                    _DGVListSubmission.Rows[countRow].Cells[band].Style.ForeColor = foreColorCell;
                                    _DGVListSubmission.Rows[countRow].Cells[band].Tag = area;
                                    adressAndUpload(countRow, qsoTemp, qslSummary);

                                    switch (qslSummary)
                                    {
                                        case ("Granted"):
                                            granted = true;
                                            break;
                                        case ("Submitted"):
                                            submitted = true;
                                            break;
                                        default:
                                            {
                                                ReceivedStatusEnum status = ReceivedStatusEnum.NotWorked;
                                                switch (qslSummary)
                                                {
                                                    case ("Y"):
                                                        status = ReceivedStatusEnum.QslAndLotwReceived;
                                                        break;
                                                    case ("R"):
                                                        status = ReceivedStatusEnum.QslReceived;
                                                        break;
                                                    case ("L"):
                                                        status = ReceivedStatusEnum.LotwReceived;
                                                        break;
                                                    case ("S"):
                                                        status = ReceivedStatusEnum.QslSent;
                                                        break;
                                                }
                                                if (status < bestStatus)
                                                    bestStatus = status;
                                                break;
                                            }
                                    }
                                }
                            }

                            if (key.Key != string.Empty)
                            {
                                if (find)
                                {
                                    _worked++;
                                }
                                if (granted)
                                {
                                    _zoneGranted++;
                                }
                                else if (submitted)
                                {
                                    _zoneTransmitted++;
                                }
                                else
                                {
                                    switch (bestStatus)
                                    {
                                        case (ReceivedStatusEnum.QslAndLotwReceived):
                                            _zoneQslLotw++;
                                            break;
                                        case (ReceivedStatusEnum.QslReceived):
                                            _zoneQsl++;
                                            break;
                                        case (ReceivedStatusEnum.LotwReceived):
                                            _zoneLot++;
                                            break;
                                        case (ReceivedStatusEnum.QslSent):
                                            _zoneSent++;
                                            break;
                                    }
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
                _DGVListSubmission.ResumeLayout();

                _lbValidCountry.Text = _worked + " / " + _zones;
                if (_zones > _listWac.Count)
                    _lbValidCountry.ForeColor = Color.Red;
                else
                    _lbValidCountry.ForeColor = SystemColors.ControlText;

                _controlQslLotwRcvd.Text = _zoneQslLotw + " / " + _worked;
                _zonesControlQsl.Text = _zoneQsl + " / " + _worked;
                _zonesControlLotw.Text = _zoneLot + " / " + _worked;
                _controlTransmit.Text = _zoneTransmitted + " / " + _worked;
                _controlGranted.Text = _zoneGranted + " / " + _worked;
                _controlSent.Text = _zoneSent + " / " + _worked;
            }
        }

        private void PhoneSummary()
        {
            try
            {
                try
                {
                    _zones = 0;
                    _zoneLot = 0;
                    _zoneSent = 0;
                    _zoneQsl = 0;
                    _zoneQslLotw = 0;
                    _zoneTransmitted = 0;
                    _zoneGranted = 0;
                    _worked = 0;

                    List<string> listMode = new List<string>();
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674976)))
                    {
                        listMode.Add(StringLookup.cc(-553674976));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674947)))
                    {
                        listMode.Add(StringLookup.cc(-553674947));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674805)))
                    {
                        listMode.Add(StringLookup.cc(-553674805));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674815)))
                    {
                        listMode.Add(StringLookup.cc(-553674815));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674785)))
                    {
                        listMode.Add(StringLookup.cc(-553674785));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674795)))
                    {
                        listMode.Add(StringLookup.cc(-553674795));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674781)))
                    {
                        listMode.Add(StringLookup.cc(-553674781));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674759)))
                    {
                        listMode.Add(StringLookup.cc(-553674759));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674761)))
                    {
                        listMode.Add(StringLookup.cc(-553674761));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674867)))
                    {
                        listMode.Add(StringLookup.cc(-553674867));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674876)))
                    {
                        listMode.Add(StringLookup.cc(-553674876));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674861)))
                    {
                        listMode.Add(StringLookup.cc(-553674861));
                    }

                    _DGVListSubmission.SuspendLayout();
                    _DGVListSubmission.Rows.Clear();
                    _DGVListSubmission.Columns.Clear();

                    _DGVListSubmission.Columns.Add(StringLookup.cc(-553680879), StringLookup.cc(-553680753));
                    _DGVListSubmission.Columns.Add("Country", "Country");

                    foreach (string mode in listMode)
                    {
                        _DGVListSubmission.Columns.Add(mode, mode);
                        _DGVListSubmission.Columns[mode].Width = 35;
                        _DGVListSubmission.Columns[mode].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                    }
                    _DGVListSubmission.Columns.Add("Command", "Command");
                    _DGVListSubmission.Columns.Add("QSO", "QSO");
                    _DGVListSubmission.Columns.Add("QslReceived", "QSL");

                    var dvgc = new DataGridViewCheckBoxColumn
                    {
                        HeaderText = "Upload",
                        Name = "Upload",
                        AutoSizeMode =
                            DataGridViewAutoSizeColumnMode.DisplayedCells,
                        FlatStyle = FlatStyle.Standard,
                        ThreeState = false,
                        CellTemplate = new DataGridViewCheckBoxCell(),
                        TrueValue = true,
                        FalseValue = false,
                        Tag = null,
                        ReadOnly = false
                    };
                    _DGVListSubmission.Columns.Add(dvgc);

                    _DGVListSubmission.AutoResizeRows();

                    //Load Log for performance
                    Log searchLog = new Log();
                    try
                    {
                        QueryParameters searchParameters = selectedAward.AwardSearchParameters.Clone();
                        searchLog = DatabaseManagement.CurrentDatabase.GetLog(searchParameters);

                        _listOfSubmission = new AwardStatistics(_listWac);

                        foreach (QSO q in searchLog)
                        {
                            _listOfSubmission.AddKeyBand(q.Band, q.Mode, q.QslRcvd, q.EqslQslRcvd, q.LotwQslRcvd, q.QslSent, q.EqslQslSent, q.LotwQslSent, q.Cont.ToString(), q.GetSubmissionStatus(SubmissionTypeEnum.Awards), _listWac);
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("Load log for Award Submission", ex);
                    }

                    //Load Log for filtered
                    Log filteredLog = new Log();
                    try
                    {
                        QueryParameters tempAwardParameters = selectedAward.AwardSearchParameters.Clone();

                        tempAwardParameters.Add(new QueryParameter("[Key] IS NOT NULL"));
                        tempAwardParameters.AddPhoneSearch();
                        tempAwardParameters.ArrlSubmitted();

                        filteredLog = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameters);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write(StringLookup.cc(-553675036), ex);
                    }

                    List<string> listSubmode = new List<string> { StringLookup.cc(-553680819) };

                    foreach (AwardStatistic key in _listOfSubmission)
                    {
                        if (key.Key != string.Empty)
                            _zones++;

                        if (!_cbOnlyWorked.Checked || key.WorkedStatus.Phone.Worked)
                        {
                            bool find = false;
                            int countRow = _DGVListSubmission.Rows.Add();
                            _DGVListSubmission.Rows[countRow].Tag = key;
                            _DGVListSubmission.Rows[countRow].Cells[StringLookup.cc(-553680879)].Value = key.Key.ToUpper().Trim();
                            _DGVListSubmission.Rows[countRow].Cells["Country"].Value = key.Description;
                            if (!_listWac.ContainsValue(key.Description))
                            {
                                _DGVListSubmission.Rows[countRow].Cells["Country"].Style.BackColor = Color.Red;
                                _DGVListSubmission.Rows[countRow].Cells["Country"].Style.ForeColor = Color.White;
                            }

                            QSO qsoTemp = null;
                            ReceivedStatusEnum bestStatus = ReceivedStatusEnum.NotWorked;
                            bool submitted = false;
                            bool granted = false;

                            foreach (string band in listMode)
                            {
                                Color backColorCell;
                                Color foreColorCell;
                                string qslSummary;

                                Band area = key.TheBands.GetBand(band);
                                if (area.TheModes.WorkedPhone())
                                {
                                    find = true;

                                    loadStatus(area.WorkedStatus.Phone.QslAndLotwRcvdStatus, searchLog, filteredLog, false, key.Key, band, listSubmode, countRow, out foreColorCell, out backColorCell, out qslSummary, out qsoTemp);

                                    _DGVListSubmission.Rows[countRow].Cells[band].Value = qslSummary;
                                    _DGVListSubmission.Rows[countRow].Cells[band].Style.BackColor = backColorCell;
                                    _DGVListSubmission.Rows[countRow].Cells[band].Style.ForeColor = foreColorCell;
                                    _DGVListSubmission.Rows[countRow].Cells[band].Tag = area;
                                    adressAndUpload(countRow, qsoTemp, qslSummary);

                                    switch (qslSummary)
                                    {
                                        case ("Granted"):
                                            granted = true;
                                            break;
                                        case ("Submitted"):
                                            submitted = true;
                                            break;
                                        default:
                                            {
                                                ReceivedStatusEnum status = ReceivedStatusEnum.NotWorked;
                                                switch (qslSummary)
                                                {
                                                    case ("Y"):
                                                        status = ReceivedStatusEnum.QslAndLotwReceived;
                                                        break;
                                                    case ("R"):
                                                        status = ReceivedStatusEnum.QslReceived;
                                                        break;
                                                    case ("L"):
                                                        status = ReceivedStatusEnum.LotwReceived;
                                                        break;
                                                    case ("S"):
                                                        status = ReceivedStatusEnum.QslSent;
                                                        break;
                                                }
                                                if (status < bestStatus)
                                                    bestStatus = status;
                                                break;
                                            }
                                    }
                                }
                            }

                            if (key.Key != string.Empty)
                            {
                                if (find)
                                {
                                    _worked++;
                                }
                                if (granted)
                                {
                                    _zoneGranted++;
                                }
                                else if (submitted)
                                {
                                    _zoneTransmitted++;
                                }
                                else
                                {
                                    switch (bestStatus)
                                    {
                                        case (ReceivedStatusEnum.QslAndLotwReceived):
                                            _zoneQslLotw++;
                                            break;
                                        case (ReceivedStatusEnum.QslReceived):
                                            _zoneQsl++;
                                            break;
                                        case (ReceivedStatusEnum.LotwReceived):
                                            _zoneLot++;
                                            break;
                                        case (ReceivedStatusEnum.QslSent):
                                            _zoneSent++;
                                            break;
                                    }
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
                _DGVListSubmission.ResumeLayout();

                _lbValidCountry.Text = _worked + " / " + _zones;
                if (_zones > _listWac.Count)
                    _lbValidCountry.ForeColor = Color.Red;
                else
                    _lbValidCountry.ForeColor = SystemColors.ControlText;

                _controlQslLotwRcvd.Text = _zoneQslLotw + " / " + _worked;
                _zonesControlQsl.Text = _zoneQsl + " / " + _worked;
                _zonesControlLotw.Text = _zoneLot + " / " + _worked;
                _controlTransmit.Text = _zoneTransmitted + " / " + _worked;
                _controlGranted.Text = _zoneGranted + " / " + _worked;
                _controlSent.Text = _zoneSent + " / " + _worked;
            }
        }

        private void CwSummary()
        {
            try
            {
                try
                {
                    _zones = 0;
                    _zoneLot = 0;
                    _zoneSent = 0;
                    _zoneQsl = 0;
                    _zoneQslLotw = 0;
                    _zoneTransmitted = 0;
                    _zoneGranted = 0;
                    _worked = 0;

                    List<string> listMode = new List<string>();
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674976)))
                    {
                        listMode.Add(StringLookup.cc(-553674976));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674947)))
                    {
                        listMode.Add(StringLookup.cc(-553674947));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674805)))
                    {
                        listMode.Add(StringLookup.cc(-553674805));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674815)))
                    {
                        listMode.Add(StringLookup.cc(-553674815));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674785)))
                    {
                        listMode.Add(StringLookup.cc(-553674785));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674795)))
                    {
                        listMode.Add(StringLookup.cc(-553674795));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674781)))
                    {
                        listMode.Add(StringLookup.cc(-553674781));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674759)))
                    {
                        listMode.Add(StringLookup.cc(-553674759));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674761)))
                    {
                        listMode.Add(StringLookup.cc(-553674761));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674867)))
                    {
                        listMode.Add(StringLookup.cc(-553674867));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674876)))
                    {
                        listMode.Add(StringLookup.cc(-553674876));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674861)))
                    {
                        listMode.Add(StringLookup.cc(-553674861));
                    }

                    _DGVListSubmission.SuspendLayout();
                    _DGVListSubmission.Rows.Clear();
                    _DGVListSubmission.Columns.Clear();

                    _DGVListSubmission.Columns.Add(StringLookup.cc(-553680879), StringLookup.cc(-553680753));
                    _DGVListSubmission.Columns.Add("Country", "Country");

                    foreach (string mode in listMode)
                    {
                        _DGVListSubmission.Columns.Add(mode, mode);
                        _DGVListSubmission.Columns[mode].Width = 35;
                        _DGVListSubmission.Columns[mode].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                    }
                    _DGVListSubmission.Columns.Add("Command", "Command");
                    _DGVListSubmission.Columns.Add("QSO", "QSO");
                    _DGVListSubmission.Columns.Add("QslReceived", "QSL");

                    var dvgc = new DataGridViewCheckBoxColumn
                    {
                        HeaderText = "Upload",
                        Name = "Upload",
                        AutoSizeMode =
                            DataGridViewAutoSizeColumnMode.DisplayedCells,
                        FlatStyle = FlatStyle.Standard,
                        ThreeState = false,
                        CellTemplate = new DataGridViewCheckBoxCell(),
                        TrueValue = true,
                        FalseValue = false,
                        Tag = null,
                        ReadOnly = false
                    };
                    _DGVListSubmission.Columns.Add(dvgc);

                    _DGVListSubmission.AutoResizeRows();

                    //Load Log for performance
                    Log searchLog = new Log();
                    try
                    {
                        QueryParameters searchParameters = selectedAward.AwardSearchParameters.Clone();
                        searchLog = DatabaseManagement.CurrentDatabase.GetLog(searchParameters);

                        _listOfSubmission = new AwardStatistics(_listWac);

                        foreach (QSO q in searchLog)
                        {
                            _listOfSubmission.AddKeyBand(q.Band, q.Mode, q.QslRcvd, q.EqslQslRcvd, q.LotwQslRcvd, q.QslSent, q.EqslQslSent, q.LotwQslSent, q.Cont.ToString(), q.GetSubmissionStatus(SubmissionTypeEnum.Awards), _listWac);
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("Load log for Award Submission", ex);
                    }

                    //Load Log for filtered
                    Log filteredLog = new Log();
                    try
                    {
                        QueryParameters tempAwardParameters = selectedAward.AwardSearchParameters.Clone();

                        tempAwardParameters.Add(new QueryParameter("[Key] IS NOT NULL"));
                        tempAwardParameters.AddCWSearch();
                        tempAwardParameters.ArrlSubmitted();

                        filteredLog = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameters);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write(StringLookup.cc(-553675136), ex);
                    }

                    List<string> listSubmode = new List<string> { StringLookup.cc(-553680803) };

                    foreach (AwardStatistic key in _listOfSubmission)
                    {
                        if (key.Key != string.Empty)
                            _zones++;

                        if (!_cbOnlyWorked.Checked || key.WorkedStatus.Cw.Worked)
                        {
                            int countRow = _DGVListSubmission.Rows.Add();
                            bool find = false;
                            _DGVListSubmission.Rows[countRow].Tag = key;
                            _DGVListSubmission.Rows[countRow].Cells[StringLookup.cc(-553680879)].Value = key.Key.ToUpper().Trim();
                            _DGVListSubmission.Rows[countRow].Cells["Country"].Value = key.Description;
                            if (!_listWac.ContainsValue(key.Description))
                            {
                                _DGVListSubmission.Rows[countRow].Cells["Country"].Style.BackColor = Color.Red;
                                _DGVListSubmission.Rows[countRow].Cells["Country"].Style.ForeColor = Color.White;
                            }

                            QSO qsoTemp = null;
                            ReceivedStatusEnum bestStatus = ReceivedStatusEnum.NotWorked;
                            bool submitted = false;
                            bool granted = false;

                            foreach (string band in listMode)
                            {
                                Color backColorCell;
                                Color foreColorCell;
                                string qslSummary;

                                Band area = key.TheBands.GetBand(band);
                                if (area.TheModes.WorkedCW())
                                {
                                    find = true;

                                    loadStatus(area.WorkedStatus.Cw.QslAndLotwRcvdStatus, searchLog, filteredLog, false, key.Key, band, listSubmode, countRow, out foreColorCell, out backColorCell, out qslSummary, out qsoTemp);

                                    _DGVListSubmission.Rows[countRow].Cells[band].Value = qslSummary;
                                    _DGVListSubmission.Rows[countRow].Cells[band].Style.BackColor = backColorCell;
                                    _DGVListSubmission.Rows[countRow].Cells[band].Style.ForeColor = foreColorCell;
                                    _DGVListSubmission.Rows[countRow].Cells[band].Tag = area;
                                    adressAndUpload(countRow, qsoTemp, qslSummary);

                                    switch (qslSummary)
                                    {
                                        case ("Granted"):
                                            granted = true;
                                            break;
                                        case ("Submitted"):
                                            submitted = true;
                                            break;
                                        default:
                                            {
                                                ReceivedStatusEnum status = ReceivedStatusEnum.NotWorked;
                                                switch (qslSummary)
                                                {
                                                    case ("Y"):
                                                        status = ReceivedStatusEnum.QslAndLotwReceived;
                                                        break;
                                                    case ("R"):
                                                        status = ReceivedStatusEnum.QslReceived;
                                                        break;
                                                    case ("L"):
                                                        status = ReceivedStatusEnum.LotwReceived;
                                                        break;
                                                    case ("S"):
                                                        status = ReceivedStatusEnum.QslSent;
                                                        break;
                                                }
                                                if (status < bestStatus)
                                                    bestStatus = status;
                                                break;
                                            }
                                    }
                                }
                            }

                            if (key.Key != string.Empty)
                            {
                                if (find)
                                {
                                    _worked++;
                                }
                                if (granted)
                                {
                                    _zoneGranted++;
                                }
                                else if (submitted)
                                {
                                    _zoneTransmitted++;
                                }
                                else
                                {
                                    switch (bestStatus)
                                    {
                                        case (ReceivedStatusEnum.QslAndLotwReceived):
                                            _zoneQslLotw++;
                                            break;
                                        case (ReceivedStatusEnum.QslReceived):
                                            _zoneQsl++;
                                            break;
                                        case (ReceivedStatusEnum.LotwReceived):
                                            _zoneLot++;
                                            break;
                                        case (ReceivedStatusEnum.QslSent):
                                            _zoneSent++;
                                            break;
                                    }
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
                _DGVListSubmission.ResumeLayout();

                _lbValidCountry.Text = _worked + " / " + _zones;
                if (_zones > _listWac.Count)
                    _lbValidCountry.ForeColor = Color.Red;
                else
                    _lbValidCountry.ForeColor = SystemColors.ControlText;

                _controlQslLotwRcvd.Text = _zoneQslLotw + " / " + _worked;
                _zonesControlQsl.Text = _zoneQsl + " / " + _worked;
                _zonesControlLotw.Text = _zoneLot + " / " + _worked;
                _controlTransmit.Text = _zoneTransmitted + " / " + _worked;
                _controlGranted.Text = _zoneGranted + " / " + _worked;
                _controlSent.Text = _zoneSent + " / " + _worked;
            }
        }

        private void DigitalSummary()
        {
            try
            {
                try
                {
                    _zones = 0;
                    _zoneLot = 0;
                    _zoneSent = 0;
                    _zoneQsl = 0;
                    _zoneQslLotw = 0;
                    _zoneTransmitted = 0;
                    _zoneGranted = 0;
                    _worked = 0;

                    List<string> listMode = new List<string>();
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674976)))
                    {
                        listMode.Add(StringLookup.cc(-553674976));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674947)))
                    {
                        listMode.Add(StringLookup.cc(-553674947));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674805)))
                    {
                        listMode.Add(StringLookup.cc(-553674805));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674815)))
                    {
                        listMode.Add(StringLookup.cc(-553674815));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674785)))
                    {
                        listMode.Add(StringLookup.cc(-553674785));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674795)))
                    {
                        listMode.Add(StringLookup.cc(-553674795));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674781)))
                    {
                        listMode.Add(StringLookup.cc(-553674781));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674759)))
                    {
                        listMode.Add(StringLookup.cc(-553674759));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674761)))
                    {
                        listMode.Add(StringLookup.cc(-553674761));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674867)))
                    {
                        listMode.Add(StringLookup.cc(-553674867));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674876)))
                    {
                        listMode.Add(StringLookup.cc(-553674876));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674861)))
                    {
                        listMode.Add(StringLookup.cc(-553674861));
                    }

                    _DGVListSubmission.SuspendLayout();
                    _DGVListSubmission.Rows.Clear();
                    _DGVListSubmission.Columns.Clear();

                    _DGVListSubmission.Columns.Add(StringLookup.cc(-553680879), StringLookup.cc(-553680753));
                    _DGVListSubmission.Columns.Add("Country", "Country");

                    foreach (string mode in listMode)
                    {
                        _DGVListSubmission.Columns.Add(mode, mode);
                        _DGVListSubmission.Columns[mode].Width = 35;
                        _DGVListSubmission.Columns[mode].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                    }
                    _DGVListSubmission.Columns.Add("Command", "Command");
                    _DGVListSubmission.Columns.Add("QSO", "QSO");
                    _DGVListSubmission.Columns.Add("QslReceived", "QSL");

                    var dvgc = new DataGridViewCheckBoxColumn
                    {
                        HeaderText = "Upload",
                        Name = "Upload",
                        AutoSizeMode =
                            DataGridViewAutoSizeColumnMode.DisplayedCells,
                        FlatStyle = FlatStyle.Standard,
                        ThreeState = false,
                        CellTemplate = new DataGridViewCheckBoxCell(),
                        TrueValue = true,
                        FalseValue = false,
                        Tag = null,
                        ReadOnly = false
                    };
                    _DGVListSubmission.Columns.Add(dvgc);

                    _DGVListSubmission.AutoResizeRows();

                    //Load Log for performance
                    Log searchLog = new Log();
                    try
                    {
                        QueryParameters searchParameters = selectedAward.AwardSearchParameters.Clone();
                        searchParameters.AddDigitalSearch(Storage.TheModeList);
                        searchLog = DatabaseManagement.CurrentDatabase.GetLog(searchParameters);

                        _listOfSubmission = new AwardStatistics(_listWac);

                        foreach (QSO q in searchLog)
                        {
                            _listOfSubmission.AddKeyBand(q.Band, q.Mode, q.QslRcvd, q.EqslQslRcvd, q.LotwQslRcvd, q.QslSent, q.EqslQslSent, q.LotwQslSent, q.Cont.ToString(), q.GetSubmissionStatus(SubmissionTypeEnum.Awards), _listWac);
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("Load log for Award Submission", ex);
                    }

                    //Load Log for filtered
                    Log filteredLog = new Log();
                    try
                    {
                        QueryParameters tempAwardParameters = selectedAward.AwardSearchParameters.Clone();

                        tempAwardParameters.AddDigitalSearch(Storage.TheModeList);
                        tempAwardParameters.Add(new QueryParameter("[Key] IS NOT NULL"));
                        tempAwardParameters.ArrlSubmitted();

                        filteredLog = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameters);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write(StringLookup.cc(-553675136), ex);
                    }

                    foreach (AwardStatistic key in _listOfSubmission)
                    {
                        if (key.Key != string.Empty)
                            _zones++;

                        if (!_cbOnlyWorked.Checked || key.WorkedStatus.Digital.Worked)
                        {
                            bool find = false;
                            int countRow = _DGVListSubmission.Rows.Add();
                            _DGVListSubmission.Rows[countRow].Tag = key;
                            _DGVListSubmission.Rows[countRow].Cells[StringLookup.cc(-553680879)].Value = key.Key.ToUpper().Trim();
                            _DGVListSubmission.Rows[countRow].Cells["Country"].Value = key.Description;
                            if (!_listWac.ContainsValue(key.Description))
                            {
                                _DGVListSubmission.Rows[countRow].Cells["Country"].Style.BackColor = Color.Red;
                                _DGVListSubmission.Rows[countRow].Cells["Country"].Style.ForeColor = Color.White;
                            }

                            List<string> listSubmode = new List<string> { StringLookup.cc(-553680792) };

                            QSO qsoTemp = null;
                            ReceivedStatusEnum bestStatus = ReceivedStatusEnum.NotWorked;
                            bool submitted = false;
                            bool granted = false;

                            foreach (string band in listMode)
                            {
                                Color backColorCell;
                                Color foreColorCell;
                                string qslSummary;

                                Band area = key.TheBands.GetBand(band);
                                if (area.TheModes.WorkedDigital())
                                {
                                    find = true;

                                    loadStatus(area.WorkedStatus.Digital.QslAndLotwRcvdStatus, searchLog, filteredLog, false, key.Key, band, listSubmode, countRow, out foreColorCell, out backColorCell, out qslSummary, out qsoTemp);

                                    _DGVListSubmission.Rows[countRow].Cells[band].Value = qslSummary;
                                    _DGVListSubmission.Rows[countRow].Cells[band].Style.BackColor = backColorCell;
                                    _DGVListSubmission.Rows[countRow].Cells[band].Style.ForeColor = foreColorCell;
                                    _DGVListSubmission.Rows[countRow].Cells[band].Tag = area;
                                    adressAndUpload(countRow, qsoTemp, qslSummary);

                                    switch (qslSummary)
                                    {
                                        case ("Granted"):
                                            granted = true;
                                            break;
                                        case ("Submitted"):
                                            submitted = true;
                                            break;
                                        default:
                                            {
                                                ReceivedStatusEnum status = ReceivedStatusEnum.NotWorked;
                                                switch (qslSummary)
                                                {
                                                    case ("Y"):
                                                        status = ReceivedStatusEnum.QslAndLotwReceived;
                                                        break;
                                                    case ("R"):
                                                        status = ReceivedStatusEnum.QslReceived;
                                                        break;
                                                    case ("L"):
                                                        status = ReceivedStatusEnum.LotwReceived;
                                                        break;
                                                    case ("S"):
                                                        status = ReceivedStatusEnum.QslSent;
                                                        break;
                                                }
                                                if (status < bestStatus)
                                                    bestStatus = status;
                                                break;
                                            }
                                    }
                                }
                            }

                            if (key.Key != string.Empty)
                            {
                                if (find)
                                {
                                    _worked++;
                                }
                                if (granted)
                                {
                                    _zoneGranted++;
                                }
                                else if (submitted)
                                {
                                    _zoneTransmitted++;
                                }
                                else
                                {
                                    switch (bestStatus)
                                    {
                                        case (ReceivedStatusEnum.QslAndLotwReceived):
                                            _zoneQslLotw++;
                                            break;
                                        case (ReceivedStatusEnum.QslReceived):
                                            _zoneQsl++;
                                            break;
                                        case (ReceivedStatusEnum.LotwReceived):
                                            _zoneLot++;
                                            break;
                                        case (ReceivedStatusEnum.QslSent):
                                            _zoneSent++;
                                            break;
                                    }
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
                _DGVListSubmission.ResumeLayout();

                _lbValidCountry.Text = _worked + " / " + _zones;
                if (_zones > _listWac.Count)
                    _lbValidCountry.ForeColor = Color.Red;
                else
                    _lbValidCountry.ForeColor = SystemColors.ControlText;

                _controlQslLotwRcvd.Text = _zoneQslLotw + " / " + _worked;
                _zonesControlQsl.Text = _zoneQsl + " / " + _worked;
                _zonesControlLotw.Text = _zoneLot + " / " + _worked;
                _controlTransmit.Text = _zoneTransmitted + " / " + _worked;
                _controlGranted.Text = _zoneGranted + " / " + _worked;
                _controlSent.Text = _zoneSent + " / " + _worked;
            }
        }

        private void BandsSummary()
        {
            try
            {
                try
                {
                    _zones = 0;
                    _zoneLot = 0;
                    _zoneSent = 0;
                    _zoneQsl = 0;
                    _zoneQslLotw = 0;
                    _zoneTransmitted = 0;
                    _zoneGranted = 0;
                    _worked = 0;

                    _DGVListSubmission.SuspendLayout();
                    _DGVListSubmission.Rows.Clear();
                    _DGVListSubmission.Columns.Clear();

                    _DGVListSubmission.Columns.Add(StringLookup.cc(-553680879), StringLookup.cc(-553680753));
                    _DGVListSubmission.Columns.Add("Country", "Country");

                    _DGVListSubmission.Columns.Add(selectedAward.Band, selectedAward.Band);
                    _DGVListSubmission.Columns[selectedAward.Band].Width = 35;
                    _DGVListSubmission.Columns[selectedAward.Band].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;

                    _DGVListSubmission.Columns.Add("Command", "Command");
                    _DGVListSubmission.Columns.Add("QSO", "QSO");
                    _DGVListSubmission.Columns.Add("QslReceived", "QSL");

                    DataGridViewCheckBoxColumn dvgc = new DataGridViewCheckBoxColumn();
                    dvgc.HeaderText = "Upload";
                    dvgc.Name = "Upload";
                    dvgc.AutoSizeMode =
                        DataGridViewAutoSizeColumnMode.DisplayedCells;
                    dvgc.FlatStyle = FlatStyle.Standard;
                    dvgc.ThreeState = false;
                    dvgc.CellTemplate = new DataGridViewCheckBoxCell();
                    dvgc.TrueValue = true;
                    dvgc.FalseValue = false;
                    dvgc.Tag = null;
                    dvgc.ReadOnly = false;
                    _DGVListSubmission.Columns.Add(dvgc);

                    _DGVListSubmission.AutoResizeRows();

                    Log logTemp = new Log();
                    try
                    {
                        QueryParameters tempAwardParameters = selectedAward.AwardSearchParameters.Clone();
                        if (_cbSelectSubmode.Text == "Cw")
                        {
                            tempAwardParameters.AddCWSearch();
                        }
                        if (_cbSelectSubmode.Text == "Phone")
                        {
                            tempAwardParameters.AddPhoneSearch();
                        }
                        if (_cbSelectSubmode.Text == "Digital")
                        {
                            tempAwardParameters.AddDigitalSearch(Storage.TheModeList);
                        }

                        logTemp = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameters);

                        _listOfSubmission = new AwardStatistics(_listWac);

                        foreach (QSO q in logTemp)
                        {
                            _listOfSubmission.AddKeyBand(q.Band, q.Mode, q.QslRcvd, q.EqslQslRcvd, q.LotwQslRcvd, q.QslSent, q.EqslQslSent, q.LotwQslSent, q.Cont.ToString(), q.GetSubmissionStatus(SubmissionTypeEnum.Awards), _listWac);
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write(ex);
                    }

                    //Load Log for filtered
                    Log filteredLog = new Log();
                    try
                    {
                        QueryParameters tempAwardParameters = selectedAward.AwardSearchParameters.Clone();

                        tempAwardParameters.Add(new QueryParameter("[Key] IS NOT NULL"));
                        tempAwardParameters.ArrlSubmitted();

                        filteredLog = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameters);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("Load log for Award Submission", ex);
                    }

                    List<string> listSubmode = new List<string> { StringLookup.cc(-553680451), StringLookup.cc(-553680819), StringLookup.cc(-553680803), StringLookup.cc(-553680792) };
                    Color backColorCell;
                    Color foreColorCell;
                    string qslSummary;

                    foreach (AwardStatistic key in _listOfSubmission)
                    {
                        Band area = key.TheBands.GetBand(selectedAward.Band);

                        if (key.Key != string.Empty)
                            _zones++;

                        if ((_cbSelectSubmode.Text != "Cw" || !_cbOnlyWorked.Checked || area.WorkedStatus.Cw.Worked) &&
                            (_cbSelectSubmode.Text != "Phone" || !_cbOnlyWorked.Checked || area.WorkedStatus.Phone.Worked) &&
                            (_cbSelectSubmode.Text != "Digital" || !_cbOnlyWorked.Checked || area.WorkedStatus.Digital.Worked) &&
                            (_cbSelectSubmode.Text != StringLookup.cc(-553675399) || !_cbOnlyWorked.Checked || area.Worked))
                        {
                            int countRow = _DGVListSubmission.Rows.Add();
                            _DGVListSubmission.Rows[countRow].Tag = key;
                            _DGVListSubmission.Rows[countRow].Cells[StringLookup.cc(-553680879)].Value = key.Key.ToUpper().Trim();
                            _DGVListSubmission.Rows[countRow].Cells["Country"].Value = key.Description;
                            if (!_listWac.ContainsValue(key.Description))
                            {
                                _DGVListSubmission.Rows[countRow].Cells["Country"].Style.BackColor = Color.Red;
                                _DGVListSubmission.Rows[countRow].Cells["Country"].Style.ForeColor = Color.White;
                            }

                            QSO qsoTemp = null;
                            if (_cbSelectSubmode.Text == StringLookup.cc(-553675399) && area.Worked)
                            {
                                if (key.Key != string.Empty)
                                    _worked++;

                                loadStatus(area.WorkedStatus.Mixed.QslAndLotwRcvdStatus, logTemp, filteredLog, true, key.Key, selectedAward.Band, listSubmode, countRow, out foreColorCell, out backColorCell, out qslSummary, out qsoTemp);

                                _DGVListSubmission.Rows[countRow].Cells[selectedAward.Band].Value = qslSummary;
                                _DGVListSubmission.Rows[countRow].Cells[selectedAward.Band].Style.BackColor = backColorCell;
                                _DGVListSubmission.Rows[countRow].Cells[selectedAward.Band].Style.ForeColor = foreColorCell;
                                _DGVListSubmission.Rows[countRow].Cells[selectedAward.Band].Tag = area;
                                adressAndUpload(countRow, qsoTemp, qslSummary);
                            }
                            if (_cbSelectSubmode.Text == "Cw" && area.WorkedStatus.Cw.Worked)
                            {
                                if (key.Key != string.Empty)
                                    _worked++;

                                loadStatus(area.WorkedStatus.Cw.QslAndLotwRcvdStatus, logTemp, filteredLog, true, key.Key, selectedAward.Band, listSubmode, countRow, out foreColorCell, out backColorCell, out qslSummary, out qsoTemp);

                                _DGVListSubmission.Rows[countRow].Cells[selectedAward.Band].Value = qslSummary;
                                _DGVListSubmission.Rows[countRow].Cells[selectedAward.Band].Style.BackColor = backColorCell;
                                _DGVListSubmission.Rows[countRow].Cells[selectedAward.Band].Style.ForeColor = foreColorCell;
                                _DGVListSubmission.Rows[countRow].Cells[selectedAward.Band].Tag = area;
                                adressAndUpload(countRow, qsoTemp, qslSummary);
                            }

                            if (_cbSelectSubmode.Text == "Phone" && area.WorkedStatus.Phone.Worked)
                            {
                                if (key.Key != string.Empty)
                                    _worked++;

                                loadStatus(area.WorkedStatus.Phone.QslAndLotwRcvdStatus, logTemp, filteredLog, true, key.Key, selectedAward.Band, listSubmode, countRow, out foreColorCell, out backColorCell, out qslSummary, out qsoTemp);

                                _DGVListSubmission.Rows[countRow].Cells[selectedAward.Band].Value = qslSummary;
                                _DGVListSubmission.Rows[countRow].Cells[selectedAward.Band].Style.BackColor = backColorCell;
                                _DGVListSubmission.Rows[countRow].Cells[selectedAward.Band].Style.ForeColor = foreColorCell;
                                _DGVListSubmission.Rows[countRow].Cells[selectedAward.Band].Tag = area;
                                adressAndUpload(countRow, qsoTemp, qslSummary);
                            }

                            if (_cbSelectSubmode.Text == "Digital" && area.WorkedStatus.Digital.Worked)
                            {
                                if (key.Key != string.Empty)
                                    _worked++;

                                loadStatus(area.WorkedStatus.Digital.QslAndLotwRcvdStatus, logTemp, filteredLog, true, key.Key, selectedAward.Band, listSubmode, countRow, out foreColorCell, out backColorCell, out qslSummary, out qsoTemp);

                                _DGVListSubmission.Rows[countRow].Cells[selectedAward.Band].Value = qslSummary;
                                _DGVListSubmission.Rows[countRow].Cells[selectedAward.Band].Style.BackColor = backColorCell;
                                _DGVListSubmission.Rows[countRow].Cells[selectedAward.Band].Style.ForeColor = foreColorCell;
                                _DGVListSubmission.Rows[countRow].Cells[selectedAward.Band].Tag = area;
                                adressAndUpload(countRow, qsoTemp, qslSummary);
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write(ex, LogWriter.Log4OmLogLevel.Debug);
                }
            }
            finally
            {
                _DGVListSubmission.ResumeLayout();

                _lbValidCountry.Text = _worked + " / " + _zones;
                if (_zones > _listWac.Count)
                    _lbValidCountry.ForeColor = Color.Red;
                else
                    _lbValidCountry.ForeColor = SystemColors.ControlText;

                _controlQslLotwRcvd.Text = _zoneQslLotw + " / " + _worked;
                _zonesControlQsl.Text = _zoneQsl + " / " + _worked;
                _zonesControlLotw.Text = _zoneLot + " / " + _worked;
                _controlTransmit.Text = _zoneTransmitted + " / " + _worked;
                _controlGranted.Text = _zoneGranted + " / " + _worked;
                _controlSent.Text = _zoneSent + " / " + _worked;
            }
        }

        private void MultiBandSummary()
        {
            List<string> listMode = new List<string>();

            try
            {
                try
                {
                    _zones = 0;
                    _zoneLot = 0;
                    _zoneSent = 0;
                    _zoneQsl = 0;
                    _zoneQslLotw = 0;
                    _zoneTransmitted = 0;
                    _zoneGranted = 0;
                    _worked = 0;
                    _rowGranted = 0;
                    _totalGranted = 0;
                    _rowConfirmed = 0;
                    _totalConfirmed = 0;

                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674976)))
                    {
                        listMode.Add(StringLookup.cc(-553674976));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674947)))
                    {
                        listMode.Add(StringLookup.cc(-553674947));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674805)))
                    {
                        listMode.Add(StringLookup.cc(-553674805));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674815)))
                    {
                        listMode.Add(StringLookup.cc(-553674815));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674785)))
                    {
                        listMode.Add(StringLookup.cc(-553674785));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674795)))
                    {
                        listMode.Add(StringLookup.cc(-553674795));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674781)))
                    {
                        listMode.Add(StringLookup.cc(-553674781));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674759)))
                    {
                        listMode.Add(StringLookup.cc(-553674759));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674761)))
                    {
                        listMode.Add(StringLookup.cc(-553674761));
                    }
                    if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains(StringLookup.cc(-553674867)))
                    {
                        listMode.Add(StringLookup.cc(-553674867));
                    }

                    _DGVListSubmission.SuspendLayout();
                    _DGVListSubmission.Rows.Clear();
                    _DGVListSubmission.Columns.Clear();

                    _DGVListSubmission.Columns.Add(StringLookup.cc(-553680879), StringLookup.cc(-553680753));
                    _DGVListSubmission.Columns.Add("Country", "Country");

                    foreach (string mode in listMode)
                    {
                        _DGVListSubmission.Columns.Add(mode, mode);
                        _DGVListSubmission.Columns[mode].Width = 35;
                        _DGVListSubmission.Columns[mode].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                    }

                    _DGVListSubmission.Columns.Add("Command", "Command");
                    _DGVListSubmission.Columns.Add("QSO", "QSO");
                    _DGVListSubmission.Columns.Add("QslReceived", "QSL");

                    var dvgc = new DataGridViewCheckBoxColumn
                    {
                        HeaderText = "Upload",
                        Name = "Upload",
                        AutoSizeMode =
                            DataGridViewAutoSizeColumnMode.DisplayedCells,
                        FlatStyle = FlatStyle.Standard,
                        ThreeState = false,
                        CellTemplate = new DataGridViewCheckBoxCell(),
                        TrueValue = true,
                        FalseValue = false,
                        Tag = null,
                        ReadOnly = false
                    };
                    _DGVListSubmission.Columns.Add(dvgc);
                    _DGVListSubmission.Columns.Add("old", "old");
                    _DGVListSubmission.Columns["old"].Width = 60;

                    _DGVListSubmission.AutoResizeRows();

                    //Load Log for performance
                    Log searchLog = new Log();
                    try
                    {
                        QueryParameters searchParameters = selectedAward.AwardSearchParameters.Clone();
                        searchLog = DatabaseManagement.CurrentDatabase.GetLog(searchParameters);

                        _listOfSubmission = new AwardStatistics(_listWac);

                        foreach (QSO q in searchLog)
                        {
                            _listOfSubmission.AddKeyBand(q.Band, q.Mode, q.QslRcvd, q.EqslQslRcvd, q.LotwQslRcvd, q.QslSent, q.EqslQslSent, q.LotwQslSent, q.Cont.ToString(), q.GetSubmissionStatus(SubmissionTypeEnum.Awards), _listWac);
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("Load log for Award Submission", ex);
                    }

                    //Load Log for filtered
                    Log filteredLog = new Log();
                    try
                    {
                        QueryParameters tempAwardParameters = selectedAward.AwardSearchParameters.Clone();

                        tempAwardParameters.Add(new QueryParameter("[Key] IS NOT NULL"));
                        tempAwardParameters.ArrlSubmitted();

                        filteredLog = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameters);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write(StringLookup.cc(-553675136), ex);
                    }

                    List<string> listSubmode = new List<string> { StringLookup.cc(-553680775) };

                    foreach (AwardStatistic key in _listOfSubmission)
                    {
                        if (!_cbOnlyWorked.Checked || key.WorkedStatus.Worked)
                        {
                            int countRow = _DGVListSubmission.Rows.Add();
                            _DGVListSubmission.Rows[countRow].Tag = key;
                            _DGVListSubmission.Rows[countRow].Cells[StringLookup.cc(-553680879)].Value = key.Key.ToUpper().Trim();
                            _DGVListSubmission.Rows[countRow].Cells["Country"].Value = key.Description;
                            if (!_listWac.ContainsValue(key.Description))
                            {
                                _DGVListSubmission.Rows[countRow].Cells["Country"].Style.BackColor = Color.Red;
                                _DGVListSubmission.Rows[countRow].Cells["Country"].Style.ForeColor = Color.White;
                            }

                            QSO qsoTemp = null;
                            _rowGranted = 0;
                            _rowConfirmed = 0;

                            foreach (string band in listMode)
                            {
                                if (key.Key != string.Empty)
                                    _zones++;

                                Color backColorCell;
                                Color foreColorCell;
                                string qslSummary;

                                Band area = key.TheBands.GetBand(band);
                                if (area.Worked)
                                {
                                    _worked++;

                                    loadStatus(area.WorkedStatus.Mixed.QslAndLotwRcvdStatus, searchLog, filteredLog, false, key.Key, band, listSubmode, countRow, out foreColorCell, out backColorCell, out qslSummary, out qsoTemp);

                                    _DGVListSubmission.Rows[countRow].Cells[band].Value = qslSummary;
                                    _DGVListSubmission.Rows[countRow].Cells[band].Style.BackColor = backColorCell;
                                    _DGVListSubmission.Rows[countRow].Cells[band].Style.ForeColor = foreColorCell;
                                    _DGVListSubmission.Rows[countRow].Cells[band].Tag = area;
                                    adressAndUpload(countRow, qsoTemp, qslSummary);

                                    switch (qslSummary)
                                    {
                                        case ("Granted"):
                                            _rowGranted++;
                                            _totalGranted++;
                                            _zoneGranted++;
                                            break;
                                        case ("Submitted"):
                                            _rowConfirmed++;
                                            _totalConfirmed++;
                                            _zoneTransmitted++;
                                            break;
                                        case ("Y"):
                                            _rowConfirmed++;
                                            _totalConfirmed++;
                                            _zoneQslLotw++;
                                            break;
                                        case ("R"):
                                            _rowConfirmed++;
                                            _totalConfirmed++;
                                            _zoneQsl++;
                                            break;
                                        case ("L"):
                                            _rowConfirmed++;
                                            _totalConfirmed++;
                                            _zoneLot++;
                                            break;
                                        case ("S"):
                                            _rowConfirmed++;
                                            _totalConfirmed++;
                                            _zoneSent++;
                                            break;
                                    }
                                }
                            }

                            _DGVListSubmission.Rows[countRow].Cells["old"].Value = _rowGranted + " / " + (_rowGranted + _rowConfirmed);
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
                _DGVListSubmission.ResumeLayout();

                _lbValidCountry.Text = _worked + " / " + _zones;
                if (_zones > _listWac.Count * listMode.Count)
                    _lbValidCountry.ForeColor = Color.Red;
                else
                    _lbValidCountry.ForeColor = SystemColors.ControlText;

                _controlQslLotwRcvd.Text = _zoneQslLotw + " / " + _worked;
                _zonesControlQsl.Text = _zoneQsl + " / " + _worked;
                _zonesControlLotw.Text = _zoneLot + " / " + _worked;
                _controlTransmit.Text = _zoneTransmitted + " / " + _worked;
                _controlGranted.Text = _zoneGranted + " / " + _worked;
                _controlSent.Text = _zoneSent + " / " + _worked;

                lbCountryLisValid.Text = _totalGranted + " / " + (_totalGranted + _totalConfirmed) + " / " + _zones;
            }
        }

        private void loadStatus(ReceivedStatusEnum statusTocheck, Log log, Log filteredLog, bool count, string refer, string band, List<string> listSubmodes, int countRow, out Color forecolor, out Color backcolor, out string qslSummary, out QSO qsoTemp)
        {
            qsoTemp = null;

            forecolor = Color.Black;
            backcolor = Color.White;
            if (countRow % 2 != 0)
                backcolor = Color.Gainsboro;
            qslSummary = string.Empty;

            foreach (QSO q in log)
            {
                if (q.Cont.ToString() == refer.ToUpper().Trim() && q.Band == band)
                {
                    foreach (string award in listSubmodes)
                    {
                        if (q.GetCreditGranted(award))
                        {
                            backcolor = Color.Cyan;
                            qslSummary = "Granted";
                            if (count)
                            {
                                _zoneGranted++;
                            }
                            qsoTemp = (QSO)q.Clone();
                            return;
                        }
                    }
                }
            }

            foreach (QSO q in log)
            {
                if (q.Cont.ToString() == refer.ToUpper().Trim() && q.Band == band)
                {
                    foreach (string award in listSubmodes)
                    {
                        if (q.GetCreditSubmitted(award))
                        {
                            backcolor = Color.DarkOrange;
                            qslSummary = "Submitted";
                            if (count)
                            {
                                _zoneTransmitted++;
                            }
                            qsoTemp = (QSO)q.Clone();
                            return;
                        }
                    }
                }
            }

            try
            {
                switch (statusTocheck)
                {
                    case (ReceivedStatusEnum.QslAndLotwReceived):
                        {
                            backcolor = Color.Lime;
                            qslSummary = "Y";
                            if (count)
                            {
                                _zoneQslLotw++;
                            }
                            break;
                        }
                    case (ReceivedStatusEnum.QslReceived):
                        {
                            backcolor = Color.Gold;
                            qslSummary = "R";
                            if (count)
                            {
                                _zoneQsl++;
                            }
                            foreach (QSO q in filteredLog)
                            {
                                if (q.Cont.ToString() == refer.ToUpper().Trim() && q.Band == band)
                                {
                                    qsoTemp = (QSO)q.Clone();
                                }
                            }
                            break;
                        }
                    case (ReceivedStatusEnum.LotwReceived):
                        {
                            backcolor = Color.Violet;
                            forecolor = Color.Black;
                            qslSummary = "L";
                            if (count)
                            {
                                _zoneLot++;
                            }
                            break;
                        }
                    case (ReceivedStatusEnum.None):
                    case (ReceivedStatusEnum.QslSent):
                        {
                            backcolor = Color.Gray;
                            forecolor = Color.White;
                            qslSummary = "S";
                            if (count)
                            {
                                _zoneSent++;
                            }
                            break;
                        }

                    default:
                        qslSummary = string.Empty;
                        break;
                }
            }
            catch
            {
            }
        }

        private void adressAndUpload(int countRow, QSO qsoTemp, string qslSummary)
        {
            if (qsoTemp != null && _DGVListSubmission.Rows[countRow].Cells["Command"].Value == null)
            {
                _DGVListSubmission.Rows[countRow].Cells["Command"].Value = qsoTemp.Call;
                _DGVListSubmission.Rows[countRow].Cells["QSO"].Value = qsoTemp.ShortLogInformations();
                _DGVListSubmission.Rows[countRow].Cells["QSO"].Tag = qsoTemp;

                if (qsoTemp.LotwQslRcvd == "Y" || qsoTemp.LotwQslRcvd == "V")
                {
                    _DGVListSubmission.Rows[countRow].Cells["Upload"].Value = true;
                }

                if (qslSummary == "Granted")
                {
                    _DGVListSubmission.Rows[countRow].Cells["QslReceived"].Value = StringLookup.cc(-553673533);
                    _DGVListSubmission.Rows[countRow].Cells["QslReceived"].Style.BackColor = Color.Cyan;
                    return;
                }
                if (qslSummary == "Submitted")
                {
                    _DGVListSubmission.Rows[countRow].Cells["QslReceived"].Value = StringLookup.cc(-553673514);
                    _DGVListSubmission.Rows[countRow].Cells["QslReceived"].Style.BackColor = Color.DarkOrange;
                }
            }
        }
        #endregion
        #endregion

        #region Component Designer

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(WacAwardControl));
            DataGridViewCellStyle alternatingCellStyle = new DataGridViewCellStyle();
            this._splitContainerList = new SplitContainer();
            this.lbCountryLisValid = new Label();
            this.lblCountryListValidated = new Label();
            this._controlGranted = new Label();
            this._lblCaption1 = new Label();
            this._controlTransmit = new Label();
            this._lblCaption2 = new Label();
            this._controlSent = new Label();
            this._zonesControlLotw = new Label();
            this._zonesControlQsl = new Label();
            this._controlQslLotwRcvd = new Label();
            this._lbValidCountry = new Label();
            this._lblCaption3 = new Label();
            this._lblCaption4 = new Label();
            this._lblCaption5 = new Label();
            this._lblCaption6 = new Label();
            this._lblCaption7 = new Label();
            this._lblAward = new Label();
            this._cbTransmitLocation = new ComboBox();
            this._gbLegend = new GroupBox();
            this._lblLegendSent = new Label();
            this._lblLegendLotw = new Label();
            this._lblLegendQsl = new Label();
            this._lblLegendSubmitted = new Label();
            this._lblLegendGranted = new Label();
            this._lblLegendQslLotw = new Label();
            this._DGVListSubmission = new DataGridView();
            this._splitContainerMain = new SplitContainer();
            this._tabControl = new TabControl();
            this._tabPageSubmission = new TabPage();
            this._toolStrip = new ToolStrip();
            this._ddbActions = new ToolStripDropDownButton();
            this._miSubmit = new ToolStripMenuItem();
            this._miSubmitFromQsl = new ToolStripMenuItem();
            this._miSubmitAll = new ToolStripMenuItem();
            this._miGrant = new ToolStripMenuItem();
            this._miGrantAll = new ToolStripMenuItem();
            this._miCheckOption = new ToolStripMenuItem();
            this._miRefresh = new ToolStripMenuItem();
            this._cbOnlyWorked = new ToolStripButton();
            this._cbOneQso = new ToolStripButton();
            this._ddbShow = new ToolStripDropDownButton();
            this._miShowGranted = new ToolStripMenuItem();
            this._miShowSubmitted = new ToolStripMenuItem();
            this._miShowArrlSubmitted = new ToolStripMenuItem();
            this._miShowAll = new ToolStripMenuItem();
            this._cbSelectSubmode = new ToolStripComboBox();
            this._MenuContext = new ContextMenuStrip(this.components);
            ((ISupportInitialize)this._splitContainerList).BeginInit();
            this._splitContainerList.Panel1.SuspendLayout();
            this._splitContainerList.Panel2.SuspendLayout();
            this._splitContainerList.SuspendLayout();
            this._gbLegend.SuspendLayout();
            ((ISupportInitialize)this._DGVListSubmission).BeginInit();
            ((ISupportInitialize)this._splitContainerMain).BeginInit();
            this._splitContainerMain.Panel1.SuspendLayout();
            this._splitContainerMain.Panel2.SuspendLayout();
            this._splitContainerMain.SuspendLayout();
            this._tabControl.SuspendLayout();
            this._tabPageSubmission.SuspendLayout();
            this._toolStrip.SuspendLayout();
            this.SuspendLayout();
            // 
            // _splitContainerList
            // 
            resources.ApplyResources(this._splitContainerList, StringLookup.cc(-553674008));
            this._splitContainerList.FixedPanel = FixedPanel.Panel1;
            this._splitContainerList.Name = StringLookup.cc(-553674008);
            this._splitContainerList.Panel1.Controls.Add(this.lbCountryLisValid);
            this._splitContainerList.Panel1.Controls.Add(this.lblCountryListValidated);
            this._splitContainerList.Panel1.Controls.Add(this._controlGranted);
            this._splitContainerList.Panel1.Controls.Add(this._lblCaption1);
            this._splitContainerList.Panel1.Controls.Add(this._controlTransmit);
            this._splitContainerList.Panel1.Controls.Add(this._lblCaption2);
            this._splitContainerList.Panel1.Controls.Add(this._controlSent);
            this._splitContainerList.Panel1.Controls.Add(this._zonesControlLotw);
            this._splitContainerList.Panel1.Controls.Add(this._zonesControlQsl);
            this._splitContainerList.Panel1.Controls.Add(this._controlQslLotwRcvd);
            this._splitContainerList.Panel1.Controls.Add(this._lbValidCountry);
            this._splitContainerList.Panel1.Controls.Add(this._lblCaption3);
            this._splitContainerList.Panel1.Controls.Add(this._lblCaption4);
            this._splitContainerList.Panel1.Controls.Add(this._lblCaption5);
            this._splitContainerList.Panel1.Controls.Add(this._lblCaption6);
            this._splitContainerList.Panel1.Controls.Add(this._lblCaption7);
            this._splitContainerList.Panel1.Controls.Add(this._lblAward);
            this._splitContainerList.Panel1.Controls.Add(this._cbTransmitLocation);
            this._splitContainerList.Panel1.Controls.Add(this._gbLegend);
            this._splitContainerList.Panel2.Controls.Add(this._DGVListSubmission);
            // 
            // labels
            // 
            resources.ApplyResources(this.lbCountryLisValid, StringLookup.cc(-553673473));
            this.lbCountryLisValid.Name = StringLookup.cc(-553673473);
            resources.ApplyResources(this.lblCountryListValidated, StringLookup.cc(-553673597));
            this.lblCountryListValidated.Name = StringLookup.cc(-553673597);
            resources.ApplyResources(this._controlGranted, StringLookup.cc(-553673572));
            this._controlGranted.Name = StringLookup.cc(-553673572);
            resources.ApplyResources(this._lblCaption1, StringLookup.cc(-553673563));
            this._lblCaption1.Name = StringLookup.cc(-553673563);
            resources.ApplyResources(this._controlTransmit, StringLookup.cc(-553673552));
            this._controlTransmit.Name = StringLookup.cc(-553673552);
            resources.ApplyResources(this._lblCaption2, StringLookup.cc(-553675937));
            this._lblCaption2.Name = StringLookup.cc(-553675937);
            resources.ApplyResources(this._controlSent, StringLookup.cc(-553675926));
            this._controlSent.Name = StringLookup.cc(-553675926);
            resources.ApplyResources(this._zonesControlLotw, StringLookup.cc(-553675908));
            this._zonesControlLotw.Name = StringLookup.cc(-553675908);
            resources.ApplyResources(this._zonesControlQsl, StringLookup.cc(-553676031));
            this._zonesControlQsl.Name = StringLookup.cc(-553676031);
            resources.ApplyResources(this._controlQslLotwRcvd, StringLookup.cc(-553676010));
            this._controlQslLotwRcvd.Name = StringLookup.cc(-553676010);
            resources.ApplyResources(this._lbValidCountry, StringLookup.cc(-553675996));
            this._lbValidCountry.Name = StringLookup.cc(-553675996);
            resources.ApplyResources(this._lblCaption3, StringLookup.cc(-553675980));
            this._lblCaption3.Name = StringLookup.cc(-553675980);
            resources.ApplyResources(this._lblCaption4, StringLookup.cc(-553675833));
            this._lblCaption4.Name = StringLookup.cc(-553675833);
            resources.ApplyResources(this._lblCaption5, StringLookup.cc(-553675822));
            this._lblCaption5.Name = StringLookup.cc(-553675822);
            resources.ApplyResources(this._lblCaption6, StringLookup.cc(-553675796));
            this._lblCaption6.Name = StringLookup.cc(-553675796);
            resources.ApplyResources(this._lblCaption7, StringLookup.cc(-553675778));
            this._lblCaption7.Name = StringLookup.cc(-553675778);
            resources.ApplyResources(this._lblAward, StringLookup.cc(-553674329));
            this._lblAward.Name = StringLookup.cc(-553674329);
            // 
            // _cbTransmitLocation
            // 
            this._cbTransmitLocation.DropDownStyle = ComboBoxStyle.DropDownList;
            this._cbTransmitLocation.FormattingEnabled = true;
            resources.ApplyResources(this._cbTransmitLocation, StringLookup.cc(-553675896));
            this._cbTransmitLocation.Name = StringLookup.cc(-553675896);
            // 
            // _gbLegend
            // 
            resources.ApplyResources(this._gbLegend, StringLookup.cc(-553674469));
            this._gbLegend.Controls.Add(this._lblLegendSent);
            this._gbLegend.Controls.Add(this._lblLegendLotw);
            this._gbLegend.Controls.Add(this._lblLegendQsl);
            this._gbLegend.Controls.Add(this._lblLegendSubmitted);
            this._gbLegend.Controls.Add(this._lblLegendGranted);
            this._gbLegend.Controls.Add(this._lblLegendQslLotw);
            this._gbLegend.FlatStyle = FlatStyle.Popup;
            this._gbLegend.Name = StringLookup.cc(-553674469);
            this._gbLegend.TabStop = false;
            // 
            // _lblLegendSent
            // 
            this._lblLegendSent.BackColor = Color.Gray;
            this._lblLegendSent.BorderStyle = BorderStyle.FixedSingle;
            resources.ApplyResources(this._lblLegendSent, StringLookup.cc(-553675879));
            this._lblLegendSent.ForeColor = Color.White;
            this._lblLegendSent.Name = StringLookup.cc(-553675879);
            // 
            // _lblLegendLotw
            // 
            this._lblLegendLotw.BackColor = Color.Violet;
            this._lblLegendLotw.BorderStyle = BorderStyle.FixedSingle;
            resources.ApplyResources(this._lblLegendLotw, StringLookup.cc(-553675884));
            this._lblLegendLotw.ForeColor = Color.Black;
            this._lblLegendLotw.Name = StringLookup.cc(-553675884);
            // 
            // _lblLegendQsl
            // 
            this._lblLegendQsl.BackColor = Color.Gold;
            this._lblLegendQsl.BorderStyle = BorderStyle.FixedSingle;
            resources.ApplyResources(this._lblLegendQsl, StringLookup.cc(-553675865));
            this._lblLegendQsl.Name = StringLookup.cc(-553675865);
            // 
            // _lblLegendSubmitted
            // 
            this._lblLegendSubmitted.BackColor = Color.DarkOrange;
            this._lblLegendSubmitted.BorderStyle = BorderStyle.FixedSingle;
            resources.ApplyResources(this._lblLegendSubmitted, StringLookup.cc(-553675854));
            this._lblLegendSubmitted.Name = StringLookup.cc(-553675854);
            // 
            // _lblLegendGranted
            // 
            this._lblLegendGranted.BackColor = Color.Cyan;
            this._lblLegendGranted.BorderStyle = BorderStyle.FixedSingle;
            resources.ApplyResources(this._lblLegendGranted, StringLookup.cc(-553676212));
            this._lblLegendGranted.ForeColor = Color.Black;
            this._lblLegendGranted.Name = StringLookup.cc(-553676212);
            // 
            // _lblLegendQslLotw
            // 
            this._lblLegendQslLotw.BackColor = Color.Lime;
            this._lblLegendQslLotw.BorderStyle = BorderStyle.FixedSingle;
            resources.ApplyResources(this._lblLegendQslLotw, StringLookup.cc(-553676194));
            this._lblLegendQslLotw.Name = StringLookup.cc(-553676194);
            // 
            // _DGVListSubmission
            // 
            this._DGVListSubmission.AllowUserToAddRows = false;
            this._DGVListSubmission.AllowUserToDeleteRows = false;
            alternatingCellStyle.BackColor = Color.FromArgb(224, 224, 224);
            this._DGVListSubmission.AlternatingRowsDefaultCellStyle = alternatingCellStyle;
            this._DGVListSubmission.BackgroundColor = SystemColors.Window;
            this._DGVListSubmission.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            resources.ApplyResources(this._DGVListSubmission, StringLookup.cc(-553676183));
            this._DGVListSubmission.MultiSelect = false;
            this._DGVListSubmission.Name = StringLookup.cc(-553676183);
            this._DGVListSubmission.ReadOnly = true;
            this._DGVListSubmission.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.None;
            this._DGVListSubmission.SelectionMode = DataGridViewSelectionMode.CellSelect;
            this._DGVListSubmission.CellDoubleClick += new DataGridViewCellEventHandler(this._DGVListSubmission_CellDoubleClick);
            this._DGVListSubmission.CellMouseClick += new DataGridViewCellMouseEventHandler(this._DGVListSubmission_CellMouseClick);
            this._DGVListSubmission.CellMouseDown += new DataGridViewCellMouseEventHandler(this._DGVListSubmission_CellMouseDown);
            // 
            // _splitContainerMain
            // 
            resources.ApplyResources(this._splitContainerMain, StringLookup.cc(-553676175));
            this._splitContainerMain.FixedPanel = FixedPanel.Panel2;
            this._splitContainerMain.Name = StringLookup.cc(-553676175);
            this._splitContainerMain.Panel1.Controls.Add(this._tabControl);
            this._splitContainerMain.Panel2.Controls.Add(this._toolStrip);
            // 
            // _tabControl
            // 
            this._tabControl.Controls.Add(this._tabPageSubmission);
            resources.ApplyResources(this._tabControl, StringLookup.cc(-553676261));
            this._tabControl.Name = StringLookup.cc(-553676261);
            this._tabControl.SelectedIndex = 0;
            // 
            // _tabPageSubmission
            // 
            this._tabPageSubmission.Controls.Add(this._splitContainerList);
            resources.ApplyResources(this._tabPageSubmission, StringLookup.cc(-553676247));
            this._tabPageSubmission.Name = StringLookup.cc(-553676247);
            this._tabPageSubmission.UseVisualStyleBackColor = true;
            // 
            // _toolStrip
            // 
            this._toolStrip.Items.AddRange(new ToolStripItem[] {
            this._ddbActions,
            this._cbOnlyWorked,
            this._cbOneQso,
            this._ddbShow,
            this._cbSelectSubmode});
            resources.ApplyResources(this._toolStrip, StringLookup.cc(-553676230));
            this._toolStrip.Name = StringLookup.cc(-553676230);
            // 
            // _ddbActions
            // 
            this._ddbActions.DisplayStyle = ToolStripItemDisplayStyle.Text;
            this._ddbActions.DropDownItems.AddRange(new ToolStripItem[] {
            this._miSubmit,
            this._miGrant,
            this._miCheckOption,
            this._miRefresh});
            resources.ApplyResources(this._ddbActions, StringLookup.cc(-553676087));
            this._ddbActions.Name = StringLookup.cc(-553676087);
            // 
            // _miSubmit
            // 
            this._miSubmit.DropDownItems.AddRange(new ToolStripItem[] {
            this._miSubmitFromQsl,
            this._miSubmitAll});
            this._miSubmit.Name = StringLookup.cc(-553676054);
            resources.ApplyResources(this._miSubmit, StringLookup.cc(-553676054));
            // 
            // _miSubmitFromQsl
            // 
            this._miSubmitFromQsl.Name = StringLookup.cc(-553676146);
            resources.ApplyResources(this._miSubmitFromQsl, StringLookup.cc(-553676146));
            this._miSubmitFromQsl.Click += new EventHandler(this.QSL_Click);
            // 
            // _miSubmitAll
            // 
            this._miSubmitAll.Name = StringLookup.cc(-553676097);
            resources.ApplyResources(this._miSubmitAll, StringLookup.cc(-553676097));
            this._miSubmitAll.Click += new EventHandler(this.submitAll_Click);
            // 
            // _miGrant
            // 
            this._miGrant.DropDownItems.AddRange(new ToolStripItem[] {
            this._miGrantAll});
            this._miGrant.Name = StringLookup.cc(-553676433);
            resources.ApplyResources(this._miGrant, StringLookup.cc(-553676433));
            // 
            // _miGrantAll
            // 
            this._miGrantAll.Name = StringLookup.cc(-553676539);
            resources.ApplyResources(this._miGrantAll, StringLookup.cc(-553676539));
            this._miGrantAll.Click += new EventHandler(this.grantAll_Click);
            // 
            // _miCheckOption
            // 
            this._miCheckOption.CheckOnClick = true;
            this._miCheckOption.Name = StringLookup.cc(-553676492);
            resources.ApplyResources(this._miCheckOption, StringLookup.cc(-553676492));
            this._miCheckOption.Click += new EventHandler(this.refreshSubmission_Click);
            // 
            // _miRefresh
            // 
            this._miRefresh.Name = StringLookup.cc(-553676311);
            resources.ApplyResources(this._miRefresh, StringLookup.cc(-553676311));
            this._miRefresh.Click += new EventHandler(this.refreshSubmission_Click);
            // 
            // _cbOnlyWorked
            // 
            this._cbOnlyWorked.CheckOnClick = true;
            this._cbOnlyWorked.DisplayStyle = ToolStripItemDisplayStyle.Text;
            resources.ApplyResources(this._cbOnlyWorked, StringLookup.cc(-553676406));
            this._cbOnlyWorked.Name = StringLookup.cc(-553676406);
            this._cbOnlyWorked.Click += new EventHandler(this.changeShowMethode);
            // 
            // _cbOneQso
            // 
            this._cbOneQso.CheckOnClick = true;
            this._cbOneQso.DisplayStyle = ToolStripItemDisplayStyle.Text;
            resources.ApplyResources(this._cbOneQso, StringLookup.cc(-553676394));
            this._cbOneQso.Name = StringLookup.cc(-553676394);
            this._cbOneQso.Click += new EventHandler(this.refreshSubmission_Click);
            // 
            // _ddbShow
            // 
            this._ddbShow.DisplayStyle = ToolStripItemDisplayStyle.Text;
            this._ddbShow.DropDownItems.AddRange(new ToolStripItem[] {
            this._miShowGranted,
            this._miShowSubmitted,
            this._miShowArrlSubmitted,
            this._miShowAll});
            resources.ApplyResources(this._ddbShow, StringLookup.cc(-553676361));
            this._ddbShow.Name = StringLookup.cc(-553676361);
            // 
            // _miShowGranted
            // 
            this._miShowGranted.Name = StringLookup.cc(-553676720);
            resources.ApplyResources(this._miShowGranted, StringLookup.cc(-553676720));
            this._miShowGranted.Click += new EventHandler(this.toolStripButton3_Click);
            // 
            // _miShowSubmitted
            // 
            this._miShowSubmitted.Name = StringLookup.cc(-553676789);
            resources.ApplyResources(this._miShowSubmitted, StringLookup.cc(-553676789));
            this._miShowSubmitted.Click += new EventHandler(this.showSubmitted_Click);
            // 
            // _miShowArrlSubmitted
            // 
            this._miShowArrlSubmitted.Name = StringLookup.cc(-553676756);
            resources.ApplyResources(this._miShowArrlSubmitted, StringLookup.cc(-553676756));
            this._miShowArrlSubmitted.Click += new EventHandler(this.toolStripButton1_Click);
            // 
            // _miShowAll
            // 
            this._miShowAll.Name = StringLookup.cc(-553676578);
            resources.ApplyResources(this._miShowAll, StringLookup.cc(-553676578));
            this._miShowAll.Click += new EventHandler(this.showAll_Click);
            // 
            // _cbSelectSubmode
            // 
            this._cbSelectSubmode.DropDownStyle = ComboBoxStyle.DropDownList;
            this._cbSelectSubmode.Items.AddRange(new object[] {
            resources.GetString(StringLookup.cc(-553676552)),
            resources.GetString(StringLookup.cc(-553676668)),
            resources.GetString(StringLookup.cc(-553676633)),
            resources.GetString(StringLookup.cc(-553674942))});
            this._cbSelectSubmode.Name = StringLookup.cc(-553674899);
            resources.ApplyResources(this._cbSelectSubmode, StringLookup.cc(-553674899));
            // 
            // _MenuContext
            // 
            this._MenuContext.Name = StringLookup.cc(-553674889);
            resources.ApplyResources(this._MenuContext, StringLookup.cc(-553674889));
            this._MenuContext.ItemClicked += new ToolStripItemClickedEventHandler(this._MenuContext_ItemClicked);
            // 
            // WacAwardControl
            // 
            resources.ApplyResources(this, StringLookup.cc(-553674685));
            this.AutoScaleMode = AutoScaleMode.Inherit;
            this.Controls.Add(this._splitContainerMain);
            this.Name = StringLookup.cc(-553680667);
            this._splitContainerList.Panel1.ResumeLayout(false);
            this._splitContainerList.Panel1.PerformLayout();
            this._splitContainerList.Panel2.ResumeLayout(false);
            ((ISupportInitialize)this._splitContainerList).EndInit();
            this._splitContainerList.ResumeLayout(false);
            this._gbLegend.ResumeLayout(false);
            ((ISupportInitialize)this._DGVListSubmission).EndInit();
            this._splitContainerMain.Panel1.ResumeLayout(false);
            this._splitContainerMain.Panel2.ResumeLayout(false);
            this._splitContainerMain.Panel2.PerformLayout();
            ((ISupportInitialize)this._splitContainerMain).EndInit();
            this._splitContainerMain.ResumeLayout(false);
            this._tabControl.ResumeLayout(false);
            this._tabPageSubmission.ResumeLayout(false);
            this._toolStrip.ResumeLayout(false);
            this._toolStrip.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion
    }
}
