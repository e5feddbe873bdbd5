/*
 * Lets the user pick an IOTA group in cbGroup and then an island from that group in cbIsland, both
 * filled from the assigned IotaDatabase. Assigning the database, or calling Clear, PresetDxcc or
 * ResetDxcc, rebuilds the group list through LoadControls. LoadControls then tries to reselect the
 * previous group and island text through SetIotaGroupIsland. Choosing a group refills the island
 * list through FillIsalandComboBox, and choosing an island shows its sub-group and comment in
 * labelInfo. Errors while reading the database or the current selection are caught and replaced by
 * a blank entry or "-".
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using LogOM.BE;
using System.Drawing;

namespace IOTAControl
{
    /// <summary>
    /// This control is used to input an IOTA designator it contains two combo boxes. 
    /// The first combo box contains the IOTA Groups and the second combo box contains the IOTA Islands.
    /// The IotaDatabase property must point to an existing LogOM.BE.IotaDatabase object. 
    /// </summary>
    public partial class IOTAControl : System.Windows.Forms.UserControl
    {
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ComboBox cbGroup;
        private System.Windows.Forms.ComboBox cbIsland;
        private System.Windows.Forms.Label labelInfo;
        private System.Windows.Forms.Label labelKey;
        private System.Windows.Forms.Button bClear;

        /// <summary>
        /// Default instance used until the IotaDatabase setter replaces it.
        /// </summary>
        private IotaDatabase _IotaDatabase = new IotaDatabase();

        public IOTAControl()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Write-only: assigning reloads the group list at once and keeps the current group and
        /// island if the new data still holds entries with the same text.
        /// </summary>
        public IotaDatabase IotaDatabase
        {
            set
            {
                _IotaDatabase = value;
                LoadControls();
            }
        }

        private void LoadControls()
        {
            // The current texts are saved before the list is cleared so SetIotaGroupIsland can
            // reselect them afterwards.
            string group = cbGroup.Text;
            string island = cbIsland.Text;
            cbGroup.BackColor = SystemColors.Window;
            cbGroup.Items.Clear();
            // A new IotaGroup at index 0 is the neutral entry that Clear and PresetDxcc select.
            cbGroup.Items.Add(new IotaGroup());
            try
            {
                foreach (IotaGroup myIotaGroup in _IotaDatabase.Groups)
                {
                    cbGroup.Items.Add(myIotaGroup);
                }
            }
            catch
            {
                // If enumerating the groups throws, every group added so far is dropped and only
                // an empty string remains.
                cbGroup.Items.Clear();
                cbGroup.Items.Add(string.Empty);
            }

            SetIotaGroupIsland(group, island);
        }

        private void LoadControls(string dxcc)
        {
            string group = cbGroup.Text;
            string island = cbIsland.Text;
            cbGroup.Items.Clear();
            cbGroup.Items.Add(new IotaGroup());
            cbGroup.BackColor = SystemColors.Window;
            try
            {
                foreach (IotaGroup myIotaGroup in _IotaDatabase.Groups)
                {
                    // DxccId is split on ';' and the group is added once for each part equal to
                    // dxcc. For example, "100;101" with dxcc "101" adds the group, while "100"
                    // alone does not.
                    string[] s = myIotaGroup.DxccId.Split(';');
                    if (s.Count() > 0)
                    {
                        foreach (string mydxcc in s)
                        {
                            if (mydxcc == dxcc)
                            {
                                cbGroup.Items.Add(myIotaGroup);
                            }
                        }
                    }
                    else { cbGroup.Items.Add(myIotaGroup);}
                }
            }
            catch
            {
                cbGroup.Items.Clear();
                cbGroup.Items.Add(string.Empty);
            }

            SetIotaGroupIsland(group, island);
        }

        private void IOTAControl_Load(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Returns an IOTA Island designator as string.
        /// </summary>
        /// <returns></returns>
        public string GetIotaIsland()
        {
            try
            {
                // A null SelectedItem throws and yields an empty string; otherwise the item's
                // ToString gives the designator.
                return cbIsland.SelectedItem.ToString();
            }
            catch
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Returns an IOTA Group designator as string.
        /// </summary>
        /// <returns></returns>
        public string GetIotaGroup()
        {
            try
            {
                return cbGroup.SelectedItem.ToString();
            }
            catch
            {
                return string.Empty;
            }
        }

        private void cbGroup_SelectedIndexChanged(object sender, EventArgs e)
        {
            FillIsalandComboBox();
        }

        private void FillIsalandComboBox()
        {
            cbIsland.Items.Clear();
            cbIsland.Items.Add(string.Empty);
            try
            {
                // The exact type test sends the string.Empty fallback item to the "-" branch,
                // while the blank IotaGroup at index 0 still shows its GrpName.
                if (cbGroup.SelectedItem.GetType() == typeof(IotaGroup))
                {
                    labelKey.Text = ((IotaGroup)cbGroup.SelectedItem).GrpName;

                    // Islands listed directly on the group are all added, but sub-group islands
                    // are added only when they are not marked IsExcluded.
                    foreach (IotaIsland myIotaIsland in ((IotaGroup)cbGroup.SelectedItem).Islands)
                    {
                        cbIsland.Items.Add(myIotaIsland);
                    }

                    foreach (IotaSubGroup mIotaSubGroup in ((IotaGroup)cbGroup.SelectedItem).IslandsSubGroups)
                    {
                        foreach (IotaIsland mIotaIsland in mIotaSubGroup.SubGroupIslands)
                        {
                            if(!mIotaIsland.IsExcluded) cbIsland.Items.Add(mIotaIsland);
                        }
                    }

                }
                else
                {
                    labelKey.Text = "-";
                }
            }
            catch
            {
                // Also reached when no group is selected, because GetType on a null SelectedItem
                // throws.
                cbIsland.Items.Clear();
                cbIsland.Items.Add(string.Empty);
            }
            // The island list always starts on its blank first entry, so choosing a new group
            // leaves no island selected.
            cbIsland.SelectedIndex = 0;
        }

        private void cbIsland_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                if (cbIsland.SelectedItem.GetType() == typeof(IotaIsland))
                {
                    // Shown as the sub-group, then " - ", then the island's comment.
                    labelInfo.Text = ((IotaIsland)cbIsland.SelectedItem).SubGroup + " - " + ((IotaIsland)cbIsland.SelectedItem).IsComment;
                }
                else
                {
                    labelInfo.Text = "-";
                }
            }
            catch
            {
                labelInfo.Text = "-";
            }
        }

        /// <summary>
        /// Group and island are matched by their exact displayed text. FillIsalandComboBox is
        /// called directly, so the island list is rebuilt even when the group index does not change
        /// and the SelectedIndexChanged event does not fire.
        /// </summary>
        public void SetIotaGroupIsland(string group, string island)
        {
            try
            {
                cbGroup.SelectedIndex = cbGroup.FindStringExact(group);
            }
            catch
            {
                cbGroup.SelectedIndex =0;
            }
            try
            {
                FillIsalandComboBox();
                cbIsland.SelectedIndex = cbIsland.FindStringExact(island);
            }
            catch
            {
                cbIsland.SelectedIndex = 0;
            }
        }

        private void labelInfo_Click(object sender, EventArgs e)
        {
            // Length above 1 keeps the "-" placeholder from opening a message box.
            if (labelInfo.Text.Length >1){ MessageBox.Show(labelInfo.Text);}
        }

        private void labelKey_Click(object sender, EventArgs e)
        {
            if (labelKey.Text.Length > 1) { MessageBox.Show(labelKey.Text); }
        }

        private void cbGroup_Enter(object sender, EventArgs e)
        {
            // Attached to the combo box Enter event, so the label turns red
            // while the group list has focus.
            label1.ForeColor = Color.Red;
        }

        private void cbGroup_Leave(object sender, EventArgs e)
        {
            // Undoes the red colour set in cbGroup_Enter.
            label1.ForeColor = SystemColors.ControlText;
        }

        private void cbIsland_Enter(object sender, EventArgs e)
        {
            label2.ForeColor = Color.Red;
        }

        private void cbIsland_Leave(object sender, EventArgs e)
        {
            label2.ForeColor = SystemColors.ControlText;
        }

        /// <summary>
        /// Rebuilds the full group list, then forces the blank group at index 0; the index change
        /// clears the island choice.
        /// </summary>
        public void Clear()
        {
            LoadControls();
            cbGroup.SelectedIndex = 0;
        }

        /// <summary>
        /// Keeps only the groups whose DxccId list contains dxccId, plus the blank entry, which is
        /// then selected.
        /// </summary>
        public void PresetDxcc(string dxccId)
        {
            LoadControls(dxccId);
            cbGroup.SelectedIndex = 0;
        }

        /// <summary>
        /// Unlike Clear, this restores the full group list but keeps the current group and island
        /// when they still match.
        /// </summary>
        public void ResetDxcc()
        {
            LoadControls();
        }

        private void bClear_Click(object sender, EventArgs e)
        {
            ResetDxcc();
            // The gold colour lasts until the next LoadControls call sets the back colour back to
            // Window.
            cbGroup.BackColor = Color.Gold;
        }
    }
}
