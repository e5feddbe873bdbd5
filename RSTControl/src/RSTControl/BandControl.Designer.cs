namespace RSTControl
{
    partial class BandControl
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(BandControl));
            this.ComboBoxBand = new System.Windows.Forms.ComboBox();
            this.lblBand = new System.Windows.Forms.Label();
            this.CheckBoxBand = new System.Windows.Forms.CheckBox();
            this.SuspendLayout();
            // 
            // comboBoxBand
            // 
            this.ComboBoxBand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBoxBand.FormattingEnabled = true;
            resources.ApplyResources(this.ComboBoxBand, "comboBoxBand");
            this.ComboBoxBand.Name = "comboBoxBand";
            this.ComboBoxBand.SelectedIndexChanged += delegate(System.Object o, System.EventArgs e)
            {
                if (ValueChangedEvent != null) ValueChangedEvent(ComboBoxBand.Text);
            };
            // 
            // lblBand
            // 
            resources.ApplyResources(this.lblBand, "lblBand");
            this.lblBand.Name = "lblBand";
            // 
            // checkBoxBand
            // 
            resources.ApplyResources(this.CheckBoxBand, "checkBoxBand");
            this.CheckBoxBand.BackgroundImage = global::ImageResources.icon_locked;
            this.CheckBoxBand.Name = "checkBoxBand";
            this.CheckBoxBand.UseVisualStyleBackColor = true;
            this.CheckBoxBand.CheckedChanged += delegate(object sender, System.EventArgs e)
            {
                if (CheckBoxBand.Checked)
                    ComboBoxBand.BackColor = System.Drawing.Color.Orange;
                else
                    ComboBoxBand.BackColor = System.Drawing.SystemColors.Window;

            };
            // 
            // BandControl
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.CheckBoxBand);
            this.Controls.Add(this.ComboBoxBand);
            this.Controls.Add(this.lblBand);
            this.Name = "BandControl";
            this.Load += new System.EventHandler(delegate(System.Object o, System.EventArgs e) { });
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.ComboBox ComboBoxBand;
        private System.Windows.Forms.Label lblBand;
        private System.Windows.Forms.CheckBox CheckBoxBand;


    }
}
