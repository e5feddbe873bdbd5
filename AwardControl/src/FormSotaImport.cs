/*
 * Imports a CSV file picked by the user on a background thread, showing progress and listing the
 * text reported for each record. Browse picks the path and enables OK. OK checks the path and
 * starts a BackgroundWorker that runs CsvManagement.ImportSotaLog on it. Its record-count and
 * per-record events are marshalled to the UI thread to size and step the progress bar and fill the
 * list. Completion restores the cursor and Browse and reports any error. Save writes the list to a
 * file, and the form closes on load when Storage.Connected is false.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using LogOM.BE;
using LogOM.BL;
using System.IO;
using LogOM.Common;
using LogOM.Storage;

namespace AwardControl
{
    public class FormSotaImport : Form
    {
        private BackgroundWorker backgroundWorkerImport;

        private IContainer components = null;

        private Label labelFile;

        private TextBox textBox;

        private Button buttonBrowse;

        private ProgressBar progressBar;

        private Button buttonOK;

        private Label labelOutput;

        private ListBox outputListBox;

        private Button buttonSave;

        public FormSotaImport()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Counts non-overlapping matches by restarting each search just past the previous match;
        /// for "aaaa" and "aa" it finds index 0, resumes at 2, finds 2, resumes at 4, finds
        /// nothing, and returns 2.
        /// </summary>
        public static int CountStringOccurrences(string text, string pattern)
        {
            int count = 0;
            int i = 0;

            while ((i = text.IndexOf(pattern, i)) != -1)
            {
                i += pattern.Length;
                count++;
            }

            return count;
        }

        /// <summary>
        /// Resets the progress bar before the dialog opens; cancelling keeps the earlier path and
        /// button state, and any exception is swallowed.
        /// </summary>
        private void buttonBrowse_Click(object sender, EventArgs e)
        {
            try
            {
                OpenFileDialog openFile = new OpenFileDialog();

                try
                {
                    openFile.Filter = "CSV Files|*.csv";
                    progressBar.Value = 0;

                    if (openFile.ShowDialog() != DialogResult.OK)
                    {
                        return;
                    }

                    textBox.Text = openFile.FileName;
                    buttonOK.Enabled = true;
                }
                finally
                {
                    openFile.Dispose();
                }
            }
            catch { }
        }

        /// <summary>
        /// An empty path marks the text box red and moves focus to Browse without importing; a
        /// valid path resets the colour, clearing an earlier red mark.
        /// </summary>
        private void buttonImport_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(textBox.Text))
            {
                textBox.BackColor = System.Drawing.Color.Red;
                buttonBrowse.Focus();
                return;
            }
            else
            {
                textBox.BackColor = SystemColors.Window;
            }

            LogWriter.Write("ExportFile pressed;", LogWriter.Log4OmLogLevel.Debug);
            this.ExportFile();
        }

        private void ExportFile()
        {
            LogWriter.Write("ExportFile called;", LogWriter.Log4OmLogLevel.Debug);
            this.Cursor = Cursors.WaitCursor;
            // Both buttons stay disabled while the worker runs so a second import cannot start;
            // completion re-enables only Browse.
            buttonOK.Enabled = false;
            buttonBrowse.Enabled = false;

            try
            {
                try
                {
                    // Each import gets a new worker, so its handlers are attached to that instance
                    // only.
                    this.backgroundWorkerImport = new BackgroundWorker();

                    this.backgroundWorkerImport.DoWork += new DoWorkEventHandler((object sender, DoWorkEventArgs e) =>
                    {
                        try
                        {
                            CsvManagement csvManagement = new CsvManagement();
                            // WorkedEvent is raised on the worker thread for each processed
                            // record, and UpdateProgress marshals it to the UI.
                            csvManagement.WorkedEvent += new CsvManagement.RecordWorkedHandler(UpdateProgress);
                            csvManagement.RecordCountEvent += new CsvManagement.RecordCountHandler((i) =>
                            {
                                try
                                {
                                    // Invoke is needed because this handler runs on the worker
                                    // thread; it sets the bar's maximum to the reported record
                                    // count and restarts it at zero.
                                    this.Invoke((System.Action)(() =>
                                    {
                                        progressBar.Maximum = i;
                                        progressBar.Value = 0;
                                    }));
                                }
                                catch { }
                            });

                            // The path arrives as the worker argument captured at start, so the
                            // worker never reads the text box itself.
                            csvManagement.ImportSotaLog(e.Argument.ToString());
                            // Delegate equality on target and method lets a newly built delegate
                            // remove the earlier subscription; this step is skipped when the
                            // import throws.
                            csvManagement.WorkedEvent -= new CsvManagement.RecordWorkedHandler(UpdateProgress);
                        }
                        catch (Exception err)
                        {
                            LogWriter.Write(err);
                            // The error is logged and handed to completion, which restores the
                            // controls and tells the user.
                            e.Result = err;
                        }
                    });

                    this.backgroundWorkerImport.RunWorkerCompleted += new RunWorkerCompletedEventHandler(backgroundWorkerImport_RunWorkerCompleted);
                    // The text box value is passed here, on the UI thread, before the worker
                    // begins.
                    this.backgroundWorkerImport.RunWorkerAsync(textBox.Text);
                }
                catch (Exception err)
                {
                    LogWriter.Write(err);
                    // Errors here happen before the worker runs, so completion will not restore
                    // the controls and this block must do it.
                    MessageBox.Show(err.Message, Storage.TheResourceStrings.GetString("errImportingFile"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                    this.Cursor = Cursors.Default;
                    buttonBrowse.Enabled = true;
                }
            }
            catch
            {
                this.Cursor = Cursors.Default;
                buttonBrowse.Enabled = true;
            }
        }

        private void backgroundWorkerImport_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {
                this.Cursor = Cursors.Default;
                buttonBrowse.Enabled = true;

                // e.Error covers exceptions that escape DoWork and e.Result carries one caught
                // inside it, so either kind is shown.
                Exception importError = e.Error ?? e.Result as Exception;

                if (importError != null)
                {
                    MessageBox.Show(importError.Message, Storage.TheResourceStrings.GetString("errImportingFile"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            catch (Exception err)
            {
                LogWriter.Write(err);
            }
        }

        /// <summary>
        /// Each call advances the bar by one, and an empty text only advances the bar. Invoke
        /// blocks the worker until the UI has applied the update, and failures such as a closed
        /// form are swallowed.
        /// </summary>
        private void UpdateProgress(int i, string qso)
        {
            try
            {
                this.Invoke((System.Action)(() =>
                {
                    progressBar.Increment(1);

                    if (qso.Length > 0)
                    {
                        outputListBox.SuspendLayout();
                        outputListBox.Items.Add(qso);
                        outputListBox.ResumeLayout();
                    }
                }));
            }
            catch { }
        }

        /// <summary>
        /// Does nothing when the list is empty; save failures are only logged, with no message to
        /// the user.
        /// </summary>
        private void buttonSave_Click(object sender, EventArgs e)
        {
            if (outputListBox.Items.Count == 0)
            {
                return;
            }

            try
            {
                SaveFileDialog saveFile = new SaveFileDialog();
                saveFile.Filter = StringLookup.cc(-553677026);

                if (saveFile.ShowDialog() == DialogResult.OK && outputListBox != null && outputListBox.Items != null && outputListBox.Items.Count > 0)
                {
                    // File.Create overwrites an existing file, and each list item becomes one line
                    // through ToString.
                    using (StreamWriter writer = new StreamWriter(File.Create(saveFile.FileName)))
                    {
                        foreach (object item in outputListBox.Items)
                        {
                            writer.WriteLine(item.ToString());
                        }

                        writer.Flush();
                    }
                }
            }
            catch (Exception err)
            {
                LogWriter.Write(StringLookup.cc(-553676852), err);
            }
        }

        private void FormSotaImport_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Records the form's position on close; Load restores it through UpdateFormStatus.
            Storage.TheUserConfiguration.FormPositions.AddLocation(this);
        }

        private void FormSotaImport_Load(object sender, EventArgs e)
        {
            Storage.TheUserConfiguration.FormPositions.UpdateFormStatus(this);

            if (!Storage.Connected)
            {
                MessageBox.Show(StringLookup.cc(-553676816), StringLookup.cc(-553676908), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                Close();
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the controls, applies their resource layout and wires the Browse, OK (to
        /// buttonImport_Click), Save, Load and FormClosing handlers; the bar steps by one in
        /// continuous style.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FormSotaImport));
            this.labelFile = new Label();
            this.textBox = new TextBox();
            this.buttonBrowse = new Button();
            this.progressBar = new ProgressBar();
            this.buttonOK = new Button();
            this.labelOutput = new Label();
            this.outputListBox = new ListBox();
            this.buttonSave = new Button();
            this.SuspendLayout();
            // 
            // labelFile
            // 
            resources.ApplyResources(this.labelFile, StringLookup.cc(-553674329));
            this.labelFile.BackColor = System.Drawing.Color.Transparent;
            this.labelFile.ForeColor = System.Drawing.Color.White;
            this.labelFile.Name = StringLookup.cc(-553674329);
            // 
            // textBox
            // 
            resources.ApplyResources(this.textBox, StringLookup.cc(-553676896));
            this.textBox.Name = StringLookup.cc(-553676896);
            // 
            // buttonBrowse
            // 
            resources.ApplyResources(this.buttonBrowse, StringLookup.cc(-553677237));
            this.buttonBrowse.Name = StringLookup.cc(-553677237);
            this.buttonBrowse.UseVisualStyleBackColor = true;
            this.buttonBrowse.Click += new EventHandler(this.buttonBrowse_Click);
            // 
            // progressBar
            // 
            resources.ApplyResources(this.progressBar, StringLookup.cc(-553677242));
            this.progressBar.Name = StringLookup.cc(-553677242);
            this.progressBar.Step = 1;
            this.progressBar.Style = ProgressBarStyle.Continuous;
            // 
            // buttonOK
            // 
            resources.ApplyResources(this.buttonOK, StringLookup.cc(-553677202));
            this.buttonOK.BackColor = System.Drawing.Color.Transparent;
            this.buttonOK.ForeColor = System.Drawing.Color.White;
            this.buttonOK.Name = StringLookup.cc(-553677202);
            this.buttonOK.UseVisualStyleBackColor = false;
            this.buttonOK.Click += new EventHandler(this.buttonImport_Click);
            // 
            // labelOutput
            // 
            resources.ApplyResources(this.labelOutput, StringLookup.cc(-553675833));
            this.labelOutput.BackColor = System.Drawing.Color.Transparent;
            this.labelOutput.ForeColor = System.Drawing.Color.White;
            this.labelOutput.Name = StringLookup.cc(-553675833);
            // 
            // outputListBox
            // 
            resources.ApplyResources(this.outputListBox, StringLookup.cc(-553677185));
            this.outputListBox.FormattingEnabled = true;
            this.outputListBox.Name = StringLookup.cc(-553677185);
            // 
            // buttonSave
            // 
            resources.ApplyResources(this.buttonSave, StringLookup.cc(-553677304));
            this.buttonSave.BackgroundImage = e.at();
            this.buttonSave.Name = StringLookup.cc(-553677304);
            this.buttonSave.UseVisualStyleBackColor = true;
            this.buttonSave.Click += new EventHandler(this.buttonSave_Click);
            // 
            // FormSotaImport
            // 
            resources.ApplyResources(this, StringLookup.cc(-553674685));
            this.AutoScaleMode = AutoScaleMode.Inherit;
            this.BackColor = System.Drawing.Color.LightSteelBlue;
            this.BackgroundImage = e.av();
            this.Controls.Add(this.buttonSave);
            this.Controls.Add(this.outputListBox);
            this.Controls.Add(this.labelOutput);
            this.Controls.Add(this.buttonOK);
            this.Controls.Add(this.progressBar);
            this.Controls.Add(this.buttonBrowse);
            this.Controls.Add(this.textBox);
            this.Controls.Add(this.labelFile);
            this.DoubleBuffered = true;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = StringLookup.cc(-553677282);
            this.FormClosing += new FormClosingEventHandler(this.FormSotaImport_FormClosing);
            this.Load += new EventHandler(this.FormSotaImport_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
