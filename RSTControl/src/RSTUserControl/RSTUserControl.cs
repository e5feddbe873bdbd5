/*
 * Combines a text box with a drop-down list of allowed values that the user can pick from or
 * filter by typing. ResetList loads the full list into _tempRSTList and the combo box, and takes
 * as default any value that carries the "#LF#" marker. Typing narrows the combo box to values
 * starting with the typed text. Picking an item copies it into the text box and raises
 * RSTUpdatedEvent. SetValue, SetDefaultValue and the key handler detach the selection handler
 * while they rebuild the list, so their changes raise no event.
 */
using System;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Linq;

namespace RSTUserControl
{
    public partial class RSTUserControl : UserControl
    {
        public delegate void RSTUpdatedHandler(string RST);
        /// <summary>
        /// Full list from the last ResetList; the combo box may show only a filtered part of it.
        /// </summary>
        private List<string> _tempRSTList = new List<string>();

        private string _defaultValue = string.Empty;
        private string _actualMode = string.Empty;        

        public RSTUserControl()
        {
            InitializeComponent();
        }

        public event RSTUpdatedHandler RSTUpdatedEvent;

        /// <summary>
        /// Write-only; ResetList replaces it when one of its values carries the marker.
        /// </summary>
        public string DefaultValue
        {
            set { _defaultValue = value; }
        }

        public string ActualMode
        {
            get { return _actualMode; }
        }
        
        public string GetRSTValue()
        {            
            // May return typed text that is not in the list.
            return rstTextBox.Text.Trim();
        }

        public void SetValue(string value)
        {
            try
            {
                rstComboBox.SelectedIndexChanged -= RSTComboBox_SelectedIndexChanged;
                rstComboBox.Items.Clear();

                foreach (string item in _tempRSTList)
                {
                    rstComboBox.Items.Add(item);
                }

                // The text box gets the value even when it is not in the list; the combo box then
                // falls back to the first item.
                int indexValue = rstComboBox.FindStringExact(value);

                if (indexValue >= 0)
                {
                    rstComboBox.SelectedIndex = indexValue;
                }
                else if (rstComboBox.Items.Count > 0)
                {
                    rstComboBox.SelectedIndex = 0;
                }

                rstTextBox.Text = value;
            }
            catch (Exception)
            {
                rstComboBox.SelectedIndex = 0;
            }
            finally
            {
                rstComboBox.SelectedIndexChanged += RSTComboBox_SelectedIndexChanged;
            }
        }

        public void SetDefaultValue()
        {
            try
            {
                rstComboBox.SelectedIndexChanged -= RSTComboBox_SelectedIndexChanged;
                rstComboBox.Items.Clear();

                foreach (string item in _tempRSTList)
                {
                    rstComboBox.Items.Add(item);
                }
             
                // Falls back to the first item and its text when the default is missing, and to
                // empty text when the list is empty.
                int indexComboBox = rstComboBox.FindStringExact(_defaultValue);

                if (indexComboBox >= 0)
                {
                    rstComboBox.SelectedIndex = indexComboBox;
                    rstTextBox.Text = _defaultValue;
                }
                else if (rstComboBox.Items.Count > 0)
                {
                    rstComboBox.SelectedIndex = 0;
                    rstTextBox.Text = rstComboBox.Text;
                }
                else
                {
                    rstTextBox.Text = string.Empty;
                }
            }
            catch (Exception)
            {                
                rstTextBox.Text = string.Empty;
            }
            finally
            {
                rstComboBox.SelectedIndexChanged += RSTComboBox_SelectedIndexChanged;
            }
        }

        public void ResetList(string[] newValues, string newMode) 
        {
            try
            {
                _actualMode = newMode;
                _tempRSTList.Clear();                
                rstComboBox.Items.Clear();

                foreach (string value in newValues)
                {
                    //Skip the values that begin with a '.'
                    if (!value.StartsWith("."))
                    {
                        // If several values carry the marker, the last one wins. Example: ".x",
                        // "A", "B#LF#" gives the list "A", "B" with the default "B".
                        if (value.Contains("#LF#"))
                        {
                            _defaultValue = value.Replace("#LF#", string.Empty);
                        }
                        rstComboBox.Items.Add(value.Replace("#LF#", string.Empty));
                        _tempRSTList.Add(value.Replace("#LF#", string.Empty));
                    }
                }

                // The selection handler stays attached here, so this raises RSTUpdatedEvent when
                // it moves the selection.
                rstComboBox.SelectedIndex = rstComboBox.FindStringExact(_defaultValue);

                if (rstComboBox.SelectedIndex == -1)
                {
                    rstComboBox.SelectedIndex = 0;
                }

                rstTextBox.Text = rstComboBox.Text;
            }
            catch
            {                
            }            
        }

        private void RSTComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            rstTextBox.Text = rstComboBox.Text;
            rstTextBox.Focus();

            if (RSTUpdatedEvent != null)
            {
                RSTUpdatedEvent(rstComboBox.Text);
            }
        }

        private void RSTTextBox_KeyUp(object sender, KeyEventArgs e)
        {
            try
            {
                rstComboBox.SelectedIndexChanged -= RSTComboBox_SelectedIndexChanged;
                rstComboBox.Items.Clear();

                // Case-sensitive prefix match: typing "A" over "AB", "AC", "B" leaves "AB" and
                // "AC". The text box itself is not changed.
                foreach (string item in _tempRSTList.Where(item => item.StartsWith(rstTextBox.Text)))
                {
                    rstComboBox.Items.Add(item);
                }

                int indexValue = rstComboBox.FindStringExact(_defaultValue);

                if (indexValue >= 0)
                {
                    rstComboBox.SelectedIndex = indexValue;
                }
                else if (rstComboBox.Items.Count > 0)
                {
                    rstComboBox.SelectedIndex = 0;
                }
            }
            catch (Exception)
            {
                if (rstComboBox.Items.Count > 0)
                {
                    rstComboBox.SelectedIndex = 0;
                }
                else
                {
                    rstComboBox.SelectedIndex = -1;
                }
            }
            finally
            {
                rstComboBox.SelectedIndexChanged += RSTComboBox_SelectedIndexChanged;
            }
        }

        private void RSTComboBox_MouseClick(object sender, MouseEventArgs e)
        {
            // With a single item, choosing it does not change the selected index, so
            // SelectedIndexChanged would not copy it. This copies it without raising
            // RSTUpdatedEvent.
            if (rstComboBox.Items.Count == 1)
            {
                rstTextBox.Text = rstComboBox.Text;
                rstTextBox.Focus();
            }
        }
    }
}
