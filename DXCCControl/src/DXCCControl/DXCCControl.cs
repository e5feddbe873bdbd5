/*
 * A user control for choosing a country from a drop-down filled from a Countries list, showing the
 * chosen entry's continent, prefix, status and DXCC value in labels. Assigning CountriesList
 * rebuilds the drop-down behind a blank first entry. Choosing an item splits its CQ and ITU zone
 * strings into the two zone drop-downs, stores the item in _selectedCountry and raises
 * CountryChangedEvent. SetCountry and SetCountryByDxcc drive the same path from code by selecting
 * the matching item and then picking or appending the given zone numbers. The public getters read
 * _selectedCountry.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using LogOM.BE;
using LogOM.Common;

namespace DXCCControl
{
    public partial class DXCCControl : UserControl
    {
        public delegate void CountryChangedHandler();

        /// <summary>
        /// Raised only after a selection change has filled the labels and stored the new country,
        /// so handlers can read the properties; it carries no arguments.
        /// </summary>
        public event CountryChangedHandler CountryChangedEvent;
        
        private Countries _countriesList = new Countries();
        /// <summary>
        /// Starts as an empty Country so the getters have an object before any selection is made.
        /// </summary>
        private Country _selectedCountry = new Country();

        /// <summary>
        /// Write-only; assigning it rebuilds the country drop-down at once and resets the labels.
        /// </summary>
        public Countries CountriesList
        {
            set
            {
                _countriesList = value;
                RefreshCombo();
            }
        }

        /// <summary>
        /// A null selection is replaced by an empty Country first; an exception from the name
        /// lookup yields an empty string.
        /// </summary>
        public string CountryName
        {
            get
            {
                try
                {
                    if (_selectedCountry == null)
                    {
                        _selectedCountry = new Country();
                    }

                    return _selectedCountry.CountryName;
                }
                catch 
                {
                    return string.Empty;
                }
            }
        }
        /// <summary>
        /// Replaces a null selection with an empty Country, so callers always receive an object.
        /// </summary>
        public Country SelectedCountry   
        {
            get
            {
                if (_selectedCountry == null)
                {
                    _selectedCountry = new Country();
                }
                return _selectedCountry;
            }
        }

        /// <summary>
        /// _selectedCountry can be null after SetCountry is given a name that is not in the list;
        /// the resulting exception yields an empty string.
        /// </summary>
        public string Dxcc
        {
            get
            {
                try
                {
                    return _selectedCountry.Dxcc;
                }
                catch
                {
                    return string.Empty;
                }
            }
        }

        /// <summary>
        /// The zone drop-down's text wins: " 14 " parses to 14. If that text is not a single
        /// integer, the stored country's CqZone is parsed instead, and 0 is returned when that
        /// fails too.
        /// </summary>
        public int CQ
        {
            get
            {
                try
                {
                    return int.Parse(cbCQ.Text.Trim());
                }
                catch
                {
                    try
                    {
                        return int.Parse(_selectedCountry.CqZone);
                    }
                    catch
                    {
                        return 0;
                    }
                }
            }
            // Only sets the text; the number is neither added to the items nor checked against
            // them.
            set { cbCQ.Text = value.ToString(); }
        }
        /// <summary>
        /// Same order as CQ: drop-down text, then the stored ItuZone, then 0.
        /// </summary>
        public int ITU
        {
            get
            {
                try
                {
                    return int.Parse(cbITU.Text.Trim());
                }
                catch
                {
                    try
                    {
                        return int.Parse(_selectedCountry.ItuZone);
                    }
                    catch
                    {
                        return 0;
                    }
                }
            }
            set { cbITU.Text = value.ToString(); }
        }
        public string Cont
        {
            get
            {
                try
                {
                    return _selectedCountry.Continent;
                }
                catch
                {
                    return string.Empty;
                }
            }
        }
        public string Pfx
        {
            get
            {
                try
                {
                    return _selectedCountry.ArrlPrefix;
                }
                catch
                {
                    return string.Empty;
                }
            }
        }

        public DXCCControl()
        {
            InitializeComponent();
        }

        private void DxccControl_Load(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Item 0 is a blank Country, so index 0 means no country; ClearCountry and SetCountry's
        /// failure path select it. If reading the list throws, the drop-down is left holding a
        /// single empty string and the error is logged.
        /// </summary>
        private void RefreshCombo()
        {
            cbCountry.Items.Clear();
            lblCont.Text = string.Empty;
            lbl_Pfx.Text = Resources.Not_Avaliable;
            lblStatus.Text = Resources.Not_Avaliable;
            lblDXCC.Text = Resources.Not_Avaliable;

            cbCountry.Items.Add(new Country());

            try
            {
                LogWriter.Write(Resources.TOTAL_ADIF+_countriesList.CountryList.Count,LogWriter.Log4OmLogLevel.DEBUG);
                foreach (Country country in _countriesList.CountryList)
                {
                    cbCountry.Items.Add(country);
                }

            }
            catch (Exception exception)
            {
                cbCountry.Items.Clear();
                cbCountry.Items.Add(string.Empty);
                LogWriter.Write(Resources.CANNOT_READ_COUNTRY_LIST, exception);
            }
        }

        /// <summary>
        /// The stored country and labels are reset first, so a failure partway leaves an empty
        /// Country and not-available labels rather than stale values. The event is raised only when
        /// every step succeeds; otherwise the error is logged and no event fires.
        /// </summary>
        private void cbCountry_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                cbCQ.Items.Clear();
                cbITU.Items.Clear();
                _selectedCountry = new Country();
                lblCont.Text = string.Empty;
                lbl_Pfx.Text = Resources.Not_Avaliable;
                lblStatus.Text = Resources.Not_Avaliable;
                lblDXCC.Text = Resources.Not_Avaliable;

               
                    try
                    {
                           // A zone string that cannot be split is logged and skipped, leaving
                           // that zone list empty, and the label updates still run.
                           cbCQ.Items.AddRange(Regex.Split(((Country) cbCountry.SelectedItem).CqZone, Resources.space_separator_regex));
                           cbITU.Items.AddRange(Regex.Split(((Country)cbCountry.SelectedItem).ItuZone, Resources.space_separator_regex));
                           
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write(Resources.CQ_ITU_NOT_SPLITTED, ex);
                    }
                    // A zone string with exactly one entry is selected at once; with several, the
                    // user must pick one.
                    if (cbCQ.Items.Count == 1) { cbCQ.SelectedIndex = 0; }
                    if (cbITU.Items.Count == 1) { cbITU.SelectedIndex = 0; }

                

                
                lblCont.Text = ((Country)cbCountry.SelectedItem).Continent.ToUpper();
                try
                {
                    lblStatus.Text = ((Country)cbCountry.SelectedItem).Status;
                }
                catch
                {
                }
                // Entries that are not active show their prefix in red.
                if ( !((Country)cbCountry.SelectedItem).Active )
                {
                    lbl_Pfx.ForeColor = Color.Red;
                }
                else
                {
                    lbl_Pfx.ForeColor = SystemColors.ControlText;
                }
                lbl_Pfx.Text = ((Country)cbCountry.SelectedItem).ArrlPrefix;
                lblDXCC.Text = ((Country)cbCountry.SelectedItem).Dxcc;

                _selectedCountry = (Country)cbCountry.SelectedItem;

                if (CountryChangedEvent != null)
                {
                    CountryChangedEvent();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(Resources.CANNOT_SPLIT_COUNTRY_DATA,ex);
            }
        }

        /// <summary>
        /// Zone strings that do not parse as integers become 0 through TryParse before the
        /// name-based overload runs; any exception, such as a null country, clears the selection.
        /// </summary>
        public void SetCountry(Country country)
        {
            try
            {
                var itu = 0;
                int.TryParse(country.ItuZone, out itu);
                var cq = 0;
                int.TryParse(country.CqZone, out cq);
                SetCountry(country.CountryName, itu, cq);
            }
            catch
            {
                ClearCountry();
            }
        }

        /// <summary>
        /// An entry without a name leaves the current selection untouched; only an exception clears
        /// it.
        /// </summary>
        public void SetCountryByDxcc(string dxcc)
        {
            try
            {
                Country country = _countriesList.GetByDxcc(dxcc);
                if (!string.IsNullOrEmpty(country.CountryName))
                { 
                    SetCountry(country);
                }
            } 
            catch
            {
                ClearCountry();
            }
        }

        /// <summary>
        /// The zone step runs even when no named entry was found, so the numbers are applied to
        /// whatever zone items are present.
        /// </summary>
        public void SetCountryByDxcc(string dxcc, int itu, int cq)
        {
            try
            {
                Country country = _countriesList.GetByDxcc(dxcc);
                if (!string.IsNullOrEmpty(country.CountryName))
                {
                    SetCountry(country);
                }
                try
                {
                    // FindStringExact returns -1 when the number is not listed, which clears the
                    // selection; the number is then appended and selected. For example, cq 14
                    // against items "3" and "4" becomes a third item and is selected.
                    cbCQ.SelectedIndex = cbCQ.FindStringExact(cq.ToString());
                    if (cbCQ.SelectedIndex == -1)
                    {
                        cbCQ.Items.Add(cq.ToString());
                        cbCQ.SelectedIndex = cbCQ.FindStringExact(cq.ToString());
                    }
                }
                catch
                {
                    cbCQ.Items.Add(cq.ToString());
                }

                try
                {
                    cbITU.SelectedIndex = cbITU.FindStringExact(itu.ToString());
                    if (cbITU.SelectedIndex == -1)
                    {
                        cbITU.Items.Add(itu.ToString());
                        cbITU.SelectedIndex = cbITU.FindStringExact(itu.ToString());
                    }
                }
                catch
                {
                    cbITU.Items.Add(itu.ToString());
                }
            }
            catch
            {
                ClearCountry();
            }
        }


        /// <summary>
        /// An empty name rebuilds the country list. Selecting by index fires the selection handler,
        /// which refills the zone lists from the country, so the zones below must be applied
        /// afterwards or they would be overwritten. A name that is not found gives index -1 and a
        /// null stored country without an exception.
        /// </summary>
        public void SetCountry(string country, int itu, int cq)
        {
            if (string.IsNullOrEmpty(country))
            {
                RefreshCombo();
                return;
            }

            try
            {
                // Matching is against each item's displayed text.
                cbCountry.SelectedIndex = cbCountry.FindStringExact(country);
                _selectedCountry = (Country)cbCountry.SelectedItem;
            }
            catch (Exception ex)
            {
                cbCountry.SelectedIndex = 0;
                _selectedCountry = new Country();
                LogWriter.Write(Resources.CANNOT_SELECT_COUNTRY + country + Resources.in_DxccCombo + itu + Resources.in_DxccCombo + cq, ex);
                return;
            }

            try
            {
                cbCQ.SelectedIndex = cbCQ.FindStringExact(cq.ToString());
                if (cbCQ.SelectedIndex == -1)
                {
                    cbCQ.Items.Add(cq.ToString());
                    cbCQ.SelectedIndex = cbCQ.FindStringExact(cq.ToString());
                }
            }
            catch
            {
                cbCQ.Items.Add(cq.ToString());
            }
            try
            {
                cbITU.SelectedIndex = cbITU.FindStringExact(itu.ToString());
                if (cbITU.SelectedIndex == -1)
                {
                    cbITU.Items.Add(itu.ToString());
                    cbITU.SelectedIndex = cbITU.FindStringExact(itu.ToString());
                }
            }
            catch
            {
                cbITU.Items.Add(itu.ToString());
            }
        }

        /// <summary>
        /// Index 0 selects the blank country entry. The steps share one try block, so if a zone
        /// list is empty, setting its index throws and the remaining steps are skipped silently.
        /// </summary>
        public void ClearCountry()
        {
            try
            {
                cbCountry.SelectedIndex = 0;
                cbCQ.SelectedIndex = 0;
                cbITU.SelectedIndex = 0;
                _selectedCountry = new Country();
            }
            catch
            {
            }
        }
    }
}
