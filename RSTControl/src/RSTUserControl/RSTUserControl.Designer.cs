using System.ComponentModel;
using System.Windows.Forms;

namespace RSTUserControl
{
    partial class RSTUserControl
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private IContainer components = null;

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

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.rstTextBox = new System.Windows.Forms.TextBox();
            this.rstComboBox = new System.Windows.Forms.ComboBox();
            this.SuspendLayout();
            // 
            // rstTextBox
            // 
            this.rstTextBox.BackColor = System.Drawing.SystemColors.Window;
            this.rstTextBox.Location = new System.Drawing.Point(0, 0);
            this.rstTextBox.Name = "rstTextBox";
            this.rstTextBox.Size = new System.Drawing.Size(78, 20);
            this.rstTextBox.TabIndex = 0;
            this.rstTextBox.KeyUp += new System.Windows.Forms.KeyEventHandler(this.RSTTextBox_KeyUp);
            // 
            // rstComboBox
            // 
            this.rstComboBox.BackColor = System.Drawing.Color.LightGray;
            this.rstComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.rstComboBox.ForeColor = System.Drawing.Color.RoyalBlue;
            this.rstComboBox.FormattingEnabled = true;
            this.rstComboBox.Location = new System.Drawing.Point(0, 20);
            this.rstComboBox.Name = "rstComboBox";
            this.rstComboBox.Size = new System.Drawing.Size(62, 21);
            this.rstComboBox.TabIndex = 1;
            this.rstComboBox.TabStop = false;
            this.rstComboBox.SelectedIndexChanged += new System.EventHandler(this.RSTComboBox_SelectedIndexChanged);
            this.rstComboBox.MouseClick += new System.Windows.Forms.MouseEventHandler(this.RSTComboBox_MouseClick);
            // 
            // RSTUserControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.rstComboBox);
            this.Controls.Add(this.rstTextBox);
            this.Name = "RSTUserControl";
            this.Size = new System.Drawing.Size(80, 42);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.TextBox rstTextBox;
        private System.Windows.Forms.ComboBox rstComboBox;
    }
}
