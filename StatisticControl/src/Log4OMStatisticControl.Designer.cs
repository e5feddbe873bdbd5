namespace StatisticControl
{
    partial class Log4OMStatisticControl
    {
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.SplitContainer splitContainer2;
        private System.Windows.Forms.TreeView trwStatistics;
        private System.Windows.Forms.ImageList imageList1;
        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripDropDownButton toolStripDropDownButton1;
        private System.Windows.Forms.ToolStripMenuItem chkShowAll;
        private System.Windows.Forms.Label pctWorkedLotwGot;
        private System.Windows.Forms.Label pctNotWorkedLotwGot;
        private System.Windows.Forms.Label pctWorkedEqslGot;
        private System.Windows.Forms.Label pctNotWorkedEqslGot;
        private System.Windows.Forms.Label pctWorkedQslGot;
        private System.Windows.Forms.Label pctNotWorkedQslGot;
        private System.Windows.Forms.SplitContainer splitContainer3;
        private DataGridViewCustom.Log4OMDataGrid LOG4logView1;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem2;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem3;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem4;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem5;
        private System.Windows.Forms.ToolStripLabel toolStripLabel1;
        private System.Windows.Forms.ToolStripComboBox cmbStatisticToDisplay;
        private System.Windows.Forms.ToolStripMenuItem btnRecalculateStatistics;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label lblRed2;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label lblYellow2;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label lblGreen2;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Label lblYellow1;
        private System.Windows.Forms.Label lblRed1;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label lblGreen1;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.GroupBox groupBox2;

        /// <summary>
        /// Releases the resources used by the control
        /// </summary>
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Log4OMStatisticControl));
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.splitContainer2 = new System.Windows.Forms.SplitContainer();
            this.trwStatistics = new System.Windows.Forms.TreeView();
            this.splitContainer3 = new System.Windows.Forms.SplitContainer();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.lblYellow1 = new System.Windows.Forms.Label();
            this.lblRed1 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.lblGreen1 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.lblYellow2 = new System.Windows.Forms.Label();
            this.lblRed2 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.lblGreen2 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.pctWorkedQslGot = new System.Windows.Forms.Label();
            this.pctWorkedLotwGot = new System.Windows.Forms.Label();
            this.pctNotWorkedQslGot = new System.Windows.Forms.Label();
            this.pctNotWorkedLotwGot = new System.Windows.Forms.Label();
            this.pctWorkedEqslGot = new System.Windows.Forms.Label();
            this.pctNotWorkedEqslGot = new System.Windows.Forms.Label();
            this.LOG4logView1 = new DataGridViewCustom.Log4OMDataGrid();
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.toolStripDropDownButton1 = new System.Windows.Forms.ToolStripDropDownButton();
            this.btnRecalculateStatistics = new System.Windows.Forms.ToolStripMenuItem();
            this.chkShowAll = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem2 = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem3 = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem4 = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem5 = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripLabel1 = new System.Windows.Forms.ToolStripLabel();
            this.cmbStatisticToDisplay = new System.Windows.Forms.ToolStripComboBox();
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer2)).BeginInit();
            this.splitContainer2.Panel1.SuspendLayout();
            this.splitContainer2.Panel2.SuspendLayout();
            this.splitContainer2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer3)).BeginInit();
            this.splitContainer3.Panel1.SuspendLayout();
            this.splitContainer3.Panel2.SuspendLayout();
            this.splitContainer3.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.toolStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainer1
            // 
            resources.ApplyResources(this.splitContainer1, "splitContainer1");
            this.splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Panel1.Controls.Add(this.splitContainer2);
            this.splitContainer1.Panel2.Controls.Add(this.toolStrip1);
            // 
            // splitContainer2
            // 
            resources.ApplyResources(this.splitContainer2, "splitContainer2");
            this.splitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainer2.Name = "splitContainer2";
            this.splitContainer2.Panel1.Controls.Add(this.trwStatistics);
            this.splitContainer2.Panel2.Controls.Add(this.splitContainer3);
            // 
            // trwStatistics
            // 
            resources.ApplyResources(this.trwStatistics, "trwStatistics");
            this.trwStatistics.Name = "trwStatistics";
            this.trwStatistics.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.trwStatistics_AfterSelect);
            this.trwStatistics.MouseDown += new System.Windows.Forms.MouseEventHandler(this.trwStatistics_MouseDown);
            // 
            // splitContainer3
            // 
            resources.ApplyResources(this.splitContainer3, "splitContainer3");
            this.splitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainer3.Name = "splitContainer3";
            this.splitContainer3.Panel1.Controls.Add(this.groupBox1);
            this.splitContainer3.Panel1.Controls.Add(this.groupBox2);
            this.splitContainer3.Panel1.Controls.Add(this.pctWorkedQslGot);
            this.splitContainer3.Panel1.Controls.Add(this.pctWorkedLotwGot);
            this.splitContainer3.Panel1.Controls.Add(this.pctNotWorkedQslGot);
            this.splitContainer3.Panel1.Controls.Add(this.pctNotWorkedLotwGot);
            this.splitContainer3.Panel1.Controls.Add(this.pctWorkedEqslGot);
            this.splitContainer3.Panel1.Controls.Add(this.pctNotWorkedEqslGot);
            this.splitContainer3.Panel2.Controls.Add(this.LOG4logView1);
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.lblYellow1);
            this.groupBox1.Controls.Add(this.lblRed1);
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Controls.Add(this.label2);
            this.groupBox1.Controls.Add(this.lblGreen1);
            this.groupBox1.Controls.Add(this.label3);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // lblYellow1
            // 
            this.lblYellow1.BackColor = System.Drawing.Color.Gold;
            this.lblYellow1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.lblYellow1, "lblYellow1");
            this.lblYellow1.Name = "lblYellow1";
            // 
            // lblRed1
            // 
            this.lblRed1.BackColor = System.Drawing.Color.Red;
            this.lblRed1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.lblRed1, "lblRed1");
            this.lblRed1.Name = "lblRed1";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.ForeColor = System.Drawing.Color.Black;
            this.label1.Name = "label1";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.BackColor = System.Drawing.Color.Transparent;
            this.label2.ForeColor = System.Drawing.Color.Black;
            this.label2.Name = "label2";
            // 
            // lblGreen1
            // 
            this.lblGreen1.BackColor = System.Drawing.Color.Green;
            this.lblGreen1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.lblGreen1, "lblGreen1");
            this.lblGreen1.Name = "lblGreen1";
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.BackColor = System.Drawing.Color.Transparent;
            this.label3.ForeColor = System.Drawing.Color.Black;
            this.label3.Name = "label3";
            // 
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Controls.Add(this.lblYellow2);
            this.groupBox2.Controls.Add(this.lblRed2);
            this.groupBox2.Controls.Add(this.label4);
            this.groupBox2.Controls.Add(this.label5);
            this.groupBox2.Controls.Add(this.lblGreen2);
            this.groupBox2.Controls.Add(this.label6);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // lblYellow2
            // 
            this.lblYellow2.BackColor = System.Drawing.Color.Gold;
            this.lblYellow2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.lblYellow2, "lblYellow2");
            this.lblYellow2.Name = "lblYellow2";
            // 
            // lblRed2
            // 
            this.lblRed2.BackColor = System.Drawing.Color.Red;
            this.lblRed2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.lblRed2, "lblRed2");
            this.lblRed2.Name = "lblRed2";
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.BackColor = System.Drawing.Color.Transparent;
            this.label4.ForeColor = System.Drawing.Color.Black;
            this.label4.Name = "label4";
            // 
            // label5
            // 
            resources.ApplyResources(this.label5, "label5");
            this.label5.BackColor = System.Drawing.Color.Transparent;
            this.label5.ForeColor = System.Drawing.Color.Black;
            this.label5.Name = "label5";
            // 
            // lblGreen2
            // 
            this.lblGreen2.BackColor = System.Drawing.Color.Green;
            this.lblGreen2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.lblGreen2, "lblGreen2");
            this.lblGreen2.Name = "lblGreen2";
            // 
            // label6
            // 
            resources.ApplyResources(this.label6, "label6");
            this.label6.BackColor = System.Drawing.Color.Transparent;
            this.label6.ForeColor = System.Drawing.Color.Black;
            this.label6.Name = "label6";
            // 
            // pctWorkedQslGot
            // 
            resources.ApplyResources(this.pctWorkedQslGot, "pctWorkedQslGot");
            this.pctWorkedQslGot.BackColor = System.Drawing.Color.LightGreen;
            this.pctWorkedQslGot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pctWorkedQslGot.Name = "pctWorkedQslGot";
            // 
            // pctWorkedLotwGot
            // 
            resources.ApplyResources(this.pctWorkedLotwGot, "pctWorkedLotwGot");
            this.pctWorkedLotwGot.BackColor = System.Drawing.Color.LightGreen;
            this.pctWorkedLotwGot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pctWorkedLotwGot.Name = "pctWorkedLotwGot";
            // 
            // pctNotWorkedQslGot
            // 
            resources.ApplyResources(this.pctNotWorkedQslGot, "pctNotWorkedQslGot");
            this.pctNotWorkedQslGot.BackColor = System.Drawing.Color.Orange;
            this.pctNotWorkedQslGot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pctNotWorkedQslGot.Name = "pctNotWorkedQslGot";
            // 
            // pctNotWorkedLotwGot
            // 
            resources.ApplyResources(this.pctNotWorkedLotwGot, "pctNotWorkedLotwGot");
            this.pctNotWorkedLotwGot.BackColor = System.Drawing.Color.Orange;
            this.pctNotWorkedLotwGot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pctNotWorkedLotwGot.Name = "pctNotWorkedLotwGot";
            // 
            // pctWorkedEqslGot
            // 
            resources.ApplyResources(this.pctWorkedEqslGot, "pctWorkedEqslGot");
            this.pctWorkedEqslGot.BackColor = System.Drawing.Color.LightGreen;
            this.pctWorkedEqslGot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pctWorkedEqslGot.Name = "pctWorkedEqslGot";
            // 
            // pctNotWorkedEqslGot
            // 
            resources.ApplyResources(this.pctNotWorkedEqslGot, "pctNotWorkedEqslGot");
            this.pctNotWorkedEqslGot.BackColor = System.Drawing.Color.Orange;
            this.pctNotWorkedEqslGot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pctNotWorkedEqslGot.Name = "pctNotWorkedEqslGot";
            // 
            // LOG4logView1
            // 
            this.LOG4logView1.AllowUserToDeleteRows = false;
            this.LOG4logView1.AutonomousSearch = true;
            this.LOG4logView1.CheckboxName = string.Empty;
            this.LOG4logView1.ConfigType = LogOM.BE.ConfigurationType.SubSetDX;
            resources.ApplyResources(this.LOG4logView1, "LOG4logView1");
            this.LOG4logView1.GridName = string.Empty;
            this.LOG4logView1.MaxItems = 5000;
            this.LOG4logView1.MultiSelect = false;
            this.LOG4logView1.Name = "LOG4logView1";
            this.LOG4logView1.ReadOnlyGrid = true;
            this.LOG4logView1.ShowCheckbox = false;
            this.LOG4logView1.ShowClublog = false;
            this.LOG4logView1.ShowDetachButton = false;
            this.LOG4logView1.ShowEdit = true;
            this.LOG4logView1.ShowHrdLog = false;
            this.LOG4logView1.VisualizationMethod = DataGridViewCustom.DataGridVisualizationMethod.Standard;
            // 
            // toolStrip1
            // 
            resources.ApplyResources(this.toolStrip1, "toolStrip1");
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripDropDownButton1,
            this.toolStripLabel1,
            this.cmbStatisticToDisplay});
            this.toolStrip1.Name = "toolStrip1";
            // 
            // toolStripDropDownButton1
            // 
            this.toolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.toolStripDropDownButton1.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btnRecalculateStatistics,
            this.chkShowAll,
            this.toolStripMenuItem1});
            resources.ApplyResources(this.toolStripDropDownButton1, "toolStripDropDownButton1");
            this.toolStripDropDownButton1.Name = "toolStripDropDownButton1";
            // 
            // btnRecalculateStatistics
            // 
            this.btnRecalculateStatistics.Name = "btnRecalculateStatistics";
            resources.ApplyResources(this.btnRecalculateStatistics, "btnRecalculateStatistics");
            this.btnRecalculateStatistics.Click += new System.EventHandler(this.btnRecalculateStatistics_Click);
            // 
            // chkShowAll
            // 
            this.chkShowAll.CheckOnClick = true;
            this.chkShowAll.Name = "chkShowAll";
            resources.ApplyResources(this.chkShowAll, "chkShowAll");
            this.chkShowAll.CheckedChanged += new System.EventHandler(this.chkShowAll_CheckedChanged);
            // 
            // toolStripMenuItem1
            // 
            this.toolStripMenuItem1.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMenuItem2,
            this.toolStripMenuItem3,
            this.toolStripMenuItem4,
            this.toolStripMenuItem5});
            this.toolStripMenuItem1.Name = "toolStripMenuItem1";
            resources.ApplyResources(this.toolStripMenuItem1, "toolStripMenuItem1");
            // 
            // toolStripMenuItem2
            // 
            this.toolStripMenuItem2.Name = "toolStripMenuItem2";
            resources.ApplyResources(this.toolStripMenuItem2, "toolStripMenuItem2");
            this.toolStripMenuItem2.Click += new System.EventHandler(this.toolStripMenuItem2_Click);
            // 
            // toolStripMenuItem3
            // 
            this.toolStripMenuItem3.Name = "toolStripMenuItem3";
            resources.ApplyResources(this.toolStripMenuItem3, "toolStripMenuItem3");
            this.toolStripMenuItem3.Click += new System.EventHandler(this.toolStripMenuItem3_Click);
            // 
            // toolStripMenuItem4
            // 
            this.toolStripMenuItem4.Name = "toolStripMenuItem4";
            resources.ApplyResources(this.toolStripMenuItem4, "toolStripMenuItem4");
            this.toolStripMenuItem4.Click += new System.EventHandler(this.toolStripMenuItem4_Click);
            // 
            // toolStripMenuItem5
            // 
            this.toolStripMenuItem5.Name = "toolStripMenuItem5";
            resources.ApplyResources(this.toolStripMenuItem5, "toolStripMenuItem5");
            this.toolStripMenuItem5.Click += new System.EventHandler(this.toolStripMenuItem5_Click);
            // 
            // toolStripLabel1
            // 
            this.toolStripLabel1.Name = "toolStripLabel1";
            resources.ApplyResources(this.toolStripLabel1, "toolStripLabel1");
            // 
            // cmbStatisticToDisplay
            // 
            this.cmbStatisticToDisplay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbStatisticToDisplay.Items.AddRange(new object[] {
            resources.GetString("cmbStatisticToDisplay.Items"),
            resources.GetString("cmbStatisticToDisplay.Items1"),
            resources.GetString("cmbStatisticToDisplay.Items2"),
            resources.GetString("cmbStatisticToDisplay.Items3"),
            resources.GetString("cmbStatisticToDisplay.Items4")});
            this.cmbStatisticToDisplay.Name = "cmbStatisticToDisplay";
            resources.ApplyResources(this.cmbStatisticToDisplay, "cmbStatisticToDisplay");
            this.cmbStatisticToDisplay.SelectedIndexChanged += new System.EventHandler(this.cmbStatisticToDisplay_SelectedIndexChanged);
            // 
            // imageList1
            // 
            this.imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList1.ImageStream")));
            this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
            this.imageList1.Images.SetKeyName(0, "FLAG_EMPTY");
            this.imageList1.Images.SetKeyName(1, "FLAG_WHITE");
            this.imageList1.Images.SetKeyName(2, "FLAG_RED");
            // 
            // Log4OMStatisticControl
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.splitContainer1);
            this.Name = "Log4OMStatisticControl";
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.Panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.splitContainer2.Panel1.ResumeLayout(false);
            this.splitContainer2.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer2)).EndInit();
            this.splitContainer2.ResumeLayout(false);
            this.splitContainer3.Panel1.ResumeLayout(false);
            this.splitContainer3.Panel1.PerformLayout();
            this.splitContainer3.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer3)).EndInit();
            this.splitContainer3.ResumeLayout(false);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
