namespace DataGridViewCustom
{
	partial class ExternalLookup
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

		#region Windows Form Designer generated code

		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ExternalLookup));
			this.log4OMDataGrid1 = new Log4OMDataGrid();
			this.SuspendLayout();
			// 
			// log4OMDataGrid1
			// 
			resources.ApplyResources(this.log4OMDataGrid1, ResourceStrings.GetString(2073172133));
			this.log4OMDataGrid1.AllowUserToDeleteRows = false;
			this.log4OMDataGrid1.AutonomousSearch = true;
			this.log4OMDataGrid1.CheckboxName = string.Empty;
			this.log4OMDataGrid1.ConfigType = LogOM.BE.ConfigurationType.ExternalLookup;
			this.log4OMDataGrid1.Cursor = System.Windows.Forms.Cursors.Default;
			this.log4OMDataGrid1.GridName = string.Empty;
			this.log4OMDataGrid1.MaxItems = 5000;
			this.log4OMDataGrid1.MultiSelect = false;
			this.log4OMDataGrid1.Name = ResourceStrings.GetString(2073172133);
			this.log4OMDataGrid1.ReadOnlyGrid = true;
			this.log4OMDataGrid1.ShowCheckbox = false;
			this.log4OMDataGrid1.ShowClublog = false;
			this.log4OMDataGrid1.ShowDetachButton = false;
			this.log4OMDataGrid1.ShowEdit = false;
			this.log4OMDataGrid1.ShowHamQth = false;
			this.log4OMDataGrid1.ShowHrdLog = false;
			this.log4OMDataGrid1.ShowQrzCom = false;
			this.log4OMDataGrid1.TabStop = false;
			this.log4OMDataGrid1.VisualizationMethod = DataGridVisualizationMethod.UseLog;
			// 
			// ExternalLookup
			// 
			resources.ApplyResources(this, ResourceStrings.GetString(2073172210));
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
			this.Controls.Add(this.log4OMDataGrid1);
			this.Name = ResourceStrings.GetString(2073172146);
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.ExternalLookup_FormClosing);
			this.Load += new System.EventHandler(this.ExternalLookup_Load);
			this.ResumeLayout(false);
		}

		#endregion

		private Log4OMDataGrid log4OMDataGrid1;
	}
}
