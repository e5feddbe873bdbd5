/*
 * A dialog that lets the user build a list of filter conditions, review it, and save or load named
 * sets of conditions. The constructor takes a QueryParameters object as the working set, and the
 * caller reads it back through Parameters after the form closes. On load, the form fills the award
 * list, the saved-set list from FileManagement and the sorted column list from ViewConfigurations.
 * Picking a column stores a clone of its configuration in currentCF and shows the matching value
 * editor. Append turns that editor and the operator into one condition, preset buttons add
 * ready-made ones, and each edit redraws the list through DisplaySearchParameters. Saved sets are
 * read and written as a whole file by FileManagement.
 */
namespace DataGridViewCustom
{
    #region - USE

    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Windows.Forms;

    using LogOM.BE;
    using LogOM.BL;
    using LogOM.Common;
    using LogOM.Storage;

    #endregion

    /// <summary>
    /// This is a class, which collects Search Parameters
    /// </summary>
    public class DefineSearchParameters : Form
    {
        /// <summary>
        /// ViewConfiguration temporary object
        /// </summary>
        ViewConfiguration currentCF;

        /// <summary>
        /// Creates a <see cref="QueryParameters"/> object - My filter parameters
        /// </summary>
        QueryParameters searchParameters = new QueryParameters();

        /// <summary>
        /// Creates a <see cref="QueryParametersSet"/> object - list of searches
        /// </summary>
        QueryParametersSet searchParametersSet = new QueryParametersSet();

        /// <summary>
        /// Defines NewFilter object - My filter parameters
        /// </summary>
        /// <param name="inputParameters">Input search parameters</param>
        public DefineSearchParameters(QueryParameters inputParameters)
        {
            // Must run first, because DisplaySearchParameters uses LBCurrentSearch, which only
            // exists after InitializeComponent.
            this.InitializeComponent();
            // Replaces the empty QueryParameters created by the field initializer, so the
            // Parameters property returns this object.
            this.searchParameters = inputParameters;
            // Fills the list before Load fires, so the incoming conditions are visible when the
            // form opens.
            this.DisplaySearchParameters();
        }

        /// <summary>
        /// Gets search parameters
        /// </summary>
        public QueryParameters Parameters => this.searchParameters;

        /// <summary>
        /// Form loading
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">Event parameters</param>
        private void FormLoad(object sender, EventArgs e)
        {
            // Any failure here is swallowed, which can leave the form only partly filled with no
            // message.
            try
            {
                // The result of Init() becomes the column list, and it is sorted further down.
                var viewConfigurations = new ViewConfigurations().Init();

                foreach (Award award in Storage.AwardsList)
                {
                    // Only awards flagged AutonomousAward are offered. Each entry carries the name
                    // as its description and the award code as TheItem, which the award buttons
                    // later pass on through ToString().
                    if (award.AutonomousAward)
                    {
                        this.CBAward.Items.Add(new ObjectForListBox(award.AwardName, award.AwardCode));
                    }

                    // This check sits inside the loop, so the selection is set back to the first
                    // entry on every pass once an entry exists. If no award qualifies, nothing is
                    // selected and the award buttons do nothing.
                    if (this.CBAward.Items.Count > 0)
                    {
                        this.CBAward.SelectedIndex = 0;
                    }
                }

                // Runs after the constructor has set searchParameters, because the saved-set combo
                // is preselected by the working set's SearchSetName.
                this.DisplayMySearchList();

                // Init.
                this.TBDateTime.Value = DateTime.Now;
                // The Date editor starts at the current UTC time, while TBDateTime above starts at
                // local time for DateTime columns.
                this.TBDateTime2.Value = DateTime.UtcNow;

                // Selects the first operator, so Append always has operator text to split.
                this.CBFilterOperator.SelectedIndex = 0;

                this.CBColumnName.Items.Clear();
                // The combo shows columns in the order produced by ViewConfiguration's comparison.
                viewConfigurations.Sort();

                foreach (ViewConfiguration viewConfiguration in viewConfigurations)
                {
                    // The configuration objects themselves are added, and the SelectedIndexChanged
                    // handler casts the selection back to ViewConfiguration.
                    this.CBColumnName.Items.Add(viewConfiguration);
                }
            }
            catch
            {
                // ignored
            }
        }

