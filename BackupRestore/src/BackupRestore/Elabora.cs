/*
 * A Windows Forms dialog that runs one of two maintenance jobs on a database, chosen by the mode
 * string passed to its constructor. In "Ottimizza" mode it compacts the database file in place,
 * then runs an external checker on it. In "Sposta" mode it moves the database and the QslImage
 * folder to a user-chosen folder and writes the new paths back to the ini file. btnStart_Click
 * checks the inputs on the UI thread, then starts thrElabora on a background thread while a timer
 * animates the progress bar. The worker clears bFlagElabora before it closes the form, so the
 * close prompt in Elabora_FormClosing only appears while a job is running.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;

namespace BackupRestore
{
    public class Elabora : Form
    {
        #region Enum
        /// <summary>
        /// The numeric values must match the integer stored under the Language key of the ini file,
        /// because the constructor casts that integer straight to this enum.
        /// </summary>
        internal enum Lingua
        {
            ITALIANO = 0,
            ENGLISH = 1,
            ESPAÑOL = 2,
            DEUTSCH = 3,
            FRANÇAIS = 4,
            POLSKI = 5
        }
        #endregion

        #region Dichiarazioni
        private Lingua MyLanguage;
        #endregion

        #region Proprietà
        public string sPathDB;      // path Files database
        public string sPathBB;
        public string sdbMainPath;
        /// <summary>
        /// Mode string: "Ottimizza" or "Sposta" picks the branch in the constructor, in
        /// btnStart_Click and in thrElabora; any other value leaves every mode-specific control
        /// hidden and does no file work.
        /// </summary>
        public string sTipo;
        /// <summary>
        /// Full path of DB_LOG.MDB in the new location; it is set only by CreaAmbienteDB and read
        /// by the worker in "Sposta" mode.
        /// </summary>
        public string sDB;
        public string sQslImage;
        /// <summary>
        /// True from the moment the worker is started until it finishes; while it is true, closing
        /// the form asks for confirmation.
        /// </summary>
        bool bFlagElabora = false;
        #endregion

        #region Controlli
        private IContainer components;
        private ProgressBar progressBar1;
        private Button btnCancel;
        private Button btnStart;
        private System.Windows.Forms.Timer timer1;
        private Label lblDB;
        private TextBox txtDB;
        private Label lblCartellaAttuale;
        private TextBox txtCartellaAttuale;
        private Label lblNewFolder;
        private TextBox txtNewFolder;
        private Button btnSelectNewFolder;
        #endregion

        #region dll
        /// <summary>
        /// Reads one key from the ini file; the return value is the number of characters copied
        /// into the buffer, without the terminator.
        /// </summary>
        [DllImport("kernel32.dll", CharSet = CharSet.Unicode)]
        private static extern int GetPrivateProfileString(
            string lpApplicationName,
            string lpKeyName,
            string lpDefault,
            string lpReturnedString,
            int nSize,
            string lpFileName);

        [DllImport("kernel32.dll", CharSet = CharSet.Auto)]
        private static extern int WritePrivateProfileString(
            string lpApplicationName,
            string lpKeyName,
            string lpString,
            string lpFileName);
        #endregion

        /// <summary>
        /// The paths must be assigned before the language lookup, because LeggeFileIniBBLogger
        /// builds the ini path from sPathBB.
        /// </summary>
        public Elabora(string tipo, string pathBB, string pathDB, string pathMain)
        {
            InitializeComponent();
            sTipo = tipo;
            sPathBB = pathBB;
            sPathDB = pathDB;
            sdbMainPath = pathMain;

            // A missing key gives an empty string and falls back to ENGLISH. A value such as "2"
            // selects ESPAÑOL. A number outside 0–5 casts without error, but Localizza then
            // matches no case and returns an empty string.
            string sLingua = LeggeFileIniBBLogger("MainConfiguration", "Language");
            if (string.IsNullOrWhiteSpace(sLingua))
                MyLanguage = Lingua.ENGLISH;
            else
                MyLanguage = (Lingua)int.Parse(sLingua);

            btnStart.Text = Localizza("Backup10");
            btnCancel.Text = Localizza("Backup11");

            string sNewTitle = "BBLogger";
            // The two modes share screen positions (see InitializeComponent), so each case makes
            // visible only its own labels and text boxes.
            switch (tipo)
            {
                case "Ottimizza":
                    sNewTitle += " - " + Localizza("ElaborabtnRecovery");
                    txtDB.Text = sPathDB;
                    lblDB.Visible = true;
                    txtDB.Visible = true;
                    break;

                case "Sposta":
                    sNewTitle += " - " + Localizza("ElaborabtnMove");
                    lblCartellaAttuale.Text = Localizza("ElaboraCartellaAttuale");
                    lblNewFolder.Text = Localizza("ElaboraNuovaCartellaDati");
                    lblCartellaAttuale.Visible = true;
                    lblNewFolder.Visible = true;
                    btnSelectNewFolder.Visible = true;
                    txtCartellaAttuale.Text = pathMain;
                    txtCartellaAttuale.Visible = true;
                    txtNewFolder.Visible = true;
                    break;
            }
            this.Text = sNewTitle;
        }

        #region Funzioni
        private string SelezionaNewFolder()
        {
            try
            {
                // The dialog opens on the parent of the current data folder. If that folder is a
                // drive root, GetParent returns null, ToString throws, and the catch returns "".
                FolderBrowserDialog fbd = new FolderBrowserDialog
                {
                    SelectedPath = Directory.GetParent(txtCartellaAttuale.Text).ToString(),
                    Description = Localizza("ElaboraSelezionaCartellaDati")
                };

                if (fbd.ShowDialog() == DialogResult.OK)
                {
                    txtNewFolder.Text = fbd.SelectedPath;
                    return fbd.SelectedPath;
                }
                return "";
            }
            catch
            {
                return "";
            }
        }
        #endregion

        #region Click
        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// In "Sposta" mode every check runs on the UI thread before any file is touched, so a
        /// failed check leaves the buttons enabled and the flag false.
        /// </summary>
        private void btnStart_Click(object sender, EventArgs e)
        {
            if (sTipo == "Sposta")
            {
                if (string.IsNullOrWhiteSpace(txtNewFolder.Text))
                {
                    MessageBox.Show(Localizza("ElaboraSelezionaCartellaDati"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    txtNewFolder.Focus();
                    return;
                }

                DirectoryInfo dirRoot = new DirectoryInfo(txtNewFolder.Text);
                // A drive root such as "D:\" has no parent and is rejected.
                if (dirRoot.Parent == null)
                {
                    MessageBox.Show(Localizza("NoFolderRoot"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }

                if (!File.Exists(sPathDB))
                {
                    MessageBox.Show(Localizza("ElaboraNoDB"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }

                // The database goes to <new>\FilesDatabase and the images to <new>\QslImage; on
                // success this call also fills sDB and sQslImage for the worker.
                if (!CreaAmbienteDB(Path.Combine(txtNewFolder.Text, "FilesDatabase"), Path.Combine(txtNewFolder.Text, "QslImage")))
                {
                    return;
                }
            }

            progressBar1.Visible = true;
            progressBar1.Minimum = 0;
            progressBar1.Maximum = 100;

            timer1.Interval = 100;
            timer1.Start();

            btnCancel.Enabled = false;
            btnStart.Enabled = false;

            // The flag is set before the thread starts, so a close attempt made at any point
            // during the job is prompted.
            bFlagElabora = true;
            new Thread(thrElabora) { IsBackground = true }.Start();
        }
        #endregion

        #region Timer
        /// <summary>
        /// Static, so the bar position is shared by all instances and carries over from one run to
        /// the next.
        /// </summary>
        static int pos;
        private void timer1_Tick(object sender, EventArgs e)
        {
            pos++;
            progressBar1.Value = pos;

            // With a 100 ms interval the bar fills in about 10 s: tick 100 shows the bar full,
            // then pos resets and the next tick shows 1.
            if (pos == 100)
            {
                pos = 0;
            }
        }
        #endregion

        #region Funzioni
        /// <summary>
        /// Returns "" when the key is missing (n is 0) or when the call throws; otherwise it
        /// returns the first n characters of the buffer.
        /// </summary>
        public string LeggeFileIniBBLogger(string LpAppName, string LpKeyName)
        {
            string result = string.Empty;
            try
            {
                string returnBuffer = new string('\0', 65535);

                // costruisce il path del file ini
                string fileToRead = sPathBB + "\\BBLconfig.ini";

                int n = GetPrivateProfileString(LpAppName, LpKeyName, "", returnBuffer, returnBuffer.Length, fileToRead);

                if (n > 0)
                {
                    result = returnBuffer.Substring(0, n);
                }
            }
            catch
            {
            }
            return result;
        }

        /// <summary>
        /// Setting e.Cancel keeps the form open; answering Yes lets it close while the worker is
        /// still running.
        /// </summary>
        private void Elabora_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (bFlagElabora)
            {
                if (MessageBox.Show(Localizza("ElaboraChiudere"), "BBLogger", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                {
                    e.Cancel = true;
                }
            }
        }

        /// <summary>
        /// Write failures are ignored, so callers get no sign that the ini file was not updated.
        /// </summary>
        public void ScriviFileIniBBlogger(string LpAppName, string LpKeyName, string Value)
        {
            try
            {
                string pathIni = sPathBB + "\\BBLconfig.ini";
                WritePrivateProfileString(LpAppName, LpKeyName, Value, pathIni);
            }
            catch
            {
            }
        }

        private void btnSelectNewFolder_Click(object sender, EventArgs e)
        {
            SelezionaNewFolder();
        }

        private void ScriviAmbienteInIni(string pathDB, string pathQsl)
        {
            // aggiornamento file .ini
            ScriviFileIniBBlogger("MainConfiguration", "MainDBPath", pathDB);
            ScriviFileIniBBlogger("MainConfiguration", "QslImagePath", pathQsl);
        }

        /// <summary>
        /// Refuses the target if DB_LOG.MDB already exists in the database folder or in the chosen
        /// folder itself, or if the image folder already holds files. Any exception is shown to the
        /// user and gives false.
        /// </summary>
        private bool CreaAmbienteDB(string pathDB, string pathQsl)
        {
            try
            {
                if (File.Exists(Path.Combine(pathDB, "DB_LOG.MDB")))
                {
                    MessageBox.Show(Localizza("ElaboraEsisteDB"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }

                if (ContieneFiles(pathQsl))
                {
                    MessageBox.Show(Localizza("ElaboraEsisteQSLImage"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }

                // The parent of pathDB is the folder the user chose, so this also catches a
                // database placed directly in that folder.
                if (File.Exists(Path.Combine(Directory.GetParent(pathDB).ToString(), "DB_LOG.MDB")))
                {
                    MessageBox.Show(Localizza("ElaboraEsisteDB"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }

                if (!Directory.Exists(pathDB))
                {
                    Directory.CreateDirectory(pathDB);
                    // Existence is checked again after creation, so a folder that still does not
                    // exist is reported instead of failing later during the copy.
                    if (!Directory.Exists(pathDB))
                    {
                        MessageBox.Show(Localizza("NoFolderDB"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return false;
                    }
                }

                if (!Directory.Exists(pathQsl))
                {
                    Directory.CreateDirectory(pathQsl);
                    if (!Directory.Exists(pathQsl))
                    {
                        MessageBox.Show(Localizza("NoFolderDB"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return false;
                    }
                }

                // These two fields are written only after every check has passed, so the worker
                // never sees half-prepared paths.
                sDB = Path.Combine(pathDB, "DB_LOG.MDB");
                sQslImage = pathQsl;
                return true;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
        }

        /// <summary>
        /// Counts only files at the top level: a folder holding nothing but subfolders returns
        /// false, and so does a missing folder or any error.
        /// </summary>
        private bool ContieneFiles(string cartella)
        {
            try
            {
                if (!Directory.Exists(cartella))
                    return false;
                return Directory.GetFiles(cartella).Length > 0;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Picks the resource set that matches MyLanguage. A key that is not found makes GetString
        /// return null, and an exception leaves the result empty.
        /// </summary>
        public string Localizza(string parResourceCode)
        {
            string result = string.Empty;
            try
            {
                switch (MyLanguage)
                {
                    case Lingua.ITALIANO:
                        result = My.Resources.ResourceIT.ResourceManager.GetString(parResourceCode);
                        break;
                    case Lingua.ENGLISH:
                        result = My.Resources.ResourceEN.ResourceManager.GetString(parResourceCode);
                        break;
                    case Lingua.FRANÇAIS:
                        result = My.Resources.ResourceFR.ResourceManager.GetString(parResourceCode);
                        break;
                    case Lingua.DEUTSCH:
                        result = My.Resources.ResourceGE.ResourceManager.GetString(parResourceCode);
                        break;
                    case Lingua.ESPAÑOL:
                        result = My.Resources.ResourceSP.ResourceManager.GetString(parResourceCode);
                        break;
                    case Lingua.POLSKI:
                        result = My.Resources.ResourcePL.ResourceManager.GetString(parResourceCode);
                        break;
                }
            }
            catch
            {
            }
            return result;
        }

        /// <summary>
        /// Invoke runs the call on the UI thread and waits for it, so the worker thread can call
        /// this directly.
        /// </summary>
        public void ChiudiForm()
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new Action(ChiudiForm));
                return;
            }
            this.Close();
        }

        public void SendToBackForm()
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new Action(SendToBackForm));
                return;
            }
            this.SendToBack();
        }

        /// <summary>
        /// Runs on the background thread. Every exit path stops the timer, clears bFlagElabora and
        /// then closes the form, so the close is not prompted.
        /// </summary>
        private void thrElabora()
        {
            try
            {
                if (sTipo == "Ottimizza")
                {
                    // The compacted copy is written next to the original as DB_LOG2.MDB.
                    string newpath = Directory.GetParent(sPathDB)?.ToString() + "\\DB_LOG2.MDB";
                    if (File.Exists(newpath))
                    {
                        // An existing file at this path is deleted first, so a leftover copy from
                        // an earlier run is not taken as new output.
                        File.Delete(newpath);
                    }

                    string oldpath = sPathDB;

                    // JRO.JetEngine is the stand-in in stubs/OleDb (Mono has no COM to create it
                    // from its ProgID); it is called by reflection.
                    var jro = new JRO.JetEngine();
                    object[] parameters = {
                        "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + oldpath + ";Jet OLEDB:Engine Type=5;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;",
                        "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + newpath + ";Jet OLEDB:Engine Type=5;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER"
                    };
                    // Called through reflection with the source and destination connection
                    // strings; the destination gets a compacted copy of the source database.
                    jro.GetType().InvokeMember("CompactDatabase", System.Reflection.BindingFlags.InvokeMethod, null, jro, parameters);

                    System.Threading.Thread.Sleep(1000);

                    // The original is deleted only if a compacted copy exists. If none was
                    // produced, File.Copy below throws and the outer catch reports the error,
                    // leaving the original in place.
                    if (File.Exists(newpath))
                    {
                        File.Delete(oldpath);
                    }

                    File.Copy(newpath, oldpath, true);

                    // The temporary copy is deleted only when the original path is filled again.
                    if (File.Exists(newpath) && File.Exists(oldpath))
                        File.Delete(newpath);

                    System.Threading.Thread.Sleep(1000);

                    string strCon = "Provider=Microsoft.Jet.OLEDB.4.0;";
                    strCon += "Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;";
                    strCon += "Data Source=" + oldpath + ";";
                    strCon += "Jet OLEDB:Engine Type=5;";

                    // Runs CheckDB.exe from the application folder, passing the full connection
                    // string in quotes as one argument, with no window. The worker waits for it to
                    // exit, and a failure to start it is ignored.
                    ProcessStartInfo psi = new ProcessStartInfo();
                    psi.FileName = Path.Combine(Application.StartupPath, "CheckDB.exe");
                    psi.Arguments = "\"" + strCon + "\"";
                    psi.UseShellExecute = false;
                    psi.CreateNoWindow = true;
                    psi.WindowStyle = ProcessWindowStyle.Hidden;

                    try
                    {
                        using (Process proc = new Process())
                        {
                            proc.StartInfo = psi;
                            proc.Start();
                            proc.WaitForExit();
                        }
                    }
                    catch
                    {
                    }
                }

                if (sTipo == "Sposta")
                {
                    // The copy overwrites any file already at sDB; the existence check below is
                    // the only check that it worked.
                    File.Copy(sPathDB, sDB, true);

                    if (!File.Exists(sDB))
                    {
                        timer1.Stop();
                        bFlagElabora = false;
                        MessaggioEChiudiForm(Localizza("NoFolderDB"), MessageBoxIcon.Error);
                        return;
                    }

                    // The old image folder is taken from the text box, which the constructor
                    // filled with pathMain.
                    string oldQslDir = Path.Combine(txtCartellaAttuale.Text, "QslImage");
                    if (Directory.Exists(oldQslDir))
                    {
                        // CopyFilesRecursively has already shown its own error, so a failure here
                        // only closes the form.
                        if (!CopyFilesRecursively(oldQslDir, sQslImage))
                        {
                            Thread.Sleep(2000);
                            timer1.Stop();
                            bFlagElabora = false;
                            ChiudiForm();
                            return;
                        }
                        // Only top-level files are deleted from the old image folder; subfolders
                        // and their contents stay.
                        foreach (string f in Directory.GetFiles(oldQslDir))
                        {
                            File.Delete(f);
                        }
                    }

                    // The ini file is updated before the old database is deleted, so the stored
                    // path always points at a file that exists.
                    ScriviAmbienteInIni(sDB, sQslImage);
                    File.Delete(sPathDB);
                    // Folders are removed from the innermost outward, so each parent can be empty
                    // by the time it is checked; a folder that still holds anything is kept.
                    CancellaCartella(oldQslDir);
                    CancellaCartella(Directory.GetParent(sPathDB).ToString());
                    CancellaCartella(txtCartellaAttuale.Text);
                }

                // The pause keeps the progress animation on screen before the result message
                // appears.
                Thread.Sleep(2000);
                timer1.Stop();
                bFlagElabora = false;
                MessaggioEChiudiForm(Localizza("ElaboraOK"), MessageBoxIcon.Information);
            }
            catch (Exception ex)
            {
                timer1.Stop();
                bFlagElabora = false;
                MessaggioEChiudiForm(ex.Message, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Invoke marshals the call to the UI thread, where the message box is shown before the
        /// form closes.
        /// </summary>
        public void MessaggioEChiudiForm(string mess, MessageBoxIcon icona)
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new Action<string, MessageBoxIcon>(MessaggioEChiudiForm), mess, icona);
                return;
            }
            MessageBox.Show(mess, "BBLogger", MessageBoxButtons.OK, icona);
            this.Close();
        }

        /// <summary>
        /// Deletes the folder only if it exists and is empty; any error is ignored.
        /// </summary>
        private void CancellaCartella(string cartella)
        {
            try
            {
                if (Directory.Exists(cartella))
                {
                    if (IsDirectoryEmpty(cartella))
                    {
                        Directory.Delete(cartella);
                    }
                }
            }
            catch
            {
            }
        }

        private bool IsDirectoryEmpty(string path)
        {
            return !Directory.EnumerateFileSystemEntries(path).Any();
        }

        /// <summary>
        /// Creates the destination, copies the files, then recurses into each subfolder with the
        /// default filter. An error at this level is shown to the user and returns false.
        /// </summary>
        private bool CopyFilesRecursively(string sourcePath, string destinationPath, string filtro = "*.*")
        {
            try
            {
                DirectoryInfo dir = new DirectoryInfo(sourcePath);
                DirectoryInfo dirTo = new DirectoryInfo(destinationPath);
                if (!dirTo.Exists)
                    dirTo.Create();

                foreach (FileInfo file in dir.GetFiles(filtro))
                {
                    string targetFilePath = Path.Combine(destinationPath, file.Name);
                    // A file is skipped when the target exists and is at least as new as the
                    // source. For example, a source written at 10:00 over a target written at
                    // 10:05 is not copied.
                    if (!File.Exists(targetFilePath) || file.LastWriteTime > new FileInfo(targetFilePath).LastWriteTime)
                    {
                        file.CopyTo(targetFilePath, true);
                    }
                }

                foreach (DirectoryInfo subDir in dir.GetDirectories())
                {
                    string newDestinationDir = Path.Combine(destinationPath, subDir.Name);
                    CopyFilesRecursively(subDir.FullName, newDestinationDir);
                }
                return true;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
        }
        #endregion

        #region Designer
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// lblDB/lblCartellaAttuale share position (13,19), and txtDB/txtCartellaAttuale share
        /// (117,12). Every mode-specific control starts hidden, and the constructor shows only the
        /// pair for the current mode.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(Elabora));
            this.progressBar1 = new ProgressBar();
            this.btnCancel = new Button();
            this.btnStart = new Button();
            this.timer1 = new System.Windows.Forms.Timer(this.components);
            this.lblDB = new Label();
            this.txtDB = new TextBox();
            this.lblCartellaAttuale = new Label();
            this.txtCartellaAttuale = new TextBox();
            this.lblNewFolder = new Label();
            this.txtNewFolder = new TextBox();
            this.btnSelectNewFolder = new Button();
            this.SuspendLayout();

            // progressBar1
            this.progressBar1.Location = new Point(16, 67);
            this.progressBar1.Name = "progressBar1";
            this.progressBar1.Size = new Size(653, 23);
            this.progressBar1.TabIndex = 8;
            this.progressBar1.Visible = false;

            // btnCancel
            this.btnCancel.Location = new Point(425, 96);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(75, 23);
            this.btnCancel.TabIndex = 10;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new EventHandler(this.btnCancel_Click);

            // btnStart
            this.btnStart.Location = new Point(210, 96);
            this.btnStart.Name = "btnStart";
            this.btnStart.Size = new Size(75, 23);
            this.btnStart.TabIndex = 9;
            this.btnStart.Text = "Start";
            this.btnStart.UseVisualStyleBackColor = true;
            this.btnStart.Click += new EventHandler(this.btnStart_Click);

            // timer1
            this.timer1.Tick += new EventHandler(this.timer1_Tick);

            // lblDB
            this.lblDB.AutoSize = true;
            this.lblDB.Location = new Point(13, 19);
            this.lblDB.Name = "lblDB";
            this.lblDB.Size = new Size(54, 13);
            this.lblDB.TabIndex = 11;
            this.lblDB.Text = "DataBase";
            this.lblDB.Visible = false;

            // txtDB
            this.txtDB.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.txtDB.Location = new Point(117, 12);
            this.txtDB.Name = "txtDB";
            this.txtDB.ReadOnly = true;
            this.txtDB.Size = new Size(552, 20);
            this.txtDB.TabIndex = 12;
            this.txtDB.Visible = false;

            // lblCartellaAttuale
            this.lblCartellaAttuale.AutoSize = true;
            this.lblCartellaAttuale.Location = new Point(13, 19);
            this.lblCartellaAttuale.Name = "lblCartellaAttuale";
            this.lblCartellaAttuale.Size = new Size(94, 13);
            this.lblCartellaAttuale.TabIndex = 13;
            this.lblCartellaAttuale.Text = "Current data folder";
            this.lblCartellaAttuale.Visible = false;

            // txtCartellaAttuale
            this.txtCartellaAttuale.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.txtCartellaAttuale.Location = new Point(117, 12);
            this.txtCartellaAttuale.Name = "txtCartellaAttuale";
            this.txtCartellaAttuale.ReadOnly = true;
            this.txtCartellaAttuale.Size = new Size(552, 20);
            this.txtCartellaAttuale.TabIndex = 14;
            this.txtCartellaAttuale.Visible = false;

            // lblNewFolder
            this.lblNewFolder.AutoSize = true;
            this.lblNewFolder.Location = new Point(13, 45);
            this.lblNewFolder.Name = "lblNewFolder";
            this.lblNewFolder.Size = new Size(82, 13);
            this.lblNewFolder.TabIndex = 15;
            this.lblNewFolder.Text = "New data folder";
            this.lblNewFolder.Visible = false;

            // txtNewFolder
            this.txtNewFolder.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.txtNewFolder.Location = new Point(117, 38);
            this.txtNewFolder.Name = "txtNewFolder";
            this.txtNewFolder.Size = new Size(522, 20);
            this.txtNewFolder.TabIndex = 16;
            this.txtNewFolder.Visible = false;

            // btnSelectNewFolder
            this.btnSelectNewFolder.Location = new Point(641, 38);
            this.btnSelectNewFolder.Name = "btnSelectNewFolder";
            this.btnSelectNewFolder.Size = new Size(28, 23);
            this.btnSelectNewFolder.TabIndex = 17;
            this.btnSelectNewFolder.Text = "...";
            this.btnSelectNewFolder.TextAlign = ContentAlignment.BottomLeft;
            this.btnSelectNewFolder.UseVisualStyleBackColor = true;
            this.btnSelectNewFolder.Visible = false;
            this.btnSelectNewFolder.Click += new EventHandler(this.btnSelectNewFolder_Click);

            // Elabora
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(681, 129);
            this.Controls.Add(this.btnSelectNewFolder);
            this.Controls.Add(this.lblNewFolder);
            this.Controls.Add(this.txtNewFolder);
            this.Controls.Add(this.lblCartellaAttuale);
            this.Controls.Add(this.txtCartellaAttuale);
            this.Controls.Add(this.lblDB);
            this.Controls.Add(this.txtDB);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnStart);
            this.Controls.Add(this.progressBar1);
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Elabora";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "BBLogger";
            this.FormClosing += new FormClosingEventHandler(this.Elabora_FormClosing);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
    }
}
