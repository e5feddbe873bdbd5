namespace AwardControl
{
    partial class WazAwardControl
    {
        private System.ComponentModel.IContainer components;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(WazAwardControl));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            this.splitContainerStatistics = new System.Windows.Forms.SplitContainer();
            this.labelNoconfirmed = new System.Windows.Forms.Label();
            this.labelScore = new System.Windows.Forms.Label();
            this.lblWIU = new System.Windows.Forms.Label();
            this.labelCaption1 = new System.Windows.Forms.Label();
            this.labelLackingVerification = new System.Windows.Forms.Label();
            this.labelCaption2 = new System.Windows.Forms.Label();
            this.labelUnconfirmed = new System.Windows.Forms.Label();
            this.labelNV = new System.Windows.Forms.Label();
            this.labelInternVerified = new System.Windows.Forms.Label();
            this.labelAwardVerified = new System.Windows.Forms.Label();
            this.labelBoth = new System.Windows.Forms.Label();
            this.labelCaption3 = new System.Windows.Forms.Label();
            this.labelCaption4 = new System.Windows.Forms.Label();
            this.labelCaption5 = new System.Windows.Forms.Label();
            this.labelCaption6 = new System.Windows.Forms.Label();
            this.labelCaption7 = new System.Windows.Forms.Label();
            this.labelAward = new System.Windows.Forms.Label();
            this.comboBoxWazAwardStatistics = new System.Windows.Forms.ComboBox();
            this.groupBoxLegend = new System.Windows.Forms.GroupBox();
            this.labelLegendGray = new System.Windows.Forms.Label();
            this.labelLegendViolet = new System.Windows.Forms.Label();
            this.labelLegendGold = new System.Windows.Forms.Label();
            this.labelLegendOrange = new System.Windows.Forms.Label();
            this.labelLegendCyan = new System.Windows.Forms.Label();
            this.labelLegendLime = new System.Windows.Forms.Label();
            this.dataGridViewItems = new System.Windows.Forms.DataGridView();
            this.splitContainerMain = new System.Windows.Forms.SplitContainer();
            this.tabControlMain = new System.Windows.Forms.TabControl();
            this.tabPageStatistics = new System.Windows.Forms.TabPage();
            this.toolStripAward = new System.Windows.Forms.ToolStrip();
            this.toolStripDropDownButtonActions = new System.Windows.Forms.ToolStripDropDownButton();
            this.toolStripMenuItemSubmission = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemFindQso = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemSubmitAllShown = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemGrant = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemGrantAll = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemOption = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemRefresh = new System.Windows.Forms.ToolStripMenuItem();
            this.checkboxDisplayWorkedQso = new System.Windows.Forms.ToolStripButton();
            this.checkboxShowY = new System.Windows.Forms.ToolStripButton();
            this.toolStripDropDownButtonShow = new System.Windows.Forms.ToolStripDropDownButton();
            this.toolStripMenuItemShowByVerification = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemShowByVerificationAlt = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemShowBySubmission = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemShowAllQso = new System.Windows.Forms.ToolStripMenuItem();
            this.comboBoxBands = new System.Windows.Forms.ToolStripComboBox();
            this.contextMenuStripAward = new System.Windows.Forms.ContextMenuStrip(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerStatistics)).BeginInit();
            this.splitContainerStatistics.Panel1.SuspendLayout();
            this.splitContainerStatistics.Panel2.SuspendLayout();
            this.splitContainerStatistics.SuspendLayout();
            this.groupBoxLegend.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewItems)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerMain)).BeginInit();
            this.splitContainerMain.Panel1.SuspendLayout();
            this.splitContainerMain.Panel2.SuspendLayout();
            this.splitContainerMain.SuspendLayout();
            this.tabControlMain.SuspendLayout();
            this.tabPageStatistics.SuspendLayout();
            this.toolStripAward.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainerStatistics
            // 
            resources.ApplyResources(this.splitContainerStatistics, "splitContainerStatistics");
            this.splitContainerStatistics.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainerStatistics.Name = "splitContainerStatistics";
            this.splitContainerStatistics.Panel1.Controls.Add(this.labelNoconfirmed);
            this.splitContainerStatistics.Panel1.Controls.Add(this.labelScore);
            this.splitContainerStatistics.Panel1.Controls.Add(this.lblWIU);
            this.splitContainerStatistics.Panel1.Controls.Add(this.labelCaption1);
            this.splitContainerStatistics.Panel1.Controls.Add(this.labelLackingVerification);
            this.splitContainerStatistics.Panel1.Controls.Add(this.labelCaption2);
            this.splitContainerStatistics.Panel1.Controls.Add(this.labelUnconfirmed);
            this.splitContainerStatistics.Panel1.Controls.Add(this.labelNV);
            this.splitContainerStatistics.Panel1.Controls.Add(this.labelInternVerified);
            this.splitContainerStatistics.Panel1.Controls.Add(this.labelAwardVerified);
            this.splitContainerStatistics.Panel1.Controls.Add(this.labelBoth);
            this.splitContainerStatistics.Panel1.Controls.Add(this.labelCaption3);
            this.splitContainerStatistics.Panel1.Controls.Add(this.labelCaption4);
            this.splitContainerStatistics.Panel1.Controls.Add(this.labelCaption5);
            this.splitContainerStatistics.Panel1.Controls.Add(this.labelCaption6);
            this.splitContainerStatistics.Panel1.Controls.Add(this.labelCaption7);
            this.splitContainerStatistics.Panel1.Controls.Add(this.labelAward);
            this.splitContainerStatistics.Panel1.Controls.Add(this.comboBoxWazAwardStatistics);
            this.splitContainerStatistics.Panel1.Controls.Add(this.groupBoxLegend);
            this.splitContainerStatistics.Panel2.Controls.Add(this.dataGridViewItems);
            // 
            // labelNoconfirmed
            // 
            resources.ApplyResources(this.labelNoconfirmed, "labelNoconfirmed");
            this.labelNoconfirmed.Name = "labelNoconfirmed";
            // 
            // labelScore
            // 
            resources.ApplyResources(this.labelScore, "labelScore");
            this.labelScore.Name = "labelScore";
            // 
            // lblWIU
            // 
            resources.ApplyResources(this.lblWIU, "lblWIU");
            this.lblWIU.Name = "lblWIU";
            // 
            // labelCaption1
            // 
            resources.ApplyResources(this.labelCaption1, "labelCaption1");
            this.labelCaption1.Name = "labelCaption1";
            // 
            // labelLackingVerification
            // 
            resources.ApplyResources(this.labelLackingVerification, "labelLackingVerification");
            this.labelLackingVerification.Name = "labelLackingVerification";
            // 
            // labelCaption2
            // 
            resources.ApplyResources(this.labelCaption2, "labelCaption2");
            this.labelCaption2.Name = "labelCaption2";
            // 
            // labelUnconfirmed
            // 
            resources.ApplyResources(this.labelUnconfirmed, "labelUnconfirmed");
            this.labelUnconfirmed.Name = "labelUnconfirmed";
            // 
            // labelNV
            // 
            resources.ApplyResources(this.labelNV, "labelNV");
            this.labelNV.Name = "labelNV";
            // 
            // labelInternVerified
            // 
            resources.ApplyResources(this.labelInternVerified, "labelInternVerified");
            this.labelInternVerified.Name = "labelInternVerified";
            // 
            // labelAwardVerified
            // 
            resources.ApplyResources(this.labelAwardVerified, "labelAwardVerified");
            this.labelAwardVerified.Name = "labelAwardVerified";
            // 
            // labelBoth
            // 
            resources.ApplyResources(this.labelBoth, "labelBoth");
            this.labelBoth.Name = "labelBoth";
            // 
            // labelCaption3
            // 
            resources.ApplyResources(this.labelCaption3, "labelCaption3");
            this.labelCaption3.Name = "labelCaption3";
            // 
            // labelCaption4
            // 
            resources.ApplyResources(this.labelCaption4, "labelCaption4");
            this.labelCaption4.Name = "labelCaption4";
            // 
            // labelCaption5
            // 
            resources.ApplyResources(this.labelCaption5, "labelCaption5");
            this.labelCaption5.Name = "labelCaption5";
            // 
            // labelCaption6
            // 
            resources.ApplyResources(this.labelCaption6, "labelCaption6");
            this.labelCaption6.Name = "labelCaption6";
            // 
            // labelCaption7
            // 
            resources.ApplyResources(this.labelCaption7, "labelCaption7");
            this.labelCaption7.Name = "labelCaption7";
            // 
            // labelAward
            // 
            resources.ApplyResources(this.labelAward, "labelAward");
            this.labelAward.Name = "labelAward";
            // 
            // comboBoxWazAwardStatistics
            // 
            this.comboBoxWazAwardStatistics.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxWazAwardStatistics.FormattingEnabled = true;
            resources.ApplyResources(this.comboBoxWazAwardStatistics, "comboBoxWazAwardStatistics");
            this.comboBoxWazAwardStatistics.Name = "comboBoxWazAwardStatistics";
            // 
            // groupBoxLegend
            // 
            resources.ApplyResources(this.groupBoxLegend, "groupBoxLegend");
            this.groupBoxLegend.Controls.Add(this.labelLegendGray);
            this.groupBoxLegend.Controls.Add(this.labelLegendViolet);
            this.groupBoxLegend.Controls.Add(this.labelLegendGold);
            this.groupBoxLegend.Controls.Add(this.labelLegendOrange);
            this.groupBoxLegend.Controls.Add(this.labelLegendCyan);
            this.groupBoxLegend.Controls.Add(this.labelLegendLime);
            this.groupBoxLegend.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.groupBoxLegend.Name = "groupBoxLegend";
            this.groupBoxLegend.TabStop = false;
            // 
            // labelLegendGray
            // 
            this.labelLegendGray.BackColor = System.Drawing.Color.Gray;
            this.labelLegendGray.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.labelLegendGray, "labelLegendGray");
            this.labelLegendGray.ForeColor = System.Drawing.Color.White;
            this.labelLegendGray.Name = "labelLegendGray";
            // 
            // labelLegendViolet
            // 
            this.labelLegendViolet.BackColor = System.Drawing.Color.Violet;
            this.labelLegendViolet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.labelLegendViolet, "labelLegendViolet");
            this.labelLegendViolet.ForeColor = System.Drawing.Color.Black;
            this.labelLegendViolet.Name = "labelLegendViolet";
            // 
            // labelLegendGold
            // 
            this.labelLegendGold.BackColor = System.Drawing.Color.Gold;
            this.labelLegendGold.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.labelLegendGold, "labelLegendGold");
            this.labelLegendGold.Name = "labelLegendGold";
            // 
            // labelLegendOrange
            // 
            this.labelLegendOrange.BackColor = System.Drawing.Color.DarkOrange;
            this.labelLegendOrange.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.labelLegendOrange, "labelLegendOrange");
            this.labelLegendOrange.Name = "labelLegendOrange";
            // 
            // labelLegendCyan
            // 
            this.labelLegendCyan.BackColor = System.Drawing.Color.Cyan;
            this.labelLegendCyan.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.labelLegendCyan, "labelLegendCyan");
            this.labelLegendCyan.ForeColor = System.Drawing.Color.Black;
            this.labelLegendCyan.Name = "labelLegendCyan";
            // 
            // labelLegendLime
            // 
            this.labelLegendLime.BackColor = System.Drawing.Color.Lime;
            this.labelLegendLime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.labelLegendLime, "labelLegendLime");
            this.labelLegendLime.Name = "labelLegendLime";
            // 
            // dataGridViewItems
            // 
            this.dataGridViewItems.AllowUserToAddRows = false;
            this.dataGridViewItems.AllowUserToDeleteRows = false;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.dataGridViewItems.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.dataGridViewItems.BackgroundColor = System.Drawing.SystemColors.Window;
            this.dataGridViewItems.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            resources.ApplyResources(this.dataGridViewItems, "dataGridViewItems");
            this.dataGridViewItems.MultiSelect = false;
            this.dataGridViewItems.Name = "dataGridViewItems";
            this.dataGridViewItems.ReadOnly = true;
            this.dataGridViewItems.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None;
            this.dataGridViewItems.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect;
            this.dataGridViewItems.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridViewItems_CellDoubleClick);
            this.dataGridViewItems.CellMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dataGridViewItems_CellMouseClick);
            this.dataGridViewItems.CellMouseDown += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dataGridViewItems_CellMouseDown);
            // 
            // splitContainerMain
            // 
            resources.ApplyResources(this.splitContainerMain, "splitContainerMain");
            this.splitContainerMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
            this.splitContainerMain.Name = "splitContainerMain";
            this.splitContainerMain.Panel1.Controls.Add(this.tabControlMain);
            this.splitContainerMain.Panel2.Controls.Add(this.toolStripAward);
            // 
            // tabControlMain
            // 
            this.tabControlMain.Controls.Add(this.tabPageStatistics);
            resources.ApplyResources(this.tabControlMain, "tabControlMain");
            this.tabControlMain.Name = "tabControlMain";
            this.tabControlMain.SelectedIndex = 0;
            // 
            // tabPageStatistics
            // 
            this.tabPageStatistics.Controls.Add(this.splitContainerStatistics);
            resources.ApplyResources(this.tabPageStatistics, "tabPageStatistics");
            this.tabPageStatistics.Name = "tabPageStatistics";
            this.tabPageStatistics.UseVisualStyleBackColor = true;
            // 
            // toolStripAward
            // 
            this.toolStripAward.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripDropDownButtonActions,
            this.checkboxDisplayWorkedQso,
            this.checkboxShowY,
            this.toolStripDropDownButtonShow,
            this.comboBoxBands});
            resources.ApplyResources(this.toolStripAward, "toolStripAward");
            this.toolStripAward.Name = "toolStripAward";
            // 
            // toolStripDropDownButtonActions
            // 
            this.toolStripDropDownButtonActions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.toolStripDropDownButtonActions.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMenuItemSubmission,
            this.toolStripMenuItemGrant,
            this.toolStripMenuItemOption,
            this.toolStripMenuItemRefresh});
            resources.ApplyResources(this.toolStripDropDownButtonActions, "toolStripDropDownButtonActions");
            this.toolStripDropDownButtonActions.Name = "toolStripDropDownButtonActions";
            // 
            // toolStripMenuItemSubmission
            // 
            this.toolStripMenuItemSubmission.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMenuItemFindQso,
            this.toolStripMenuItemSubmitAllShown});
            this.toolStripMenuItemSubmission.Name = "toolStripMenuItemSubmission";
            resources.ApplyResources(this.toolStripMenuItemSubmission, "toolStripMenuItemSubmission");
            // 
            // toolStripMenuItemFindQso
            // 
            this.toolStripMenuItemFindQso.Name = "toolStripMenuItemFindQso";
            resources.ApplyResources(this.toolStripMenuItemFindQso, "toolStripMenuItemFindQso");
            this.toolStripMenuItemFindQso.Click += new System.EventHandler(this.toolStripMenuItemFindQso_Click);
            // 
            // toolStripMenuItemSubmitAllShown
            // 
            this.toolStripMenuItemSubmitAllShown.Name = "toolStripMenuItemSubmitAllShown";
            resources.ApplyResources(this.toolStripMenuItemSubmitAllShown, "toolStripMenuItemSubmitAllShown");
            this.toolStripMenuItemSubmitAllShown.Click += new System.EventHandler(this.toolStripMenuItemSubmitAllShown_Click);
            // 
            // toolStripMenuItemGrant
            // 
            this.toolStripMenuItemGrant.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMenuItemGrantAll});
            this.toolStripMenuItemGrant.Name = "toolStripMenuItemGrant";
            resources.ApplyResources(this.toolStripMenuItemGrant, "toolStripMenuItemGrant");
            // 
            // toolStripMenuItemGrantAll
            // 
            this.toolStripMenuItemGrantAll.Name = "toolStripMenuItemGrantAll";
            resources.ApplyResources(this.toolStripMenuItemGrantAll, "toolStripMenuItemGrantAll");
            this.toolStripMenuItemGrantAll.Click += new System.EventHandler(this.toolStripMenuItemGrantAll_Click);
            // 
            // toolStripMenuItemOption
            // 
            this.toolStripMenuItemOption.CheckOnClick = true;
            this.toolStripMenuItemOption.Name = "toolStripMenuItemOption";
            resources.ApplyResources(this.toolStripMenuItemOption, "toolStripMenuItemOption");
            this.toolStripMenuItemOption.Click += new System.EventHandler(this.toolStripMenuItemOption_Click);
            // 
            // toolStripMenuItemRefresh
            // 
            this.toolStripMenuItemRefresh.Name = "toolStripMenuItemRefresh";
            resources.ApplyResources(this.toolStripMenuItemRefresh, "toolStripMenuItemRefresh");
            this.toolStripMenuItemRefresh.Click += new System.EventHandler(this.toolStripMenuItemRefresh_Click);
            // 
            // checkboxDisplayWorkedQso
            // 
            this.checkboxDisplayWorkedQso.CheckOnClick = true;
            this.checkboxDisplayWorkedQso.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            resources.ApplyResources(this.checkboxDisplayWorkedQso, "checkboxDisplayWorkedQso");
            this.checkboxDisplayWorkedQso.Name = "checkboxDisplayWorkedQso";
            this.checkboxDisplayWorkedQso.Click += new System.EventHandler(this.checkboxDisplayWorkedQso_Click);
            // 
            // checkboxShowY
            // 
            this.checkboxShowY.CheckOnClick = true;
            this.checkboxShowY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            resources.ApplyResources(this.checkboxShowY, "checkboxShowY");
            this.checkboxShowY.Name = "checkboxShowY";
            this.checkboxShowY.Click += new System.EventHandler(this.checkboxShowY_Click);
            // 
            // toolStripDropDownButtonShow
            // 
            this.toolStripDropDownButtonShow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.toolStripDropDownButtonShow.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMenuItemShowByVerification,
            this.toolStripMenuItemShowByVerificationAlt,
            this.toolStripMenuItemShowBySubmission,
            this.toolStripMenuItemShowAllQso});
            resources.ApplyResources(this.toolStripDropDownButtonShow, "toolStripDropDownButtonShow");
            this.toolStripDropDownButtonShow.Name = "toolStripDropDownButtonShow";
            // 
            // toolStripMenuItemShowByVerification
            // 
            this.toolStripMenuItemShowByVerification.Name = "toolStripMenuItemShowByVerification";
            resources.ApplyResources(this.toolStripMenuItemShowByVerification, "toolStripMenuItemShowByVerification");
            this.toolStripMenuItemShowByVerification.Click += new System.EventHandler(this.toolStripMenuItemShowByVerification_Click);
            // 
            // toolStripMenuItemShowByVerificationAlt
            // 
            this.toolStripMenuItemShowByVerificationAlt.Name = "toolStripMenuItemShowByVerificationAlt";
            resources.ApplyResources(this.toolStripMenuItemShowByVerificationAlt, "toolStripMenuItemShowByVerificationAlt");
            this.toolStripMenuItemShowByVerificationAlt.Click += new System.EventHandler(this.toolStripMenuItemShowByVerificationAlt_Click);
            // 
            // toolStripMenuItemShowBySubmission
            // 
            this.toolStripMenuItemShowBySubmission.Name = "toolStripMenuItemShowBySubmission";
            resources.ApplyResources(this.toolStripMenuItemShowBySubmission, "toolStripMenuItemShowBySubmission");
            this.toolStripMenuItemShowBySubmission.Click += new System.EventHandler(this.toolStripMenuItemShowBySubmission_Click);
            // 
            // toolStripMenuItemShowAllQso
            // 
            this.toolStripMenuItemShowAllQso.Name = "toolStripMenuItemShowAllQso";
            resources.ApplyResources(this.toolStripMenuItemShowAllQso, "toolStripMenuItemShowAllQso");
            this.toolStripMenuItemShowAllQso.Click += new System.EventHandler(this.toolStripMenuItemShowAllQso_Click);
            // 
            // comboBoxBands
            // 
            this.comboBoxBands.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxBands.Items.AddRange(new object[] {
            resources.GetString("comboBoxBands.Items"),
            resources.GetString("comboBoxBands.Items1"),
            resources.GetString("comboBoxBands.Items2"),
            resources.GetString("comboBoxBands.Items3")});
            this.comboBoxBands.Name = "comboBoxBands";
            resources.ApplyResources(this.comboBoxBands, "comboBoxBands");
            // 
            // contextMenuStripAward
            // 
            this.contextMenuStripAward.Name = "contextMenuStripAward";
            resources.ApplyResources(this.contextMenuStripAward, "contextMenuStripAward");
            this.contextMenuStripAward.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.ContextMenuStrip_ItemClicked);
            // 
            // WazAwardControl
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.splitContainerMain);
            this.Name = "WazAwardControl";
            this.splitContainerStatistics.Panel1.ResumeLayout(false);
            this.splitContainerStatistics.Panel1.PerformLayout();
            this.splitContainerStatistics.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerStatistics)).EndInit();
            this.splitContainerStatistics.ResumeLayout(false);
            this.groupBoxLegend.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewItems)).EndInit();
            this.splitContainerMain.Panel1.ResumeLayout(false);
            this.splitContainerMain.Panel2.ResumeLayout(false);
            this.splitContainerMain.Panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerMain)).EndInit();
            this.splitContainerMain.ResumeLayout(false);
            this.tabControlMain.ResumeLayout(false);
            this.tabPageStatistics.ResumeLayout(false);
            this.toolStripAward.ResumeLayout(false);
            this.toolStripAward.PerformLayout();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.TabControl tabControlMain;
        private System.Windows.Forms.TabPage tabPageStatistics;
        private System.Windows.Forms.SplitContainer splitContainerStatistics;
        private System.Windows.Forms.DataGridView dataGridViewItems;
        private System.Windows.Forms.GroupBox groupBoxLegend;
        private System.Windows.Forms.Label labelLegendGray;
        private System.Windows.Forms.Label labelLegendViolet;
        private System.Windows.Forms.Label labelLegendGold;
        private System.Windows.Forms.Label labelLegendOrange;
        private System.Windows.Forms.Label labelLegendCyan;
        private System.Windows.Forms.Label labelLegendLime;
        private System.Windows.Forms.ComboBox comboBoxWazAwardStatistics;
        private System.Windows.Forms.Label labelAward;
        private System.Windows.Forms.SplitContainer splitContainerMain;
        private System.Windows.Forms.ToolStrip toolStripAward;
        private System.Windows.Forms.Label lblWIU;
        private System.Windows.Forms.Label labelCaption1;
        private System.Windows.Forms.Label labelLackingVerification;
        private System.Windows.Forms.Label labelCaption2;
        private System.Windows.Forms.Label labelUnconfirmed;
        private System.Windows.Forms.Label labelNV;
        private System.Windows.Forms.Label labelInternVerified;
        private System.Windows.Forms.Label labelAwardVerified;
        private System.Windows.Forms.Label labelBoth;
        private System.Windows.Forms.Label labelCaption3;
        private System.Windows.Forms.Label labelCaption4;
        private System.Windows.Forms.Label labelCaption5;
        private System.Windows.Forms.Label labelCaption6;
        private System.Windows.Forms.Label labelCaption7;
        private System.Windows.Forms.ToolStripDropDownButton toolStripDropDownButtonActions;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemSubmission;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemFindQso;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemSubmitAllShown;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemGrant;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemGrantAll;
        private System.Windows.Forms.ToolStripButton checkboxDisplayWorkedQso;
        private System.Windows.Forms.ContextMenuStrip contextMenuStripAward;
        private System.Windows.Forms.ToolStripButton checkboxShowY;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemOption;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemRefresh;
        private System.Windows.Forms.ToolStripDropDownButton toolStripDropDownButtonShow;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemShowByVerification;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemShowByVerificationAlt;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemShowBySubmission;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemShowAllQso;
        private System.Windows.Forms.ToolStripComboBox comboBoxBands;
        private System.Windows.Forms.Label labelNoconfirmed;
        private System.Windows.Forms.Label labelScore;
    }
}
