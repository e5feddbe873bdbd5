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
    static readonly string Bin = Path.GetDirectoryName(typeof(CheckDBTests).Assembly.Location);

    /// <summary>A fresh program folder holding FilesDataBase\DB_LOG.mdb made from the schema.</summary>
    static string NewLogFolder()
    {
        var dir = Path.Combine(Path.GetTempPath(), "CheckDB.Tests." + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(Path.Combine(dir, "FilesDataBase"));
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
        var info = new ProcessStartInfo(Path.Combine(Bin, "CheckDB.exe"), "\"" + conn + "\"") { UseShellExecute = false, CreateNoWindow = true };
        using (var p = Process.Start(info))
        {
            Assert.True(p.WaitForExit(60000));
            Assert.Equal(0, p.ExitCode);
        }

        Assert.Equal(996L, Scalar(db, "SELECT CODEDXCC FROM mylog WHERE ID=1"));
        Assert.Equal(522L, Scalar(db, "SELECT CODEDXCC FROM mylog WHERE ID=2"));
        Assert.Equal("PSK31", Scalar(db, "SELECT MODO FROM mylog WHERE ID=1"));
        Assert.Equal("JN44", Scalar(db, "SELECT MYLOCATOR FROM mylog WHERE ID=1"));
        Assert.Equal("JN33", Scalar(db, "SELECT MYLOCATOR FROM mylog WHERE ID=2"));
        Assert.Equal("IK1ABC", Scalar(db, "SELECT OPERATOR FROM mylog WHERE ID=3"));
        Assert.Equal("[OT] OLBIA-TEMPIO (DELETED)", Scalar(db, "SELECT WAIP FROM mylog WHERE ID=3"));
        // the missing EQSL rows are inserted with 'N', the orphan one deleted, the one set kept
        Assert.Equal(3L, Scalar(db, "SELECT COUNT(*) FROM EQSL"));
        Assert.Equal(0L, Scalar(db, "SELECT COUNT(*) FROM EQSL WHERE EID=99"));
        Assert.Equal("N", Scalar(db, "SELECT EQSLs FROM EQSL WHERE EID=1"));
        Assert.Equal("Y", Scalar(db, "SELECT EQSLs FROM EQSL WHERE EID=2"));
        Assert.Equal("N", Scalar(db, "SELECT aDXCC FROM AWDTABLE WHERE aIDQSO=3"));
        Directory.Delete(dir, true);
    }
}

/// <summary>Jobs of the other programs that rest on the OleDb / JRO stand-in's translation of their Jet SQL.</summary>
public class JetStandInTests
{
    static string NewLog()
    {
        var db = Path.Combine(Path.GetTempPath(), "CheckDB.Tests." + Guid.NewGuid().ToString("N") + ".mdb");
        File.Copy(Path.Combine(Path.GetDirectoryName(typeof(JetStandInTests).Assembly.Location), "FilesDataBase", "DB_LOG.mdb"), db);
        return db;
    }

    [Fact]
    public void Startup_version_check_reads_the_schema_version_with_TOP()
    {
        // BBlogger's start: "select top 1 * from VersioneDB" filled into a DataSet; "1" takes the CheckDB branch
        var db = NewLog();
        using (var conn = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + db + ";"))
        {
            var ds = new DataSet();
            new OleDbDataAdapter("select top 1 * from VersioneDB", conn).Fill(ds, "mylog");
            Assert.Equal("1", ds.Tables[0].Rows[0]["Versione"]);
        }
        File.Delete(db);
    }

    [Fact]
    public void Duplicate_check_finds_a_contact_written_with_a_Jet_date_literal()
    {
        // BBlogger writes DATAUTC as DTsql's #MM/dd/yyyy HH:mm:ss# and looks duplicates up by Year/Month/Day/Hour/Minute
        var db = NewLog();
        using (var conn = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + db + ";"))
        {
            conn.Open();
            new OleDbCommand("INSERT INTO mylog (MYCALL, CALLSIGN, DATAUTC, BANDA) VALUES ('IK1ABC', 'DL1XYZ', #03/05/2021 14:07:09#, '20m')", conn).ExecuteNonQuery();
            var sql = "SELECT callsign FROM mylog WHERE CALLSIGN='DL1XYZ' AND Year(DATAUTC) = 2021 AND Month(DATAUTC) = 3 AND Day(DATAUTC) = 5 AND Hour(DATAUTC) = 14 AND Minute(DATAUTC) = 7;";
            using (var r = new OleDbCommand(sql, conn).ExecuteReader())
            {
                Assert.True(r.HasRows);
                Assert.True(r.Read());
                Assert.Equal("DL1XYZ", r["callsign"]);
            }
        }
        File.Delete(db);
    }

    [Fact]
    public void BackupRestore_compacts_the_log_through_JRO_as_it_calls_it()
    {
        // 026's Backup/Elabora: a JRO.JetEngine, then InvokeMember("CompactDatabase", source, dest)
        var db = NewLog();
        var dest = db.Replace(".mdb", "2.mdb");
        var jro = new OleDbStandIn::JRO.JetEngine();
        object[] args = { "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + db + ";Jet OLEDB:Engine Type=5;", "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + dest + ";Jet OLEDB:Engine Type=5;" };
        jro.GetType().InvokeMember("CompactDatabase", System.Reflection.BindingFlags.InvokeMethod, null, jro, args);
        using (var conn = new OleDbConnection("Data Source=" + dest))
        {
            conn.Open();
            Assert.Equal("1", new OleDbCommand("SELECT Versione FROM VersioneDB", conn).ExecuteScalar());
        }
        File.Delete(db); File.Delete(dest);
    }
}
