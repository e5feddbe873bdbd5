Imports System.IO
Imports System.IO.Compression
Imports System.Threading
Imports Xunit
Imports BBlogger
Imports Mono.Data.Sqlite

Partial Public Class ProgramsTests

    ''' <summary>
    ''' Runs in a copy of the program folder made by NellaCopia, and drives the separate restore
    ''' tool's windows through xdotool.
    ''' </summary>
    <Fact>
    Public Sub RestoreFromTheMenuBringsBackTheBackedUpRows()
        NellaCopia(Sub(cartella)
                       Dim db As String = Path.Combine(cartella, "FilesDataBase", "DB_LOG.mdb")
                       ' the backup: the log holding a QSO, zipped as Backup zips it
                       Dim bkp As String = Path.Combine(cartella, "BKP")
                       Directory.CreateDirectory(bkp)
                       Dim salvato As String = Path.Combine(bkp, "DB_LOG.mdb")
                       ' The backup starts as a copy of the live log, so it has the same tables.
                       ' Only the backup gets the extra row, so the live log's count for that call
                       ' can reach 1 only if the restore replaces the file.
                       File.Copy(db, salvato)
                       Using con As New SqliteConnection("Data Source=" & salvato), cmd As New SqliteCommand("INSERT INTO mylog (CALLSIGN, LOGNAME) VALUES ('OE1AAA', 'TestLog')", con)
                           con.Open()
                           cmd.ExecuteNonQuery()
                       End Using
                       ' The entry sits at the archive root under the live log's file name, so the
                       ' restore has a DB_LOG.mdb to put back.
                       Using z = ZipFile.Open(Path.Combine(bkp, "Log_1.zip"), ZipArchiveMode.Create)
                           z.CreateEntryFromFile(salvato, "DB_LOG.mdb")
                       End Using
                       ' Points the restore settings in the INI at the folder and archive just
                       ' built.
                       Globale.GetMethod("ScriviFileIniBBlogger").Invoke(Nothing, New Object() {"MainConfiguration", "BackUppath", bkp})
                       Globale.GetMethod("ScriviFileIniBBlogger").Invoke(Nothing, New Object() {"MainConfiguration", "BackUpLast", "Log_1.zip"})
                       ' A fresh ClassBBlogger goes into the module's BBL field before
                       ' MakeLogRestore is invoked, so it uses an instance created after the INI
                       ' changes.
                       Globale.GetField("BBL").SetValue(Nothing, New ClassBBlogger())
                       ' Utilities, DATABASE RESTORE: the tool's Restore window, then Start and Yes
                       Globale.GetMethod("MakeLogRestore").Invoke(Nothing, Nothing)
                       ' xdotool's search --sync waits until the Restore window exists. Six Tabs
                       ' move focus to Start and space presses it. WaitForExit caps each xdotool
                       ' run at 30 seconds.
                       Process.Start("xdotool", "search --sync --name ""BBLogger Restore"" sleep 1 windowfocus --sync %1 key Tab Tab Tab Tab Tab Tab space").WaitForExit(30000)
                       ' The anchored pattern matches only a window titled exactly BBLogger, the
                       ' confirmation box, and Return answers it Yes.
                       Process.Start("xdotool", "search --sync --name ""^BBLogger$"" sleep 1 windowfocus --sync %1 key Return").WaitForExit(30000)
                       Dim righe As Object = Nothing
                       ' The restore runs in another process, so the live log is polled once a
                       ' second for up to 30 seconds, leaving the loop at the first count of 1.
                       For i As Integer = 1 To 30
                           Thread.Sleep(1000)
                           Using con As New SqliteConnection("Data Source=" & db), cmd As New SqliteCommand("SELECT count(*) FROM mylog WHERE CALLSIGN='OE1AAA'", con)
                               con.Open()
                               righe = cmd.ExecuteScalar()
                           End Using
                           If CLng(righe) = 1 Then Exit For
                       Next
                       ' count(*) comes back from ExecuteScalar as a Long, hence 1L. If polling
                       ' timed out, the last count read is the value that fails here.
                       Assert.Equal(1L, righe)
                       ' After the restore, no *.tmp file is left in FilesDataBase and Attivo
                       ' reports the BackupRestore.exe under BBTools as not active.
                       Assert.Empty(Directory.GetFiles(Path.Combine(cartella, "FilesDataBase"), "*.tmp"))
                       Assert.False(Attivo(Path.Combine(cartella, "BBTools", "BackupRestore.exe"), True))
                   End Sub)
    End Sub
End Class
