namespace RSTControl
{
    partial class DistanceControl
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
            this.TextBoxDistance = new System.Windows.Forms.TextBox();
            this.lblKilometers = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // TextBoxDistance
            // 
            this.TextBoxDistance.Location = new System.Drawing.Point(0, 0);
            this.TextBoxDistance.Name = "TextBoxDistance";
            this.TextBoxDistance.ReadOnly = true;
            this.TextBoxDistance.Size = new System.Drawing.Size(56, 20);
            this.TextBoxDistance.TabIndex = 100;
            // 
            // lblKilometers
            // 
            this.lblKilometers.AutoSize = true;
            this.lblKilometers.BackColor = System.Drawing.Color.LightGray;
            this.lblKilometers.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblKilometers.Location = new System.Drawing.Point(62, 3);
            this.lblKilometers.Name = "lblKilometers";
            this.lblKilometers.Size = new System.Drawing.Size(24, 15);
            this.lblKilometers.TabIndex = 101;
            this.lblKilometers.Text = "km";
            this.lblKilometers.Click += new System.EventHandler(this.lblKilometers_Click);
            // 
            // DistanceControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.lblKilometers);
            this.Controls.Add(this.TextBoxDistance);
            this.Name = "DistanceControl";
            this.Size = new System.Drawing.Size(93, 20);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.TextBox TextBoxDistance;
        private System.Windows.Forms.Label lblKilometers;
    }
}
