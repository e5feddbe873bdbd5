/*
 * Maintenance window for BBLogger that reads and writes BBLconfig.ini through the Win32
 * private-profile calls. The constructor picks the display language from the ini's Language key,
 * fills every caption from that language's resources and then shows the database path. Each button
 * that changes the data or the ini first checks that no BBLogger process is running. Optimize and
 * Move hand the paths to the Elabora dialog, and the database path is then read again from the
 * ini.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace BackupRestore
{
    /// <summary>
    /// Maintenance window, opened when the program starts without "Backup", "Restore" or
    /// "Riavvia": picks the database, opens Elabora to optimize it or to move the data folder,
    /// resets the saved window positions and starts BBLogger again. The program folder is the
    /// parent of BBTools.
    /// </summary>
    public class Form1 : Form
    {
        /// <summary>
        /// Set once in the constructor; every ini read and write and the default database path are
        /// built from it.
        /// </summary>
        private string sPathBB;
        /// <summary>
        /// Full path of the .mdb in use, refreshed from the ini by LeggiPathDB after each step that
        /// can change it.
        /// </summary>
        private string sPathDB;
        /// <summary>
        /// Resources of the chosen language; every caption and message text comes from it.
        /// </summary>
        private System.Resources.ResourceManager MyResource;

        /// <summary>
        /// Unicode, so the value and the path may hold any characters; the return value is the
        /// number of characters copied, without the terminating null.
        /// </summary>
        [DllImport("kernel32.dll", CharSet = CharSet.Unicode)]
        private static extern int GetPrivateProfileString(string lpApplicationName, string lpKeyName, string lpDefault, string lpReturnedString, int nSize, string lpFileName);

        /// <summary>
        /// An empty lpString writes the key with an empty value, which is how the reset below
        /// clears its entries.
        /// </summary>
        [DllImport("kernel32.dll", CharSet = CharSet.Auto)]
        private static extern int WritePrivateProfileString(string lpApplicationName, string lpKeyName, string lpString, string lpFileName);

        public Form1()
        {
            InitializeComponent();
            // StartupPath is this tool's own folder; for C:\BBLogger\BBTools the parent gives
            // C:\BBLogger.
            sPathBB = Directory.GetParent(Application.StartupPath).FullName;

            // Language numbers as in Elabora.Lingua: 0 IT, 1 EN, 2 SP, 3 GE, 4 FR, 5 PL; English by default.
            var lingue = new[] { My.Resources.ResourceIT.ResourceManager, My.Resources.ResourceEN.ResourceManager, My.Resources.ResourceSP.ResourceManager, My.Resources.ResourceGE.ResourceManager, My.Resources.ResourceFR.ResourceManager, My.Resources.ResourcePL.ResourceManager };
            int lingua;
            // The language is settled before any caption is set: a missing, non-numeric or
            // out-of-range value (such as 7 or -1) falls back to index 1, English; lingue has 6
            // entries, so 0 to 5 are accepted.
            MyResource = lingue[int.TryParse(LeggeFileIniBBLogger("Language"), out lingua) && lingua >= 0 && lingua < lingue.Length ? lingua : 1];

            Text = MyResource.GetString("Programma");
            labelPathDB.Text = MyResource.GetString("labelPathDB");
            btnSelezionaDati.Text = MyResource.GetString("ElaborabtnSelezionaDati");
            btnRecovery.Text = MyResource.GetString("ElaborabtnRecovery");
            btnMove.Text = MyResource.GetString("ElaborabtnMove");
            btnResetWinPos.Text = MyResource.GetString("ElaboraResetWinPos");
            btnStartBBLogger.Text = MyResource.GetString("ElaboraStartBBLogger");
            // Runs last because the default path is built from sPathBB.
            LeggiPathDB();
        }

        /// <summary>
        /// MainDBPath of BBLconfig.ini, or FilesDataBase\DB_LOG.mdb in the program folder when empty,
        /// as BBLogger itself does.
        /// </summary>
        private void LeggiPathDB()
        {
            // A missing key returns the empty default, so an unset ini falls through to the
            // built-in path.
            sPathDB = LeggeFileIniBBLogger("MainDBPath");
            if (string.IsNullOrWhiteSpace(sPathDB))
                sPathDB = sPathBB + "\\FilesDataBase\\DB_LOG.mdb";
            txtPathDB.Text = sPathDB;
        }

        private string LeggeFileIniBBLogger(string LpKeyName)
        {
            var buffer = new string('\0', 0xFFFF);
            int n = GetPrivateProfileString("MainConfiguration", LpKeyName, "", buffer, buffer.Length, sPathBB + "\\BBLconfig.ini");
            // n is the count of characters copied, so Substring(0, n) keeps just the value and
            // drops the rest of the null-filled buffer; zero yields an empty string.
            return n > 0 ? buffer.Substring(0, n) : string.Empty;
        }

        private bool BBLoggerAperto()
        {
            // Matches by process name without extension, so any running instance blocks the
            // operation; the warning is shown here so that callers only return.
            if (Process.GetProcessesByName("BBLogger").Length == 0)
                return false;
            MessageBox.Show(MyResource.GetString("ElaboraChiudiBBLogger"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            return true;
        }

        private void btnSelezionaDati_Click(object sender, EventArgs e)
        {
            using (OpenFileDialog fileDialog = new OpenFileDialog { Title = MyResource.GetString("ElaboraSelezionaDB"), Filter = "DB_LOG.MDB|*.mdb", FileName = sPathDB })
            {
                // The running check comes after the file choice, so the warning appears only when
                // something is about to change; Cancel leaves the ini untouched.
                if (fileDialog.ShowDialog() != DialogResult.OK || BBLoggerAperto())
                    return;
                if (MessageBox.Show(MyResource.GetString("ElaboraConfermaPercorsoDati"), "BBLogger", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    // Only the ini is written; LeggiPathDB reloads it so the textbox shows what
                    // the ini now holds.
                    WritePrivateProfileString("MainConfiguration", "MainDBPath", fileDialog.FileName, sPathBB + "\\BBLconfig.ini");
                    LeggiPathDB();
                }
            }
        }

        /// <summary>
        /// Opens Elabora ("Ottimizza" or "Sposta") on the current database; the data folder is the
        /// parent of the database folder.
        /// </summary>
        private void ApriElabora(string tipo)
        {
            if (BBLoggerAperto())
                return;
            if (!File.Exists(sPathDB))
            {
                MessageBox.Show(MyResource.GetString("ElaboraNoDatabase"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
            // The fourth argument is two levels above the file: for D:\Data\DB\DB_LOG.mdb it is
            // D:\Data.
            using (Elabora frm = new Elabora(tipo, sPathBB, sPathDB, Directory.GetParent(Path.GetDirectoryName(sPathDB)).FullName))
                frm.ShowDialog(this);
            // Reread after the dialog closes, so the shown path follows the ini.
            LeggiPathDB();
        }

        private void btnRecovery_Click(object sender, EventArgs e)
        {
            ApriElabora("Ottimizza");
        }

        private void btnMove_Click(object sender, EventArgs e)
        {
            ApriElabora("Sposta");
        }

        /// <summary>
        /// Empties the saved positions and sizes, so BBLogger opens its windows at their defaults.
        /// </summary>
        private void btnResetWinPos_Click(object sender, EventArgs e)
        {
            if (BBLoggerAperto() || MessageBox.Show(MyResource.GetString("ElaboraConfermaResetWinPos"), "BBLogger", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                return;
            foreach (string key in new[] { "MainFormLoc", "MainFormSize", "MainSplitterDistance", "QSOFormLoc", "QSOFormSize", "SWLFormLoc", "SWLFormSize", "SearchFormLoc", "SearchFormSize", "SearchRefFormLoc", "SearchRefFormSize", "StatusCallLoc", "StatusCallSize", "StatusDxccLoc", "StatusDxccSize" })
                WritePrivateProfileString("MainConfiguration", key, "", sPathBB + "\\BBLconfig.ini");
            // The fast QSO window keeps its location in its own section, so it is cleared on its
            // own.
            WritePrivateProfileString("QSOFormFast", "Loc", "", sPathBB + "\\BBLconfig.ini");
            MessageBox.Show(MyResource.GetString("ElaboraResetWinPosOk"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        private void btnStartBBLogger_Click(object sender, EventArgs e)
        {
            // BBLogger is started only when its exe is present; the window closes in either case.
            if (File.Exists(Path.Combine(sPathBB, "BBlogger.exe")))
                Process.Start(Path.Combine(sPathBB, "BBlogger.exe"));
            Close();
        }

        #region Designer
        private Label labelPathDB;
        private TextBox txtPathDB;
        private Button btnSelezionaDati;
        private Button btnRecovery;
        private Button btnMove;
        private Button btnResetWinPos;
        private Button btnStartBBLogger;

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form1));
            this.labelPathDB = new Label { AutoSize = true, Location = new Point(13, 19), Text = "Database" };
            this.txtPathDB = new TextBox { Location = new Point(117, 12), ReadOnly = true, Size = new Size(430, 20) };
            this.btnSelezionaDati = new Button { Location = new Point(553, 10), Size = new Size(116, 23), Text = "Select database" };
            this.btnRecovery = new Button { Location = new Point(16, 48), Size = new Size(320, 30), Text = "Optimize and check database" };
            this.btnMove = new Button { Location = new Point(349, 48), Size = new Size(320, 30), Text = "Move data folder" };
            this.btnResetWinPos = new Button { Location = new Point(16, 88), Size = new Size(320, 30), Text = "Reset window positions" };
            this.btnStartBBLogger = new Button { Location = new Point(349, 88), Size = new Size(320, 30), Text = "Start BBLogger" };
            this.btnSelezionaDati.Click += new EventHandler(this.btnSelezionaDati_Click);
            this.btnRecovery.Click += new EventHandler(this.btnRecovery_Click);
            this.btnMove.Click += new EventHandler(this.btnMove_Click);
            this.btnResetWinPos.Click += new EventHandler(this.btnResetWinPos_Click);
            this.btnStartBBLogger.Click += new EventHandler(this.btnStartBBLogger_Click);
            this.ClientSize = new Size(681, 130);
            this.Controls.AddRange(new Control[] { labelPathDB, txtPathDB, btnSelezionaDati, btnRecovery, btnMove, btnResetWinPos, btnStartBBLogger });
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.MaximizeBox = false;
            this.Name = "Form1";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "BBLogger";
        }
        #endregion
    }
}
