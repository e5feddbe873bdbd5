/*
 * A form that hosts one grid and passes its settings and data through to it. The setters and
 * Update overloads write straight to the grid. The grid's context-menu and refresh-completed
 * events are re-raised to this form's own subscribers. The window position is stored under the
 * form id passed to the constructor: it is restored on Load and saved both when a move or resize
 * ends and when the form closes.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

using LogOM.Storage;

namespace DataGridViewCustom
{
	public partial class ExternalLookup : Form
	{
		#region Event handler

		//Delegate for user control
		public delegate void ContextMenuClickHandler(string action, string qsoId);
		//Delegate event
		public event ContextMenuClickHandler ContextMenuClickEvent;

        //Refresh completed event
        public delegate void RefreshCompletedHandler();
        public event RefreshCompletedHandler RefreshCompletedEvent;

        /// <summary>
        /// Wired to the grid's refresh-completed event in Load; with no subscribers it does
        /// nothing.
        /// </summary>
        private void RefreshCompleted()
        {
            if (RefreshCompletedEvent != null)
                RefreshCompletedEvent();
        }
		#endregion

        /// <summary>
        /// Windows message sent once the user finishes dragging or resizing the window.
        /// </summary>
        private const int WM_EXITSIZEMOVE = 0x0232;

        /// <summary>
        /// Key under which this form's position is restored and saved, so each id keeps its own
        /// window placement.
        /// </summary>
        private string mFormId = string.Empty;

		public ExternalLookup(string formId)
		{
			InitializeComponent();
            mFormId = formId;
        }

        /// <summary>
        /// Set the text for the form
        /// </summary>
        public void SetGridName(string gridName)
        {
            this.Text = gridName;
        }

		public new DataGridVisualizationMethod VisualizationMethod
		{
			get { return log4OMDataGrid1.VisualizationMethod; }
			set { log4OMDataGrid1.VisualizationMethod = value; }
		}

        /// <summary>
        /// Write-only pass-throughs; until set, the grid keeps the values assigned in
        /// InitializeComponent.
        /// </summary>
        public bool MultiSelect
		{
			set
			{
				log4OMDataGrid1.MultiSelect = value;
			}
		}

        public bool AllowUserToDeleteRows
        {
            set
            {
                log4OMDataGrid1.AllowUserToDeleteRows = value;
            }
        }

        public bool ReadOnly
		{
			set
			{
				log4OMDataGrid1.ReadOnlyGrid = value;
			}
		}

        public int MaxItems
		{
			set { log4OMDataGrid1.MaxItems = value; }
		}

        public LogOM.BE.ConfigurationType ConfigType
        {
            set
            {
                // Any exception from the grid's setter is caught and discarded, so the caller gets
                // no error.
                try
                {
                    log4OMDataGrid1.ConfigType = value;
                }
                catch (Exception)
                {
                }
            }
        }

        public bool ShowEdit
        {
            set
            {
                log4OMDataGrid1.ShowEdit = value;
            }
        }

        public bool ShowClublog
        {
            set
            {
                log4OMDataGrid1.ShowClublog = value;
            }
        }

        public bool ShowHrdLog
        {
            set
            {
                log4OMDataGrid1.ShowHrdLog = value;
            }
        }

        public bool ShowDetachButton
        {
            set
            {
                log4OMDataGrid1.ShowDetachButton = value;
            }
        }

        public void AddRow(LogOM.BE.QSO qso)
        {
            log4OMDataGrid1.AddRow(qso);
        }

		/// <summary>
		/// Both overloads hand the data source to the grid, here a log and below a set of query
		/// parameters.
		/// </summary>
		public void Update(LogOM.BE.Log log)
		{
			log4OMDataGrid1.Update(log);
		}

		public void Update(LogOM.BE.QueryParameters externalParameters)
		{
			log4OMDataGrid1.Update(externalParameters);
		}

        private void ExternalLookup_Load(object sender, EventArgs e)
        {
            LogOM.Storage.Storage.TheUserConfiguration.FormPositions.UpdateFormStatus(this, mFormId);

            // The null check runs on each click, so subscribers added after Load still get the
            // forwarded action and id.
            log4OMDataGrid1.ContextMenuClickEvent += delegate(String action, String qsoId)
            {
                if (ContextMenuClickEvent != null)
                {
                    ContextMenuClickEvent(action, qsoId);
                }
            };

            // Hooked up in Load, so a refresh the grid finishes before the form loads is not
            // relayed.
            log4OMDataGrid1.RefreshCompletedEvent += new Log4OMDataGrid.RefreshCompletedHandler(RefreshCompleted);
        }

        private void ExternalLookup_FormClosing(object sender, FormClosingEventArgs e)
        {
            LogOM.Storage.Storage.TheUserConfiguration.FormPositions.AddLocation(this, mFormId);
        }

        protected override void WndProc(ref Message m)
        {
            switch (m.Msg)
            {
                case (WM_EXITSIZEMOVE):
                    // The base handler runs first, so the bounds saved on the next line are the
                    // final ones.
                    base.WndProc(ref m);
                    LogOM.Storage.Storage.TheUserConfiguration.FormPositions.AddLocation(this, mFormId);
                    break;
                default:
                    base.WndProc(ref m);
                    break;
            }
        }
    }
}
