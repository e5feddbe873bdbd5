using LogOM.BE;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace ActivationsControl
{
	/// <summary>
	/// QSO activations control
	/// </summary>
	public class ActivationControl : UserControl
	{
		#region "Internal variables"

		/// <summary>
		/// Set DXCC from outside the control
		/// </summary>
		private int _dxcc = 0;

		/// <summary>
		/// Set mode from outside the control
		/// </summary>
		private BandPlanEmissionTypeEnum _emissionTypeEnum;

		/// <summary>
		/// The official original data of the activations 
		/// </summary>
		private List<QsoActivationProgram> _originalActivationList = new List<QsoActivationProgram>();

		/// <summary>
		/// The official original data of the activations filtered by date and band
		/// </summary>
		private List<QsoActivationProgram> _filteredActivationList = new List<QsoActivationProgram>();

		/// <summary>
		/// Set the selected program from outside the control
		/// </summary>
		private QsoActivationProgram _setSelectedActivationProgram = new QsoActivationProgram();

		/// <summary>
		/// Set QSO date from outside the control
		/// </summary>
		private DateTime _qsoDateDateTime = DateTime.UtcNow;

		/// <summary>
		/// Set QSO band from outside the control
		/// </summary>
		private string _qsoBand = string.Empty;

		/// <summary>
		/// Check master comments
		/// </summary>
		private BackgroundWorker _backgroundCheckComments;

		/// <summary>
		/// Designer components
		/// </summary>
		private IContainer components;

		private CheckedListBox CblChosenActivations;
		private Button _iButtonRemoveItems;
		private ComboBox CbPrograms;
		private ComboBox CbActivationItemCode;
		private Label _iLabelDescription;
		private Label _iLabelGroup;
		private Label _iLabelSubGroup;
		private Button _iButtonAddActivation;
		private TextBox _iTextBoxFilterCode;
		private Label _ixLabelGroup;
		private Label _ixLabelDescription;
		private Label _vLabelWorking;
		#endregion

		#region ".ctor"

		/// <summary>
		/// Constructor
		/// </summary>
		public ActivationControl()
		{
			this.InitializeComponent();
		}

		/// <summary>
		/// Use this method to load the published data of the official activations from SOTA, WWFF, IOTA and POTA.
		/// </summary>   
		/// <param name="officialActivationsList">The official data of all the activations</param>        
		public void LoadActivation(List<QsoActivationProgram> officialActivationsList)
		{
			// Save a copy of the data, we will situate this relation
			this._originalActivationList = new List<QsoActivationProgram>();

			try
			{
				foreach (QsoActivationProgram item in officialActivationsList)
				{
					this._originalActivationList.Add((QsoActivationProgram)item.Clone());
				}
			}
			catch (Exception er)
			{
				LogOM.Common.LogWriter.Write(er);
			}
		}

		#endregion

		#region "Functions"

		/// <summary>
		/// Set a complete set of search parameters to filter the activation reference data
		/// </summary>
		/// <param name="dxcc">A valid DXCC number.</param>
		/// <param name="date">The QSO date.</param>
		/// <param name="band">A valid band.</param>
		/// <param name="emissionType">The emission type.</param>
		public void SetAllSearchParameters(string dxcc, DateTime date, string band, BandPlanEmissionTypeEnum emissionType)
		{
			try
			{
				this._qsoDateDateTime = date;
				this._qsoBand = band;
				this._emissionTypeEnum = emissionType;

				try
				{
					int dxccParsed = 0;
					// A dxcc that is not a number, or is null, leaves the value at 0, which means
					// "no DXCC" in the filters.
					int.TryParse(dxcc, out dxccParsed);
					this._dxcc = dxccParsed;
				}
				catch (Exception)
				{
					this._dxcc = 0;
				}
			}
			catch (Exception er)
			{
				LogOM.Common.LogWriter.Write(er);
			}
			finally
			{
				// Filter the data
				this.ReloadActivationFilteredData();
			}
		}

		/// <summary>
		/// Set the DXCC where to look for activations
		/// </summary>
		/// <param name="dxcc">The number of the DXCC</param>
		public void SetDxcc(string dxcc)
		{
			try
			{
				try
				{
					int dxccParsed = 0;
					int.TryParse(dxcc, out dxccParsed);
					this._dxcc = dxccParsed;
				}
				catch (Exception)
				{
					this._dxcc = 0;
				}
			}
			finally
			{
				// Filter the data
				this.ReloadActivationFilteredData();
			}
		}

		/// <summary>
		/// Set the QSO date and time where to look for activations
		/// </summary>
		/// <param name="date">The date</param>
		public void SetQsoDate(DateTime date)
		{
			this._qsoDateDateTime = date;

			// Filter the data
			this.ReloadActivationFilteredData();
		}

		/// <summary>
		/// Set the QSO band to look for activations
		/// </summary>
		/// <param name="band">The band</param>
		public void SetBand(string band)
		{
			// Set the band
			this._qsoBand = band;

			// Filter the data
			this.ReloadActivationFilteredData();
		}

		/// <summary>
		/// Set the emission type to report
		/// </summary>
		/// <param name="emissionType">CW and RTTY goes to CW, PSK, FT8, etc. goes to DIGITAL, SSB, FM, etc. goes to PHONE</param>
		public void SetMode(BandPlanEmissionTypeEnum emissionType)
		{
			// Set the mode
			this._emissionTypeEnum = emissionType;

			// Filter the data
			this.ReloadActivationFilteredData();
		}

		/// <summary>
		/// Reload the control depending on the internal variables
		/// </summary>
		private void ReloadActivationFilteredData()
		{
			try
			{
				// Clear the filtered cache
				this._filteredActivationList = new List<QsoActivationProgram>();

				foreach (QsoActivationProgram item in this._originalActivationList)
				{
					// Filter by DXCC
					if (this._dxcc == 0)
					{
						// No DXCC
						if (item.DxccList.Count > 0)
						{
							continue;
						}
					}
					else
					{
						// With DXCC
						if (item.DxccList.Count > 0 && !item.DxccList.Contains(this._dxcc.ToString()))
						{
							continue;
						}
					}

					// Filter by date
					if (this._qsoDateDateTime >= item.ValidFrom && this._qsoDateDateTime <= item.ValidTo)
					{
						// Filter by band
						if (string.IsNullOrEmpty(this._qsoBand))
						{
							// No band
							if (item.ValidBands.Count > 0)
							{
								continue;
							}
						}
						else
						{
							// Valid band
							if (item.ValidBands.Count > 0 && !item.ValidBands.Contains(this._qsoBand))
							{
								continue;
							}
						}

						// Filter by mode
						switch (this._emissionTypeEnum)
						{
							case BandPlanEmissionTypeEnum.Cw:
								{
									if (!item.IsCw)
									{
										continue;
									}

									break;
								}
							case BandPlanEmissionTypeEnum.Digital:
								{
									if (!item.IsDigital)
									{
										continue;
									}

									break;
								}
							case BandPlanEmissionTypeEnum.Phone:
								{
									if (!item.IsPhone)
									{
										continue;
									}

									break;
								}
						}

						// Add to the internal list
						this._filteredActivationList.Add((QsoActivationProgram)item.Clone());
					}
				}

				this.LoadActivationPrograms();
			}
			catch (Exception er)
			{
				LogOM.Common.LogWriter.Write(er);
			}
		}

		/// <summary>
		/// Clears the activations list
		/// </summary>
		/// <param name="full">If TRUE, also deletes the current active list of references</param>
		public void Clear(bool full)
		{
			try
			{
				this.CbActivationItemCode.Items.Clear();
				this.CbActivationItemCode.Text = string.Empty;
				this.CbPrograms.Items.Clear();

				if (full)
				{
					this.CblChosenActivations.Items.Clear();
				}

				this._dxcc = 0;
				this._qsoDateDateTime = DateTime.UtcNow;
				// After a Clear, RefreshControls and the add button do nothing until a program is
				// chosen again. The band and mode are kept, and so is the program list; the filter
				// is not run again.
				this._setSelectedActivationProgram = null;
				this._iTextBoxFilterCode.Text = string.Empty;
				this._iLabelDescription.Text = string.Empty;
				this._iLabelGroup.Text = string.Empty;
				this._iLabelSubGroup.Text = string.Empty;

				if (this._backgroundCheckComments != null)
				{
					if (this._backgroundCheckComments.IsBusy)
					{
						// CancelAsync only raises a flag. The worker stops at its next check, and
						// RunWorkerCompleted still runs afterwards.
						this._backgroundCheckComments.CancelAsync();
					}
				}
			}
			catch (Exception er)
			{
				LogOM.Common.LogWriter.Write(er);
			}
		}

		/// <summary>
		/// Gets all the activations selected as a complex string
		/// </summary>
		/// <returns>The list of activations</returns>
		public List<string> GetValue()
		{
			try
			{
				List<string> references = new List<string>();

				foreach (object item in this.CblChosenActivations.Items)
				{
					references.Add(item.ToString());
				}

				return references;
			}
			catch (Exception er)
			{
				LogOM.Common.LogWriter.Write(er);

				return new List<string>();
			}
		}

		/// <summary>
		/// Set all the activations from a list of complex strings
		/// </summary>
		/// <param name="activations">The list</param>
		public void SetValue(List<string> activations)
		{
			try
			{
				// First clear the current references
				this.CblChosenActivations.Items.Clear();

				// Add the activations
				foreach (string item in activations)
				{
					if (!string.IsNullOrWhiteSpace(item.Trim()))
					{
						this.CblChosenActivations.Items.Add(item);
					}
				}
			}
			catch (Exception er)
			{
				LogOM.Common.LogWriter.Write(er);
			}
		}

		#endregion

		#region "Texbox and comboboxes"

		/// <summary>
		/// Load ALL programs for the activators
		/// </summary>
		private void LoadActivationPrograms()
		{
			try
			{
				this.CbPrograms.Items.Clear();
				this.CbActivationItemCode.Items.Clear();
				this.CbActivationItemCode.Text = string.Empty;

				// Add the programs by DXCC - Start with all
				foreach (QsoActivationProgram item in this._filteredActivationList)
				{
					this.CbPrograms.Items.Add(item);
				}

				this.CbPrograms.SelectedIndex = -1;
			}
			catch (Exception er)
			{
				LogOM.Common.LogWriter.Write(er);
			}
		}

		/// <summary>
		/// Refresh the item definition
		/// </summary>
		/// <param name="sender">Standard AF parameter.</param>
		/// <param name="e">Standard AF parameter.</param>
		private void Updater(object sender, EventArgs e)
		{
			this.RefreshItemDefinition();
		}

		/// <summary>
		/// Refresh the activation codes after the filter changed
		/// </summary>
		/// <param name="sender">Standard AF parameter.</param>
		/// <param name="e">Standard AF parameter.</param>
		private void TextBoxFilterCode_TextChanged(object sender, EventArgs e)
		{
			try
			{
				if (this._setSelectedActivationProgram != null)
				{
					this.RefreshControls();
				}
			}
			catch (Exception er)
			{
				LogOM.Common.LogWriter.Write(er);
			}
		}

		/// <summary>
		/// Refresh Controls
		/// </summary>
		private void RefreshControls()
		{
			try
			{
				// Load activation references
				this.CbActivationItemCode.Items.Clear();
				this.CbActivationItemCode.Text = string.Empty;

				// Add the individual programs
				// Check filters
				if (this._setSelectedActivationProgram != null)
				{
					foreach (QsoActivation item in this._setSelectedActivationProgram.QsoActivationItems)
					{
						if (!item.Valid)
						{
							continue;
						}

						// Filter by DXCC
						if (this._dxcc > 0
							&& item.Dxcc > 0
							&& this._dxcc != item.Dxcc)
						{
							continue;
						}

						// Check date
						if (this._qsoDateDateTime > item.ValidTo
							|| this._qsoDateDateTime < item.ValidFrom)
						{
							continue;
						}

						// No filter to search
						if (string.IsNullOrEmpty(this._iTextBoxFilterCode.Text.Trim()))
						{
							this.CbActivationItemCode.Items.Add(item);
							continue;
						}

						// Check filters
						if (item.ActivationCode.ToUpper().Contains(this._iTextBoxFilterCode.Text.ToUpper().Trim()) 
							|| item.ActivationCodeDescription.ToUpper().Contains(this._iTextBoxFilterCode.Text.Trim().ToUpper()))
						{
							this.CbActivationItemCode.Items.Add(item);
						}
					}
				}
			}
			catch (Exception er)
			{
				LogOM.Common.LogWriter.Write(er);
			}
			finally
			{
				// When exactly one reference remains, it is selected automatically, which also
				// refreshes the labels.
				if (this.CbActivationItemCode.Items.Count == 1)
				{
					this.CbActivationItemCode.SelectedIndex = 0;
				}
			}
		}

		/// <summary>
		/// Show the textbox value.
		/// </summary>
		private void RefreshItemDefinition()
		{
			try
			{
				// Check if selected is valid
				if (string.IsNullOrEmpty(this.CbActivationItemCode.Text))
				{
					this._iLabelDescription.Text = string.Empty;
					this._iLabelGroup.Text = string.Empty;
					this._iLabelSubGroup.Text = string.Empty;

					return;
				}

				// Load reference data
				if (this._setSelectedActivationProgram != null
					&& this.CbActivationItemCode.SelectedItem != null
					&& this.CbActivationItemCode.SelectedItem.GetType() == typeof(QsoActivation))
				{
					// The reference is looked up again by code and QSO date. If that lookup
					// returns null, the labels keep their previous text.
					QsoActivation selected = this._setSelectedActivationProgram.GetByCode(((QsoActivation)this.CbActivationItemCode.SelectedItem).ActivationCode, this._qsoDateDateTime);

					// Display selected segment                
					if (selected != null)
					{
						this._iLabelDescription.Text = selected.ActivationCodeDescription;
						this._iLabelGroup.Text = selected.ActivationCodeGroup;
						this._iLabelSubGroup.Text = selected.ActivationCodeSubGroup;
					}
				}
				else
				{
					this._iLabelDescription.Text = string.Empty;
					this._iLabelGroup.Text = string.Empty;
					this._iLabelSubGroup.Text = string.Empty;
				}
			}
			catch (Exception er)
			{
				LogOM.Common.LogWriter.Write(er);
			}
		}

		/// <summary>
		/// Add activation
		/// </summary>
		/// <param name="sender">Standard AF parameter.</param>
		/// <param name="e">Standard AF parameter.</param>
		private void IButtonAddActivationClick(object sender, EventArgs e)
		{
			try
			{
				// Check if selected is valid
				if (this._setSelectedActivationProgram != null
					&& this.CbActivationItemCode.SelectedItem != null
					&& this.CbActivationItemCode.SelectedItem.GetType() == typeof(QsoActivation))
				{
					// Get column code
					QsoActivation selectedActivation = (QsoActivation)this.CbActivationItemCode.SelectedItem;

					if (selectedActivation != null)
					{
						// Compose complete activation item
						string completeActivation = selectedActivation.RealProgramCode;
						completeActivation = completeActivation + "@" + selectedActivation.ActivationCode;

						// Entries are stored as "program@code" strings. Contains compares them as
						// strings, which keeps duplicates out of the list.
						if (!this.CblChosenActivations.Items.Contains(completeActivation))
						{
							this.CblChosenActivations.Items.Add(completeActivation);
						}
					}
				}
			}
			catch (Exception er)
			{
				LogOM.Common.LogWriter.Write(er);
			}
		}

		/// <summary>
		/// Remove checked items
		/// </summary>
		/// <param name="sender">Standard AF parameter.</param>
		/// <param name="e">Standard AF parameter.</param>
		private void IButtonRemoveItemsClick(object sender, EventArgs e)
		{
			try
			{
				// Items are removed from the end backwards, because removing an item shrinks
				// CheckedItems and would shift the indexes still to come.
				for (int loops = this.CblChosenActivations.CheckedItems.Count - 1; loops >= 0; loops--)
				{
					this.CblChosenActivations.Items.Remove(this.CblChosenActivations.CheckedItems[loops]);
				}
			}
			catch (Exception er)
			{
				LogOM.Common.LogWriter.Write(er);
			}
		}

		/// <summary>
		/// After the selected change
		/// </summary>
		/// <param name="sender">Standard AF parameter.</param>
		/// <param name="e">Standard AF parameter.</param>
		private void CbPrograms_SelectedIndexChanged(object sender, EventArgs e)
		{
			try
			{
				if (this.CbPrograms.SelectedItem != null
					&& this.CbPrograms.SelectedItem.GetType() == typeof(QsoActivationProgram))
				{
					LogOM.BL.ActivationManagement activationManagement = new LogOM.BL.ActivationManagement();
					// The full program, with its reference items, is loaded again from
					// ActivationManagement. The filtered entry chosen in the combo box is used
					// only for its code.
					this._setSelectedActivationProgram = activationManagement.GetActivationProgram(((QsoActivationProgram)this.CbPrograms.SelectedItem).ActivationProgramCode, true);

					// Clear the filter
					this._iTextBoxFilterCode.Clear();

					this.RefreshControls();
				}
			}
			catch (Exception er)
			{
				LogOM.Common.LogWriter.Write(er);
			}
		}

		/// <summary>
		/// Show the full text on right click
		/// </summary>
		/// <param name="sender">Standard AF parameter.</param>
		/// <param name="e">Standard AF parameter.</param>
		private void TbPrograms_MouseDown(object sender, MouseEventArgs e)
		{
			try
			{
				if (e.Button == MouseButtons.Right)
				{
					if (!string.IsNullOrEmpty(this.CbPrograms.Text))
					{
						MessageBox.Show(this.CbPrograms.Text);
					}
				}
			}
			catch
			{
				// Ignored
			}
		}

		/// <summary>
		/// Show the full text on right click
		/// </summary>
		/// <param name="sender">Standard AF parameter.</param>
		/// <param name="e">Standard AF parameter.</param>
		private void TbActivationCodes_MouseDown(object sender, MouseEventArgs e)
		{
			try
			{
				if (e.Button == MouseButtons.Right)
				{
					if (!string.IsNullOrEmpty(this.CbActivationItemCode.Text))
					{
						MessageBox.Show(this.CbActivationItemCode.Text);
					}
				}
			}
			catch
			{
				// Ignored
			}
		}

		/// <summary>
		/// Show the description window
		/// </summary>
		/// <param name="sender">Standard AF parameter.</param>
		/// <param name="e">Standard AF parameter.</param>
		private void LabelShowDescriptionesClick(object sender, EventArgs e)
		{
			try
			{
				MessageBox.Show(this._iLabelDescription.Text, LogOM.Resources.SqlExpressions.IndividualReferenceDescriptionLabel);
			}
			catch
			{
				// Ignore
			}
		}

		/// <summary>
		/// Show the group window
		/// </summary>
		/// <param name="sender">Standard AF parameter.</param>
		/// <param name="e">Standard AF parameter.</param>
		private void ILabelGroup_Click(object sender, EventArgs e)
		{
			try
			{
				MessageBox.Show(this._iLabelGroup.Text, LogOM.Resources.SqlExpressions.IndividualReferenceGroupLabel);
			}
			catch
			{
				// Ignore
			}
		}

		/// <summary>
		/// Show the group description window
		/// </summary>
		/// <param name="sender">Standard AF parameter.</param>
		/// <param name="e">Standard AF parameter.</param>
		private void ILabelSubGroup_Click(object sender, EventArgs e)
		{
			try
			{
				MessageBox.Show(this._iLabelSubGroup.Text, LogOM.Resources.SqlExpressions.IndividualReferenceSubGroupLabel);
			}
			catch
			{
				// Ignore
			}
		}

		/// <summary>
		/// Cancel the comments check
		/// </summary>
		/// <param name="sender">Standard AF parameter.</param>
		/// <param name="e">Standard AF parameter.</param>
		private void VLabelWorkingClick(object sender, EventArgs e)
		{
			try
			{
				if (this._backgroundCheckComments != null && this._backgroundCheckComments.IsBusy)
				{
					this._backgroundCheckComments.CancelAsync();
				}
			}
			catch (Exception er)
			{
				LogOM.Common.LogWriter.Write(er);
			}
		}


		#endregion

		#region "Comments inspector section"

		/// <summary>
		/// Check QSO comments against the reference data
		/// </summary>
		/// <param name="Comments">The list of comments to read</param>
		public void CheckComments(List<string> Comments)
		{
			try
			{
				// Check list size
				if (Comments.Count == 0)
				{
					return;
				}

				// Add BGW helpers
				if (this._backgroundCheckComments != null)
				{
					if (this._backgroundCheckComments.IsBusy)
					{
						this._backgroundCheckComments.CancelAsync();

						// Blocks the UI thread until the old worker stops, pumping messages so its
						// RunWorkerCompleted can run. A worker is then replaced, never run twice,
						// because a BackgroundWorker that is still busy throws when RunWorkerAsync
						// is called again.
						while (this._backgroundCheckComments.IsBusy)
						{
							System.Windows.Forms.Application.DoEvents();
						}
					}
				}

				this._backgroundCheckComments = new BackgroundWorker();
				this._backgroundCheckComments.WorkerSupportsCancellation = true;

				// Setup BGW events
				this._backgroundCheckComments.DoWork += new DoWorkEventHandler(
					(o, d) =>
					{
						// Do the work
						try
						{
							// Setup variables
							List<string> comments = (List<string>)d.Argument;
							LogOM.BL.ActivationManagement dataAccess = new LogOM.BL.ActivationManagement();

							List<QsoActivation> foundReferences = new List<QsoActivation>();

							// Create regex expression
							// Simple shorthand expression
							Regex parser = new Regex(@"^([a-zA-Z]+)([0-9]+)$", RegexOptions.Compiled);

							// Parse comments
							List<Tuple<string, int>> comentsParsed = new List<Tuple<string, int>>();

							foreach (string item in comments)
							{
								foreach (string comment in item.Split(' ').ToList())
								{
									try
									{
										// Dashes and slashes are removed before matching, so
										// "W7W-LC001" and "W7W/LC001" both become "W7WLC001". The
										// anchored pattern then needs letters followed by digits
										// only. A token such as "W7WLC001" fails because letters
										// come after the first digit, while "OE001" parses to
										// ("OE", 1).
										Match parserResult = parser.Match(comment.ToUpper().Replace("-", string.Empty).Replace("/", string.Empty));
										string parsedKey = string.Empty;
										int parsedValue = 0;

										if (parserResult.Success)
										{
											if (parserResult.Groups[1].ToString().Length > 0)
											{
												parsedKey = parserResult.Groups[1].ToString().Trim();
											}

											if (parserResult.Groups[2].ToString().Length > 0)
											{
												// The digits are parsed as an int, so leading zeros
												// are lost: "001" and "1" compare equal. A digit run
												// too long for an int throws, and the catch below
												// skips only that one token.
												parsedValue = int.Parse(parserResult.Groups[2].ToString().Trim());
											}

											comentsParsed.Add(new Tuple<string, int>(parsedKey, parsedValue));
										}
										else
										{
											continue;
										}
									}
									catch
									{
										// Ignore
									}
								}
							}

							// Filter from official calls
							foreach (QsoActivationProgram program in this._filteredActivationList)
							{
								// Check if cancelled
								if (this._backgroundCheckComments.CancellationPending)
								{
									return;
								}

								QsoActivationProgram selectedList = dataAccess.GetActivationProgram(program.ActivationProgramCode, true);

								foreach (QsoActivation item in selectedList.QsoActivationItems)
								{
									// Check if cancelled
									if (this._backgroundCheckComments.CancellationPending)
									{
										return;
									}

									// References with no DXCC (zero or less) match under any
									// country. Otherwise the reference must match the current DXCC
									// exactly, so when _dxcc is 0 only references with no DXCC
									// pass.
									if (item.Dxcc == this._dxcc || item.Dxcc <= 0)
									{
										// Check if comment exists on the list - Get first the Var, after that do the AND for the Number
										string referenceKey = string.Empty;
										int referenceValue = 0;
										Match referenceResult = null;

										try
										{
											// Reference codes also have dots removed, which
											// comment tokens do not. A code such as "K-1234"
											// becomes "K1234" and parses to ("K", 1234). A code
											// the pattern cannot parse is skipped and never
											// matched.
											referenceResult = parser.Match(item.ActivationCode.ToUpper().Replace("-", string.Empty).Replace("/", string.Empty).Replace(".", string.Empty));

											if (referenceResult.Success)
											{
												// Regular activation
												if (referenceResult.Groups[1].ToString().Length > 0)
												{
													referenceKey = referenceResult.Groups[1].ToString().Trim();
												}

												if (referenceResult.Groups[2].ToString().Length > 0)
												{
													referenceValue = int.Parse(referenceResult.Groups[2].ToString().Trim());
												}
											}
											else
											{
												continue;
											}
										}
										catch (Exception er)
										{
											LogOM.Common.LogWriter.Write(er);
											continue;
										}

										foreach (Tuple<string, int> parsedComment in comentsParsed)
										{
											if (referenceResult.Success)
											{
												// The second test removes the program code from the
												// comment key. With program code "PARK" and a
												// comment token "PARKK1234", the key "PARKK" becomes
												// "K", which matches the reference "K-1234".
												if (referenceKey == parsedComment.Item1 || referenceKey == parsedComment.Item1.Replace(item.ActivationProgramCode, string.Empty))
												{
													if (referenceValue == parsedComment.Item2)
													{
														foundReferences.Add((QsoActivation)item.Clone());
														// The loop stops at the first matching comment, so
														// one reference is added once even if several tokens
														// match it. Duplicates across programs are removed
														// later, when the results are merged into the list.
														break;
													}
												}
											}
										}
									}
								}
							}

							// Result is set only when the scan completes. An early return on
							// cancellation leaves it null.
							d.Result = foundReferences;
						}
						catch (Exception er)
						{
							LogOM.Common.LogWriter.Write(er);
						}
					});

				this._backgroundCheckComments.RunWorkerCompleted += new RunWorkerCompletedEventHandler(this.BackgroundCheckComments_RunWorkerCompleted);
				this._backgroundCheckComments.RunWorkerAsync(Comments);

				// End
				this._vLabelWorking.Visible = true;
			}
			catch (Exception er)
			{
				LogOM.Common.LogWriter.Write(er);
			}
		}

		/// <summary>
		/// Worker completed work
		/// </summary>
		/// <param name="sender">Standard AF parameter.</param>
		/// <param name="e">Standard AF parameter.</param>
		private void BackgroundCheckComments_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
		{
			try
			{
				// Result is read only when the worker finished normally. An exception in the
				// handler itself is caught inside DoWork, so Result stays null.
				if (e.Result != null && e.Result.GetType() == typeof(List<QsoActivation>))
				{
					// The merge into the list box runs on the UI thread through Invoke. A
					// cancelled or failed worker leaves Result null, so nothing is added.
					Invoke((EventHandler)delegate
					{
						List<QsoActivation> items = (List<QsoActivation>)e.Result;

						foreach (QsoActivation item in items)
						{
							string commentLine = item.RealProgramCode;
							commentLine = commentLine + "@" + item.ActivationCode;

							if (!this.CblChosenActivations.Items.Contains(commentLine))
							{
								this.CblChosenActivations.Items.Add(commentLine);
							}
						}
					});
				}
			}
			catch (Exception er)
			{
				LogOM.Common.LogWriter.Write(er);
			}
			finally
			{
				// End
				this._vLabelWorking.Visible = false;
			}
		}

		#endregion

		#region "UI Events"

		/// <summary>
		/// Clean resources
		/// </summary>
		/// <param name="disposing">Clean</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (this.components != null))
			{
				this.components.Dispose();
			}

			base.Dispose(disposing);
		}

		/// <summary>
		/// Control loader
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ActivationControl));
			this.CblChosenActivations = new System.Windows.Forms.CheckedListBox();
			this.CbPrograms = new System.Windows.Forms.ComboBox();
			this.CbActivationItemCode = new System.Windows.Forms.ComboBox();
			this._iLabelDescription = new System.Windows.Forms.Label();
			this._iLabelGroup = new System.Windows.Forms.Label();
			this._iLabelSubGroup = new System.Windows.Forms.Label();
			this._iTextBoxFilterCode = new System.Windows.Forms.TextBox();
			this._ixLabelGroup = new System.Windows.Forms.Label();
			this._ixLabelDescription = new System.Windows.Forms.Label();
			this._vLabelWorking = new System.Windows.Forms.Label();
			this._iButtonRemoveItems = new System.Windows.Forms.Button();
			this._iButtonAddActivation = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// CblChosenReferences
			// 
			this.CblChosenActivations.FormattingEnabled = true;
			resources.ApplyResources(this.CblChosenActivations, "CblChosenReferences");
			this.CblChosenActivations.Name = "CblChosenReferences";
			// 
			// CbPrograms
			// 
			this.CbPrograms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.CbPrograms.FormattingEnabled = true;
			resources.ApplyResources(this.CbPrograms, "CbPrograms");
			this.CbPrograms.Name = "CbPrograms";
			this.CbPrograms.SelectedIndexChanged += new System.EventHandler(this.CbPrograms_SelectedIndexChanged);
			this.CbPrograms.MouseDown += new System.Windows.Forms.MouseEventHandler(this.TbPrograms_MouseDown);
			// 
			// CbActivationItemCode
			// 
			this.CbActivationItemCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.CbActivationItemCode.FormattingEnabled = true;
			resources.ApplyResources(this.CbActivationItemCode, "CbActivationItemCode");
			this.CbActivationItemCode.Name = "CbActivationItemCode";
			this.CbActivationItemCode.TextChanged += new System.EventHandler(this.Updater);
			this.CbActivationItemCode.SelectedIndexChanged += new System.EventHandler(this.Updater);
			this.CbActivationItemCode.MouseDown += new System.Windows.Forms.MouseEventHandler(this.TbActivationCodes_MouseDown);
			// 
			// LabelDescription
			// 
			this._iLabelDescription.BackColor = System.Drawing.Color.Beige;
			this._iLabelDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			resources.ApplyResources(this._iLabelDescription, "LabelDescription");
			this._iLabelDescription.Name = "LabelDescription";
			this._iLabelDescription.Click += new System.EventHandler(this.LabelShowDescriptionesClick);
			// 
			// LabelGroup
			// 
			this._iLabelGroup.BackColor = System.Drawing.Color.Beige;
			this._iLabelGroup.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			resources.ApplyResources(this._iLabelGroup, "LabelGroup");
			this._iLabelGroup.Name = "LabelGroup";
			this._iLabelGroup.Click += new System.EventHandler(this.ILabelGroup_Click);
			// 
			// LabelSubGroup
			// 
			this._iLabelSubGroup.BackColor = System.Drawing.Color.Beige;
			this._iLabelSubGroup.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			resources.ApplyResources(this._iLabelSubGroup, "LabelSubGroup");
			this._iLabelSubGroup.Name = "LabelSubGroup";
			this._iLabelSubGroup.Click += new System.EventHandler(this.ILabelSubGroup_Click);
			// 
			// tbSearchWord
			// 
			this._iTextBoxFilterCode.BackColor = System.Drawing.Color.Gainsboro;
			this._iTextBoxFilterCode.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this._iTextBoxFilterCode, "tbSearchWord");
			this._iTextBoxFilterCode.Name = "tbSearchWord";
			this._iTextBoxFilterCode.TextChanged += new System.EventHandler(this.TextBoxFilterCode_TextChanged);
			// 
			// ixLabelGroup
			// 
			resources.ApplyResources(this._ixLabelGroup, "ixLabelGroup");
			this._ixLabelGroup.Name = "ixLabelGroup";
			// 
			// ixLabelDescription
			// 
			resources.ApplyResources(this._ixLabelDescription, "ixLabelDescription");
			this._ixLabelDescription.Name = "ixLabelDescription";
			// 
			// vLabelWorking
			// 
			resources.ApplyResources(this._vLabelWorking, "vLabelWorking");
			this._vLabelWorking.BackColor = System.Drawing.Color.Red;
			this._vLabelWorking.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this._vLabelWorking.ForeColor = System.Drawing.Color.Gold;
			this._vLabelWorking.Name = "vLabelWorking";
			this._vLabelWorking.Click += new System.EventHandler(this.VLabelWorkingClick);
			// 
			// iButtonRemoveItems
			// 
			this._iButtonRemoveItems.BackgroundImage = global::ActivationsControl.Resources.delete;
			resources.ApplyResources(this._iButtonRemoveItems, "iButtonRemoveItems");
			this._iButtonRemoveItems.Name = "iButtonRemoveItems";
			this._iButtonRemoveItems.UseVisualStyleBackColor = true;
			this._iButtonRemoveItems.Click += new System.EventHandler(this.IButtonRemoveItemsClick);
			// 
			// iButtonAddActivation
			// 
			this._iButtonAddActivation.BackgroundImage = global::ActivationsControl.Resources.add;
			resources.ApplyResources(this._iButtonAddActivation, "iButtonAddActivation");
			this._iButtonAddActivation.Name = "iButtonAddActivation";
			this._iButtonAddActivation.UseVisualStyleBackColor = true;
			this._iButtonAddActivation.Click += new System.EventHandler(this.IButtonAddActivationClick);
			// 
			// Activations
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
			this.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.Controls.Add(this._vLabelWorking);
			this.Controls.Add(this._iButtonRemoveItems);
			this.Controls.Add(this._ixLabelGroup);
			this.Controls.Add(this._iTextBoxFilterCode);
			this.Controls.Add(this._iButtonAddActivation);
			this.Controls.Add(this._iLabelSubGroup);
			this.Controls.Add(this._iLabelGroup);
			this.Controls.Add(this._iLabelDescription);
			this.Controls.Add(this.CbActivationItemCode);
			this.Controls.Add(this.CbPrograms);
			this.Controls.Add(this._ixLabelDescription);
			this.Controls.Add(this.CblChosenActivations);
			this.DoubleBuffered = true;
			this.MaximumSize = new System.Drawing.Size(346, 100);
			this.MinimumSize = new System.Drawing.Size(346, 100);
			this.Name = "Activations";
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion
	}
}
