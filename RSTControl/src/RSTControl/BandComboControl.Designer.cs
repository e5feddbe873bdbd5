namespace RSTControl
{
    partial class BandComboControl
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.CheckedListBoxBands = new System.Windows.Forms.CheckedListBox();
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.toolStripButtonCheckAll = new System.Windows.Forms.ToolStripButton();
            this.toolStripButtonUnCheckAll = new System.Windows.Forms.ToolStripButton();
            this.toolStripLabelbands = new System.Windows.Forms.ToolStripLabel();
            this.containerPanel = new System.Windows.Forms.Panel();
            this.toolStrip1.SuspendLayout();
            this.containerPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // CheckedListBoxBands
            // 
            this.CheckedListBoxBands.CheckOnClick = true;
            this.CheckedListBoxBands.Dock = System.Windows.Forms.DockStyle.Fill;
            this.CheckedListBoxBands.Location = new System.Drawing.Point(0, 0);
            this.CheckedListBoxBands.Name = "CheckedListBoxBands";
            this.CheckedListBoxBands.Size = new System.Drawing.Size(88, 125);
            this.CheckedListBoxBands.TabIndex = 0;
            this.CheckedListBoxBands.SelectedIndexChanged += new System.EventHandler(this.CheckedListBoxBands_SelectedItemChanged);
            // 
            // toolStrip1
            // 
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripButtonCheckAll,
            this.toolStripButtonUnCheckAll,
            this.toolStripLabelbands});
            this.toolStrip1.Location = new System.Drawing.Point(0, 0);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new System.Drawing.Size(88, 25);
            this.toolStrip1.TabIndex = 1;
            this.toolStrip1.Text = "toolStrip1";
            // 
            // toolStripButtonCheckAll
            // 
            this.toolStripButtonCheckAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonCheckAll.Image = global::ImageResources.SelectAll;
            this.toolStripButtonCheckAll.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonCheckAll.Name = "toolStripButtonCheckAll";
            this.toolStripButtonCheckAll.Size = new System.Drawing.Size(23, 22);
            this.toolStripButtonCheckAll.Text = "toolStripButton1";
            this.toolStripButtonCheckAll.Click += new System.EventHandler(this.ToolStripButtonCheckAll_Click);
            // 
            // toolStripButtonUnCheckAll
            // 
            this.toolStripButtonUnCheckAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonUnCheckAll.Image = global::ImageResources.NoSelected;
            this.toolStripButtonUnCheckAll.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonUnCheckAll.Name = "toolStripButtonUnCheckAll";
            this.toolStripButtonUnCheckAll.Size = new System.Drawing.Size(23, 22);
            this.toolStripButtonUnCheckAll.Text = "toolStripButton2";
            this.toolStripButtonUnCheckAll.Click += new System.EventHandler(this.ToolStripButtonUncheckAll_Click);
            // 
            // toolStripLabelbands
            // 
            this.toolStripLabelbands.Name = "toolStripLabelbands";
            this.toolStripLabelbands.Size = new System.Drawing.Size(13, 22);
            this.toolStripLabelbands.Text = "0";
            // 
            // containerPanel
            // 
            this.containerPanel.Controls.Add(this.CheckedListBoxBands);
            this.containerPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.containerPanel.Location = new System.Drawing.Point(0, 25);
            this.containerPanel.Margin = new System.Windows.Forms.Padding(0);
            this.containerPanel.Name = "containerPanel";
            this.containerPanel.Size = new System.Drawing.Size(88, 125);
            this.containerPanel.TabIndex = 2;
            // 
            // BandComboControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.containerPanel);
            this.Controls.Add(this.toolStrip1);
            this.Name = "BandComboControl";
            this.Size = new System.Drawing.Size(88, 150);
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.containerPanel.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.CheckedListBox CheckedListBoxBands;
        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripButton toolStripButtonCheckAll;
        private System.Windows.Forms.ToolStripButton toolStripButtonUnCheckAll;
        private System.Windows.Forms.ToolStripLabel toolStripLabelbands;
        private System.Windows.Forms.Panel containerPanel;
    }
}
