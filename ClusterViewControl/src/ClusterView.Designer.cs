using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using StatisticControl;
using LogOM.Storage;
using LogOM.BE;
using LogOM.Common;

namespace ClusterViewControl
{
    public partial class ClusterView
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Vom Komponenten-Designer generierter Code

        /// <summary> 
        /// Erforderliche Methode für die Designerunterstützung. 
        /// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
        /// </summary>
        
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ClusterView));
            DataGridViewCellStyle dataGridViewCellStyle3 = new DataGridViewCellStyle();
            this.splitContainer2 = new System.Windows.Forms.SplitContainer();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.dataGridView_ClusterList = new System.Windows.Forms.DataGridView();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.button_makelastconfig = new System.Windows.Forms.Button();
            this.label_LastConfiguration = new System.Windows.Forms.Label();
            this.checkBox_PhoneFilter = new System.Windows.Forms.CheckBox();
            this.checkBox_DigitFilter = new System.Windows.Forms.CheckBox();
            this.checkBox_FilterCW = new System.Windows.Forms.CheckBox();
            this.checkBox_ModeOnBand = new System.Windows.Forms.CheckBox();
            this.checkBox_LogVisualization = new System.Windows.Forms.CheckBox();
            this.checkBox_FilterByMode = new System.Windows.Forms.CheckBox();
            this.button_Setband = new System.Windows.Forms.Button();
            this.checkBox_FilterBandByOperating = new System.Windows.Forms.CheckBox();
            this.checkBox_WorkedStations = new System.Windows.Forms.CheckBox();
            this.checkBox_LotwList = new System.Windows.Forms.CheckBox();
            this.checkBox_KeepUnworked = new System.Windows.Forms.CheckBox();
            this.comboBox_Band = new System.Windows.Forms.ComboBox();
            this.label2 = new System.Windows.Forms.Label();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.button_bmlastconfig = new System.Windows.Forms.Button();
            this.label_llc = new System.Windows.Forms.Label();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.radioButton_QSLLOTW = new System.Windows.Forms.RadioButton();
            this.radioButton_EQSL = new System.Windows.Forms.RadioButton();
            this.radioButton_LOTW = new System.Windows.Forms.RadioButton();
            this.radioButton_QSL = new System.Windows.Forms.RadioButton();
            this.radioButton_Country = new System.Windows.Forms.RadioButton();
            this.tabPage3 = new System.Windows.Forms.TabPage();
            this.label1 = new System.Windows.Forms.Label();
            this.textBox_Highlight = new System.Windows.Forms.TextBox();
            this.regularExpressionControl_ClusterFilter = new RSTControl.RegularExpressionControl();
            this.label_hightlights = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.textBox_NoteHighlight = new System.Windows.Forms.TextBox();
            this.comboBox_ContinentFilter = new System.Windows.Forms.ComboBox();
            this.label3 = new System.Windows.Forms.Label();
            this.tabPage4 = new System.Windows.Forms.TabPage();
            this.workedBands1 = new StatisticControl.WorkedBands();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.toolStripStatusLabel1 = new System.Windows.Forms.ToolStripStatusLabel();
            this.toolStripStatusLabel2 = new System.Windows.Forms.ToolStripStatusLabel();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer2)).BeginInit();
            this.splitContainer2.Panel1.SuspendLayout();
            this.splitContainer2.Panel2.SuspendLayout();
            this.splitContainer2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView_ClusterList)).BeginInit();
            this.tabControl1.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.tabPage2.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.tabPage3.SuspendLayout();
            this.tabPage4.SuspendLayout();
            this.statusStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainer2
            // 
            resources.ApplyResources(this.splitContainer2, "splitContainer2");
            this.splitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
            this.splitContainer2.Name = "splitContainer2";
            // 
            // splitContainer2.Panel1
            // 
            this.splitContainer2.Panel1.Controls.Add(this.splitContainer1);
            // 
            // splitContainer2.Panel2
            // 
            this.splitContainer2.Panel2.Controls.Add(this.statusStrip1);
            // 
            // splitContainer1
            // 
            resources.ApplyResources(this.splitContainer1, "splitContainer1");
            this.splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.dataGridView_ClusterList);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.tabControl1);
            // 
            // dataGridView_ClusterList
            // 
            this.dataGridView_ClusterList.AllowUserToAddRows = false;
            this.dataGridView_ClusterList.AllowUserToDeleteRows = false;
            dataGridViewCellStyle3.BackColor = System.Drawing.Color.White;
            this.dataGridView_ClusterList.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle3;
            resources.ApplyResources(this.dataGridView_ClusterList, "dataGridView_ClusterList");
            this.dataGridView_ClusterList.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dataGridView_ClusterList.Name = "dataGridView_ClusterList";
            this.dataGridView_ClusterList.ReadOnly = true;
            this.dataGridView_ClusterList.RowHeadersVisible = false;
            this.dataGridView_ClusterList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dataGridView_ClusterList.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler((sender, e) =>
                {
                    try
                    {
                        if ((e.RowIndex == -1) || (e.ColumnIndex == -1))
                        {
                            return;
                        }
                        if (SpotSelectedEvent != null)
                        {
                            List<String> Z =(List<String>)dataGridView_ClusterList.Rows[e.RowIndex].Cells[cNotePlusTimeAgo].Tag;
                            SpotSelectedEvent(dataGridView_ClusterList.Rows[e.RowIndex].Cells[cCallsign].Value.ToString(),
                                dataGridView_ClusterList.Rows[e.RowIndex].Cells[cQrg].Value.ToString(),
                                dataGridView_ClusterList.Rows[e.RowIndex].Cells[cBand].Value.ToString(),
                                Z, false);
                        }
                        
                    }

                    catch (Exception Ex)
                    {
                        LogWriter.Write(Ex, LogWriter.Log4OmLogLevel.ERROR);
                    }
                });
            this.dataGridView_ClusterList.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler((sender, e) =>
            {
                try
                {
                    if ((e.RowIndex == -1) || (e.ColumnIndex == -1))
                    {
                        return;
                    }
                    if (SpotSelectedEvent != null)
                    {
                        List<String> Z = (List<String>)dataGridView_ClusterList.Rows[e.RowIndex].Cells[cNotePlusTimeAgo].Tag;
                        SpotSelectedEvent(dataGridView_ClusterList.Rows[e.RowIndex].Cells[cCallsign].Value.ToString(),
                            dataGridView_ClusterList.Rows[e.RowIndex].Cells[cQrg].Value.ToString(),
                            dataGridView_ClusterList.Rows[e.RowIndex].Cells[cBand].Value.ToString(),
                            Z, true);
                    }
                }

                catch (Exception Ex)
                {
                    LogWriter.Write(Ex, LogWriter.Log4OmLogLevel.ERROR);
                }
            });
            this.dataGridView_ClusterList.CellMouseDown += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dataGridView_ClusterList_CellMouseDown);
            this.dataGridView_ClusterList.ColumnWidthChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.dataGridView_ClusterList_ColumnWidthChanged);
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.tabPage1);
            this.tabControl1.Controls.Add(this.tabPage2);
            this.tabControl1.Controls.Add(this.tabPage3);
            this.tabControl1.Controls.Add(this.tabPage4);
            resources.ApplyResources(this.tabControl1, "tabControl1");
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.button_makelastconfig);
            this.tabPage1.Controls.Add(this.label_LastConfiguration);
            this.tabPage1.Controls.Add(this.checkBox_PhoneFilter);
            this.tabPage1.Controls.Add(this.checkBox_DigitFilter);
            this.tabPage1.Controls.Add(this.checkBox_FilterCW);
            this.tabPage1.Controls.Add(this.checkBox_ModeOnBand);
            this.tabPage1.Controls.Add(this.checkBox_LogVisualization);
            this.tabPage1.Controls.Add(this.checkBox_FilterByMode);
            this.tabPage1.Controls.Add(this.button_Setband);
            this.tabPage1.Controls.Add(this.checkBox_FilterBandByOperating);
            this.tabPage1.Controls.Add(this.checkBox_WorkedStations);
            this.tabPage1.Controls.Add(this.checkBox_LotwList);
            this.tabPage1.Controls.Add(this.checkBox_KeepUnworked);
            this.tabPage1.Controls.Add(this.comboBox_Band);
            this.tabPage1.Controls.Add(this.label2);
            resources.ApplyResources(this.tabPage1, "tabPage1");
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // button_makelastconfig
            // 
            resources.ApplyResources(this.button_makelastconfig, "button_makelastconfig");
            this.button_makelastconfig.BackgroundImage = global::ClusterViewControl.Resources.Lastband;
            this.button_makelastconfig.Name = "button_makelastconfig";
            this.button_makelastconfig.UseVisualStyleBackColor = true;
            this.button_makelastconfig.Click += new System.EventHandler(this.button_Reset_Click);
            // 
            // label_LastConfiguration
            // 
            resources.ApplyResources(this.label_LastConfiguration, "label_LastConfiguration");
            this.label_LastConfiguration.Name = "label_LastConfiguration";
            // 
            // checkBox_PhoneFilter
            // 
            resources.ApplyResources(this.checkBox_PhoneFilter, "checkBox_PhoneFilter");
            this.checkBox_PhoneFilter.Name = "checkBox_PhoneFilter";
            this.checkBox_PhoneFilter.UseVisualStyleBackColor = true;
            this.checkBox_PhoneFilter.CheckedChanged += new System.EventHandler(this.checkBox_FilterPhone_CheckedChanged);
            // 
            // checkBox_DigitFilter
            // 
            resources.ApplyResources(this.checkBox_DigitFilter, "checkBox_DigitFilter");
            this.checkBox_DigitFilter.Name = "checkBox_DigitFilter";
            this.checkBox_DigitFilter.UseVisualStyleBackColor = true;
            this.checkBox_DigitFilter.CheckedChanged += new System.EventHandler(this.checkBox_FilterDigit_CheckedChanged);
            // 
            // checkBox_FilterCW
            // 
            resources.ApplyResources(this.checkBox_FilterCW, "checkBox_FilterCW");
            this.checkBox_FilterCW.Name = "checkBox_FilterCW";
            this.checkBox_FilterCW.UseVisualStyleBackColor = true;
            this.checkBox_FilterCW.CheckedChanged += new System.EventHandler(this.checkBox_FilterCW_CheckedChanged);
            // 
            // checkBox_ModeOnBand
            // 
            resources.ApplyResources(this.checkBox_ModeOnBand, "checkBox_ModeOnBand");
            this.checkBox_ModeOnBand.Name = "checkBox_ModeOnBand";
            this.checkBox_ModeOnBand.UseVisualStyleBackColor = true;
            // 
            // checkBox_LogVisualization
            // 
            resources.ApplyResources(this.checkBox_LogVisualization, "checkBox_LogVisualization");
            this.checkBox_LogVisualization.Name = "checkBox_LogVisualization";
            this.checkBox_LogVisualization.UseVisualStyleBackColor = true;
            // 
            // checkBox_FilterByMode
            // 
            resources.ApplyResources(this.checkBox_FilterByMode, "checkBox_FilterByMode");
            this.checkBox_FilterByMode.Name = "checkBox_FilterByMode";
            this.checkBox_FilterByMode.UseVisualStyleBackColor = true;
            // 
            // button_Setband
            // 
            this.button_Setband.BackColor = System.Drawing.Color.LightSalmon;
            resources.ApplyResources(this.button_Setband, "button_Setband");
            this.button_Setband.ForeColor = System.Drawing.Color.Black;
            this.button_Setband.Name = "button_Setband";
            this.button_Setband.UseVisualStyleBackColor = false;
            this.button_Setband.Click += new System.EventHandler(this.button_Setband_Click);
            // 
            // checkBox_FilterBandByOperating
            // 
            resources.ApplyResources(this.checkBox_FilterBandByOperating, "checkBox_FilterBandByOperating");
            this.checkBox_FilterBandByOperating.Name = "checkBox_FilterBandByOperating";
            this.checkBox_FilterBandByOperating.UseVisualStyleBackColor = true;
            // 
            // checkBox_WorkedStations
            // 
            resources.ApplyResources(this.checkBox_WorkedStations, "checkBox_WorkedStations");
            this.checkBox_WorkedStations.Name = "checkBox_WorkedStations";
            this.checkBox_WorkedStations.UseVisualStyleBackColor = true;
            // 
            // checkBox_LotwList
            // 
            resources.ApplyResources(this.checkBox_LotwList, "checkBox_LotwList");
            this.checkBox_LotwList.Name = "checkBox_LotwList";
            this.checkBox_LotwList.UseVisualStyleBackColor = true;
            // 
            // checkBox_KeepUnworked
            // 
            resources.ApplyResources(this.checkBox_KeepUnworked, "checkBox_KeepUnworked");
            this.checkBox_KeepUnworked.Name = "checkBox_KeepUnworked";
            this.checkBox_KeepUnworked.UseVisualStyleBackColor = true;
            // 
            // comboBox_Band
            // 
            this.comboBox_Band.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBox_Band.FormattingEnabled = true;
            resources.ApplyResources(this.comboBox_Band, "comboBox_Band");
            this.comboBox_Band.Name = "comboBox_Band";
            this.comboBox_Band.TabStop = false;
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.button_bmlastconfig);
            this.tabPage2.Controls.Add(this.label_llc);
            this.tabPage2.Controls.Add(this.groupBox2);
            resources.ApplyResources(this.tabPage2, "tabPage2");
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // button_bmlastconfig
            // 
            resources.ApplyResources(this.button_bmlastconfig, "button_bmlastconfig");
            this.button_bmlastconfig.BackgroundImage = global::ClusterViewControl.Resources.Lastband;
            this.button_bmlastconfig.Name = "button_bmlastconfig";
            this.button_bmlastconfig.UseVisualStyleBackColor = true;
            this.button_bmlastconfig.Click += new System.EventHandler(this.button_Reset_Click);
            // 
            // label_llc
            // 
            resources.ApplyResources(this.label_llc, "label_llc");
            this.label_llc.Name = "label_llc";
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.radioButton_QSLLOTW);
            this.groupBox2.Controls.Add(this.radioButton_LOTW);
            this.groupBox2.Controls.Add(this.radioButton_EQSL);
            this.groupBox2.Controls.Add(this.radioButton_QSL);
            this.groupBox2.Controls.Add(this.radioButton_Country);
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // radioButton_QSLLOTW
            // 
            resources.ApplyResources(this.radioButton_QSLLOTW, "radioButton_QSLLOTW");
            this.radioButton_QSLLOTW.Name = "radioButton_QSLLOTW";
            this.radioButton_QSLLOTW.UseVisualStyleBackColor = true;
            this.radioButton_QSLLOTW.CheckedChanged += new System.EventHandler(this.radioButton_Country_CheckedChanged);
            // 
            // radioButton_EQSL
            // 
            resources.ApplyResources(this.radioButton_EQSL, "radioButton_EQSL");
            this.radioButton_EQSL.Name = "radioButton_EQSL";
            this.radioButton_EQSL.UseVisualStyleBackColor = true;
            this.radioButton_EQSL.CheckedChanged += new System.EventHandler(this.radioButton_Country_CheckedChanged);
            // 
            // radioButton_LOTW
            // 
            resources.ApplyResources(this.radioButton_LOTW, "radioButton_LOTW");
            this.radioButton_LOTW.Name = "radioButton_LOTW";
            this.radioButton_LOTW.UseVisualStyleBackColor = true;
            this.radioButton_LOTW.CheckedChanged += new System.EventHandler(this.radioButton_Country_CheckedChanged);
            // 
            // radioButton_QSL
            // 
            resources.ApplyResources(this.radioButton_QSL, "radioButton_QSL");
            this.radioButton_QSL.Name = "radioButton_QSL";
            this.radioButton_QSL.UseVisualStyleBackColor = true;
            this.radioButton_QSL.CheckedChanged += new System.EventHandler(this.radioButton_Country_CheckedChanged);
            // 
            // radioButton_Country
            // 
            resources.ApplyResources(this.radioButton_Country, "radioButton_Country");
            this.radioButton_Country.Checked = true;
            this.radioButton_Country.Name = "radioButton_Country";
            this.radioButton_Country.TabStop = true;
            this.radioButton_Country.UseVisualStyleBackColor = true;
            this.radioButton_Country.CheckedChanged += new System.EventHandler(this.radioButton_Country_CheckedChanged);
            // 
            // tabPage3
            // 
            this.tabPage3.Controls.Add(this.label1);
            this.tabPage3.Controls.Add(this.textBox_Highlight);
            this.tabPage3.Controls.Add(this.regularExpressionControl_ClusterFilter);
            this.tabPage3.Controls.Add(this.label_hightlights);
            this.tabPage3.Controls.Add(this.label4);
            this.tabPage3.Controls.Add(this.textBox_NoteHighlight);
            this.tabPage3.Controls.Add(this.comboBox_ContinentFilter);
            this.tabPage3.Controls.Add(this.label3);
            resources.ApplyResources(this.tabPage3, "tabPage3");
            this.tabPage3.Name = "tabPage3";
            this.tabPage3.UseVisualStyleBackColor = true;
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // textBox_Highlight
            // 
            this.textBox_Highlight.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            resources.ApplyResources(this.textBox_Highlight, "textBox_Highlight");
            this.textBox_Highlight.Name = "textBox_Highlight";
            this.textBox_Highlight.TextChanged += new System.EventHandler(this.checkBox_FilterCW_CheckedChanged);
            // 
            // regularExpressionControl_ClusterFilter
            // 
            resources.ApplyResources(this.regularExpressionControl_ClusterFilter, "regularExpressionControl_ClusterFilter");
            this.regularExpressionControl_ClusterFilter.Name = "regularExpressionControl_ClusterFilter";
            // 
            // label_hightlights
            // 
            resources.ApplyResources(this.label_hightlights, "label_hightlights");
            this.label_hightlights.Name = "label_hightlights";
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            // 
            // textBox_NoteHighlight
            // 
            resources.ApplyResources(this.textBox_NoteHighlight, "textBox_NoteHighlight");
            this.textBox_NoteHighlight.Name = "textBox_NoteHighlight";
            this.textBox_NoteHighlight.TextChanged += new System.EventHandler(this.checkBox_FilterCW_CheckedChanged);
            // 
            // comboBox_ContinentFilter
            // 
            this.comboBox_ContinentFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBox_ContinentFilter.FormattingEnabled = true;
            this.comboBox_ContinentFilter.Items.AddRange(new object[] {
            resources.GetString("comboBox_ContinentFilter.Items"),
            resources.GetString("comboBox_ContinentFilter.Items1"),
            resources.GetString("comboBox_ContinentFilter.Items2"),
            resources.GetString("comboBox_ContinentFilter.Items3"),
            resources.GetString("comboBox_ContinentFilter.Items4"),
            resources.GetString("comboBox_ContinentFilter.Items5"),
            resources.GetString("comboBox_ContinentFilter.Items6"),
            resources.GetString("comboBox_ContinentFilter.Items7")});
            resources.ApplyResources(this.comboBox_ContinentFilter, "comboBox_ContinentFilter");
            this.comboBox_ContinentFilter.Name = "comboBox_ContinentFilter";
            this.comboBox_ContinentFilter.TabStop = false;
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // tabPage4
            // 
            this.tabPage4.Controls.Add(this.workedBands1);
            resources.ApplyResources(this.tabPage4, "tabPage4");
            this.tabPage4.Name = "tabPage4";
            this.tabPage4.UseVisualStyleBackColor = true;
            // 
            // workedBands1
            // 
            this.workedBands1.ShowDetach = false;
            resources.ApplyResources(this.workedBands1, "workedBands1");
            this.workedBands1.Name = "workedBands1";
            // 
            // statusStrip1
            // 
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripStatusLabel1,
            this.toolStripStatusLabel2});
            resources.ApplyResources(this.statusStrip1, "statusStrip1");
            this.statusStrip1.Name = "statusStrip1";
            // 
            // toolStripStatusLabel1
            // 
            this.toolStripStatusLabel1.Name = "toolStripStatusLabel1";
            resources.ApplyResources(this.toolStripStatusLabel1, "toolStripStatusLabel1");
            this.toolStripStatusLabel1.Spring = true;
            // 
            // toolStripStatusLabel2
            // 
            this.toolStripStatusLabel2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
            this.toolStripStatusLabel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left;
            this.toolStripStatusLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter;
            this.toolStripStatusLabel2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.toolStripStatusLabel2.Name = "toolStripStatusLabel2";
            resources.ApplyResources(this.toolStripStatusLabel2, "toolStripStatusLabel2");
            this.toolStripStatusLabel2.Click += new System.EventHandler(this.btn_BW_Click);
            // 
            // ClusterView
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.splitContainer2);
            this.MinimumSize = new System.Drawing.Size(430, 285);
            this.Name = "ClusterView";
            resources.ApplyResources(this, "$this");
            this.Load += new System.EventHandler(this.ClusterView_Load);
            this.splitContainer2.Panel1.ResumeLayout(false);
            this.splitContainer2.Panel2.ResumeLayout(false);
            this.splitContainer2.Panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer2)).EndInit();
            this.splitContainer2.ResumeLayout(false);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView_ClusterList)).EndInit();
            this.tabControl1.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.tabPage1.PerformLayout();
            this.tabPage2.ResumeLayout(false);
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.tabPage3.ResumeLayout(false);
            this.tabPage3.PerformLayout();
            this.tabPage4.ResumeLayout(false);
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.ResumeLayout(false);

        }
        #endregion

        private SplitContainer splitContainer2;
        private SplitContainer splitContainer1;
        private Label label1;
        private DataGridView dataGridView_ClusterList;
        private Label label_hightlights;
        private TextBox textBox_Highlight;
        private CheckBox checkBox_LogVisualization;
        private Label label2;
        private CheckBox checkBox_FilterBandByOperating;
        private CheckBox checkBox_LotwList;
        private CheckBox checkBox_WorkedStations;
        private CheckBox checkBox_KeepUnworked;
        private ComboBox comboBox_Band;
        private ComboBox comboBox_ContinentFilter;
        private Label label3;
        private TabControl tabControl1;
        private TabPage tabPage1;
        private TabPage tabPage2;
        private StatusStrip statusStrip1;
        private ToolStripStatusLabel toolStripStatusLabel1;
        private ToolStripStatusLabel toolStripStatusLabel2;
        private TabPage tabPage4;
        private WorkedBands workedBands1;
        private CheckBox checkBox_DigitFilter;
        private CheckBox checkBox_PhoneFilter;
        private CheckBox checkBox_FilterCW;
        private CheckBox checkBox_ModeOnBand;
        private GroupBox groupBox2;
        private RadioButton radioButton_EQSL;
        private RadioButton radioButton_LOTW;
        private RadioButton radioButton_QSL;
        private RadioButton radioButton_Country;
        private CheckBox checkBox_FilterByMode;
        private Button button_Setband;
        private TabPage tabPage3;
        private RSTControl.RegularExpressionControl regularExpressionControl_ClusterFilter;
        private Button button_bmlastconfig;
        private Label label_llc;
        private RadioButton radioButton_QSLLOTW;
        private TextBox textBox_NoteHighlight;
        private Label label4;
        private Button button_makelastconfig;
        private Label label_LastConfiguration;
    }
}
