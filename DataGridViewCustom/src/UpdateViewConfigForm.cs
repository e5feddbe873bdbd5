/*
 * Lets the user choose which columns of a ViewConfigurations are shown, in what order, under what
 * header text and at what width, with a header-only grid as a live preview. LoadInterface splits
 * the stored default columns into an available list and an assigned list, then BuildPreview draws
 * the grid from vcs. Each add, remove or move first rebuilds vcs from the assigned list through
 * SaveViewConfigFromInterface and then redraws the preview. Widths dragged in the preview flow
 * back into vcs unless lockEvents is set. Accept writes vcs to file and closes with OK, and the
 * caller then reads ActualViewConfigurations.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Resources;
using LogOM.Resources;
using LogOM.Common;
using LogOM.BL;
using LogOM.BE;
using LogOM.Storage;

namespace DataGridViewCustom
{
    /// <summary>
    /// Summary description for UpdateViewConfigForm.
    /// </summary>
    public class UpdateViewConfigForm : System.Windows.Forms.Form
    {
        /// <summary>
        /// Set while BuildPreview rebuilds the preview grid so the ColumnWidthChanged handler does
        /// not write widths set by the rebuild back into vcs.
        /// </summary>
        bool lockEvents = false;
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Holds ViewConfiguration items that are not shown, in stored order, with newly removed
        /// columns appended at the end.
        /// </summary>
        private System.Windows.Forms.ListBox lbAvailableColumns;
        private System.Windows.Forms.Label lblAvailableColumns;
        /// <summary>
        /// Holds the shown ViewConfiguration items; their position in this list becomes each
        /// column's Order when vcs is rebuilt.
        /// </summary>
        private System.Windows.Forms.ListBox lbAssignedColumns;
        private System.Windows.Forms.Label lblAssignedColumns;
        private System.Windows.Forms.Button btnAddColumn;
        private System.Windows.Forms.Button btnRemoveColumn;
        private System.Windows.Forms.Button btnUp;
        private System.Windows.Forms.Button btnDown;
        private System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.Button btnAccept;
        private System.Windows.Forms.TabControl tcMain;
        private System.Windows.Forms.TabPage tpConfig;
        private System.Windows.Forms.TabPage tpPreview;
        private System.Windows.Forms.DataGridView dgvPreview;
        private System.Windows.Forms.Button btnAutoAdjustWidth;
        private System.Windows.Forms.Button btnResetConfig;
        private System.Windows.Forms.Button btnRenameColumn;
        private System.Windows.Forms.Label lblRenameColumn;
        private System.Windows.Forms.TextBox tbRenameColumn;
        /// <summary>
        /// This starting instance is overwritten by the constructor before any handler can read it.
        /// </summary>
        private ViewConfigurations vcs = new ViewConfigurations();
        /// <summary>
        /// vcs is kept by reference and replaced on reset; read the result through
        /// ActualViewConfigurations rather than the instance passed in. fullConfig is not read.
        /// </summary>
        public UpdateViewConfigForm(ViewConfigurations vcs, bool fullConfig)
        {
            this.vcs = vcs;
            InitializeComponent();
        }
        public ViewConfigurations ActualViewConfigurations
        {
            // Returns whatever vcs holds now, which after a reset is a new instance loaded from
            // file.
            get { return vcs; }
        }
        private void UpdateViewConfigForm_Load(object sender, EventArgs e)
        {
            try
            {
                // The FormClosed handler passes the form to AddLocation on the same FormPositions
                // object.
                Storage.TheUserConfiguration.FormPositions.UpdateFormStatus(this);
                // Widths the user drags in the preview go straight into vcs by column name, which
                // BuildPreview sets to the ColumnId.
                dgvPreview.ColumnWidthChanged += delegate(object s, DataGridViewColumnEventArgs ea)
                {
                    if (!lockEvents)
                    {
                        vcs.UpdateWidth(ea.Column.Name, ea.Column.Width);                        
                    }
                };
                LoadInterface(); 
            }
            catch (Exception ex)
            {
                // A failure here is only logged, so the form can stay open with empty lists and no
                // preview.
                LogWriter.Write(ex);
            }
        }
        private void LoadInterface()
        {
            try
            {
                lbAvailableColumns.Items.Clear();
                lbAssignedColumns.Items.Clear();
                FileManagement fm = new FileManagement();
                ViewConfigurations storedConfig = new ViewConfigurations();
                // storedConfig decides which columns are offered at all: a column present in vcs
                // but absent here appears in neither list.
                storedConfig = new ViewConfigurations().Init();
                // Sorted first so the assigned list is built in saved-position order.
                vcs.Sort();
                //Ordenamos para mostrar por la posición en el config antes de grabar               
                ViewConfigurations assigned = new ViewConfigurations();
                bool vcFound;
                // Example: stored columns A, B and C, with vcs holding B and C and all three
                // selectable, put A in the available list and B and C in the assigned list. A
                // stored column that is not selectable lands in neither list, whether or not vcs
                // holds it.
                foreach (ViewConfiguration fromDisk in storedConfig)
                {
                    vcFound = false;
                    foreach (ViewConfiguration loaded in vcs)
                    {
                        // Columns are matched by ColumnId only; the other fields of the stored
                        // entry play no part in a match.
                        if (loaded.ColumnId == fromDisk.ColumnId)
                        {
                            vcFound = true;
                            // A match that is not Selectable is dropped from both lists, so a
                            // non-selectable column cannot be shown or offered.
                            if (!fromDisk.Selectable)
                            {
                                break;
                            }
                            else
                            {
                                //Nos aseguramos que solo se agreguen para la respuesta las que se listaron
                                //desde el arcivo de configuraciones que aplican
                                assigned.Add(loaded);
                                // The list receives the vcs instance itself, not the stored copy,
                                // so its saved name and width carry over.
                                break;
                            }
                        }
                    }
                    // Only selectable stored columns missing from vcs go to the available list,
                    // with Order reset to 0 since they have no position.
                    if (!vcFound && fromDisk.Selectable)
                    {
                        //No encontrada entonces en la izquierda
                        fromDisk.Order = 0;
                        lbAvailableColumns.Items.Add(fromDisk);
                    }
                }
                //Ordenar los asignados para mostrar de izquierda a derecha
                assigned.Sort();
                foreach (ViewConfiguration vc in assigned)
                {
                    lbAssignedColumns.Items.Add(vc);
                }
                // The preview is drawn from vcs, not from the lists, so a column in vcs that the
                // lists leave out still shows in the grid until the next save rebuilds vcs.
                BuildPreview();                
            }
            catch(Exception ex)
            {
                LogWriter.Write(ex);
            }
        }
        private void btnAdd_Click(object sender, EventArgs e)
        {
            MoveRight();
        }
        private void MoveRight()
        {
            if (lbAvailableColumns.SelectedItem == null)
            {
                return;
            }
            // Added at the end of the assigned list, so a new column becomes the rightmost in the
            // preview.
            lbAssignedColumns.Items.Add((ViewConfiguration)lbAvailableColumns.SelectedItem);            
            // The index is read before the removal so the selection can be put back at the same
            // slot.
            int sel = lbAvailableColumns.SelectedIndex;
            lbAvailableColumns.Items.Remove(lbAvailableColumns.SelectedItem);            
            try
            {
                // Keeps the selection at the same slot after removal; removing the last item
                // selects the new last one, and an empty list gives index -1.
                if (lbAvailableColumns.Items.Count <= sel)
                {
                    lbAvailableColumns.SelectedIndex = lbAvailableColumns.Items.Count - 1;
                }
                else
                {
                    lbAvailableColumns.SelectedIndex = sel;
                }
            }
            catch
            {
                // Reached only if setting the index throws; the selection is then cleared.
                lbAvailableColumns.SelectedIndex = -1;
            }
            // vcs is rebuilt from the list before the preview, since BuildPreview reads only vcs.
            SaveViewConfigFromInterface();
            // Draws the grid again so the new column appears at the right end.
            BuildPreview();
        }
        private void btnRemove_Click(object sender, EventArgs e)
        {
            MoveLeft();            
        }
        private void MoveLeft()
        {

            if (lbAssignedColumns.SelectedItem == null)
            {
                return;
            }
            // The item returns with its Order still set; LoadInterface is the only place that
            // resets it to 0.
            lbAvailableColumns.Items.Add(lbAssignedColumns.SelectedItem);            
            // The column goes to the end of the available list rather than back to its stored
            // position.
            int sel = lbAssignedColumns.SelectedIndex;
            lbAssignedColumns.Items.Remove(lbAssignedColumns.SelectedItem);
            try
            {                
                if (lbAssignedColumns.Items.Count <= sel)
                {                    
                    lbAssignedColumns.SelectedIndex = lbAssignedColumns.Items.Count -1;
                }
                else
                {
                    lbAssignedColumns.SelectedIndex = sel;
                }
            }
            catch 
            {
                lbAssignedColumns.SelectedIndex = -1;
            }
            // Rebuilding vcs from the shortened list is what drops the column from the preview.
            SaveViewConfigFromInterface();
            BuildPreview();             
        }
        /// <summary>
        /// Example: with three assigned columns and the second selected (index 1), it moves to
        /// index 2 and stays selected; the matching Up handler does the mirror move while the index
        /// is above 0.
        /// </summary>
        private void btnDown_Click(object sender, EventArgs e)
        {
            if (lbAssignedColumns.SelectedItem == null)
            {
                return;
            }
            int sel = lbAssignedColumns.SelectedIndex;
            ViewConfiguration vc = (ViewConfiguration)lbAssignedColumns.SelectedItem;
            // Keeps the width the user may have dragged in the preview, since the rebuild below
            // recreates every column.
            if (dgvPreview.Columns[vc.ColumnId] != null)
            {
                vc.ColumnWidth = dgvPreview.Columns[vc.ColumnId].Width;
            }
            // The last item cannot move down; the save and rebuild still run.
            if (sel < lbAssignedColumns.Items.Count - 1)
            {                
                lbAssignedColumns.Items.RemoveAt(sel);
                lbAssignedColumns.Items.Insert(sel + 1, vc);                
                lbAssignedColumns.SelectedIndex = sel + 1;
            }
            SaveViewConfigFromInterface();
            BuildPreview();
        }
        /// <summary>
        /// Redraws every column from scratch, so any width or order the grid held that is not in
        /// vcs is lost.
        /// </summary>
        private void BuildPreview()
        {
            try
            {
                lockEvents = true;
                // The grid has no rows and users cannot add any, so the preview shows column
                // headers only.
                dgvPreview.Columns.Clear();
                // Zero or less keeps the grid's default font.
                if (vcs.FontSize > 0)
                {
                    dgvPreview.DefaultCellStyle.Font = new System.Drawing.Font("Microsoft Sans Serif", vcs.FontSize);
                }
                //Inicializar el dgv
                foreach (ViewConfiguration vc in vcs)
                {
                    // Setting DisplayIndex needs a value below the number of columns added so far.
                    // After a save, Order equals the loop position, so this holds; a larger Order
                    // throws, and the catch ends the loop with the later columns missing.
                    dgvPreview.Columns.Add(vc.ColumnId, vc.ColumnName);
                    dgvPreview.Columns[vc.ColumnId].Visible = true;
                    dgvPreview.Columns[vc.ColumnId].HeaderText = vc.ColumnName;
                    // DisplayIndex comes from Order, which SaveViewConfigFromInterface numbers
                    // from 0 in list order.
                    dgvPreview.Columns[vc.ColumnId].DisplayIndex = vc.Order;
                    // The Tag points at the ViewConfiguration held in vcs.
                    dgvPreview.Columns[vc.ColumnId].Tag = vc;
                    if (vc.ColumnWidth > 0)
                    {
                        // Any width of zero or less falls back to 100.
                        dgvPreview.Columns[vc.ColumnId].Width = vc.ColumnWidth;
                    }
                    else
                    {
                        dgvPreview.Columns[vc.ColumnId].Width = 100;
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                // Cleared even if a column fails to build, so width tracking resumes.
                lockEvents = false;
            }
        }
        /// <summary>
        /// Rebuilds vcs from the assigned list. The first pass copies the width each column has in
        /// vcs onto the matching list item, because the grid handler updates widths only in vcs. A
        /// column just added from the available list has no match there and keeps its own width.
        /// </summary>
        private void SaveViewConfigFromInterface()
        {
            try
            {
                // Order follows list position: three assigned columns get 0, 1 and 2.
                int pos = 0;
                foreach (ViewConfiguration vc in lbAssignedColumns.Items)
                {
                    foreach (ViewConfiguration current in vcs)
                    {
                        if (current.ColumnId == vc.ColumnId)
                        {
                            vc.ColumnWidth = current.ColumnWidth;
                            break;
                        }
                    }
                }
                // If anything throws after this point, the empty catch leaves vcs holding only the
                // columns cloned so far.
                vcs.Clear();
                foreach (ViewConfiguration vc in lbAssignedColumns.Items)
                {
                    vc.Order = pos++;
                    // Clones go into vcs while the list keeps the originals, so a later rename in
                    // the list does not reach vcs until the next save.
                    vcs.Add((ViewConfiguration)vc.Clone());
                }
            }
            catch
            {
            }
        }
        /// <summary>
        /// These width changes reach vcs through the ColumnWidthChanged handler, because lockEvents
        /// is false here.
        /// </summary>
        private void btnAutoAdjustWidth_Click(object sender, EventArgs e)
        {
            // With no rows, each column is sized to fit its header text.
            dgvPreview.AutoResizeColumns();
        }
        private void btnResetConfig_Click(object sender, EventArgs e)
        {
            //Resetear el archivo de configuración a su estado original
            try
            {
                FileManagement fa = new FileManagement();
                // Rewrites the stored file to its default before reloading; the reload runs even
                // when this throws, and that exception still propagates.
                fa.ResetViewConfiguration(vcs.ConfigType);
                // The reset replaces vcs with a new instance from file; the instance passed to the
                // constructor is no longer updated.
                vcs = fa.LoadViewConfiguration(vcs.ConfigType);
            }
            finally
            {
                //Recargar la interface
                LoadInterface();
            } 
        }
        private void lbAssignedColumns_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // Cleared first so a failed cast or a null selection leaves the rename box empty.
                tbRenameColumn.Text = string.Empty;
                tbRenameColumn.Tag = string.Empty;
                // With nothing selected the cast gives null and the next line throws, which the
                // catch turns into an empty rename box.
                ViewConfiguration v = (ViewConfiguration)lbAssignedColumns.SelectedItem;
                tbRenameColumn.Text = v.ColumnName;
                // The ColumnId in Tag tells the rename button which list item to change.
                tbRenameColumn.Tag = v.ColumnId;
            }
            catch (Exception)
            {
                tbRenameColumn.Text = string.Empty;
                tbRenameColumn.Tag = string.Empty;
            }
        }

        /// <summary>
        /// The FormClosed handler also calls base.Dispose, so this can run after the form is
        /// closed.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing )
            {
                if(components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }

		#region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UpdateViewConfigForm));
            this.lbAvailableColumns = new System.Windows.Forms.ListBox();
            this.lblAvailableColumns = new System.Windows.Forms.Label();
            this.lbAssignedColumns = new System.Windows.Forms.ListBox();
            this.lblAssignedColumns = new System.Windows.Forms.Label();
            this.btnAddColumn = new System.Windows.Forms.Button();
            this.btnRemoveColumn = new System.Windows.Forms.Button();
            this.btnUp = new System.Windows.Forms.Button();
            this.btnDown = new System.Windows.Forms.Button();
            this.btnClose = new System.Windows.Forms.Button();
            this.btnAccept = new System.Windows.Forms.Button();
            this.tcMain = new System.Windows.Forms.TabControl();
            this.tpConfig = new System.Windows.Forms.TabPage();
            this.btnRenameColumn = new System.Windows.Forms.Button();
            this.lblRenameColumn = new System.Windows.Forms.Label();
            this.tbRenameColumn = new System.Windows.Forms.TextBox();
            this.btnResetConfig = new System.Windows.Forms.Button();
            this.btnAutoAdjustWidth = new System.Windows.Forms.Button();
            this.tpPreview = new System.Windows.Forms.TabPage();
            this.dgvPreview = new System.Windows.Forms.DataGridView();
            this.tcMain.SuspendLayout();
            this.tpConfig.SuspendLayout();
            this.tpPreview.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvPreview)).BeginInit();
            this.SuspendLayout();
            // 
            // lbAvailableColumns 
            // 
            resources.ApplyResources(this.lbAvailableColumns, "lbAvailableColumns");
            this.lbAvailableColumns.BackColor = Color.LemonChiffon;
            this.lbAvailableColumns.FormattingEnabled = true;
            this.lbAvailableColumns.Name = "lbAvailableColumns";
            this.lbAvailableColumns.DoubleClick += new System.EventHandler(this.btnAdd_Click);
            // 
            // lblAvailableColumns 
            // 
            resources.ApplyResources(this.lblAvailableColumns, "lblAvailableColumns");
            this.lblAvailableColumns.Name = "lblAvailableColumns";
            // 
            // lbAssignedColumns 
            // 
            resources.ApplyResources(this.lbAssignedColumns, "lbAssignedColumns");
            this.lbAssignedColumns.BackColor = Color.Honeydew;
            this.lbAssignedColumns.FormattingEnabled = true;
            this.lbAssignedColumns.Name = "lbAssignedColumns";
            this.lbAssignedColumns.SelectedIndexChanged += new System.EventHandler(this.lbAssignedColumns_SelectedIndexChanged);
            this.lbAssignedColumns.DoubleClick += new System.EventHandler(this.btnRemove_Click);
            // 
            // lblAssignedColumns 
            // 
            resources.ApplyResources(this.lblAssignedColumns, "lblAssignedColumns");
            this.lblAssignedColumns.Name = "lblAssignedColumns";
            // 
            // btnAddColumn 
            // 
            resources.ApplyResources(this.btnAddColumn, "btnAddColumn");
            this.btnAddColumn.Name = "btnAddColumn";
            this.btnAddColumn.UseVisualStyleBackColor = true;
            this.btnAddColumn.Click += new System.EventHandler(this.btnAdd_Click);
            // 
            // btnRemoveColumn 
            // 
            resources.ApplyResources(this.btnRemoveColumn, "btnRemoveColumn");
            this.btnRemoveColumn.Name = "btnRemoveColumn";
            this.btnRemoveColumn.UseVisualStyleBackColor = true;
            this.btnRemoveColumn.Click += new System.EventHandler(this.btnRemove_Click);
            // 
            // btnUp 
            // 
            resources.ApplyResources(this.btnUp, "btnUp");
            this.btnUp.Name = "btnUp";
            this.btnUp.UseVisualStyleBackColor = true;
            this.btnUp.Click += new System.EventHandler(delegate(object obj, EventArgs ea)
            {
                if (lbAssignedColumns.SelectedItem == null)
                {
                    return;
                }
                int sel = lbAssignedColumns.SelectedIndex;
                ViewConfiguration vc = (ViewConfiguration)lbAssignedColumns.SelectedItem;
                if (dgvPreview.Columns[vc.ColumnId] != null)
                {
                    vc.ColumnWidth = dgvPreview.Columns[vc.ColumnId].Width;
                }
                if (sel > 0)
                {
                    lbAssignedColumns.Items.RemoveAt(sel);
                    lbAssignedColumns.Items.Insert(sel - 1, vc);
                    lbAssignedColumns.SelectedIndex = sel - 1;
                }
                SaveViewConfigFromInterface();
                BuildPreview();
            });
            // 
            // btnDown 
            // 
            resources.ApplyResources(this.btnDown, "btnDown");
            this.btnDown.Name = "btnDown";
            this.btnDown.UseVisualStyleBackColor = true;
            this.btnDown.Click += new System.EventHandler(this.btnDown_Click);
            // 
            // btnClose 
            // 
            resources.ApplyResources(this.btnClose, "btnClose");
            this.btnClose.BackgroundImage = ButtonImages.icon_close;
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnClose.Name = "btnClose";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(delegate(object obj, EventArgs ea)
            {
               this.DialogResult = DialogResult.Cancel;
               this.Close();
            });
            // 
            // btnAccept 
            // 
            resources.ApplyResources(this.btnAccept, "btnAccept");
            this.btnAccept.BackgroundImage = ButtonImages.icon_ok;
            this.btnAccept.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnAccept.Name = "btnAccept";
            this.btnAccept.UseVisualStyleBackColor = true;
            this.btnAccept.Click += new System.EventHandler(delegate(object obj, EventArgs ea)
            {
                try
                {
                    SaveViewConfigFromInterface();
                    FileManagement fa = new FileManagement();
                    fa.SaveViewConfiguration(vcs);
                    this.DialogResult = DialogResult.OK;
                    this.Close();
                }
                catch (Exception ex)
                {
                    LogWriter.Write(this.GetType().FullName, ex);
                    if (Storage.DebugMode)
                        MessageBox.Show(ex.Message, Resource.UI___Error, MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            });
            // 
            // tcMain 
            // 
            resources.ApplyResources(this.tcMain, "tcMain");
            this.tcMain.Controls.Add(this.tpConfig);
            this.tcMain.Controls.Add(this.tpPreview);
            this.tcMain.Name = "tcMain";
            this.tcMain.SelectedIndex = 0;
            // 
            // tpConfig 
            // 
            resources.ApplyResources(this.tpConfig, "tpConfig");
            this.tpConfig.Controls.Add(this.btnRenameColumn);
            this.tpConfig.Controls.Add(this.lblRenameColumn);
            this.tpConfig.Controls.Add(this.tbRenameColumn);
            this.tpConfig.Controls.Add(this.btnResetConfig);
            this.tpConfig.Controls.Add(this.btnAutoAdjustWidth);
            this.tpConfig.Controls.Add(this.lblAvailableColumns);
            this.tpConfig.Controls.Add(this.btnClose);
            this.tpConfig.Controls.Add(this.lbAvailableColumns);
            this.tpConfig.Controls.Add(this.btnAccept);
            this.tpConfig.Controls.Add(this.lbAssignedColumns);
            this.tpConfig.Controls.Add(this.btnDown);
            this.tpConfig.Controls.Add(this.lblAssignedColumns);
            this.tpConfig.Controls.Add(this.btnUp);
            this.tpConfig.Controls.Add(this.btnAddColumn);
            this.tpConfig.Controls.Add(this.btnRemoveColumn);
            this.tpConfig.Name = "tpConfig";
            this.tpConfig.UseVisualStyleBackColor = true;
            // 
            // btnRenameColumn 
            // 
            resources.ApplyResources(this.btnRenameColumn, "btnRenameColumn");
            this.btnRenameColumn.BackgroundImage = ButtonImages.icon_ok;
            this.btnRenameColumn.Name = "btnRenameColumn";
            this.btnRenameColumn.UseVisualStyleBackColor = true;
            this.btnRenameColumn.Click += new System.EventHandler(delegate(object obj, EventArgs ea)
            {
                try
                {
                    if (tbRenameColumn.Tag == null || string.IsNullOrEmpty(tbRenameColumn.Tag.ToString().Trim()))
                    {
                        return;
                    }
                     foreach(object o in lbAssignedColumns.Items)
                     {
                         try
                         {
                             if (o.GetType() == typeof(ViewConfiguration)
                                 && ((ViewConfiguration)o).ColumnId == tbRenameColumn.Tag.ToString().Trim())
                             {
                                 ((ViewConfiguration)o).ColumnName = tbRenameColumn.Text.Trim();
                                 break;
                             }
                         }
                         catch
                         {
                         }
                     }
                }
                finally
                {
                    tbRenameColumn.Text = string.Empty;
                    tbRenameColumn.Tag = string.Empty;
                }
            });
            // 
            // lblRenameColumn 
            // 
            resources.ApplyResources(this.lblRenameColumn, "lblRenameColumn");
            this.lblRenameColumn.Name = "lblRenameColumn";
            // 
            // tbRenameColumn 
            // 
            resources.ApplyResources(this.tbRenameColumn, "tbRenameColumn");
            this.tbRenameColumn.Name = "tbRenameColumn";
            // 
            // btnResetConfig 
            // 
            resources.ApplyResources(this.btnResetConfig, "btnResetConfig");
            this.btnResetConfig.Name = "btnResetConfig";
            this.btnResetConfig.UseVisualStyleBackColor = true;
            this.btnResetConfig.Click += new System.EventHandler(this.btnResetConfig_Click);
            // 
            // btnAutoAdjustWidth 
            // 
            resources.ApplyResources(this.btnAutoAdjustWidth, "btnAutoAdjustWidth");
            this.btnAutoAdjustWidth.Name = "btnAutoAdjustWidth";
            this.btnAutoAdjustWidth.UseVisualStyleBackColor = true;
            this.btnAutoAdjustWidth.Click += new System.EventHandler(this.btnAutoAdjustWidth_Click);
            // 
            // tpPreview 
            // 
            resources.ApplyResources(this.tpPreview, "tpPreview");
            this.tpPreview.Controls.Add(this.dgvPreview);
            this.tpPreview.Name = "tpPreview";
            this.tpPreview.UseVisualStyleBackColor = true;
            // 
            // dgvPreview 
            // 
            resources.ApplyResources(this.dgvPreview, "dgvPreview");
            this.dgvPreview.AllowUserToAddRows = false;
            this.dgvPreview.AllowUserToDeleteRows = false;
            this.dgvPreview.AllowUserToResizeRows = false;
            this.dgvPreview.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvPreview.Name = "dgvPreview";
            this.dgvPreview.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            // 
            // FrmColumnAssignment 
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.tcMain);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "FrmColumnAssignment";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(delegate(object obj, FormClosedEventArgs ea)
            {
                Storage.TheUserConfiguration.FormPositions.AddLocation(this);
                base.Dispose();
            });
            this.Load += new System.EventHandler(this.UpdateViewConfigForm_Load);
            this.tcMain.ResumeLayout(false);
            this.tpConfig.ResumeLayout(false);
            this.tpConfig.PerformLayout();
            this.tpPreview.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvPreview)).EndInit();
            this.ResumeLayout(false);
        }
		#endregion
    }
}
