namespace RSTControl
{
    partial class RegularExpressionEditor
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RegularExpressionEditor));
            this.listRegExp = new System.Windows.Forms.ListBox();
            this.lDescription = new System.Windows.Forms.Label();
            this.tbDescription = new System.Windows.Forms.TextBox();
            this.bForeColor = new System.Windows.Forms.Button();
            this.bBackColor = new System.Windows.Forms.Button();
            this.tbMonitor = new System.Windows.Forms.TextBox();
            this.lText = new System.Windows.Forms.Label();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.bDelete = new System.Windows.Forms.Button();
            this.bNew = new System.Windows.Forms.Button();
            this.lNotOk = new System.Windows.Forms.Label();
            this.lOk = new System.Windows.Forms.Label();
            this.bOk = new System.Windows.Forms.Button();
            this.bTest = new System.Windows.Forms.Button();
            this.tbComparison = new System.Windows.Forms.TextBox();
            this.lComparison = new System.Windows.Forms.Label();
            this.bPattern = new System.Windows.Forms.Button();
            this.tbRegExprToFind = new System.Windows.Forms.TextBox();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.SuspendLayout();
            // 
            // listRegExp
            // 
            this.listRegExp.Dock = System.Windows.Forms.DockStyle.Top;
            this.listRegExp.FormattingEnabled = true;
            this.listRegExp.Location = new System.Drawing.Point(0, 0);
            this.listRegExp.Name = "listRegExp";
            this.listRegExp.Size = new System.Drawing.Size(132, 160);
            this.listRegExp.TabIndex = 0;
            this.listRegExp.SelectedIndexChanged += new System.EventHandler(this.ListRegExp_SelectedIndexChanged);
            // 
            // lDescription
            // 
            this.lDescription.AutoSize = true;
            this.lDescription.Location = new System.Drawing.Point(3, 9);
            this.lDescription.Name = "lDescription";
            this.lDescription.Size = new System.Drawing.Size(60, 13);
            this.lDescription.TabIndex = 1;
            this.lDescription.Text = "Description:";
            // 
            // tbDescription
            // 
            this.tbDescription.Enabled = false;
            this.tbDescription.Location = new System.Drawing.Point(69, 6);
            this.tbDescription.Name = "tbDescription";
            this.tbDescription.Size = new System.Drawing.Size(293, 20);
            this.tbDescription.TabIndex = 2;
            // 
            // bForeColor
            // 
            this.bForeColor.Enabled = false;
            this.bForeColor.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.bForeColor.Location = new System.Drawing.Point(298, 30);
            this.bForeColor.Name = "bApply";
            this.bForeColor.Size = new System.Drawing.Size(64, 23);
            this.bForeColor.TabIndex = 5;
            this.bForeColor.Text = "Apply";
            this.bForeColor.UseVisualStyleBackColor = true;
            this.bForeColor.Click += new System.EventHandler(this.BForeColor_Click);
            // 
            // bBackColor
            // 
            this.bBackColor.Enabled = false;
            this.bBackColor.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.bBackColor.Location = new System.Drawing.Point(219, 30);
            this.bBackColor.Name = "bBackColor";
            this.bBackColor.Size = new System.Drawing.Size(64, 23);
            this.bBackColor.TabIndex = 4;
            this.bBackColor.Text = "Back color";
            this.bBackColor.UseVisualStyleBackColor = true;
            this.bBackColor.Click += new System.EventHandler(this.BBackColor_Click);
            // 
            // tbMonitor
            // 
            this.tbMonitor.Location = new System.Drawing.Point(69, 32);
            this.tbMonitor.Name = "tbMonitor";
            this.tbMonitor.ReadOnly = true;
            this.tbMonitor.Size = new System.Drawing.Size(101, 20);
            this.tbMonitor.TabIndex = 3;
            this.tbMonitor.Text = "Monitor";
            // 
            // lText
            // 
            this.lText.AutoSize = true;
            this.lText.Location = new System.Drawing.Point(3, 35);
            this.lText.Name = "lText";
            this.lText.Size = new System.Drawing.Size(31, 13);
            this.lText.TabIndex = 6;
            this.lText.Text = "Text:";
            // 
            // splitContainer1
            // 
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainer1.Location = new System.Drawing.Point(0, 0);
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.bDelete);
            this.splitContainer1.Panel1.Controls.Add(this.bNew);
            this.splitContainer1.Panel1.Controls.Add(this.listRegExp);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.lNotOk);
            this.splitContainer1.Panel2.Controls.Add(this.lOk);
            this.splitContainer1.Panel2.Controls.Add(this.bOk);
            this.splitContainer1.Panel2.Controls.Add(this.bTest);
            this.splitContainer1.Panel2.Controls.Add(this.tbComparison);
            this.splitContainer1.Panel2.Controls.Add(this.lComparison);
            this.splitContainer1.Panel2.Controls.Add(this.bPattern);
            this.splitContainer1.Panel2.Controls.Add(this.tbRegExprToFind);
            this.splitContainer1.Panel2.Controls.Add(this.lDescription);
            this.splitContainer1.Panel2.Controls.Add(this.lText);
            this.splitContainer1.Panel2.Controls.Add(this.tbDescription);
            this.splitContainer1.Panel2.Controls.Add(this.bForeColor);
            this.splitContainer1.Panel2.Controls.Add(this.tbMonitor);
            this.splitContainer1.Panel2.Controls.Add(this.bBackColor);
            this.splitContainer1.Size = new System.Drawing.Size(605, 194);
            this.splitContainer1.SplitterDistance = 132;
            this.splitContainer1.TabIndex = 7;
            // 
            // bDelete
            // 
            this.bDelete.BackgroundImage = ImageResources.Trashcan();
            this.bDelete.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.bDelete.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.bDelete.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.bDelete.Location = new System.Drawing.Point(100, 161);
            this.bDelete.Name = "bDelete";
            this.bDelete.Size = new System.Drawing.Size(29, 30);
            this.bDelete.TabIndex = 113;
            this.bDelete.TabStop = false;
            this.bDelete.UseVisualStyleBackColor = true;
            this.bDelete.Click += new System.EventHandler(this.BDelete_Click);
            // 
            // bNew
            // 
            this.bNew.BackgroundImage = ImageResources.DatabaseAdd();
            this.bNew.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.bNew.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.bNew.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.bNew.Location = new System.Drawing.Point(3, 161);
            this.bNew.Name = "bNew";
            this.bNew.Size = new System.Drawing.Size(29, 30);
            this.bNew.TabIndex = 112;
            this.bNew.TabStop = false;
            this.bNew.UseVisualStyleBackColor = true;
            this.bNew.Click += new System.EventHandler(this.BNew_Click);
            // 
            // lNotOk
            // 
            this.lNotOk.AutoSize = true;
            this.lNotOk.BackColor = System.Drawing.Color.Red;
            this.lNotOk.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lNotOk.ForeColor = System.Drawing.Color.White;
            this.lNotOk.Location = new System.Drawing.Point(97, 150);
            this.lNotOk.Name = "lNotOk";
            this.lNotOk.Size = new System.Drawing.Size(24, 15);
            this.lNotOk.TabIndex = 117;
            this.lNotOk.Text = "No";
            this.lNotOk.Visible = false;
            // 
            // lOk
            // 
            this.lOk.AutoSize = true;
            this.lOk.BackColor = System.Drawing.Color.Lime;
            this.lOk.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lOk.Location = new System.Drawing.Point(69, 150);
            this.lOk.Name = "lOk";
            this.lOk.Size = new System.Drawing.Size(24, 15);
            this.lOk.TabIndex = 116;
            this.lOk.Text = "Ok";
            this.lOk.Visible = false;
            // 
            // bOk
            // 
            this.bOk.BackgroundImage = ImageResources.Check();
            this.bOk.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.bOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.bOk.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.bOk.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.bOk.Location = new System.Drawing.Point(410, 144);
            this.bOk.Name = "bOk";
            this.bOk.Size = new System.Drawing.Size(47, 47);
            this.bOk.TabIndex = 115;
            this.bOk.TabStop = false;
            this.bOk.UseVisualStyleBackColor = true;
            this.bOk.Click += new System.EventHandler(this.BOk_Click);
            // 
            // bTest
            // 
            this.bTest.BackgroundImage = ImageResources.Test();
            this.bTest.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom;
            this.bTest.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bTest.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.bTest.Location = new System.Drawing.Point(186, 144);
            this.bTest.Name = "bTest";
            this.bTest.Size = new System.Drawing.Size(97, 47);
            this.bTest.TabIndex = 114;
            this.bTest.TabStop = false;
            this.bTest.Text = "Test";
            this.bTest.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            this.bTest.UseVisualStyleBackColor = true;
            this.bTest.Click += new System.EventHandler(this.BTest_Click);
            // 
            // tbComparison
            // 
            this.tbComparison.BackColor = System.Drawing.Color.LemonChiffon;
            this.tbComparison.Location = new System.Drawing.Point(6, 166);
            this.tbComparison.Name = "tbComparison";
            this.tbComparison.Size = new System.Drawing.Size(174, 20);
            this.tbComparison.TabIndex = 113;
            this.tbComparison.TextChanged += new System.EventHandler(this.TbComparison_TextChanged);
            // 
            // lComparison
            // 
            this.lComparison.AutoSize = true;
            this.lComparison.Location = new System.Drawing.Point(6, 150);
            this.lComparison.Name = "lComparison";
            this.lComparison.Size = new System.Drawing.Size(56, 13);
            this.lComparison.TabIndex = 112;
            this.lComparison.Text = "Comparison";
            // 
            // bPattern
            // 
            this.bPattern.BackgroundImage = ImageResources.Apply();
            this.bPattern.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.bPattern.Enabled = false;
            this.bPattern.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.bPattern.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.bPattern.Location = new System.Drawing.Point(357, 144);
            this.bPattern.Name = "bPattern";
            this.bPattern.Size = new System.Drawing.Size(47, 47);
            this.bPattern.TabIndex = 111;
            this.bPattern.TabStop = false;
            this.bPattern.UseVisualStyleBackColor = true;
            this.bPattern.Click += new System.EventHandler(this.BApply_Click);
            // 
            // tbRegExprToFind
            // 
            this.tbRegExprToFind.Enabled = false;
            this.tbRegExprToFind.Location = new System.Drawing.Point(6, 62);
            this.tbRegExprToFind.Multiline = true;
            this.tbRegExprToFind.Name = "tbRegExprToFind";
            this.tbRegExprToFind.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.tbRegExprToFind.Size = new System.Drawing.Size(451, 81);
            this.tbRegExprToFind.TabIndex = 7;
            // 
            // RegularExpressionEditor
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.ClientSize = new System.Drawing.Size(605, 194);
            this.Controls.Add(this.splitContainer1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "RegularExpressionEditor";
            this.Text = "Regular expression editor";
            this.Load += new System.EventHandler(this.RegularExpressionEditor_Load);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.Panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.ListBox listRegExp;
        private System.Windows.Forms.Label lDescription;
        private System.Windows.Forms.TextBox tbDescription;
        private System.Windows.Forms.Button bForeColor;
        private System.Windows.Forms.Button bBackColor;
        private System.Windows.Forms.TextBox tbMonitor;
        private System.Windows.Forms.Label lText;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.TextBox tbRegExprToFind;
        private System.Windows.Forms.Label lOk;
        private System.Windows.Forms.Label lNotOk;
        private System.Windows.Forms.Button bOk;
        private System.Windows.Forms.Button bTest;
        private System.Windows.Forms.Label lComparison;
        private System.Windows.Forms.TextBox tbComparison;
        private System.Windows.Forms.Button bPattern;
        private System.Windows.Forms.Button bDelete;
        private System.Windows.Forms.Button bNew;
    }
}
