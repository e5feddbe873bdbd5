/*
 * Tests SQLiteDatabaseManagement on a throwaway SQLite file in the temp folder that holds only the
 * tables and columns each test's queries need. WithDatabase points the shared user configuration
 * at that file and marks the storage connected, runs the statements that build it, hands the test
 * the database object and its connection string, and in every case restores the old path and flag,
 * clears the connection pools and deletes the file. The collection name puts these tests with the
 * web service tests, which also change the shared storage settings, so xUnit never runs them at
 * the same time.
 */
using System;
using System.Data.SQLite;
using System.IO;
using LogOM.BE;
using LogOM.BL;
using Xunit;

namespace LogOMBLTests
{
    /// <summary>The SQLite log database, on a file made here with the tables and columns its queries use.</summary>
    [Collection("LogOM.BL storage")]
    public class SQLiteDatabaseTests
    {
        [Fact]
        public void UpgradeFrom2007000KeepsTheDatabaseVersion()
        {
            // The config table carries version 2007000; the test only requires that the
            // DATABASE_VERSION row still has a value after DatabaseUpgradeRequired has run.
            WithDatabase("CREATE TABLE config (ID, VALUE, DESCRIPTION); INSERT INTO config VALUES ('DATABASE_VERSION', '2007000', 'DATABASE VERSION')", (database, connectionString) =>
            {
                database.DatabaseUpgradeRequired();

                Assert.NotNull(Scalar(connectionString, "SELECT VALUE FROM config WHERE id = 'DATABASE_VERSION'"));
            });
        }

        [Fact]
        public void SmallLogHoldsAsManyQsosAsAsked()
        {
            WithDatabase(LogTable + "; " + LogRow(1) + "; " + LogRow(2) + "; " + LogRow(3), (database, connectionString) =>
            {
                // Three rows are stored: a count of 2 returns two of them, and 0 returns all
                // three, so zero acts as no limit.
                Assert.Equal(2, database.GetSmallLog(2).Count);
                Assert.Equal(3, database.GetSmallLog(0).Count);
            });
        }

        [Fact]
        public void HrdLogListsAQsoNotYetOnHrdLog()
        {
            // The HRDLOG table is left empty, so QSO 1 has no entry there and comes back with
            // HrdLogId 0.
            WithDatabase(LogTable + "; " + LogRow(1) + "; CREATE TABLE HRDLOG (ID, QSO_ID, CALL, QSO_DATE, TIME_ON)", (database, connectionString) =>
            {
                HrdLog hrdLog = database.GetHrdLog(new QueryParameters());

                Assert.Single(hrdLog);
                Assert.Equal(1L, hrdLog[0].QsoId);
                Assert.Equal(0L, hrdLog[0].HrdLogId);
            });
        }

        /// <summary>
        /// The columns carry no types, which SQLite allows, and the values are stored as given by
        /// LogRow.
        /// </summary>
        private const string LogTable = "CREATE TABLE Log (ID, CALL, QSO_DATE, TIME_ON, QSO_DATE_OFF, TIME_OFF, RST_SENT, RST_RCVD, MODE, COUNTRY, BAND, SRX_STRING, STX_STRING, IOTA, IOTA_ISLAND_ID, NAME, CONTEST_ID, STX, SRX, CONTEST)";

        private static string LogRow(int id)
        {
            // The id is appended to the call and to "2024031", so id 1 gives K1AB1 on 20240311 and
            // only ids 1 to 9 give real dates.
            return "INSERT INTO Log VALUES ('" + id + "', 'K1AB" + id + "', '2024031" + id + "', '143200', '2024031" + id + "', '143500', '59', '59', 'SSB', 'United States', '20m', '', '', '', '', 'John', '', '', '', 0)";
        }

        /// <summary>Runs test on a new database file made by the given statements, with the storage connected to it.</summary>
        private static void WithDatabase(string statements, Action<SQLiteDatabaseManagement, string> test)
        {
            // The current path and connection flag are kept here and put back in the finally
            // block, so later tests see the user's settings again.
            var config = LogOM.Storage.Storage.TheUserConfiguration.DbConfiguration;
            string path = config.Path;
            bool connected = LogOM.Storage.Storage.Connected;
            string fileName = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".db");
            try
            {
                // The path is set before the storage object is made and asked for its connection
                // string, which the statements below then open to build the tables.
                config.Path = fileName;
                LogOM.Storage.Storage.Connected = true;
                var database = new SQLiteDatabaseManagement();
                using (var connection = new SQLiteConnection(database.GetConnString()))
                {
                    connection.Open();
                    // All statements run in one command; System.Data.SQLite executes
                    // semicolon-separated statements one after another.
                    new SQLiteCommand(statements, connection).ExecuteNonQuery();
                }
                test(database, database.GetConnString());
            }
            finally
            {
                config.Path = path;
                LogOM.Storage.Storage.Connected = connected;
                // Pooled connections can keep the file open, so ClearAllPools closes them before
                // File.Delete.
                SQLiteConnection.ClearAllPools();
                File.Delete(fileName);
            }
        }

        /// <summary>
        /// Opens a connection of its own and returns the first column of the first row, or null
        /// when the query finds nothing.
        /// </summary>
        private static object Scalar(string connectionString, string query)
        {
            using (var connection = new SQLiteConnection(connectionString))
            {
                connection.Open();
                return new SQLiteCommand(query, connection).ExecuteScalar();
            }
        }
    }
}
