/*
 * Stores and retrieves QSO records in a MySQL table named log, keeps upload records in HRDLOG, and
 * computes country, IOTA, SOTA and locator statistics from the same table, as the MySQL
 * implementation of AbstractDatabase. Each database operation checks Storage.Storage.Connected,
 * opens its own MySqlConnection from GetConnectionString and closes it before returning, so no
 * connection is held between calls. Reads build SQL from QueryParameters, pasting in column names
 * and operators while binding values, and turn rows into QSO objects by position through
 * GetLogSelectQueryFields and ParseQso. Writes bind every QSO field through
 * AddParametersQsoCommand to insert, update or merge text. SaveLog and MergeLogs run a whole log
 * in one transaction, while the single-QSO methods run without one. Progress and completion flow
 * out through OnWorkedEvent and OnOperationCompletedEvent, and the SQLDebugMode and DebugMode
 * flags in Storage.Storage switch on extra logging.
 */
using System;
using System.Collections.Generic;
using System.Data;
using LogOM.BE;
using LogOM.Common;
using LogOM.Storage;
using MySql.Data.MySqlClient;
using HrdLogQSO = LogOM.BE.HrdLogQSO;

namespace LogOM.BL
{
    /// <summary>
    /// The class declares no fields, and all settings come from the static Storage.Storage on each
    /// call. A change to the stored database configuration therefore takes effect from the next
    /// method call, with no need to rebuild this object.
    /// </summary>
    public class MySQLDatabaseManagement : AbstractDatabase
    {
        #region Constructor

        /// <summary>
        /// There is nothing to initialise here, because GetConnectionString reads the connection
        /// settings afresh on every call.
        /// </summary>
        public MySQLDatabaseManagement()
        { }

        #endregion

        #region Private Methods

        /// <summary>
        /// The string is rebuilt from Storage.Storage.TheUserConfiguration.DbConfiguration each
        /// time, so the address, port, database, user and password in effect at call time are used.
        /// The values are joined as-is into key=value pairs separated by semicolons. The connection
        /// timeout of 30 is in seconds, which bounds how long Open waits for the server before it
        /// fails.
        /// </summary>
        private string GetConnectionString()
        {
            return "server=" + Storage.Storage.TheUserConfiguration.DbConfiguration.Address + ";port=" +
                   Storage.Storage.TheUserConfiguration.DbConfiguration.Port + ";database=" +
                   Storage.Storage.TheUserConfiguration.DbConfiguration.DatabaseName + ";userid=" +
                   Storage.Storage.TheUserConfiguration.DbConfiguration.User + ";password=" +
                   Storage.Storage.TheUserConfiguration.DbConfiguration.Password + ";connection timeout=30";
        }

        #endregion

        public override DatabaseTypes GetDatabaseType()
        {
            return DatabaseTypes.MySqlCe;
        }

        /// <summary>
        /// Both fields are trimmed before being embedded, and no quoting is added, so they must be
        /// column names or already-quoted literals.
        /// </summary>
        public override string ConcatenateFields(string field1, string field2)
        {
            // For example, ConcatenateFields(" Call ", "Band") yields "CONCAT(Call,Band)". Only
            // the outer whitespace is removed from each field, and nothing inside it is altered.
            return "CONCAT(" + field1.Trim() + "," + field2.Trim() + ")";
        }

        /// <summary>
        /// This passes the call straight to the base implementation. The value means different
        /// things at different call sites: SaveQso passes 1 for each saved QSO, GetSmallLog passes
        /// the total row count, and SaveLog's default branch passes the QSO's position in the log.
        /// </summary>
        public override void OnWorkedEvent(int value, string message)
        {
            base.OnWorkedEvent(value, message);
        }

        /// <summary>
        /// This passes the call straight to the base implementation. Every call in this class pairs
        /// ResultOk false with an exception object and ResultOk true with null, so handlers can
        /// rely on the exception only when the result is false.
        /// </summary>
        public override void OnOperationCompletedEvent(bool ResultOk, object exception)
        {
            base.OnOperationCompletedEvent(ResultOk, exception);
        }

        /// <summary>
        /// An empty name means no database is connected.
        /// </summary>
        public override string GetDatabaseName()
        {
            // Connected is the shared flag that the database methods check first. While it is
            // false, the configured name is withheld even if the configuration holds one.
            if (Storage.Storage.Connected)
            {
                return Storage.Storage.TheUserConfiguration.DbConfiguration.DatabaseName;
            }
            else
            {
                return String.Empty;
            }
        }

        /// <summary>
        /// A positive items value keeps only the first items rows of the default Id-descending
        /// order. For example, 50 returns the 50 QSOs with the highest Ids.
        /// </summary>
        public override Log GetLog(int items)
        {
            return GetLog(new QueryParameters(), items);
        }

        /// <summary>
        /// Zero items means no limit in the central GetLog, so this returns every row, highest Id
        /// first.
        /// </summary>
        public override Log GetLog()
        {
            return GetLog(new QueryParameters(), 0);
        }

        /// <summary>
        /// This builds a single LIKE condition on the Call column. The QueryParameter is created
        /// fresh on each call, so the "%" that GetLog writes back into it cannot build up across
        /// repeated searches.
        /// </summary>
        public override Log GetLogByCallsign(string callsign)
        {
            QueryParameters parameters = new QueryParameters();

            QueryParameter parameter = new QueryParameter();
            parameter.TableColumn = "Call";
            parameter.ParamName = "Call";
            parameter.ParamOperator = "LIKE";
            // The leading "%" here plus the "%" GetLog appends for LIKE makes this a contains
            // match. For example, "DL1" matches "%DL1%".
            parameter.ParamValue = "%" + callsign;
            parameters.Add(parameter);

            return GetLog(parameters, 0);
        }

        public override Log GetLog(QueryParameters parameters)
        {
            return GetLog(parameters, 0);
        }

        /// <summary>
        /// Sorting is applied without a filter. A non-empty sort list replaces the default Id DESC
        /// ordering entirely, and no Id tiebreaker is added.
        /// </summary>
        public override Log GetLog(SortParameters parameters)
        {
            return GetLog(new QueryParameters(), 0, parameters);
        }

        public override Log GetLog(QueryParameters parameters, SortParameters sortParameters)
        {
            return GetLog(parameters, 0, sortParameters);
        }

        /// <summary>
        /// An empty SortParameters makes the central method fall back to ORDER BY Id DESC.
        /// </summary>
        public override Log GetLog(QueryParameters parameters, int items)
        {
            return GetLog(parameters, items, new SortParameters());
        }

        /// <summary>
        /// Central query: builds a WHERE from the parameters joined with AND, orders by the sort
        /// list or by Id descending, and limits the result to `items` rows when items &gt; 0.
        /// Column names and operators are pasted into the SQL text, while values are bound as
        /// parameters.
        /// </summary>
        public override Log GetLog(QueryParameters parameters, int items, SortParameters sortParameters)
        {
            // A disconnected call goes to the else branch and returns an empty Log without trying
            // to connect.
            if (Storage.Storage.Connected)
            {
                MySqlConnection logConnection = null;
                try
                {
                    // Each call opens its own connection, and the finally block closes it. This
                    // holds on the rethrow path too, so no connection outlives the call.
                    logConnection = new MySqlConnection(GetConnectionString());
                    logConnection.Open();

                    // query1Ok records whether " WHERE " has been written yet. After the first
                    // parameter, it switches the separator to " AND " for each later one.
                    var query1Ok = false;
                    string filter = String.Empty;
                    // For two parameters, the filter reads " WHERE " followed by the first
                    // condition, " AND ", and then the second condition. Each condition is
                    // followed by a space and that parameter's Query text, so the filter always
                    // ends in whitespace when it is not empty.
                    foreach (var parameter in parameters)
                    {
                        if (!query1Ok)
                        {
                            filter += " WHERE ";
                            query1Ok = true;
                        }
                        else
                        {
                            filter += " AND ";
                        }
                        if (!string.IsNullOrEmpty(parameter.ParamName))
                        {
                            // The condition is a ResourceStrings2 fragment followed by the column,
                            // the operator and a placeholder named after ParamName. The
                            // placeholder must match the binding that the loop below adds for the
                            // same parameter, or the command fails for want of a value.
                            filter += ResourceStrings2.LoadString(-1311034711) + parameter.TableColumn + " " + parameter.ParamOperator + " @" +
                                      parameter.ParamName;
                        }
                        // Query is appended even when ParamName is empty, which lets a parameter
                        // contribute a raw SQL fragment with no bound value.
                        filter += " " + parameter.Query;
                    }

                    string logSql = string.Empty;
                    if (sortParameters.Count == 0)
                    {
                        // The filter already starts with a space when present, and "ORDER BY"
                        // directly follows it, so an empty filter still yields valid "... FROM log
                        // ORDER BY".
                        logSql = "SELECT " + GetLogSelectQueryFields() + " " + filter + "ORDER BY Id " +
                                 "DESC; ";
                    }
                    else
                    {
                        // For example, sorting on Band ascending and then QsoDate descending
                        // appends "Band ASC,QsoDate DESC" after "ORDER BY ". The entries are
                        // joined by commas in the order the SortParameters list holds them.
                        logSql = "SELECT " + GetLogSelectQueryFields() + " " + filter + "ORDER BY ";
                        var query3Ok = false;
                        foreach (var sortParameter in sortParameters)
                        {
                            if (query3Ok)
                            {
                                logSql += ",";
                            }
                            query3Ok = true;
                            // OrderBy and OrderType are pasted in verbatim, so they must be a
                            // column name and a direction the server accepts. Unlike the default
                            // branch, this one adds no trailing semicolon.
                            logSql += sortParameter.OrderBy + " " + sortParameter.OrderType;
                        }
                    }

                    Log log = new Log();

                    // In SQLDebugMode, the full SQL text is written at Info level, and each bound
                    // value is written later in the binding loop.
                    if (Storage.Storage.SQLDebugMode)
                    {
                        LogWriter.Write(logSql, LogWriter.Log4OmLogLevel.Info);
                    }

                    var logCommand = new MySqlCommand(logSql, logConnection);
                    using (logCommand)
                    {
                        logCommand.CommandType = CommandType.Text;
                        // Binding follows the same test as the filter loop. A parameter with an
                        // empty ParamName got no placeholder and is skipped here as well, so each
                        // @name in the SQL receives exactly one value.
                        foreach (var parameter in parameters)
                        {
                            if (!string.IsNullOrEmpty(parameter.ParamName))
                            {
                                // The trailing "%" is written back into the caller's parameter
                                // object. Passing the same QueryParameters again appends another
                                // "%".
                                if (parameter.ParamOperator.ToUpper() == "LIKE")
                                {
                                    parameter.ParamValue += "%";
                                }

                                if (Storage.Storage.SQLDebugMode)
                                {
                                    LogWriter.Write("@" + parameter.ParamName + " " + parameter.ParamOperator + " " + parameter.ParamValue, LogWriter.Log4OmLogLevel.Info);
                                }

                                // AddWithValue infers the database type from the .NET type of
                                // ParamValue, so the type the caller stores there decides how the
                                // value is compared.
                                logCommand.Parameters.AddWithValue(parameter.ParamName, parameter.ParamValue);
                            }
                        }

                        // record starts at 1 and rises after every row, so after n rows it holds n
                        // + 1, and that value is what OnWorkedEvent receives below. For example,
                        // 10 rows report 11, whereas GetSmallLog starts at 0 and would report 10.
                        int record = 1;
                        var result = logCommand.ExecuteReader();
                        using (result)
                        {
                            while (result.Read())
                            {
                                // All rows are still read when a limit is set. Rows beyond `items`
                                // are skipped, not left unfetched, so the query cost does not
                                // shrink with the limit.
                                if (items > 0)
                                {
                                    if (record <= items)
                                    {
                                        // With items = 3 and 10 rows, rows 1 to 3 are parsed
                                        // through ParseQso, and rows 4 to 10 are read and dropped.
                                        log.Add(ParseQso(result));
                                    }
                                    record++;
                                }
                                else
                                {
                                    log.Add(ParseQso(result));
                                    record++;
                                }
                            }
                            result.Close();

                            try
                            {
                                // A progress handler that throws is swallowed here, so it cannot
                                // discard a log that was already read in full.
                                OnWorkedEvent(record, string.Empty);
                            }
                            catch
                            {
                                // ignored
                            }
                        }
                    }

                    // Returning from inside try still runs the finally block, which closes the
                    // connection after the Log has been built.
                    return log;
                }
                catch (Exception ex)
                {
                    // The error is logged before it is rethrown, so it reaches the log file even
                    // if a caller higher up swallows it.
                    LogWriter.Write("An error occurred while getting the log.", ex);
                    // Unlike the other readers, this one rethrows, so callers see database errors
                    // instead of an empty log.
                    throw;
                }
                finally
                {
                    // logConnection is null only if creating it threw. State is checked because
                    // Open itself may have failed and left the connection closed.
                    if (logConnection != null)
                    {
                        if (logConnection.State == ConnectionState.Open)
                        {
                            logConnection.Close();
                        }
                    }
                }
            }
            else
            {
                // Without a connection the result is an empty log, not an error.
                return new Log();
            }
        }

        public override Log GetSmallLogByCallsign(string callsign)
        {
            QueryParameters parameters = new QueryParameters();

            QueryParameter parameter = new QueryParameter();
            parameter.TableColumn = "Call";
            parameter.ParamName = "Call";
            parameter.ParamOperator = "LIKE";
            // Same contains match as GetLogByCallsign, using the reduced column set.
            parameter.ParamValue = "%" + callsign;
            parameters.Add(parameter);

            return GetSmallLog(parameters, 0);
        }

        /// <summary>
        /// Here items works as in GetSmallLog's limit check: any value of 0 or less returns every
        /// row.
        /// </summary>
        public override Log GetSmallLog(int items)
        {
            return GetSmallLog(new QueryParameters(), items);
        }

        /// <summary>
        /// Lightweight variant that selects only the columns needed for lists. The indexes below
        /// must follow this SELECT's order, not the full field list.
        /// </summary>
        public override Log GetSmallLog(QueryParameters parameters, int items)
        {
            if (Storage.Storage.Connected)
            {
                MySqlConnection logConnection = null;
                try
                {
                    logConnection = new MySqlConnection(GetConnectionString());
                    logConnection.Open();

                    var query1Ok = false;
                    string filter = String.Empty;

                    // The filter is built exactly as in GetLog: WHERE before the first condition,
                    // AND before each later one, and each parameter's Query text after its
                    // condition. It therefore accepts the same QueryParameters objects.
                    foreach (var parameter in parameters)
                    {
                        if (!query1Ok)
                        {
                            filter += " WHERE ";
                            query1Ok = true;
                        }
                        else
                        {
                            filter += " AND ";
                        }
                        if (!string.IsNullOrEmpty(parameter.ParamName))
                        {
                            filter += ResourceStrings2.LoadString(-1311034711) + parameter.TableColumn + " " + parameter.ParamOperator + " @" +
                                      parameter.ParamName;
                        }
                        filter += " " + parameter.Query;
                    }

                    // The filter supplies its own leading space, and "ORDER BY" follows it
                    // directly.
                    var logSql = "SELECT Id, Call, QsoDate, Time_On, QsoDateOff, TimeOff, RstSent, RstRcvd, Mode, Country, Band, SrxString, StxString, Iota, IotaIslandId, Name, ContestId, Stx, Srx, Contest FROM log " + filter + "ORDER BY Id " +
                                 "DESC; ";

                    // The SQL is logged before the bound values, which the binding loop writes one
                    // by one.
                    if (Storage.Storage.SQLDebugMode)
                    {
                        LogWriter.Write(logSql, LogWriter.Log4OmLogLevel.Info);
                    }

                    Log log = new Log();

                    var logCommand = new MySqlCommand(logSql, logConnection);
                    using (logCommand)
                    {
                        logCommand.CommandType = CommandType.Text;
                        // This binding loop mirrors GetLog's. Parameters without a ParamName are
                        // skipped, and a LIKE value gets its "%" suffix written back into the
                        // caller's object.
                        foreach (var parameter in parameters)
                        {
                            if (!string.IsNullOrEmpty(parameter.ParamName))
                            {
                                if (parameter.ParamOperator.ToUpper() == "LIKE")
                                {
                                    parameter.ParamValue += "%";
                                }

                                if (Storage.Storage.SQLDebugMode)
                                {
                                    LogWriter.Write("@" + parameter.ParamName + " " + parameter.ParamOperator + " " + parameter.ParamValue, LogWriter.Log4OmLogLevel.Info);
                                }

                                logCommand.Parameters.AddWithValue(parameter.ParamName, parameter.ParamValue);
                            }
                        }

                        // record counts every row read, including rows past the limit, so
                        // OnWorkedEvent receives the full row count. For example, items = 2 with 5
                        // rows adds the first 2 QSOs and reports 5.
                        int record = 0;
                        var result = logCommand.ExecuteReader();
                        using (result)
                        {
                            while (result.Read())
                            {
                                record++;
                                // An items value of 0 or less disables the limit. Otherwise row k
                                // is kept only while k <= items, so items = 1 keeps just the first
                                // row returned, which is the highest Id.
                                if (items <= 0 || record <= items)
                                {
                                    QSO qso = new QSO();
                                    // The Id is read as text and parsed into a long. A value that
                                    // does not parse throws, and the catch below turns that into
                                    // an empty log.
                                    qso.QsoId = long.Parse(result.GetString(0));
                                    qso.Call = result.GetString(1);
                                    qso.QsoDate = result.GetString(2);
                                    // Unlike ParseQso, TimeOn and TimeOff are copied here without
                                    // six-digit padding, and Mode is not normalised. Small-log
                                    // QSOs can therefore differ in form from the same rows read
                                    // through GetLog.
                                    qso.TimeOn = result.GetString(3);
                                    qso.QsoDateOff = result.GetString(4);
                                    qso.TimeOff = result.GetString(5);
                                    qso.RstSent = result.GetString(6);
                                    qso.RstRcvd = result.GetString(7);
                                    qso.Mode = result.GetString(8);
                                    qso.Country = result.GetString(9);
                                    qso.Band = result.GetString(10);
                                    qso.SrxString = result.GetString(11);
                                    qso.StxString = result.GetString(12);
                                    qso.Iota = result.GetString(13);
                                    qso.IotaIslandId = result.GetString(14);
                                    qso.Name = result.GetString(15);
                                    qso.ContestId = result.GetString(16);
                                    qso.Stx = result.GetString(17);
                                    qso.Srx = result.GetString(18);
                                    // Contest is the only non-text column in this layout. Its
                                    // column must be readable through GetBoolean, or every row
                                    // throws and the result is an empty log.
                                    qso.Contest = result.GetBoolean(19);
                                    log.Add(qso);
                                }
                            }
                            result.Close();

                            try
                            {
                                OnWorkedEvent(record, string.Empty);
                            }
                            catch
                            {
                                // ignored
                            }
                        }
                    }

                    return log;
                }
                catch (Exception ex)
                {
                    LogWriter.Write("An error occurred while getting the small log.", ex);

                    // Errors are logged and turned into an empty log, unlike GetLog, which
                    // rethrows.
                    return new Log();
                }
                finally
                {
                    if (logConnection != null)
                    {
                        if (logConnection.State == ConnectionState.Open)
                        {
                            logConnection.Close();
                        }
                    }
                }
            }
            else
            {
                return new Log();
            }
        }

