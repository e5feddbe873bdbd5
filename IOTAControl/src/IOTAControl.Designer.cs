using System;

namespace IOTAControl
{
    partial class IOTAControl
    {
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(IOTAControl));
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.cbGroup = new System.Windows.Forms.ComboBox();
            this.cbIsland = new System.Windows.Forms.ComboBox();
            this.labelInfo = new System.Windows.Forms.Label();
            this.labelKey = new System.Windows.Forms.Label();
            this.bClear = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // cbGroup
            // 
            this.cbGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbGroup.FormattingEnabled = true;
            resources.ApplyResources(this.cbGroup, "cbGroup");
            this.cbGroup.Name = "cbGroup";
            this.cbGroup.SelectedIndexChanged += new System.EventHandler(this.cbGroup_SelectedIndexChanged);
            this.cbGroup.Enter += new System.EventHandler(this.cbGroup_Enter);
            this.cbGroup.Leave += new System.EventHandler(this.cbGroup_Leave);
            // 
            // cbIsland
            // 
            this.cbIsland.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbIsland.FormattingEnabled = true;
            resources.ApplyResources(this.cbIsland, "cbIsland");
            this.cbIsland.Name = "cbIsland";
            this.cbIsland.SelectedIndexChanged += new System.EventHandler(this.cbIsland_SelectedIndexChanged);
            this.cbIsland.Enter += new System.EventHandler(this.cbIsland_Enter);
            this.cbIsland.Leave += new System.EventHandler(this.cbIsland_Leave);
            // 
            // labelInfo
            // 
            this.labelInfo.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(243)))), ((int)(((byte)(243)))), ((int)(((byte)(243)))));
            this.labelInfo.ForeColor = System.Drawing.Color.OliveDrab;
            resources.ApplyResources(this.labelInfo, "labelInfo");
            this.labelInfo.Name = "labelInfo";
            this.labelInfo.Click += new System.EventHandler(this.labelInfo_Click);
            // 
            // labelKey
            // 
            this.labelKey.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(243)))), ((int)(((byte)(243)))), ((int)(((byte)(243)))));
            this.labelKey.ForeColor = System.Drawing.Color.OliveDrab;
            resources.ApplyResources(this.labelKey, "labelKey");
            this.labelKey.Name = "labelKey";
            this.labelKey.Click += new System.EventHandler(this.labelKey_Click);
            // 
            // bClear
            // 
            this.bClear.BackgroundImage = global::IOTAControl.Properties.Resources.IOTAControl;
            resources.ApplyResources(this.bClear, "bClear");
            this.bClear.Name = "bClear";
            this.bClear.UseVisualStyleBackColor = true;
            this.bClear.Click += new System.EventHandler(this.bClear_Click);
            // 
            // IOTAControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.BackColor = System.Drawing.Color.Transparent;
            this.Controls.Add(this.bClear);
            this.Controls.Add(this.labelKey);
            this.Controls.Add(this.labelInfo);
            this.Controls.Add(this.cbIsland);
            this.Controls.Add(this.cbGroup);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.DoubleBuffered = true;
            this.Name = "IOTAControl";
            resources.ApplyResources(this, "$this");
            this.Load += new System.EventHandler(this.IOTAControl_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
