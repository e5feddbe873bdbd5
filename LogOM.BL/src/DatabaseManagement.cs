/*
 * Manages the single active database connection, either a local SQLite file or a MySQL server, and
 * creates new databases of either kind. Every Connect overload ends in Connect(databaseType,
 * dbConfiguration), which probes the target with a throwaway connection, copies accepted settings
 * into Storage.Storage.TheUserConfiguration.DbConfiguration, sets Storage.Storage.Connected and
 * replaces CurrentDatabase. Subscribers to DatabaseChangedEvent are told of each state change,
 * including whether the schema reports that an upgrade is needed. Disconnect and ClearConnection
 * reset that shared static state, while the DeployDatabase overloads copy a template SQLite file
 * or run a setup script on a MySQL server.
 */
using System;
using System.IO;
using System.Linq;
using LogOM.BE;
using LogOM.Common;
using LogOM.Storage;
using System.Data.SQLite;

namespace LogOM.BL
{
    /// <summary>
    /// Database Management Class
    /// </summary>
    public static class DatabaseManagement
    {
        #region Declaration

        /// <summary>
        /// Delegate to store callback for database changed event
        /// </summary>
        /// <param name="connected">established database connection</param>
        /// <param name="upgradeRequired">whether the database is an old one requiring to upgrade</param>
        /// <param name="databaseType">the database types</param>
        public delegate void DatabaseChangedHandler(bool connected, bool upgradeRequired, DatabaseTypes databaseType);

        /// <summary>
        /// Event that handles database connect or disconnect
        /// </summary>
        public static event DatabaseChangedHandler DatabaseChangedEvent;

        /// <summary>
        /// Database-specific implementation chosen by the last Connect call; it stays null until
        /// Connect runs and is not reset by Disconnect, so callers check Storage.Storage.Connected
        /// before relying on it.
        /// </summary>
        public static AbstractDatabase CurrentDatabase = null;

        #endregion

        #region Functions

        /// <summary>
        /// Builds a new instance on each call rather than returning CurrentDatabase. It reads the
        /// type from the stored user configuration, so Connect writes that type first.
        /// </summary>
        public static AbstractDatabase GetCurrentDatabase()
        {
            // Any type other than SqLite falls through to the MySQL implementation.
            if (Storage.Storage.TheUserConfiguration.DbConfiguration.DatabaseType == DatabaseTypes.SqLite)
            {
                return new SQLiteDatabaseManagement();
            }
            else
            {
                return new MySQLDatabaseManagement();
            }
        }

