using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Ionic.Zip;
using Xunit;

public class BackupTests
{
    // A program folder as BBlogger leaves it: settings, a database, and the folders Backup saves.
    static string MakeProgramFolder()
    {
        string bb = Path.Combine(Path.GetTempPath(), "bbl_" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(Path.Combine(bb, "FilesDataBase"));
        File.WriteAllText(Path.Combine(bb, "BBLconfig.ini"), "[MainConfiguration]\r\nLanguage=0\r\nBackUpOptimize=1\r\nBackupTieniUltimi=0\r\n");
        File.WriteAllText(Path.Combine(bb, "BBTermconfig.ini"), "[MainConfiguration]\r\n");
        File.WriteAllText(Path.Combine(bb, "QARTestInterface.ini"), "[QARTest]\r\n");
        File.WriteAllText(Path.Combine(bb, "Satlist.txt"), "AO-07\r\n");
        foreach (string f in new[] { "QslTemplate/t.qsl", "MyAward/a.txt", "FilesAward/f.txt", "FilesAward/skip.mdb", "QslEmail/note.txt", "QslEmail/cover.jpg" })
        {
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(bb, f)));
            File.WriteAllText(Path.Combine(bb, f), f);
        }
        using (var con = new Mono.Data.Sqlite.SqliteConnection("Data Source=" + Path.Combine(bb, "FilesDataBase", "DB_LOG.mdb")))
        {
            con.Open();
            new Mono.Data.Sqlite.SqliteCommand("CREATE TABLE mylog (CALL text); INSERT INTO mylog VALUES ('IK0XYZ');", con).ExecuteNonQuery();
        }
        return bb;
    }

    // Runs the backup window as BBlogger starts it (Backup "<db dir>" "<dest zip>" "<BBlogger dir>" "0") and presses
    // Start; ends when the window has closed.
    static void RunBackup(string bb, string zipPath)
    {
        Exception error = null;
        var ui = new Thread(() =>
        {
            try
            {
                var form = new BackupRestore.Backup("Backup", Path.Combine(bb, "FilesDataBase"), zipPath, bb, "0");
                form.Shown += (s, e) => typeof(BackupRestore.Backup).GetMethod("btnStart_Click", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { null, EventArgs.Empty });
                // Application.Exit on the backup's worker thread posts its quit to the process's first UI thread, here maybe
                // an earlier test's that has ended: a control of this thread passes the end on once the form is disposed
                var wake = new Control();
                wake.CreateControl();
                form.Disposed += (s, e) => wake.BeginInvoke(new Action(Application.ExitThread));
                Application.Run(form);
            }
            catch (Exception ex) { error = ex; }
        }) { IsBackground = true };
        ui.SetApartmentState(ApartmentState.STA);
        ui.Start();
        Assert.True(ui.Join(TimeSpan.FromSeconds(60)), "backup did not finish");
        Assert.Null(error);
    }

    [Fact]
    public void Backup_ZipsDatabaseSettingsAndFolders_AndSavesChoicesInIni()
    {
        string bb = MakeProgramFolder();
        string dest = bb + "_BKP";
        string zipPath = Path.Combine(dest, "Log_1.zip");
        RunBackup(bb, zipPath);

        using (var zip = ZipFile.Read(zipPath))
        {
            var names = zip.Entries.Select(e => e.FileName.TrimStart('/')).Where(n => !n.EndsWith("/")).OrderBy(n => n).ToArray();
            Assert.Equal(new[] { "BBLconfig.ini", "BBTermconfig.ini", "DB_LOG.mdb", "FilesAward/f.txt", "MyAward/a.txt", "QARTestInterface.ini", "QslEmail/note.txt", "QslTemplate/t.qsl", "Satlist.txt" }, names);
        }
        // the choices are saved to BBLconfig.ini through the INI functions
        Assert.Contains("BackUppath=" + dest, File.ReadAllText(Path.Combine(bb, "BBLconfig.ini")));
        // the compacted database replaced the original and still holds its rows
        Assert.False(File.Exists(Path.Combine(bb, "FilesDataBase", "DB_LOG2.MDB")));
        using (var con = new Mono.Data.Sqlite.SqliteConnection("Data Source=" + Path.Combine(bb, "FilesDataBase", "DB_LOG.mdb")))
        {
            con.Open();
            Assert.Equal("IK0XYZ", new Mono.Data.Sqlite.SqliteCommand("SELECT CALL FROM mylog", con).ExecuteScalar());
        }
        Directory.Delete(bb, true);
        Directory.Delete(dest, true);
    }

    // Without the optional test interface ini and satellite list the backup still writes its
    // archive.
    [Fact]
    public void Backup_WithoutOptionalSettingsFiles_StillWritesTheArchive()
    {
        string bb = MakeProgramFolder();
        File.Delete(Path.Combine(bb, "QARTestInterface.ini"));
        File.Delete(Path.Combine(bb, "Satlist.txt"));
        string dest = bb + "_BKP";
        string zipPath = Path.Combine(dest, "Log_1.zip");
        RunBackup(bb, zipPath);

        using (var zip = ZipFile.Read(zipPath))
        {
            var names = zip.Entries.Select(e => e.FileName.TrimStart('/')).Where(n => !n.EndsWith("/")).OrderBy(n => n).ToArray();
            Assert.Equal(new[] { "BBLconfig.ini", "BBTermconfig.ini", "DB_LOG.mdb", "FilesAward/f.txt", "MyAward/a.txt", "QslEmail/note.txt", "QslTemplate/t.qsl" }, names);
        }
        Directory.Delete(bb, true);
        Directory.Delete(dest, true);
    }
}
