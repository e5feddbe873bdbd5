namespace BackupRestore
{
    partial class Backup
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

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Backup));
            this.optQslImage = new System.Windows.Forms.CheckBox();
            this.optOttimizzaDB = new System.Windows.Forms.CheckBox();
            this.txtPath = new System.Windows.Forms.TextBox();
            this.labelPath = new System.Windows.Forms.Label();
            this.btnSelectFolder = new System.Windows.Forms.Button();
            this.btnStart = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.progressBar1 = new System.Windows.Forms.ProgressBar();
            this.timer1 = new System.Windows.Forms.Timer(this.components);
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.txtBackupFile = new System.Windows.Forms.TextBox();
            this.lblTieniBackup = new System.Windows.Forms.Label();
            this.txtTieniBackup = new System.Windows.Forms.TextBox();
            this.lblTieniBackup2 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // optQslImage
            // 
            this.optQslImage.AutoSize = true;
            this.optQslImage.Location = new System.Drawing.Point(17, 197);
            this.optQslImage.Name = "optQslImage";
            this.optQslImage.Size = new System.Drawing.Size(119, 17);
            this.optQslImage.TabIndex = 0;
            this.optQslImage.Text = "Backup QSL Image";
            this.optQslImage.UseVisualStyleBackColor = true;
            // 
            // optOttimizzaDB
            // 
            this.optOttimizzaDB.AutoSize = true;
            this.optOttimizzaDB.Location = new System.Drawing.Point(161, 197);
            this.optOttimizzaDB.Name = "optOttimizzaDB";
            this.optOttimizzaDB.Size = new System.Drawing.Size(113, 17);
            this.optOttimizzaDB.TabIndex = 1;
            this.optOttimizzaDB.Text = "Optimize database";
            this.optOttimizzaDB.UseVisualStyleBackColor = true;
            // 
            // txtPath
            // 
            this.txtPath.Location = new System.Drawing.Point(108, 145);
            this.txtPath.Name = "txtPath";
            this.txtPath.Size = new System.Drawing.Size(451, 20);
            this.txtPath.TabIndex = 2;
            // 
            // labelPath
            // 
            this.labelPath.AutoSize = true;
            this.labelPath.Location = new System.Drawing.Point(14, 151);
            this.labelPath.Name = "labelPath";
            this.labelPath.Size = new System.Drawing.Size(73, 13);
            this.labelPath.TabIndex = 3;
            this.labelPath.Text = "Backup folder";
            // 
            // btnSelectFolder
            // 
            this.btnSelectFolder.Location = new System.Drawing.Point(565, 145);
            this.btnSelectFolder.Name = "btnSelectFolder";
            this.btnSelectFolder.Size = new System.Drawing.Size(28, 23);
            this.btnSelectFolder.TabIndex = 4;
            this.btnSelectFolder.Text = "...";
            this.btnSelectFolder.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            this.btnSelectFolder.UseVisualStyleBackColor = true;
            this.btnSelectFolder.Click += new System.EventHandler(this.btnSelectFolder_Click);
            // 
            // btnStart
            // 
            this.btnStart.Location = new System.Drawing.Point(155, 249);
            this.btnStart.Name = "btnStart";
            this.btnStart.Size = new System.Drawing.Size(75, 23);
            this.btnStart.TabIndex = 5;
            this.btnStart.Text = "Start";
            this.btnStart.UseVisualStyleBackColor = true;
            this.btnStart.Click += new System.EventHandler(this.btnStart_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(370, 249);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 6;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // progressBar1
            // 
            this.progressBar1.Location = new System.Drawing.Point(17, 220);
            this.progressBar1.Name = "progressBar1";
            this.progressBar1.Size = new System.Drawing.Size(576, 23);
            this.progressBar1.TabIndex = 7;
            this.progressBar1.Visible = false;
            // 
            // timer1
            // 
            this.timer1.Tick += new System.EventHandler(this.timer1_Tick_1);
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.Yellow;
            this.label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(12, 9);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(581, 125);
            this.label1.TabIndex = 8;
            this.label1.Text = "Backup";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(14, 177);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(60, 13);
            this.label2.TabIndex = 10;
            this.label2.Text = "Backup file";
            // 
            // txtBackupFile
            // 
            this.txtBackupFile.Location = new System.Drawing.Point(108, 171);
            this.txtBackupFile.Name = "txtBackupFile";
            this.txtBackupFile.Size = new System.Drawing.Size(451, 20);
            this.txtBackupFile.TabIndex = 9;
            // 
            // lblTieniBackup
            // 
            this.lblTieniBackup.AutoSize = true;
            this.lblTieniBackup.Location = new System.Drawing.Point(308, 198);
            this.lblTieniBackup.Name = "lblTieniBackup";
            this.lblTieniBackup.Size = new System.Drawing.Size(69, 13);
            this.lblTieniBackup.TabIndex = 11;
            this.lblTieniBackup.Text = "Keep the last";
            // 
            // txtTieniBackup
            // 
            this.txtTieniBackup.Location = new System.Drawing.Point(395, 195);
            this.txtTieniBackup.Name = "txtTieniBackup";
            this.txtTieniBackup.Size = new System.Drawing.Size(31, 20);
            this.txtTieniBackup.TabIndex = 12;
            this.txtTieniBackup.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.txtTieniBackup.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtTieniBackup_KeyPress);
            // 
            // lblTieniBackup2
            // 
            this.lblTieniBackup2.AutoSize = true;
            this.lblTieniBackup2.Location = new System.Drawing.Point(432, 198);
            this.lblTieniBackup2.Name = "lblTieniBackup2";
            this.lblTieniBackup2.Size = new System.Drawing.Size(141, 13);
            this.lblTieniBackup2.TabIndex = 13;
            this.lblTieniBackup2.Text = "backups (0 to keep them all)";
            // 
            // Backup
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(605, 277);
            this.Controls.Add(this.lblTieniBackup2);
            this.Controls.Add(this.txtTieniBackup);
            this.Controls.Add(this.lblTieniBackup);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.txtBackupFile);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.progressBar1);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnStart);
            this.Controls.Add(this.btnSelectFolder);
            this.Controls.Add(this.labelPath);
            this.Controls.Add(this.txtPath);
            this.Controls.Add(this.optOttimizzaDB);
            this.Controls.Add(this.optQslImage);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Backup";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "BBLogger Backup";
            this.TopMost = true;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.Backup_FormClosing);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.CheckBox optQslImage;
        private System.Windows.Forms.CheckBox optOttimizzaDB;
        private System.Windows.Forms.TextBox txtPath;
        private System.Windows.Forms.Label labelPath;
        private System.Windows.Forms.Button btnSelectFolder;
        private System.Windows.Forms.Button btnStart;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.ProgressBar progressBar1;
        private System.Windows.Forms.Timer timer1;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox txtBackupFile;
        private System.Windows.Forms.Label lblTieniBackup;
        private System.Windows.Forms.TextBox txtTieniBackup;
        private System.Windows.Forms.Label lblTieniBackup2;
    }
}