        /// <summary>
        /// Re-reads all saved sets from the file, replaces searchParametersSet with them, and
        /// rebuilds the saved-set combo. It then preselects the entry whose text matches the
        /// working set's name.
        /// </summary>
        private void DisplayMySearchList()
        {
            try
            {
                FileManagement fileManagement = new FileManagement();
                this.searchParametersSet = fileManagement.LoadQueryParametersSet();
                this.CBParametersForsave.Items.Clear();

                foreach (QueryParameters parameters in this.searchParametersSet)
                {
                    var objectForListBox = new ObjectForListBox();
                    // Each combo entry holds the result of Clone() rather than the entry in
                    // searchParametersSet, and BLoadClick hands that object to the form.
                    objectForListBox.TheItem = parameters.Clone();
                    objectForListBox.Description = parameters.SearchSetName;
                    this.CBParametersForsave.Items.Add(objectForListBox);
                }

                // With no saved sets, nothing is selected, and BLoadClick and BSaveMinusClick then
                // return early because SelectedItem is null.
                if (this.CBParametersForsave.Items.Count <= 0)
                {
                    return;
                }

                try
                {
                    // FindStringExact returns -1 when no entry's text equals the working set's
                    // name.
                    this.CBParametersForsave.SelectedIndex = this.CBParametersForsave.FindStringExact(this.searchParameters.SearchSetName);

                    if (this.CBParametersForsave.SelectedIndex == -1)
                    {
                        // No saved set has this name, so the first one is selected for display
                        // only, and the save-name box is left unchanged.
                        this.CBParametersForsave.SelectedIndex = 0;
                    }
                    else
                    {
                        // A saved set with this name exists, so the name goes into the save box
                        // and the next Save overwrites that set.
                        this.TBSaveWhichSearchInputBox.Text = this.searchParameters.SearchSetName;
                    }
                }
                catch
                {
                    // Fallback if the lookup or the assignment throws.
                    this.CBParametersForsave.SelectedIndex = 0;
                }
            }
            catch
            {
                // ignored
            }
        }

        /// <summary>
        /// Creates output list as result of search
        /// </summary>
        private void DisplaySearchParameters()
        {
            // The list is rebuilt from scratch each time. Each entry keeps the QueryParameter as
            // TheItem so that BDeleteClick can cast it back and remove it.
            this.LBCurrentSearch.Items.Clear();

            foreach (var parameter in this.searchParameters)
            {
                // A condition whose ToString() is null or empty is shown by its Query text
                // instead.
                if (!string.IsNullOrEmpty(parameter.ToString()))
                {
                    var objectForListBox = new ObjectForListBox();
                    objectForListBox.TheItem = parameter;
                    objectForListBox.Description = parameter.ToString();
                    this.LBCurrentSearch.Items.Add(objectForListBox);
                }
                else
                {
                    var objectForListBox = new ObjectForListBox();
                    objectForListBox.TheItem = parameter;
                    objectForListBox.Description = parameter.Query;
                    this.LBCurrentSearch.Items.Add(objectForListBox);
                }
            }
        }

        /// <summary>
        /// Clears all search parameters
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">Event parameters</param>
        private void BResetClick(object sender, EventArgs e)
        {
            // Empties the working set in place. Saved sets are unaffected until Save is pressed.
            this.searchParameters.Clear();
            this.DisplaySearchParameters();
        }

        /// <summary>
        /// Adds the CW search parameters
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">Event parameters</param>
        private void BCwStatisticClick(object sender, EventArgs e)
        {
            // BStatisikUnconfirmed is wired to this handler, and BCwStatisticClick, like the other
            // preset handlers, appends whatever the QueryParameters method adds, then redraws the
            // list.
            this.searchParameters.AddCWSearch();
            this.DisplaySearchParameters();
        }

        /// <summary>
        /// Adds the ARRL submitted search parameters
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">Event parameters</param>
        private void BArrlSubmittedClick(object sender, EventArgs e)
        {
            this.searchParameters.ArrlSubmitted();
            this.DisplaySearchParameters();
        }

        /// <summary>
        /// Adds the digital modes search parameters
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">Event parameters</param>
        private void BDigitalStatisticClick(object sender, EventArgs e)
        {
            // Passes the shared mode list from Storage so that the digital-mode conditions can be
            // built from it.
            this.searchParameters.AddDigitalSearch(Storage.TheModeList);
            this.DisplaySearchParameters();
        }

        /// <summary>
        /// Adds the phone search parameters
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">Event parameters</param>
        private void BPhonePossibilitiesForSearchClick(object sender, EventArgs e)
        {
            this.searchParameters.AddPhoneSearch();
            this.DisplaySearchParameters();
        }

        /// <summary>
        /// Adds the submitted search parameters of the selected award
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">Event parameters</param>
        private void BAwardSubmittedClick(object sender, EventArgs e)
        {
            try
            {
                // If no award is selected, the cast or ToString() throws and is swallowed, so
                // nothing is added.
                this.searchParameters.AwardSubmitted(((ObjectForListBox)this.CBAward.SelectedItem).TheItem.ToString());
                this.DisplaySearchParameters();
            }
            catch
            {
                // ignored
            }
        }

        /// <summary>
        /// Adds the granted search parameters of the selected award
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">Event parameters</param>
        private void BAwardGrantedClick(object sender, EventArgs e)
        {
            try
            {
                // BPendingAward is the button wired to this handler.
                this.searchParameters.AwardGranted(((ObjectForListBox)this.CBAward.SelectedItem).TheItem.ToString());
                this.DisplaySearchParameters();
            }
            catch
            {
                // ignored
            }
        }

