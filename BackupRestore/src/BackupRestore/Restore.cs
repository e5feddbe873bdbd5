/*
 * Restores a zip backup behind a small WinForms dialog. The constructor picks the UI language from
 * BBLconfig.ini in the program folder and fills the captions and paths. Start checks the input,
 * asks for confirmation and launches a background thread while a UI timer animates the progress
 * bar. The thread waits until no BBLogger process is running and extracts the chosen entries. It
 * then sets flagChiudi, which later turns the status label green and lets the form close without
 * asking. On closing, the main executable is started again unless the type is "NoStart".
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;
using Ionic.Zip;

namespace BackupRestore
{
    /// <summary>
    /// Puts back what Backup saved in its zip: DB_LOG.MDB into the database folder, the settings
    /// files and the folders into the program folder. Takes the same arguments as Backup.
    /// </summary>
    public class Restore : Form
    {
        /// <summary>
        /// Database folder without a trailing backslash; Start replaces it with the text box value.
        /// </summary>
        private string sPathDB;
        private string sFileBackup;
        /// <summary>
        /// Program folder with its trailing backslash trimmed, so "\\BBLconfig.ini" can be
        /// appended; every non-database entry is extracted here.
        /// </summary>
        private string sPathBB;
        /// <summary>
        /// Executable that Restore_FormClosing starts again if the file exists.
        /// </summary>
        private string sPathEXE;
        private string sTipo;
        /// <summary>
        /// Set by the worker thread only after all extraction succeeds; Visualizza and
        /// Restore_FormClosing both read it.
        /// </summary>
        private bool flagChiudi = false;
        /// <summary>
        /// Static, so the bar's position is shared by every instance and survives between restores;
        /// it cycles from 0 to 100.
        /// </summary>
        private static int pos;
        private System.Resources.ResourceManager MyResource;

        /// <summary>
        /// Returns how many characters were copied into the buffer, or 0 when the key is absent and
        /// the empty default is used.
        /// </summary>
        [DllImport("kernel32.dll", CharSet = CharSet.Unicode)]
        private static extern int GetPrivateProfileString(string lpApplicationName, string lpKeyName, string lpDefault, string lpReturnedString, int nSize, string lpFileName);

        public Restore(string tipo, string pathdb, string filebackup, string pathbb, string pathEXE)
        {
            InitializeComponent();
            sTipo = tipo;
            // pathdb and pathbb must not be null, since TrimEnd is called on them directly.
            sPathDB = pathdb.TrimEnd('\\');
            sFileBackup = filebackup;
            sPathBB = pathbb.TrimEnd('\\');
            sPathEXE = pathEXE;

            // Language numbers as in Backup.Lingua: 0 IT, 1 EN, 2 SP, 3 GE, 4 FR, 5 PL; English by default.
            var lingue = new[] { My.Resources.ResourceIT.ResourceManager, My.Resources.ResourceEN.ResourceManager, My.Resources.ResourceSP.ResourceManager, My.Resources.ResourceGE.ResourceManager, My.Resources.ResourceFR.ResourceManager, My.Resources.ResourcePL.ResourceManager };
            // Buffer of 65535 characters, whose length is passed as nSize.
            var buffer = new string('\0', 0xFFFF);
            int n = GetPrivateProfileString("MainConfiguration", "Language", "", buffer, buffer.Length, sPathBB + "\\BBLconfig.ini");
            int lingua;
            // Language=3 gives index 3 (GE). A missing key (n=0), text such as "abc", or an
            // out-of-range number such as 7 falls back to index 1 (English).
            MyResource = lingue[n > 0 && int.TryParse(buffer.Substring(0, n), out lingua) && lingua >= 0 && lingua < lingue.Length ? lingua : 1];

            labelPath.Text = MyResource.GetString("labelPathDB");
            label2.Text = MyResource.GetString("Backup9");
            optRestoreDB.Text = MyResource.GetString("RestoreDB");
            optRestoreConfig.Text = MyResource.GetString("RestoreConfiguration");
            btnStart.Text = MyResource.GetString("Backup10");
            btnCancel.Text = MyResource.GetString("Backup11");
            // The boxes start with the constructor's paths, but the user can edit them before
            // Start.
            txtPath.Text = sPathDB;
            txtBackupFile.Text = sFileBackup;
        }

        private void btnSelectFolder_Click(object sender, EventArgs e)
        {
            // The folder dialog opens at whatever path is currently typed.
            using (FolderBrowserDialog folderDialog = new FolderBrowserDialog { Description = MyResource.GetString("SelFolderDB"), SelectedPath = txtPath.Text })
            {
                if (folderDialog.ShowDialog() == DialogResult.OK)
                    txtPath.Text = folderDialog.SelectedPath;
            }
        }

        private void btnSelectFile_Click(object sender, EventArgs e)
        {
            // The dialog lists only .zip files and starts with the current file name.
            using (OpenFileDialog fileDialog = new OpenFileDialog { Filter = "Zip (*.zip)|*.zip", FileName = txtBackupFile.Text })
            {
                if (fileDialog.ShowDialog() == DialogResult.OK)
                    txtBackupFile.Text = fileDialog.FileName;
            }
        }

        private void btnStart_Click(object sender, EventArgs e)
        {
            // The text boxes are read again here, so edits made after construction take effect;
            // the trailing backslash is trimmed once more.
            sPathDB = txtPath.Text.TrimEnd('\\');
            sFileBackup = txtBackupFile.Text;
            // At least one of the two parts must be selected, or nothing would be extracted.
            if (!optRestoreDB.Checked && !optRestoreConfig.Checked)
            {
                MessageBox.Show(MyResource.GetString("RestoreNoSel"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return;
            }
            if (!File.Exists(sFileBackup))
            {
                MessageBox.Show(MyResource.GetString("Restore5"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return;
            }
            // Answering No leaves everything unchanged and the buttons enabled.
            if (MessageBox.Show(MyResource.GetString("Restore1"), "BBLogger", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                return;

            // Both buttons stay disabled while the worker runs; only the error path enables them
            // again.
            btnCancel.Enabled = false;
            btnStart.Enabled = false;
            progressBar1.Visible = true;
            // The timer ticks every 100 ms, so one full sweep of 101 positions takes about 10 s.
            timer1.Start();
            // Background thread, so it does not keep the process alive once the form is gone.
            new Thread(thrRestore) { IsBackground = true }.Start();
        }

        /// <summary>
        /// Waits until no BBLogger runs, then extracts the zip: the database entry at its root into
        /// the database folder, every other entry (with its folder) into the program folder.
        /// </summary>
        private void thrRestore()
        {
            try
            {
                // Polls once a second with no time limit for as long as any process named BBLogger
                // exists.
                while (Process.GetProcessesByName("BBLogger").Length > 0)
                {
                    Visualizza(MyResource.GetString("Restore2"));
                    Thread.Sleep(1000);
                }
                Visualizza(MyResource.GetString("Restore3"));
                using (ZipFile zip = ZipFile.Read(sFileBackup))
                {
                    foreach (ZipEntry entry in zip)
                    {
                        // The whole entry name must equal DB_LOG.MDB, ignoring case, so an entry
                        // such as sub/DB_LOG.MDB counts as configuration.
                        bool isDB = entry.FileName.Equals("DB_LOG.MDB", StringComparison.OrdinalIgnoreCase);
                        // The database entry follows the database checkbox; every other entry
                        // follows the configuration checkbox.
                        if (isDB ? optRestoreDB.Checked : optRestoreConfig.Checked)
                            entry.Extract(isDB ? sPathDB : sPathBB, ExtractExistingFileAction.OverwriteSilently);
                    }
                }
                timer1.Stop();
                // Must be set before Visualizza, so the label turns green and the bar hides, and
                // before Close, so no confirmation is asked.
                flagChiudi = true;
                Visualizza(MyResource.GetString("Restore4"));
                // Leaves the success message visible for two seconds before the form closes on the
                // UI thread.
                Thread.Sleep(2000);
                Invoke(new Action(Close));
            }
            catch (Exception ex)
            {
                // flagChiudi stays false, so closing will still ask. Entries already extracted
                // before the error remain overwritten.
                timer1.Stop();
                Visualizza("Error: " + ex.Message);
                // Re-enables the buttons on the UI thread so the user can retry or leave.
                Invoke(new Action(() => { btnCancel.Enabled = true; btnStart.Enabled = true; }));
            }
        }

        /// <summary>
        /// Shows a status message from any thread. Off the UI thread it re-invokes itself
        /// synchronously through Invoke.
        /// </summary>
        private void Visualizza(string msg)
        {
            if (InvokeRequired)
                Invoke(new Action<string>(Visualizza), msg);
            else
            {
                label1.Text = msg;
                if (flagChiudi)
                {
                    label1.BackColor = Color.GreenYellow;
                    progressBar1.Visible = false;
                }
            }
        }

        private void timer1_Tick(object sender, EventArgs e)
        {
            // Wraps from 100 back to 0, for example 99 → 100 → 0 → 1, within the bar's default
            // 0–100 range.
            pos = pos == 100 ? 0 : pos + 1;
            progressBar1.Value = pos;
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            // Goes through Restore_FormClosing, which asks first unless the restore has finished.
            Close();
        }

        /// <summary>
        /// As Backup: asks before closing an unfinished restore, then starts the main program again
        /// unless the type is "NoStart".
        /// </summary>
        private void Restore_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Any close before success, including Cancel before Start, asks first. Answering No
            // keeps the form open.
            if (!flagChiudi && MessageBox.Show(MyResource.GetString("Backup12"), "BBLogger Restore", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
            {
                e.Cancel = true;
                return;
            }
            // Runs after a successful restore and after a confirmed early close alike.
            if (File.Exists(sPathEXE) && sTipo != "NoStart")
                Process.Start(sPathEXE);
        }

        #region Designer
        private System.ComponentModel.IContainer components;
        private Label label1;
        private Label labelPath;
        private TextBox txtPath;
        private Button btnSelectFolder;
        private Label label2;
        private TextBox txtBackupFile;
        private Button btnSelectFile;
        private CheckBox optRestoreDB;
        private CheckBox optRestoreConfig;
        private ProgressBar progressBar1;
        private Button btnStart;
        private Button btnCancel;
        private System.Windows.Forms.Timer timer1;

        /// <summary>
        /// components holds the timer, so disposing it stops and releases timer1.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// Both checkboxes start checked, the bar starts hidden, and the form stays on top. The
        /// constructor then replaces the English captions with localized ones.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Restore));
            this.label1 = new Label { BackColor = Color.Yellow, BorderStyle = BorderStyle.FixedSingle, Font = new Font("Microsoft Sans Serif", 12F, FontStyle.Bold), Location = new Point(12, 9), Size = new Size(581, 125), Text = "Restore", TextAlign = ContentAlignment.MiddleCenter };
            this.labelPath = new Label { AutoSize = true, Location = new Point(14, 151), Text = "Database folder" };
            this.txtPath = new TextBox { Location = new Point(108, 145), Size = new Size(451, 20) };
            this.btnSelectFolder = new Button { Location = new Point(565, 145), Size = new Size(28, 23), Text = "..." };
            this.label2 = new Label { AutoSize = true, Location = new Point(14, 177), Text = "Backup file" };
            this.txtBackupFile = new TextBox { Location = new Point(108, 171), Size = new Size(451, 20) };
            this.btnSelectFile = new Button { Location = new Point(565, 171), Size = new Size(28, 23), Text = "..." };
            this.optRestoreDB = new CheckBox { AutoSize = true, Checked = true, Location = new Point(17, 197), Text = "Restore database" };
            this.optRestoreConfig = new CheckBox { AutoSize = true, Checked = true, Location = new Point(220, 197), Text = "Restore configuration" };
            this.progressBar1 = new ProgressBar { Location = new Point(17, 220), Size = new Size(576, 23), Visible = false };
            this.btnStart = new Button { Location = new Point(155, 249), Size = new Size(75, 23), Text = "Start" };
            this.btnCancel = new Button { Location = new Point(370, 249), Size = new Size(75, 23), Text = "Cancel" };
            this.timer1 = new System.Windows.Forms.Timer(this.components) { Interval = 100 };
            this.btnSelectFolder.Click += new EventHandler(this.btnSelectFolder_Click);
            this.btnSelectFile.Click += new EventHandler(this.btnSelectFile_Click);
            this.btnStart.Click += new EventHandler(this.btnStart_Click);
            this.btnCancel.Click += new EventHandler(this.btnCancel_Click);
            this.timer1.Tick += new EventHandler(this.timer1_Tick);
            this.ClientSize = new Size(605, 277);
            this.Controls.AddRange(new Control[] { label1, labelPath, txtPath, btnSelectFolder, label2, txtBackupFile, btnSelectFile, optRestoreDB, optRestoreConfig, progressBar1, btnStart, btnCancel });
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Restore";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "BBLogger Restore";
            this.TopMost = true;
            this.FormClosing += new FormClosingEventHandler(this.Restore_FormClosing);
        }
        #endregion
    }
}
