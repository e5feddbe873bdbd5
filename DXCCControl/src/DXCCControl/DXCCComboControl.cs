/*
 * A user control that lists countries as checkboxes, with a toolbar holding check-all and
 * uncheck-all buttons and a label showing how many boxes are checked. Setting CountriesList or
 * ActiveOnly rebuilds the items. Bulk changes detach the ItemCheck handler, change the boxes,
 * reattach it in a finally block and then refresh the count once through
 * PopulateDxccCheckLabel(0). A single user click goes through the ItemCheck handler, which passes
 * +1 or -1 because the checked count does not yet include the pending change. DxccChangedEvent
 * fires only when the checked count differs from the previous one.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using LogOM.BE;
using System.Runtime.CompilerServices;

namespace DXCCControl
{
    /// <summary>
    /// Callers read and write the selection as lists of strings taken from each item's TheItem,
    /// through SetValues and GetValues, rather than as Country objects.
    /// </summary>
    public class DXCCComboControl : UserControl
    {
        #region Fields

        public delegate void DxccChangedHandler();
        /// <summary>
        /// Raised from PopulateDxccCheckLabel only when the number of checked items changes. If
        /// SetValues swaps two checked countries for two others, the count stays at 2 and no event
        /// is raised.
        /// </summary>
        public event DxccChangedHandler DxccChangedEvent;

        private Countries _countriesList = new Countries();
        /// <summary>
        /// The last count shown on the label, starting at 0; it is compared against the new count
        /// to decide whether DxccChangedEvent fires.
        /// </summary>
        private int _prevCount;
        private Country _country = new Country();
        /// <summary>
        /// Starts as true, so inactive countries are hidden until a caller sets ActiveOnly to
        /// false.
        /// </summary>
        private bool _activeOnly = true;

        private IContainer components;
        private CheckedListBox dxccCheckDropDown;
        private ToolStrip dxccToolStrip;
        private ToolStripButton checkAllButton;
        private ToolStripButton uncheckAllButton;
        private ToolStripLabel dxccCheckCount;
        private Panel dxccPanel;

        #endregion

        #region Constructor

        public DXCCComboControl()
        {
            this.InitializeComponent();
        }

        #endregion

        #region Properties

        /// <summary>
        /// Set the list of Countries filling up the combo box accordingly
        /// </summary>
        public Countries CountriesList
        {
            // There is no getter. Assigning a list rebuilds the items, which drops all checks; if
            // any were checked before, the count goes to 0 and DxccChangedEvent fires.
            set
            {
                this._countriesList = value;
                this.AddCountriesToControl();
            }
        }
        /// <summary>
        /// Purpose: This flag instructs the control to add or not Inactive countries
        /// Active Countries are added by default
        /// </summary>
        public bool ActiveOnly
        {
            get { return this._activeOnly; }
            // Any assignment rebuilds the list and clears the checks, even when the value is
            // unchanged.
            set 
            {
                this._activeOnly = value;
                this.AddCountriesToControl();
            }
        }

        #endregion

        #region Public

        /// <summary>
        /// Unchecks every country in the list
        /// </summary>
        public void ClearDxccCombo()
        {
            try
            {
                // With the handler detached, SetItemChecked does not call the handler once per
                // item, so the label and event update only once, in the finally block.
                this.dxccCheckDropDown.ItemCheck -= new ItemCheckEventHandler(this.dxccCheckDropDown_ItemCheck);
                for(int i = 0; i < this.dxccCheckDropDown.Items.Count; i++)
                {
                    this.dxccCheckDropDown.SetItemChecked(i, false);
                }
            }
            catch { }
            finally
            {
                // Reattached in the finally block, so the handler is restored even if the loop
                // throws.
                this.dxccCheckDropDown.ItemCheck += new ItemCheckEventHandler(this.dxccCheckDropDown_ItemCheck);
                this.PopulateDxccCheckLabel(0);
            }
        }
        /// <summary>
        /// Purpose: sets the selection on the control according to the ones in the parameter
        /// Arguments: a list of DXCC numbers
        /// </summary>
        /// <param name="dxcc">A List filled up with DXCC numbers</param>
        public void SetValues(List<string> dxcc)
        {
            this.SetValues(dxcc, false);
        }
        /// <summary>
        /// Purpose: if preserve is true then it sets the selection on the control according to 
        /// the ones in the parameter maintaining the previous ones selected
        /// Arguments: the List of DXCC and the preserve flag
        /// </summary>
        /// <param name="dxcc">A List filled up with DXCC numbers</param>
        /// <param name="preserve">If true then the new dxcc selection adds to the selection</param>
        public void SetValues(List<string> dxcc, bool preserve)
        {
            try
            {
                this.dxccCheckDropDown.ItemCheck -= new ItemCheckEventHandler(this.dxccCheckDropDown_ItemCheck);
                for(int i = 0; i < this.dxccCheckDropDown.Items.Count; i++)
                {
                    // Matching compares TheItem's text with the strings in dxcc. For example, with
                    // items "1", "5" and "9", where "9" is checked, SetValues({"1"}, false) leaves
                    // only "1" checked, while passing true leaves "1" and "9" checked.
                    if(dxcc.Contains(((ObjectForListBox)this.dxccCheckDropDown.Items[i]).TheItem.ToString()))
                    {
                        this.dxccCheckDropDown.SetItemChecked(i, true);
                    }
                    else if (!preserve)
                    {
                        this.dxccCheckDropDown.SetItemChecked(i, false);
                    }
                }                
            }
            catch
            {
                // If anything fails, such as a null dxcc when items exist, the method falls back
                // to clearing every check.
                this.ClearDxccCombo();
            }
            finally
            {
                this.dxccCheckDropDown.ItemCheck += new ItemCheckEventHandler(this.dxccCheckDropDown_ItemCheck);
                this.PopulateDxccCheckLabel(0);                
            }
        }
        /// <summary>
        /// Purpose: get the dxcc selected in the control
        /// Arguments: none
        /// </summary>
        /// <returns>a List filled up with DXCC numbers</returns>
        public List<string> GetValues()
        {
            // Returns the strings in list order; on any failure it returns an empty list rather
            // than throwing.
            try
            {
                List<string> theList = new List<string>();
                foreach(object i in this.dxccCheckDropDown.CheckedItems)
                {
                    theList.Add(((ObjectForListBox)i).TheItem.ToString());
                }
                return theList;
            }
            catch
            {
                return new List<string>();
            }
        }

        #endregion

        #region Private UI

        /// <summary>
        /// Adds the Countries to the combo
        /// </summary>
        private void AddCountriesToControl()
        {
            try
            {
                this.dxccCheckDropDown.ItemCheck -= new ItemCheckEventHandler(this.dxccCheckDropDown_ItemCheck);
            
                // Clearing the items also drops their check states, so a rebuild always starts
                // with nothing checked.
                this.dxccCheckDropDown.Items.Clear();

                foreach(Country i in this._countriesList.CountryList)
                {
                    // An item is kept when the filter is off, or when the filter is on and the
                    // country is active.
                    if(!this._activeOnly || i.Active)
                    {
                      ObjectForListBox item = new ObjectForListBox(i.CountryName, i.Dxcc);
                      this.dxccCheckDropDown.Items.Add(item); 
                    }                                              
                }
            }
            catch { }
            finally
            {
                this.dxccCheckDropDown.ItemCheck += new ItemCheckEventHandler(this.dxccCheckDropDown_ItemCheck);
                this.PopulateDxccCheckLabel(0);
            }
        }

        /// <summary>
        /// Pure UI fest: puts on the menu strip label the total countries selected
        /// </summary>
        private void PopulateDxccCheckLabel(int modifier)
        {
            try
            {
                // Invoke runs the update on the control's UI thread. The empty catch swallows any
                // failure, which leaves both the label and _prevCount unchanged.
                this.Invoke(new MethodInvoker(delegate 
                { 
                    // The modifier corrects for ItemCheck running before the state is applied.
                    // With 3 checked and a fourth being checked, CheckedItems.Count is still 3,
                    // and modifier 1 gives 4.
                    this.dxccCheckCount.Text = (this.dxccCheckDropDown.CheckedItems.Count + modifier).ToString();
                    //if user checks or unchecks a box then call the callback if there is one
                    if (this.DxccChangedEvent != null && this._prevCount != (this.dxccCheckDropDown.CheckedItems.Count + modifier))
                        this.DxccChangedEvent();
                    //set the previous number of checked countries
                    this._prevCount = this.dxccCheckDropDown.CheckedItems.Count + modifier;
                }));
            }
            catch { }
        }
        /// <summary>
        /// Purpose: count the number of dxcc listed and change the number according to that
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void dxccCheckDropDown_ItemCheck(object sender, ItemCheckEventArgs e)
        {
            try
            {
                // CurrentValue and NewValue describe the change that is about to happen, so the
                // sign of the modifier follows from them.
                if(e.CurrentValue == CheckState.Unchecked &&  e.NewValue == CheckState.Checked)
                {
                    this.PopulateDxccCheckLabel(1);
                }
                else if(e.CurrentValue == CheckState.Checked && e.NewValue == CheckState.Unchecked)
                {
                    this.PopulateDxccCheckLabel(-1);
                }
                else
                {
                    // Changes involving the Indeterminate state pass 0, so the count shown is the
                    // one before the change.
                    this.PopulateDxccCheckLabel(0);
                }
            }
            catch(Exception) { }
        }

        /// <summary>
        /// Checks every country in the list
        /// </summary>
        private void checkAllButton_Click(object sender, EventArgs e)
        {
            try
            {
                // Same pattern as ClearDxccCombo: one label refresh and at most one
                // DxccChangedEvent for the whole operation, rather than one per item.
                this.dxccCheckDropDown.ItemCheck -= new ItemCheckEventHandler(this.dxccCheckDropDown_ItemCheck);
                for(int i = 0; i < this.dxccCheckDropDown.Items.Count; i++)
                {
                    this.dxccCheckDropDown.SetItemChecked(i, true);
                }
            }
            catch { }
            finally
            {
                this.dxccCheckDropDown.ItemCheck += new ItemCheckEventHandler(this.dxccCheckDropDown_ItemCheck);
                this.PopulateDxccCheckLabel(0);
            }
        }

        /// <summary>
        /// Unchecks every country in the list
        /// </summary>
        private void uncheckAllButton_Click(object sender, EventArgs e)
        {
            try
            {
                // Does the same as ClearDxccCombo, but is triggered from the toolbar.
                this.dxccCheckDropDown.ItemCheck -= new ItemCheckEventHandler(this.dxccCheckDropDown_ItemCheck);
                for(int i = 0; i < this.dxccCheckDropDown.Items.Count; i++)
                {
                    this.dxccCheckDropDown.SetItemChecked(i, false);
                }
            }
            catch { }
            finally
            {
                this.dxccCheckDropDown.ItemCheck += new ItemCheckEventHandler(this.dxccCheckDropDown_ItemCheck);
                this.PopulateDxccCheckLabel(0);
            }
        }

        /// <summary>
        /// InitializeComponent does not wire ItemCheck; this is where it gets wired. Removing
        /// before adding keeps a single subscription if an earlier bulk operation has already
        /// attached the handler.
        /// </summary>
        private void DXCCComboControl_Load(object sender, EventArgs e)
        {
            this.dxccCheckDropDown.ItemCheck -= new ItemCheckEventHandler(this.dxccCheckDropDown_ItemCheck);
            this.dxccCheckDropDown.ItemCheck += new ItemCheckEventHandler(this.dxccCheckDropDown_ItemCheck);
        }

        #endregion

        #region Component Designer

        /// <summary>
        /// Disposes the designer container only when called from Dispose(), not from a finalizer.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the list, the toolbar and the panel. CheckOnClick lets one click toggle a box, so
        /// each click raises ItemCheck once, and the buttons take their images from ImageResources.
        /// </summary>
        private void InitializeComponent()
        {
            this.dxccCheckDropDown = new CheckedListBox();
            this.dxccToolStrip = new ToolStrip();
            this.checkAllButton = new ToolStripButton();
            this.uncheckAllButton = new ToolStripButton();
            this.dxccCheckCount = new ToolStripLabel();
            this.dxccPanel = new Panel();
            this.dxccToolStrip.SuspendLayout();
            this.dxccPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // dxccCheckDropDown
            // 
            this.dxccCheckDropDown.CheckOnClick = true;
            this.dxccCheckDropDown.Dock = DockStyle.Fill;
            this.dxccCheckDropDown.FormattingEnabled = true;
            this.dxccCheckDropDown.Location = new Point(0, 0);
            this.dxccCheckDropDown.Margin = new Padding(0);
            this.dxccCheckDropDown.Name = "dxccCheckDropDown";
            this.dxccCheckDropDown.Size = new Size(150, 125);
            this.dxccCheckDropDown.TabIndex = 0;
            // 
            // dxccToolStrip
            // 
            this.dxccToolStrip.Items.AddRange(new ToolStripItem[] {
                this.checkAllButton,
                this.uncheckAllButton,
                this.dxccCheckCount});
            this.dxccToolStrip.Location = new Point(0, 0);
            this.dxccToolStrip.Name = "dxccToolStrip";
            this.dxccToolStrip.Size = new Size(150, 25);
            this.dxccToolStrip.TabIndex = 1;
            // 
            // checkAllButton
            // 
            this.checkAllButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
            this.checkAllButton.Image = ImageResources.CheckAll;
            this.checkAllButton.ImageTransparentColor = Color.Magenta;
            this.checkAllButton.Name = "checkAllButton";
            this.checkAllButton.Size = new Size(23, 22);
            this.checkAllButton.Click += new EventHandler(this.checkAllButton_Click);
            // 
            // uncheckAllButton
            // 
            this.uncheckAllButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
            this.uncheckAllButton.Image = ImageResources.UncheckAll;
            this.uncheckAllButton.ImageTransparentColor = Color.Magenta;
            this.uncheckAllButton.Name = "uncheckAllButton";
            this.uncheckAllButton.Size = new Size(23, 22);
            this.uncheckAllButton.Click += new EventHandler(this.uncheckAllButton_Click);
            // 
            // dxccCheckCount
            // 
            this.dxccCheckCount.Name = "dxccCheckCount";
            this.dxccCheckCount.Size = new Size(13, 22);
            // 
            // dxccPanel
            // 
            this.dxccPanel.Controls.Add(this.dxccCheckDropDown);
            this.dxccPanel.Dock = DockStyle.Fill;
            this.dxccPanel.Location = new Point(0, 25);
            this.dxccPanel.Margin = new Padding(0);
            this.dxccPanel.Name = "dxccPanel";
            this.dxccPanel.Size = new Size(150, 125);
            this.dxccPanel.TabIndex = 2;
            // 
            // DXCCComboControl
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Inherit;
            this.Controls.Add(this.dxccPanel);
            this.Controls.Add(this.dxccToolStrip);
            this.DoubleBuffered = true;
            this.Name = "DXCCComboControl";
            this.Load += new EventHandler(this.DXCCComboControl_Load);
            this.dxccToolStrip.ResumeLayout(false);
            this.dxccToolStrip.PerformLayout();
            this.dxccPanel.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

    }
}
