/*
 * Displays a distance held in kilometres in a read-only text box with one decimal, converting it
 * to miles when IsMiles is set; clicking the unit label switches between the two. The stored value
 * always stays in kilometres, and only the displayed text is converted.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace RSTControl
{
    public partial class DistanceControl : UserControl
    {
        #region Static Definitions

        bool _isMiles = false;
        Color _boxColor = SystemColors.Control;
        double _value;

        /// <summary>
        /// Miles per kilometre; 10 km shows as 10 × 0.621371192 = 6.21…, formatted as "6.2".
        /// </summary>
        double _kmToMileConversion = 0.621371192;

        #endregion Static Definitions

        #region Constructor/Destructor

        public DistanceControl()
        {
            InitializeComponent();
        }

        #endregion Constructor/Destructor

        #region Public Functions

        /// <summary>
        /// Write-only; also sets the text box background.
        /// </summary>
        public Color BoxColor
        {
            set
            {
                _boxColor = value;
                TextBoxDistance.BackColor = _boxColor;
            }
        }

        /// <summary>
        /// Setting reformats the text in the current unit; the getter returns the kilometre value
        /// unchanged.
        /// </summary>
        public double Value
        {
            get { return _value; }
            set
            {
                _value = value;

                try
                {
                    if (IsMiles)
                    {
                        TextBoxDistance.Text = string.Format("{0:F1}", (value * _kmToMileConversion));
                    }
                    else
                    {
                        TextBoxDistance.Text = string.Format("{0:F1}", value);
                    }
                }
                catch { }
            }
        }

        /// <summary>
        /// Only swaps the unit label; the text keeps its old figures until Value is set again or
        /// the label is clicked.
        /// </summary>
        public bool IsMiles {
            get { return _isMiles; }
            set {
                _isMiles = value;

                if (_isMiles) {
                    lblKilometers.Text = "miles";
                } else { 
                    lblKilometers.Text = "km";
                }
            }

        }

        #endregion Public Functions

        #region Private Function

        private void lblKilometers_Click(object sender, EventArgs e)
        {
            // The unit flips first, then the text is redrawn from the stored kilometres, so
            // repeated clicks never compound rounding.
            IsMiles = !IsMiles;

            try
            {
                if (IsMiles)
                {
                    TextBoxDistance.Text = string.Format("{0:F1}", (_value * _kmToMileConversion));
                }
                else
                {
                    TextBoxDistance.Text = string.Format("{0:F1}", _value);
                }
            }
            catch { }
        }

        #endregion Private Function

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
