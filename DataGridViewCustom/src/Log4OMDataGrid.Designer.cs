namespace DataGridViewCustom
{
    partial class Log4OMDataGrid
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Log4OMDataGrid));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            this.splitContainerMain = new System.Windows.Forms.SplitContainer();
            this.dataGridViewMain = new System.Windows.Forms.DataGridView();
            this.contextMenuStripMain = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.toolStripMain = new System.Windows.Forms.ToolStrip();
            this.buttonExternalView = new System.Windows.Forms.ToolStripButton();
            this.buttonRefresh = new System.Windows.Forms.ToolStripButton();
            this.buttonParameters = new System.Windows.Forms.ToolStripButton();
            this.label1 = new System.Windows.Forms.ToolStripLabel();
            this.labelRow = new System.Windows.Forms.ToolStripLabel();
            this.buttonDetach = new System.Windows.Forms.ToolStripButton();
            this.labelBuzyAnimation = new System.Windows.Forms.ToolStripLabel();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.textBoxMaxItems = new System.Windows.Forms.ToolStripTextBox();
            this.label2 = new System.Windows.Forms.ToolStripLabel();
            this.buttonShowAll = new System.Windows.Forms.ToolStripButton();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerMain)).BeginInit();
            this.splitContainerMain.Panel1.SuspendLayout();
            this.splitContainerMain.Panel2.SuspendLayout();
            this.splitContainerMain.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewMain)).BeginInit();
            this.toolStripMain.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainerMain
            // 
            resources.ApplyResources(this.splitContainerMain, "splitContainerMain");
            this.splitContainerMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
            this.splitContainerMain.Name = "splitContainerMain";
            // 
            // splitContainerMain.Panel1
            // 
            this.splitContainerMain.Panel1.Controls.Add(this.dataGridViewMain);
            // 
            // splitContainerMain.Panel2
            // 
            this.splitContainerMain.Panel2.Controls.Add(this.toolStripMain);
            // 
            // dataGridViewMain
            // 
            this.dataGridViewMain.AllowUserToAddRows = false;
            this.dataGridViewMain.AllowUserToDeleteRows = false;
            this.dataGridViewMain.AllowUserToResizeColumns = false;
            this.dataGridViewMain.AllowUserToResizeRows = false;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.dataGridViewMain.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.dataGridViewMain.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewMain.ContextMenuStrip = this.contextMenuStripMain;
            resources.ApplyResources(this.dataGridViewMain, "dataGridViewMain");
            this.dataGridViewMain.MultiSelect = false;
            this.dataGridViewMain.Name = "dataGridViewMain";
            this.dataGridViewMain.RowHeadersVisible = false;
            this.dataGridViewMain.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dataGridViewMain.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridViewMain_CellDoubleClick);
            this.dataGridViewMain.CellMouseDown += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dataGridViewMain_CellMouseDown);
            this.dataGridViewMain.UserDeletingRow += new System.Windows.Forms.DataGridViewRowCancelEventHandler(this.DataGridViewMain_UserDeletingRow);
            // 
            // contextMenuStripMain
            // 
            this.contextMenuStripMain.Name = "contextMenuStripMain";
            resources.ApplyResources(this.contextMenuStripMain, "contextMenuStripMain");
            this.contextMenuStripMain.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.contextMenuStripMain_ItemClicked);
            // 
            // toolStripMain
            // 
            resources.ApplyResources(this.toolStripMain, "toolStripMain");
            this.toolStripMain.ImageScalingSize = new System.Drawing.Size(32, 32);
            this.toolStripMain.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.buttonExternalView,
            this.buttonRefresh,
            this.buttonParameters,
            this.buttonShowAll,
            this.label1,
            this.labelRow,
            this.buttonDetach,
            this.labelBuzyAnimation,
            this.toolStripSeparator1,
            this.textBoxMaxItems,
            this.label2});
            this.toolStripMain.Name = "toolStripMain";
            // 
            // buttonExternalView
            // 
            this.buttonExternalView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            resources.ApplyResources(this.buttonExternalView, "buttonExternalView");
            this.buttonExternalView.Name = "buttonExternalView";
            this.buttonExternalView.Click += new System.EventHandler(this.buttonExternalView_Click);
            // 
            // buttonRefresh
            // 
            this.buttonRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            resources.ApplyResources(this.buttonRefresh, "buttonRefresh");
            this.buttonRefresh.Name = "buttonRefresh";
            this.buttonRefresh.Click += new System.EventHandler(this.buttonRefresh_Click);
            // 
            // buttonParameters
            // 
            this.buttonParameters.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            resources.ApplyResources(this.buttonParameters, "buttonParameters");
            this.buttonParameters.Name = "buttonParameters";
            this.buttonParameters.Click += new System.EventHandler(this.buttonSearch_Click);
            // 
            // label1
            // 
            this.label1.Name = "label1";
            resources.ApplyResources(this.label1, "label1");
            // 
            // labelRow
            // 
            this.labelRow.Name = "labelRow";
            resources.ApplyResources(this.labelRow, "labelRow");
            // 
            // buttonDetach
            // 
            resources.ApplyResources(this.buttonDetach, "buttonDetach");
            this.buttonDetach.Image = ((System.Drawing.Image)(ButtonImages.GetDetachImage()));
            this.buttonDetach.Name = "buttonDetach";
            this.buttonDetach.Click += new System.EventHandler(this.buttonFullView_Click);
            // 
            // labelBuzyAnimation
            // 
            this.labelBuzyAnimation.BackColor = System.Drawing.Color.Red;
            this.labelBuzyAnimation.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            resources.ApplyResources(this.labelBuzyAnimation, "labelBuzyAnimation");
            this.labelBuzyAnimation.ForeColor = System.Drawing.Color.Red;
            this.labelBuzyAnimation.Name = "labelBuzyAnimation";
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
            // 
            // textBoxMaxItems
            // 
            this.textBoxMaxItems.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.textBoxMaxItems.Name = "textBoxMaxItems";
            resources.ApplyResources(this.textBoxMaxItems, "textBoxMaxItems");
            this.textBoxMaxItems.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBoxMaxItems_KeyPress);
            this.textBoxMaxItems.TextChanged += new System.EventHandler(this.textBoxMaxItems_TextChanged);
            // 
            // label2
            // 
            this.label2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.label2.Name = "label2";
            resources.ApplyResources(this.label2, "label2");
            // 
            // buttonShowAll
            // 
            this.buttonShowAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            resources.ApplyResources(this.buttonShowAll, "buttonShowAll");
            this.buttonShowAll.Name = "buttonShowAll";
            this.buttonShowAll.Click += new System.EventHandler(this.Log4OMDataGrid_SelectAll);
            // 
            // Log4OMDataGrid
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.splitContainerMain);
            this.DoubleBuffered = true;
            this.Name = "Log4OMDataGrid";
            this.Load += new System.EventHandler(this.Log4OMDataGrid_Load);
            this.splitContainerMain.Panel1.ResumeLayout(false);
            this.splitContainerMain.Panel2.ResumeLayout(false);
            this.splitContainerMain.Panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerMain)).EndInit();
            this.splitContainerMain.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewMain)).EndInit();
            this.toolStripMain.ResumeLayout(false);
            this.toolStripMain.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.SplitContainer splitContainerMain;
        public System.Windows.Forms.DataGridView dataGridViewMain;
        private System.Windows.Forms.ContextMenuStrip contextMenuStripMain;
        private System.Windows.Forms.ToolStrip toolStripMain;
        private System.Windows.Forms.ToolStripButton buttonExternalView;
        private System.Windows.Forms.ToolStripButton buttonRefresh;
        private System.Windows.Forms.ToolStripButton buttonParameters;
        private System.Windows.Forms.ToolStripLabel label1;
        private System.Windows.Forms.ToolStripLabel labelRow;
        private System.Windows.Forms.ToolStripLabel labelBuzyAnimation;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripTextBox textBoxMaxItems;
        private System.Windows.Forms.ToolStripLabel label2;
        private System.Windows.Forms.ToolStripButton buttonDetach;
        private System.Windows.Forms.ToolStripButton buttonShowAll;
    }
}
