using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace RSTControl
{
    public partial class BandControl : UserControl
    {
        #region Event Declarations

        public delegate void ValueChangedHandler(string value);
        public event ValueChangedHandler ValueChangedEvent;

        #endregion Event Declarations

        #region Constructor/Destructor

        public BandControl() {
            InitializeComponent();
        }

        #endregion Constructor/Destructor

        #region Public Functions

        /// <summary>
        /// Changes the control to a Read Write Control
        /// </summary>
        public void Enable() {
            ComboBoxBand.Enabled = true;
        }

        /// <summary>
        /// Must be set before LoadBands, because it only takes effect when the items are rebuilt.
        /// </summary>
        bool _allowBlankBand = false;
        public bool AllowBlankBand {
            get { return _allowBlankBand; }
            set { _allowBlankBand = value; }
        }

        /// <summary>
        /// True while the lock checkbox is ticked. The combo is then drawn orange, and SetBand
        /// leaves an existing choice alone.
        /// </summary>
        public bool IsLocked {
            get { return  CheckBoxBand.Checked; }
        }

        public bool LockVisible {
            get { return CheckBoxBand.Visible; }
            set { CheckBoxBand.Visible = value; }
        }
        /// <summary>
        /// Changes the control to a Read Only Control
        /// </summary>
        public void Disable() {
            ComboBoxBand.Enabled = false;
        }

        /// <summary>
        /// Returns the Band selected.
        /// </summary>
        public override string Text {
            get {
                return GetBand();
            }

        }


        /// <summary>
        /// Loads the Bands provided in the list and populates the band
        /// </summary>
        /// <param name="bandList">List of Bands</param>
        public void LoadBands(string[] bandList) {
            try {
                ComboBoxBand.Items.Clear();

                // The blank entry goes first, at index 0, so choosing it yields an empty band.
                if (_allowBlankBand){
                    ComboBoxBand.Items.Add(string.Empty);                    
                }

                ComboBoxBand.Items.AddRange(bandList);
            } catch { }
        }

        /// <summary>
        /// Selects the band matching the band from the dropbox.
        /// </summary>
        /// <param name="band">Band</param>
        public void SetBand(string band) {
            // A locked band holds its value. When the lock is on but nothing is selected yet, the
            // band may still be set.
            if (CheckBoxBand.Checked && !string.IsNullOrEmpty(ComboBoxBand.Text)) { return; }
            
            try {
                // FindStringExact returns -1 when nothing matches, which clears the selection. A
                // missing band therefore blanks the combo instead of keeping the old one.
                ComboBoxBand.SelectedIndex = ComboBoxBand.FindStringExact(band);
            } catch {
                ComboBoxBand.SelectedIndex = -1;
            }
        }

        /// <summary>
        /// Returns the band that was selected.
        /// </summary>
        /// <returns>Band</returns>
        public string GetBand() {
            // With DropDownList style this is the selected item's text, or empty when nothing is
            // selected.
            return ComboBoxBand.Text;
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
