using LogOM.Common;

namespace DXCCControl
{
    partial class DXCCControl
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
            this.cbCountry = new System.Windows.Forms.ComboBox();
            this.lblCountry = new System.Windows.Forms.Label();
            this.lblCont = new System.Windows.Forms.Label();
            this.lblITU = new System.Windows.Forms.Label();
            this.cbITU = new System.Windows.Forms.ComboBox();
            this.cbCQ = new System.Windows.Forms.ComboBox();
            this.lblCQ = new System.Windows.Forms.Label();
            this.lbl_Pfx = new System.Windows.Forms.Label();
            this.lblStatus = new System.Windows.Forms.Label();
            this.lblDXCC = new System.Windows.Forms.Label();
            this.lblDxccCaption = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // cbCountry
            // 
            this.cbCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbCountry.FormattingEnabled = true;
            this.cbCountry.Location = new System.Drawing.Point(57, 0);
            this.cbCountry.Name = "cbCountry";
            this.cbCountry.Size = new System.Drawing.Size(157, 21);
            this.cbCountry.TabIndex = 0;
            this.cbCountry.SelectedIndexChanged += new System.EventHandler(this.cbCountry_SelectedIndexChanged);
            // 
            // lblCountry
            // 
            this.lblCountry.AutoSize = true;
            this.lblCountry.Location = new System.Drawing.Point(-2, 3);
            this.lblCountry.Name = "lblCountry";
            this.lblCountry.Size = new System.Drawing.Size(43, 13);
            this.lblCountry.TabIndex = 1;
            this.lblCountry.Text = "Country";
            // 
            // lblCont
            // 
            this.lblCont.AutoSize = true;
            this.lblCont.Font = new System.Drawing.Font(DefaultFont.FontFamily, 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblCont.Location = new System.Drawing.Point(-2, 26);
            this.lblCont.Name = "lblCont";
            this.lblCont.Size = new System.Drawing.Size(15, 13);
            this.lblCont.TabIndex = 2;
            this.lblCont.Text = Resources.Not_Avaliable;
            // 
            // lblITU
            // 
            this.lblITU.AutoSize = true;
            this.lblITU.Location = new System.Drawing.Point(26, 26);
            this.lblITU.Name = "lblITU";
            this.lblITU.Size = new System.Drawing.Size(25, 13);
            this.lblITU.TabIndex = 3;
            this.lblITU.Text = "ITU";
            // 
            // cbITU
            // 
            this.cbITU.FormattingEnabled = true;
            this.cbITU.Location = new System.Drawing.Point(57, 23);
            this.cbITU.Name = "cbITU";
            this.cbITU.Size = new System.Drawing.Size(50, 21);
            this.cbITU.TabIndex = 4;
            // 
            // cbCQ
            // 
            this.cbCQ.FormattingEnabled = true;
            this.cbCQ.Location = new System.Drawing.Point(164, 23);
            this.cbCQ.Name = "cbCQ";
            this.cbCQ.Size = new System.Drawing.Size(50, 21);
            this.cbCQ.TabIndex = 6;
            // 
            // lblCQ
            // 
            this.lblCQ.AutoSize = true;
            this.lblCQ.Location = new System.Drawing.Point(136, 26);
            this.lblCQ.Name = "lblCQ";
            this.lblCQ.Size = new System.Drawing.Size(22, 13);
            this.lblCQ.TabIndex = 5;
            this.lblCQ.Text = "CQ";
            // 
            // lbl_Pfx
            // 
            this.lbl_Pfx.BackColor = System.Drawing.Color.LemonChiffon;
            this.lbl_Pfx.Location = new System.Drawing.Point(-2, 44);
            this.lbl_Pfx.Name = "lbl_Pfx";
            this.lbl_Pfx.Size = new System.Drawing.Size(102, 15);
            this.lbl_Pfx.TabIndex = 7;
            this.lbl_Pfx.Text = string.Empty;
            this.lbl_Pfx.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblStatus
            // 
            this.lblStatus.BackColor = System.Drawing.Color.LemonChiffon;
            this.lblStatus.Location = new System.Drawing.Point(222, 22);
            this.lblStatus.Name = "lblStatus";
            this.lblStatus.Size = new System.Drawing.Size(94, 13);
            this.lblStatus.TabIndex = 8;
            this.lblStatus.Text = string.Empty;
            this.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblDXCC
            // 
            this.lblDXCC.BackColor = System.Drawing.Color.LemonChiffon;
            this.lblDXCC.Location = new System.Drawing.Point(161, 45);
            this.lblDXCC.Name = "lblDXCC";
            this.lblDXCC.Size = new System.Drawing.Size(55, 15);
            this.lblDXCC.TabIndex = 9;
            this.lblDXCC.Text = string.Empty;
            this.lblDXCC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblDxccCaption
            // 
            this.lblDxccCaption.BackColor = System.Drawing.Color.Transparent;
            this.lblDxccCaption.Font = new System.Drawing.Font(DefaultFont.FontFamily, 6.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDxccCaption.Location = new System.Drawing.Point(124, 45);
            this.lblDxccCaption.Name = "lblDxccCaption";
            this.lblDxccCaption.Size = new System.Drawing.Size(39, 15);
            this.lblDxccCaption.TabIndex = 10;
            this.lblDxccCaption.Text = "DXCC";
            this.lblDxccCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // DXCCControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.BackColor = System.Drawing.Color.Transparent;
            this.Controls.Add(this.lblDXCC);
            this.Controls.Add(this.lblDxccCaption);
            this.Controls.Add(this.lblStatus);
            this.Controls.Add(this.lbl_Pfx);
            this.Controls.Add(this.cbCQ);
            this.Controls.Add(this.lblCQ);
            this.Controls.Add(this.cbITU);
            this.Controls.Add(this.lblITU);
            this.Controls.Add(this.lblCont);
            this.Controls.Add(this.lblCountry);
            this.Controls.Add(this.cbCountry);
            this.DoubleBuffered = true;
            this.Name = "DXCCControl";
            this.Size = new System.Drawing.Size(216, 60);
            this.Load += new System.EventHandler(this.DxccControl_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.ComboBox cbCountry;
        private System.Windows.Forms.Label lblCountry;
        private System.Windows.Forms.Label lblCont;
        private System.Windows.Forms.Label lblITU;
        private System.Windows.Forms.ComboBox cbITU;
        private System.Windows.Forms.ComboBox cbCQ;
        private System.Windows.Forms.Label lblCQ;
        private System.Windows.Forms.Label lbl_Pfx;
        private System.Windows.Forms.Label lblStatus;
        private System.Windows.Forms.Label lblDXCC;
        private System.Windows.Forms.Label lblDxccCaption;
    }
}
