using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace AwardControl
{
  public partial class SubmissionForm
  {
    private IContainer components = null;
    private SplitContainer splitContainer;
    private DataGridView qslMessagesView;
    private Button submitButton;
    private ProgressBar submitProgressBar;
    private GroupBox resultGroupBox;
    private Label tbResBand;
    private Label tbResMode;
    private Label tbResContactedCountry;
    private Label resCWCountryLabel;
    private Label captionLabel1;
    private Label resAwardLabel;
    private Label captionLabel2;
    private Label captionLabel3;
    private Label resCWBandLabel;
    private Label resBandLabel;
    private Label captionLabel4;
    private Label modeFilteredLabel;
    private Label contactedCountryLabel;
    private Label captionLabel5;
    private Label captionLabel6;
    private Label captionLabel7;

    protected override void Dispose(bool disposing)
    {
      if (disposing && components != null)
      {
        components.Dispose();
      }

      base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
      ComponentResourceManager resources = new ComponentResourceManager(typeof(SubmissionForm));
      this.splitContainer = new SplitContainer();
      this.qslMessagesView = new DataGridView();
      this.resultGroupBox = new GroupBox();
      this.captionLabel5 = new Label();
      this.captionLabel6 = new Label();
      this.captionLabel7 = new Label();
      this.modeFilteredLabel = new Label();
      this.contactedCountryLabel = new Label();
      this.resBandLabel = new Label();
      this.captionLabel4 = new Label();
      this.tbResBand = new Label();
      this.tbResMode = new Label();
      this.tbResContactedCountry = new Label();
      this.resCWCountryLabel = new Label();
      this.captionLabel1 = new Label();
      this.resAwardLabel = new Label();
      this.captionLabel2 = new Label();
      this.captionLabel3 = new Label();
      this.resCWBandLabel = new Label();
      this.submitProgressBar = new ProgressBar();
      this.submitButton = new Button();
      ((ISupportInitialize)this.splitContainer).BeginInit();
      this.splitContainer.Panel1.SuspendLayout();
      this.splitContainer.Panel2.SuspendLayout();
      this.splitContainer.SuspendLayout();
      ((ISupportInitialize)this.qslMessagesView).BeginInit();
      this.resultGroupBox.SuspendLayout();
      this.SuspendLayout();

      resources.ApplyResources(this.splitContainer, StringLookup.cc(-553677937));
      this.splitContainer.FixedPanel = FixedPanel.Panel2;
      this.splitContainer.Name = StringLookup.cc(-553677937);

      resources.ApplyResources(this.splitContainer.Panel1, StringLookup.cc(-553677935));
      this.splitContainer.Panel1.Controls.Add(this.qslMessagesView);

      resources.ApplyResources(this.splitContainer.Panel2, StringLookup.cc(-553677892));
      this.splitContainer.Panel2.Controls.Add(this.resultGroupBox);
      this.splitContainer.Panel2.Controls.Add(this.submitProgressBar);
      this.splitContainer.Panel2.Controls.Add(this.submitButton);

      resources.ApplyResources(this.qslMessagesView, StringLookup.cc(-553678241));
      this.qslMessagesView.AllowUserToAddRows = false;
      this.qslMessagesView.AllowUserToDeleteRows = false;
      this.qslMessagesView.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      this.qslMessagesView.Name = StringLookup.cc(-553678241);
      this.qslMessagesView.CellClick += new DataGridViewCellEventHandler(this.QslMessagesView_CellClick);
      this.qslMessagesView.CellDoubleClick += new DataGridViewCellEventHandler(this.QslMessagesView_CellDoubleClick);

      resources.ApplyResources(this.resultGroupBox, StringLookup.cc(-553674469));
      this.resultGroupBox.Controls.Add(this.captionLabel5);
      this.resultGroupBox.Controls.Add(this.captionLabel6);
      this.resultGroupBox.Controls.Add(this.captionLabel7);
      this.resultGroupBox.Controls.Add(this.modeFilteredLabel);
      this.resultGroupBox.Controls.Add(this.contactedCountryLabel);
      this.resultGroupBox.Controls.Add(this.resBandLabel);
      this.resultGroupBox.Controls.Add(this.captionLabel4);
      this.resultGroupBox.Controls.Add(this.tbResBand);
      this.resultGroupBox.Controls.Add(this.tbResMode);
      this.resultGroupBox.Controls.Add(this.tbResContactedCountry);
      this.resultGroupBox.Controls.Add(this.resCWCountryLabel);
      this.resultGroupBox.Controls.Add(this.captionLabel1);
      this.resultGroupBox.Controls.Add(this.resAwardLabel);
      this.resultGroupBox.Controls.Add(this.captionLabel2);
      this.resultGroupBox.Controls.Add(this.captionLabel3);
      this.resultGroupBox.Controls.Add(this.resCWBandLabel);
      this.resultGroupBox.Name = StringLookup.cc(-553674469);
      this.resultGroupBox.TabStop = false;

      resources.ApplyResources(this.captionLabel5, StringLookup.cc(-553675865));
      this.captionLabel5.Name = StringLookup.cc(-553675865);

      resources.ApplyResources(this.captionLabel6, StringLookup.cc(-553676194));
      this.captionLabel6.Name = StringLookup.cc(-553676194);

      resources.ApplyResources(this.captionLabel7, StringLookup.cc(-553675937));
      this.captionLabel7.Name = StringLookup.cc(-553675937);

      resources.ApplyResources(this.modeFilteredLabel, StringLookup.cc(-553678214));
      this.modeFilteredLabel.BackColor = Color.Aquamarine;
      this.modeFilteredLabel.BorderStyle = BorderStyle.FixedSingle;
      this.modeFilteredLabel.Name = StringLookup.cc(-553678214);

      resources.ApplyResources(this.contactedCountryLabel, StringLookup.cc(-553678324));
      this.contactedCountryLabel.BackColor = Color.Aquamarine;
      this.contactedCountryLabel.BorderStyle = BorderStyle.FixedSingle;
      this.contactedCountryLabel.Name = StringLookup.cc(-553678324);

      resources.ApplyResources(this.resBandLabel, StringLookup.cc(-553678314));
      this.resBandLabel.BackColor = Color.White;
      this.resBandLabel.BorderStyle = BorderStyle.FixedSingle;
      this.resBandLabel.ForeColor = Color.DarkGray;
      this.resBandLabel.Name = StringLookup.cc(-553678314);

      resources.ApplyResources(this.captionLabel4, StringLookup.cc(-553675980));
      this.captionLabel4.Name = StringLookup.cc(-553675980);

      resources.ApplyResources(this.tbResBand, StringLookup.cc(-553678278));
      this.tbResBand.BorderStyle = BorderStyle.FixedSingle;
      this.tbResBand.Name = StringLookup.cc(-553678278);

      resources.ApplyResources(this.tbResMode, StringLookup.cc(-553678284));
      this.tbResMode.BorderStyle = BorderStyle.FixedSingle;
      this.tbResMode.Name = StringLookup.cc(-553678284);

      resources.ApplyResources(this.tbResContactedCountry, StringLookup.cc(-553678138));
      this.tbResContactedCountry.BorderStyle = BorderStyle.FixedSingle;
      this.tbResContactedCountry.Name = StringLookup.cc(-553678138);

      resources.ApplyResources(this.resCWCountryLabel, StringLookup.cc(-553678123));
      this.resCWCountryLabel.BackColor = Color.White;
      this.resCWCountryLabel.BorderStyle = BorderStyle.FixedSingle;
      this.resCWCountryLabel.ForeColor = Color.DarkGray;
      this.resCWCountryLabel.Name = StringLookup.cc(-553678123);

      resources.ApplyResources(this.captionLabel1, StringLookup.cc(-553675833));
      this.captionLabel1.Name = StringLookup.cc(-553675833);

      resources.ApplyResources(this.resAwardLabel, StringLookup.cc(-553678087));
      this.resAwardLabel.BackColor = Color.White;
      this.resAwardLabel.BorderStyle = BorderStyle.FixedSingle;
      this.resAwardLabel.ForeColor = Color.DarkGray;
      this.resAwardLabel.Name = StringLookup.cc(-553678087);

      resources.ApplyResources(this.captionLabel2, StringLookup.cc(-553673563));
      this.captionLabel2.Name = StringLookup.cc(-553673563);

      resources.ApplyResources(this.captionLabel3, StringLookup.cc(-553674329));
      this.captionLabel3.Name = StringLookup.cc(-553674329);

      resources.ApplyResources(this.resCWBandLabel, StringLookup.cc(-553678206));
      this.resCWBandLabel.BackColor = Color.White;
      this.resCWBandLabel.BorderStyle = BorderStyle.FixedSingle;
      this.resCWBandLabel.ForeColor = Color.DarkGray;
      this.resCWBandLabel.Name = StringLookup.cc(-553678206);

      resources.ApplyResources(this.submitProgressBar, StringLookup.cc(-553678166));
      this.submitProgressBar.Name = StringLookup.cc(-553678166);

      resources.ApplyResources(this.submitButton, StringLookup.cc(-553678145));
      this.submitButton.BackColor = Color.Gold;
      this.submitButton.Name = StringLookup.cc(-553678145);
      this.submitButton.UseVisualStyleBackColor = false;
      this.submitButton.Click += new System.EventHandler(this.SubmitButton_Click);

      resources.ApplyResources(this, StringLookup.cc(-553674685));
      this.AutoScaleMode = AutoScaleMode.Inherit;
      this.Controls.Add(this.splitContainer);
      this.DoubleBuffered = true;
      this.FormBorderStyle = FormBorderStyle.SizableToolWindow;
      this.Name = StringLookup.cc(-553680505);
      this.splitContainer.Panel1.ResumeLayout(false);
      this.splitContainer.Panel2.ResumeLayout(false);
      ((ISupportInitialize)this.splitContainer).EndInit();
      this.splitContainer.ResumeLayout(false);
      ((ISupportInitialize)this.qslMessagesView).EndInit();
      this.resultGroupBox.ResumeLayout(false);
      this.resultGroupBox.PerformLayout();
      this.ResumeLayout(false);
    }
  }
}