        /// <summary>
        /// Remove selected search parameters
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">Event parameters</param>
        private void BDeleteClick(object sender, EventArgs e)
        {
            try
            {
                if (this.LBCurrentSearch.SelectedItem != null)
                {
                    // Removes the exact object held by the selected list entry. With no selection,
                    // the list is only redrawn.
                    this.searchParameters.Remove((QueryParameter)((ObjectForListBox)this.LBCurrentSearch.SelectedItem).TheItem);
                }

                this.DisplaySearchParameters();
            }
            catch
            {
                // ignored
            }
        }

        /// <summary>
        /// Determines search parameters
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">Event parameters</param>
        private void BLetsGoClick(object sender, EventArgs e)
        {
            // BLetsGo has DialogResult.OK, so ShowDialog returns OK here, while BCancel returns
            // Cancel. In both cases the caller can read the edited working set from Parameters.
            this.Close();
        }

        /// <summary>
        /// Adds parameter to search and create the new list
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">Event parameters</param>
        private void BAppendClick(object sender, EventArgs e)
        {
            try
            {
                // If no column has been chosen, currentCF is null, the switch throws, and the
                // exception is swallowed, so no condition is added.
                var newParameter = new QueryParameter();

                switch (this.currentCF.ConfigType)
                {
                    case ItemType.Catcode:
                        // Every case below uses the column id both as the parameter name and as
                        // the table column.
                        newParameter.ParamName = this.currentCF.ColumnId;
                        newParameter.TableColumn = this.currentCF.ColumnId;
                        // Only the text before the first space is kept, so an entry such as ">=
                        // greater or equal" would give ">=".
                        newParameter.ParamOperator = this.CBFilterOperator.Text.Split(' ')[0];
                        // A category-code condition compares against the literal text "TRUE" or
                        // "FALSE", taken from the check box.
                        newParameter.ParamValue = this.CBCatCode.Checked ? "TRUE" : "FALSE";
                        this.searchParameters.Add(newParameter);
                        break;

                    case ItemType.DateTime:
                        newParameter.ParamName = this.currentCF.ColumnId;
                        newParameter.TableColumn = this.currentCF.ColumnId;
                        newParameter.ParamOperator = this.CBFilterOperator.Text.Split(' ')[0];
                        // The value is stored as formatted text. With "HH" the hour is on a
                        // 24-hour clock, so 14:30 on 5 March 2024 becomes "05 - Mar
                        // - 2024 14:30". The month abbreviation follows the current culture.
                        newParameter.ParamValue = this.TBDateTime.Value.ToString("dd - MMM - yyyy HH:mm");
                        this.searchParameters.Add(newParameter);
                        break;

                    case ItemType.Int:
                        newParameter.ParamName = this.currentCF.ColumnId;
                        newParameter.TableColumn = this.currentCF.ColumnId;
                        newParameter.ParamOperator = this.CBFilterOperator.Text.Split(' ')[0];
                        // The cast drops the fraction toward zero, so 12.750 in the three-decimal
                        // spinner is stored as "12".
                        newParameter.ParamValue = ((int)this.NUDFilterValue.Value).ToString();
                        this.searchParameters.Add(newParameter);
                        break;

                    case ItemType.Decimal:
                        newParameter.ParamName = this.currentCF.ColumnId;
                        newParameter.TableColumn = this.currentCF.ColumnId;
                        newParameter.ParamOperator = this.CBFilterOperator.Text.Split(' ')[0];
                        // decimal.ToString() follows the current culture, so 12.750 may be stored
                        // as "12.750" or as "12,750".
                        newParameter.ParamValue = this.NUDFilterValue.Value.ToString();
                        this.searchParameters.Add(newParameter);
                        break;

                    case ItemType.String:
                        newParameter.ParamName = this.currentCF.ColumnId;
                        newParameter.TableColumn = this.currentCF.ColumnId;
                        newParameter.ParamOperator = this.CBFilterOperator.Text.Split(' ')[0];
                        // Surrounding spaces are removed. An empty box still adds a condition with
                        // an empty value.
                        newParameter.ParamValue = this.TBFilterValue.Text.Trim();
                        this.searchParameters.Add(newParameter);
                        break;

                    case ItemType.Date:
                        newParameter.ParamName = this.currentCF.ColumnId;
                        newParameter.TableColumn = this.currentCF.ColumnId;
                        newParameter.ParamOperator = this.CBFilterOperator.Text.Split(' ')[0];
                        // This picker was set to UTC at load, and only its date part is stored,
                        // as the log stores it, e.g. "20240305".
                        newParameter.ParamValue = this.TBDateTime2.Value.ToString("yyyyMMdd");
                        this.searchParameters.Add(newParameter);
                        break;

                    default:
                        // An unhandled column type adds nothing and skips the redraw.
                        return;
                }

                this.DisplaySearchParameters();
            }
            catch
            {
                // ignored
            }
        }

