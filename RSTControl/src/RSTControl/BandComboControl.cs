/*
 * Shows a list of band names as check boxes, with toolbar buttons that check or uncheck every
 * entry and a label counting the checked ones. Callers assign BandList to fill the list, then use
 * SetValues and GetValues to move the checked set in and out. Each action that can change checks
 * ends in RefreshView, so the count label follows the list.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Linq;
using System.Resources;

namespace RSTControl
{
    public partial class BandComboControl : UserControl
    {
        #region Property Declarations
        /// <summary>
        /// Source of the entries; replaced as a whole by the BandList setter and read only by
        /// LoadBands.
        /// </summary>
        private List<string> _bandList = new List<string>();

        #endregion Property Declarations

        #region Constructor/Destructor

        public BandComboControl()
        {
            InitializeComponent();
        }

        #endregion Constructor/Destructor

        #region Public Functions

        /// <summary>
        /// Write-only; assigning rebuilds the list, so any checks made before are lost.
        /// </summary>
        public List<string> BandList
        {
            set
            {
                _bandList = value;
                LoadBands();
            }
        }

        /// <summary>
        /// Entries are rebuilt from _bandList in its order, and duplicates appear as separate
        /// entries. An exception while filling is swallowed, and the label is still refreshed.
        /// </summary>
        private void LoadBands() {
            try {
                CheckedListBoxBands.Items.Clear();

                foreach (string band in _bandList) {
                    CheckedListBoxBands.Items.Add(band);
                }
            } catch { } finally {
                RefreshView();
            }
        }

        public void ClearBandCombo() {
            try {
                for (int i = 0; i < CheckedListBoxBands.Items.Count; i++) {
                    CheckedListBoxBands.SetItemChecked(i, false);
                }
            } catch { } finally {
                RefreshView();
            }
        }

        /// <summary>
        /// Each entry is checked when bands holds an equal string and unchecked otherwise; with
        /// entries "20m", "40m", "80m" and bands "40m", "6m", only "40m" ends up checked and "6m"
        /// is ignored.
        /// </summary>
        public void SetValues(List<string> bands) {
            try {
                for (int i = 0; i < CheckedListBoxBands.Items.Count; i++) {
                    if (bands.Contains(CheckedListBoxBands.Items[i])) {
                        CheckedListBoxBands.SetItemChecked(i, true);
                    } else {
                        CheckedListBoxBands.SetItemChecked(i, false);
                    }
                }
            } catch {
                // A failure, such as a null list, leaves every entry unchecked rather than partly
                // updated.
                ClearBandCombo();
            } finally {
                RefreshView();
            }
        }

        /// <summary>
        /// Returns the checked entries' text in list order; any error yields an empty list.
        /// </summary>
        public List<string> GetValues() {
            try {
                List<string> result = new List<string>();

                foreach (var item in CheckedListBoxBands.CheckedItems) {
                    result.Add(item.ToString());
                }

                return result;
            } catch { return new List<string>(); }
        }

        private void ToolStripButtonCheckAll_Click(object sender, EventArgs e)
        {
            try {
                for (int i = 0; i < CheckedListBoxBands.Items.Count; i++) {
                    CheckedListBoxBands.SetItemChecked(i, true);
                }
            } catch { } finally {
                RefreshView();
            }
        }

        private void ToolStripButtonUncheckAll_Click(object sender, EventArgs e)
        {
            try {
                for (int i = 0; i < CheckedListBoxBands.Items.Count; i++) {
                    CheckedListBoxBands.SetItemChecked(i, false);
                }
            } catch { } finally {
                RefreshView();
            }
        }

        private void CheckedListBoxBands_SelectedItemChanged(object sender, EventArgs e)
        {
            RefreshView();
        }

        private void RefreshView() {
            EventHandler handler = null;

            try {
                if (handler == null) {
                    handler = (s, ev) => { toolStripLabelbands.Text = CheckedListBoxBands.CheckedItems.Count.ToString(); };
                }

                // Invoke runs the label update on the control's thread; if it throws, for example
                // because no window handle exists yet, the label keeps its previous count.
                Invoke(handler);
            } catch { }
        }
        #endregion Public Functions

        #region Overrides

        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion Overrides
    }
}
