/*
 * A WinForms user control narrows a SOTA summit database through three cascading drop-downs
 * (association, region, summit), then shows the chosen summit's name, points, bonus and a web link
 * and reports its Maidenhead locator to listeners. The full database in SotaDb is never changed;
 * PresetDxcc, a typed summit code or the reload button each replace the narrowed copy _sotaDb with
 * a fresh query on SotaDb. Refilling the association list selects its first entry, which loads
 * regions, which selects the first real region and loads summits, so one entry call drives the
 * whole chain. Errors are logged rather than thrown to the host form.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Diagnostics;

using LogOM.BE;
using LogOM.BL;
using LogOM.Common;
using System.Text.RegularExpressions;

namespace SOTAControl
{
    /// <summary>
    /// Hosts must set SotaDb before calling PresetDxcc or typing a code, because every search reads
    /// from it and only _sotaDb is rebuilt.
    /// </summary>
    public class SotaList : UserControl
    {
        /// <summary>Выбрано местоположение на карте функцией CtrlPress (локатор, название вершины).</summary>
        public delegate void LocatorChangedEventHandler(string locator, string summitName);
        /// <summary>Событие: 'Выбрано местоположение на карте функцией CtrlPress'.</summary>
        public event LocatorChangedEventHandler LocatorChangedEvent;
        /// <summary>База позывных SOTA</summary>
        public SotaDatabase SotaDb = new SotaDatabase();
        /// <summary>База данных текущей (сужения по вершине базы) выборки.</summary>
        private SotaDatabase _sotaDb = new SotaDatabase();
        /// <summary>Базовый адрес сервера для формирования ссылки на информаицю о вершине.</summary>
        public string ExternalUrl = string.Empty;

        /// <summary>Конструктор.</summary>
        public SotaList()
        {
            // Must run before the handlers below are attached, since the combo boxes are created
            // inside InitializeComponent.
            InitializeComponent();

            cboAssociation.SelectedIndexChanged += cboAssociation_SelectedIndexChanged;
            cboRegion.SelectedIndexChanged += cboRegion_SelectedIndexChanged;
            cboSummitCode.SelectedIndexChanged += (sender, e) =>
            {
                try
                {
                    // Choosing a summit with text shows its details and raises
                    // LocatorChangedEvent; an empty selection blanks the labels and the link.
                    if (!string.IsNullOrEmpty(cboSummitCode.Text.Trim()))
                        LoadSummitInfo();
                    else
                        ResetSummitsInfo();
                }
                catch (Exception ex)
                {
                    LogWriter.Write(ex);
                }
            };
        }

        /// <summary>Очистка данных.</summary>
        public void Clear()
        {
            // Only the narrowed set is reset; SotaDb keeps its data, so a later search still
            // works.
            _sotaDb = new SotaDatabase();
            cboAssociation.Items.Clear();
            cboRegion.Items.Clear();
            cboSummitCode.Text = string.Empty;
            txtSummitCode.Text = string.Empty;
            lblAvailableBonus.Text = string.Empty;
            linkLabel.Text = string.Empty;
            linkLabel.Tag = null;
        }

        /// <summary>Кодовое обозначение вершины.</summary>
        public string GetSummit()
        {
            // Returns the summit combo's display text, upper-cased and trimmed.
            return cboSummitCode.Text.ToUpper().Trim();
        }

        /// <summary>Предустановить кодовое обозначение вершины.</summary>
        public void SetSummit(string summitCode)
        {
            try
            {
                // Assigning the text box raises its TextChanged handler, so a non-empty preset
                // immediately runs the summit-code search and refills the combos.
                if (!string.IsNullOrEmpty(summitCode))
                    txtSummitCode.Text = summitCode;
            }
            catch (Exception ex)
            {
                LogWriter.Write("SotaList PresetSummit error: ", ex);
            }
        }

        /// <summary>Загрузить список вершин по указанному позывному.</summary>
        public void PresetDxcc(string dxccString)
        {
            try
            {
                int dxcc = 0;
                // A non-numeric string or "0" leaves dxcc at zero, which yields an empty set; the
                // empty association list then clears the region and summit combos.
                if (Functions.IsNumeric(dxccString))
                    dxcc = int.Parse(dxccString);

                if(dxcc!=0)
                    _sotaDb = SotaDb.GetByDxcc(dxcc);
                else
                    _sotaDb = new SotaDatabase();

                LoadAssociationList(_sotaDb.GetAssociations());
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>Загрузить список ассоциаций</summary>
        private void LoadAssociationList(List<string> Associations)
        {
            try
            {
                // Detached while the items are rebuilt so that only the SelectedIndex assignment
                // in finally triggers a region load, once, against the complete list.
                cboAssociation.SelectedIndexChanged -= cboAssociation_SelectedIndexChanged;

                cboAssociation.Items.Clear();
                foreach (string association in Associations)
                    cboAssociation.Items.Add(association);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                cboAssociation.SelectedIndexChanged += cboAssociation_SelectedIndexChanged;

                // Selecting index 0 fires cboAssociation_SelectedIndexChanged and continues the
                // cascade down to the summit list.
                if (cboAssociation.Items.Count > 0)
                    cboAssociation.SelectedIndex = 0;
                else
                {
                    cboRegion.Items.Clear();
                    cboSummitCode.Items.Clear();
                }
            }
        }

        /// <summary>Загрузить список регионов в ассоциации</summary>
        private void LoadRegionList(List<string> Regions)
        {
            try
            {
                cboRegion.SelectedIndexChanged -= cboRegion_SelectedIndexChanged;

                cboRegion.Items.Clear();
                // A blank first entry lets the list show no region; index 1 is therefore the first
                // real region.
                cboRegion.Items.Add(string.Empty);

                foreach (string region in Regions)
                    cboRegion.Items.Add(region);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                cboRegion.SelectedIndexChanged += cboRegion_SelectedIndexChanged;

                // A count of 1 means only the blank entry exists, so there is no region and the
                // summit list is emptied instead of selecting one.
                if (cboRegion.Items.Count == 1)
                    cboSummitCode.Items.Clear();
                else
                    cboRegion.SelectedIndex = 1;
            }
        }

        /// <summary>Загрузить список вершин региона</summary>
        private void LoadSummitList(List<Summit> Summits)
        {
            try
            {
                cboSummitCode.Items.Clear();
                cboSummitCode.Text = string.Empty;
                // Details from the previous summit are cleared before the new list is shown, so
                // stale points never sit beside a different summit.
                ResetSummitsInfo();

                foreach (Summit summit in Summits)
                    cboSummitCode.Items.Add(summit);

                // Auto-selects only when a typed code narrowed the result to exactly one summit;
                // otherwise the user must pick one.
                if(cboSummitCode.Items.Count==1 && !string.IsNullOrEmpty(txtSummitCode.Text))
                    cboSummitCode.SelectedIndex = 0;
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>Выбор ассоциации.</summary>
        private void cboAssociation_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                if (!string.IsNullOrEmpty(cboAssociation.Text))
                    LoadRegionList(_sotaDb.GetRegions(cboAssociation.Text));
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>Выбор региона.</summary>
        private void cboRegion_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // Both the association and region texts go to the query; the region text is the
                // blank entry when index 0 is selected.
                LoadSummitList(_sotaDb.GetSummit(cboAssociation.Text, cboRegion.Text));
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>Передать на карту и загрузить информацию о вершине</summary>
        private void LoadSummitInfo()
        {
            try
            {
                // The exact-type check means a selection that is not a Summit object leaves the
                // displayed details unchanged.
                if (cboSummitCode.SelectedItem!=null && cboSummitCode.SelectedItem.GetType()==typeof(Summit))
                {
                    Summit summit = (Summit)cboSummitCode.SelectedItem;
                    linkLabel.Text = summit.SummitName;
                    // The link target is built from the combo's display text, not from a field of
                    // the Summit object.
                    linkLabel.Tag = GetSummitUrl(cboSummitCode.Text);
                    lblAvlPnts.Text = summit.Points.ToString();
                    lblAvailableBonus.Text = summit.BonusPoints.ToString();

                    // A failed locator conversion is swallowed here so the labels filled above
                    // still stand; the event is raised only when conversion succeeds.
                    try
                    {
                        string locator = MaidenheadLocator.LatLongToLocator((double)summit.Latitude, (double)summit.Longitude);
                        if (LocatorChangedEvent != null)
                            LocatorChangedEvent(locator, summit.SummitName);
                    }
                    catch
                    { }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>Сброс данных</summary>
        private void ResetSummitsInfo()
        {
            try
            {
                linkLabel.Text = string.Empty;
                // Tag becomes an empty string rather than null; LinkLabel_LinkClicked ignores
                // both.
                linkLabel.Tag = string.Empty;
                lblAvlPnts.Text = string.Empty;
                lblAvailableBonus.Text = string.Empty;
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>Поиск вершины по введенному коду.</summary>
        private void UpdateSummitCodeEventHandler(object sender, EventArgs e)
        {
            // Empty input is ignored, which also covers the text box being cleared by
            // btnReload_Click.
            if (string.IsNullOrEmpty(txtSummitCode.Text.Trim()))
                return;

            try
            {
                // Each search runs on the full SotaDb, so a corrected code can widen the result again.
                _sotaDb = SotaDb.GetBySummitCode(txtSummitCode.Text.ToUpper().Trim());

                // The combos are reloaded only when at least one summit matches.
                if (_sotaDb.Count > 0)
                    LoadAssociationList(_sotaDb.GetAssociations());

                return;
            }
            catch (Exception ex)
            {
                LogWriter.Write("SotaList UpdateSummitCodeEventHandler error: ", ex);
            }
        }

        /// <summary>Поиск вершин по введенной ассоциации.</summary>
        private void btnReload_Click(object sender, EventArgs e)
        {
            try
            {
                if (!string.IsNullOrEmpty(cboAssociation.Text.Trim()))
                {
                    // Clearing the code first means its TextChanged handler returns early and
                    // cannot overwrite the association search below.
                    txtSummitCode.Text = string.Empty;

                    _sotaDb = SotaDb.GetByAssociation(cboAssociation.Text);
                    LoadAssociationList(_sotaDb.GetAssociations());
                }
                else
                {
                    // With no association text the narrowed set is emptied but the combos are not
                    // rebuilt.
                    _sotaDb = new SotaDatabase();
                    txtSummitCode.Text = string.Empty;
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>Возвращает ссылку на дополнительную информацию о вершине.</summary>
        private string GetSummitUrl(string code)
        {
            try
            {
                // The pattern needs one or two word characters, a slash, two word characters, then
                // a hyphen and three word characters: group 1 is the association, group 2 the region.
                Regex regex = new Regex(@"([\w]{1,2})\/(\w{2})(\-\w{3})", RegexOptions.IgnoreCase | RegexOptions.Singleline);
                // The match is not anchored: for "AB/CD-123" group 1 is "AB" and group 2 "CD",
                // giving ExternalUrl + "Summit.aspx?association=AB&region=CD&code=AB/CD-123"; with
                // more than two characters before the slash, group 1 keeps only the last two.
                Match m = regex.Match(code);

                if (m.Success)
                {
                    string assCode = m.Groups[1].ToString();
                    string regCode = m.Groups[2].ToString();
                    return ExternalUrl + "Summit.aspx?association=" + assCode + "&region=" + regCode + "&code=" + code;
                }
                else
                    return "";
            }
            catch (Exception){}
            
            return string.Empty;
        }

        /// <summary>Открытие ссылки на странице с информацией о выбранной (захваченной) операторами активации вершине.</summary>
        private void LinkLabel_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            try
            {
                // Only a non-empty string Tag, as set by LoadSummitInfo, is opened with
                // Process.Start.
                if (linkLabel.Tag != null
                    && linkLabel.Tag.GetType() == typeof(string)
                    && !string.IsNullOrEmpty(linkLabel.Tag.ToString()))
                {
                    Process.Start(linkLabel.Tag.ToString());
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        #region Служебные

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
                components.Dispose();
            base.Dispose(disposing);
        }

        private IContainer components;
        private Label lblAssociation;
        private Label lblReg;
        private ComboBox cboAssociation;
        private ComboBox cboRegion;
        private ComboBox cboSummitCode;
        private Label lblSummitCode;
        private Label lblSummit;
        private Label lblAvlPnts;
        private Label lblAvailableBonus;
        private TextBox txtSummitCode;
        private Label lblSumComment;
        private Button btnReload;
        private LinkLabel linkLabel;

        /// <summary>
        /// Besides creating and laying out the controls from localized resources, this attaches the
        /// TextChanged, LinkClicked and Click handlers, and takes the reload button's image from
        /// ImageResources.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SotaList));
            this.lblAssociation = new System.Windows.Forms.Label();
            this.lblReg = new System.Windows.Forms.Label();
            this.cboAssociation = new System.Windows.Forms.ComboBox();
            this.cboRegion = new System.Windows.Forms.ComboBox();
            this.cboSummitCode = new System.Windows.Forms.ComboBox();
            this.lblSummitCode = new System.Windows.Forms.Label();
            this.lblSummit = new System.Windows.Forms.Label();
            this.lblAvlPnts = new System.Windows.Forms.Label();
            this.lblAvailableBonus = new System.Windows.Forms.Label();
            this.txtSummitCode = new System.Windows.Forms.TextBox();
            this.lblSumComment = new System.Windows.Forms.Label();
            this.linkLabel = new System.Windows.Forms.LinkLabel();
            this.btnReload = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // lblAssociation
            // 
            resources.ApplyResources(this.lblAssociation, "lblAssociation");
            this.lblAssociation.Name = "lblAssociation";
            // 
            // lblReg
            // 
            resources.ApplyResources(this.lblReg, "lblReg");
            this.lblReg.Name = "lblReg";
            // 
            // cboAssociation
            // 
            this.cboAssociation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboAssociation.FormattingEnabled = true;
            resources.ApplyResources(this.cboAssociation, "cboAssociation");
            this.cboAssociation.Name = "cboAssociation";
            // 
            // cboRegion
            // 
            this.cboRegion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboRegion.FormattingEnabled = true;
            resources.ApplyResources(this.cboRegion, "cboRegion");
            this.cboRegion.Name = "cboRegion";
            // 
            // cboSummitCode
            // 
            this.cboSummitCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboSummitCode.FormattingEnabled = true;
            resources.ApplyResources(this.cboSummitCode, "cboSummitCode");
            this.cboSummitCode.Name = "cboSummitCode";
            // 
            // lblSummitCode
            // 
            resources.ApplyResources(this.lblSummitCode, "lblSummitCode");
            this.lblSummitCode.Name = "lblSummitCode";
            // 
            // lblSummit
            // 
            resources.ApplyResources(this.lblSummit, "lblSummit");
            this.lblSummit.Name = "lblSummit";
            // 
            // lblAvlPnts
            // 
            resources.ApplyResources(this.lblAvlPnts, "lblAvlPnts");
            this.lblAvlPnts.Name = "lblAvlPnts";
            // 
            // lblAvailableBonus
            // 
            resources.ApplyResources(this.lblAvailableBonus, "lblAvailableBonus");
            this.lblAvailableBonus.Name = "lblAvailableBonus";
            // 
            // txtSummitCode
            // 
            this.txtSummitCode.BackColor = System.Drawing.Color.Gainsboro;
            this.txtSummitCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            resources.ApplyResources(this.txtSummitCode, "txtSummitCode");
            this.txtSummitCode.Name = "txtSummitCode";
            this.txtSummitCode.TextChanged += new System.EventHandler(this.UpdateSummitCodeEventHandler);
            // 
            // lblSumComment
            // 
            resources.ApplyResources(this.lblSumComment, "lblSumComment");
            this.lblSumComment.Name = "lblSumComment";
            // 
            // linkLabel
            // 
            this.linkLabel.BackColor = System.Drawing.Color.PaleTurquoise;
            resources.ApplyResources(this.linkLabel, "linkLabel");
            this.linkLabel.Name = "linkLabel";
            this.linkLabel.TabStop = true;
            this.linkLabel.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.LinkLabel_LinkClicked);
            // 
            // btnReload
            // 
            this.btnReload.BackgroundImage = global::ImageResources.GetBtnReload();
            resources.ApplyResources(this.btnReload, "btnReload");
            this.btnReload.Name = "btnReload";
            this.btnReload.UseVisualStyleBackColor = true;
            this.btnReload.Click += new System.EventHandler(this.btnReload_Click);
            // 
            // SotaList
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.Controls.Add(this.linkLabel);
            this.Controls.Add(this.btnReload);
            this.Controls.Add(this.lblSumComment);
            this.Controls.Add(this.txtSummitCode);
            this.Controls.Add(this.lblAvailableBonus);
            this.Controls.Add(this.lblAvlPnts);
            this.Controls.Add(this.lblSummit);
            this.Controls.Add(this.lblSummitCode);
            this.Controls.Add(this.cboSummitCode);
            this.Controls.Add(this.cboRegion);
            this.Controls.Add(this.cboAssociation);
            this.Controls.Add(this.lblReg);
            this.Controls.Add(this.lblAssociation);
            this.MinimumSize = new System.Drawing.Size(300, 72);
            this.Name = "SotaList";
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
    }
}