        /// <summary>
        /// Save search parameters
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">Event parameters</param>
        private void BSaveClick(object sender, EventArgs e)
        {
            try
            {
                // A save needs a name, so an empty box only gets focus. Any other text passes this
                // check.
                if (string.IsNullOrEmpty(this.TBSaveWhichSearchInputBox.Text))
                {
                    this.TBSaveWhichSearchInputBox.Focus();
                    return;
                }

                var done = false;

                // Names are compared exactly and case-sensitively with the untrimmed box text, so
                // "Dx" and "dx " count as different sets.
                for (var index = 0; index < this.searchParametersSet.Count; index++)
                {
                    if (this.searchParametersSet[index].SearchSetName == this.TBSaveWhichSearchInputBox.Text)
                    {
                        this.searchParameters.SearchSetName = this.searchParametersSet[index].SearchSetName;
                        // Overwrites the slot with a Clone() of the working set, keeping the
                        // stored name.
                        this.searchParametersSet[index] = this.searchParameters.Clone();
                        done = true;
                        break;
                    }
                }

                if (!done)
                {
                    // A new set is stored under the trimmed name and appended at the end.
                    this.searchParameters.SearchSetName = this.TBSaveWhichSearchInputBox.Text.Trim();
                    this.searchParametersSet.Add(this.searchParameters.Clone());
                }

                FileManagement fileManagement = new FileManagement();
                // The whole set is written back, and the list is then reloaded from the file, so
                // the combo reflects what was saved.
                fileManagement.SaveQueryParametersSet(this.searchParametersSet);
                this.DisplayMySearchList();
            }
            catch (Exception exception)
            {
                // Save errors are only logged, and the user gets no message.
                LogWriter.Write(exception);
            }
        }

        /// <summary>
        /// delete selected parameter from the parameter list
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">Event parameters</param>
        private void BSaveMinusClick(object sender, EventArgs e)
        {
            try
            {
                if (this.CBParametersForsave.SelectedItem == null)
                {
                    return;
                }

                // Scans from the end and stops at the first hit, so at most one set is removed:
                // the last one whose name equals the combo text.
                for (int index = this.searchParametersSet.Count - 1; index >= 0; index--)
                {
                    if (this.searchParametersSet[index].SearchSetName == this.CBParametersForsave.Text)
                    {
                        this.searchParametersSet.Remove(this.searchParametersSet[index]);
                        break;
                    }
                }

                FileManagement fileManagement = new FileManagement();
                // Persists the shortened set, then reloads the combo, which selects the working
                // set's name or the first entry.
                fileManagement.SaveQueryParametersSet(this.searchParametersSet);
                this.DisplayMySearchList();
            }
            catch (Exception exception)
            {
                LogWriter.Write(exception);
            }
        }