        /// <summary>
        /// Disconnect database
        /// </summary>
        public static void Disconnect()
        {
            try
            {
                // The flag is cleared before anything else, so callers see the disconnected state
                // even if a later step throws and the exception is swallowed.
                Storage.Storage.Connected = false;
                // Replaces the statistics with a fresh object built from the loaded countries,
                // discarding values gathered while connected.
                Storage.Storage.TheStatistics = new CountryStatistics(Storage.Storage.TheCountries);

                if (DatabaseChangedEvent != null)
                {
                    // Listeners always get connected = false and upgradeRequired = false here,
                    // tagged with the stored database type.
                    DatabaseChangedEvent(Storage.Storage.Connected, false, Storage.Storage.TheUserConfiguration.DbConfiguration.DatabaseType);
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Clears Connection
        /// </summary>
        public static void ClearConnection()
        {
            try
            {
                // Disconnect runs first so listeners are told before the MySQL settings are
                // blanked; Path and DatabaseType are left as they were.
                Disconnect();
                Storage.Storage.TheUserConfiguration.DbConfiguration.Address = string.Empty;
                Storage.Storage.TheUserConfiguration.DbConfiguration.DatabaseName = string.Empty;
                Storage.Storage.TheUserConfiguration.DbConfiguration.Password = string.Empty;
                // 3306 is the standard MySQL port, so a cleared configuration still holds a usable
                // port number instead of zero.
                Storage.Storage.TheUserConfiguration.DbConfiguration.Port = 3306;
                Storage.Storage.TheUserConfiguration.DbConfiguration.User = string.Empty;
            }
            catch
            {
            }
        }

        /// <summary>
        /// Connect Function
        /// </summary>
        /// <param name="databaseType">Database Type</param>
        /// <param name="dbConfiguration">DbConfiguration</param>
        /// <returns>Connection result</returns>
        public static bool Connect(DatabaseTypes databaseType, DatabaseConfiguration dbConfiguration)
        {
            try
            {
                // A reconnect always starts from a disconnected state, which also resets
                // statistics and raises a disconnected event.
                if (Storage.Storage.Connected)
                {
                    Disconnect();
                }

                // The type is stored before GetCurrentDatabase runs, because that method picks its
                // implementation from this stored value.
                Storage.Storage.TheUserConfiguration.DbConfiguration.DatabaseType = databaseType;
                LogWriter.Write(ResourceStrings2.LoadString(-1311006744) + databaseType.ToString() + ResourceStrings2.LoadString(-1311006770), LogWriter.Log4OmLogLevel.Debug);
                CurrentDatabase = GetCurrentDatabase();

                // Connected is false at this point, so this first event tells listeners the type
                // has changed before any connection is tried.
                if (DatabaseChangedEvent != null)
                {
                    DatabaseChangedEvent(Storage.Storage.Connected, false, Storage.Storage.TheUserConfiguration.DbConfiguration.DatabaseType);
                }

                if (databaseType == DatabaseTypes.MySql)
                {
                    // On failure the stored address, credentials and port are left unchanged and
                    // Connected stays false.
                    if (!TestMySql(dbConfiguration))
                    {
                        LogWriter.Write(ResourceStrings2.LoadString(-1311006763), LogWriter.Log4OmLogLevel.Error);
                        return false;
                    }
                    else
                    {
                        // The stored settings are only overwritten after a successful test, so a
                        // bad configuration never replaces a working one.
                        Storage.Storage.Connected = true;
                        LogWriter.Write(ResourceStrings2.LoadString(-1311006845) + dbConfiguration.Address + ResourceStrings2.LoadString(-1311001887) + dbConfiguration.DatabaseName + ResourceStrings2.LoadString(-1311006770), LogWriter.Log4OmLogLevel.Debug);
                        Storage.Storage.TheUserConfiguration.DbConfiguration.Address = dbConfiguration.Address;
                        Storage.Storage.TheUserConfiguration.DbConfiguration.DatabaseName = dbConfiguration.DatabaseName;
                        Storage.Storage.TheUserConfiguration.DbConfiguration.User = dbConfiguration.User;
                        Storage.Storage.TheUserConfiguration.DbConfiguration.Password = dbConfiguration.Password;
                        Storage.Storage.TheUserConfiguration.DbConfiguration.Port = dbConfiguration.Port;
                        // MySQL listeners get up to three events per Connect: disconnected,
                        // connected without upgrade, then connected with the real upgrade flag.
                        if (DatabaseChangedEvent != null)
                        {
                            DatabaseChangedEvent(Storage.Storage.Connected, false, Storage.Storage.TheUserConfiguration.DbConfiguration.DatabaseType);
                        }

                        // The upgrade check uses CurrentDatabase, which reads the connection
                        // settings just copied into the stored configuration.
                        if (CurrentDatabase.DatabaseUpgradeRequired())
                        {
                            if (DatabaseChangedEvent != null)
                            {
                                DatabaseChangedEvent(Storage.Storage.Connected, true, Storage.Storage.TheUserConfiguration.DbConfiguration.DatabaseType);
                            }
                        }
                        else
                        {
                            if (DatabaseChangedEvent != null)
                            {
                                DatabaseChangedEvent(Storage.Storage.Connected, false, Storage.Storage.TheUserConfiguration.DbConfiguration.DatabaseType);
                            }
                        }

                        return true;
                    }
                }
                else if (Storage.Storage.TheUserConfiguration.DbConfiguration.Path != string.Empty && File.Exists(Storage.Storage.TheUserConfiguration.DbConfiguration.Path))
                {
                    // The existence check above reads the stored Path while this test opens
                    // dbConfiguration.Path; the two are the same object when called through
                    // Connect() or Connect(databaseType). A missing or empty stored path goes to
                    // the final else branch without any test.
                    if (!TestSQLite(dbConfiguration.Path))
                    {
                        // Clearing the stored path on a failed test means a later parameterless
                        // Connect skips this branch until a new path is set.
                        Storage.Storage.TheUserConfiguration.DbConfiguration.Path = string.Empty;
                        return false;
                    }
                    else
                    {
                        Storage.Storage.Connected = true;
                        Storage.Storage.TheUserConfiguration.DbConfiguration.Path = dbConfiguration.Path;
                        LogWriter.Write(ResourceStrings2.LoadString(-1311006845) + dbConfiguration.Path + ResourceStrings2.LoadString(-1311006770), LogWriter.Log4OmLogLevel.Debug);
                        // Unlike the MySQL branch, no intermediate connected event is raised, so
                        // SQLite listeners get one event carrying the upgrade flag.
                        if (CurrentDatabase.DatabaseUpgradeRequired())
                        {
                            if (DatabaseChangedEvent != null)
                            {
                                DatabaseChangedEvent(Storage.Storage.Connected, true, Storage.Storage.TheUserConfiguration.DbConfiguration.DatabaseType);
                            }
                        }
                        else
                        {
                            if (DatabaseChangedEvent != null)
                            {
                                DatabaseChangedEvent(Storage.Storage.Connected, false, Storage.Storage.TheUserConfiguration.DbConfiguration.DatabaseType);
                            }
                        }

                        return true;
                    }
                }
                else
                {
                    // Reached for SQLite when the stored path is empty or the file does not exist;
                    // the path is cleared and no event is raised beyond the earlier disconnected
                    // one.
                    Storage.Storage.TheUserConfiguration.DbConfiguration.Path = string.Empty;
                    return false;
                }
            }
            catch (Exception e)
            {
                LogWriter.Write(e);
                // Any exception, including one from the upgrade check, leaves the manager
                // disconnected and raises a disconnected event before returning false.
                Disconnect();
                return false;
            }
        }

        /// <summary>
        /// Connect Function
        /// </summary>
        /// <returns>Connection result</returns>
        public static bool Connect()
        {
            // Reconnects with the type and settings already saved in the user configuration, for
            // example at startup.
            return Connect(Storage.Storage.TheUserConfiguration.DbConfiguration.DatabaseType, Storage.Storage.TheUserConfiguration.DbConfiguration);
        }

        /// <summary>
        /// Connect Function
        /// </summary>
        /// <param name="dbConfiguration">DbConfiguration</param>
        /// <returns>Connection result</returns>
        public static bool Connect(DatabaseConfiguration dbConfiguration)
        {
            // Keeps the stored database type but tests and adopts the given settings.
            return Connect(Storage.Storage.TheUserConfiguration.DbConfiguration.DatabaseType, dbConfiguration);
        }

        /// <summary>
        /// Connect Function
        /// </summary>
        /// <param name="databaseType">Database Type</param>
        /// <returns>Connection result</returns>
        public static bool Connect(DatabaseTypes databaseType)
        {
            // Passes the stored configuration object itself, so the SQLite path check and test
            // read the same path.
            return Connect(databaseType, Storage.Storage.TheUserConfiguration.DbConfiguration);
        }

        #endregion

        #region SQLite

        /// <summary>
        /// Gets the SQLite connection string for a file
        /// </summary>
        /// <param name="fileName">FileName with path</param>
        /// <returns>Connection string</returns>
        private static string GetSQLiteConnectionString(string fileName)
        {
            // The file name is inserted between a fixed prefix and suffix as-is, with no trimming
            // or escaping.
            return ResourceStrings2.LoadString(-1311007136) + fileName + ResourceStrings2.LoadString(-1311007113);
        }

        /// <summary>
        /// Creates a new SQLite file by copying the default database file
        /// </summary>
        /// <param name="fileName">FileName with path</param>
        public static void DeployDatabase(string fileName)
        {
            try
            {
                LogWriter.Write(ResourceStrings2.LoadString(-1311007188) + fileName, LogWriter.Log4OmLogLevel.Debug);

                // The template file in the application folder overwrites any existing file at the
                // target because the overwrite flag is true.
                File.Copy(Constants.Log4OMFolder + ResourceStrings2.LoadString(-1311007216), fileName, true);

                LogWriter.Write(ResourceStrings2.LoadString(-1311007001), LogWriter.Log4OmLogLevel.Debug);
            }
            catch (Exception e)
            {
                LogWriter.Write(ResourceStrings2.LoadString(-1311007034), e);
                // The error is logged and then rethrown, so callers must handle deployment
                // failures themselves.
                throw;
            }
        }

        /// <summary>
        /// Test sqlite connection
        /// </summary>
        /// <param name="fileName">FileName with path</param>
        /// <returns>True if successfull</returns>
        private static bool TestSQLite(string fileName)
        {
            LogWriter.Write(ResourceStrings2.LoadString(-1311007054), LogWriter.Log4OmLogLevel.Debug);

            try
            {
                // Success only means the file could be opened and closed; no schema or content is
                // checked.
                SQLiteConnection con = new SQLiteConnection(GetSQLiteConnectionString(fileName));
                con.Open();
                con.Close();
                LogWriter.Write(ResourceStrings2.LoadString(-1311007077), LogWriter.Log4OmLogLevel.Debug);
                return true;
            }
            catch (Exception e)
            {
                LogWriter.Write(ResourceStrings2.LoadString(-1311008395), e);
                return false;
            }
        }

        /// <summary>
        /// Test sqlite connection
        /// </summary>
        /// <param name="fileName">FileName with path</param>
        /// <returns>True if successfull</returns>
        public static bool Test(string fileName)
        {
            // Same probe as TestSQLite, differing only in its first log message; this public one
            // is for callers outside Connect.
            LogWriter.Write(ResourceStrings2.LoadString(-1311008427), LogWriter.Log4OmLogLevel.Debug);

            try
            {
                SQLiteConnection con = new SQLiteConnection(GetSQLiteConnectionString(fileName));
                con.Open();
                con.Close();
                LogWriter.Write(ResourceStrings2.LoadString(-1311007077), LogWriter.Log4OmLogLevel.Debug);
                return true;
            }
            catch (Exception e)
            {
                LogWriter.Write(ResourceStrings2.LoadString(-1311008395), e);
                return false;
            }
        }
        #endregion

        #region Mysql

        /// <summary>
        /// Gets the Connection String out of parameters
        /// </summary>
        /// <param name="address">Server address</param>
        /// <param name="database">Name of database</param>
        /// <param name="userId">Name of user Id</param>
        /// <param name="password">Password</param>
        /// <param name="port">Port number</param>
        /// <returns></returns>
        public static string getConnString(string address, string database, string userId, string password, int port)
        {
            // Address, database, user and password are trimmed, so surrounding spaces typed in
            // settings do not reach the server. A null argument throws at Trim, which the Test
            // methods catch and report as false.
            return ResourceStrings2.LoadString(-1311008456)
                   + address.Trim()
                   + ResourceStrings2.LoadString(-1311008502)
                   + port.ToString()
                   + ResourceStrings2.LoadString(-1311008489)
                   + database.Trim()
                   + ResourceStrings2.LoadString(-1311008284)
                   + userId.Trim()
                   + ResourceStrings2.LoadString(-1311008268)
                   + password.Trim()
                   + ResourceStrings2.LoadString(-1311008315);
        }

        /// <summary>
        /// Creates a New Sql database from script
        /// </summary>
        /// <param name="address">Server address</param>
        /// <param name="databaseName">Name of database</param>
        /// <param name="userId">UserId</param>
        /// <param name="password">Password</param>
        /// <param name="port">Port</param>
        public static void DeployDatabase(string address, string databaseName, string userId, string password, int port)
        {
            try
            {
                LogWriter.Write(ResourceStrings2.LoadString(-1311008290) + databaseName + ResourceStrings2.LoadString(-1311008322), LogWriter.Log4OmLogLevel.Debug);

                //create server connection string without database
                string connectionString = ResourceStrings2.LoadString(-1311008456)
                                          + address.Trim()
                                          + ResourceStrings2.LoadString(-1311008502)
                                          + port.ToString()
                                          + ResourceStrings2.LoadString(-1311008284)
                                          + userId.Trim()
                                          + ResourceStrings2.LoadString(-1311008268)
                                          + password.Trim()
                                          + ResourceStrings2.LoadString(-1311008315);
                // The logged string stops after the user id, so the password is not written to the
                // log.
                LogWriter.Write(ResourceStrings2.LoadString(-1311008373)
                                + ResourceStrings2.LoadString(-1311008456)
                                + address.Trim()
                                + ResourceStrings2.LoadString(-1311008502)
                                + port.ToString()
                                + ResourceStrings2.LoadString(-1311008284)
                                + userId.Trim(), LogWriter.Log4OmLogLevel.Info);

                //read script
                string innoSetupScript;
                // Loads the setup script from a fixed file in the application folder; a missing
                // file throws into the outer handler, which logs and rethrows.
                StreamReader sr = new StreamReader(Constants.Log4OMFolder + ResourceStrings2.LoadString(-1311008671));
                innoSetupScript = sr.ReadToEnd();
                sr.Close();
                LogWriter.Write(ResourceStrings2.LoadString(-1311008650), LogWriter.Log4OmLogLevel.Info);

                // Every occurrence of the placeholder token in the script is replaced with the
                // requested database name, so one script can create a database of any name.
                innoSetupScript = innoSetupScript.Replace(ResourceStrings2.LoadString(-1311008694), databaseName);

                try
                {
                    // A copy of the prepared script is written to the log folder under a name
                    // containing the database name; any failure here is ignored so it cannot stop
                    // deployment.
                    TextWriter sw = new StreamWriter(Constants.Log4OMLogFolder + ResourceStrings2.LoadString(-1311008675) + databaseName + ResourceStrings2.LoadString(-1311008714));
                    sw.WriteLine(innoSetupScript);
                    sw.Close();
                }
                catch
                {
                }

                //initialize SQL Connection
                using (var conn = new MySql.Data.MySqlClient.MySqlConnection(connectionString))
                {
                    // MySqlScript splits the script text into statements and runs them in order on
                    // the given connection, so the connection is opened first.
                    var script = new MySql.Data.MySqlClient.MySqlScript(conn, innoSetupScript);

                    LogWriter.Write(ResourceStrings2.LoadString(-1311008707), LogWriter.Log4OmLogLevel.Info);
                    conn.Open();
                    LogWriter.Write(ResourceStrings2.LoadString(-1311008743), LogWriter.Log4OmLogLevel.Info);
                    // Execution runs the whole prepared script against the server; an error in any
                    // statement throws into the outer handler.
                    script.Execute();
                    LogWriter.Write(ResourceStrings2.LoadString(-1311008527), LogWriter.Log4OmLogLevel.Debug);
                    conn.Close();
                }
            }
            catch (Exception e)
            {
                LogWriter.Write(ResourceStrings2.LoadString(-1311008545), e);
                // As with the SQLite overload, the failure is logged and rethrown to the caller.
                throw;
            }
        }

        /// <summary>
        /// Test mysql connection
        /// </summary>
        /// <param name="dbConfiguration">Database configuration</param>
        /// <returns>True if successfull</returns>
        private static bool TestMySql(DatabaseConfiguration dbConfiguration)
        {
            LogWriter.Write(ResourceStrings2.LoadString(-1311008630), LogWriter.Log4OmLogLevel.Debug);

            try
            {
                //initialize SQL Connection
                var conn = new MySql.Data.MySqlClient.MySqlConnection(getConnString(dbConfiguration.Address, dbConfiguration.DatabaseName, dbConfiguration.User, dbConfiguration.Password, dbConfiguration.Port));
                // Opening is the entire test: success means the server, port, credentials and
                // database name were all accepted.
                conn.Open();
                conn.Close();
                LogWriter.Write(ResourceStrings2.LoadString(-1311007886), LogWriter.Log4OmLogLevel.Debug);
                return true;
            }
            catch (Exception e)
            {
                LogWriter.Write(ResourceStrings2.LoadString(-1311007921), e);
                return false;
            }
        }

        /// <summary>
        /// Test mysql connection
        /// </summary>
        /// <param name="dbConfiguration">Database configuration</param>
        /// <returns>True if successfull</returns>
        public static bool Test(DatabaseConfiguration dbConfiguration)
        {
            LogWriter.Write(ResourceStrings2.LoadString(-1311007954), LogWriter.Log4OmLogLevel.Debug);

            try
            {
                //initialize SQL Connection
                var conn = new MySql.Data.MySqlClient.MySqlConnection(getConnString(dbConfiguration.Address, dbConfiguration.DatabaseName, dbConfiguration.User, dbConfiguration.Password, dbConfiguration.Port));
                // Same probe as TestMySql, differing only in its first log message; this public
                // one lets callers check settings without changing the stored configuration.
                conn.Open();
                conn.Close();
                LogWriter.Write(ResourceStrings2.LoadString(-1311007886), LogWriter.Log4OmLogLevel.Debug);
                return true;
            }
            catch (Exception e)
            {
                LogWriter.Write(ResourceStrings2.LoadString(-1311007921), e);
                return false;
            }
        }

        #endregion
    }
}
