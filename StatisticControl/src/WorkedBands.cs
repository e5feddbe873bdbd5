/*
 * Shows, for one country taken from a Statistic, a table with one row per band in the user's
 * selected statistic bands and three status columns: phone, CW and digital. ShowInformations
 * stores a clone of the statistic and remembers the given band. It then rebuilds every row,
 * highlighting the given band in light green and alternating white and azure for the others. A
 * call with the same band and the same DXCC as the last one returns without rebuilding. A detached
 * FormWorkedBands, created by the detach button, is kept in a field and gets the same data after
 * each rebuild and on later button clicks, and Clear resets both.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using EXControls;
using LogOM.BE;
using LogOM.Common;
using LogOM.Storage;

namespace StatisticControl
{
    public class WorkedBands : UserControl
    {
        /// <summary>
        /// Stays null until the detach button is first clicked; after that the same form is reused,
        /// not recreated.
        /// </summary>
        private FormWorkedBands detachedForm = null;
        /// <summary>
        /// Holds the clone of the last statistic shown. Its TheCountry is read by the early-exit
        /// check in ShowInformations, and any exception from that check is swallowed so the table
        /// is rebuilt.
        /// </summary>
        LogOM.BE.Statistic m_Statistic = new Statistic();
        /// <summary>
        /// The band last passed to ShowInformations. Together with the DXCC it forms the early-exit
        /// key, and it marks the row to highlight; Clear sets it back to empty.
        /// </summary>
        private string m_ConfirmationOf = string.Empty;


        #region Designer Methodes

        private System.ComponentModel.IContainer components = null;
        private EXControls.EXListView m_ListView;
        private System.Windows.Forms.SplitContainer m_SplitContainer;
        private System.Windows.Forms.ToolStrip m_ToolStrip;
        private System.Windows.Forms.ToolStripButton m_ToolStripButtonDetach;
        private System.Windows.Forms.SplitContainer m_SplitContainer2;
        private System.Windows.Forms.Label m_LabelTitle;
        private System.Windows.Forms.ToolStripButton m_ToolStripButtonHeaderLegend;
        private System.Windows.Forms.ToolStripButton m_ToolStripButtonHeaderLegend2;

        /// <summary>
        /// The outer split keeps the toolbar in its fixed Panel2, and the inner split keeps the
        /// title label in its fixed Panel1 above the list. Only the detach button gets a click
        /// handler. The two legend buttons carry the same key and key_delete images that the status
        /// columns use.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(WorkedBands));
            this.m_SplitContainer = new System.Windows.Forms.SplitContainer();
            this.m_SplitContainer2 = new System.Windows.Forms.SplitContainer();
            this.m_LabelTitle = new System.Windows.Forms.Label();
            this.m_ListView = new EXControls.EXListView();
            this.m_ToolStrip = new System.Windows.Forms.ToolStrip();
            this.m_ToolStripButtonDetach = new System.Windows.Forms.ToolStripButton();
            this.m_ToolStripButtonHeaderLegend = new System.Windows.Forms.ToolStripButton();
            this.m_ToolStripButtonHeaderLegend2 = new System.Windows.Forms.ToolStripButton();
            ((System.ComponentModel.ISupportInitialize)(this.m_SplitContainer)).BeginInit();
            this.m_SplitContainer.Panel1.SuspendLayout();
            this.m_SplitContainer.Panel2.SuspendLayout();
            this.m_SplitContainer.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_SplitContainer2)).BeginInit();
            this.m_SplitContainer2.Panel1.SuspendLayout();
            this.m_SplitContainer2.Panel2.SuspendLayout();
            this.m_SplitContainer2.SuspendLayout();
            this.m_ToolStrip.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_SplitContainer
            // 
            resources.ApplyResources(this.m_SplitContainer, "m_SplitContainer");
            this.m_SplitContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
            this.m_SplitContainer.Name = "m_SplitContainer";
            // 
            // m_SplitContainer.Panel1
            // 
            this.m_SplitContainer.Panel1.Controls.Add(this.m_SplitContainer2);
            // 
            // m_SplitContainer.Panel2
            // 
            this.m_SplitContainer.Panel2.Controls.Add(this.m_ToolStrip);
            // 
            // m_SplitContainer2
            // 
            resources.ApplyResources(this.m_SplitContainer2, "m_SplitContainer2");
            this.m_SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.m_SplitContainer2.Name = "m_SplitContainer2";
            // 
            // m_SplitContainer2.Panel1
            // 
            this.m_SplitContainer2.Panel1.Controls.Add(this.m_LabelTitle);
            // 
            // m_SplitContainer2.Panel2
            // 
            this.m_SplitContainer2.Panel2.Controls.Add(this.m_ListView);
            // 
            // m_LabelTitle
            // 
            resources.ApplyResources(this.m_LabelTitle, "m_LabelTitle");
            this.m_LabelTitle.Name = "m_LabelTitle";
            // 
            // m_ListView
            // 
            this.m_ListView.ControlPadding = 4;
            resources.ApplyResources(this.m_ListView, "m_ListView");
            this.m_ListView.FullRowSelect = true;
            this.m_ListView.GridLines = true;
            this.m_ListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this.m_ListView.MultiSelect = false;
            this.m_ListView.Name = "m_ListView";
            this.m_ListView.OwnerDraw = true;
            this.m_ListView.UseCompatibleStateImageBehavior = false;
            this.m_ListView.View = System.Windows.Forms.View.Details;
            // 
            // m_ToolStrip
            // 
            resources.ApplyResources(this.m_ToolStrip, "m_ToolStrip");
            this.m_ToolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_ToolStripButtonDetach,
            this.m_ToolStripButtonHeaderLegend,
            this.m_ToolStripButtonHeaderLegend2});
            this.m_ToolStrip.Name = "m_ToolStrip";
            // 
            // m_ToolStripButtonDetach
            // 
            this.m_ToolStripButtonDetach.Image = Properties.Resources.page_white_link;
            resources.ApplyResources(this.m_ToolStripButtonDetach, "m_ToolStripButtonDetach");
            this.m_ToolStripButtonDetach.Name = "m_ToolStripButtonDetach";
            this.m_ToolStripButtonDetach.Click += new System.EventHandler(this.ButtonDetach_Execute);
            // 
            // m_ToolStripButtonHeaderLegend
            // 
            this.m_ToolStripButtonHeaderLegend.Image = Properties.Resources.key_delete;
            resources.ApplyResources(this.m_ToolStripButtonHeaderLegend, "m_ToolStripButtonHeaderLegend");
            this.m_ToolStripButtonHeaderLegend.Name = "m_ToolStripButtonHeaderLegend";
            // 
            // m_ToolStripButtonHeaderLegend2
            // 
            this.m_ToolStripButtonHeaderLegend2.Image = Properties.Resources.key;
            resources.ApplyResources(this.m_ToolStripButtonHeaderLegend2, "m_ToolStripButtonHeaderLegend2");
            this.m_ToolStripButtonHeaderLegend2.Name = "m_ToolStripButtonHeaderLegend2";
            // 
            // WorkedBands
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.m_SplitContainer);
            this.DoubleBuffered = true;
            this.Name = "WorkedBands";
            this.m_SplitContainer.Panel1.ResumeLayout(false);
            this.m_SplitContainer.Panel2.ResumeLayout(false);
            this.m_SplitContainer.Panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_SplitContainer)).EndInit();
            this.m_SplitContainer.ResumeLayout(false);
            this.m_SplitContainer2.Panel1.ResumeLayout(false);
            this.m_SplitContainer2.Panel1.PerformLayout();
            this.m_SplitContainer2.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.m_SplitContainer2)).EndInit();
            this.m_SplitContainer2.ResumeLayout(false);
            this.m_ToolStrip.ResumeLayout(false);
            this.m_ToolStrip.PerformLayout();
            this.ResumeLayout(false);

        }

        /// <summary>
        /// Disposes the designer container only when disposing is true, then lets the base class
        /// release the child controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        /// <summary>
        /// Hiding this button removes the only way this control offers to open the detached window.
        /// </summary>
        public bool ShowDetach
        {
            get { return this.m_ToolStripButtonDetach.Visible; }
            set { this.m_ToolStripButtonDetach.Visible = value; }
        }
        
        /// <summary>
        /// The columns can only be added after InitializeComponent, because that is where
        /// m_ListView is created.
        /// </summary>
        public WorkedBands()
        {
            this.InitializeComponent();

            // Column erzeugen
            EXControls.EXColumnHeader columnBand = new EXControls.EXColumnHeader("Band");
            
            // Each status column draws the key image for true and key_delete for false, in a
            // centred 45-pixel cell.
            EXControls.EXBoolColumnHeader columnPhoneStatus = new EXControls.EXBoolColumnHeader("Phone Confirmed");
            columnPhoneStatus.TrueImage = global::StatisticControl.Properties.Resources.key;
            columnPhoneStatus.FalseImage = global::StatisticControl.Properties.Resources.key_delete;
            columnPhoneStatus.Width = 45;
            columnPhoneStatus.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;

            EXControls.EXBoolColumnHeader columnCwStatus = new EXControls.EXBoolColumnHeader("Cw Confirmed");
            columnCwStatus.TrueImage = global::StatisticControl.Properties.Resources.key;
            columnCwStatus.FalseImage = global::StatisticControl.Properties.Resources.key_delete;
            columnCwStatus.Width = 45;
            columnCwStatus.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;

            EXControls.EXBoolColumnHeader columnDigitalStatus = new EXControls.EXBoolColumnHeader("Digital Confirmed");
            columnDigitalStatus.TrueImage = global::StatisticControl.Properties.Resources.key;
            columnDigitalStatus.FalseImage = global::StatisticControl.Properties.Resources.key_delete;
            columnDigitalStatus.Width = 45;
            columnDigitalStatus.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;

            
            // Column einfügen
            this.m_ListView.Columns.Add(columnBand);
            // The order Band, Phone, Cw, Digital must match the order in which ShowInformations
            // adds subitems, or cells land under the wrong header.
            this.m_ListView.Columns.Add(columnPhoneStatus);
            this.m_ListView.Columns.Add(columnCwStatus);
            this.m_ListView.Columns.Add(columnDigitalStatus);
        }

        public void ShowInformations(LogOM.BE.Statistic stat, string actualBand, bool isRepeater)
        {
            try
            {
                // A repeated call for the same band and country returns before touching the list,
                // so the rows and the detached form keep their current content.
                if (actualBand == m_ConfirmationOf && stat.TheCountry.Dxcc == m_Statistic.TheCountry.Dxcc)
                {
                    return;
                }
            }
            catch
            { }
            // There is no catch here, so an exception during the rebuild still reaches the caller.
            // The finally block still resumes layout and updates the detached form.
            try
            {
                // Informationen merken
                m_Statistic = (Statistic)stat.Clone();
                // Land eintragen
                this.m_LabelTitle.Text = m_Statistic.TheCountry.CountryName;
                // Set before the loop, because every row compares its band name with this value to
                // decide on the green highlight.
                m_ConfirmationOf = actualBand;

                // Suspend Layout
                this.m_ListView.SuspendLayout();

                // Items löschen
                this.m_ListView.Items.Clear();

                string vFont = String.Empty;
                Color vFontColor = Color.Black;
                EXControls.EXListViewItem itemTmp;
                System.Drawing.Color lineColor = Color.White;
                int iLineNr = 0;

                // Alle Bänder
                foreach (string bandName in LogOM.Storage.Storage.TheUserConfiguration.SelectedStatisticBand)
                {
                    vFont = string.Empty;
                    vFontColor = Color.Black;
                    lineColor = Color.White;

                    // iLineNr is post-incremented, so rows 0, 1, 2 get White, Azure, White. The
                    // counter also runs for the highlighted row, which keeps the stripe pattern
                    // unbroken below it.
                    if (((iLineNr++) % 2) != 0)
                        lineColor = Color.Azure;
                    else
                        lineColor = Color.White;

                    // Erstmal hinzufügen
                    itemTmp = new EXControls.EXListViewItem(bandName);
                    // With this off, each subitem uses its own BackColor. That is why every cell
                    // below sets the highlight or stripe colour separately.
                    itemTmp.UseItemStyleForSubItems = false;
                    itemTmp.Text = bandName;

                    // Every status cell of this row is taken from the worked flags of this band
                    // object.
                    LogOM.BE.Band tmpBand = m_Statistic.GetBand(bandName);



                    #region Background
                    // Background
                    if (m_ConfirmationOf == bandName)
                        itemTmp.BackColor = Color.LightGreen;
                    else
                        itemTmp.BackColor = lineColor;
                    #endregion

                    #region Phone Confirmed
                    //
                    // Phone Confirmed Kolumn
                    //
                    EXControls.EXBoolListViewSubItem itemConfirmedPhone = new EXControls.EXBoolListViewSubItem();

                    // The cell has three outcomes. Not worked gives an empty plain subitem with no
                    // image. Worked with LotwAndQslConfirmed true gives true, drawn as the key
                    // image. Worked but not confirmed gives false, drawn as key_delete.
                    if (tmpBand.WorkedStatus.Phone.Worked)
                    {
                        if (tmpBand.WorkedStatus.Phone.LotwAndQslConfirmed == true)
                        {
                            itemConfirmedPhone = new EXControls.EXBoolListViewSubItem(true);
                        }
                        else
                        {
                            itemConfirmedPhone = new EXControls.EXBoolListViewSubItem(false);
                        }
                    }

                    // The colour is set even when the band is not worked. In that case this
                    // subitem is then discarded in favour of the empty one below.
                    if (m_ConfirmationOf == bandName)
                        itemConfirmedPhone.BackColor = Color.LightGreen;
                    else
                        itemConfirmedPhone.BackColor = lineColor;


                    if (tmpBand.WorkedStatus.Phone.Worked)
                    {
                        // Hinzufügen
                        itemTmp.SubItems.Add(itemConfirmedPhone);
                    }
                    else
                    {
                        // Leeres
                        EXControls.EXListViewSubItem itemEmpty = new EXControls.EXListViewSubItem();
                        if (m_ConfirmationOf == bandName)
                            itemEmpty.BackColor = Color.LightGreen;
                        else
                            itemEmpty.BackColor = lineColor;

                        // Hinzufügen
                        itemTmp.SubItems.Add(itemEmpty);
                    }
                    #endregion

                    #region Cw Confirmed
                    //
                    // Cw Confirmed Kolumn
                    //
                    EXControls.EXBoolListViewSubItem itemConfirmedCw = new EXControls.EXBoolListViewSubItem();
                    // Same three-way rule as the phone column, applied to the CW status.
                    if (tmpBand.WorkedStatus.Cw.Worked)
                    {
                        if (tmpBand.WorkedStatus.Cw.LotwAndQslConfirmed == true)
                        {
                            itemConfirmedCw = new EXControls.EXBoolListViewSubItem(true);
                        }
                        else
                        {
                            itemConfirmedCw = new EXControls.EXBoolListViewSubItem(false);
                        }

                    }
                    if (m_ConfirmationOf == bandName)
                        itemConfirmedCw.BackColor = Color.LightGreen;
                    else
                        itemConfirmedCw.BackColor = lineColor;


                    if (tmpBand.WorkedStatus.Cw.Worked)
                    {
                        // Hinzufügen
                        itemTmp.SubItems.Add(itemConfirmedCw);
                    }
                    else
                    {
                        // Leeres
                        EXControls.EXListViewSubItem itemEmpty = new EXControls.EXListViewSubItem();
                        if (m_ConfirmationOf == bandName)
                            itemEmpty.BackColor = Color.LightGreen;
                        else
                            itemEmpty.BackColor = lineColor;

                        // Hinzufügen
                        itemTmp.SubItems.Add(itemEmpty);
                    }
                    #endregion

                    #region Digital Confirmed
                    //
                    // Digital Confirmed Kolumn
                    //
                    EXControls.EXBoolListViewSubItem itemConfirmedDigital = new EXControls.EXBoolListViewSubItem();
                    // Same three-way rule again, applied to the digital status.
                    if (tmpBand.WorkedStatus.Digital.Worked)
                    {

                        if (tmpBand.WorkedStatus.Digital.LotwAndQslConfirmed == true)
                        {
                            itemConfirmedDigital = new EXControls.EXBoolListViewSubItem(true);
                        }
                        else
                        {
                            itemConfirmedDigital = new EXControls.EXBoolListViewSubItem(false);
                        }
                    }
                    if (m_ConfirmationOf == bandName)
                        itemConfirmedDigital.BackColor = Color.LightGreen;
                    else
                        itemConfirmedDigital.BackColor = lineColor;


                    if (tmpBand.WorkedStatus.Digital.Worked)
                    {
                        // Hinzufügen
                        itemTmp.SubItems.Add(itemConfirmedDigital);
                    }
                    else
                    {
                        // Leeres
                        EXControls.EXListViewSubItem itemEmpty = new EXControls.EXListViewSubItem();
                        if (m_ConfirmationOf == bandName)
                            itemEmpty.BackColor = Color.LightGreen;
                        else
                            itemEmpty.BackColor = lineColor;

                        // Hinzufügen
                        itemTmp.SubItems.Add(itemEmpty);
                    }
                    #endregion

                    //
                    // Hinzufügen
                    //
                    this.m_ListView.Items.Add(itemTmp);
                }
            }
            finally
            {
                // Resume Layout
                this.m_ListView.ResumeLayout();


                // Datenanzeige updaten
                try
                {
                    // Only a visible detached form is updated. A hidden one gets the current data
                    // on the next detach click, and any error here is swallowed.
                    if (this.detachedForm != null)
                    {
                        if (this.detachedForm.Visible == true)
                        {
                            // Passes the stored clone and band, not the caller's objects, so the
                            // detached form matches what this control shows.
                            this.detachedForm.ShowInformations(m_Statistic, m_ConfirmationOf, true);
                        }
                    }

                }
                catch
                { }
            }

        }

        /// <summary>
        /// Resets the title, rows, stored statistic and band. A later call with a non-empty band
        /// therefore does not hit the early exit. The detached form is cleared whether it is
        /// visible or not, and any exception is logged instead of thrown.
        /// </summary>
        public void Clear()
        {
            try
            {
                // Basis-Informationen
                this.m_LabelTitle.Text = String.Empty;
                this.m_ListView.Items.Clear();

                // Eigene Informationen
                m_Statistic = new Statistic();
                m_ConfirmationOf = String.Empty;

                // Datenanzeige updaten
                if (this.detachedForm != null)
                {
                    this.detachedForm.Clear();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// On later clicks the existing form is refilled, made visible if hidden, and brought to
        /// the front. If that block throws, the code falls through and a new form replaces the
        /// stored one.
        /// </summary>
        private void ButtonDetach_Execute(object sender, EventArgs e)
        {
            try
            {
                // Detach
                if (this.detachedForm != null)
                {
                    this.detachedForm.ShowInformations(m_Statistic, m_ConfirmationOf, true);

                    if (this.detachedForm.Visible == false)
                    {
                        this.detachedForm.Visible = true;
                    }
                    this.detachedForm.BringToFront();
                    return;
                }
            }
            catch
            { }


            // Detach
            this.detachedForm = new FormWorkedBands();
            // The new form is shown first and filled afterwards with the stored statistic and
            // band.
            this.detachedForm.Show();
            this.detachedForm.ShowInformations(m_Statistic, m_ConfirmationOf, true);
        }
    }
}