        /// <summary>
        /// Looks up a QSO by its natural key (call, date, time on, mode, band). If several rows
        /// match, the last one read wins.
        /// </summary>
        public override QSO GetQso(string call, string date, string time, string mode, string band)
        {
            if (Storage.Storage.Connected)
            {
                try
                {
                    using (MySqlConnection connection = new MySqlConnection(GetConnectionString()))
                    {
                        connection.Open();

                        // Matching is exact equality on all five columns, so the values must be
                        // passed in stored form. Rows saved by this class have Mode normalised by
                        // FixModeToInternal and Time_On padded to six digits. A time of "1234"
                        // therefore does not match a row stored as "123400".
                        string sql = "SELECT " + GetLogSelectQueryFields() +
                                     " WHERE Call = @Call" +
                                     " AND QsoDate = @QsoDate " +
                                     " AND Time_On = @TimeOn " +
                                     " AND Mode = @Mode " +
                                     " AND Band = @Band";

                        if (Storage.Storage.SQLDebugMode)
                        {
                            LogWriter.Write(sql, LogWriter.Log4OmLogLevel.Info);
                        }

                        QSO qso = new QSO();
                        // IsError stays true only if the query throws. When nothing matches, the
                        // default QSO is returned with IsError false, so callers must tell "not
                        // found" apart from "found" by its content.
                        qso.IsError = true;
                        var command = new MySqlCommand(sql, connection);
                        using (command)
                        {
                            // Each of the five values is bound by name, so the SQL text carries no
                            // caller data. Empty strings are compared literally and match only
                            // rows that store an empty value.
                            command.Parameters.AddWithValue("Call", call);
                            command.Parameters.AddWithValue("QsoDate", date);
                            command.Parameters.AddWithValue("TimeOn", time);
                            command.Parameters.AddWithValue("Mode", mode);
                            command.Parameters.AddWithValue("Band", band);

                            var result = command.ExecuteReader();
                            using (result)
                            {
                                while (result.Read())
                                {
                                    qso = ParseQso(result);
                                }
                                result.Close();
                                qso.IsError = false;
                            }
                        }

                        return qso;
                    }
                }
                catch (Exception ex)
                {
                    // The values are concatenated only for the log message and are never executed.
                    string s = " WHERE Call = " + call +
                                     " AND QsoDate = " + date +
                                     " AND TimeOn = " + time +
                                     " AND Mode = " + mode +
                                     " AND Band = " + band + ";";
                    LogWriter.Write("An error occurred while getting the QSO." + s, ex);

                    var qso = new QSO();
                    qso.IsError = true;
                    return qso;
                }
            }
            else
            {
                // A disconnected call returns a new QSO without setting IsError here, so the
                // result alone does not show that no connection existed.
                return new QSO();
            }
        }

