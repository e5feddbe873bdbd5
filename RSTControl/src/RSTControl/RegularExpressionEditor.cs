/*
 * Lets the user edit a working copy of the stored regular-expression filter rules and then write
 * it back. On load the stored collection is cloned into _currentRegularExpressionFilters, and the
 * list box shows clones of its members. Selecting an entry clones it into
 * _currentRegularExpressionFilter, which the text fields and the monitor box then display. Apply
 * validates the patterns, copies the fields into that filter and passes it to the collection's
 * Update; New and Delete change the collection directly. Only OK assigns a clone of the collection
 * back to Storage.RegExpFilters. Several patterns share one text box, each followed by the marker
 * "#LF#".
 */
using System;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Linq;
using LogOM.Storage;
using LogOM.BE;
using LogOM.Common;

namespace RSTControl
{
    public partial class RegularExpressionEditor : Form
    {
        /// <summary>
        /// The rule being edited; it is null after Apply or Delete, and Apply creates a new one if
        /// it finds it null.
        /// </summary>
        private RegularExpressionFilter _currentRegularExpressionFilter = new RegularExpressionFilter();
        /// <summary>
        /// Working copy of all rules; edits stay here until OK copies it to storage, so closing the
        /// form any other way discards them.
        /// </summary>
        private RegularExpressionFilters _currentRegularExpressionFilters = new RegularExpressionFilters();

        public RegularExpressionEditor()
        {
            InitializeComponent();
        }

