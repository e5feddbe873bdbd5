/*
 * Shows a set of contacts in a custom grid and turns toolbar clicks into export requests. The grid
 * is filled either from query parameters or from an in-memory log, depending on which constructor
 * runs. Each export handler walks either every grid row or only the selected rows. It keeps the
 * rows whose Tag is exactly a QSO, packs them into a new Log and raises one of four export events.
 * Context-menu actions from the grid are relayed outward by a handler attached when the form
 * loads. InitializeComponent must run before anything touches the grid, because it creates the
 * grid.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using LogOM.BE;
using LogOM.Common;
using LogOM.Storage;
using DataGridViewCustom;

namespace AwardControl
{
    /// <summary>
    /// Read-only grid of logged contacts; every export button gathers QSO objects from the grid
    /// rows and hands them to a subscriber, so this form writes no file itself.
    /// </summary>
    public class FormShowSOTAQsl : Form
    {
        /// <summary>
        /// Raised with the grid's own action string and contact id, passed through unchanged.
        /// </summary>
        public delegate void ContextMenuClickHandler(string action, string qsoId);

        /// <summary>
        /// Both ADIF buttons raise this with a freshly built Log, which may hold no contacts.
        /// </summary>
        public delegate void ExportToAdifHandler(Log tempLog);

        /// <summary>
        /// Both activator menu items raise this, but only when the collected Log has at least one
        /// QSO.
        /// </summary>
        public delegate void ExportToSotaActivatorHandler(Log tempLog);

        /// <summary>
        /// Both chaser menu items raise this, and like the activator event, never with an empty
        /// Log.
        /// </summary>
        public delegate void ExportToSotaChaserHandler(Log tempLog);

        /// <summary>
        /// Both SWL buttons raise this, including with an empty Log when no row holds a QSO.
        /// </summary>
        public delegate void ExportToCSVHandler(Log tempLog);

        /// <summary>
        /// All five events are null until someone subscribes, and every raising method checks for
        /// null before calling.
        /// </summary>
        public event ContextMenuClickHandler ContextMenuClickEvent;

        public event ExportToAdifHandler ExportToAdifEvent;

        public event ExportToSotaActivatorHandler ExportToSotaActivatorEvent;

        public event ExportToSotaChaserHandler ExportToSotaChaserEvent;

        public event ExportToCSVHandler ExportToCSVEvent;

        /// <summary>
        /// InitializeComponent never assigns this, so it stays null and Dispose skips it.
        /// </summary>
        private IContainer components = null;

        /// <summary>
        /// Supplies the rows for every export and raises the context-menu actions that this form
        /// relays.
        /// </summary>
        private DataGridViewCustom.Log4OMDataGrid log4OMDataGrid;

        private SplitContainer splitContainer;

        private ToolStrip toolStrip;

        private ToolStripButton toolStripExportAdif;

        private ToolStripButton toolStripExportSelectedAdif;

        private ToolStripButton toolStripExportSwl;

        private ToolStripButton toolStripExportSelectedSwl;

        private ToolStripDropDownButton toolStripDropDownSota;

        private ToolStripMenuItem toolStripExportSotaActivator;

        private ToolStripMenuItem toolStripGenerateSotaActivatorFile;

        private ToolStripSeparator toolStripSeparator;

        private ToolStripMenuItem toolStripExportSotaChaser;

        private ToolStripMenuItem toolStripGenerateSotaChaserSwlFile;

        /// <summary>
        /// Public field; nothing in this form assigns it after construction.
        /// </summary>
        public string QsoId = string.Empty;

        /// <summary>
        /// Filled from a query; keeps the designer's UseQueryParameters visualization mode.
        /// </summary>
        public FormShowSOTAQsl(QueryParameters qps)
        {
            // Creates the grid that the next line updates, so it must come first.
            InitializeComponent();
            // The grid is still in the UseQueryParameters mode set by InitializeComponent, so it
            // reads the query.
            log4OMDataGrid.Update(qps);
        }

        /// <summary>
        /// Shows an in-memory log; the mode must be switched to UseLogs before Update, or the grid
        /// keeps the query mode set in InitializeComponent.
        /// </summary>
        public FormShowSOTAQsl(Log tempLog)
        {
            InitializeComponent();

            this.log4OMDataGrid.VisualizationMethod = DataGridViewCustom.DataGridVisualizationMethod.UseLogs;
            // In UseLogs mode the grid shows this Log's contacts instead of running a query.
            this.log4OMDataGrid.Update(tempLog);
        }

        /// <summary>
        /// Load fires once per form instance, so the relay handler is attached only once.
        /// </summary>
        private void FormShowSOTAQsl_Load(object sender, EventArgs e)
        {
            // Subscribed in Load rather than the constructor, so the relay is only live once the
            // form is shown.
            this.log4OMDataGrid.ContextMenuClickEvent += new DataGridViewCustom.Log4OMDataGrid.ContextMenuClickHandler(log4OMDataGrid_ContextMenuClickEvent);
        }

        /// <summary>
        /// Forwards grid context-menu actions; with no subscriber the click is dropped silently.
        /// </summary>
        private void log4OMDataGrid_ContextMenuClickEvent(string action, string qsoId)
        {
            if (this.ContextMenuClickEvent != null)
            {
                // The action string and id come straight from the grid and are not checked here.
                this.ContextMenuClickEvent(action, qsoId);
            }
        }

        /// <summary>
        /// Exports every grid row; with no ADIF subscriber nothing is collected at all.
        /// </summary>
        private void toolStripExportAdif_Click(object sender, EventArgs e)
        {
            try
            {
                if (this.ExportToAdifEvent != null)
                {
                    // A new Log is built on every click, so no earlier export leaks into this one.
                    Log list = new Log();

                    // Rows holds every row in the grid, whether or not it is selected.
                    foreach (DataGridViewRow row in this.log4OMDataGrid.dataGridViewMain.Rows)
                    {
                        // Only rows tagged with an exact QSO type are exported; untagged rows and
                        // subclasses of QSO are skipped.
                        if (row.Tag != null && row.Tag.GetType() == typeof(QSO))
                        {
                            // The exact type check above guarantees this cast succeeds, and the
                            // row's Tag object itself is added.
                            list.Add((QSO)row.Tag);
                        }
                    }

                    // Unlike the award exports, an empty list is still passed on here.
                    this.ExportToAdifEvent(list);
                }
            }
            catch (Exception err)
            {
                // Any failure, including one thrown by the subscriber, is only logged; the user
                // sees nothing.
                LogWriter.Write(err);
            }
        }

        /// <summary>
        /// Same as the full export, but only the rows the user selected, in the grid's selection
        /// order.
        /// </summary>
        private void toolStripExportSelectedAdif_Click(object sender, EventArgs e)
        {
            try
            {
                if (this.ExportToAdifEvent != null)
                {
                    Log list = new Log();

                    // With nothing selected, the loop adds nothing. For example, three selected
                    // rows where one has no Tag give a Log of two QSOs.
                    foreach (DataGridViewRow row in this.log4OMDataGrid.dataGridViewMain.SelectedRows)
                    {
                        if (row.Tag != null && row.Tag.GetType() == typeof(QSO))
                        {
                            list.Add((QSO)row.Tag);
                        }
                    }

                    // An empty selection still reaches the subscriber as an empty Log.
                    this.ExportToAdifEvent(list);
                }
            }
            catch (Exception err)
            {
                // The subscriber's own exceptions also end up here and are only logged.
                LogWriter.Write(err);
            }
        }

        /// <summary>
        /// The SWL buttons raise the CSV event with all rows.
        /// </summary>
        private void toolStripExportSwl_Click(object sender, EventArgs e)
        {
            try
            {
                // No subscriber means no rows are walked at all.
                if (this.ExportToCSVEvent != null)
                {
                    Log list = new Log();

                    foreach (DataGridViewRow row in this.log4OMDataGrid.dataGridViewMain.Rows)
                    {
                        if (row.Tag != null && row.Tag.GetType() == typeof(QSO))
                        {
                            list.Add((QSO)row.Tag);
                        }
                    }

                    // Fires even when the grid held no QSO rows, matching the ADIF behaviour.
                    this.ExportToCSVEvent(list);
                }
            }
            catch (Exception err)
            {
                LogWriter.Write(err);
            }
        }

        /// <summary>
        /// CSV export of only the selected rows.
        /// </summary>
        private void toolStripExportSelectedSwl_Click(object sender, EventArgs e)
        {
            try
            {
                if (this.ExportToCSVEvent != null)
                {
                    Log list = new Log();

                    // Uses the selection only, and MultiSelect is enabled, so several rows can be
                    // picked.
                    foreach (DataGridViewRow row in this.log4OMDataGrid.dataGridViewMain.SelectedRows)
                    {
                        if (row.Tag != null && row.Tag.GetType() == typeof(QSO))
                        {
                            list.Add((QSO)row.Tag);
                        }
                    }

                    // As with ADIF, an empty selection is passed on rather than skipped.
                    this.ExportToCSVEvent(list);
                }
            }
            catch (Exception err)
            {
                LogWriter.Write(err);
            }
        }

        /// <summary>
        /// Activator export of the selected rows; the event is raised only when at least one QSO
        /// was collected.
        /// </summary>
        private void toolStripExportSotaActivator_Click(object sender, EventArgs e)
        {
            try
            {
                if (this.ExportToSotaActivatorEvent != null)
                {
                    Log list = new Log();

                    // Rows come from the selection, so this item exports only what the user
                    // highlighted.
                    foreach (DataGridViewRow row in this.log4OMDataGrid.dataGridViewMain.SelectedRows)
                    {
                        if (row.Tag != null && row.Tag.GetType() == typeof(QSO))
                        {
                            list.Add((QSO)row.Tag);
                        }
                    }

                    // An empty selection ends here quietly, so the subscriber never receives an
                    // empty log.
                    if (list.Count == 0)
                    {
                        // This early return leaves the try block normally, so nothing is logged
                        // and the user sees nothing.
                        return;
                    }

                    this.ExportToSotaActivatorEvent(list);
                }
            }
            catch (Exception err)
            {
                LogWriter.Write(err);
            }
        }

        /// <summary>
        /// Same activator event as the selected-row item, but built from all rows; the two menu
        /// items differ only in row scope.
        /// </summary>
        private void toolStripGenerateSotaActivatorFile_Click(object sender, EventArgs e)
        {
            try
            {
                if (this.ExportToSotaActivatorEvent != null)
                {
                    Log list = new Log();

                    // Every row is scanned, so this item exports the whole grid.
                    foreach (DataGridViewRow row in this.log4OMDataGrid.dataGridViewMain.Rows)
                    {
                        if (row.Tag != null && row.Tag.GetType() == typeof(QSO))
                        {
                            list.Add((QSO)row.Tag);
                        }
                    }

                    // For example, a grid whose rows all lack a QSO Tag yields a count of 0, and
                    // no event is raised.
                    if (list.Count == 0)
                    {
                        return;
                    }

                    this.ExportToSotaActivatorEvent(list);
                }
            }
            catch (Exception err)
            {
                LogWriter.Write(err);
            }
        }

        /// <summary>
        /// Chaser export of the selected rows, skipped when none are QSOs.
        /// </summary>
        private void toolStripExportSotaChaser_Click(object sender, EventArgs e)
        {
            try
            {
                if (this.ExportToSotaChaserEvent != null)
                {
                    Log list = new Log();

                    // The selection is collected the same way as for the activator item.
                    foreach (DataGridViewRow row in this.log4OMDataGrid.dataGridViewMain.SelectedRows)
                    {
                        if (row.Tag != null && row.Tag.GetType() == typeof(QSO))
                        {
                            list.Add((QSO)row.Tag);
                        }
                    }

                    // An empty selection skips the chaser event without any message.
                    if (list.Count == 0)
                    {
                        return;
                    }

                    this.ExportToSotaChaserEvent(list);
                }
            }
            catch (Exception err)
            {
                LogWriter.Write(err);
            }
        }

        /// <summary>
        /// Chaser event with all rows; returns early when the grid holds no QSO rows.
        /// </summary>
        private void toolStripGenerateSotaChaserSwlFile_Click(object sender, EventArgs e)
        {
            try
            {
                if (this.ExportToSotaChaserEvent != null)
                {
                    Log list = new Log();

                    // Every row is scanned, in grid order.
                    foreach (DataGridViewRow row in this.log4OMDataGrid.dataGridViewMain.Rows)
                    {
                        if (row.Tag != null && row.Tag.GetType() == typeof(QSO))
                        {
                            list.Add((QSO)row.Tag);
                        }
                    }

                    // A grid with no QSO rows ends the click quietly.
                    if (list.Count == 0)
                    {
                        return;
                    }

                    this.ExportToSotaChaserEvent(list);
                }
            }
            catch (Exception err)
            {
                LogWriter.Write(err);
            }
        }

        /// <summary>
        /// Child controls added in InitializeComponent are disposed by the base Form, and
        /// components is always null here.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds a split container with the toolbar in the fixed Panel1 and the grid in Panel2. It
        /// wires each button's Click handler plus Load, and sets the grid to read-only and
        /// multi-select, with a 5000-item limit and query mode. Layout stays suspended until every
        /// control is configured, and is resumed at the end.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FormShowSOTAQsl));
            this.splitContainer = new SplitContainer();
            this.toolStrip = new ToolStrip();
            this.toolStripExportAdif = new ToolStripButton();
            this.toolStripExportSelectedAdif = new ToolStripButton();
            this.toolStripExportSwl = new ToolStripButton();
            this.toolStripExportSelectedSwl = new ToolStripButton();
            this.toolStripDropDownSota = new ToolStripDropDownButton();
            this.toolStripExportSotaActivator = new ToolStripMenuItem();
            this.toolStripGenerateSotaActivatorFile = new ToolStripMenuItem();
            this.toolStripSeparator = new ToolStripSeparator();
            this.toolStripExportSotaChaser = new ToolStripMenuItem();
            this.toolStripGenerateSotaChaserSwlFile = new ToolStripMenuItem();
            this.log4OMDataGrid = new DataGridViewCustom.Log4OMDataGrid();
            ((ISupportInitialize)(this.splitContainer)).BeginInit();
            this.splitContainer.Panel1.SuspendLayout();
            this.splitContainer.Panel2.SuspendLayout();
            this.splitContainer.SuspendLayout();
            this.toolStrip.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainer
            // 
            resources.ApplyResources(this.splitContainer, StringLookup.cc(-553674008));
            this.splitContainer.FixedPanel = FixedPanel.Panel1;
            this.splitContainer.Name = StringLookup.cc(-553674008);
            // 
            // splitContainer.Panel1
            // 
            resources.ApplyResources(this.splitContainer.Panel1, StringLookup.cc(-553673998));
            this.splitContainer.Panel1.Controls.Add(this.toolStrip);
            // 
            // splitContainer.Panel2
            // 
            resources.ApplyResources(this.splitContainer.Panel2, StringLookup.cc(-553678576));
            this.splitContainer.Panel2.Controls.Add(this.log4OMDataGrid);
            // 
            // toolStrip
            // 
            resources.ApplyResources(this.toolStrip, StringLookup.cc(-553676230));
            this.toolStrip.Items.AddRange(new ToolStripItem[] {
                this.toolStripExportAdif,
                this.toolStripExportSelectedAdif,
                this.toolStripExportSwl,
                this.toolStripExportSelectedSwl,
                this.toolStripDropDownSota});
            this.toolStrip.Name = StringLookup.cc(-553676230);
            // 
            // toolStripExportAdif
            // 
            resources.ApplyResources(this.toolStripExportAdif, StringLookup.cc(-553678541));
            this.toolStripExportAdif.DisplayStyle = ToolStripItemDisplayStyle.Text;
            this.toolStripExportAdif.Name = StringLookup.cc(-553678541);
            this.toolStripExportAdif.Click += new EventHandler(this.toolStripExportAdif_Click);
            // 
            // toolStripExportSelectedAdif
            // 
            resources.ApplyResources(this.toolStripExportSelectedAdif, StringLookup.cc(-553678373));
            this.toolStripExportSelectedAdif.DisplayStyle = ToolStripItemDisplayStyle.Text;
            this.toolStripExportSelectedAdif.Name = StringLookup.cc(-553678373);
            this.toolStripExportSelectedAdif.Click += new EventHandler(this.toolStripExportSelectedAdif_Click);
            // 
            // toolStripExportSwl
            // 
            resources.ApplyResources(this.toolStripExportSwl, StringLookup.cc(-553678341));
            this.toolStripExportSwl.DisplayStyle = ToolStripItemDisplayStyle.Text;
            this.toolStripExportSwl.Name = StringLookup.cc(-553678341);
            this.toolStripExportSwl.Click += new EventHandler(this.toolStripExportSwl_Click);
            // 
            // toolStripExportSelectedSwl
            // 
            resources.ApplyResources(this.toolStripExportSelectedSwl, StringLookup.cc(-553678464));
            this.toolStripExportSelectedSwl.DisplayStyle = ToolStripItemDisplayStyle.Text;
            this.toolStripExportSelectedSwl.Name = StringLookup.cc(-553678464);
            this.toolStripExportSelectedSwl.Click += new EventHandler(this.toolStripExportSelectedSwl_Click);
            // 
            // toolStripDropDownSota
            // 
            resources.ApplyResources(this.toolStripDropDownSota, StringLookup.cc(-553676087));
            this.toolStripDropDownSota.DisplayStyle = ToolStripItemDisplayStyle.Text;
            this.toolStripDropDownSota.DropDownItems.AddRange(new ToolStripItem[] {
                this.toolStripExportSotaActivator,
                this.toolStripGenerateSotaActivatorFile,
                this.toolStripSeparator,
                this.toolStripExportSotaChaser,
                this.toolStripGenerateSotaChaserSwlFile});
            this.toolStripDropDownSota.Name = StringLookup.cc(-553676087);
            // 
            // toolStripExportSotaActivator
            // 
            resources.ApplyResources(this.toolStripExportSotaActivator, StringLookup.cc(-553678773));
            this.toolStripExportSotaActivator.Name = StringLookup.cc(-553678773);
            this.toolStripExportSotaActivator.Click += new EventHandler(this.toolStripExportSotaActivator_Click);
            // 
            // toolStripGenerateSotaActivatorFile
            // 
            resources.ApplyResources(this.toolStripGenerateSotaActivatorFile, StringLookup.cc(-553678740));
            this.toolStripGenerateSotaActivatorFile.Name = StringLookup.cc(-553678740);
            this.toolStripGenerateSotaActivatorFile.Click += new EventHandler(this.toolStripGenerateSotaActivatorFile_Click);
            // 
            // toolStripSeparator
            // 
            resources.ApplyResources(this.toolStripSeparator, StringLookup.cc(-553678821));
            this.toolStripSeparator.Name = StringLookup.cc(-553678821);
            // 
            // toolStripExportSotaChaser
            // 
            resources.ApplyResources(this.toolStripExportSotaChaser, StringLookup.cc(-553678814));
            this.toolStripExportSotaChaser.Name = StringLookup.cc(-553678814);
            this.toolStripExportSotaChaser.Click += new EventHandler(this.toolStripExportSotaChaser_Click);
            // 
            // toolStripGenerateSotaChaserSwlFile
            // 
            resources.ApplyResources(this.toolStripGenerateSotaChaserSwlFile, StringLookup.cc(-553678650));
            this.toolStripGenerateSotaChaserSwlFile.Name = StringLookup.cc(-553678650);
            this.toolStripGenerateSotaChaserSwlFile.Click += new EventHandler(this.toolStripGenerateSotaChaserSwlFile_Click);
            // 
            // log4OMDataGrid
            // 
            resources.ApplyResources(this.log4OMDataGrid, StringLookup.cc(-553678506));
            this.log4OMDataGrid.AllowUserToDeleteRows = false;
            this.log4OMDataGrid.AutonomousSearch = false;
            this.log4OMDataGrid.CheckboxName = string.Empty;
            this.log4OMDataGrid.ConfigType = ConfigurationType.SotaQslGrid;
            this.log4OMDataGrid.GridName = StringLookup.cc(-553678472);
            this.log4OMDataGrid.MaxItems = 5000;
            this.log4OMDataGrid.MultiSelect = true;
            this.log4OMDataGrid.Name = StringLookup.cc(-553678506);
            this.log4OMDataGrid.ReadOnlyGrid = true;
            this.log4OMDataGrid.ShowCheckbox = false;
            this.log4OMDataGrid.ShowClublog = false;
            this.log4OMDataGrid.ShowDetachButton = false;
            this.log4OMDataGrid.ShowEdit = false;
            this.log4OMDataGrid.ShowHamQth = false;
            this.log4OMDataGrid.ShowHrdLog = false;
            this.log4OMDataGrid.ShowQrzCom = false;
            this.log4OMDataGrid.VisualizationMethod = DataGridViewCustom.DataGridVisualizationMethod.UseQueryParameters;
            // 
            // FormShowSOTAQsl
            // 
            resources.ApplyResources(this, StringLookup.cc(-553674685));
            this.AutoScaleMode = AutoScaleMode.Inherit;
            this.Controls.Add(this.splitContainer);
            this.FormBorderStyle = FormBorderStyle.SizableToolWindow;
            this.Name = StringLookup.cc(-553678600);
            this.Load += new EventHandler(this.FormShowSOTAQsl_Load);
            this.splitContainer.Panel1.ResumeLayout(false);
            this.splitContainer.Panel1.PerformLayout();
            this.splitContainer.Panel2.ResumeLayout(false);
            ((ISupportInitialize)(this.splitContainer)).EndInit();
            this.splitContainer.ResumeLayout(false);
            this.toolStrip.ResumeLayout(false);
            this.toolStrip.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
