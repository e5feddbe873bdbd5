using System;
using System.Drawing;
using System.Windows.Forms;
using LogOM.BE;
using LogOM.BL;
using LogOM.Common;
using LogOM.Storage;

namespace AwardControl
{
    public partial class ArrlAwardControl
    {
        private System.ComponentModel.IContainer components;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null)) components.Dispose();
            base.Dispose(disposing);
        }

        private System.Windows.Forms.TabControl tabWorldMap;
        private System.Windows.Forms.TabPage tabWorldMap1;
        private System.Windows.Forms.SplitContainer MainSplitContainer;
        private System.Windows.Forms.DataGridView gridLog;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.Label label27;
        private System.Windows.Forms.Label label26;
        private System.Windows.Forms.Label label23;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Label label20;
        private System.Windows.Forms.ComboBox mBxAwards;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.SplitContainer SplitContainer2;
        private System.Windows.Forms.ToolStrip tsDxSearch;
        private System.Windows.Forms.Label lblNotConfirmed;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.Label lblNotWorked;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label lblNIL;
        private System.Windows.Forms.Label lblPhone;
        private System.Windows.Forms.Label lblDigital;
        private System.Windows.Forms.Label lblCW;
        private System.Windows.Forms.Label lblCalls;
        private System.Windows.Forms.Label label17;
        private System.Windows.Forms.Label label18;
        private System.Windows.Forms.Label label16;
        private System.Windows.Forms.Label label15;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.ToolStripDropDownButton tsBtnExport;
        private System.Windows.Forms.ToolStripMenuItem tsBtnSend;
        private ToolStripMenuItem verifyAwardCreditToolStripMenuItem;
        private ToolStripMenuItem markCreditGrantedToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem unsubmitAllToolStripMenuItem;
        private ToolStripMenuItem removeCreditGrantedToolStripMenuItem;
        private System.Windows.Forms.ToolStripButton mChkFilterCountryWithQsos;
        private ContextMenuStrip mCmQsl;
        private ToolStripButton mChkSHQsl;
        private ToolStripMenuItem mChkViewDeleted;
        private ToolStripMenuItem recalculateToolStripMenuItem;
        private ToolStripDropDownButton toolStripDropDownButton3;
        private ToolStripMenuItem toolStripMenuItem14;
        private ToolStripMenuItem toolStripMenuItem15;
        private ToolStripMenuItem toolStripMenuItem16;
        private ToolStripMenuItem toolStripMenuItem17;
        private ToolStripComboBox cbTp;
        private Label mLblSubmitted2;
        private Label mLblSubmitted;

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(ArrlAwardControl));
            var dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            this.MainSplitContainer = new System.Windows.Forms.SplitContainer();
            mLblSubmitted2 = new System.Windows.Forms.Label();
            mLblSubmitted = new System.Windows.Forms.Label();
            this.lblNotConfirmed = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.lblNotWorked = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.lblNIL = new System.Windows.Forms.Label();
            this.lblPhone = new System.Windows.Forms.Label();
            this.lblDigital = new System.Windows.Forms.Label();
            this.lblCW = new System.Windows.Forms.Label();
            this.lblCalls = new System.Windows.Forms.Label();
            this.label17 = new System.Windows.Forms.Label();
            this.label18 = new System.Windows.Forms.Label();
            this.label16 = new System.Windows.Forms.Label();
            this.label15 = new System.Windows.Forms.Label();
            this.label12 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.mBxAwards = new System.Windows.Forms.ComboBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.label27 = new System.Windows.Forms.Label();
            this.label26 = new System.Windows.Forms.Label();
            this.label23 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.label21 = new System.Windows.Forms.Label();
            this.label20 = new System.Windows.Forms.Label();
            this.gridLog = new System.Windows.Forms.DataGridView();
            this.SplitContainer2 = new System.Windows.Forms.SplitContainer();
            this.tabWorldMap = new System.Windows.Forms.TabControl();
            this.tabWorldMap1 = new System.Windows.Forms.TabPage();
            this.tsDxSearch = new System.Windows.Forms.ToolStrip();
            this.tsBtnExport = new System.Windows.Forms.ToolStripDropDownButton();
            this.tsBtnSend = new System.Windows.Forms.ToolStripMenuItem();
            this.verifyAwardCreditToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.markCreditGrantedToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.unsubmitAllToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.removeCreditGrantedToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.mChkViewDeleted = new System.Windows.Forms.ToolStripMenuItem();
            this.recalculateToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.mChkFilterCountryWithQsos = new System.Windows.Forms.ToolStripButton();
            this.mChkSHQsl = new System.Windows.Forms.ToolStripButton();
            this.toolStripDropDownButton3 = new System.Windows.Forms.ToolStripDropDownButton();
            this.toolStripMenuItem14 = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem15 = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem16 = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem17 = new System.Windows.Forms.ToolStripMenuItem();
            this.cbTp = new System.Windows.Forms.ToolStripComboBox();
            this.mCmQsl = new System.Windows.Forms.ContextMenuStrip(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.MainSplitContainer)).BeginInit();
            this.MainSplitContainer.Panel1.SuspendLayout();
            this.MainSplitContainer.Panel2.SuspendLayout();
            this.MainSplitContainer.SuspendLayout();
            this.groupBox2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gridLog)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.SplitContainer2)).BeginInit();
            this.SplitContainer2.Panel1.SuspendLayout();
            this.SplitContainer2.Panel2.SuspendLayout();
            this.SplitContainer2.SuspendLayout();
            this.tabWorldMap.SuspendLayout();
            this.tabWorldMap1.SuspendLayout();
            this.tsDxSearch.SuspendLayout();
            this.SuspendLayout();
            // 
            // MainSplitContainer
            // 
            resources.ApplyResources(this.MainSplitContainer, "MainSplitContainer");
            this.MainSplitContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.MainSplitContainer.Name = "MainSplitContainer";
            // 
            // MainSplitContainer.Panel1
            // 
            this.MainSplitContainer.Panel1.Controls.Add(mLblSubmitted2);
            this.MainSplitContainer.Panel1.Controls.Add(mLblSubmitted);
            this.MainSplitContainer.Panel1.Controls.Add(this.lblNotConfirmed);
            this.MainSplitContainer.Panel1.Controls.Add(this.label10);
            this.MainSplitContainer.Panel1.Controls.Add(this.lblNotWorked);
            this.MainSplitContainer.Panel1.Controls.Add(this.label9);
            this.MainSplitContainer.Panel1.Controls.Add(this.lblNIL);
            this.MainSplitContainer.Panel1.Controls.Add(this.lblPhone);
            this.MainSplitContainer.Panel1.Controls.Add(this.lblDigital);
            this.MainSplitContainer.Panel1.Controls.Add(this.lblCW);
            this.MainSplitContainer.Panel1.Controls.Add(this.lblCalls);
            this.MainSplitContainer.Panel1.Controls.Add(this.label17);
            this.MainSplitContainer.Panel1.Controls.Add(this.label18);
            this.MainSplitContainer.Panel1.Controls.Add(this.label16);
            this.MainSplitContainer.Panel1.Controls.Add(this.label15);
            this.MainSplitContainer.Panel1.Controls.Add(this.label12);
            this.MainSplitContainer.Panel1.Controls.Add(this.label7);
            this.MainSplitContainer.Panel1.Controls.Add(this.mBxAwards);
            this.MainSplitContainer.Panel1.Controls.Add(this.groupBox2);
            // 
            // MainSplitContainer.Panel2
            // 
            this.MainSplitContainer.Panel2.Controls.Add(this.gridLog);
            // 
            // mLblSubmitted2
            // 
            resources.ApplyResources(mLblSubmitted2, "mLblSubmitted2");
            mLblSubmitted2.Name = "mLblSubmitted2";
            // 
            // mLblSubmitted
            // 
            resources.ApplyResources(mLblSubmitted, "mLblSubmitted");
            mLblSubmitted.Name = "mLblSubmitted";
            // 
            // lblNotConfirmed
            // 
            resources.ApplyResources(this.lblNotConfirmed, "lblNotConfirmed");
            this.lblNotConfirmed.Name = "lblNotConfirmed";
            // 
            // label10
            // 
            resources.ApplyResources(this.label10, "label10");
            this.label10.Name = "label10";
            // 
            // lblNotWorked
            // 
            resources.ApplyResources(this.lblNotWorked, "lblNotWorked");
            this.lblNotWorked.Name = "lblNotWorked";
            // 
            // label9
            // 
            resources.ApplyResources(this.label9, "label9");
            this.label9.Name = "label9";
            // 
            // lblNIL
            // 
            resources.ApplyResources(this.lblNIL, "lblNIL");
            this.lblNIL.Name = "lblNIL";
            // 
            // lblPhone
            // 
            resources.ApplyResources(this.lblPhone, "lblPhone");
            this.lblPhone.Name = "lblPhone";
            // 
            // lblDigital
            // 
            resources.ApplyResources(this.lblDigital, "lblDigital");
            this.lblDigital.Name = "lblDigital";
            // 
            // lblCW
            // 
            resources.ApplyResources(this.lblCW, "lblCW");
            this.lblCW.Name = "lblCW";
            // 
            // lblCalls
            // 
            resources.ApplyResources(this.lblCalls, "lblCalls");
            this.lblCalls.Name = "lblCalls";
            // 
            // label17
            // 
            resources.ApplyResources(this.label17, "label17");
            this.label17.Name = "label17";
            // 
            // label18
            // 
            resources.ApplyResources(this.label18, "label18");
            this.label18.Name = "label18";
            // 
            // label16
            // 
            resources.ApplyResources(this.label16, "label16");
            this.label16.Name = "label16";
            // 
            // label15
            // 
            resources.ApplyResources(this.label15, "label15");
            this.label15.Name = "label15";
            // 
            // label12
            // 
            resources.ApplyResources(this.label12, "label12");
            this.label12.Name = "label12";
            // 
            // label7
            // 
            resources.ApplyResources(this.label7, "label7");
            this.label7.Name = "label7";
            // 
            // mBxAwards
            // 
            this.mBxAwards.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.mBxAwards.FormattingEnabled = true;
            resources.ApplyResources(this.mBxAwards, "mBxAwards");
            this.mBxAwards.Name = "mBxAwards";
            // 
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Controls.Add(this.label27);
            this.groupBox2.Controls.Add(this.label26);
            this.groupBox2.Controls.Add(this.label23);
            this.groupBox2.Controls.Add(this.label22);
            this.groupBox2.Controls.Add(this.label21);
            this.groupBox2.Controls.Add(this.label20);
            this.groupBox2.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // label27
            // 
            this.label27.BackColor = System.Drawing.Color.Gray;
            this.label27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.label27, "label27");
            this.label27.ForeColor = System.Drawing.Color.White;
            this.label27.Name = "label27";
            // 
            // label26
            // 
            this.label26.BackColor = System.Drawing.Color.Violet;
            this.label26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.label26, "label26");
            this.label26.ForeColor = System.Drawing.Color.Black;
            this.label26.Name = "label26";
            // 
            // label23
            // 
            this.label23.BackColor = System.Drawing.Color.Gold;
            this.label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.label23, "label23");
            this.label23.Name = "label23";
            // 
            // label22
            // 
            this.label22.BackColor = System.Drawing.Color.DarkOrange;
            this.label22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.label22, "label22");
            this.label22.Name = "label22";
            // 
            // label21
            // 
            this.label21.BackColor = System.Drawing.Color.Cyan;
            this.label21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.label21, "label21");
            this.label21.ForeColor = System.Drawing.Color.Black;
            this.label21.Name = "label21";
            // 
            // label20
            // 
            this.label20.BackColor = System.Drawing.Color.Lime;
            this.label20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.label20, "label20");
            this.label20.Name = "label20";
            // 
            // gridLog
            // 
            this.gridLog.AllowUserToAddRows = false;
            this.gridLog.AllowUserToDeleteRows = false;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.gridLog.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.gridLog.BackgroundColor = System.Drawing.SystemColors.Window;
            this.gridLog.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            resources.ApplyResources(this.gridLog, "gridLog");
            this.gridLog.MultiSelect = false;
            this.gridLog.Name = "gridLog";
            this.gridLog.ReadOnly = true;
            this.gridLog.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None;
            this.gridLog.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect;
            this.gridLog.CellDoubleClick += (s, e) =>
            {
                try
                {
                    if (gridLog.Rows[e.RowIndex].Cells["gColQsoObject"].Tag != null && gridLog.Rows[e.RowIndex].Cells["gColQsoObject"].Tag.GetType() == typeof(QSO) && mContextMenuClick != null)
                    {
                        mContextMenuClick.Invoke("SubmitNewRequestLetter", ((QSO)gridLog.Rows[e.RowIndex].Cells["gColQsoObject"].Tag).QsoId.ToString());
                    }
                }
                catch (Exception exception)
                {
                    LogWriter.Write(exception);
                }
            };
            this.gridLog.CellMouseClick += (s, e) =>
            {
                try
                {
                    var modeFiltered = string.Empty;
                    if (gridLog.Rows[e.RowIndex].Cells[e.ColumnIndex].Value == null || string.IsNullOrEmpty(gridLog.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString())) return;
                    var currentCell = ((DataGridView)s).Rows[e.RowIndex].Cells[e.ColumnIndex];

                    if (((DataGridView)s).Columns[e.ColumnIndex].Name == "gColDxcc")
                    {
                        var tempAwardParameter = mTheAward.AwardSearchParameters.Clone();
                        var tempQueryParameter = new QueryParameter();
                        tempQueryParameter.ParamName = "dxcc3";
                        tempQueryParameter.ParamOperator = "=";
                        tempQueryParameter.ParamValue = currentCell.Value.ToString();
                        tempQueryParameter.TableColumn = "qso";
                        tempAwardParameter.Add(tempQueryParameter);

                        using (var frmQsLs = new FormShowQsl(tempAwardParameter))
                        {
                            frmQsLs.ContextMenuClickEvent += ContextMenuCountryOnclick;
                            frmQsLs.ExportToAdifEvent += ExportAdifFromChart;
                            frmQsLs.ExportToCSVEvent += ExportCsvFromChart;
                            frmQsLs.ShowDialog();
                        }
                        return;
                    }

                    Statistic tempStatistics;
                    if (gridLog.Rows[e.RowIndex].Tag != null && gridLog.Rows[e.RowIndex].Tag.GetType() == typeof(Statistic)) tempStatistics = (Statistic)gridLog.Rows[e.RowIndex].Tag;
                    else return;

                    Band tempBand;
                    if (gridLog.Rows[e.RowIndex].Cells[e.ColumnIndex].Tag != null && gridLog.Rows[e.RowIndex].Cells[e.ColumnIndex].Tag.GetType() == typeof(Band)) tempBand = (Band)gridLog.Rows[e.RowIndex].Cells[e.ColumnIndex].Tag;
                    else return;

                    switch (gridLog.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString())
                    {
                        case "LoTW confirmed":
                            {
                                var tempAwardParameter = mTheAward.AwardSearchParameters.Clone();
                                tempAwardParameter.Add(new QueryParameter("dxcc", "qso", "=", tempStatistics.TheCountry.Dxcc));
                                switch (mTheAward.AwardCode)
                                {
                                    case "PHONE":
                                        tempAwardParameter.AddPhoneSearch();
                                        modeFiltered = "Phone";
                                        break;
                                    case "CW":
                                        tempAwardParameter.AddCWSearch();
                                        modeFiltered = "CW";
                                        break;
                                    case "DIGITAL":
                                        tempAwardParameter.AddDigitalSearch(Storage.TheModeList);
                                        modeFiltered = "Digital";
                                        break;
                                }

                                var formAcceptedSubmissions = new SubmissionForm(tempAwardParameter, tempStatistics, modeFiltered, string.Empty);
                                formAcceptedSubmissions.ContextMenuClickEvent += ContextMenuClickLocal;
                                formAcceptedSubmissions.ShowDialog();
                                DatabaseManagement.CurrentDatabase.RecalculateStatistics();
                                mStatistics = Storage.TheStatistics;
                                CHDX();

                                break;
                            }
                        default:
                            {
                                var tempAwardParameter = mTheAward.AwardSearchParameters.Clone();
                                tempAwardParameter.Add(new QueryParameter("dxcc", "qso", "=", tempStatistics.TheCountry.Dxcc));
                                tempAwardParameter.Add(new QueryParameter("band", "log", "=", tempBand.BandName));

                                switch (mTheAward.AwardCode)
                                {
                                    case "PHONE":
                                        tempAwardParameter.AddPhoneSearch();
                                        modeFiltered = "Phone";
                                        break;
                                    case "CW":
                                        tempAwardParameter.AddCWSearch();
                                        modeFiltered = "CW";
                                        break;
                                    case "DIGITAL":
                                        tempAwardParameter.AddDigitalSearch(Storage.TheModeList);
                                        modeFiltered = "Digital";
                                        break;
                                }

                                using (var fmQsLs = new FormShowQsl(tempAwardParameter))
                                {
                                    fmQsLs.ContextMenuClickEvent += ContextMenuCountryOnclick;
                                    fmQsLs.ExportToAdifEvent += ExportAdifFromChart;
                                    fmQsLs.ExportToCSVEvent += ExportCsvFromChart;
                                    fmQsLs.ShowDialog();
                                }

                                break;
                            }
                    }
                }
                catch (Exception exception)
                {
                    LogWriter.Write(exception);
                }
            };
            this.gridLog.CellMouseDown += CMenuStripOnclick;
            // 
            // SplitContainer2
            // 
            resources.ApplyResources(this.SplitContainer2, "SplitContainer2");
            this.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
            this.SplitContainer2.Name = "SplitContainer2";
            // 
            // SplitContainer2.Panel1
            // 
            this.SplitContainer2.Panel1.Controls.Add(this.tabWorldMap);
            // 
            // SplitContainer2.Panel2
            // 
            this.SplitContainer2.Panel2.Controls.Add(this.tsDxSearch);
            // 
            // tabWorldMap
            // 
            this.tabWorldMap.Controls.Add(this.tabWorldMap1);
            resources.ApplyResources(this.tabWorldMap, "tabWorldMap");
            this.tabWorldMap.Name = "tabWorldMap";
            this.tabWorldMap.SelectedIndex = 0;
            // 
            // tabWorldMap1
            // 
            this.tabWorldMap1.Controls.Add(this.MainSplitContainer);
            resources.ApplyResources(this.tabWorldMap1, "tabWorldMap1");
            this.tabWorldMap1.Name = "tabWorldMap1";
            this.tabWorldMap1.UseVisualStyleBackColor = true;
            // 
            // tsDxSearch
            // 
            this.tsDxSearch.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsBtnExport,
            this.mChkFilterCountryWithQsos,
            this.mChkSHQsl,
            this.toolStripDropDownButton3,
            this.cbTp});
            resources.ApplyResources(this.tsDxSearch, "tsDxSearch");
            this.tsDxSearch.Name = "tsDxSearch";
            // 
            // tsBtnExport
            // 
            this.tsBtnExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.tsBtnExport.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsBtnSend,
            this.unsubmitAllToolStripMenuItem,
            this.mChkViewDeleted,
            this.recalculateToolStripMenuItem});
            resources.ApplyResources(this.tsBtnExport, "tsBtnExport");
            this.tsBtnExport.Name = "tsBtnExport";
            // 
            // tsBtnSend
            // 
            this.tsBtnSend.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.verifyAwardCreditToolStripMenuItem,
            this.markCreditGrantedToolStripMenuItem});
            this.tsBtnSend.Name = "tsBtnSend";
            resources.ApplyResources(this.tsBtnSend, "tsBtnSend");
            // 
            // verifyAwardCreditToolStripMenuItem
            // 
            this.verifyAwardCreditToolStripMenuItem.Name = "verifyAwardCreditToolStripMenuItem";
            resources.ApplyResources(this.verifyAwardCreditToolStripMenuItem, "verifyAwardCreditToolStripMenuItem");
            this.verifyAwardCreditToolStripMenuItem.Click += (s, e) =>
            {
                try
                {
                    gridLog.SuspendLayout();
                    if (DatabaseManagement.CurrentDatabase == null) return;
                    mTempLog = new Log();

                    try
                    {
                        var tempAwardParameter = mTheAward.AwardSearchParameters.Clone();
                        if (mChkSHQsl.Checked) tempAwardParameter.Add(new QueryParameter("3rdpartysubmission"));
                        else tempAwardParameter.Add(new QueryParameter("notarrlsubmitted"));
                        if (cbTp.Text == "CW" && cbTp.Enabled) tempAwardParameter.AddCWSearch();
                        if (cbTp.Text == "Phone" && cbTp.Enabled) tempAwardParameter.AddPhoneSearch();
                        if (cbTp.Text == "Digital" && cbTp.Enabled) tempAwardParameter.AddDigitalSearch(Storage.TheModeList);
                        mTempLog = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameter);
                    }
                    catch (Exception exception)
                    {
                        LogWriter.Write("Dorlavia @ ArrlAwardChart.tsBtnSend_Click(), #1", exception);
                    }

                    foreach (DataGridViewRow r in gridLog.Rows)
                    {
                        if (r.Cells["gColQsoObject"].Tag == null || r.Cells["gColQsoObject"].Tag.GetType() != typeof(QSO))
                        {
                            var tempStatistic = (Statistic)r.Tag;
                            var tempFound = false;

                            //Try to loacte an AwardGranted QSO
                            foreach (var t in mTempLog)
                            {
                                if (t.Dxcc != tempStatistic.TheCountry.Dxcc) continue;
                                if (t.LotwQslRcvd != "R" && t.LotwQslRcvd != "Q") continue;
                                if (t.GetCreditGranted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count <= 0) continue;
                                r.Cells["gColQso"].Value = t.Call;
                                r.Cells["gColQsoObject"].Value = t.ShortLogInformations();
                                r.Cells["gColQsoObject"].Tag = t;
                                if (t.LotwQslRcvd == "R" || t.LotwQslRcvd == "Q") r.Cells["gColReq"].Value = true;
                                r.Cells["gColHighSubmitted"].Value = "ARRL submitted.";
                                r.Cells["gColHighSubmitted"].Style.BackColor = Color.Gold;
                                tempFound = true;
                                break;
                            }

                            //Try to locate an submitted QSO
                            if (!tempFound)
                            {
                                foreach (var t in mTempLog)
                                {
                                    if (t.Dxcc != tempStatistic.TheCountry.Dxcc) continue;
                                    if (t.LotwQslRcvd != "R" && t.LotwQslRcvd != "Q") continue;
                                    if (t.GetCreditSubmitted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count <= 0) continue;
                                    r.Cells["gColQso"].Value = t.Call;
                                    r.Cells["gColQsoObject"].Value = t.ShortLogInformations();
                                    r.Cells["gColQsoObject"].Tag = t;
                                    if (t.LotwQslRcvd == "R" || t.LotwQslRcvd == "Q") r.Cells["gColReq"].Value = true;
                                    r.Cells["gColHighSubmitted"].Value = "ARRL submitted.";
                                    r.Cells["gColHighSubmitted"].Style.BackColor = Color.Gold;
                                    tempFound = true;
                                    break;
                                }
                            }

                            //Try to locate any submitted QSO
                            if (!tempFound)
                            {
                                foreach (var t in mTempLog)
                                {
                                    if (t.Dxcc != tempStatistic.TheCountry.Dxcc) continue;
                                    if (t.GetCreditSubmitted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count <= 0) continue;
                                    r.Cells["gColQso"].Value = t.Call;
                                    r.Cells["gColQsoObject"].Value = t.ShortLogInformations();
                                    r.Cells["gColQsoObject"].Tag = t;
                                    if (t.LotwQslRcvd == "R" || t.LotwQslRcvd == "Q") r.Cells["gColReq"].Value = true;
                                    r.Cells["gColHighSubmitted"].Value = "ARRL submitted.";
                                    r.Cells["gColHighSubmitted"].Style.BackColor = Color.Gold;
                                    tempFound = true;
                                    break;
                                }
                            }

                            //Try to locate a RCVD QSO
                            if (!tempFound)
                            {
                                foreach (var t in mTempLog)
                                {
                                    if (t.Dxcc != tempStatistic.TheCountry.Dxcc) continue;
                                    if (t.LotwQslRcvd != "R" && t.LotwQslRcvd != "Q") continue;
                                    r.Cells["gColQso"].Value = t.Call;
                                    r.Cells["gColQsoObject"].Value = t.ShortLogInformations();
                                    r.Cells["gColQsoObject"].Tag = t;
                                    if (t.LotwQslRcvd == "R" || t.LotwQslRcvd == "Q") r.Cells["gColReq"].Value = true;
                                    r.Cells["gColHighSubmitted"].Value = "ARRL submitted.";
                                    r.Cells["gColHighSubmitted"].Style.BackColor = Color.Gold;
                                    tempFound = true;
                                    break;
                                }
                            }

                            //Try manually RCVD QSO
                            if (!tempFound)
                            {
                                foreach (var t in mTempLog)
                                {
                                    if (t.Dxcc != tempStatistic.TheCountry.Dxcc) continue;
                                    if (t.QslRcvd != "R") continue;
                                    r.Cells["gColQso"].Value = t.Call;
                                    r.Cells["gColQsoObject"].Value = t.ShortLogInformations();
                                    r.Cells["gColQsoObject"].Tag = t;
                                    r.Cells["gColReq"].Value = false;
                                    r.Cells["gColHighSubmitted"].Value = "ARRL submitted.";
                                    r.Cells["gColHighSubmitted"].Style.BackColor = Color.Gold;
                                    tempFound = true;
                                    break;
                                }
                            }

                            //Try to Confirmed QSO
                            if (!tempFound)
                            {
                                foreach (var t in mTempLog)
                                {
                                    if (t.Dxcc != tempStatistic.TheCountry.Dxcc) continue;
                                    if (t.QslRcvd != "Q") continue;
                                    r.Cells["gColQso"].Value = t.Call;
                                    r.Cells["gColQsoObject"].Value = t.ShortLogInformations();
                                    r.Cells["gColQsoObject"].Tag = t;
                                    r.Cells["gColReq"].Value = false;
                                    r.Cells["gColHighSubmitted"].Value = "ARRL submitted.";
                                    r.Cells["gColHighSubmitted"].Style.BackColor = Color.Gold;
                                    break;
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
                    gridLog.AutoResizeColumns();
                    gridLog.ResumeLayout();
                }
            };
            // 
            // markCreditGrantedToolStripMenuItem
            // 
            this.markCreditGrantedToolStripMenuItem.Name = "markCreditGrantedToolStripMenuItem";
            resources.ApplyResources(this.markCreditGrantedToolStripMenuItem, "markCreditGrantedToolStripMenuItem");
            this.markCreditGrantedToolStripMenuItem.Click += (s, e) =>
            {
                try
                {
                    foreach (DataGridViewRow r in gridLog.Rows)
                    {
                        if (r.Cells["gColQsoObject"].Tag == null || r.Cells["gColQsoObject"].Tag.GetType() != typeof(QSO)) continue;
                        var tempQso = (QSO)r.Cells["gColQsoObject"].Tag;
                        SubmittedQso(tempQso);
                    }
                }
                catch (Exception exception)
                {
                    LogWriter.Write(exception);
                }

                CHDX();
            };
            // 
            // unsubmitAllToolStripMenuItem
            // 
            this.unsubmitAllToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.removeCreditGrantedToolStripMenuItem});
            this.unsubmitAllToolStripMenuItem.Name = "unsubmitAllToolStripMenuItem";
            resources.ApplyResources(this.unsubmitAllToolStripMenuItem, "unsubmitAllToolStripMenuItem");
            // 
            // removeCreditGrantedToolStripMenuItem
            // 
            this.removeCreditGrantedToolStripMenuItem.Name = "removeCreditGrantedToolStripMenuItem";
            resources.ApplyResources(this.removeCreditGrantedToolStripMenuItem, "removeCreditGrantedToolStripMenuItem");
            this.removeCreditGrantedToolStripMenuItem.Click += (s, e) =>
            {
                if (MessageBox.Show("This will remove all submitted and awarded status for " + mTheAward.AwardName + ". Continue?", "Award Chart", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) != DialogResult.Yes) return;

                try
                {
                    var tempLog = new Log();
                    foreach (DataGridViewRow r in gridLog.Rows)
                    {
                        if (r.Cells["gColQsoObject"].Tag == null) continue;
                        if (r.Cells["gColQsoObject"].Tag.GetType() != typeof(QSO)) continue;
                        tempLog.Add((QSO)r.Cells["gColQsoObject"].Tag);
                    }

                    foreach (var tempQso in tempLog)
                    {
                        UnSubmittedQso(tempQso);
                    }

                    DatabaseManagement.CurrentDatabase.SaveLog(tempLog);
                }
                catch (Exception exception)
                {
                    LogWriter.Write(exception);
                }
                finally
                {
                    CHDX();
                }
            };
            // 
            // mChkViewDeleted
            // 
            this.mChkViewDeleted.CheckOnClick = true;
            this.mChkViewDeleted.Name = "ManageListToolStripMenuItem";
            resources.ApplyResources(this.mChkViewDeleted, "ManageListToolStripMenuItem");
            this.mChkViewDeleted.Click += (s, e) =>
            {
                CHDX();
            };
            // 
            // recalculateToolStripMenuItem
            // 
            this.recalculateToolStripMenuItem.Name = "recalculateToolStripMenuItem";
            resources.ApplyResources(this.recalculateToolStripMenuItem, "recalculateToolStripMenuItem");
            this.recalculateToolStripMenuItem.Click += (s, e) =>
            {
                DatabaseManagement.CurrentDatabase.RecalculateStatistics();
                mStatistics = Storage.TheStatistics;
                CHDX();
            };
            // 
            // mChkFilterCountryWithQsos
            // 
            this.mChkFilterCountryWithQsos.CheckOnClick = true;
            this.mChkFilterCountryWithQsos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            resources.ApplyResources(this.mChkFilterCountryWithQsos, "MBtnCountry");
            this.mChkFilterCountryWithQsos.Name = "MBtnCountry";
            this.mChkFilterCountryWithQsos.Click += ContextMenuOnclick;
            // 
            // mChkSHQsl
            // 
            this.mChkSHQsl.CheckOnClick = true;
            this.mChkSHQsl.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            resources.ApplyResources(this.mChkSHQsl, "mChkSHQsl");
            this.mChkSHQsl.Name = "mChkSHQsl";
            this.mChkSHQsl.Click += (s, e) =>
            {
                CHDX();
            };
            // 
            // toolStripDropDownButton3
            // 
            this.toolStripDropDownButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.toolStripDropDownButton3.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMenuItem14,
            this.toolStripMenuItem15,
            this.toolStripMenuItem16,
            this.toolStripMenuItem17});
            resources.ApplyResources(this.toolStripDropDownButton3, "toolStripDropDownButton3");
            this.toolStripDropDownButton3.Name = "toolStripDropDownButton3";
            // 
            // toolStripMenuItem14
            // 
            this.toolStripMenuItem14.Name = "toolStripMenuItem14";
            resources.ApplyResources(this.toolStripMenuItem14, "toolStripMenuItem14");
            this.toolStripMenuItem14.Click += (s, e) =>
            {
                try
                {
                    var tempLog = new Log();
                    foreach (DataGridViewRow r in gridLog.Rows)
                    {
                        if (r.Cells["gColHighSubmitted"].Value != null && r.Cells["gColHighSubmitted"].Value.ToString() == "Credit Granted") tempLog.Add((QSO)r.Cells["gColQsoObject"].Tag);
                    }

                    using (var frmQsLs = new FormShowQsl(tempLog))
                    {
                        frmQsLs.ContextMenuClickEvent += ContextMenuCountryOnclick;
                        frmQsLs.ExportToAdifEvent += ExportAdifFromChart;
                        frmQsLs.ExportToCSVEvent += ExportCsvFromChart;
                        frmQsLs.ShowDialog();
                    }
                }
                catch (Exception exception)
                {
                    LogWriter.Write(exception);
                }
            };
            // 
            // toolStripMenuItem15
            // 
            this.toolStripMenuItem15.Name = "toolStripMenuItem15";
            resources.ApplyResources(this.toolStripMenuItem15, "toolStripMenuItem15");
            this.toolStripMenuItem15.Click += (s, e) =>
            {
                try
                {
                    var tempLog = new Log();
                    foreach (DataGridViewRow r in gridLog.Rows)
                    {
                        if (r.Cells["gColHighSubmitted"].Value != null && r.Cells["gColHighSubmitted"].Value.ToString() == "ARRL has card.") tempLog.Add((QSO)r.Cells["gColQsoObject"].Tag);
                    }

                    using (var frmQsLs = new FormShowQsl(tempLog))
                    {
                        frmQsLs.ContextMenuClickEvent += ContextMenuCountryOnclick;
                        frmQsLs.ExportToAdifEvent += ExportAdifFromChart;
                        frmQsLs.ExportToCSVEvent += ExportCsvFromChart;
                        frmQsLs.ShowDialog();
                    }
                }
                catch (Exception exception)
                {
                    LogWriter.Write(exception);
                }
            };
            // 
            // toolStripMenuItem16
            // 
            this.toolStripMenuItem16.Name = "toolStripMenuItem16";
            resources.ApplyResources(this.toolStripMenuItem16, "toolStripMenuItem16");
            this.toolStripMenuItem16.Click += ShowArrlSubmittedOnClick;
            // 
            // toolStripMenuItem17
            // 
            this.toolStripMenuItem17.Name = "toolStripMenuItem17";
            resources.ApplyResources(this.toolStripMenuItem17, "toolStripMenuItem17");
            this.toolStripMenuItem17.Click += (s, e) =>
            {
                try
                {
                    var tempLog = new Log();
                    foreach (DataGridViewRow r in gridLog.Rows)
                    {
                        if (r.Cells["gColQsoObject"].Tag != null && r.Cells["gColQsoObject"].Tag.GetType() == typeof(QSO)) tempLog.Add((QSO)r.Cells["gColQsoObject"].Tag);
                    }

                    using (var frmQsLs = new FormShowQsl(tempLog))
                    {
                        frmQsLs.ContextMenuClickEvent += ContextMenuCountryOnclick;
                        frmQsLs.ExportToAdifEvent += ExportAdifFromChart;
                        frmQsLs.ExportToCSVEvent += ExportCsvFromChart;
                        frmQsLs.ShowDialog();
                    }
                }
                catch (Exception exception)
                {
                    LogWriter.Write(exception);
                }
            };
            // 
            // cbTp
            // 
            this.cbTp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbTp.Items.AddRange(new object[] {
            resources.GetString("cbTp.Items"),
            resources.GetString("cbTp.Items1"),
            resources.GetString("cbTp.Items2"),
            resources.GetString("cbTp.Items3")});
            this.cbTp.Name = "cbTp";
            resources.ApplyResources(this.cbTp, "cbTp");
            // 
            // mCmQsl
            // 
            this.mCmQsl.Name = "mCmQsl";
            resources.ApplyResources(this.mCmQsl, "mCmQsl");
            this.mCmQsl.ItemClicked += (s, e) =>
            {
                try
                {
                    if (e.ClickedItem.Tag != null && e.ClickedItem.Name == "LocateQSL")
                    {
                        SearchQslOnClick((Statistic)e.ClickedItem.Tag);
                    }

                    if (e.ClickedItem.Name == "UnSubmitQsoForCredit" && e.ClickedItem.Tag != null && e.ClickedItem.Tag.GetType() == typeof(QSO))
                    {
                        var tempQso = (QSO)e.ClickedItem.Tag;
                        UnSubmittedQso(tempQso);
                        CHDX();
                    }

                    if (e.ClickedItem.Name == "SubmitQsoForCredit" && e.ClickedItem.Tag != null && e.ClickedItem.Tag.GetType() == typeof(QSO))
                    {
                        var tempQso = (QSO)e.ClickedItem.Tag;
                        SubmittedQso(tempQso);
                        CHDX();
                    }

                    if (e.ClickedItem.Name == "GrantQsoForCredit" && e.ClickedItem.Tag != null && e.ClickedItem.Tag.GetType() == typeof(QSO))
                    {
                        var tempQso = (QSO)e.ClickedItem.Tag;
                        foreach (var r in tempQso.GetCreditSubmitted(AwardSponsorEnum.ARRL, Storage.AwardsList))
                        {
                            tempQso.SetCreditGranted(r);
                            tempQso.Dirty = true;
                            tempQso.Action = QsoAction.Update;
                        }

                        DatabaseManagement.CurrentDatabase.SaveQso(tempQso);
                        CHDX();
                    }

                    if (e.ClickedItem.Tag != null && e.ClickedItem.Name == "OpenInQsLs")
                    {
                        if (mContextMenuClick != null && !string.IsNullOrEmpty(e.ClickedItem.Tag.ToString()))
                        {
                            mContextMenuClick.Invoke("SubmitNewRequestLetter", e.ClickedItem.Tag.ToString());
                        }
                    }
                }
                catch (Exception exception)
                {
                    LogWriter.Write(exception);
                }
            };
            // 
            // ArrlAwardControl
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.SplitContainer2);
            this.Name = "ArrlAwardControl";
            this.MainSplitContainer.Panel1.ResumeLayout(false);
            this.MainSplitContainer.Panel1.PerformLayout();
            this.MainSplitContainer.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.MainSplitContainer)).EndInit();
            this.MainSplitContainer.ResumeLayout(false);
            this.groupBox2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.gridLog)).EndInit();
            this.SplitContainer2.Panel1.ResumeLayout(false);
            this.SplitContainer2.Panel2.ResumeLayout(false);
            this.SplitContainer2.Panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.SplitContainer2)).EndInit();
            this.SplitContainer2.ResumeLayout(false);
            this.tabWorldMap.ResumeLayout(false);
            this.tabWorldMap1.ResumeLayout(false);
            this.tsDxSearch.ResumeLayout(false);
            this.tsDxSearch.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
