/*
 * Backs up the logger's Access database, its settings files and some data folders into a zip file
 * in a folder the user chooses, and can also compact the database and delete older backups. The
 * constructor reads earlier choices from BBLconfig.ini in the program folder through the kernel32
 * profile functions, translates the labels and fills in the fields. btnStart_Click checks the
 * input, writes the choices back to the ini, starts the timer that animates the progress bar and
 * then runs thrBackup on a background thread. thrBackup waits until no BBLogger process is
 * running, copies and zips the files, then exits the application or closes the form. Its status
 * text reaches the UI through Invoke, and it sets flagFine and flagChiudi, which Visualizza and
 * Backup_FormClosing read.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Ionic.Zip;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Reflection;

namespace BackupRestore
{
    public partial class Backup : Form
    {
        /// <summary>
        /// Database folder with no trailing backslash, so joining it with "\\" gives a single
        /// separator.
        /// </summary>
        private string sPathDB;
        /// <summary>
        /// Backup folder. The constructor takes it from the path passed in, and Start replaces it
        /// with txtPath.
        /// </summary>
        private string sDestinazione;
        /// <summary>
        /// Program folder with no trailing backslash. BBLconfig.ini and the folders that get zipped
        /// are found under it.
        /// </summary>
        private string sPathBB;
        /// <summary>
        /// Executable started again when the form closes, unless sTipo is "NoStart".
        /// </summary>
        private string sPathEXE;
        /// <summary>
        /// Holds the full backup path in the constructor, but only the file name after Start, which
        /// thrBackup then joins to sDestinazione.
        /// </summary>
        private string sFileBackup;
        /// <summary>
        /// Taken from QslImagePath in the ini, or sPathBB\QslImage when that key is empty.
        /// </summary>
        private string sPathQSLImage;
        /// <summary>
        /// The value "NoStart" stops the executable from being relaunched and makes a finished
        /// backup close only this form.
        /// </summary>
        private string sTipo;
        /// <summary>
        /// Set by the worker after a successful backup so that the closing handler skips its
        /// confirmation question.
        /// </summary>
        private bool flagChiudi = false;
        /// <summary>
        /// Set just before the final message so that Visualizza turns the label green and hides the
        /// progress bar.
        /// </summary>
        private bool flagFine;
        /// <summary>
        /// Static tick counter, shared by every instance, that runs from 1 to 100 and then wraps.
        /// </summary>
        private static int pos;
        /// <summary>
        /// The numbers match the integer stored under the Language key, which the constructor casts
        /// straight to this enum.
        /// </summary>
        internal enum Lingua
        {
            ITALIANO = 0, ENGLISH = 1, ESPAÑOL = 2, DEUTSCH = 3, FRANÇAIS = 4, POLSKI = 5
        }
        Lingua MyLanguage;

        /// <summary>
        /// Copies the value into the buffer the caller supplies and returns the number of
        /// characters copied.
        /// </summary>
        [DllImport("kernel32.dll", CharSet = CharSet.Unicode)]
        private static extern int GetPrivateProfileString(string lpApplicationName, string lpKeyName, string lpDefault, string lpReturnedString, int nSize, string lpFileName);

        /// <summary>
        /// Creates the section or key if it is missing, otherwise replaces its value.
        /// </summary>
        [DllImport("kernel32.dll", CharSet = CharSet.Auto)]
        static extern int WritePrivateProfileString(string lpApplicationName, string lpKeyName, string lpString, string lpFileName);

        /// <summary>
        /// Each failed check shows a localized message, moves focus where that makes sense and
        /// returns before any state changes. Any exception, for example from creating the folder,
        /// is shown by the catch.
        /// </summary>
        private void btnStart_Click(object sender, EventArgs e)
        {
            try
            {
                // A missing non-blank folder is created before the checks, so the existence check
                // below fails only if creation did not produce it.
                if (!string.IsNullOrWhiteSpace(txtPath.Text) && !Directory.Exists(txtPath.Text))
                {
                    Directory.CreateDirectory(txtPath.Text);
                }

                sDestinazione = txtPath.Text;
                sFileBackup = txtBackupFile.Text;

                if (string.IsNullOrWhiteSpace(sDestinazione))
                {
                    MessageBox.Show(Localizza("Backup2"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    txtPath.Focus();
                    return;
                }

                if (!Directory.Exists(sDestinazione))
                {
                    MessageBox.Show(Localizza("Backup3"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    txtPath.Focus();
                    return;
                }

                if (string.IsNullOrWhiteSpace(sFileBackup))
                {
                    MessageBox.Show(Localizza("Backup4"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    txtBackupFile.Focus();
                    return;
                }

                if (!IsValidFileName(sFileBackup))
                {
                    MessageBox.Show(Localizza("Backup5"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    txtBackupFile.Focus();
                    return;
                }

                // Backup6 refuses four destinations: the program folder, the database folder, the
                // parent of the database folder, and any folder that already holds a FilesDatabase
                // subfolder. All comparisons ignore case.
                if (sPathBB.Equals(sDestinazione, StringComparison.CurrentCultureIgnoreCase))
                {
                    MessageBox.Show(Localizza("Backup6"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return;
                }

                // For example, sPathDB "C:\A\Data" gives the parent "C:\A", and that is refused
                // too.
                if (sPathDB.Equals(sDestinazione, StringComparison.CurrentCultureIgnoreCase) || Directory.GetParent(sPathDB).ToString().Equals(sDestinazione, StringComparison.CurrentCultureIgnoreCase))
                {
                    MessageBox.Show(Localizza("Backup6"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return;
                }

                if(Directory.Exists(Path.Combine(sDestinazione, "FilesDatabase")))
                {
                    MessageBox.Show(Localizza("Backup6"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return;
                }

                // An existing backup file is overwritten only if the user answers Yes.
                if (File.Exists(txtPath.Text + "\\" + txtBackupFile.Text) && MessageBox.Show(Localizza("Backup1"), "BBLogger", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                    return;

                // Both buttons stay disabled while the backup runs. Only the worker's error path
                // enables them again.
                btnCancel.Enabled = false;
                btnStart.Enabled = false;
                label1.Visible = true;
                progressBar1.Visible = true;

                progressBar1.Minimum = 0;
                progressBar1.Maximum = 100;

                // The bar moves one step every 100 ms, so it fills in about ten seconds and starts
                // over. It shows that work is going on, not how much is done.
                timer1.Interval = 100;
                timer1.Start();

                // The choices are saved before the thread starts, so they are kept even if the
                // backup fails.
                ScriviFileIniBBlogger("MainConfiguration", "BackUppath", sDestinazione);
                string p;
                p = "0";
                if (optQslImage.Checked)
                    p = "1";
                ScriviFileIniBBlogger("MainConfiguration", "BackUpQSLImage", p);

                p = "0";
                if (optOttimizzaDB.Checked)
                    p = "1";
                ScriviFileIniBBlogger("MainConfiguration", "BackUpOptimize", p);
                ScriviFileIniBBlogger("MainConfiguration", "BackUpLast", sFileBackup);

                // A blank count is saved as "0", which means keep every backup.
                p = "0";
                if (!string.IsNullOrWhiteSpace(txtTieniBackup.Text))
                    p = txtTieniBackup.Text;
                ScriviFileIniBBlogger("MainConfiguration", "BackupTieniUltimi", p);

                // A background thread does not keep the process alive once the UI is gone.
                Thread backupThread = new Thread(thrBackup);
                backupThread.IsBackground = true;
                backupThread.Start();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
        }
        /// <summary>
        /// Returns the string for the key from the resource set for MyLanguage.
        /// ResourceManager.GetString gives null for an unknown key. An exception, or a language
        /// value with no case, leaves the empty string.
        /// </summary>
        public string Localizza(string parResourceCode)
        {
            string sTmp = string.Empty;
            try
            {
                switch (MyLanguage)
                {
                    case Lingua.ITALIANO:
                        sTmp = My.Resources.ResourceIT.ResourceManager.GetString(parResourceCode);
                        break;
                    case Lingua.ENGLISH:
                        sTmp = My.Resources.ResourceEN.ResourceManager.GetString(parResourceCode);
                        break;
                    case Lingua.FRANÇAIS:
                        sTmp = My.Resources.ResourceFR.ResourceManager.GetString(parResourceCode);
                        break;
                    case Lingua.DEUTSCH:
                        sTmp = My.Resources.ResourceGE.ResourceManager.GetString(parResourceCode);
                        break;
                    case Lingua.ESPAÑOL:
                        sTmp = My.Resources.ResourceSP.ResourceManager.GetString(parResourceCode);
                        break;
                    case Lingua.POLSKI:
                        sTmp = My.Resources.ResourcePL.ResourceManager.GetString(parResourceCode);
                        break;
                }
            }
            catch
            {
            }
            return sTmp;
        }

        /// <summary>
        /// destinazione is a full backup file path, which is split below into the folder and file
        /// name fields.
        /// </summary>
        public Backup(string tipo, string pathdb, string destinazione, string pathbb, string pathEXE)
        {
            InitializeComponent();

            sTipo = tipo;
            if (pathbb.EndsWith("\\"))
                sPathBB = pathbb.Substring(0, (pathbb.Length - 1));
            else
                sPathBB = pathbb;

            sPathQSLImage = LeggeFileIniBBLogger("MainConfiguration", "QslImagePath");
            if (string.IsNullOrWhiteSpace(sPathQSLImage))
                sPathQSLImage = sPathBB + "\\QslImage";

            // A blank Language value falls back to English. A non-numeric value makes int.Parse
            // throw out of the constructor.
            string iniValue = LeggeFileIniBBLogger("MainConfiguration", "Language");
            if (string.IsNullOrWhiteSpace(iniValue))
                MyLanguage = Lingua.ENGLISH;
            else
                MyLanguage = (Lingua)int.Parse(iniValue);

            optOttimizzaDB.Text = Localizza("Backup7");
            labelPath.Text = Localizza("Backup8");
            label2.Text = Localizza("Backup9");
            btnStart.Text = Localizza("Backup10");
            btnCancel.Text = Localizza("Backup11");
            lblTieniBackup.Text = Localizza("lblTieniBackup");
            lblTieniBackup2.Text = Localizza("lblTieniBackup2");

            // For example, "C:\Bk\log_1.zip" gives the folder "C:\Bk" and the file name
            // "log_1.zip". For a file at a drive root, GetDirectoryName returns "C:\", which the
            // trim turns into "C:".
            sFileBackup = destinazione;
            sDestinazione = Path.GetDirectoryName(sFileBackup);
            if (sDestinazione.EndsWith("\\"))
                sDestinazione = sDestinazione.Substring(0, (sDestinazione.Length - 1));

            txtPath.Text = sDestinazione;
            txtBackupFile.Text = Path.GetFileName(sFileBackup);

            if (pathdb.EndsWith("\\"))
                sPathDB = pathdb.Substring(0, (pathdb.Length - 1));
            else
                sPathDB = pathdb;

            sPathEXE = pathEXE;

            // Off by default. Any value other than "0" turns it on.
            optQslImage.Checked = false;
            iniValue = LeggeFileIniBBLogger("MainConfiguration", "BackUpQSLImage");
            if (string.IsNullOrWhiteSpace(iniValue))
                iniValue = "0";
            if (iniValue != "0")
                optQslImage.Checked = true;

            // On by default. Only "0" turns it off.
            optOttimizzaDB.Checked = true;
            iniValue = LeggeFileIniBBLogger("MainConfiguration", "BackUpOptimize");
            if (string.IsNullOrWhiteSpace(iniValue))
                iniValue = "1";
            if (iniValue == "0")
                optOttimizzaDB.Checked = false;

            iniValue = LeggeFileIniBBLogger("MainConfiguration", "BackupTieniUltimi");
            if(string.IsNullOrWhiteSpace(iniValue))
                iniValue = "0";

            txtTieniBackup.Text = iniValue;
        }

        /// <summary>
        /// Requires at least one character and allows none of \ / : * ? " &lt; &gt; | CR or LF.
        /// "log_1.zip" passes, while "a/b.zip" and "" fail. A null name makes Regex.IsMatch throw,
        /// and the catch returns false.
        /// </summary>
        public bool IsValidFileName(string fileName)
        {
            string regex = "^[^\\\\/:*?\"<>|\\r\\n]+$";
            try
            {
                return Regex.IsMatch(fileName, regex);
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Reads a key from sPathBB\BBLconfig.ini into a buffer of 65535 characters and keeps only
        /// the resQ characters that were written. It returns the empty string when the key is
        /// missing, because the default is "", and also on any exception.
        /// </summary>
        public string LeggeFileIniBBLogger(string LpAppName, string LpKeyName)
        {
            string sVal = string.Empty;

            try
            {
                const int BUFFER_SIZE = 0xFFFF;
                var lpDefault = "";
                var lpReturnedString = new string('\0', BUFFER_SIZE);
                const string file = @"BBLconfig.ini";

                var fullpath = sPathBB + "\\" + file;

                int resQ = GetPrivateProfileString(lpApplicationName: LpAppName, lpKeyName: LpKeyName, lpDefault: lpDefault, lpReturnedString: lpReturnedString, nSize: lpReturnedString.Length, lpFileName: fullpath);

                if (resQ > 0)
                    sVal = lpReturnedString.Substring(0, resQ);
            }
            catch 
            {
            }

            return sVal;
        }

        /// <summary>
        /// Exceptions are swallowed, and the result of WritePrivateProfileString is not checked.
        /// </summary>
        public void ScriviFileIniBBlogger(string LpAppName, string LpKeyName, string Value)
        {
            try
            {
                const string file = @"BBLconfig.ini";
                string fullpath = sPathBB + "\\" + file;
                WritePrivateProfileString(LpAppName, LpKeyName, Value, fullpath);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Close raises Backup_FormClosing, which asks for confirmation unless flagChiudi is set.
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Used with labelPath.Invoke so that Visualizza runs on the UI thread while thrBackup
        /// calls it.
        /// </summary>
        private delegate void DisplayMessageDelegate(string msg);
        /// <summary>
        /// label1 serves as the status display. Once flagFine is true it turns green and the
        /// progress bar is hidden.
        /// </summary>
        private void Visualizza(string msg)
        {
            label1.Visible = true;
            if(flagFine)
            {
                label1.BackColor = Color.GreenYellow;
                progressBar1.Visible = false;
            }
            label1.Text = msg;
        }

        /// <summary>
        /// The dialog opens at the folder currently typed in txtPath.
        /// </summary>
        private void btnSelectFolder_Click(object sender, EventArgs e)
        {
            using (FolderBrowserDialog folderDialog = new FolderBrowserDialog())
            {
                folderDialog.Description = Localizza("Backup2");
                folderDialog.ShowNewFolderButton = true;
                folderDialog.SelectedPath = txtPath.Text;

                if (folderDialog.ShowDialog() == DialogResult.OK)
                    txtPath.Text = folderDialog.SelectedPath;
            }
        }

        /// <summary>
        /// Accepts digits and control characters such as Backspace, and drops every other key.
        /// </summary>
        private void txtTieniBackup_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar))
                e.Handled = true;
        }

        /// <summary>
        /// Unless the worker finished successfully, the user must confirm closing, and answering No
        /// keeps the form open. After that the executable is started again if it exists and sTipo
        /// is not "NoStart", with a wait cursor for two seconds.
        /// </summary>
        private void Backup_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (!flagChiudi && MessageBox.Show(Localizza("Backup12"), "BBLogger Backup", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
            {
                e.Cancel = true;
                return;
            }

            if (File.Exists(sPathEXE) && sTipo != "NoStart")
            {
                Cursor.Current = Cursors.WaitCursor;
                Process.Start(sPathEXE);
                Thread.Sleep(2000);
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Runs on the UI thread every 100 ms. pos goes 1, 2 … 100, then becomes 0 so the next tick
        /// shows 1.
        /// </summary>
        private void timer1_Tick_1(object sender, EventArgs e)
        {
            pos = pos + 1;
            progressBar1.Value = pos;

            if (pos == 100)
                pos = 0;
        }

        /// <summary>
        /// Order of work: wait for the logger process to end, copy loose files, build the zip, copy
        /// QSL images if chosen, compact if chosen, delete older backups, then finish. An exception
        /// at any step skips the rest and goes to the catch.
        /// </summary>
        private void thrBackup()
        {
            try
            {
                Thread.Sleep(1000);

                while (true)
                {
                    // Checked again on every pass. On a match the worker shows Backup6, relaunches
                    // the executable and returns.
                    if (sPathBB.Equals(sDestinazione, StringComparison.CurrentCultureIgnoreCase))
                    {
                        timer1.Stop();
                        labelPath.Invoke(new DisplayMessageDelegate(Visualizza), Localizza("Backup6"));
                        if (File.Exists(sPathEXE))
                            Process.Start(sPathEXE);
                        return;
                    }

                    // Polls once a second until no process named BBLogger is left, so that the
                    // database and ini files are no longer in use.
                    Process[] processlist = Process.GetProcessesByName("BBLogger");

                    if (processlist.Length == 0)
                    {
                        break;
                    }

                    labelPath.Invoke(new DisplayMessageDelegate(Visualizza), Localizza("Backup13"));
                    Thread.Sleep(1000);
                }

                Thread.Sleep(1000);
                labelPath.Invoke(new DisplayMessageDelegate(Visualizza), Localizza("Backup14"));
                Thread.Sleep(500);
                // These loose copies use File.Copy, which throws when a source file is missing, so
                // optional settings files are copied only when they exist, as in the zip below.
                string sNameFile = sDestinazione + "\\DB_LOG.MDB";
                // DB_LOG.mdb and BBLconfig.ini are copied without a check, so if either is missing
                // File.Copy throws and the catch reports it.
                string sPathFile = sPathDB + "\\DB_LOG.mdb";
                if (File.Exists(sNameFile))
                    File.Delete(sNameFile);
                File.Copy(sPathFile, sNameFile, true);

                sPathFile = sPathBB + "\\BBLconfig.ini";
                sNameFile = sDestinazione + "\\BBLconfig.ini";
                if (File.Exists(sNameFile))
                    File.Delete(sNameFile);
                File.Copy(sPathFile, sNameFile, true);

                sPathFile = sPathBB + "\\BBTermconfig.ini";
                sNameFile = sDestinazione + "\\BBTermconfig.ini";
                if (File.Exists(sNameFile))
                    File.Delete(sNameFile);
                if (File.Exists(sPathFile))
                    File.Copy(sPathFile, sNameFile, true);

                sPathFile = sPathBB + "\\QARTestInterface.ini";
                sNameFile = sDestinazione + "\\QARTestInterface.ini";
                if (File.Exists(sNameFile))
                    File.Delete(sNameFile);
                if (File.Exists(sPathFile))
                    File.Copy(sPathFile, sNameFile, true);

                sPathFile = sPathBB + "\\satlist.txt";
                sNameFile = sDestinazione + "\\satlist.txt";
                if (File.Exists(sNameFile))
                    File.Delete(sNameFile);
                if (File.Exists(sPathFile))
                    File.Copy(sPathFile, sNameFile, true);

                // Single files go into the zip root (an empty directory path). Folders go under
                // subfolders named after them. FilesAward leaves out .mdb files, and QslEmail
                // leaves out five fixed file names, compared in lower case.
                sPathFile = sPathDB + "\\DB_LOG.mdb";
                sNameFile = sDestinazione + "\\" + sFileBackup;
                using (ZipFile zip = new ZipFile())
                {
                    zip.AddFile(sPathFile, "");

                    sPathFile = sPathBB + "\\BBLconfig.ini";
                    if (File.Exists(sPathFile))
                        zip.AddFile(sPathFile, "");

                    sPathFile = sPathBB + "\\BBTermconfig.ini";
                    if (File.Exists(sPathFile))
                        zip.AddFile(sPathFile, "");

                    sPathFile = sPathBB + "\\QARTestInterface.ini";
                    if (File.Exists(sPathFile))
                        zip.AddFile(sPathFile, "");

                    sPathFile = sPathBB + "\\Satlist.txt";
                    if (File.Exists(sPathFile))
                        zip.AddFile(sPathFile, "");

                    // AddDirectory stores the whole folder tree under \QslTemplate in the archive.
                    sPathFile = sPathBB + "\\QslTemplate\\";
                    if (Directory.Exists(sPathFile))
                        zip.AddDirectory(sPathFile, "\\QslTemplate");

                    sPathFile = sPathBB + "\\MyAward";
                    if (Directory.Exists(sPathFile))
                        zip.AddDirectory(sPathFile, "\\MyAward");

                    sPathFile = sPathBB + "\\FilesAward";
                    if (Directory.Exists(sPathFile))
                    {
                        foreach (string sFName1 in Directory.GetFiles(sPathFile).Where(file => !file.EndsWith(".mdb", StringComparison.OrdinalIgnoreCase)).ToArray())
                        {
                            zip.AddFile(sFName1, "\\FilesAward");
                        }
                    }

                    sPathFile = sPathBB + "\\QslEmail\\";
                    if (Directory.Exists(sPathFile))
                    {
                        foreach (string sFName2 in Directory.GetFiles(sPathFile).ToArray())
                        {
                            string sF = Path.GetFileName(sFName2);
                            if(!string.IsNullOrWhiteSpace(sF))
                            {
                                sF = sF.ToLower();
                                if ((sF != "cover.jpg") && (sF != "datiqsl.png") && (sF != "qslbody.html") && (sF != "datiqslswl.png") && (sF != "qslbodyswl.html"))
                                    zip.AddFile(sFName2, "\\QslEmail");
                            }
                        }
                    }

                    // The archive is written only here, after every entry has been added.
                    zip.Save(sNameFile);
                }
                // QSL images are copied as loose files into sDestinazione\QslImage, not into the
                // zip, and only new or changed files are copied.
                if (optQslImage.Checked)
                {
                    if(Directory.Exists(sPathQSLImage))
                    {
                        labelPath.Invoke(new DisplayMessageDelegate(Visualizza), Localizza("Backup17"));
                        sPathFile = sPathQSLImage;
                        sNameFile = sDestinazione + "\\QslImage";
                        CopyFilesRecursively(sPathFile, sNameFile);
                    }
                }

                // The compacted copy is written to DB_LOG2.MDB, which is deleted first because the
                // compaction needs a target file that does not exist yet.
                if (optOttimizzaDB.Checked)
                {
                    labelPath.Invoke(new DisplayMessageDelegate(Visualizza), Localizza("Backup15"));
                    Thread.Sleep(500);
                    sNameFile = sPathDB + "\\DB_LOG2.MDB";
                    if (File.Exists(sNameFile))
                        File.Delete(sNameFile);
                    sPathFile = sPathDB + "\\DB_LOG.mdb";
                    // JRO.JetEngine is the stand-in in stubs/OleDb (Mono has no COM to create it
                    // from its ProgID). The compact reads DB_LOG.MDB and writes a new compacted file at
                    // DB_LOG2.MDB. Both connection strings must carry the same engine type and
                    // password.
                    var jro = new JRO.JetEngine();
                    object[] compactArgs = new object[] { "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + sPathFile + ";Jet OLEDB:Engine Type=5;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;", "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + sNameFile + ";Jet OLEDB:Engine Type=5;Jet OLEDB:Database Password=YOUR_DB_PASSWORD" };
                    // A late-bound call, with the source connection string first and the target
                    // second.
                    jro.GetType().InvokeMember("CompactDatabase", BindingFlags.InvokeMethod, null, jro, compactArgs);

                    Thread.Sleep(1000);
                    // The original is deleted only if the compacted file exists. If it does not,
                    // File.Copy throws and the untouched original stays in place.
                    if (File.Exists(sNameFile))
                        File.Delete(sPathFile);
                    
                    File.Copy(sNameFile, sPathFile, true);
                    // The temporary copy is removed only after the copy back has put DB_LOG.mdb in
                    // place.
                    if (File.Exists(sNameFile) && File.Exists(sPathFile))
                        File.Delete(sNameFile);
                }

                // A count that is empty or cannot be parsed stays 0, and then no backups are
                // deleted.
                int iTieniBackup = 0;
                int.TryParse(txtTieniBackup.Text, out iTieniBackup);

                if(iTieniBackup>0)
                {
                    // The name prefix up to and including the first underscore marks one backup
                    // set. With "log_7.zip" and a count of 3, every .zip whose name starts with
                    // "log_" is sorted newest first, and those from index 3 on are deleted. A name
                    // without an underscore skips this step.
                    int indSep = sFileBackup.IndexOf('_');
                    if(indSep >= 0)
                    {
                        var startingName = sFileBackup.Substring(0, indSep + 1);
                        var backupFiles = Directory.GetFiles(sDestinazione, "*.zip")
                                         .Where(file => Path.GetFileNameWithoutExtension(file).StartsWith(startingName) && file.Contains('_'))
                                         .OrderByDescending(file => File.GetLastWriteTime(file))
                                         .ToList();

                        // Se iTieniBackup è maggiore o uguale al numero di file, non fare nulla
                        if (iTieniBackup < backupFiles.Count)
                        {
                            // Cancella i file oltre il limite
                            for (int i = iTieniBackup; i < backupFiles.Count; i++)
                            {
                                File.Delete(backupFiles[i]);
                            }
                        }
                    }
                }

                // flagChiudi is set before the exit because Application.Exit and ChiudiForm both
                // raise FormClosing, and the flag stops that handler from asking for confirmation.
                timer1.Stop();
                flagFine = true;
                labelPath.Invoke(new DisplayMessageDelegate(Visualizza), Localizza("Backup16"));
                flagChiudi = true;

                Thread.Sleep(2000);
                // "NoStart" closes only this form. Any other sTipo ends the application, and the
                // closing handler relaunches the executable.
                if (sTipo != "NoStart")
                    Application.Exit();
                else
                    ChiudiForm();
            }
            catch (Exception ex)
            {
                // Shows the error in the status label, enables both buttons again and hides the
                // progress bar so the user can retry.
                timer1.Stop();
                labelPath.Invoke(new DisplayMessageDelegate(Visualizza), "Error: " + ex.Message);

                EnableDisableControls(btnCancel, true, true);
                EnableDisableControls(btnStart, true, true);
                EnableDisableControls(progressBar1, false, false);
            }
        }

        /// <summary>
        /// Calls itself through Invoke when used from a worker thread, so Enabled and Visible are
        /// always set on the UI thread.
        /// </summary>
        private void EnableDisableControls(Control control, bool enableDisable, bool showHide)
        {
            // Verifica se il controllo richiede un invocazione sul thread principale
            if (control.InvokeRequired)
            {
                // Se sì, esegui l'invocazione per cambiare lo stato del controllo sul thread principale
                control.Invoke(new Action(() => EnableDisableControls(control, enableDisable, showHide)));
            }
            else
            {
                // Altrimenti, esegui normalmente
                control.Enabled = enableDisable;
                control.Visible = showHide;
            }
        }

        /// <summary>
        /// Mirrors a folder tree. A file is copied when it is missing from the target or the
        /// source's LastWriteTime is newer. filtro applies only at the top level, because the
        /// recursive call passes none and gets "*.*".
        /// </summary>
        private void CopyFilesRecursively(string sourcePath, string destinationPath, string filtro = "*.*")
        {
            DirectoryInfo sourceDirInfo = new DirectoryInfo(sourcePath);
            DirectoryInfo destinationDirInfo = new DirectoryInfo(destinationPath);

            // Create destination directory if it does not exist
            if (!destinationDirInfo.Exists)
            {
                destinationDirInfo.Create();
            }

            // Copy new or updated files in the current directory
            foreach (FileInfo fileInfo in sourceDirInfo.GetFiles(filtro))
            {
                string destinationFilePath = Path.Combine(destinationPath, fileInfo.Name);
                if (!File.Exists(destinationFilePath) || fileInfo.LastWriteTime > new FileInfo(destinationFilePath).LastWriteTime)
                {
                    fileInfo.CopyTo(destinationFilePath, true);
                }
            }

            // Recursively process subdirectories
            foreach (DirectoryInfo subDirInfo in sourceDirInfo.GetDirectories())
            {
                string destinationSubDirPath = Path.Combine(destinationPath, subDirInfo.Name);
                CopyFilesRecursively(subDirInfo.FullName, destinationSubDirPath);
            }
        }

        delegate void ChiudiFormDelegate();
        /// <summary>
        /// Called from the worker thread. It sends Close back to the UI thread through Invoke.
        /// </summary>
        public void ChiudiForm()
        {
            if (this.InvokeRequired)
                this.Invoke(new ChiudiFormDelegate(ChiudiForm), new object[] { });
            else
                this.Close();
        }
    }
}
