/*
 * Builds the SQL of a digital-mode search from a list holding only SSB and CW. It runs that SQL on
 * an in-memory SQLite table with one SSB row and expects no match.
 */
using System.Collections.Generic;
using System.Data.SQLite;
using LogOM.BE;
using Xunit;

namespace LogOMBLTests
{
    public class DigitalSearchTests
    {
        [Fact]
        public void DigitalSearchWithNoDigitalModeListedMatchesNoPhoneQso()
        {
            var search = new QueryParameters();
            search.AddDigitalSearch(new List<string> { "SSB", "CW" });

            using (var db = new SQLiteConnection("Data Source=:memory:"))
            {
                db.Open();
                // The column is untyped, and its one SSB row is the only candidate.
                new SQLiteCommand("CREATE TABLE Log (MODE); INSERT INTO Log VALUES ('SSB');", db).ExecuteNonQuery();
                // The fragments start with AND and follow a base condition.
                string sql = "SELECT COUNT(*) FROM Log WHERE 1=1";
                foreach (QueryParameter parameter in search)
                    sql += " " + parameter.Query;

                // SQLite returns COUNT(*) as a long, hence 0L.
                Assert.Equal(0L, new SQLiteCommand(sql, db).ExecuteScalar());
            }
        }
    }
}
