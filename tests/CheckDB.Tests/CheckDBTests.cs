/*
 * Runs CheckDB.exe as a separate process on a copy of the log database, then reads the results
 * back with direct SQLite queries. NewLogFolder copies FilesDataBase/DB_LOG.mdb from the test's
 * output folder into a new temporary folder. Sql and Scalar each open and dispose their own
 * connection per statement, so no connection is held while CheckDB runs. The test seeds rows,
 * passes a Jet OLE DB connection string as one quoted argument, and waits for exit code 0. It then
 * asserts the repaired values and deletes the folder.
 */
extern alias OleDbStandIn;
using System;
using System.Data;
using System.Diagnostics;
using System.IO;
using Mono.Data.Sqlite;
using OleDbStandIn::System.Data.OleDb;
using Xunit;

public class CheckDBTests
{
    /// <summary>
    /// The folder holding the test assembly; both the schema database that NewLogFolder copies and
    /// CheckDB.exe are looked up here.
    /// </summary>
    static readonly string Bin = Path.GetDirectoryName(typeof(CheckDBTests).Assembly.Location);

    /// <summary>A fresh program folder holding FilesDataBase\DB_LOG.mdb made from the schema.</summary>
    static string NewLogFolder()
    {
        var dir = Path.Combine(Path.GetTempPath(), "CheckDB.Tests." + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(Path.Combine(dir, "FilesDataBase"));
        // The copy is opened below with SqliteConnection, so it is a SQLite file despite its .mdb
        // name.
        File.Copy(Path.Combine(Bin, "FilesDataBase", "DB_LOG.mdb"), Path.Combine(dir, "FilesDataBase", "DB_LOG.mdb"));
        return dir;
    }

    static void Sql(string db, string sql)
    {
        using (var c = new SqliteConnection("Data Source=" + db))
        {
            c.Open();
            using (var cmd = new SqliteCommand(sql, c)) cmd.ExecuteNonQuery();
        }
    }

    /// <summary>
    /// ExecuteScalar gives the first column of the first row, and SQLite integers come back as
    /// long, which is why the assertions compare with 996L and 3L rather than int values.
    /// </summary>
    static object Scalar(string db, string sql)
    {
        using (var c = new SqliteConnection("Data Source=" + db))
        {
            c.Open();
            using (var cmd = new SqliteCommand(sql, c)) return cmd.ExecuteScalar();
        }
    }

    [Fact]
    public void CheckDB_started_as_BBlogger_starts_it_repairs_the_log()
    {
        var dir = NewLogFolder();
        var db = Path.Combine(dir, "FilesDataBase", "DB_LOG.mdb");
        Sql(db, "INSERT INTO TabellaUser (MYCALL, LOCATOR) VALUES ('IK1ABC', 'JN44');" +
                "INSERT INTO mylog (ID, MYCALL, CALLSIGN, DATAUTC, CODEDXCC, MODO) VALUES (1, 'IK1ABC', 'Z60A', '2017-06-01 10:00:00', 522, 'BPSK31');" +
                "INSERT INTO mylog (ID, MYCALL, CALLSIGN, DATAUTC, CODEDXCC, MODO, MYLOCATOR) VALUES (2, 'IK1ABC', 'Z60B', '2018-03-01 10:00:00', 522, 'CW', 'JN33');" +
                "INSERT INTO mylog (ID, MYCALL, CALLSIGN, DATAUTC, CODEDXCC, MODO, WAIP) VALUES (3, 'IK1ABC', 'IS0XYZ', '2016-05-01 08:00:00', 248, 'SSB', '[OT] OLBIA-TEMPIO');" +
                "INSERT INTO EQSL (EID, EQSLs) VALUES (2, 'Y');" +
                "INSERT INTO EQSL (EID) VALUES (99);");

        // BBlogger: infoCheckDB.Arguments = """" & ObjConDBLog.ConnectionString & """" (a Windows path in the Data Source)
        var conn = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;Data Source=" + dir + "\\filesdatabase\\db_log.mdb;";
        // The double quotes keep the whole connection string, with its spaces and semicolons, as a
        // single argument. Its Data Source is a backslash path with lowercase folder and file
        // names, and the test expects CheckDB to reach FilesDataBase/DB_LOG.mdb from it.
        var info = new ProcessStartInfo(Path.Combine(Bin, "CheckDB.exe"), "\"" + conn + "\"") { UseShellExecute = false, CreateNoWindow = true };
        using (var p = Process.Start(info))
        {
            // WaitForExit returns false after 60 seconds and fails the test here, before ExitCode
            // is read; ExitCode throws on a process that is still running.
            Assert.True(p.WaitForExit(60000));
            Assert.Equal(0, p.ExitCode);
        }

        // Row 1 was seeded with CODEDXCC 522, mode BPSK31, no MYLOCATOR and a 2017 date; it ends
        // with 996, PSK31 and the TabellaUser locator JN44. Row 2, dated 2018 and with its own
        // JN33, keeps 522 and JN33.
        Assert.Equal(996L, Scalar(db, "SELECT CODEDXCC FROM mylog WHERE ID=1"));
        Assert.Equal(522L, Scalar(db, "SELECT CODEDXCC FROM mylog WHERE ID=2"));
        Assert.Equal("PSK31", Scalar(db, "SELECT MODO FROM mylog WHERE ID=1"));
        Assert.Equal("JN44", Scalar(db, "SELECT MYLOCATOR FROM mylog WHERE ID=1"));
        Assert.Equal("JN33", Scalar(db, "SELECT MYLOCATOR FROM mylog WHERE ID=2"));
        // Row 3 had no OPERATOR and gets IK1ABC, the call in both its MYCALL and TabellaUser, and
        // its WAIP text gets " (DELETED)" appended.
        Assert.Equal("IK1ABC", Scalar(db, "SELECT OPERATOR FROM mylog WHERE ID=3"));
        Assert.Equal("[OT] OLBIA-TEMPIO (DELETED)", Scalar(db, "SELECT WAIP FROM mylog WHERE ID=3"));
        // the missing EQSL rows are inserted with 'N', the orphan one deleted, the one set kept
        Assert.Equal(3L, Scalar(db, "SELECT COUNT(*) FROM EQSL"));
        // EID 99 matches no mylog ID and is gone. IDs 1 and 3 get new rows with N, and ID 2 keeps
        // its Y, which gives the count of 3 checked above.
        Assert.Equal(0L, Scalar(db, "SELECT COUNT(*) FROM EQSL WHERE EID=99"));
        Assert.Equal("N", Scalar(db, "SELECT EQSLs FROM EQSL WHERE EID=1"));
        Assert.Equal("Y", Scalar(db, "SELECT EQSLs FROM EQSL WHERE EID=2"));
        // The seed SQL puts nothing into AWDTABLE, so this row for QSO 3 is checked as CheckDB
        // left it, with aDXCC N.
        Assert.Equal("N", Scalar(db, "SELECT aDXCC FROM AWDTABLE WHERE aIDQSO=3"));
        Directory.Delete(dir, true);
    }
}
