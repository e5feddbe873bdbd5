/*
 * Checks that CheckDB renames the Sardinian province Carbonia-Iglesias to Sud Sardegna only for
 * QSOs dated from 2017 on. It copies the bundled log database into a fresh temporary folder and
 * seeds two QSOs with that province, one in 2015 and one in 2018. It then runs CheckDB.exe on the
 * copy and reads back the WAIP column.
 */
using System.Diagnostics;
using System.IO;
using Xunit;

public class SardinianProvinceTests
{
    // Carbonia-Iglesias becomes Sud Sardegna only for QSOs from 2017 on, as the other provinces.
    [Fact]
    public void CarboniaIglesiasBecomesSudSardegnaOnlyFrom2017()
    {
        var bin = Path.GetDirectoryName(typeof(SardinianProvinceTests).Assembly.Location);
        // A new folder on each run keeps the bundled database untouched and keeps runs from
        // sharing one copy.
        var dir = Path.Combine(Path.GetTempPath(), "CheckDB.Tests." + System.Guid.NewGuid().ToString("N"));
        var db = Path.Combine(dir, "FilesDataBase", "DB_LOG.mdb");
        Directory.CreateDirectory(Path.GetDirectoryName(db));
        File.Copy(Path.Combine(bin, "FilesDataBase", "DB_LOG.mdb"), db);
        using (var c = new Mono.Data.Sqlite.SqliteConnection("Data Source=" + db))
        {
            c.Open();
            using (var cmd = new Mono.Data.Sqlite.SqliteCommand(
                "INSERT INTO mylog (ID, MYCALL, CALLSIGN, DATAUTC, CODEDXCC, MODO, WAIP) VALUES (1, 'IK1ABC', 'IS0AAA', '2015-05-01 08:00:00', 248, 'SSB', '[CI] CARBONIA-IGLESIAS');" +
                "INSERT INTO mylog (ID, MYCALL, CALLSIGN, DATAUTC, CODEDXCC, MODO, WAIP) VALUES (2, 'IK1ABC', 'IS0BBB', '2018-05-01 08:00:00', 248, 'SSB', '[CI] CARBONIA-IGLESIAS');", c))
                cmd.ExecuteNonQuery();
        }
        // CheckDB gets the copy's path inside a Jet OLE DB connection string, quoted so that it
        // arrives as a single argument.
        var conn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + dir + "\\FilesDataBase\\DB_LOG.mdb;";
        using (var p = Process.Start(new ProcessStartInfo(Path.Combine(bin, "CheckDB.exe"), "\"" + conn + "\"") { UseShellExecute = false, CreateNoWindow = true }))
            Assert.True(p.WaitForExit(60000));
        using (var c = new Mono.Data.Sqlite.SqliteConnection("Data Source=" + db))
        {
            c.Open();
            using (var cmd = new Mono.Data.Sqlite.SqliteCommand("SELECT WAIP FROM mylog ORDER BY ID", c))
            using (var r = cmd.ExecuteReader())
            {
                // Rows are read in ID order: ID 1, dated 2015, keeps the old province, and ID 2,
                // dated 2018, becomes [SU].
                Assert.True(r.Read()); Assert.Equal("[CI] CARBONIA-IGLESIAS", r.GetString(0));
                Assert.True(r.Read()); Assert.Equal("[SU] SUD SARDEGNA", r.GetString(0));
            }
        }
        // Removal is reached only when every assert passed.
        Directory.Delete(dir, true);
    }
}