        /// <summary>
        /// If no row has this Id, an empty QSO is returned, and read or connection errors give the
        /// same result.
        /// </summary>
        public override QSO GetQsoById(string QsoId)
        {
            if (Storage.Storage.Connected)
            {
                MySqlConnection qsoConnection = null;
                try
                {
                    qsoConnection = new MySqlConnection(GetConnectionString());
                    qsoConnection.Open();

                    // The Id is the only condition, and QsoId is bound as the string it arrives
                    // as, with no parsing beforehand.
                    var qsoSql = "SELECT " + GetLogSelectQueryFields() +
                                 " WHERE Id = @Id;";

                    if (Storage.Storage.SQLDebugMode)
                    {
                        LogWriter.Write(qsoSql, LogWriter.Log4OmLogLevel.Info);
                    }

                    QSO qso = new QSO();
                    var qsoCommand = new MySqlCommand(qsoSql, qsoConnection);
                    using (qsoCommand)
                    {
                        qsoCommand.Parameters.AddWithValue("Id", QsoId);

                        var result = qsoCommand.ExecuteReader();
                        using (result)
                        {
                            while (result.Read())
                            {
                                // Each row read replaces qso, so if more than one row came back,
                                // the last one is returned.
                                qso = ParseQso(result);
                            }
                            result.Close();
                        }
                        return qso;
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write("An error occurred while getting the QSO with ID: " + QsoId, ex);
                    return new QSO();
                }
                finally
                {
                    if (qsoConnection != null)
                    {
                        if (qsoConnection.State == ConnectionState.Open)
                        {
                            qsoConnection.Close();
                        }
                    }
                }
            }
            else
            {
                return new QSO();
            }
        }

        /// <summary>
        /// A result of 0 can mean an empty table, no connection or a failed query, and the three
        /// are not told apart.
        /// </summary>
        public override int CountQso()
        {
            if (Storage.Storage.Connected)
            {
                MySqlConnection countConnection = null;
                try
                {
                    countConnection = new MySqlConnection(GetConnectionString());
                    countConnection.Open();

                    string sql = "SELECT COUNT(*) FROM log";

                    if (Storage.Storage.SQLDebugMode)
                    {
                        LogWriter.Write(sql, LogWriter.Log4OmLogLevel.Info);
                    }

                    int count = 0;
                    MySqlCommand command = new MySqlCommand(sql, countConnection);
                    using (command)
                    {
                        var result = command.ExecuteReader();
                        using (result)
                        {
                            // COUNT(*) yields a single row, so this loop runs once and count takes
                            // that value.
                            while (result.Read())
                            {
                                count = result.GetInt32(0);
                            }
                            result.Close();
                        }
                    }
                    return count;
                }
                catch (Exception ex)
                {
                    LogWriter.Write("An error occurred while retrieving total log number.", ex);
                    return 0;
                }
                finally
                {
                    if (countConnection != null)
                    {
                        if (countConnection.State == ConnectionState.Open)
                        {
                            countConnection.Close();
                        }
                    }
                }
            }
            else
            {
                return 0;
            }
        }

        /// <summary>
        /// A missing or failing version table is treated as "no upgrade needed". With an empty
        /// table, the "1.0.0" default is compared instead, and the last row read wins when there
        /// are several.
        /// </summary>
        public override bool DatabaseUpgradeRequired()
        {
            if (Storage.Storage.Connected)
            {
                MySqlConnection myConnection = null;
                try
                {
                    myConnection = new MySqlConnection(GetConnectionString());
                    myConnection.Open();

                    string sql = "SELECT ValueA FROM version";

                    if (Storage.Storage.SQLDebugMode)
                    {
                        LogWriter.Write(sql, LogWriter.Log4OmLogLevel.Info);
                    }

                    string vLog = "1.0.0";
                    var command = new MySqlCommand(sql, myConnection);
                    using (command)
                    {
                        var result = command.ExecuteReader();
                        using (result)
                        {
                            while (result.Read())
                            {
                                // Each row read overwrites vLog, so only the last row's ValueA
                                // takes part in the comparison.
                                vLog = result.GetString(0);
                            }
                            result.Close();
                        }
                    }

                    // This is an exact string match against the current version, so any
                    // difference, older or newer, reports that an upgrade is needed.
                    if (vLog == Constants.ActualDatabaseVersion.ToString())
                    {
                        // This return is reached only on an exact match. A stored "2.0" compared
                        // with a current version that formats as "2.0.0" would fall through and
                        // report that an upgrade is needed.
                        return false;
                    }
                    return true;
                }
                catch
                {
                    // Nothing is logged on this path, unlike the other handlers in this class, so
                    // a failure here leaves no trace beyond the false result.
                    return false;
                }
                finally
                {
                    if (myConnection != null)
                    {
                        if (myConnection.State == ConnectionState.Open)
                        {
                            myConnection.Close();
                        }
                    }
                }
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Applies each dirty QSO's pending action inside one transaction and returns how many
        /// succeeded. Per-QSO failures are logged and skipped, so the commit still happens for the
        /// rest. Only an error outside the loop rolls everything back.
        /// </summary>
        public override int SaveLog(Log log)
        {
            // With no connection, the caller learns of it through OnOperationCompletedEvent with a
            // localised exception, and 0 is returned without throwing. SaveQso, by contrast,
            // throws in the same situation.
            if (!Storage.Storage.Connected)
            {
                try
                {
                    OnOperationCompletedEvent(false, new Exception(Storage.Storage.TheResourceStrings.GetString("noConnectionToDatabase")));
                }
                catch
                {
                    // ignored
                }
                return 0;
            }

            MySqlConnection logConnection = null;
            MySqlTransaction transaction = null;
            try
            {
                logConnection = new MySqlConnection(GetConnectionString());
                logConnection.Open();

                // The three statements are built once and reused for every QSO in the log. Only
                // the bound values change from one command to the next.
                string qsoInsertSql = GetQsoInsertSql();
                string qsoUpdateSql = GetQsoUpdateSql();
                string qsoDeleteSql = GetQsoDeleteSql();

                //Transaction
                transaction = logConnection.BeginTransaction();
                // Every statement of the batch runs on logConnection inside this one transaction,
                // because SaveQso and DeleteQso hand it to each MySqlCommand they create.
                using (transaction)
                {
                    int record = 0;
                    int saved = 0;

                    foreach (var qso in log)
                    {
                        try
                        {
                            // record counts every QSO visited, clean or dirty. It reaches
                            // OnWorkedEvent only from the default branch, where it acts as a
                            // position in the log, not a running count of saves.
                            record++;
                            // Clean QSOs are skipped entirely and do not raise progress events.
                            if (qso.Dirty)
                            {
                                switch (qso.Action)
                                {
                                    case QsoAction.Insert:
                                        // saved adds up the 1 or 0 that each helper returns. For
                                        // example, with 10 dirty QSOs of which 2 fail, saved ends
                                        // at 8, and 8 is the value the method returns.
                                        saved += SaveQso(qso, qsoInsertSql, transaction,
                                            logConnection);
                                        break;
                                    case QsoAction.Update:
                                        saved += SaveQso(qso, qsoUpdateSql, transaction,
                                            logConnection);
                                        break;
                                    case QsoAction.Delete:
                                        // Deletes use the same transaction as inserts and updates,
                                        // so they commit or fail together with them.
                                        saved += DeleteQso(qso, qsoDeleteSql, transaction, logConnection);
                                        break;
                                    // A dirty QSO with no recognised action is simply marked
                                    // clean.
                                    default:
                                        // Do nothing
                                        qso.Dirty = false;
                                        qso.Action = QsoAction.NoAction;

                                        try
                                        {
                                            OnWorkedEvent(record, string.Empty);
                                        }
                                        catch
                                        {
                                            // ignored
                                        }
                                        break;
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            // SaveQso and DeleteQso return 0 instead of throwing, so this handler
                            // sees only errors raised outside those two helpers. The loop then
                            // continues with the next QSO.
                            LogWriter.Write("An error messages occurred during saving a log with Id: " + qso.QsoId, ex);
                        }
                    }

                    //Commit
                    transaction.Commit();

                    try
                    {
                        // Success is reported after the commit even if some QSOs returned 0. The
                        // returned count is the only way to detect partial failure.
                        OnOperationCompletedEvent(true, null);
                    }
                    catch
                    {
                        // ignored
                    }
                    return saved;
                }
            }
            catch (Exception ex)
            {
                // Reached only for failures outside the per-QSO handlers, such as opening the
                // connection or committing.
                if (transaction != null)
                {
                    transaction.Rollback();
                }
                try
                {
                    OnOperationCompletedEvent(false, ex);
                }
                catch
                {
                    // ignored
                }
                LogWriter.Write("An error occurred during saving a log.", ex);
                return 0;
            }
            finally
            {
                if (logConnection != null)
                {
                    if (logConnection.State == ConnectionState.Open)
                    {
                        logConnection.Close();
                    }
                }
            }
        }

        /// <summary>
        /// Saves a single QSO on its own connection without a transaction. Delete is not handled
        /// here: that action falls to the default branch, which only clears the flags and logs a
        /// warning.
        /// </summary>
        public override void SaveQso(QSO qso)
        {
            // Unlike SaveLog, a missing connection here is reported by throwing, not through an
            // event.
            if (!Storage.Storage.Connected)
            {
                throw new Exception(Storage.Storage.TheResourceStrings.GetString("noConnectionToDatabase"));
            }
            try
            {
                switch (qso.Action)
                {
                    case QsoAction.Insert:
                        // Each call builds the full insert text again, and SaveSingleQso opens a
                        // new connection. Saving many QSOs this way therefore costs one connection
                        // per QSO, whereas SaveLog shares one connection and transaction across
                        // the batch.
                        SaveSingleQso(qso, GetQsoInsertSql());
                        break;
                    case QsoAction.Update:
                        SaveSingleQso(qso, GetQsoUpdateSql());
                        break;
                    default:
                        // Do nothing
                        qso.Dirty = false;
                        qso.Action = QsoAction.NoAction;
                        LogWriter.Write("Unknown action in QSO.SaveQso method." + qso.LogInformations(), LogWriter.Log4OmLogLevel.Warn);
                        break;
                }
            }
            catch (Exception ex)
            {
                // SaveSingleQso has already reported the failure through OnWorkedEvent. This
                // handler logs it again with the Id and passes it on to the caller.
                LogWriter.Write("An error occurred while saving the log with Id: " + qso.QsoId, ex);
                throw;
            }
        }

        /// <summary>
        /// Applies the same column values to every QSO in the log, one UPDATE per QSO. Keys are
        /// pasted in as column names, so they must be real column names, while values are bound.
        /// Nothing is done when either collection is empty.
        /// </summary>
        public override void EditMultipleQso(Dictionary<string, string> parameters, Log log)
        {
            if (!Storage.Storage.Connected)
            {
                throw new Exception(Storage.Storage.TheResourceStrings.GetString("noConnectionToDatabase"));
            }
            // These checks run before connecting, so an empty dictionary or log does no database
            // work and raises no events, not even OnOperationCompletedEvent.
            if (parameters.Count == 0 || log.Count == 0)
            {
                return;
            }

            MySqlConnection logConnection = null;
            try
            {
                logConnection = new MySqlConnection(GetConnectionString());
                logConnection.Open();

                // record is post-incremented inside the event call, so the first QSO reports 0.
                // Three QSOs report 0, 1 and 2.
                int record = 0;
                string query;
                string qsoId = string.Empty;
                // Each QSO gets its own UPDATE, built and executed separately on the shared
                // connection with no transaction. QSOs updated before a failing one therefore stay
                // updated.
                foreach (var qso in log)
                {
                    qsoId = qso.QsoId.ToString();
                    query= "UPDATE log SET ";
                    var query1Ok = false;
                    foreach (var parameter in parameters)
                    {
                        if (query1Ok)
                        {
                            query += ",";
                        }
                        query1Ok = true;
                        // For example, the changes {Band: 20M, Mode: SSB} on the QSO with Id 42
                        // produce "UPDATE log SET Band = @Band,Mode = @Mode WHERE Id = 42;". The
                        // values themselves are bound below.
                        query += parameter.Key + " = @" + parameter.Key;
                    }
                    // QsoId is a number, so concatenating it cannot inject text, but every QSO
                    // needs a valid Id or that row update hits nothing.
                    query += " WHERE Id = " + qsoId + ";";

                    if (Storage.Storage.SQLDebugMode)
                    {
                        LogWriter.Write(query, LogWriter.Log4OmLogLevel.Info);
                    }

                    try
                    {
                        // A new command is created for each QSO, so the same change values are
                        // bound afresh every time instead of being reused.
                        var dbCommand = new MySqlCommand(query, logConnection);
                        using (dbCommand)
                        {
                            dbCommand.CommandType = CommandType.Text;
                            foreach (var parameter in parameters)
                            {
                                dbCommand.Parameters.AddWithValue(parameter.Key, parameter.Value);
                                
                                if (Storage.Storage.SQLDebugMode)
                                {
                                    LogWriter.Write("@" + parameter.Key + " = " + parameter.Value,
                                        LogWriter.Log4OmLogLevel.Info);
                                }
                            }

                            // Both branches report the same progress, so a QSO that matched no row
                            // still counts as processed.
                            if (dbCommand.ExecuteNonQuery() == 0)
                            {
                                OnWorkedEvent(record++, "Updating QSO Fields:" + Environment.NewLine);
                            }
                            else
                            {
                                OnWorkedEvent(record++, "Updating QSO Fields:" + Environment.NewLine);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        // A failing row is logged and the loop moves on.
                        // OnOperationCompletedEvent(true) therefore still fires after per-QSO
                        // errors.
                        LogWriter.Write("Error while executing the multiple update command.", ex);
                    }
                }

                // Unlike most event calls in this class, this one is not wrapped. An exception
                // from it lands in the catch below, which then raises
                // OnOperationCompletedEvent(false) as well.
                OnOperationCompletedEvent(true, null);
            }
            catch (Exception ex)
            {
                LogWriter.Write("An error occurred while executing the multiple update command.", ex);

                OnOperationCompletedEvent(false, ex);
            }
            finally
            {
                if (logConnection != null)
                {
                    if (logConnection.State == ConnectionState.Open)
                    {
                        logConnection.Close();
                    }
                }
            }
        }

        /// <summary>
        /// Updates the given columns of one row by Id. It returns true only if a row was affected.
        /// Errors are logged and surface as false, and an empty key or Id returns false without
        /// touching the database.
        /// </summary>
        public override bool EditQso(Dictionary<string, string> parameters, string qsoId)
        {
            if (!Storage.Storage.Connected)
            {
                throw new Exception(Storage.Storage.TheResourceStrings.GetString("noConnectionToDatabase"));
            }

            // An empty change set or Id is rejected before connecting. The Id stays a string and
            // is bound as @QsoId, whereas EditMultipleQso concatenates the numeric Id into the
            // text.
            if (parameters.Count == 0 || string.IsNullOrEmpty(qsoId))
            {
                return false;
            }

            MySqlConnection logConnection = null;
            try
            {
                logConnection = new MySqlConnection(GetConnectionString());
                logConnection.Open();

                string query = "UPDATE log SET ";
                var query1Ok = false;
                foreach (var parameter in parameters)
                {
                    if (query1Ok)
                    {
                        query += ",";
                    }
                    query1Ok = true;
                    // For example, the change {Notes: "x"} produces "UPDATE log SET Notes = @Notes
                    // WHERE Id = @QsoId;". Only the keys are pasted in, and both values are bound.
                    query += parameter.Key + " = @" + parameter.Key;
                }
                query += " WHERE Id = @QsoId;";

                if (Storage.Storage.SQLDebugMode)
                {
                    LogWriter.Write(query, LogWriter.Log4OmLogLevel.Info);
                }

                try
                {
                    var command = new MySqlCommand(query, logConnection);
                    using (command)
                    {
                        command.CommandType = CommandType.Text;
                        foreach (var parameter in parameters)
                        {
                            if (Storage.Storage.SQLDebugMode)
                            {
                                LogWriter.Write("@" + parameter.Key + " = " + parameter.Value,
                                    LogWriter.Log4OmLogLevel.Info);
                            }

                            command.Parameters.AddWithValue(parameter.Key, parameter.Value);
                        }
                        command.Parameters.AddWithValue("QsoId", qsoId);

                        // A count of 0 gives false, just as an exception does through the outer
                        // handler, so callers cannot tell "no such Id" apart from a failed update.
                        if (command.ExecuteNonQuery() == 0)
                        {
                            return false;
                        }
                        return true;
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write("Error while deleting QSO with ID: " + qsoId, ex);
                    // This rethrow is caught by the outer handler, which logs again and returns
                    // false.
                    throw;
                }
            }
            catch (Exception ex)
            {
                // The rethrown error is swallowed here, so control reaches the final return false
                // after the finally block closes the connection.
                LogWriter.Write("An error occurred while executing the single update command.", ex);
            }
            finally
            {
                if (logConnection != null)
                {
                    if (logConnection.State == ConnectionState.Open)
                    {
                        logConnection.Close();
                    }
                }
            }
            return false;
        }


        /// <summary>
        /// Updates the given columns on every row matching the search parameters joined with AND.
        /// At least one search parameter is required, so an unfiltered update of the whole table
        /// cannot be built here.
        /// </summary>
        public override bool EditQso(Dictionary<string, string> parameters, QueryParameters searchparameters)
        {
            if (!Storage.Storage.Connected)
            {
                throw new Exception(Storage.Storage.TheResourceStrings.GetString("noConnectionToDatabase"));
            }

            // An empty change set or search list returns false without connecting, so no update
            // can run without both.
            if (parameters.Count == 0 || searchparameters.Count == 0)
            {
                return false;
            }

            MySqlConnection logConnection = null;
            try
            {
                logConnection = new MySqlConnection(GetConnectionString());
                logConnection.Open();

                string query = "UPDATE log SET ";
                var query1Ok = false;
                foreach (var parameter in parameters)
                {
                    if (query1Ok)
                    {
                        query += ",";
                    }
                    query1Ok = true;
                    query += parameter.Key + " = @" + parameter.Key;
                }
                // With one change and two search parameters, the text becomes "UPDATE log SET col
                // = @col WHERE ", then the first condition, " AND " and the second. Each condition
                // is followed by a space and its Query text.
                query += " WHERE ";
                query1Ok = false;
                foreach (var parameter in searchparameters)
                {
                    if (!query1Ok)
                    {
                        query1Ok = true;
                    }
                    else
                    {
                        query += " AND ";
                    }
                    // A search parameter with an empty ParamName adds only its Query text. If
                    // every search parameter is like that, the WHERE clause is made of raw
                    // fragments alone, and nothing is bound for it.
                    if (!string.IsNullOrEmpty(parameter.ParamName))
                    {
                        query += ResourceStrings2.LoadString(-1311034711) + parameter.TableColumn + " " + parameter.ParamOperator + " @" +
                                  parameter.ParamName;
                    }
                    query += " " + parameter.Query;
                }
                if (Storage.Storage.SQLDebugMode)
                {
                    LogWriter.Write(query, LogWriter.Log4OmLogLevel.Info);
                }

                try
                {
                    var command = new MySqlCommand(query, logConnection);
                    using (command)
                    {
                        command.CommandType = CommandType.Text;
                        // Change keys and search ParamNames go into one parameter collection, so
                        // the two sets of names must be distinct for each placeholder to get a
                        // single value.
                        foreach (var parameter in parameters)
                        {
                            if (Storage.Storage.SQLDebugMode)
                            {
                                LogWriter.Write("@" + parameter.Key + " = " + parameter.Value,
                                    LogWriter.Log4OmLogLevel.Info);
                            }

                            command.Parameters.AddWithValue(parameter.Key, parameter.Value);
                        }
                        foreach (var parameter in searchparameters)
                        {
                            if (!string.IsNullOrEmpty(parameter.ParamName))
                            {
                                if (parameter.ParamOperator.ToUpper() == "LIKE")
                                {
                                    // As in GetLog, the "%" is appended to the caller's parameter
                                    // object.
                                    parameter.ParamValue += "%";
                                }
                                if (Storage.Storage.SQLDebugMode)
                                {
                                    LogWriter.Write("@" + parameter.ParamName + " " + parameter.ParamOperator + " " + parameter.ParamValue, LogWriter.Log4OmLogLevel.Info);
                                }

                                command.Parameters.AddWithValue(parameter.ParamName, parameter.ParamValue);
                            }
                        }

                        if (command.ExecuteNonQuery() == 0)
                        {
                            return false;
                        }
                        return true;
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write("Error while editing QSO(s)", ex);
                    throw;
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("An error occurred while editing QSO(s).", ex);
            }
            finally
            {
                if (logConnection != null)
                {
                    if (logConnection.State == ConnectionState.Open)
                    {
                        logConnection.Close();
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// This updates existing rows from the incoming log inside one transaction and never
        /// inserts. An incoming QSO with no matching row changes nothing in the table.
        /// </summary>
        public override void MergeLogs(Log log)
        {
            if (!Storage.Storage.Connected)
            {
                throw new Exception(Storage.Storage.TheResourceStrings.GetString("noConnectionToDatabase"));
            }

            MySqlConnection logConnection = null;
            MySqlTransaction transaction = null;

            try
            {
                logConnection = new MySqlConnection(GetConnectionString());
                logConnection.Open();
                
                transaction = logConnection.BeginTransaction();
                using (transaction)
                {
                    int record = 0;
                    int saved = 0;
                    foreach (var qso in log)
                    {
                        // Zeroing the Id makes GetQsoMergeSql take the branch that matches on the
                        // key fields instead of on Id, since imported Ids do not correspond to
                        // rows in this database.
                        qso.QsoId = 0;
                        try
                        {
                            record++;
                            // The merge SQL is rebuilt for each QSO because its SET list depends
                            // on which fields that QSO has filled.
                            saved += SaveQso(qso, GetQsoMergeSql(qso), transaction, logConnection);
                            // SaveQso already raises OnWorkedEvent(1) on success, so each QSO that
                            // merges raises two progress events of 1. A failed one raises
                            // SaveQso's 0 event and then this 1.
                            OnWorkedEvent(1, string.Empty);
                        }
                        catch (Exception ex)
                        {
                            LogWriter.Write("An error messages occurred during saving a log with Id: " + qso.QsoId, ex);
                        }
                    }
                    
                    // The commit follows the whole loop, so all merged updates become visible
                    // together.
                    transaction.Commit();

                    try
                    {
                        OnOperationCompletedEvent(true, null);
                    }
                    catch
                    {
                        // ignored
                    }
                }
            }
            catch (Exception ex)
            {
                if (transaction != null)
                {
                    transaction.Rollback();
                }
                LogWriter.Write("An error occurred while merging two logs.", ex);
                // Unlike the equivalent call in SaveLog, this completion call is not wrapped. An
                // exception from it leaves the method after the rollback and the log entry.
                OnOperationCompletedEvent(false, ex);
            }
            finally
            {
                if (logConnection != null)
                {
                    if (logConnection.State == ConnectionState.Open)
                    {
                        logConnection.Close();
                    }
                }
            }
        }

        /// <summary>
        /// Deletes by Id outside any transaction and rethrows errors. Deleting an Id that does not
        /// exist is not an error.
        /// </summary>
        public override void DeleteQso(long qsoId)
        {
            if (!Storage.Storage.Connected)
            {
                // This message is fixed text, while the other methods use the localised resource
                // string.
                throw new Exception("No Connection To Database");
            }

            MySqlConnection logConnection = null;
            try
            {
                logConnection = new MySqlConnection(GetConnectionString());
                logConnection.Open();

                var deleteSql = GetQsoDeleteSql();

                var command = new MySqlCommand(deleteSql, logConnection);
                using (command)
                {
                    if (Storage.Storage.SQLDebugMode)
                    {
                        LogWriter.Write(deleteSql, LogWriter.Log4OmLogLevel.Info);
                        LogWriter.Write("ID: " + qsoId.ToString(), LogWriter.Log4OmLogLevel.Info);
                    }

                    command.CommandType = CommandType.Text;
                    // The long Id is bound as its decimal string form, the same way GetQsoById
                    // receives its Id.
                    command.Parameters.AddWithValue("Id", qsoId.ToString());
                    command.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("An error occurred while deleting the QSO with ID: " + qsoId, ex);
                throw;
            }
            finally
            {
                if (logConnection != null)
                {
                    if (logConnection.State == ConnectionState.Open)
                    {
                        logConnection.Close();
                    }
                }
            }
        }

        /// <summary>
        /// Runs caller-supplied SQL as-is and returns either the affected-row count as text or the
        /// error message. Callers cannot tell the two apart by type, only by content.
        /// </summary>
        public override string ExecuteArbitraryQuery(string query)
        {
            if (!Storage.Storage.Connected)
            {
                // No connection is reported as returned text, not as an exception. The text is the
                // same fixed message that DeleteQso throws.
                return "No Connection To Database";
            }

            MySqlConnection logConnection = null;
            try
            {
                logConnection = new MySqlConnection(GetConnectionString());
                logConnection.Open();

                if (Storage.Storage.SQLDebugMode)
                {
                    LogWriter.Write(query, LogWriter.Log4OmLogLevel.Info);
                }

                var command = new MySqlCommand(query, logConnection);
                using (command)
                {
                    // Any kind of statement is accepted. The returned text is whatever count
                    // ExecuteNonQuery reports, converted with ToString.
                    var result = command.ExecuteNonQuery();
                    return result.ToString();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("An error occurred while executing a query.", ex);
                if (ex.InnerException != null)
                {
                    // Concatenating the inner exception calls its ToString, which includes its
                    // type and stack trace, not only its message.
                    return ex.Message + " - InnerException: " + ex.InnerException;
                }
                return ex.Message;
            }
            finally
            {
                if (logConnection != null)
                {
                    if (logConnection.State == ConnectionState.Open)
                    {
                        logConnection.Close();
                    }
                }
            }
        }

        /// <summary>
        /// Returns the distinct values of the first column in order of first appearance. Later
        /// columns are ignored, and errors yield an empty list.
        /// </summary>
        public override List<String> ExecuteArbitraryQueryWithResult(string query)
        {
            if (!Storage.Storage.Connected)
            {
                return new List<String>();
            }

            MySqlConnection logConnection = null;
            try
            {
                logConnection = new MySqlConnection(GetConnectionString());
                logConnection.Open();

                if (Storage.Storage.SQLDebugMode)
                {
                    LogWriter.Write(query, LogWriter.Log4OmLogLevel.Info);
                }

                var result = new List<string>();
                var command = new MySqlCommand(query, logConnection);
                using (command)
                {
                    using (MySqlDataReader reader = command.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            // For example, rows "20M", "40M", "20M" give ["20M", "40M"].
                            // List.Contains compares exactly, so "20m" and "20M" would both be
                            // kept.
                            string s = reader.GetString(0);
                            if (!result.Contains(s))
                            {
                                result.Add(s);
                            }
                        }
                        reader.Close();
                    }
                }
                return result;
            }
            catch (Exception ex)
            {
                LogWriter.Write("An error occurred while executing a result query.", ex);
                // A failure partway through reading discards the rows already gathered, so the
                // caller gets either every distinct value or none.
                return new List<String>();
            }
            finally
            {
                if (logConnection != null)
                {
                    if (logConnection.State == ConnectionState.Open)
                    {
                        logConnection.Close();
                    }
                }
            }
        }

        #region Internal Rutines

        /// <summary>
        /// Prepare the QSO object from the reader
        /// </summary>
        /// <param name="result"></param>
        /// <returns></returns>
        private QSO ParseQso(MySqlDataReader result)
        {
            // The reads below are positional and must follow the exact column order of
            // GetLogSelectQueryFields. Adding, removing or reordering a column in one place
            // without the other shifts every later field or raises a cast error.
            int currentColumn = 0;
            QSO qso = new QSO();

            // The Id arrives as text and is parsed, so the column must hold a plain integer. If
            // long.Parse throws, the handler of the calling method takes over.
            qso.QsoId = long.Parse(result.GetString(currentColumn++));
            qso.Address = result.GetString(currentColumn++);
            qso.Age = result.GetString(currentColumn++);
            // Columns read with GetInt32, such as A_Index, must hold values the reader can return
            // as integers, or the whole row fails to parse.
            qso.AIndex = result.GetInt32(currentColumn++);
            qso.AntAz = result.GetInt32(currentColumn++);
            qso.AntEl = result.GetInt32(currentColumn++);
            qso.AntPath = result.GetString(currentColumn++);
            qso.ArrlSect = result.GetString(currentColumn++);
            qso.ArrlCheck = result.GetString(currentColumn++);
            qso.TheClass = result.GetString(currentColumn++);
            qso.CreditSubmitted = result.GetString(currentColumn++);
            qso.CreditGranted = result.GetString(currentColumn++);
            qso.TenTen = result.GetInt32(currentColumn++);
            qso.MyAntenna = result.GetString(currentColumn++);
            qso.Band = result.GetString(currentColumn++);
            qso.BandRx = result.GetString(currentColumn++);
            // Call is at index 16 in this layout, counting Id as 0. GetSmallLog uses its own
            // shorter layout, where Call is at index 1.
            qso.Call = result.GetString(currentColumn++);
            qso.Comment = result.GetString(currentColumn++);
            qso.Cont = result.GetString(currentColumn++);
            qso.ContactedOp = result.GetString(currentColumn++);
            qso.ContestId = result.GetString(currentColumn++);
            qso.Country = result.GetString(currentColumn++);
            qso.Cqz = result.GetInt32(currentColumn++);
            qso.Distance = result.GetInt32(currentColumn++);
            qso.Dxcc = result.GetString(currentColumn++);
            qso.EqCall = result.GetString(currentColumn++);
            qso.Email = result.GetString(currentColumn++);
            qso.EqslQslrdate = result.GetString(currentColumn++);
            qso.EqslQslsdate = result.GetString(currentColumn++);
            qso.EqslQslRcvd = result.GetString(currentColumn++);
            qso.EqslQslSent = result.GetString(currentColumn++);
            qso.ForceInit = result.GetInt32(currentColumn++);
            qso.Freq = result.GetString(currentColumn++);
            qso.FreqRx = result.GetString(currentColumn++);
            qso.Gridsquare = result.GetString(currentColumn++);
            qso.Iota = result.GetString(currentColumn++);
            qso.IotaIslandId = result.GetString(currentColumn++);
            qso.Ituz = result.GetInt32(currentColumn++);
            qso.KIndex = result.GetInt32(currentColumn++);
            qso.Lat = result.GetString(currentColumn++);
            qso.Lon = result.GetString(currentColumn++);
            qso.MaxBursts = result.GetInt32(currentColumn++);
            qso.MsShower = result.GetString(currentColumn++);
            qso.MyLat = result.GetString(currentColumn++);
            qso.MyLon = result.GetString(currentColumn++);
            qso.LotwQslrdate = result.GetString(currentColumn++);
            qso.LotwQslsdate = result.GetString(currentColumn++);
            qso.LotwQslRcvd = result.GetString(currentColumn++);
            qso.LotwQslSent = result.GetString(currentColumn++);
            qso.Mode = result.GetString(currentColumn++);
            qso.MyCity = result.GetString(currentColumn++);
            qso.MyCnty = result.GetString(currentColumn++);
            qso.MyCountry = result.GetString(currentColumn++);
            qso.MyCqZone = result.GetInt32(currentColumn++);
            qso.MyGridsquare = result.GetString(currentColumn++);
            qso.MyIota = result.GetString(currentColumn++);
            qso.MyIotaIslandId = result.GetString(currentColumn++);
            qso.MyItuZone = result.GetInt32(currentColumn++);
            qso.MyName = result.GetString(currentColumn++);
            qso.MyPostalCode = result.GetString(currentColumn++);
            qso.MyRig = result.GetString(currentColumn++);
            qso.MySig = result.GetString(currentColumn++);
            qso.MySigInfo = result.GetString(currentColumn++);
            qso.MyState = result.GetString(currentColumn++);
            qso.MyStreet = result.GetString(currentColumn++);
            qso.Name = result.GetString(currentColumn++);
            qso.Notes = result.GetString(currentColumn++);
            qso.NrBursts = result.GetInt32(currentColumn++);
            qso.NrPings = result.GetInt32(currentColumn++);
            qso.Pfx = result.GetString(currentColumn++);
            qso.TheOperator = result.GetString(currentColumn++);
            qso.OwnerCallsign = result.GetString(currentColumn++);
            qso.Precedence = result.GetString(currentColumn++);
            qso.PropMode = result.GetString(currentColumn++);
            qso.PublicKey = result.GetString(currentColumn++);
            qso.Programid = result.GetString(currentColumn++);
            qso.Programversion = result.GetString(currentColumn++);
            qso.Qslmsg = result.GetString(currentColumn++);
            qso.Qslrdate = result.GetString(currentColumn++);
            qso.Qslsdate = result.GetString(currentColumn++);
            qso.QslRcvd = result.GetString(currentColumn++);
            qso.QslRcvdVia = result.GetString(currentColumn++);
            qso.QslSent = result.GetString(currentColumn++);
            qso.QslSentVia = result.GetString(currentColumn++);
            qso.QslVia = result.GetString(currentColumn++);
            qso.QsoComplete = result.GetString(currentColumn++);
            qso.QsoDate = result.GetString(currentColumn++);
            qso.QsoDateOff = result.GetString(currentColumn++);
            qso.QsoRandom = result.GetString(currentColumn++);
            qso.Qth = result.GetString(currentColumn++);
            qso.Rig = result.GetString(currentColumn++);
            qso.Sfi = result.GetInt32(currentColumn++);
            qso.RstRcvd = result.GetString(currentColumn++);
            qso.RstSent = result.GetString(currentColumn++);
            qso.SatMode = result.GetString(currentColumn++);
            qso.SatName = result.GetString(currentColumn++);
            qso.Sig = result.GetString(currentColumn++);
            qso.SigInfo = result.GetString(currentColumn++);
            qso.Srx = result.GetString(currentColumn++);
            qso.SrxString = result.GetString(currentColumn++);
            qso.State = result.GetString(currentColumn++);
            qso.StationCallsign = result.GetString(currentColumn++);
            qso.Stx = result.GetString(currentColumn++);
            qso.StxString = result.GetString(currentColumn++);
            qso.Swl = result.GetString(currentColumn++);
            // Times shorter than six digits are right-padded with zeros, so "1234" becomes
            // "123400" (HHmmss). Blank values leave the QSO's default in place.
            string tempTimeOff = result.GetString(currentColumn++); if (!string.IsNullOrEmpty(tempTimeOff.Trim())) { qso.TimeOff = tempTimeOff.PadRight(6, '0'); }
            string tempTimeOn = result.GetString(currentColumn++); if (!string.IsNullOrEmpty(tempTimeOn.Trim())) { qso.TimeOn = tempTimeOn.PadRight(6, '0'); }
            // The Checksigncallbook column is read into ValidatedCallsign. Because the column and
            // property names differ, any reordering must follow GetLogSelectQueryFields, not the
            // property names.
            qso.ValidatedCallsign = result.GetBoolean(currentColumn++);
            qso.ManualDateTime = result.GetBoolean(currentColumn++);
            qso.Mobile = result.GetBoolean(currentColumn++);
            qso.Qrp = result.GetBoolean(currentColumn++);
            qso.Portable = result.GetBoolean(currentColumn++);

            qso.CallsignUrl = result.GetString(currentColumn++);
            qso.HomepageUrl = result.GetString(currentColumn++);
            // Contest follows HomepageUrl here and is read with GetBoolean, as in GetSmallLog.
            qso.Contest = result.GetBoolean(currentColumn++);
            qso.Cnty = result.GetString(currentColumn++);
            qso.SubmissionStatus = result.GetString(currentColumn++);
            qso.ClubLogQsoUploadDate = result.GetString(currentColumn++);
            qso.ClubLogQsoUploadStatus = result.GetString(currentColumn++);
            qso.AwardSubmitted = result.GetString(currentColumn++);
            qso.AwardGranted = result.GetString(currentColumn++);
            qso.Fists = result.GetString(currentColumn++);
            qso.FistsCc = result.GetString(currentColumn++);
            qso.HrdlogQsoUploadDate = result.GetString(currentColumn++);
            qso.HrdlogQsoUploadStatus = result.GetString(currentColumn++);
            qso.MyFists = result.GetString(currentColumn++);
            qso.MySotaRef = result.GetString(currentColumn++);
            qso.MyUsacaCounties = result.GetString(currentColumn++);
            qso.MyVuccGrids = result.GetString(currentColumn++);
            qso.QrzcomQsoUploadDate = result.GetString(currentColumn++);
            qso.QrzcomQsoUploadStatus = result.GetString(currentColumn++);
            // RxPwrDecimal and TxPwrDecimal are read as decimals. GetQsoMergeSql leaves either one
            // out when it is 0.
            qso.RxPwrDecimal = result.GetDecimal(currentColumn++);
            qso.Skcc = result.GetString(currentColumn++);
            qso.SotaRef = result.GetString(currentColumn++);
            qso.SubMode = result.GetString(currentColumn++);
            qso.TxPwrDecimal = result.GetDecimal(currentColumn++);
            qso.UsacaCounties = result.GetString(currentColumn++);
            qso.VuccGrids = result.GetString(currentColumn++);
            qso.QsoAwards = result.GetString(currentColumn++);

            // Mode is normalised to the internal form on read, and AddParametersQsoCommand
            // normalises it again on write, so both directions agree.
            qso.Mode = Common.Functions.FixModeToInternal(qso.Mode);
            return qso;
        }

        /// <summary>
        /// Executes inside the caller's transaction and returns 1 or 0 instead of throwing, so that
        /// one bad QSO does not abort a batch. The QSO's Dirty flag is cleared only on success.
        /// </summary>
        private int SaveQso(QSO qso, string sql, MySqlTransaction transaction, MySqlConnection conn)
        {
            try
            {
                // Passing the caller's transaction makes this statement part of that batch, and
                // the caller decides whether to commit or roll back.
                var qsoCommand = new MySqlCommand(sql, conn, transaction);
                using (qsoCommand)
                {
                    qsoCommand.CommandType = CommandType.Text;

                    if (Storage.Storage.SQLDebugMode)
                    {
                        LogWriter.Write(sql, LogWriter.Log4OmLogLevel.Info);
                    }

                    AddParametersQsoCommand(qso, qsoCommand);

                    // The affected-row count is discarded. An UPDATE or merge that matches no row
                    // therefore still returns 1 and clears the QSO's Dirty flag.
                    qsoCommand.ExecuteNonQuery();
                }

                qso.Dirty = false;
                qso.Action = QsoAction.NoAction;

                try
                {
                    OnWorkedEvent(1, string.Empty);
                }
                catch
                {
                    // ignored
                }

                if (Storage.Storage.DebugMode)
                {
                    LogWriter.Write("Current QSO saved.", LogWriter.Log4OmLogLevel.Info);
                }
                return 1;
            }
            catch (Exception ex)
            {
                try
                {
                    // Newlines in the message are replaced with spaces, so the error and the QSO's
                    // key fields fit on one progress line in the form "message | Call: … | Date: …
                    // | Time: … | Mode: … | Band: …".
                    OnWorkedEvent(0, ex.Message.Replace(Environment.NewLine, " ") + " | Call: " +
                                     qso.Call + " | Date: " +
                                     qso.QsoDate + " | Time: " +
                                     qso.TimeOn + " | Mode: " +
                                     qso.Mode + " | Band: " +
                                     qso.Band);
                }
                catch
                {
                    // ignored
                }

                // The error is written to the log only in DebugMode. Otherwise the progress
                // message above is its only report.
                if (Storage.Storage.DebugMode)
                {
                    LogWriter.Write("Error while saving QSO.", ex);
                }
                return 0;
            }
        }

        /// <summary>
        /// Saves on a fresh connection with no transaction and rethrows on failure. Flags are
        /// cleared even when no row was affected, for example an update to an Id that does not
        /// exist.
        /// </summary>
        private void SaveSingleQso(QSO qso, string sql)
        {
            MySqlConnection connectionManual = null;
            try
            {
                connectionManual = new MySqlConnection(GetConnectionString());
                connectionManual.Open();

                int qsoCount = 0;
                var qsoCommand = new MySqlCommand(sql, connectionManual);
                using (qsoCommand)
                {
                    qsoCommand.CommandType = CommandType.Text;

                    if (Storage.Storage.SQLDebugMode)
                    {
                        LogWriter.Write(sql, LogWriter.Log4OmLogLevel.Info);
                    }

                    AddParametersQsoCommand(qso, qsoCommand);

                    qsoCount = qsoCommand.ExecuteNonQuery();
                }

                qso.Dirty = false;
                qso.Action = QsoAction.NoAction;

                try
                {
                    // A count of 0 reports 0, and any other count reports 1, so progress totals
                    // count statements that affected a row.
                    if (qsoCount == 0)
                    {
                        OnWorkedEvent(0, string.Empty);
                    }
                    else
                    {
                        OnWorkedEvent(1, string.Empty);
                    }
                }
                catch
                {
                    // ignored
                }

                if (Storage.Storage.DebugMode)
                {
                    LogWriter.Write("Current QSO saved.", LogWriter.Log4OmLogLevel.Info);
                }
            }
            catch (Exception ex)
            {
                try
                {
                    OnWorkedEvent(0, ex.Message.Replace(Environment.NewLine, " ") + " | Call: " +
                                     qso.Call + " | Date: " +
                                     qso.QsoDate + " | Time: " +
                                     qso.TimeOn + " | Mode: " +
                                     qso.Mode + " | Band: " +
                                     qso.Band);
                }
                catch
                {
                    // ignored
                }

                if (Storage.Storage.DebugMode)
                {
                    LogWriter.Write("Error while saving QSO.", ex);
                }
                // The error is rethrown after being reported, so SaveQso's handler logs it again
                // and passes it on to the caller.
                throw;
            }
            finally
            {
                if (connectionManual != null)
                {
                    if (connectionManual.State == ConnectionState.Open)
                    {
                        connectionManual.Close();
                    }
                }
            }
        }

        private static void AddParametersQsoCommand(QSO qso, MySqlCommand qsoCommand)
        {
            qsoCommand.Parameters.AddWithValue("Id", qso.QsoId);
            qsoCommand.Parameters.AddWithValue("Address", qso.Address);
            qsoCommand.Parameters.AddWithValue("Age", qso.Age);
            qsoCommand.Parameters.AddWithValue("AIndex", qso.AIndex);
            qsoCommand.Parameters.AddWithValue("AntAz", qso.AntAz);
            qsoCommand.Parameters.AddWithValue("AntEl", qso.AntEl);
            qsoCommand.Parameters.AddWithValue("AntPath", qso.AntPath);
            qsoCommand.Parameters.AddWithValue("ArrlSect", qso.ArrlSect);
            qsoCommand.Parameters.AddWithValue("ArrlCheck", qso.ArrlCheck);
            // Parameter names follow the SQL placeholders, not the property names: TheClass binds
            // as Class, and TheOperator binds as Operator.
            qsoCommand.Parameters.AddWithValue("Class", qso.TheClass);
            qsoCommand.Parameters.AddWithValue("CreditSubmitted", qso.CreditSubmitted);
            qsoCommand.Parameters.AddWithValue("CreditGranted", qso.CreditGranted);
            qsoCommand.Parameters.AddWithValue("TenTen", qso.TenTen);
            qsoCommand.Parameters.AddWithValue("MyAntenna", qso.MyAntenna);
            qsoCommand.Parameters.AddWithValue("Band", qso.Band);
            qsoCommand.Parameters.AddWithValue("BandRx", qso.BandRx);
            qsoCommand.Parameters.AddWithValue("Call", qso.Call);
            qsoCommand.Parameters.AddWithValue("Comment", qso.Comment);
            qsoCommand.Parameters.AddWithValue("Cont", qso.Cont);
            qsoCommand.Parameters.AddWithValue("ContactedOp", qso.ContactedOp);
            qsoCommand.Parameters.AddWithValue("ContestId", qso.ContestId);
            qsoCommand.Parameters.AddWithValue("Country", qso.Country);
            qsoCommand.Parameters.AddWithValue("Cnty", qso.Cnty);
            qsoCommand.Parameters.AddWithValue("Cqz", qso.Cqz);
            qsoCommand.Parameters.AddWithValue("Distance", qso.Distance);
            qsoCommand.Parameters.AddWithValue("Dxcc", qso.Dxcc);
            qsoCommand.Parameters.AddWithValue("EqCall", qso.EqCall);
            qsoCommand.Parameters.AddWithValue("Email", qso.Email);
            qsoCommand.Parameters.AddWithValue("EqslQslrdate", qso.EqslQslrdate);
            qsoCommand.Parameters.AddWithValue("EqslQslsdate", qso.EqslQslsdate);
            qsoCommand.Parameters.AddWithValue("EqslQsl_Rcvd", qso.EqslQslRcvd);
            qsoCommand.Parameters.AddWithValue("EqslQsl_Sent", qso.EqslQslSent);
            qsoCommand.Parameters.AddWithValue("ForceInit", qso.ForceInit);
            qsoCommand.Parameters.AddWithValue("Freq", qso.Freq);
            qsoCommand.Parameters.AddWithValue("FreqRx", qso.FreqRx);
            qsoCommand.Parameters.AddWithValue("Gridsquare", qso.Gridsquare);
            qsoCommand.Parameters.AddWithValue("Iota", qso.Iota);
            qsoCommand.Parameters.AddWithValue("IotaIslandId", qso.IotaIslandId);
            qsoCommand.Parameters.AddWithValue("Ituz", qso.Ituz);
            // Underscored names such as K_Index, Max_Bursts and Nr_Pings mirror the placeholders
            // that the insert, update and merge statements use.
            qsoCommand.Parameters.AddWithValue("K_Index", qso.KIndex);
            qsoCommand.Parameters.AddWithValue("Lat", qso.Lat);
            qsoCommand.Parameters.AddWithValue("Lon", qso.Lon);
            qsoCommand.Parameters.AddWithValue("Max_Bursts", qso.MaxBursts);
            qsoCommand.Parameters.AddWithValue("MsShower", qso.MsShower);
            qsoCommand.Parameters.AddWithValue("MyLat", qso.MyLat);
            qsoCommand.Parameters.AddWithValue("MyLon", qso.MyLon);
            qsoCommand.Parameters.AddWithValue("LotwQslRdate", qso.LotwQslrdate);
            qsoCommand.Parameters.AddWithValue("LotwQslSdate", qso.LotwQslsdate);
            qsoCommand.Parameters.AddWithValue("LotwQsl_Rcvd", qso.LotwQslRcvd);
            qsoCommand.Parameters.AddWithValue("LotwQsl_Sent", qso.LotwQslSent);
            // Mode is normalised as it is bound, without changing qso.Mode. The time fields below,
            // by contrast, are rewritten on the object itself.
            qsoCommand.Parameters.AddWithValue("Mode", Common.Functions.FixModeToInternal(qso.Mode));
            qsoCommand.Parameters.AddWithValue("MyCity", qso.MyCity);
            qsoCommand.Parameters.AddWithValue("MyCnty", qso.MyCnty);
            qsoCommand.Parameters.AddWithValue("MyCountry", qso.MyCountry);
            qsoCommand.Parameters.AddWithValue("MyCqZone", qso.MyCqZone);
            qsoCommand.Parameters.AddWithValue("MyGridsquare", qso.MyGridsquare);
            qsoCommand.Parameters.AddWithValue("MyIota", qso.MyIota);
            qsoCommand.Parameters.AddWithValue("MyIotaIslandId", qso.MyIotaIslandId);
            qsoCommand.Parameters.AddWithValue("MyItuZone", qso.MyItuZone);
            qsoCommand.Parameters.AddWithValue("MyName", qso.MyName);
            qsoCommand.Parameters.AddWithValue("MyPostalCode", qso.MyPostalCode);
            qsoCommand.Parameters.AddWithValue("MyRig", qso.MyRig);
            qsoCommand.Parameters.AddWithValue("MySig", qso.MySig);
            qsoCommand.Parameters.AddWithValue("MySigInfo", qso.MySigInfo);
            qsoCommand.Parameters.AddWithValue("MyState", qso.MyState);
            qsoCommand.Parameters.AddWithValue("MyStreet", qso.MyStreet);
            qsoCommand.Parameters.AddWithValue("Name", qso.Name);
            qsoCommand.Parameters.AddWithValue("Notes", qso.Notes);
            qsoCommand.Parameters.AddWithValue("Nr_Bursts", qso.NrBursts);
            qsoCommand.Parameters.AddWithValue("Nr_Pings", qso.NrPings);
            qsoCommand.Parameters.AddWithValue("Pfx", qso.Pfx);
            qsoCommand.Parameters.AddWithValue("Operator", qso.TheOperator);
            qsoCommand.Parameters.AddWithValue("OwnerCallsign", qso.OwnerCallsign);
            qsoCommand.Parameters.AddWithValue("Precedence", qso.Precedence);
            qsoCommand.Parameters.AddWithValue("PropMode", qso.PropMode);
            qsoCommand.Parameters.AddWithValue("PublicKey", qso.PublicKey);
            qsoCommand.Parameters.AddWithValue("Programid", qso.Programid);
            qsoCommand.Parameters.AddWithValue("Programversion", qso.Programversion);
            qsoCommand.Parameters.AddWithValue("Qslmsg", qso.Qslmsg);
            qsoCommand.Parameters.AddWithValue("Qslrdate", qso.Qslrdate);
            qsoCommand.Parameters.AddWithValue("Qslsdate", qso.Qslsdate);
            qsoCommand.Parameters.AddWithValue("Qsl_Rcvd", qso.QslRcvd);
            qsoCommand.Parameters.AddWithValue("Qsl_Rcvd_Via", qso.QslRcvdVia);
            qsoCommand.Parameters.AddWithValue("Qsl_Sent", qso.QslSent);
            qsoCommand.Parameters.AddWithValue("Qsl_Sent_Via", qso.QslSentVia);
            qsoCommand.Parameters.AddWithValue("Qsl_Via", qso.QslVia);
            qsoCommand.Parameters.AddWithValue("QsoComplete", qso.QsoComplete);
            qsoCommand.Parameters.AddWithValue("QsoDate", qso.QsoDate);
            qsoCommand.Parameters.AddWithValue("QsoDateOff", qso.QsoDateOff);
            qsoCommand.Parameters.AddWithValue("QsoRandom", qso.QsoRandom);
            qsoCommand.Parameters.AddWithValue("Qth", qso.Qth);
            qsoCommand.Parameters.AddWithValue("Rig", qso.Rig);
            qsoCommand.Parameters.AddWithValue("Sfi", qso.Sfi);
            qsoCommand.Parameters.AddWithValue("RstRcvd", qso.RstRcvd);
            qsoCommand.Parameters.AddWithValue("RstSent", qso.RstSent);
            qsoCommand.Parameters.AddWithValue("SatMode", qso.SatMode);
            qsoCommand.Parameters.AddWithValue("SatName", qso.SatName);
            qsoCommand.Parameters.AddWithValue("Sig", qso.Sig);
            qsoCommand.Parameters.AddWithValue("SigInfo", qso.SigInfo);
            qsoCommand.Parameters.AddWithValue("Srx", qso.Srx);
            qsoCommand.Parameters.AddWithValue("SrxString", qso.SrxString);
            qsoCommand.Parameters.AddWithValue("State", qso.State);
            qsoCommand.Parameters.AddWithValue("StationCallsign", qso.StationCallsign);
            qsoCommand.Parameters.AddWithValue("Stx", qso.Stx);
            qsoCommand.Parameters.AddWithValue("StxString", qso.StxString);
            qsoCommand.Parameters.AddWithValue("Swl", qso.Swl);
            // This pads the QSO object itself as well as the parameter, so the caller sees "1234"
            // turned into "123400" after saving. An empty time is stored as empty rather than
            // "000000".
            if (qso.TimeOff.Length > 0) { qso.TimeOff = qso.TimeOff.PadRight(6, '0'); }
            qsoCommand.Parameters.AddWithValue("TimeOff", qso.TimeOff);
            if (qso.TimeOn.Length > 0) { qso.TimeOn = qso.TimeOn.PadRight(6, '0'); }
            qsoCommand.Parameters.AddWithValue("Time_On", qso.TimeOn);
            // ValidatedCallsign is bound as Checksigncallbook, the column the statistics queries
            // filter on with Checksigncallbook = 1.
            qsoCommand.Parameters.AddWithValue("Checksigncallbook", qso.ValidatedCallsign);
            qsoCommand.Parameters.AddWithValue("ManualDateTime", qso.ManualDateTime);
            qsoCommand.Parameters.AddWithValue("Mobile", qso.Mobile);
            qsoCommand.Parameters.AddWithValue("Qrp", qso.Qrp);
            qsoCommand.Parameters.AddWithValue("Portable", qso.Portable);

            qsoCommand.Parameters.AddWithValue("CallsignUrl", qso.CallsignUrl);
            qsoCommand.Parameters.AddWithValue("HomepageUrl", qso.HomepageUrl);
            qsoCommand.Parameters.AddWithValue("Contest", qso.Contest);
            qsoCommand.Parameters.AddWithValue("SubmissionStatus", qso.SubmissionStatus);
            qsoCommand.Parameters.AddWithValue("ClubLogQsoUploadDate", qso.ClubLogQsoUploadDate);
            qsoCommand.Parameters.AddWithValue("ClubLogQsoUploadStatus", qso.ClubLogQsoUploadStatus);
            qsoCommand.Parameters.AddWithValue("AwardSubmitted", qso.AwardSubmitted);
            qsoCommand.Parameters.AddWithValue("AwardGranted", qso.AwardGranted);
            qsoCommand.Parameters.AddWithValue("Fists", qso.Fists);
            qsoCommand.Parameters.AddWithValue("FistsCc", qso.FistsCc);
            qsoCommand.Parameters.AddWithValue("HrdlogQsoUploadDate", qso.HrdlogQsoUploadDate);
            qsoCommand.Parameters.AddWithValue("HrdlogQsoUploadStatus", qso.HrdlogQsoUploadStatus);
            qsoCommand.Parameters.AddWithValue("MyFists", qso.MyFists);
            qsoCommand.Parameters.AddWithValue("MySotaRef", qso.MySotaRef);
            qsoCommand.Parameters.AddWithValue("MyUsacaCounties", qso.MyUsacaCounties);
            qsoCommand.Parameters.AddWithValue("MyVuccGrids", qso.MyVuccGrids);
            qsoCommand.Parameters.AddWithValue("QrzcomQsoUploadDate", qso.QrzcomQsoUploadDate);
            qsoCommand.Parameters.AddWithValue("QrzcomQsoUploadStatus", qso.QrzcomQsoUploadStatus);
            qsoCommand.Parameters.AddWithValue("RxPwrDecimal", qso.RxPwrDecimal);
            qsoCommand.Parameters.AddWithValue("Skcc", qso.Skcc);
            qsoCommand.Parameters.AddWithValue("SotaRef", qso.SotaRef);
            qsoCommand.Parameters.AddWithValue("SubMode", qso.SubMode);
            qsoCommand.Parameters.AddWithValue("TxPwrDecimal", qso.TxPwrDecimal);
            qsoCommand.Parameters.AddWithValue("UsacaCounties", qso.UsacaCounties);
            qsoCommand.Parameters.AddWithValue("VuccGrids", qso.VuccGrids);
            qsoCommand.Parameters.AddWithValue("QsoAwards", qso.QsoAwards);
            // ReSharper disable RedundantCatchClause
            if (Storage.Storage.SQLDebugMode)
            {
                try
                {
                    LogWriter.Write("Parameters:", LogWriter.Log4OmLogLevel.Info);
                    // Each bound parameter is logged with its value. A failure while logging is
                    // swallowed, so it cannot stop the save that follows.
                    foreach (MySqlParameter sqlParameter in qsoCommand.Parameters)
                    {
                        LogWriter.Write(sqlParameter.ParameterName + " = " + sqlParameter.Value,
                            LogWriter.Log4OmLogLevel.Info);
                    }
                }
                catch
                {
                    // Ignored
                }
            }
            // ReSharper enable RedundantCatchClause
        }

        /// <summary>
        /// Transactional delete that returns 1 or 0, mirroring SaveQso so that batch saves can
        /// total the results.
        /// </summary>
        private int DeleteQso(QSO qso, string query, MySqlTransaction transaction, MySqlConnection conn)
        {
            try
            {
                var deleteCommand = new MySqlCommand(query, conn, transaction);
                using (deleteCommand)
                {
                    deleteCommand.CommandType = CommandType.Text;

                    if (Storage.Storage.SQLDebugMode)
                    {
                        LogWriter.Write(query, LogWriter.Log4OmLogLevel.Info);
                        if (Storage.Storage.SQLDebugMode)
                        {
                            LogWriter.Write("ID: " + qso.QsoId, LogWriter.Log4OmLogLevel.Info);
                        }
                    }

                    // Only the Id is bound. The rest of the QSO is used just for logging and for
                    // clearing its flags afterwards.
                    deleteCommand.Parameters.AddWithValue("Id", qso.QsoId);

                    deleteCommand.ExecuteNonQuery();
                }

                qso.Dirty = false;
                qso.Action = QsoAction.NoAction;
                try
                {
                    OnWorkedEvent(1, string.Empty);
                }
                catch
                {
                    // ignored
                }
                return 1;
            }
            catch (Exception ex)
            {
                LogWriter.Write("Error while deleting QSO.", ex);
                try
                {
                    // Unlike SaveQso, the message is passed as-is without the QSO's key fields,
                    // and the error is always logged here, not only in DebugMode.
                    OnWorkedEvent(0, ex.Message);
                }
                catch
                {
                    // ignored
                }
                return 0;
            }
        }

        /// <summary>
        /// Looks up upload records whose Id equals the QSO Id, so one QSO maps to upload rows by
        /// that shared Id.
        /// </summary>
        public override HrdLog GetHrdLogByQsoId(string qsoId)
        {
            try
            {
                QueryParameters queryParameters = new QueryParameters();

                QueryParameter q2p = new QueryParameter();
                q2p.TableColumn = "Id";
                q2p.ParamName = "Id";
                q2p.ParamOperator = "=";
                // qsoId is bound as given with the "=" operator, so GetHrdLog appends no "%" to
                // it.
                q2p.ParamValue = qsoId;
                queryParameters.Add(q2p);

                return GetHrdLog(queryParameters);
            }
            catch (Exception ex)
            {
                LogWriter.Write("An error occurred while retrieving HRD Log by QSO In.", ex);
                return new HrdLog();
            }
        }

        public override HrdLog GetHrdLog(QueryParameters parameters)
        {
            if (Storage.Storage.Connected)
            {
                MySqlConnection connection = null;
                try
                {
                    connection = new MySqlConnection(GetConnectionString());
                    connection.Open();

                    var query1Ok = false;
                    string filter = String.Empty;

                    // The WHERE/AND construction is the same as GetLog's, but each condition's
                    // prefix comes from a different ResourceStrings2 entry.
                    foreach (var parameter in parameters)
                    {
                        if (!query1Ok)
                        {
                            filter += " WHERE ";
                            query1Ok = true;
                        }
                        else
                        {
                            filter += " AND ";
                        }
                        if (!string.IsNullOrEmpty(parameter.ParamName))
                        {
                            filter += ResourceStrings2.LoadString(-1311046661) + parameter.TableColumn + " " + parameter.ParamOperator + " @" +
                                      parameter.ParamName;
                        }

                        filter += " " + parameter.Query;
                    }

                    // No ORDER BY is added, so rows come back in whatever order the server
                    // returns. An empty parameter list selects every HRDLOG row.
                    var sql = "SELECT Id, ID_HRDLOG, " +
                              "OriginalCall, OriginalQsoDate, OriginalTimeOn " +
                              " FROM HRDLOG" + filter;

                    HrdLog log = new HrdLog();
                    HrdLogQSO qso;

                    var command = new MySqlCommand(sql, connection);
                    using (command)
                    {
                        command.CommandType = CommandType.Text;
                        foreach (var parameter in parameters)
                        {
                            if (!string.IsNullOrEmpty(parameter.ParamName))
                            {
                                if (parameter.ParamOperator.ToUpper() == "LIKE")
                                {
                                    parameter.ParamValue += "%";
                                }
                                command.Parameters.AddWithValue(parameter.ParamName, parameter.ParamValue);
                            }
                        }
                        var result = command.ExecuteReader();
                        using (result)
                        {
                            int record = 0;
                            while (result.Read())
                            {
                                record++;
                                qso = new HrdLogQSO();

                                // The Id is read as text and parsed, as in ParseQso, so a
                                // non-numeric value sends the method to its empty-result handler.
                                qso.QsoId = long.Parse(result.GetString(0));
                                // ID_HRDLOG is read as a 32-bit integer and widened. A stored
                                // value outside the int range fails the read and returns an empty
                                // result.
                                qso.HrdLogId = long.Parse(result.GetInt32(1).ToString());
                                qso.OriginalCall = result.GetString(2);
                                qso.OriginalQsoDate = result.GetString(3);
                                qso.OriginalTimeOn = result.GetString(4);

                                log.Add(qso);
                            }
                            result.Close();

                            try
                            {
                                // record holds the number of rows read here, since it starts at 0
                                // and rises before each row is handled.
                                OnWorkedEvent(record, string.Empty);
                            }
                            catch
                            {
                                // ignored
                            }
                        }

                        return log;
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write("An error occurred while getting the HRD Log.", ex);
                    return new HrdLog();
                }
                finally
                {
                    if (connection != null)
                    {
                        if (connection.State == ConnectionState.Open)
                        {
                            connection.Close();
                        }
                    }
                }
            }
            else
            {
                return new HrdLog();
            }
        }

        /// <summary>
        /// insert=true adds a new upload record, and otherwise the row with the same Id is updated.
        /// An update for an Id with no record affects nothing and reports 0.
        /// </summary>
        public override void SaveHrdLog(HrdLogQSO qso, bool insert)
        {
            // A missing connection is reported through OnOperationCompletedEvent, and the method
            // returns quietly. Other failures are rethrown after reporting.
            if (!Storage.Storage.Connected)
            {
                try
                {
                    OnOperationCompletedEvent(false, new Exception(Storage.Storage.TheResourceStrings.GetString("noConnectionToDatabase")));
                }
                catch
                {
                    // ignored
                }
                return;
            }

            MySqlConnection manualConnection = null;
            try
            {
                manualConnection = new MySqlConnection(GetConnectionString());
                manualConnection.Open();

                string sql = string.Empty;
                if (insert)
                {
                    sql =
                        "INSERT INTO HRDLOG(Id, ID_HRDLOG, OriginalCall, OriginalQsoDate, OriginalTimeOn) " +
                        "VALUES(@Id, @ID_HRDLOG, @OriginalCall, @OriginalQsoDate, @OriginalTimeOn)";
                }
                else
                {
                    // The update matches on id and never changes it. The other four columns are
                    // all overwritten, even with empty values.
                    sql = "UPDATE HRDLOG SET ID_HRDLOG = @ID_HRDLOG, OriginalCall = @OriginalCall, OriginalQsoDate = @OriginalQsoDate, " +
                        "OriginalTimeOn = @OriginalTimeOn WHERE id = @Id";
                }

                int qsoCount = 0;
                var qsoCommand = new MySqlCommand(sql, manualConnection);
                using (qsoCommand)
                {
                    qsoCommand.CommandType = CommandType.Text;
                    // The same five parameters serve both statements, so the insert and update
                    // placeholders must keep these names.
                    qsoCommand.Parameters.AddWithValue("Id", qso.QsoId);
                    qsoCommand.Parameters.AddWithValue("ID_HRDLOG", qso.HrdLogId);
                    qsoCommand.Parameters.AddWithValue("OriginalCall", qso.OriginalCall);
                    qsoCommand.Parameters.AddWithValue("OriginalQsoDate", qso.OriginalQsoDate);
                    qsoCommand.Parameters.AddWithValue("OriginalTimeOn", qso.OriginalTimeOn);
                    qsoCount = qsoCommand.ExecuteNonQuery();
                }

                try
                {
                    // A count of 0 reports 0, and any other count reports 1, the same progress
                    // convention as SaveSingleQso.
                    if (qsoCount == 0)
                    {
                        OnWorkedEvent(0, string.Empty);
                    }
                    else
                    {
                        OnWorkedEvent(1, string.Empty);
                    }
                }
                catch
                {
                    // ignored
                }
            }
            catch (Exception ex)
            {
                try
                {
                    OnWorkedEvent(0, ex.Message.Replace(Environment.NewLine, " ") + " | Id: " +
                                     qso.QsoId + " | Id_Hrdlog: " +
                                     qso.HrdLogId);
                }
                catch
                {
                    // ignored
                }
                LogWriter.Write("Error while saving HRD QSO.", ex);
                throw;
            }
            finally
            {
                if (manualConnection != null)
                {
                    if (manualConnection.State == ConnectionState.Open)
                    {
                        manualConnection.Close();
                    }
                }
            }
        }

        /// <summary>
        /// Country and island statistics are replaced together. Each falls back to an empty
        /// statistics object on failure rather than keeping the old values.
        /// </summary>
        public override void RecalculateStatistics()
        {
            // The country statistics are assigned to Storage.Storage.TheStatistics before the IOTA
            // query starts. The two shared fields are therefore updated one after the other, not
            // at once.
            LogWriter.Write("Recalculating country statistics...", LogWriter.Log4OmLogLevel.Debug);
            Storage.Storage.TheStatistics = RecalculateCountryStatistics();
            Storage.Storage.TheIotaStatistics = RecalculateIotaStatistics();
            LogWriter.Write("Recalculating country statistics completed...", LogWriter.Log4OmLogLevel.Debug);
        }

        public override CountryStatistics RecalculateCountryStatistics()
        {
            // Without a connection, this returns an empty statistics object built over
            // Storage.Storage.TheCountries, not null.
            if (!Storage.Storage.Connected)
            {
                return new CountryStatistics(Storage.Storage.TheCountries);
            }

            MySqlConnection connection = null;
            try
            {
                connection = new MySqlConnection(GetConnectionString());
                connection.Open();

                CountryStatistics countryStatistics = new CountryStatistics(Storage.Storage.TheCountries);

                // Only non-contest QSOs with a validated callsign and a non-empty awards field
                // count. Dxcc is stored as text, so the entity id is cast to text for the join.
                string sql = "SELECT log.Dxcc, log.Country, Entities.shortname, log.Band, log.Mode, log.SubMode, " +
                    "log.qsoAwards, log.qslRcvd, log.lotwQslRcvd, log.eQslRcvd, log.submissionStatus " +
                    " FROM log, Entities" +
                    " WHERE log.Dxcc = CAST(Entities.id as CHAR(5)) " +
                    " AND log.QsoAwards IS NOT NULL" +
                    " AND log.QsoAwards != '' " +
                    " AND log.contest = 0 " +
                    " AND log.Checksigncallbook = 1 " +
                    " ORDER BY Entities.shortname";

                if (Storage.Storage.SQLDebugMode)
                {
                    LogWriter.Write(sql, LogWriter.Log4OmLogLevel.Info);
                }

                var command = new MySqlCommand(sql, connection);
                using (command)
                {
                    var result = command.ExecuteReader();
                    using (result)
                    {
                        while (result.Read())
                        {
                            // The arguments are taken by SELECT index. submissionStatus at index
                            // 10 is converted through GetSubmissionStatus for the country
                            // submission type before it is passed.
                            countryStatistics.AddCountryBand(
                                result.GetString(0),
                                result.GetString(1),
                                result.GetString(2),
                                result.GetString(3),
                                result.GetString(4),
                                result.GetString(5),
                                result.GetString(6),
                                result.GetString(7),
                                result.GetString(8),
                                SharedFunctionsManagement.GetSubmissionStatus(result.GetString(10), SubmissionTypeEnum.Country),
                                Storage.Storage.TheCountries);
                        }
                        result.Close();
                    }
                }
                return countryStatistics;
            }
            catch (Exception ex)
            {
                LogWriter.Write("An error occurred while recalculating statistics.", ex);
                return new CountryStatistics(Storage.Storage.TheCountries);
            }
            finally
            {
                if (connection != null)
                {
                    if (connection.State == ConnectionState.Open)
                    {
                        connection.Close();
                    }
                }
            }
        }

        public override IotaStatistics RecalculateIotaStatistics()
        {
            if (!Storage.Storage.Connected)
            {
                return new IotaStatistics(Storage.Storage.TheIotaDatabase);
            }

            MySqlConnection iotaConnection = null;
            try
            {
                iotaConnection = new MySqlConnection(GetConnectionString());
                iotaConnection.Open();

                IotaStatistics iotaStatistics = new IotaStatistics(Storage.Storage.TheIotaDatabase);

                // Only rows with a non-empty Iota count, under the same award, contest and
                // callsign-check filters as the country query. ORDER BY Iota puts each reference's
                // rows next to each other.
                var iotaSql = "SELECT Iota, Band, Mode, SubMode, QsoAwards, QslRcvd, submissionStatus" +
                              " FROM Log " +
                              " WHERE Iota <> '' " +
                              " AND QsoAwards IS NOT NULL" +
                              " AND QsoAwards != '' " +
                              " AND contest = 0 " +
                              " AND Checksigncallbook = 1 " +
                              " ORDER BY Iota";

                if (Storage.Storage.SQLDebugMode)
                {
                    LogWriter.Write(iotaSql, LogWriter.Log4OmLogLevel.Info);
                }

                var iotaCommand = new MySqlCommand(iotaSql, iotaConnection);
                using (iotaCommand)
                {
                    var result = iotaCommand.ExecuteReader();
                    using (result)
                    {
                        while (result.Read())
                        {
                            // The columns are passed in SELECT order, and submissionStatus at
                            // index 6 is converted for the IOTA submission type.
                            iotaStatistics.AddIotaBand(
                                result.GetString(0),
                                result.GetString(1),
                                result.GetString(2),
                                result.GetString(3),
                                result.GetString(4),
                                result.GetString(5),
                                SharedFunctionsManagement.GetSubmissionStatus(result.GetString(6), SubmissionTypeEnum.Iota),
                                Storage.Storage.TheIotaDatabase);
                        }
                        result.Close();
                    }
                }
                return iotaStatistics;
            }
            catch (Exception ex)
            {
                LogWriter.Write("An error occurred while recalculating statistics.", ex);
                return new IotaStatistics(Storage.Storage.TheIotaDatabase);
            }
            finally
            {
                if (iotaConnection != null)
                {
                    if (iotaConnection.State == ConnectionState.Open)
                    {
                        iotaConnection.Close();
                    }
                }
            }
        }

        public override SotaStatistics RecalculateSotaStatistics(SotaStatEnum sotaStat, DateTime? date, DateTime? endDate)
        {
            if (!Storage.Storage.Connected)
            {
                return new SotaStatistics(Storage.Storage.TheSotaDatabase);
            }

            MySqlConnection connection = null;
            try
            {
                connection = new MySqlConnection(GetConnectionString());
                connection.Open();

                SotaStatistics sotaStatistics = new SotaStatistics(Storage.Storage.TheSotaDatabase);


                var sql = string.Empty;
                var sqlAdd = string.Empty;

                // The BETWEEN clause is complete only when both dates are given. Dates are
                // compared as yyyyMMdd strings, which sort in date order, so 20240101 to 20241231
                // covers one year.
                if (date != null)
                {
                    sqlAdd = " AND QsoDate BETWEEN '" + date.Value.ToString("yyyyMMdd") + "'";
                }

                if (endDate != null)
                {
                    // With both dates set, the result reads " AND QsoDate BETWEEN 'start' AND
                    // 'end'", with each date written as eight digits, year first.
                    sqlAdd = sqlAdd + " AND '" + endDate.Value.ToString("yyyyMMdd") + "'";
                }
                // Own activations count the other station's SotaRef, while the all-operators case
                // counts MySotaRef, the reference at this station's end.
                switch (sotaStat)
                {
                    case SotaStatEnum.OwnActivationStat:
                        sql = "SELECT SotaRef, Band, Mode, SubMode, QsoAwards, QslRcvd, submissionStatus" +
                              " FROM Log" +
                              " WHERE contest = 0 " +
                              " AND Checksigncallbook = 1 " +
                              " AND SotaRef <> ''" + sqlAdd +
                              " ORDER BY SotaRef";
                        break;
                    case SotaStatEnum.ActivationsStatOfAllOperators:
                        sql = "SELECT MySotaRef, Band, Mode, SubMode, QsoAwards, QslRcvd, submissionStatus" +
                              " FROM Log" +
                              " WHERE contest = 0" +
                              " AND Checksigncallbook = 1 " +
                              " AND MySotaRef <> ''" + sqlAdd +
                              " ORDER BY MySotaRef";
                        break;
                    case SotaStatEnum.OwnHutActivationStat:
                        // This case selects the same columns with the same filters as
                        // OwnActivationStat. It differs only in its tail, which comes from
                        // ResourceStrings2 instead of the literal ORDER BY the other two cases
                        // use.
                        sql = "SELECT SotaRef, Band, Mode, SubMode, QsoAwards, QslRcvd, submissionStatus" +
                              " FROM Log" +
                              " WHERE contest = 0 " +
                              " AND Checksigncallbook = 1 " +
                              " AND SotaRef <> ''" + sqlAdd +
                              ResourceStrings2.LoadString(-1311045376);
                        break;
                }

                if (Storage.Storage.SQLDebugMode)
                {
                    LogWriter.Write(sql, LogWriter.Log4OmLogLevel.Info);
                }

                var iotaCommand = new MySqlCommand(sql, connection);
                using (iotaCommand)
                {
                    var result = iotaCommand.ExecuteReader();
                    using (result)
                    {
                        while (result.Read())
                        {
                            // The columns are passed in SELECT order, submissionStatus at index 6
                            // is converted for the SOTA submission type, and sotaStat is passed
                            // along with every row.
                            sotaStatistics.AddSotaBand(
                                result.GetString(0),
                                result.GetString(1),
                                result.GetString(2),
                                result.GetString(3),
                                result.GetString(4),
                                result.GetString(5),
                                SharedFunctionsManagement.GetSubmissionStatus(result.GetString(6), SubmissionTypeEnum.Sota),
                                Storage.Storage.TheSotaDatabase, sotaStat);
                        }
                        result.Close();
                    }
                }
                return sotaStatistics;
            }
            catch (Exception ex)
            {
                LogWriter.Write("An error occurred while recalculating statistics.", ex);
                return new SotaStatistics(Storage.Storage.TheSotaDatabase);
            }
            finally
            {
                if (connection != null)
                {
                    if (connection.State == ConnectionState.Open)
                    {
                        connection.Close();
                    }
                }
            }
        }

        public override LocatorEntities RecalculateLocators()
        {
            if (!Storage.Storage.Connected)
            {
                return new LocatorEntities();
            }

            MySqlConnection locatorConnection = null;
            try
            {
                locatorConnection = new MySqlConnection(GetConnectionString());
                locatorConnection.Open();

                LocatorEntities locatorEntities = new LocatorEntities();

                // A locator needs more than 3 characters, so a square such as "JN" or "JN5" is
                // excluded. Unlike the other statistics, this one does not filter on callsign
                // validation or on the awards field.
                var locatorSql = "SELECT Band, Mode, QslRcvd, eQslRcvd, lotwQslRcvd, Gridsquare, QsoAwards" +
                                 " FROM Log " +
                                 " WHERE GridSquare <> ''" +
                                 " AND LENGTH(GridSquare) > 3" +
                                 " AND contest = 0";

                if (Storage.Storage.SQLDebugMode)
                {
                    LogWriter.Write(locatorSql, LogWriter.Log4OmLogLevel.Info);
                }

                var locatorCommand = new MySqlCommand(locatorSql, locatorConnection);
                using (locatorCommand)
                {
                    var result = locatorCommand.ExecuteReader();
                    using (result)
                    {
                        while (result.Read())
                        {
                            // Each matching row becomes its own entity. Rows with the same locator
                            // are not combined in this loop.
                            var locatorEntity = new LocatorEntity();
                            // The reader indexes do not follow SELECT order here: Gridsquare is at
                            // index 5, Band at index 0 and Mode at index 1.
                            locatorEntity.Locator = result.GetString(5);
                            locatorEntity.Band = result.GetString(0);
                            locatorEntity.Mode = result.GetString(1);
                            // A value of "Y" or "C" counts as received, and any other value leaves
                            // the flag false.
                            switch (result.GetString(2))
                            {
                                case "Y":
                                case "C":
                                    locatorEntity.QslRcvd = true;
                                    break;
                            }
                            switch (result.GetString(3))
                            {
                                case "Y":
                                case "C":
                                    locatorEntity.EqslRcvd = true;
                                    break;
                            }
                            switch (result.GetString(4))
                            {
                                case "Y":
                                case "C":
                                    locatorEntity.LotwRcvd = true;
                                    break;
                            }
                            locatorEntities.Add(locatorEntity);
                        }
                        result.Close();
                    }
                }
                return locatorEntities;
            }
            catch (Exception ex)
            {
                LogWriter.Write("An error occurred while recalculating statistics.", ex);
                return new LocatorEntities();
            }
            finally
            {
                if (locatorConnection != null)
                {
                    if (locatorConnection.State == ConnectionState.Open)
                    {
                        locatorConnection.Close();
                    }
                }
            }
        }

        /// <summary>
        /// The column order here defines the positional layout ParseQso reads, starting with Id at
        /// index 0. The string includes " FROM log", so callers append only a WHERE or ORDER BY
        /// clause.
        /// </summary>
        private string GetLogSelectQueryFields()
        {
            string selectQueryFields = string.Empty;
            // Column names here are the table's identifiers and in places differ from the QSO
            // property names. For example, A_Index feeds AIndex and Checksigncallbook feeds
            // ValidatedCallsign.
            selectQueryFields = "Id, ";
            selectQueryFields += "Address, ";
            selectQueryFields += "Age, ";
            selectQueryFields += "A_Index, ";
            selectQueryFields += "AntAz, ";
            selectQueryFields += "AntEl, ";
            selectQueryFields += "AntPath, ";
            selectQueryFields += "ARRL_Sect, ";
            selectQueryFields += "ArrlCheck, ";
            selectQueryFields += "Class, ";
            selectQueryFields += "CreditSubmitted, ";
            selectQueryFields += "CreditGranted, ";
            selectQueryFields += "TENTEN, ";
            selectQueryFields += "MyAntenna, ";
            selectQueryFields += "Band, ";
            selectQueryFields += "BandRx, ";
            selectQueryFields += "Call, ";
            selectQueryFields += "Comment, ";
            selectQueryFields += "Cont, ";
            selectQueryFields += "ContactedOp, ";
            selectQueryFields += "ContestId, ";
            selectQueryFields += "Country, ";
            selectQueryFields += "Cqz, ";
            selectQueryFields += "Distance, ";
            selectQueryFields += "Dxcc, ";
            selectQueryFields += "EqCall, ";
            selectQueryFields += "Email, ";
            selectQueryFields += "eqslQslrdate, ";
            selectQueryFields += "eqslQslsdate, ";
            selectQueryFields += "EqslQsl_Rcvd, ";
            selectQueryFields += "EqslQsl_Sent, ";
            selectQueryFields += "ForceInit, ";
            selectQueryFields += "Freq, ";
            selectQueryFields += "FreqRx, ";
            selectQueryFields += "Gridsquare, ";
            selectQueryFields += "Iota, ";
            selectQueryFields += "IotaIslandId, ";
            selectQueryFields += "Ituz, ";
            selectQueryFields += "K_Index, ";
            selectQueryFields += "Lat, ";
            selectQueryFields += "Lon, ";
            selectQueryFields += "Max_Bursts, ";
            selectQueryFields += "MsShower, ";
            selectQueryFields += "MyLat, ";
            selectQueryFields += "MyLon, ";
            selectQueryFields += "LotwQslRdate, ";
            selectQueryFields += "LotwQslSdate, ";
            selectQueryFields += "LotwQsl_Rcvd, ";
            selectQueryFields += "LotwQsl_Sent, ";
            selectQueryFields += "Mode, ";
            selectQueryFields += "MyCity, ";
            selectQueryFields += "MyCnty, ";
            selectQueryFields += "MyCountry, ";
            selectQueryFields += "MyCqZone, ";
            selectQueryFields += "MyGridsquare, ";
            selectQueryFields += "MyIota, ";
            selectQueryFields += "MyIotaIslandId, ";
            selectQueryFields += "MyItuZone, ";
            selectQueryFields += "MyName, ";
            selectQueryFields += "MyPostalCode, ";
            selectQueryFields += "MyRig, ";
            selectQueryFields += "MySig, ";
            selectQueryFields += "MySigInfo, ";
            selectQueryFields += "MyState, ";
            selectQueryFields += "MyStreet, ";
            selectQueryFields += "Name, ";
            selectQueryFields += "Notes, ";
            selectQueryFields += "Nr_Bursts, ";
            selectQueryFields += "Nr_Pings, ";
            selectQueryFields += "Pfx, ";
            selectQueryFields += "Operator, ";
            selectQueryFields += "OwnerCallsign, ";
            selectQueryFields += "Precedence, ";
            selectQueryFields += "PropMode, ";
            selectQueryFields += "PublicKey, ";
            selectQueryFields += "Programid, ";
            selectQueryFields += "Programversion, ";
            selectQueryFields += "Qslmsg, ";
            selectQueryFields += "Qslrdate, ";
            selectQueryFields += "Qslsdate, ";
            selectQueryFields += "Qsl_RCVD, ";
            selectQueryFields += "Qsl_Rcvd_Via, ";
            selectQueryFields += "Qsl_Sent, ";
            selectQueryFields += "Qsl_Sent_Via, ";
            selectQueryFields += "Qsl_Via, ";
            selectQueryFields += "QsoComplete, ";
            selectQueryFields += "QsoDate, ";
            selectQueryFields += "QsoDateOff, ";
            selectQueryFields += "QsoRandom, ";
            selectQueryFields += "Qth, ";
            selectQueryFields += "Rig, ";
            selectQueryFields += "Sfi, ";
            selectQueryFields += "RstRcvd, ";
            selectQueryFields += "RstSent, ";
            selectQueryFields += "SatMode, ";
            selectQueryFields += "SatName, ";
            selectQueryFields += "Sig, ";
            selectQueryFields += "SigInfo, ";
            selectQueryFields += "Srx, ";
            selectQueryFields += "SrxString, ";
            selectQueryFields += "State, ";
            selectQueryFields += "StationCallsign, ";
            selectQueryFields += "Stx, ";
            selectQueryFields += "StxString, ";
            selectQueryFields += "Swl, ";
            selectQueryFields += "TimeOff, ";
            selectQueryFields += "Time_On, ";
            // The five boolean columns must keep this order, because ParseQso reads them with
            // GetBoolean at exactly these positions.
            selectQueryFields += "Checksigncallbook, ";
            selectQueryFields += "manualDateTime, ";
            selectQueryFields += "Mobile, ";
            selectQueryFields += "Qrp, ";
            selectQueryFields += "Portable, ";

            selectQueryFields += "CallsignUrl, ";
            selectQueryFields += "HomepageUrl, ";
            selectQueryFields += "Contest, ";
            selectQueryFields += "Cnty, ";
            selectQueryFields += "SubmissionStatus, ";
            selectQueryFields += "ClubLogQsoUploadDate, ";
            selectQueryFields += "ClubLogQsoUploadStatus, ";
            selectQueryFields += "AwardSubmitted, ";
            selectQueryFields += "AwardGranted, ";
            selectQueryFields += "Fists, ";
            selectQueryFields += "FistsCc, ";
            selectQueryFields += "HrdlogQsoUploadDate, ";
            selectQueryFields += "HrdlogQsoUploadStatus, ";
            selectQueryFields += "MyFists, ";
            selectQueryFields += "MySotaRef, ";
            selectQueryFields += "MyUsacaCounties, ";
            selectQueryFields += "MyVuccGrids, ";
            selectQueryFields += "QrzcomQsoUploadDate, ";
            selectQueryFields += "QrzcomQsoUploadStatus, ";
            selectQueryFields += "RxPwrDecimal, ";
            selectQueryFields += "Skcc, ";
            selectQueryFields += "SotaRef, ";
            selectQueryFields += "SubMode, ";
            selectQueryFields += "TxPwrDecimal, ";
            selectQueryFields += "UsacaCounties, ";
            selectQueryFields += "VuccGrids, ";
            selectQueryFields += "QsoAwards";
            selectQueryFields += " FROM log";

            return selectQueryFields;

        }

        /// <summary>
        /// Column and parameter lists must stay in matching order and count. Id is inserted
        /// explicitly, so callers control the key.
        /// </summary>
        private string GetQsoInsertSql()
        {
            string sql = string.Empty;

            // Columns pair with placeholders by position: the first column takes @Id, the fourth,
            // A_Index, takes @AIndex, and so on. The placeholder names themselves must match the
            // parameters that AddParametersQsoCommand adds.
            sql = "INSERT INTO log( ";
            sql += "Id, ";
            sql += "Address, ";
            sql += "Age, ";
            sql += "A_Index, ";
            sql += "AntAz, ";
            sql += "AntEl, ";
            sql += "AntPath, ";
            sql += "ARRL_Sect, ";
            sql += "ArrlCheck, ";
            sql += "Class, ";
            sql += "CreditSubmitted, ";
            sql += "CreditGranted, ";
            sql += "TENTEN, ";
            sql += "MyAntenna, ";
            sql += "Band, ";
            sql += "BandRx, ";
            sql += "Call, ";
            sql += "Comment, ";
            sql += "Cont, ";
            sql += "ContactedOp, ";
            sql += "ContestId, ";
            sql += "Country, ";
            sql += "Cqz, ";
            sql += "Distance, ";
            sql += "Dxcc, ";
            sql += "EqCall, ";
            sql += "Email, ";
            sql += "eqslQslrdate, ";
            sql += "eqslQslsdate, ";
            sql += "EqslQsl_Rcvd, ";
            sql += "EqslQsl_Sent, ";
            sql += "ForceInit, ";
            sql += "Freq, ";
            sql += "FreqRx, ";
            sql += "Gridsquare, ";
            sql += "Iota, ";
            sql += "IotaIslandId, ";
            sql += "Ituz, ";
            sql += "K_Index, ";
            sql += "Lat, ";
            sql += "Lon, ";
            sql += "Max_Bursts, ";
            sql += "MsShower, ";
            sql += "MyLat, ";
            sql += "MyLon, ";
            sql += "LotwQslRdate, ";
            sql += "LotwQslSdate, ";
            sql += "LotwQsl_Rcvd, ";
            sql += "LotwQsl_Sent, ";
            sql += "Mode, ";
            sql += "MyCity, ";
            sql += "MyCnty, ";
            sql += "MyCountry, ";
            sql += "MyCqZone, ";
            sql += "MyGridsquare, ";
            sql += "MyIota, ";
            sql += "MyIotaIslandId, ";
            sql += "MyItuZone, ";
            sql += "MyName, ";
            sql += "MyPostalCode, ";
            sql += "MyRig, ";
            sql += "MySig, ";
            sql += "MySigInfo, ";
            sql += "MyState, ";
            sql += "MyStreet, ";
            sql += "Name, ";
            sql += "Notes, ";
            sql += "Nr_Bursts, ";
            sql += "Nr_Pings, ";
            sql += "Pfx, ";
            sql += "Operator, ";
            sql += "OwnerCallsign, ";
            sql += "Precedence, ";
            sql += "PropMode, ";
            sql += "PublicKey, ";
            sql += "Programid, ";
            sql += "Programversion, ";
            sql += "Qslmsg, ";
            sql += "Qslrdate, ";
            sql += "Qslsdate, ";
            sql += "Qsl_RCVD, ";
            sql += "Qsl_Rcvd_Via, ";
            sql += "Qsl_Sent, ";
            sql += "Qsl_Sent_Via, ";
            sql += "Qsl_Via, ";
            sql += "QsoComplete, ";
            sql += "QsoDate, ";
            sql += "QsoDateOff, ";
            sql += "QsoRandom, ";
            sql += "Qth, ";
            sql += "Rig, ";
            sql += "Sfi, ";
            sql += "RstRcvd, ";
            sql += "RstSent, ";
            sql += "SatMode, ";
            sql += "SatName, ";
            sql += "Sig, ";
            sql += "SigInfo, ";
            sql += "Srx, ";
            sql += "SrxString, ";
            sql += "State, ";
            sql += "StationCallsign, ";
            sql += "Stx, ";
            sql += "StxString, ";
            sql += "Swl, ";
            sql += "TimeOff, ";
            sql += "Time_On, ";
            sql += "Checksigncallbook, ";
            sql += "manualDateTime, ";
            sql += "Mobile, ";
            sql += "Qrp, ";
            sql += "Portable, ";

            sql += "CallsignUrl, ";
            sql += "HomepageUrl, ";
            sql += "Contest, ";
            // Here Cnty comes after Contest in both the column list and the VALUES list, so the
            // two stay paired even though the update places Cnty elsewhere.
            sql += "Cnty, ";
            sql += "SubmissionStatus, ";
            sql += "ClubLogQsoUploadDate, ";
            sql += "ClubLogQsoUploadStatus, ";
            sql += "AwardSubmitted, ";
            sql += "AwardGranted, ";
            sql += "Fists, ";
            sql += "FistsCc, ";
            sql += "HrdlogQsoUploadDate, ";
            sql += "HrdlogQsoUploadStatus, ";
            sql += "MyFists, ";
            sql += "MySotaRef, ";
            sql += "MyUsacaCounties, ";
            sql += "MyVuccGrids, ";
            sql += "QrzcomQsoUploadDate, ";
            sql += "QrzcomQsoUploadStatus, ";
            sql += "RxPwrDecimal, ";
            sql += "Skcc, ";
            sql += "SotaRef, ";
            sql += "SubMode, ";
            sql += "TxPwrDecimal, ";
            sql += "UsacaCounties, ";
            sql += "VuccGrids, ";
            sql += "QsoAwards";

            sql += ") VALUES(";
            sql += "@Id, ";
            sql += "@Address, ";
            sql += "@Age, ";
            sql += "@AIndex, ";
            sql += "@AntAz, ";
            sql += "@AntEl, ";
            sql += "@AntPath, ";
            sql += "@ArrlSect, ";
            sql += "@ArrlCheck, ";
            sql += "@Class, ";
            sql += "@CreditSubmitted, ";
            sql += "@CreditGranted, ";
            sql += "@TenTen, ";
            sql += "@MyAntenna, ";
            sql += "@Band, ";
            sql += "@BandRx, ";
            sql += "@Call, ";
            sql += "@Comment, ";
            sql += "@Cont, ";
            sql += "@ContactedOp, ";
            sql += "@ContestId, ";
            sql += "@Country, ";
            sql += "@Cqz, ";
            sql += "@Distance, ";
            sql += "@Dxcc, ";
            sql += "@EqCall, ";
            sql += "@Email, ";
            sql += "@EqslQslrdate, ";
            sql += "@EqslQslsdate, ";
            sql += "@EqslQsl_Rcvd, ";
            sql += "@EqslQsl_Sent, ";
            sql += "@ForceInit, ";
            sql += "@Freq, ";
            sql += "@FreqRx, ";
            sql += "@Gridsquare, ";
            sql += "@Iota, ";
            sql += "@IotaIslandId, ";
            sql += "@Ituz, ";
            sql += "@K_Index, ";
            sql += "@Lat, ";
            sql += "@Lon, ";
            sql += "@Max_Bursts, ";
            sql += "@MsShower, ";
            sql += "@MyLat, ";
            sql += "@MyLon, ";
            sql += "@LotwQslRdate, ";
            sql += "@LotwQslSdate, ";
            sql += "@LotwQsl_Rcvd, ";
            sql += "@LotwQsl_Sent, ";
            sql += "@Mode, ";
            sql += "@MyCity, ";
            sql += "@MyCnty, ";
            sql += "@MyCountry, ";
            sql += "@MyCqZone, ";
            sql += "@MyGridsquare, ";
            sql += "@MyIota, ";
            sql += "@MyIotaIslandId, ";
            sql += "@MyItuZone, ";
            sql += "@MyName, ";
            sql += "@MyPostalCode, ";
            sql += "@MyRig, ";
            sql += "@MySig, ";
            sql += "@MySigInfo, ";
            sql += "@MyState, ";
            sql += "@MyStreet, ";
            sql += "@Name, ";
            sql += "@Notes, ";
            sql += "@Nr_Bursts, ";
            sql += "@Nr_Pings, ";
            sql += "@Pfx, ";
            sql += "@Operator, ";
            sql += "@OwnerCallsign, ";
            sql += "@Precedence, ";
            sql += "@PropMode, ";
            sql += "@PublicKey, ";
            sql += "@Programid, ";
            sql += "@Programversion, ";
            sql += "@Qslmsg, ";
            sql += "@Qslrdate, ";
            sql += "@Qslsdate, ";
            sql += "@Qsl_Rcvd, ";
            sql += "@Qsl_Rcvd_Via, ";
            sql += "@Qsl_Sent, ";
            sql += "@Qsl_Sent_Via, ";
            sql += "@Qsl_Via, ";
            sql += "@QsoComplete, ";
            sql += "@QsoDate, ";
            sql += "@QsoDateOff, ";
            sql += "@QsoRandom, ";
            sql += "@Qth, ";
            sql += "@Rig, ";
            sql += "@Sfi, ";
            sql += "@RstRcvd, ";
            sql += "@RstSent, ";
            sql += "@SatMode, ";
            sql += "@SatName, ";
            sql += "@Sig, ";
            sql += "@SigInfo, ";
            sql += "@Srx, ";
            sql += "@SrxString, ";
            sql += "@State, ";
            sql += "@StationCallsign, ";
            sql += "@Stx, ";
            sql += "@StxString, ";
            sql += "@Swl, ";
            sql += "@TimeOff, ";
            sql += "@Time_On, ";
            sql += "@Checksigncallbook, ";
            sql += "@manualDateTime, ";
            sql += "@Mobile, ";
            sql += "@Qrp, ";
            sql += "@Portable, ";
            
            sql += "@CallsignUrl, ";
            sql += "@HomepageUrl, ";
            sql += "@Contest, ";
            sql += "@Cnty, ";
            sql += "@SubmissionStatus, ";
            sql += "@ClubLogQsoUploadDate, ";
            sql += "@ClubLogQsoUploadStatus, ";
            sql += "@AwardSubmitted, ";
            sql += "@AwardGranted, ";
            sql += "@Fists, ";
            sql += "@FistsCc, ";
            sql += "@HrdlogQsoUploadDate, ";
            sql += "@HrdlogQsoUploadStatus, ";
            sql += "@MyFists, ";
            sql += "@MySotaRef, ";
            sql += "@MyUsacaCounties, ";
            sql += "@MyVuccGrids, ";
            sql += "@QrzcomQsoUploadDate, ";
            sql += "@QrzcomQsoUploadStatus, ";
            sql += "@RxPwrDecimal, ";
            sql += "@Skcc, ";
            sql += "@SotaRef, ";
            sql += "@SubMode, ";
            sql += "@TxPwrDecimal, ";
            sql += "@UsacaCounties, ";
            sql += "@VuccGrids, ";
            sql += "@QsoAwards";
            sql += "); ";
            return sql;
        }

        /// <summary>
        /// Id appears only in the WHERE clause, so an update can never change a row's key. The
        /// column set must match the insert.
        /// </summary>
        private string GetQsoUpdateSql()
        {
            string sql = string.Empty;
            sql = "UPDATE log SET ";
            sql += "Address = @Address, ";
            sql += "Age = @Age, ";
            sql += "A_Index = @AIndex, ";
            sql += "AntAz = @AntAz, ";
            sql += "AntEl = @AntEl, ";
            sql += "AntPath = @AntPath, ";
            sql += "ARRL_Sect = @ArrlSect, ";
            sql += "ArrlCheck = @ArrlCheck, ";
            sql += "Class = @Class, ";
            sql += "CreditSubmitted = @CreditSubmitted, ";
            sql += "CreditGranted = @CreditGranted, ";
            sql += "TENTEN = @TenTen, ";
            sql += "MyAntenna = @MyAntenna, ";
            sql += "Band = @Band, ";
            sql += "BandRx = @BandRx, ";
            sql += "Call = @Call, ";
            sql += "Comment = @Comment, ";
            sql += "Cont = @Cont, ";
            // Cnty's position in the SET list does not matter, because each assignment names its
            // own placeholder.
            sql += "Cnty = @Cnty, ";
            sql += "ContactedOp = @ContactedOp, ";
            sql += "ContestId = @ContestId, ";
            sql += "Country = @Country, ";
            sql += "Cqz = @Cqz, ";
            sql += "Distance = @Distance, ";
            sql += "Dxcc = @Dxcc, ";
            sql += "EqCall = @EqCall, ";
            sql += "Email = @Email, ";
            sql += "eqslQslrdate = @EqslQslrdate, ";
            sql += "eqslQslsdate = @EqslQslsdate, ";
            sql += "EqslQsl_Rcvd = @EqslQsl_Rcvd, ";
            sql += "EqslQsl_Sent = @EqslQsl_Sent, ";
            sql += "ForceInit = @ForceInit, ";
            sql += "Freq = @Freq, ";
            sql += "FreqRx = @FreqRx, ";
            sql += "Gridsquare = @Gridsquare, ";
            sql += "Iota = @Iota, ";
            sql += "IotaIslandId = @IotaIslandId, ";
            sql += "Ituz = @Ituz, ";
            sql += "K_Index = @K_Index, ";
            sql += "Lat = @Lat, ";
            sql += "Lon = @Lon, ";
            sql += "Max_Bursts = @Max_Bursts, ";
            sql += "MsShower = @MsShower, ";
            sql += "MyLat = @MyLat, ";
            sql += "MyLon = @MyLon, ";
            sql += "LotwQslRdate = @LotwQslRdate, ";
            sql += "LotwQslSdate = @LotwQslSdate, ";
            sql += "LotwQsl_Rcvd = @LotwQsl_Rcvd, ";
            sql += "LotwQsl_Sent = @LotwQsl_Sent, ";
            sql += "Mode = @Mode, ";
            sql += "MyCity = @MyCity, ";
            sql += "MyCnty = @MyCnty, ";
            sql += "MyCountry = @MyCountry, ";
            sql += "MyCqZone = @MyCqZone, ";
            sql += "MyGridsquare = @MyGridsquare, ";
            sql += "MyIota = @MyIota, ";
            sql += "MyIotaIslandId = @MyIotaIslandId, ";
            sql += "MyItuZone = @MyItuZone, ";
            sql += "MyName = @MyName, ";
            sql += "MyPostalCode = @MyPostalCode, ";
            sql += "MyRig = @MyRig, ";
            sql += "MySig = @MySig, ";
            sql += "MySigInfo = @MySigInfo, ";
            sql += "MyState = @MyState, ";
            sql += "MyStreet = @MyStreet, ";
            sql += "Name = @Name, ";
            sql += "Notes = @Notes, ";
            sql += "Nr_Bursts = @Nr_Bursts, ";
            sql += "Nr_Pings = @Nr_Pings, ";
            sql += "Pfx = @Pfx, ";
            sql += "Operator = @Operator, ";
            sql += "OwnerCallsign = @OwnerCallsign, ";
            sql += "Precedence = @Precedence, ";
            sql += "PropMode = @PropMode, ";
            sql += "PublicKey = @PublicKey, ";
            sql += "Programid = @Programid, ";
            sql += "Programversion = @Programversion, ";
            sql += "Qslmsg = @Qslmsg, ";
            sql += "Qslrdate = @Qslrdate, ";
            sql += "Qslsdate = @Qslsdate, ";
            sql += "Qsl_RCVD = @Qsl_Rcvd, ";
            sql += "Qsl_Rcvd_Via = @Qsl_Rcvd_Via, ";
            sql += "Qsl_Sent = @Qsl_Sent, ";
            sql += "Qsl_Sent_Via = @Qsl_Sent_Via, ";
            sql += "Qsl_Via = @Qsl_Via, ";
            sql += "QsoComplete = @QsoComplete, ";
            sql += "QsoDate = @QsoDate, ";
            sql += "QsoDateOff = @QsoDateOff, ";
            sql += "QsoRandom = @QsoRandom, ";
            sql += "Qth = @Qth, ";
            sql += "Rig = @Rig, ";
            sql += "Sfi = @Sfi, ";
            sql += "RstRcvd = @RstRcvd, ";
            sql += "RstSent = @RstSent, ";
            sql += "SatMode = @SatMode, ";
            sql += "SatName = @SatName, ";
            sql += "Sig = @Sig, ";
            sql += "SigInfo = @SigInfo, ";
            sql += "Srx = @Srx, ";
            sql += "SrxString = @SrxString, ";
            sql += "State = @State, ";
            sql += "StationCallsign = @StationCallsign, ";
            sql += "Stx = @Stx, ";
            sql += "StxString = @StxString, ";
            sql += "Swl = @Swl, ";
            sql += "TimeOff = @TimeOff, ";
            sql += "Time_On = @Time_On, ";
            sql += "Checksigncallbook = @Checksigncallbook, ";
            sql += "manualDateTime = @manualDateTime, ";
            sql += "Mobile = @Mobile, ";
            sql += "Qrp = @Qrp, ";
            sql += "Portable = @Portable, ";

            sql += "CallsignUrl = @CallsignUrl, ";
            sql += "HomepageUrl = @HomepageUrl, ";
            sql += "Contest = @Contest, ";
            sql += "SubmissionStatus = @SubmissionStatus, ";
            sql += "ClubLogQsoUploadDate = @ClubLogQsoUploadDate, ";
            sql += "ClubLogQsoUploadStatus = @ClubLogQsoUploadStatus, ";
            sql += "AwardSubmitted = @AwardSubmitted, ";
            sql += "AwardGranted = @AwardGranted, ";
            sql += "Fists = @Fists, ";
            sql += "FistsCc = @FistsCc, ";
            sql += "HrdlogQsoUploadDate = @HrdlogQsoUploadDate, ";
            sql += "HrdlogQsoUploadStatus = @HrdlogQsoUploadStatus, ";
            sql += "MyFists = @MyFists, ";
            sql += "MySotaRef = @MySotaRef, ";
            sql += "MyUsacaCounties = @MyUsacaCounties, ";
            sql += "MyVuccGrids = @MyVuccGrids, ";
            sql += "QrzcomQsoUploadDate = @QrzcomQsoUploadDate, ";
            sql += "QrzcomQsoUploadStatus = @QrzcomQsoUploadStatus, ";
            sql += "RxPwrDecimal = @RxPwrDecimal, ";
            sql += "Skcc = @Skcc, ";
            sql += "SotaRef = @SotaRef, ";
            sql += "SubMode = @SubMode, ";
            sql += "TxPwrDecimal = @TxPwrDecimal, ";
            sql += "UsacaCounties = @UsacaCounties, ";
            sql += "VuccGrids = @VuccGrids, ";
            sql += "QsoAwards = @QsoAwards";
            sql += " WHERE Id = @Id";
            return sql;
        }

        /// <summary>
        /// Builds a merge UPDATE that sets only the fields the incoming QSO actually carries, so
        /// merging never blanks a value already stored. A string counts as present when it is
        /// non-empty, and a number when it is non-zero. As a result, a merge can never clear a
        /// column or set a numeric column to 0.
        /// </summary>
        private string GetQsoMergeSql(QSO qso)
        {
            // Each optional fragment ends with ", ", so fragments can be appended in any
            // combination and trimmed once at the end.
            string sql = "UPDATE log SET ";
            if (!string.IsNullOrEmpty(qso.Address))
            {
                sql += "Address = @Address, ";
            }
            if (!string.IsNullOrEmpty(qso.Age))
            {
                sql += "Age = @Age, ";
            }
            if (qso.AIndex != 0)
            {
                sql += "A_Index = @AIndex, ";
            }
            if (qso.AntAz != 0)
            {
                sql += "AntAz = @AntAz, ";
            }
            if (qso.AntEl != 0)
            {
                sql += "AntEl = @AntEl, ";
            }
            if (!string.IsNullOrEmpty(qso.AntPath))
            {
                sql += "AntPath = @AntPath, ";
            }
            if (!string.IsNullOrEmpty(qso.ArrlSect))
            {
                sql += "ARRL_Sect = @ArrlSect, ";
            }
            if (!string.IsNullOrEmpty(qso.ArrlCheck))
            {
                sql += "ArrlCheck = @ArrlCheck, ";
            }
            if (!string.IsNullOrEmpty(qso.TheClass))
            {
                sql += "Class = @Class, ";
            }
            if (!string.IsNullOrEmpty(qso.CreditSubmitted))
            {
                sql += "CreditSubmitted = @CreditSubmitted, ";
            }
            if (!string.IsNullOrEmpty(qso.CreditGranted))
            {
                sql += "CreditGranted = @CreditGranted, ";
            }
            if (qso.TenTen != 0)
            {
                sql += "TENTEN = @TenTen, ";
            }
            if (!string.IsNullOrEmpty(qso.MyAntenna))
            {
                sql += "MyAntenna = @MyAntenna, ";
            }
            if (!string.IsNullOrEmpty(qso.BandRx))
            {
                sql += "BandRx = @BandRx, ";
            }
            if (!string.IsNullOrEmpty(qso.Comment))
            {
                sql += "Comment = @Comment, ";
            }
            if (!string.IsNullOrEmpty(qso.Cont))
            {
                sql += "Cont = @Cont, ";
            }
            if (!string.IsNullOrEmpty(qso.Cnty))
            {
                sql += "Cnty = @Cnty, ";
            }
            if (!string.IsNullOrEmpty(qso.ContactedOp))
            {
                sql += "ContactedOp = @ContactedOp, ";
            }
            if (!string.IsNullOrEmpty(qso.ContestId))
            {
                sql += "ContestId = @ContestId, ";
            }
            if (!string.IsNullOrEmpty(qso.Country))
            {
                sql += "Country = @Country, ";
            }
            if (qso.Cqz != 0)
            {
                sql += "Cqz = @Cqz, ";
            }
            if (qso.Distance != 0)
            {
                sql += "Distance = @Distance, ";
            }
            if (!string.IsNullOrEmpty(qso.Dxcc))
            {
                sql += "Dxcc = @Dxcc, ";
            }
            if (!string.IsNullOrEmpty(qso.EqCall))
            {
                sql += "EqCall = @EqCall, ";
            }
            if (!string.IsNullOrEmpty(qso.Email))
            {
                sql += "Email = @Email, ";
            }
            if (!string.IsNullOrEmpty(qso.EqslQslrdate))
            {
                sql += "eqslQslrdate = @EqslQslrdate, ";
            }
            if (!string.IsNullOrEmpty(qso.EqslQslsdate))
            {
                sql += "eqslQslsdate = @EqslQslsdate, ";
            }
            if (!string.IsNullOrEmpty(qso.EqslQslRcvd))
            {
                sql += "EqslQsl_Rcvd = @EqslQsl_Rcvd, ";
            }
            if (!string.IsNullOrEmpty(qso.EqslQslSent))
            {
                sql += "EqslQsl_Sent = @EqslQsl_Sent, ";
            }
            if (qso.ForceInit != 0)
            {
                sql += "ForceInit = @ForceInit, ";
            }
            if (!string.IsNullOrEmpty(qso.Freq))
            {
                sql += "Freq = @Freq, ";
            }
            if (!string.IsNullOrEmpty(qso.FreqRx))
            {
                sql += "FreqRx = @FreqRx, ";
            }
            if (!string.IsNullOrEmpty(qso.Gridsquare))
            {
                sql += "Gridsquare = @Gridsquare, ";
            }
            if (!string.IsNullOrEmpty(qso.Iota))
            {
                sql += "Iota = @Iota, ";
            }
            if (!string.IsNullOrEmpty(qso.IotaIslandId))
            {
                sql += "IotaIslandId = @IotaIslandId, ";
            }
            if (qso.Ituz != 0)
            {
                sql += "Ituz = @Ituz, ";
            }
            if (qso.KIndex != 0)
            {
                sql += "K_Index = @K_Index, ";
            }
            if (!string.IsNullOrEmpty(qso.Lat))
            {
                sql += "Lat = @Lat, ";
            }
            if (!string.IsNullOrEmpty(qso.Lon))
            {
                sql += "Lon = @Lon, ";
            }
            if (qso.MaxBursts != 0)
            {
                sql += "Max_Bursts = @Max_Bursts, ";
            }
            if (!string.IsNullOrEmpty(qso.MsShower))
            {
                sql += "MsShower = @MsShower, ";
            }
            if (!string.IsNullOrEmpty(qso.MyLat))
            {
                sql += "MyLat = @MyLat, ";
            }
            if (!string.IsNullOrEmpty(qso.MyLon))
            {
                sql += "MyLon = @MyLon, ";
            }
            if (!string.IsNullOrEmpty(qso.LotwQslrdate))
            {
                sql += "LotwQslRdate = @LotwQslRdate, ";
            }
            if (!string.IsNullOrEmpty(qso.LotwQslsdate))
            {
                sql += "LotwQslSdate = @LotwQslSdate, ";
            }
            if (!string.IsNullOrEmpty(qso.LotwQslRcvd))
            {
                sql += "LotwQsl_Rcvd = @LotwQsl_Rcvd, ";
            }
            if (!string.IsNullOrEmpty(qso.LotwQslSent))
            {
                sql += "LotwQsl_Sent = @LotwQsl_Sent, ";
            }
            if (!string.IsNullOrEmpty(qso.MyCity))
            {
                sql += "MyCity = @MyCity, ";
            }
            if (!string.IsNullOrEmpty(qso.MyCnty))
            {
                sql += "MyCnty = @MyCnty, ";
            }
            if (!string.IsNullOrEmpty(qso.MyCountry))
            {
                sql += "MyCountry = @MyCountry, ";
            }
            if (qso.MyCqZone != 0)
            {
                sql += "MyCqZone = @MyCqZone, ";
            }
            if (!string.IsNullOrEmpty(qso.MyGridsquare))
            {
                sql += "MyGridsquare = @MyGridsquare, ";
            }
            if (!string.IsNullOrEmpty(qso.MyIota))
            {
                sql += "MyIota = @MyIota, ";
            }
            if (!string.IsNullOrEmpty(qso.MyIotaIslandId))
            {
                sql += "MyIotaIslandId = @MyIotaIslandId, ";
            }
            if (qso.MyItuZone != 0)
            {
                sql += "MyItuZone = @MyItuZone, ";
            }
            if (!string.IsNullOrEmpty(qso.MyName))
            {
                sql += "MyName = @MyName, ";
            }
            if (!string.IsNullOrEmpty(qso.MyPostalCode))
            {
                sql += "MyPostalCode = @MyPostalCode, ";
            }
            if (!string.IsNullOrEmpty(qso.MyRig))
            {
                sql += "MyRig = @MyRig, ";
            }
            if (!string.IsNullOrEmpty(qso.MySig))
            {
                sql += "MySig = @MySig, ";
            }
            if (!string.IsNullOrEmpty(qso.MySigInfo))
            {
                sql += "MySigInfo = @MySigInfo, ";
            }
            if (!string.IsNullOrEmpty(qso.MyState))
            {
                sql += "MyState = @MyState, ";
            }
            if (!string.IsNullOrEmpty(qso.MyStreet))
            {
                sql += "MyStreet = @MyStreet, ";
            }
            if (!string.IsNullOrEmpty(qso.Name))
            {
                sql += "Name = @Name, ";
            }
            if (!string.IsNullOrEmpty(qso.Notes))
            {
                sql += "Notes = @Notes, ";
            }
            if (qso.NrBursts != 0)
            {
                sql += "Nr_Bursts = @Nr_Bursts, ";
            }
            if (qso.NrPings != 0)
            {
                sql += "Nr_Pings = @Nr_Pings, ";
            }
            if (!string.IsNullOrEmpty(qso.Pfx))
            {
                sql += "Pfx = @Pfx, ";
            }
            if (!string.IsNullOrEmpty(qso.TheOperator))
            {
                sql += "Operator = @Operator, ";
            }
            if (!string.IsNullOrEmpty(qso.OwnerCallsign))
            {
                sql += "OwnerCallsign = @OwnerCallsign, ";
            }
            if (!string.IsNullOrEmpty(qso.Precedence))
            {
                sql += "Precedence = @Precedence, ";
            }
            if (!string.IsNullOrEmpty(qso.PropMode))
            {
                sql += "PropMode = @PropMode, ";
            }
            if (!string.IsNullOrEmpty(qso.PublicKey))
            {
                sql += "PublicKey = @PublicKey, ";
            }
            if (!string.IsNullOrEmpty(qso.Programid))
            {
                sql += "Programid = @Programid, ";
            }
            if (!string.IsNullOrEmpty(qso.Programversion))
            {
                sql += "Programversion = @Programversion, ";
            }
            if (!string.IsNullOrEmpty(qso.Qslmsg))
            {
                sql += "Qslmsg = @Qslmsg, ";
            }
            if (!string.IsNullOrEmpty(qso.Qslrdate))
            {
                sql += "Qslrdate = @Qslrdate, ";
            }
            if (!string.IsNullOrEmpty(qso.Qslsdate))
            {
                sql += "Qslsdate = @Qslsdate, ";
            }
            if (!string.IsNullOrEmpty(qso.QslRcvd))
            {
                sql += "Qsl_RCVD = @Qsl_Rcvd, ";
            }
            if (!string.IsNullOrEmpty(qso.QslRcvdVia))
            {
                sql += "Qsl_Rcvd_Via = @Qsl_Rcvd_Via, ";
            }
            if (!string.IsNullOrEmpty(qso.QslSent))
            {
                sql += "Qsl_Sent = @Qsl_Sent, ";
            }
            if (!string.IsNullOrEmpty(qso.QslSentVia))
            {
                sql += "Qsl_Sent_Via = @Qsl_Sent_Via, ";
            }
            if (!string.IsNullOrEmpty(qso.QslVia))
            {
                sql += "Qsl_Via = @Qsl_Via, ";
            }
            if (!string.IsNullOrEmpty(qso.QsoComplete))
            {
                sql += "QsoComplete = @QsoComplete, ";
            }
            if (!string.IsNullOrEmpty(qso.QsoDateOff))
            {
                sql += "QsoDateOff = @QsoDateOff, ";
            }
            if (!string.IsNullOrEmpty(qso.QsoRandom))
            {
                sql += "QsoRandom = @QsoRandom, ";
            }
            if (!string.IsNullOrEmpty(qso.Qth))
            {
                sql += "Qth = @Qth, ";
            }
            if (!string.IsNullOrEmpty(qso.Rig))
            {
                sql += "Rig = @Rig, ";
            }
            if (qso.Sfi != 0)
            {
                sql += "Sfi = @Sfi, ";
            }
            if (!string.IsNullOrEmpty(qso.RstRcvd))
            {
                sql += "RstRcvd = @RstRcvd, ";
            }
            if (!string.IsNullOrEmpty(qso.RstSent))
            {
                sql += "RstSent = @RstSent, ";
            }
            if (!string.IsNullOrEmpty(qso.SatMode))
            {
                sql += "SatMode = @SatMode, ";
            }
            if (!string.IsNullOrEmpty(qso.SatName))
            {
                sql += "SatName = @SatName, ";
            }
            if (!string.IsNullOrEmpty(qso.Sig))
            {
                sql += "Sig = @Sig, ";
            }
            if (!string.IsNullOrEmpty(qso.SigInfo))
            {
                sql += "SigInfo = @SigInfo, ";
            }
            if (!string.IsNullOrEmpty(qso.Srx))
            {
                sql += "Srx = @Srx, ";
            }
            if (!string.IsNullOrEmpty(qso.SrxString))
            {
                sql += "SrxString = @SrxString, ";
            }
            if (!string.IsNullOrEmpty(qso.State))
            {
                sql += "State = @State, ";
            }
            if (!string.IsNullOrEmpty(qso.StationCallsign))
            {
                sql += "StationCallsign = @StationCallsign, ";
            }
            if (!string.IsNullOrEmpty(qso.Stx))
            {
                sql += "Stx = @Stx, ";
            }
            if (!string.IsNullOrEmpty(qso.StxString))
            {
                sql += "StxString = @StxString, ";
            }
            if (!string.IsNullOrEmpty(qso.Swl))
            {
                sql += "Swl = @Swl, ";
            }
            // TimeOff is an ordinary merge field, while Time_On belongs to the key group further
            // down.
            if (!string.IsNullOrEmpty(qso.TimeOff))
            {
                sql += "TimeOff = @TimeOff, ";
            }
            // No branch exists for Contest, Checksigncallbook, manualDateTime, Mobile, Qrp,
            // Portable, CallsignUrl or HomepageUrl, so a merge never changes those columns.
            if (!string.IsNullOrEmpty(qso.SubmissionStatus))
            {
                sql += "SubmissionStatus = @SubmissionStatus, ";
            }
            if (!string.IsNullOrEmpty(qso.ClubLogQsoUploadDate))
            {
                sql += "ClubLogQsoUploadDate = @ClubLogQsoUploadDate, ";
            }
            if (!string.IsNullOrEmpty(qso.ClubLogQsoUploadStatus))
            {
                sql += "ClubLogQsoUploadStatus = @ClubLogQsoUploadStatus, ";
            }
            if (!string.IsNullOrEmpty(qso.AwardSubmitted))
            {
                sql += "AwardSubmitted = @AwardSubmitted, ";
            }
            if (!string.IsNullOrEmpty(qso.AwardGranted))
            {
                sql += "AwardGranted = @AwardGranted, ";
            }
            if (!string.IsNullOrEmpty(qso.Fists))
            {
                sql += "Fists = @Fists, ";
            }
            if (!string.IsNullOrEmpty(qso.FistsCc))
            {
                sql += "FistsCc = @FistsCc, ";
            }
            if (!string.IsNullOrEmpty(qso.HrdlogQsoUploadDate))
            {
                sql += "HrdlogQsoUploadDate = @HrdlogQsoUploadDate, ";
            }
            if (!string.IsNullOrEmpty(qso.HrdlogQsoUploadStatus))
            {
                sql += "HrdlogQsoUploadStatus = @HrdlogQsoUploadStatus, ";
            }
            if (!string.IsNullOrEmpty(qso.MyFists))
            {
                sql += "MyFists = @MyFists, ";
            }
            if (!string.IsNullOrEmpty(qso.MySotaRef))
            {
                sql += "MySotaRef = @MySotaRef, ";
            }
            if (!string.IsNullOrEmpty(qso.MyUsacaCounties))
            {
                sql += "MyUsacaCounties = @MyUsacaCounties, ";
            }
            if (!string.IsNullOrEmpty(qso.MyVuccGrids))
            {
                sql += "MyVuccGrids = @MyVuccGrids, ";
            }
            if (!string.IsNullOrEmpty(qso.QrzcomQsoUploadDate))
            {
                sql += "QrzcomQsoUploadDate = @QrzcomQsoUploadDate, ";
            }
            if (!string.IsNullOrEmpty(qso.QrzcomQsoUploadStatus))
            {
                sql += "QrzcomQsoUploadStatus = @QrzcomQsoUploadStatus, ";
            }
            // A decimal power value counts as present when it is nonzero, the same rule the
            // integer fields follow.
            if (qso.RxPwrDecimal != 0)
            {
                sql += "RxPwrDecimal = @RxPwrDecimal, ";
            }
            if (!string.IsNullOrEmpty(qso.Skcc))
            {
                sql += "Skcc = @Skcc, ";
            }
            if (!string.IsNullOrEmpty(qso.SotaRef))
            {
                sql += "SotaRef = @SotaRef, ";
            }
            if (!string.IsNullOrEmpty(qso.SubMode))
            {
                sql += "SubMode = @SubMode, ";
            }
            if (qso.TxPwrDecimal != 0)
            {
                sql += "TxPwrDecimal = @TxPwrDecimal, ";
            }
            if (!string.IsNullOrEmpty(qso.UsacaCounties))
            {
                sql += "UsacaCounties = @UsacaCounties, ";
            }
            if (!string.IsNullOrEmpty(qso.VuccGrids))
            {
                sql += "VuccGrids = @VuccGrids, ";
            }
            if (!string.IsNullOrEmpty(qso.QsoAwards))
            {
                sql += "QsoAwards = @QsoAwards, ";
            }

            // With a real Id the row is addressed by Id, so the key fields Call, Band, Time_On,
            // QsoDate and Mode may be overwritten too. Without an Id they stay out of SET because
            // the WHERE clause below uses them to find the row.
            if (qso.QsoId > 0)
            {
                if (!string.IsNullOrEmpty(qso.Call))
                {
                    sql += "Call = @Call, ";
                }
                if (!string.IsNullOrEmpty(qso.Band))
                {
                    sql += "Band = @Band, ";
                }
                if (!string.IsNullOrEmpty(qso.TimeOn))
                {
                    sql += "Time_On = @Time_On, ";
                }
                if (!string.IsNullOrEmpty(qso.QsoDate))
                {
                    sql += "QsoDate = @QsoDate, ";
                }
                if (!string.IsNullOrEmpty(qso.Mode))
                {
                    sql += "Mode = @Mode, ";
                }
                // Every SET fragment ends in ", ", so trimming the space and then the comma leaves
                // a valid list. For example "UPDATE log SET Age = @Age, " becomes "UPDATE log SET
                // Age = @Age".
                sql = sql.Trim().TrimEnd(',');

                // The Id branch ends with a ResourceStrings2 fragment, whereas the branch below
                // builds its WHERE clause from five other fragments.
                sql += ResourceStrings2.LoadString(-1311017855);
            }
            else
            {
                // Same trailing-comma cleanup as above, done before the WHERE clause is appended.
                sql = sql.Trim().TrimEnd(',');

                sql += " WHERE ";
                sql += ResourceStrings2.LoadString(-1311017827);
                sql += ResourceStrings2.LoadString(-1311017095);
                sql += ResourceStrings2.LoadString(-1311017135);
                sql += ResourceStrings2.LoadString(-1311017171);
                sql += ResourceStrings2.LoadString(-1311017201);
            }
            // For a QSO with only Notes set and QsoId 0, "UPDATE log SET Notes = @Notes, " is
            // trimmed to "UPDATE log SET Notes = @Notes", and then " WHERE " and the five
            // fragments follow.
            return sql;
        }

        private string GetQsoDeleteSql()
        {
            return "DELETE FROM log WHERE Id = @Id";
        }

        #endregion

        /// <summary>
        /// Each method opens and closes its own connection, and the class has no fields, so this
        /// instance holds nothing for Dispose to release.
        /// </summary>
        public override void Dispose()
        {
        }
    }
}