        private void RegularExpressionEditor_Load(object sender, EventArgs e)
        {
            try
            {
                _currentRegularExpressionFilters = (RegularExpressionFilters) Storage.RegExpFilters.Clone();
                UpdateList();
            }
            catch(Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void UpdateList()
        {
            listRegExp.Items.Clear();
            foreach(RegularExpressionFilter regularExpressionFilter in _currentRegularExpressionFilters)
            {
                // The list is rebuilt from the collection after every Apply and Delete.
                listRegExp.Items.Add((RegularExpressionFilter)regularExpressionFilter.Clone());           
            }
        }

        private void ListRegExp_SelectedIndexChanged(Object sender, EventArgs e)
        {
            if (listRegExp.SelectedItem != null)
            {
                // Changes to the edited rule reach the collection only through Apply's Update
                // call.
                _currentRegularExpressionFilter =
                    (RegularExpressionFilter)((RegularExpressionFilter)listRegExp.SelectedItem).Clone();
                UpdateGui();
            }
        }

        private void UpdateGui()
        {
            EnableDisableControls();
            tbDescription.Text = _currentRegularExpressionFilter.RuleDescription;
            tbRegExprToFind.Clear();

            foreach(string regExprValue in _currentRegularExpressionFilter.RegularExpressionValue)
            {
                // Every pattern is followed by the marker, so the patterns "a" and "b" show as
                // "a#LF#b#LF#". Apply and Test split on the same marker and skip the empty last
                // piece.
                tbRegExprToFind.Text += regExprValue + "#LF#";                 
            }            

            tbMonitor.BackColor = _currentRegularExpressionFilter.BackColor;
            tbMonitor.ForeColor = _currentRegularExpressionFilter.ForeColor;
        }

        private void EnableDisableControls()
        {
            bPattern.Enabled = true;
            tbDescription.Enabled = true;
            tbRegExprToFind.Enabled = true;
            bBackColor.Enabled = true;
            bForeColor.Enabled = true;
        }

        private void BBackColor_Click(System.Object sender, EventArgs e)
        {
            try
            {
                // The dialog starts at the monitor's current color. Only the preview box changes
                // here; the color reaches the rule when Apply copies tbMonitor's colors.
                ColorDialog colorDialog = new ColorDialog()
                                              {
                                                  Color = tbMonitor.BackColor
                                              };

                if (colorDialog.ShowDialog() == DialogResult.OK)
                {
                    tbMonitor.BackColor = colorDialog.Color;
                }
            }
            catch
            {
            }
        }

        private void BForeColor_Click(System.Object sender, EventArgs e)
        {
            try
            {
                ColorDialog colorDialog = new ColorDialog()
                                              {
                                                  Color = tbMonitor.ForeColor
                                              };

                if (colorDialog.ShowDialog() == DialogResult.OK)
                {
                    tbMonitor.ForeColor = colorDialog.Color;
                }
            }
            catch
            {
            }
        }

        private void BApply_Click(System.Object sender, EventArgs e)
        {
            try
            {
                // A blank description stops the apply and puts the cursor in that box.
                if (string.IsNullOrEmpty(tbDescription.Text.Trim()))
                {
                    tbDescription.Focus();
                    return;
                }

                // Example: "^a#LF#b$#LF#" splits into "^a", "b$" and an empty string; empty or
                // blank pieces are ignored below.
                var regExpressions = Regex.Split(tbRegExprToFind.Text, "#LF#").ToList();
            
                //Validate all the regular expressions before the rule is added
                foreach (string regexExpression in regExpressions)
                {
                    // Constructing a Regex throws ArgumentException for a malformed pattern, which
                    // the catch below logs and shows. Because this loop runs before anything is
                    // assigned, the rule is left unchanged when any pattern is bad.
                    if (!string.IsNullOrEmpty(regexExpression.Trim()))
                    {
                        var regex = new Regex(regexExpression, RegexOptions.CultureInvariant | RegexOptions.Singleline |
                                                               RegexOptions.Compiled | RegexOptions.IgnoreCase);
                    }
                }

                if (_currentRegularExpressionFilter == null)
                {
                    _currentRegularExpressionFilter = new RegularExpressionFilter();
                }

                _currentRegularExpressionFilter.RuleDescription = tbDescription.Text.Trim();
                
                //A new regular expression list: the old one is shared with the stored rule
                _currentRegularExpressionFilter.RegularExpressionValue = new System.Collections.Generic.List<string>();

                foreach (string regexExpression in regExpressions)
                {
                    if (!string.IsNullOrEmpty(regexExpression.Trim()))
                    {
                        var regex = new Regex(regexExpression, RegexOptions.CultureInvariant | RegexOptions.Singleline |
                                                               RegexOptions.Compiled | RegexOptions.IgnoreCase);
                        // Patterns are stored as typed, with surrounding spaces kept; only the
                        // blank check uses the trimmed text.
                        _currentRegularExpressionFilter.RegularExpressionValue.Add(regexExpression);
                    }
                }
                
                _currentRegularExpressionFilter.ForeColor = tbMonitor.ForeColor;
                _currentRegularExpressionFilter.BackColor = tbMonitor.BackColor;
                // Update receives the edited filter. The list is then rebuilt, and the editing
                // controls are disabled, which also clears the current filter.
                _currentRegularExpressionFilters.Update(_currentRegularExpressionFilter);
                UpdateList();
                DisableDesignControls();
            }
            catch (Exception exception)
            {
                LogWriter.Write(exception);
                MessageBox.Show(exception.Message);                
            }
        }

        private void DisableDesignControls()
        {
            _currentRegularExpressionFilter = null;

            //Design Controls
            bPattern.Enabled = false;
            tbDescription.Enabled = false;
            tbRegExprToFind.Enabled = false;
            bBackColor.Enabled = false;
            bForeColor.Enabled = false;
        }

        private void BOk_Click(System.Object sender, EventArgs e)
        {
            try
            {
                // Only here does the working collection reach Storage, as a clone. The button's
                // DialogResult of OK is what a ShowDialog caller receives.
                Storage.RegExpFilters = (RegularExpressionFilters) _currentRegularExpressionFilters.Clone();
                Close();
            }
            catch (Exception)
            {
            }
        }

        private void BTest_Click(System.Object sender, EventArgs e)
        {
            try
            {               
                lNotOk.Visible = false;
                lOk.Visible = false;
                // Tests the patterns currently in the text box, not the saved rule, against the
                // comparison text. Example: with the patterns "^x" and "b" and the comparison
                // "abc", "^x" fails, "b" succeeds, and Ok is shown.
                var regExpressions = Regex.Split(tbRegExprToFind.Text, "#LF#").ToList();
                
                foreach (string regexExpression in regExpressions)
                {
                    if (!string.IsNullOrEmpty(regexExpression.Trim()))
                    {
                        try
                        {
                            // Unlike Apply, a malformed pattern is skipped silently here, so it
                            // counts as a non-match.
                            var regex = new Regex(regexExpression,
                                                  RegexOptions.CultureInvariant | RegexOptions.Singleline |
                                                  RegexOptions.Compiled | RegexOptions.IgnoreCase);
                            var match = regex.Match(tbComparison.Text);
                            if (match.Success)
                            {
                                lOk.Visible = true;
                                lNotOk.Visible = false;
                                return;
                            }
                        }
                        catch
                        {
                        }                        
                    }                    
                }

                // Reached when no non-empty pattern matched, which includes an empty pattern box.
                lOk.Visible = false;
                lNotOk.Visible = true;
            }
            catch (Exception exception)
            {
                LogWriter.Write(exception);                
            }            
        }

        private void TbComparison_TextChanged(object sender, EventArgs e)
        {
            // Hides the last result because it no longer applies to the edited text.
            lOk.Visible = false;
            lNotOk.Visible = false;
        }

        //Allows the user to delete the selected regular expression.
        private void BDelete_Click(Object sender, EventArgs e)
        {
            try
            {
                if (MessageBox.Show("Er du sikker på, at du vil slette det valgte regex?", "Advarsel", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) != DialogResult.OK)
                {
                    return;
                }

                // The exact type check skips a selected item of any other type, including a
                // subclass; the rule is removed by its RuleId.
                if (listRegExp.SelectedItem != null && listRegExp.SelectedItem.GetType()  == typeof(RegularExpressionFilter))
                {
                    _currentRegularExpressionFilters.Delete(((RegularExpressionFilter) listRegExp.SelectedItem).RuleId);
                }

                // Fields and the monitor box are reset so nothing of the deleted rule stays
                // visible.
                tbDescription.Text = string.Empty;
                tbRegExprToFind.Text = string.Empty;
                tbMonitor.BackColor = System.Drawing.SystemColors.Control;
                tbMonitor.ForeColor = System.Drawing.Color.Black;
                _currentRegularExpressionFilter = null;
                DisableDesignControls();
                UpdateList();
            }
            catch (Exception )
            {                
                throw;
            }            
        }

        private void BNew_Click(object sender, EventArgs e)
        {
            try
            {
                // The new rule gets a fresh Guid as its RuleId, which Delete later uses to find
                // it.
                RegularExpressionFilter regularExpressionFilter = new RegularExpressionFilter
                {
                    RuleDescription = "New expression", RuleId = Guid.NewGuid()
                };
                _currentRegularExpressionFilter = (RegularExpressionFilter)regularExpressionFilter.Clone();
                // The collection gets its own clone while the editor works on another. The list
                // box is not rebuilt here, so the new rule appears in it after the next Apply or
                // Delete.
                _currentRegularExpressionFilters.Add((RegularExpressionFilter) _currentRegularExpressionFilter.Clone());
                UpdateGui();
            }
            catch (Exception)
            {
                
            }
        }
    }
}