        /// <summary>
        /// Download search parameters
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">Event parameters</param>
        private void BLoadClick(object sender, EventArgs e)
        {
            try
            {
                // The type check guards the cast below against entries of any other type.
                if ((this.CBParametersForsave.SelectedItem != null) && (this.CBParametersForsave.SelectedItem.GetType() == typeof(ObjectForListBox)))
                {
                    // The working set becomes the object held by the combo entry, which
                    // DisplayMySearchList created with Clone(). Parameters now returns this object
                    // instead of the constructor argument.
                    this.searchParameters = (QueryParameters)((ObjectForListBox)this.CBParametersForsave.SelectedItem).TheItem;
                    // Putting the loaded name in the save box makes the next Save overwrite this
                    // set.
                    this.TBSaveWhichSearchInputBox.Text = this.searchParameters.SearchSetName;

                    try
                    {
                        this.CBParametersForsave.SelectedIndex = this.CBParametersForsave.FindStringExact(this.searchParameters.SearchSetName);
                    }
                    catch
                    {
                        // ignored
                    }

                    this.DisplaySearchParameters();
                }
            }
            catch (Exception exception)
            {
                LogWriter.Write(exception);
                // Unlike Save and Delete, a failed load is also reported to the user, using
                // message texts from resources.
                MessageBox.Show(Messages.M48174, Messages.M48077, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Disposes resources
        /// </summary>
        /// <param name="disposing">Should dispose?</param>
        protected override void Dispose(bool disposing)
        {
            // components is never assigned in InitializeComponent, so it stays null unless
            // something else creates it.
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// This is a method, which initializes the element of the form
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DefineSearchParameters));
            this.CBColumnName = new System.Windows.Forms.ComboBox();
            this.TBDateTime = new System.Windows.Forms.DateTimePicker();
            this.TBDateTime2 = new System.Windows.Forms.DateTimePicker();
            this.NUDFilterValue = new System.Windows.Forms.NumericUpDown();
            this.CBCatCode = new System.Windows.Forms.CheckBox();
            this.TBFilterValue = new System.Windows.Forms.TextBox();
            this.CBFilterOperator = new System.Windows.Forms.ComboBox();
            this.LBCurrentSearch = new System.Windows.Forms.ListBox();
            this.GBStatistic = new System.Windows.Forms.GroupBox();
            this.BPendingAward = new System.Windows.Forms.Button();
            this.BSubmittedAward = new System.Windows.Forms.Button();
            this.LBAward = new System.Windows.Forms.Label();
            this.CBAward = new System.Windows.Forms.ComboBox();
            this.BStatisticAdif = new System.Windows.Forms.Button();
            this.BStatistic = new System.Windows.Forms.Button();
            this.BStatisikUnconfirmed = new System.Windows.Forms.Button();
            this.BEQSLCardSubmit = new System.Windows.Forms.Button();
            this.BReset = new System.Windows.Forms.Button();
            this.BCancel = new System.Windows.Forms.Button();
            this.BDelete = new System.Windows.Forms.Button();
            this.BLetsGo = new System.Windows.Forms.Button();
            this.BAppend = new System.Windows.Forms.Button();
            this.CBParametersForsave = new System.Windows.Forms.ComboBox();
            this.TBSaveWhichSearchInputBox = new System.Windows.Forms.TextBox();
            this.LJustForSave = new System.Windows.Forms.Label();
            this.LSaveTo = new System.Windows.Forms.Label();
            this.BSave = new System.Windows.Forms.Button();
            this.PSaves = new System.Windows.Forms.Panel();
            this.BSaveMinus = new System.Windows.Forms.Button();
            this.BLoad = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.NUDFilterValue)).BeginInit();
            this.GBStatistic.SuspendLayout();
            this.PSaves.SuspendLayout();
            this.SuspendLayout();
            // 
            // CBColumnName
            // 
            resources.ApplyResources(this.CBColumnName, "CBColumnName");
            this.CBColumnName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CBColumnName.FormattingEnabled = true;
            this.CBColumnName.Name = "CBColumnName";
            this.CBColumnName.SelectedIndexChanged += new System.EventHandler((sender, args) =>
            {
                try
                {
                    if (this.CBColumnName.SelectedItem != null)
                    {
                        this.currentCF = (ViewConfiguration)((ViewConfiguration)this.CBColumnName.SelectedItem).Clone();
                        switch (this.currentCF.ConfigType)
                        {
                            case ItemType.Catcode:
                                this.CBCatCode.Visible = true;
                                this.TBDateTime.Visible = false;
                                this.NUDFilterValue.Visible = false;
                                this.TBFilterValue.Visible = false;
                                this.TBDateTime2.Visible = false;
                                break;
                            case ItemType.DateTime:
                                this.CBCatCode.Visible = false;
                                this.TBDateTime.Visible = true;
                                this.NUDFilterValue.Visible = false;
                                this.TBFilterValue.Visible = false;
                                this.TBDateTime2.Visible = false;
                                break;
                            case ItemType.Int:
                            case ItemType.Decimal:
                                this.CBCatCode.Visible = false;
                                this.TBDateTime.Visible = false;
                                this.NUDFilterValue.Visible = true;
                                this.TBFilterValue.Visible = false;
                                this.TBDateTime2.Visible = false;
                                break;
                            case ItemType.String:
                                this.CBCatCode.Visible = false;
                                this.TBDateTime.Visible = false;
                                this.NUDFilterValue.Visible = false;
                                this.TBFilterValue.Visible = true;
                                this.TBDateTime2.Visible = false;
                                break;
                            case ItemType.Date:
                                this.CBCatCode.Visible = false;
                                this.TBDateTime.Visible = false;
                                this.NUDFilterValue.Visible = false;
                                this.TBFilterValue.Visible = false;
                                this.TBDateTime2.Visible = true;
                                break;
                        }
                        // end of switch
                    }
                    else
                    {
                        this.currentCF = null;
                    }
                }
                catch
                {
                    // ignored
                }
            });
            // 
            // TBDateTime
            // 
            resources.ApplyResources(this.TBDateTime, "TBDateTime");
            this.TBDateTime.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.TBDateTime.Name = "TBDateTime";
            // 
            // TBDateTime2
            // 
            resources.ApplyResources(this.TBDateTime2, "TBDateTime2");
            this.TBDateTime2.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.TBDateTime2.Name = "TBDateTime2";
            this.TBDateTime2.ShowUpDown = true;
            // 
            // NUDFilterValue
            // 
            resources.ApplyResources(this.NUDFilterValue, "NUDFilterValue");
            this.NUDFilterValue.DecimalPlaces = 3;
            this.NUDFilterValue.Maximum = new decimal(new int[] {
            -727379969,
            232,
            0,
            0});
            this.NUDFilterValue.Name = "NUDFilterValue";
            // 
            // CBCatCode
            // 
            resources.ApplyResources(this.CBCatCode, "CBCatCode");
            this.CBCatCode.Name = "CBCatCode";
            this.CBCatCode.UseVisualStyleBackColor = true;
            // 
            // TBFilterValue
            // 
            resources.ApplyResources(this.TBFilterValue, "TBFilterValue");
            this.TBFilterValue.Name = "TBFilterValue";
            // 
            // CBFilterOperator
            // 
            resources.ApplyResources(this.CBFilterOperator, "CBFilterOperator");
            this.CBFilterOperator.AutoCompleteCustomSource.AddRange(new string[] {
            resources.GetString("CBFilterOperator.AutoCompleteCustomSource"),
            resources.GetString("CBFilterOperator.AutoCompleteCustomSource1"),
            resources.GetString("CBFilterOperator.AutoCompleteCustomSource2"),
            resources.GetString("CBFilterOperator.AutoCompleteCustomSource3"),
            resources.GetString("CBFilterOperator.AutoCompleteCustomSource4"),
            resources.GetString("CBFilterOperator.AutoCompleteCustomSource5"),
            resources.GetString("CBFilterOperator.AutoCompleteCustomSource6")});
            this.CBFilterOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CBFilterOperator.FormattingEnabled = true;
            this.CBFilterOperator.Items.AddRange(new object[] {
            resources.GetString("CBFilterOperator.Items"),
            resources.GetString("CBFilterOperator.Items1"),
            resources.GetString("CBFilterOperator.Items2"),
            resources.GetString("CBFilterOperator.Items3"),
            resources.GetString("CBFilterOperator.Items4"),
            resources.GetString("CBFilterOperator.Items5"),
            resources.GetString("CBFilterOperator.Items6")});
            this.CBFilterOperator.Name = "CBFilterOperator";
            // 
            // LBCurrentSearch
            // 
            resources.ApplyResources(this.LBCurrentSearch, "LBCurrentSearch");
            this.LBCurrentSearch.FormattingEnabled = true;
            this.LBCurrentSearch.Name = "LBCurrentSearch";
            // 
            // GBStatistic
            // 
            resources.ApplyResources(this.GBStatistic, "GBStatistic");
            this.GBStatistic.BackColor = System.Drawing.Color.Moccasin;
            this.GBStatistic.Controls.Add(this.BPendingAward);
            this.GBStatistic.Controls.Add(this.BSubmittedAward);
            this.GBStatistic.Controls.Add(this.LBAward);
            this.GBStatistic.Controls.Add(this.CBAward);
            this.GBStatistic.Controls.Add(this.BStatisticAdif);
            this.GBStatistic.Controls.Add(this.BStatistic);
            this.GBStatistic.Controls.Add(this.BStatisikUnconfirmed);
            this.GBStatistic.Controls.Add(this.BEQSLCardSubmit);
            this.GBStatistic.Name = "GBStatistic";
            this.GBStatistic.TabStop = false;
            // 
            // BPendingAward
            // 
            resources.ApplyResources(this.BPendingAward, "BPendingAward");
            this.BPendingAward.Name = "BPendingAward";
            this.BPendingAward.UseVisualStyleBackColor = true;
            this.BPendingAward.Click += new System.EventHandler(this.BAwardGrantedClick);
            // 
            // BSubmittedAward
            // 
            resources.ApplyResources(this.BSubmittedAward, "BSubmittedAward");
            this.BSubmittedAward.Name = "BSubmittedAward";
            this.BSubmittedAward.UseVisualStyleBackColor = true;
            this.BSubmittedAward.Click += new System.EventHandler(this.BAwardSubmittedClick);
            // 
            // LBAward
            // 
            resources.ApplyResources(this.LBAward, "LBAward");
            this.LBAward.Name = "LBAward";
            // 
            // CBAward
            // 
            resources.ApplyResources(this.CBAward, "CBAward");
            this.CBAward.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CBAward.FormattingEnabled = true;
            this.CBAward.Name = "CBAward";
            // 
            // BStatisticAdif
            // 
            resources.ApplyResources(this.BStatisticAdif, "BStatisticAdif");
            this.BStatisticAdif.Name = "BStatisticAdif";
            this.BStatisticAdif.UseVisualStyleBackColor = true;
            this.BStatisticAdif.Click += new System.EventHandler(this.BArrlSubmittedClick);
            // 
            // BStatistic
            // 
            resources.ApplyResources(this.BStatistic, "BStatistic");
            this.BStatistic.Name = "BStatistic";
            this.BStatistic.UseVisualStyleBackColor = true;
            this.BStatistic.Click += new System.EventHandler(this.BDigitalStatisticClick);
            // 
            // BStatisikUnconfirmed
            // 
            resources.ApplyResources(this.BStatisikUnconfirmed, "BStatisikUnconfirmed");
            this.BStatisikUnconfirmed.Name = "BStatisikUnconfirmed";
            this.BStatisikUnconfirmed.UseVisualStyleBackColor = true;
            this.BStatisikUnconfirmed.Click += new System.EventHandler(this.BCwStatisticClick);
            // 
            // BEQSLCardSubmit
            // 
            resources.ApplyResources(this.BEQSLCardSubmit, "BEQSLCardSubmit");
            this.BEQSLCardSubmit.Name = "BEQSLCardSubmit";
            this.BEQSLCardSubmit.UseVisualStyleBackColor = true;
            this.BEQSLCardSubmit.Click += new System.EventHandler(this.BPhonePossibilitiesForSearchClick);
            // 
            // BReset
            // 
            resources.ApplyResources(this.BReset, "BReset");
            this.BReset.BackgroundImage = ButtonImages.gridxe2;
            this.BReset.Name = "BReset";
            this.BReset.TabStop = false;
            this.BReset.UseVisualStyleBackColor = true;
            this.BReset.Click += new System.EventHandler(this.BResetClick);
            // 
            // BCancel
            // 
            resources.ApplyResources(this.BCancel, "BCancel");
            this.BCancel.BackgroundImage = ButtonImages.atgrid_3_1;
            this.BCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BCancel.Name = "BCancel";
            this.BCancel.TabStop = false;
            this.BCancel.UseVisualStyleBackColor = true;
            this.BCancel.Click += new System.EventHandler((sender, args) =>
            {
                this.Close();
            });
            // 
            // BDelete
            // 
            resources.ApplyResources(this.BDelete, "BDelete");
            this.BDelete.BackgroundImage = ButtonImages.no_entry;
            this.BDelete.Name = "BDelete";
            this.BDelete.TabStop = false;
            this.BDelete.UseVisualStyleBackColor = true;
            this.BDelete.Click += new System.EventHandler(this.BDeleteClick);
            // 
            // BLetsGo
            // 
            resources.ApplyResources(this.BLetsGo, "BLetsGo");
            this.BLetsGo.BackgroundImage = ButtonImages.pack_of_media_frequently_ask_questions_1;
            this.BLetsGo.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BLetsGo.Name = "BLetsGo";
            this.BLetsGo.UseVisualStyleBackColor = true;
            this.BLetsGo.Click += new System.EventHandler(this.BLetsGoClick);
            // 
            // BAppend
            // 
            resources.ApplyResources(this.BAppend, "BAppend");
            this.BAppend.BackgroundImage = ButtonImages.database_plus_1_1;
            this.BAppend.Name = "BAppend";
            this.BAppend.UseVisualStyleBackColor = true;
            this.BAppend.Click += new System.EventHandler(this.BAppendClick);
            // 
            // CBParametersForsave
            // 
            resources.ApplyResources(this.CBParametersForsave, "CBParametersForsave");
            this.CBParametersForsave.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CBParametersForsave.FormattingEnabled = true;
            this.CBParametersForsave.Name = "CBParametersForsave";
            // 
            // TBSaveWhichSearchInputBox
            // 
            resources.ApplyResources(this.TBSaveWhichSearchInputBox, "TBSaveWhichSearchInputBox");
            this.TBSaveWhichSearchInputBox.Name = "TBSaveWhichSearchInputBox";
            // 
            // LJustForSave
            // 
            resources.ApplyResources(this.LJustForSave, "LJustForSave");
            this.LJustForSave.Name = "LJustForSave";
            // 
            // LSaveTo
            // 
            resources.ApplyResources(this.LSaveTo, "LSaveTo");
            this.LSaveTo.Name = "LSaveTo";
            // 
            // BSave
            // 
            resources.ApplyResources(this.BSave, "BSave");
            this.BSave.BackgroundImage = ButtonImages.gearsave2;
            this.BSave.Name = "BSave";
            this.BSave.TabStop = false;
            this.BSave.UseVisualStyleBackColor = true;
            this.BSave.Click += new System.EventHandler(this.BSaveClick);
            // 
            // PSaves
            // 
            resources.ApplyResources(this.PSaves, "PSaves");
            this.PSaves.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
            this.PSaves.Controls.Add(this.LJustForSave);
            this.PSaves.Controls.Add(this.BLoad);
            this.PSaves.Controls.Add(this.CBParametersForsave);
            this.PSaves.Controls.Add(this.BSaveMinus);
            this.PSaves.Controls.Add(this.TBSaveWhichSearchInputBox);
            this.PSaves.Controls.Add(this.BSave);
            this.PSaves.Controls.Add(this.LSaveTo);
            this.PSaves.Name = "PSaves";
            // 
            // BSaveMinus
            // 
            resources.ApplyResources(this.BSaveMinus, "BSaveMinus");
            this.BSaveMinus.BackgroundImage = ButtonImages.database_minus_1_1;
            this.BSaveMinus.Name = "BSaveMinus";
            this.BSaveMinus.TabStop = false;
            this.BSaveMinus.UseVisualStyleBackColor = true;
            this.BSaveMinus.Click += new System.EventHandler(this.BSaveMinusClick);
            // 
            // BLoad
            // 
            resources.ApplyResources(this.BLoad, "BLoad");
            this.BLoad.BackgroundImage = ButtonImages.pack_of_media_file_undelete_1;
            this.BLoad.Name = "BLoad";
            this.BLoad.TabStop = false;
            this.BLoad.UseVisualStyleBackColor = true;
            this.BLoad.Click += new System.EventHandler(this.BLoadClick);
            // 
            // DefineSearchParameters
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.BackColor = System.Drawing.Color.Moccasin;
            this.Controls.Add(this.PSaves);
            this.Controls.Add(this.GBStatistic);
            this.Controls.Add(this.BReset);
            this.Controls.Add(this.BCancel);
            this.Controls.Add(this.BDelete);
            this.Controls.Add(this.BLetsGo);
            this.Controls.Add(this.BAppend);
            this.Controls.Add(this.LBCurrentSearch);
            this.Controls.Add(this.CBFilterOperator);
            this.Controls.Add(this.NUDFilterValue);
            this.Controls.Add(this.TBDateTime2);
            this.Controls.Add(this.TBDateTime);
            this.Controls.Add(this.CBColumnName);
            this.Controls.Add(this.TBFilterValue);
            this.Controls.Add(this.CBCatCode);
            this.DoubleBuffered = true;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "DefineSearchParameters";
            this.TopMost = true;
            this.Load += new System.EventHandler(this.FormLoad);
            ((System.ComponentModel.ISupportInitialize)(this.NUDFilterValue)).EndInit();
            this.GBStatistic.ResumeLayout(false);
            this.GBStatistic.PerformLayout();
            this.PSaves.ResumeLayout(false);
            this.PSaves.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Required designer variable
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Holds ViewConfiguration objects. A selection change clones the chosen one into currentCF
        /// and shows exactly one value editor for its type.
        /// </summary>
        private System.Windows.Forms.ComboBox CBColumnName;
        /// <summary>
        /// Short-format picker used for DateTime columns. Its value is stored with date, hours and
        /// minutes.
        /// </summary>
        private System.Windows.Forms.DateTimePicker TBDateTime;
        /// <summary>
        /// Custom-format up-down picker used for Date columns. Only the date part is stored, as
        /// yyyyMMdd.
        /// </summary>
        private System.Windows.Forms.DateTimePicker TBDateTime2;
        /// <summary>
        /// Shared by Int and Decimal columns, with three decimal places.
        /// </summary>
        private System.Windows.Forms.NumericUpDown NUDFilterValue;
        /// <summary>
        /// Used for Catcode columns. Its checked state becomes "TRUE" or "FALSE".
        /// </summary>
        private System.Windows.Forms.CheckBox CBCatCode;
        /// <summary>
        /// Used for String columns. Its trimmed text becomes the value.
        /// </summary>
        private System.Windows.Forms.TextBox TBFilterValue;
        /// <summary>
        /// Items come from resources, and the first space-separated word of the chosen item becomes
        /// ParamOperator.
        /// </summary>
        private System.Windows.Forms.ComboBox CBFilterOperator;
        /// <summary>
        /// Each entry wraps one QueryParameter of the working set.
        /// </summary>
        private System.Windows.Forms.ListBox LBCurrentSearch;
        private System.Windows.Forms.Button BAppend;
        private System.Windows.Forms.Button BCancel;
        private System.Windows.Forms.Button BDelete;
        private System.Windows.Forms.Button BLetsGo;
        private System.Windows.Forms.Button BReset;
        private System.Windows.Forms.GroupBox GBStatistic;
        /// <summary>
        /// Wired to BDigitalStatisticClick.
        /// </summary>
        private System.Windows.Forms.Button BStatistic;
        /// <summary>
        /// Wired to BCwStatisticClick.
        /// </summary>
        private System.Windows.Forms.Button BStatisikUnconfirmed;
        /// <summary>
        /// Wired to BPhonePossibilitiesForSearchClick.
        /// </summary>
        private System.Windows.Forms.Button BEQSLCardSubmit;
        /// <summary>
        /// Each entry holds a cloned saved set with its SearchSetName as the description.
        /// </summary>
        private System.Windows.Forms.ComboBox CBParametersForsave;
        /// <summary>
        /// The name under which Save stores the working set. Load and the initial list fill also
        /// write into it.
        /// </summary>
        private System.Windows.Forms.TextBox TBSaveWhichSearchInputBox;
        private System.Windows.Forms.Label LJustForSave;
        private System.Windows.Forms.Label LSaveTo;
        private System.Windows.Forms.Button BSave;
        /// <summary>
        /// Removes the selected saved set from the file.
        /// </summary>
        private System.Windows.Forms.Button BSaveMinus;
        /// <summary>
        /// Replaces the working set with the selected saved set.
        /// </summary>
        private System.Windows.Forms.Button BLoad;
        private System.Windows.Forms.Panel PSaves;
        /// <summary>
        /// Wired to BArrlSubmittedClick.
        /// </summary>
        private System.Windows.Forms.Button BStatisticAdif;
        /// <summary>
        /// Wired to BAwardGrantedClick.
        /// </summary>
        private System.Windows.Forms.Button BPendingAward;
        /// <summary>
        /// Wired to BAwardSubmittedClick.
        /// </summary>
        private System.Windows.Forms.Button BSubmittedAward;
        private System.Windows.Forms.Label LBAward;
        /// <summary>
        /// Entries carry the award code as TheItem, and both award buttons read it from the current
        /// selection.
        /// </summary>
        private System.Windows.Forms.ComboBox CBAward;
    }
}
