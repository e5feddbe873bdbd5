/*
 * Hosts one WorkedBands control in a sizable tool window and passes ShowInformations and Clear
 * straight through to it. User configuration restores the window's position on load and saves it
 * while closing, and the form disposes itself once closed.
 */
using System;
using System.Windows.Forms;
using LogOM.BE;
using LogOM.Storage;
using LogOM.Common;

namespace StatisticControl
{
    public class FormWorkedBands : Form
    {
        private System.ComponentModel.IContainer components;
        private WorkedBands workedBands1;

        public FormWorkedBands()
        {
            InitializeComponent();
        }


        public void ShowInformations (Statistic stat, string actualBand, bool isRepeater)
        {
            workedBands1.ShowInformations(stat, actualBand, isRepeater);
        }

        private void Form_FormClosed(object sender, FormClosedEventArgs e)
        {
            // After closing, this instance is disposed, so callers must create a new form instead
            // of showing it again.
            this.Dispose();
        }

        public void Clear()
        {
            workedBands1.Clear();
        }

        private void Form_FormClosing(object sender, FormClosingEventArgs e)
        {
            Storage.TheUserConfiguration.FormPositions.AddLocation(this);
        }

        protected override void Dispose(bool disposing)
        {
            // InitializeComponent never assigns components, so the null check keeps it from
            // throwing here.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormWorkedBands));
            this.workedBands1 = new WorkedBands();
            this.SuspendLayout();
            // 
            // workedBands1
            // 
            resources.ApplyResources(this.workedBands1, StringLookup.al(-1362238946));
            this.workedBands1.Name = StringLookup.al(-1362238946);
            this.workedBands1.ShowDetach = false;
            // 
            // FormWorkedBands
            // 
            resources.ApplyResources(this, StringLookup.al(-1362238879));
            this.AutoScaleMode = AutoScaleMode.Inherit;
            this.Controls.Add(this.workedBands1);
            this.FormBorderStyle = FormBorderStyle.SizableToolWindow;
            this.Name = StringLookup.al(-1362238939);
            this.FormClosing += new FormClosingEventHandler(this.Form_FormClosing);
            this.FormClosed += new FormClosedEventHandler(this.Form_FormClosed);
            this.Load += new EventHandler((sender, e) =>
            {
                Storage.TheUserConfiguration.FormPositions.UpdateFormStatus(this);
            });
            this.ResumeLayout(false);
        }
    }
}
