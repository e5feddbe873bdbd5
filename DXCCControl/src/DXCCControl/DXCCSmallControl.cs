/*
 * A drop-down that lists countries from a Countries list, optionally only active ones, behind a
 * blank first entry. Setting either SetCountries or ActiveOnly rebuilds the items and selects the
 * blank entry. GetValue returns the selected Country, or an empty one when the blank entry or
 * nothing is selected.
 */
using System.Windows.Forms;
using LogOM.BE;

namespace DXCCControl
{
    public partial class DXCCSmallControl : ComboBox
    {
        private Countries _countriesList = new Countries();
        private bool _activeOnly = true;
        public Countries SetCountries
        {
            set
            {
                _countriesList = value;
                RefreshCombo();
            }
        }
        public bool ActiveOnly
        {
            get
            {
                return _activeOnly;
            }
            set
            {
                _activeOnly = value;
                RefreshCombo();
            }
        }

        public DXCCSmallControl()
        {
        }

        private void RefreshCombo()
        {
            try
            {
                this.Items.Clear();
                this.Items.Add(string.Empty);

                foreach (Country country in _countriesList.CountryList)
                {
                    // When ActiveOnly is false every country is added; otherwise inactive ones are
                    // skipped.
                    if (!_activeOnly || country.Active)
                    {
                        Items.Add(country);
                    }
                }
                this.SelectedIndex = 0;
            }
            catch
            {
                

            }
        }

        /// <summary>
        /// Removes the blank entry too, so GetValue then returns an empty Country.
        /// </summary>
        public void ClearDxccCombo()
        {
            try
            {
                this.Items.Clear();
               }
            catch
            {


            }
        }

        public Country GetValue()
        {
            try
            {
                // The blank entry is a string, not a Country, so it falls through to an empty
                // Country.
                if (SelectedItem != null && SelectedItem.GetType() == typeof (Country))
                {
                    return (Country) SelectedItem;
                }
                else
                {
                    return new Country();
                }
            }
            catch
            {
                return new Country();
            }
        }
    }
}
