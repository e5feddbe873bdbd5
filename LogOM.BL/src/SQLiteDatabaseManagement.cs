using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.Text;
using LogOM.BE;
using LogOM.Common;
using LogOM.Storage;
namespace LogOM.BL
{
    /// <summary>
    /// SQLite implementation of the log store. Every public method opens its own connection from
    /// GetConnString and closes it in finally, so no connection is shared between calls.
    /// </summary>
    public class SQLiteDatabaseManagement : AbstractDatabase
	{
        /// <summary>
        /// The class holds no fields, so instances carry no state between calls. The database path,
        /// the connection flag and the debug switches are read from Storage.Storage each time a
        /// method runs, which means a configuration change is picked up by the next call.
        /// </summary>
        public SQLiteDatabaseManagement()
		{
		}

        /// <summary>
        /// The event is forwarded unchanged. Callers in this class wrap the raise in try/catch, so
        /// a failing subscriber cannot abort a read or a save.
        /// </summary>
        public override void OnWorkedEvent(int value, string message)
        {
            // Delegates to AbstractDatabase unchanged. In this class the value argument means
            // different things depending on the caller: a row count from the readers, a 1-based
            // position in SaveLog's default branch, a 0-based counter in EditMultipleQso, or 1 and
            // 0 for a single write that succeeded or failed.
            base.OnWorkedEvent(value, message);
        }

        public override void OnOperationCompletedEvent(bool ResultOk, object exception)
        {
            // Delegates to the base class. Callers pair ResultOk true with a null exception. They
            // pair ResultOk false with the exception that stopped the batch, or with a new
            // exception built from the not-open message when no database is connected.
            base.OnOperationCompletedEvent(ResultOk, exception);
        }

        /// <summary>
        /// The string is built afresh on every call from the configured path, so each method opens
        /// whatever file is configured at that moment and there is no cached connection string to
        /// refresh.
        /// </summary>
        public string GetConnString()
        {
            // Journal and synchronous writes are off. With no rollback journal, SQLite cannot
            // reliably undo a transaction, so the Rollback calls in SaveLog and MergeLogs cannot
            // be counted on to restore the file. BinaryGUID=False stores GUIDs as text.
            return "Data Source=" + Storage.Storage.TheUserConfiguration.DbConfiguration.Path + ";Version=3;BinaryGUID=False;Journal Mode=Off;Synchronous=Off;";
        }

        /// <summary>
        /// Identifies this store as SQLite to callers that branch on the kind of database. The
        /// value is a constant and does not depend on being connected.
        /// </summary>
        public override DatabaseTypes GetDatabaseType()
        {
            return DatabaseTypes.SQLite;
        }

        /// <summary>
        /// Trim is called on both arguments, so neither may be null, because a null argument throws
        /// NullReferenceException before any SQL is built. The result ends with a space, so further
        /// SQL text can be appended directly.
        /// </summary>
        public override string ConcatenateFields(string field1, string field2)
        {
            // Builds an SQL expression, not a value. For example, "CALL " and " NAME" give "CALL
            // || ' ' || NAME ", with the two columns joined by one space.
            return field1.Trim() + " || ' ' || " + field2.Trim() + " ";
        }

        public override string GetDatabaseName()
        {
            // Both branches of the try set this, so the value returned below is either the bare
            // file name or the empty string from the catch.
            string databaseName;
            // Returns empty when not connected, or when the configured path cannot be parsed as a
            // file name.
            if (Storage.Storage.Connected)
            {
                try
                {
                    // Only the file name without its folder or extension is used;
                    // "logs\mylog.sqlite" gives "mylog".
                    databaseName = System.IO.Path.GetFileNameWithoutExtension(Storage.Storage.TheUserConfiguration.DbConfiguration.Path);
                }
                catch
                {
                    databaseName = string.Empty;
                }
            }
            else
                return string.Empty;
            return databaseName;
        }

        public override Log GetLog(int items)
        {
            // Forwards with an empty filter. A positive items caps how many rows come back. Zero
            // or a negative number returns every row, because the central reader only applies a
            // limit when items is greater than zero.
            return GetLog(new QueryParameters(), items);
        }

        public override Log GetLog()
        {
            // Passes an empty filter and 0 as the limit, which the central reader treats as no
            // limit, so the whole table is read newest first.
            return GetLog(new QueryParameters(), 0);
        }

        public override Log GetLogByCallsign(string callsign)
        {
            // Builds a single LIKE condition on the Call column. The value is bound as a
            // parameter, but % and _ inside callsign still act as LIKE wildcards, and SQLite's
            // LIKE ignores ASCII case by default, so 'k1abc' also finds 'K1ABC'.
            QueryParameters parameters = new QueryParameters();

            QueryParameter parameter = new QueryParameter();
            parameter.TableColumn = "Call";
            parameter.ParamName = "@CALL";
            // The operator must read LIKE in any letter case for the central reader to append the
            // trailing %. With any other operator the value would be compared exactly as given.
            parameter.ParamOperator = "LIKE";
            // The leading % is set here. GetLog then appends a trailing % to every LIKE value, so
            // the call matches anywhere in CALL.
            parameter.ParamValue = "%" + callsign;
            parameters.Add(parameter);

            // Goes through the central reader with no row limit and the default newest-first
            // order.
            return GetLog(parameters, 0);
        }

        public override Log GetLog(QueryParameters parameters)
        {
            // Applies a filter with no limit. An empty QueryParameters produces no WHERE clause
            // and returns every row.
            return GetLog(parameters, 0);
        }

        public override Log GetLog(SortParameters parameters)
        {
            // Applies a sort with no filter. Each SortParameter is written as OrderBy followed by
            // OrderType, so OrderType must be a valid SQL direction such as ASC or DESC, or empty.
            return GetLog(new QueryParameters(), 0, parameters);
        }

        public override Log GetLog(QueryParameters parameters, SortParameters sortParameters)
        {
            // Applies a filter and a sort with no row limit. An empty sortParameters falls back to
            // the newest-first default.
            return GetLog(parameters, 0, sortParameters);
        }

        public override Log GetLog(QueryParameters parameters, int items)
        {
            // A new, empty SortParameters is passed so the central reader picks its default order.
            // Passing null would make its Count check throw.
            return GetLog(parameters, items, new SortParameters());
        }

        /// <summary>
        /// Central reader. It returns an empty Log when not connected, rethrows any error after
        /// logging it, and returns at most items rows when items &gt; 0 (0 means all).
        /// </summary>
        public override Log GetLog(QueryParameters parameters, int items, SortParameters sortParameters)
        {
            // This is checked before any connection is created, so a disconnected store returns a
            // fresh empty Log instead of throwing. SaveQso and the edit methods throw in the same
            // state.
            if (!Storage.Storage.Connected)
                return new Log();

            SQLiteConnection connection = null;
            try
            {
                // The connection is assigned inside the try so the finally can close it even when
                // Open or the query fails. It stays null only if the constructor itself throws.
                connection = new SQLiteConnection(GetConnString());
                connection.Open();

                // first turns true once WHERE has been written, and each further parameter is then
                // joined with AND. For example, two bound parameters with empty Query give " WHERE
                // BAND = @BAND  AND  MODE = @MODE ".
                bool first = false;
                string paramString = string.Empty;

                // The first condition gets WHERE and each later one gets AND. A parameter with an
                // empty ParamName adds only its raw Query text, which lets callers pass a
                // ready-made condition.
                foreach (QueryParameter parameter in parameters)
                {
                    if (!first)
                    {
                        paramString += " WHERE ";
                        first = true;
                    }
                    else
                    {
                        paramString += " AND ";
                    }

                    if (!string.IsNullOrEmpty(parameter.ParamName))
                    {
                        // Column and operator are pasted into the SQL text as given. Only the
                        // value reaches the database as a bound parameter, through ParamName, so
                        // each ParamName must be unique within the collection.
                        paramString += " " + parameter.TableColumn + " " + parameter.ParamOperator + " " + parameter.ParamName;
                    }

                    // Query is appended for every parameter, even after a bound condition, so it
                    // can carry extra SQL such as a closing bracket or an OR.
                    paramString += " " + parameter.Query;
                }


                string query = string.Empty;
                // With no sort parameters the default applies: newest QSO_DATE first and, within
                // one date, the latest TIME_ON first, both compared as stored.
                if (sortParameters.Count == 0)
                    query = "SELECT " + GetFieldsForQuery() + " " + paramString + "ORDER BY QSO_DATE DESC, TIME_ON DESC ";
                else
                {
                    // OrderBy and OrderType are pasted into the SQL as given, in the collection's
                    // order.
                    query = "SELECT " + GetFieldsForQuery() + " " + paramString + " ORDER BY ";
                    // first2 puts a comma before every sort item except the first, so two items
                    // give "ORDER BY CALL ASC, BAND DESC".
                    bool first2 = false;
                    foreach (SortParameter parameter in sortParameters)
                    {
                        if (first2)
                            query += ", ";
                        first2 = true;
                        query += parameter.OrderBy + " " + parameter.OrderType;
                    }
                }

                // The SQL is logged before any parameter is bound, so it shows placeholders only.
                // The bound values are logged one by one in the binding loop when the same flag is
                // set.
                if (Storage.Storage.SQLDebugMode)
                    LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);

                // The Log is created before the command runs. If the query fails, the exception
                // leaves the method and this partly filled Log is discarded.
                Log log = new Log();

                using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                {
                    // CommandType.Text is the ADO.NET default. The statement is plain SQL text,
                    // not a stored procedure name.
                    cmd.CommandType = CommandType.Text;

                    // This second pass must visit the same parameters as the text-building pass,
                    // so that every placeholder written into the WHERE clause gets a value.
                    // ParamOperator must be set on any named parameter, because ToUpper is called
                    // on it.
                    foreach (QueryParameter parameter in parameters)
                    {
                        if (!string.IsNullOrEmpty(parameter.ParamName))
                        {
                            // This appends to the caller's own parameter object. Passing the same
                            // QueryParameters again adds another %, so "%AB" becomes "%AB%" on the
                            // first call and "%AB%%" on the next.
                            if (parameter.ParamOperator.ToUpper() == "LIKE")
                                parameter.ParamValue += "%";

                            if (Storage.Storage.SQLDebugMode)
                                LogWriter.Write("SQL: Adding Parameter:" + parameter.ParamName + " " + parameter.ParamOperator + " " + parameter.ParamValue, LogWriter.Log4OmLogLevel.Debug);

                            // Only parameters with a name are bound. Raw Query fragments have no
                            // placeholder and need no value.
                            cmd.Parameters.AddWithValue(parameter.ParamName, parameter.ParamValue);
                        }
                    }

                    int rec = 1;

                    // The reader holds the connection until it is closed. Rows go through
                    // GetQsoFromDataReader, and an exception there on any row aborts the whole
                    // read and is rethrown to the caller.
                    using (SQLiteDataReader dr = cmd.ExecuteReader())
                    {
                        while (dr.Read())
                        {
                            // With a limit, every row is still read, so rec ends at the total row
                            // count + 1. Only the first items rows are added to the log.
                            if (items > 0)
                            {
                                if (rec <= items)
                                    log.Add(GetQsoFromDataReader(dr));

                                rec++;
                            }
                            else
                            {
                                log.Add(GetQsoFromDataReader(dr));
                                rec++;
                            }
                        }

                        // The reader is closed explicitly before the progress event is raised. The
                        // enclosing using would dispose it anyway.
                        dr.Close();

                        try
                        {
                            // rec starts at 1, so the reported value is one more than the number
                            // of rows read.
                            OnWorkedEvent(rec, string.Empty);
                        }
                        catch { }
                    }
                }

                // The log is returned from inside the try. The finally below still runs and closes
                // the connection before the caller receives it.
                return log;

            }
            catch (Exception e)
            {
                LogWriter.Write("GetLog method crashed ", e);
                // throw; rethrows the same exception with its original stack trace, so callers see
                // the database error itself after it has been written to the log.
                throw;
            }
            finally
            {
                // The state check skips closing a connection that never opened, for example when
                // Open threw because the file could not be reached. The null check covers a
                // failure while the connection was being constructed.
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }
        }


        public override Log GetSmallLogByCallsign(string callsign)
        {
            // Uses the same LIKE filter on Call as GetLogByCallsign, but sends it to GetSmallLog.
            // Only its twenty columns are filled, and every other QSO property keeps the value a
            // new QSO starts with.
            QueryParameters parameters = new QueryParameters();

            QueryParameter parameter = new QueryParameter();
            parameter.TableColumn = "Call";
            parameter.ParamName = "@CALL";
            parameter.ParamOperator = "LIKE";
            // GetSmallLog later adds a trailing %, which makes this a contains match: 'K1' is
            // bound as '%K1%'.
            parameter.ParamValue = "%" + callsign;
            parameters.Add(parameter);

            // 0 means no row limit.
            return GetSmallLog(parameters, 0);
        }

        public override Log GetSmallLog(int items)
        {
            // Passes an empty filter with a row cap. A non-positive items returns every row.
            return GetSmallLog(new QueryParameters(), items);
        }

        /// <summary>
        /// Light reader for list views. It selects 20 columns, sorts newest first, and on any error
        /// logs it and returns an empty Log instead of throwing.
        /// </summary>
        public override Log GetSmallLog(QueryParameters parameters, int items)
        {
            // A disconnected store gets an empty Log here too, the same result as the error path
            // below.
            if (!Storage.Storage.Connected)
                return new Log();

            SQLiteConnection connection = null;
            try
            {
                connection = new SQLiteConnection(GetConnString());
                connection.Open();

                bool first = false;
                string paramString = string.Empty;

                // The WHERE assembly is identical to the central GetLog, so the same rules apply:
                // AND between parameters, column and operator pasted as text, and Query appended
                // after each parameter.
                foreach (QueryParameter parameter in parameters)
                {
                    if (!first)
                    {
                        paramString += " WHERE ";
                        first = true;
                    }
                    else
                    {
                        paramString += " AND ";
                    }

                    if (!string.IsNullOrEmpty(parameter.ParamName))
                    {
                        paramString += " " + parameter.TableColumn + " " + parameter.ParamOperator + " " + parameter.ParamName;
                    }

                    paramString += " " + parameter.Query;
                }

                // The column positions 0–19 below depend on this select list. Reordering it
                // requires matching changes to the GetString indexes.
                string query = "SELECT ID, CALL, QSO_DATE, TIME_ON, QSO_DATE_OFF, TIME_OFF, RST_SENT, RST_RCVD, MODE, COUNTRY, BAND, SRX_STRING, STX_STRING, IOTA, IOTA_ISLAND_ID, NAME, CONTEST_ID, STX, SRX, CONTEST "
                    +  "FROM Log "
                    + paramString
                    + "ORDER BY QSO_DATE DESC, TIME_ON DESC ";

                if (Storage.Storage.SQLDebugMode)
                    LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);

                // QSOs are built directly from the reader here rather than through
                // GetQsoFromDataReader, because only a subset of the columns is selected.
                Log log = new Log();

                using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                {
                    cmd.CommandType = CommandType.Text;

                    // The binding loop is identical to GetLog's, including the % appended to the
                    // caller's LIKE values.
                    foreach (QueryParameter parameter in parameters)
                    {
                        if (!string.IsNullOrEmpty(parameter.ParamName))
                        {
                            if (parameter.ParamOperator.ToUpper() == "LIKE")
                                parameter.ParamValue += "%";

                            if (Storage.Storage.SQLDebugMode)
                                LogWriter.Write("SQL: Adding Parameter:" + parameter.ParamName + " " + parameter.ParamOperator + " " + parameter.ParamValue, LogWriter.Log4OmLogLevel.Debug);

                            cmd.Parameters.AddWithValue(parameter.ParamName, parameter.ParamValue);
                        }
                    }

                    // rec starts at 0 and is counted before the limit test, so after the loop it
                    // holds the total number of matching rows, including those past the limit.
                    // That total is the value the progress event reports.
                    int rec = 0;

                    using (SQLiteDataReader dr = cmd.ExecuteReader())
                    {
                        while (dr.Read())
                        {
                            rec++;

                            // rec is incremented before the test, so with a positive items the log
                            // receives rows while rec <= items; items = 5 yields 5 rows. items <= 0
                            // returns all rows.
                            if (items <= 0 || rec <= items)
                            {
                                // Each QSO starts as a new object, so properties outside the
                                // twenty selected columns keep their constructor values.
                                QSO qso = new QSO();

                                // ID is read as text and parsed. A non-numeric ID throws, and the
                                // catch returns an empty log.
                                qso.QsoId = long.Parse(dr.GetString(0));
                                // Columns are read by index from the select list above. If any
                                // read throws, the catch discards every row collected so far and
                                // returns an empty log.
                                qso.Call = dr.GetString(1);
                                qso.QsoDate = dr.GetString(2);
                                qso.TimeOn = dr.GetString(3);
                                qso.QsoDateOff = dr.GetString(4);
                                qso.TimeOff = dr.GetString(5);
                                qso.RstSent = dr.GetString(6);
                                qso.RstRcvd = dr.GetString(7);
                                qso.Mode = dr.GetString(8);
                                qso.Country = dr.GetString(9);
                                qso.Band = dr.GetString(10);
                                qso.SrxString = dr.GetString(11);
                                qso.StxString = dr.GetString(12);
                                qso.Iota = dr.GetString(13);
                                qso.IotaIslandId = dr.GetString(14);
                                qso.Name = dr.GetString(15);
                                qso.ContestId = dr.GetString(16);
                                qso.Stx = dr.GetString(17);
                                qso.Srx = dr.GetString(18);
                                // CONTEST is read as a boolean. The column must hold values the
                                // provider can convert.
                                qso.Contest = dr.GetBoolean(19);

                                log.Add(qso);
                            }
                        }

                        dr.Close();

                        try
                        {
                            // The call is wrapped so that an exception from a subscriber cannot
                            // turn a successful read into the empty log returned by the outer
                            // catch.
                            OnWorkedEvent(rec, string.Empty);
                        }
                        catch { }
                    }
                }


                return log;

            }
            catch (Exception e)
            {
                // Unlike the central GetLog, the error is not rethrown. The caller receives an
                // empty Log and cannot tell a failed query from one that matched nothing.
                LogWriter.Write("GetLog Method Crashed ", e);
                return new Log();
            }
            finally
            {
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }
        }

        /// <summary>
        /// Looks up one contact by its exact natural key (call, date, time on, mode, band). IsError
        /// stays true if the query fails. If no row matches, the result is an empty QSO with
        /// IsError false. If several rows match, the last one read wins.
        /// </summary>
        public override QSO GetQso(string call, string date, string time, string mode, string band)
        {
            // When not connected, the returned QSO does not have IsError set, unlike the exception
            // path.
            if (!Storage.Storage.Connected)
                return new QSO();

            SQLiteConnection connection = null;
            try
            {
                connection = new SQLiteConnection(GetConnString());
                connection.Open();

                // The lower-case column names match the upper-case ones in the select list,
                // because SQLite identifiers are case-insensitive. All five conditions must hold
                // and each comparison is exact, so callers must pass values in their stored form,
                // for example a six-digit time such as '123400'.
                string query = "SELECT " + GetFieldsForQuery() + " WHERE call = @call AND qso_date = @qso_date AND time_on = @time_on AND mode = @mode AND band = @band";

                if (Storage.Storage.SQLDebugMode)
                    LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);

                QSO qso = new QSO();
                // IsError is set before the query runs and cleared only after the reader has been
                // consumed. The returned object therefore reports false only when the query
                // completed.
                qso.IsError = true;

                using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                {
                    // The values are bound rather than spliced into the text, so a callsign
                    // containing a quote is passed through as data.
                    cmd.Parameters.AddWithValue("@call", call);
                    cmd.Parameters.AddWithValue("@qso_date", date);
                    cmd.Parameters.AddWithValue("@time_on", time);
                    cmd.Parameters.AddWithValue("@mode", mode);
                    cmd.Parameters.AddWithValue("@band", band);

                    using (SQLiteDataReader dr = cmd.ExecuteReader())
                    {
                        // Every matching row overwrites qso, so only the last row survives.
                        while (dr.Read())
                            qso = GetQsoFromDataReader(dr);

                        dr.Close();

                        qso.IsError = false;
                    }
                }

                return qso;

            }
            catch (Exception e)
            {
                // All five key values are written with the error so the failing lookup can be
                // reproduced from the log file.
                LogWriter.Write("GetQso Method Crashed for parameters "
                    + "Call: " + call + "; "
                    + "Date: " + date + "; "
                    + "Time: " + time + "; "
                    + "Mode: " + mode + "; "
                    + "Band: " + band,
                    e);

                // A fresh QSO is returned instead of the partly filled one from the try, so no
                // stale fields reach the caller.
                QSO qso = new QSO();
                qso.IsError = true;
                return qso;
            }
            finally
            {
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }
        }

        /// <summary>
        /// Returns an empty QSO both when nothing matches and when the read fails. Callers cannot
        /// tell the two apart from the result.
        /// </summary>
        public override QSO GetQsoById(string QsoId)
        {
            // Returns a new QSO when disconnected. This is the same value given for "not found"
            // and for errors.
            if (!Storage.Storage.Connected)
                return new QSO();

            SQLiteConnection connection = null;

            try
            {
                connection = new SQLiteConnection(GetConnString());
                connection.Open();

                // The caller's string is bound as given. If it matches no row, the QSO created
                // below is returned untouched.
                string query = "SELECT " + GetFieldsForQuery() + " WHERE ID = @qso_Id";

                if (Storage.Storage.SQLDebugMode)
                    LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);

                QSO qso = new QSO();

                using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                {
                    cmd.Parameters.AddWithValue("@qso_Id", QsoId);

                    using (SQLiteDataReader dr = cmd.ExecuteReader())
                    {
                        // The loop leaves the last row read in qso. If ID is unique there is at
                        // most one such row.
                        while (dr.Read())
                            qso = GetQsoFromDataReader(dr);

                        dr.Close();
                    }
                }

                return qso;
            }
            catch (Exception e)
            {
                // The id goes into the log message, and the caller then receives an empty QSO.
                LogWriter.Write("Get Qso By Id Failed: " + QsoId, e);
                return new QSO();
            }
            finally
            {
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }
        }

        /// <summary>
        /// Returns 0 when not connected or on error, which matches an empty log.
        /// </summary>
        public override int CountQso()
        {
            if (!Storage.Storage.Connected) 
                return 0;

            SQLiteConnection connection = null;
            try
            {
                connection = new SQLiteConnection(GetConnString());
                connection.Open();

                // COUNT(*) without GROUP BY yields exactly one row even for an empty table, so a
                // successful query always sets i, and sets it to 0 for an empty log.
                string query = "SELECT COUNT(*) as tot from Log";

                if (Storage.Storage.SQLDebugMode)
                    LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);

                int i = 0;

                using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                {
                    using (SQLiteDataReader dr = cmd.ExecuteReader())
                    {
                        // GetInt32 narrows the SQLite integer to int. For this query the loop body
                        // runs once.
                        while (dr.Read())
                            i = dr.GetInt32(0);

                        dr.Close();
                    }
                }

                return i;
            }
            catch (Exception e)
            {
                LogWriter.Write("CountQso method crashed: ", e);
                return 0;
            }
            finally
            {
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }
        }

        /// <summary>
        /// Reads DATABASE_VERSION from config and walks the schema forward one step at a time. Each
        /// block runs only if the previous block moved actualDb to its starting version, so an old
        /// file can be upgraded through several steps in one call. It returns true if the final
        /// version still differs from Constants.ActualDatabaseVersion, and also returns true on any
        /// exception.
        /// </summary>
        public override bool DatabaseUpgradeRequired()
        {
            // Returns false when not connected, so a closed store never reports that it needs an
            // upgrade. The error path below does the opposite and returns true.
            if (!Storage.Storage.Connected) 
                return false;
 
            SQLiteConnection connection = null;

            try
            {
                connection = new SQLiteConnection(GetConnString());
                connection.Open();

                // The schema version is stored as text in the config table under the id
                // DATABASE_VERSION, and the whole upgrade is driven from this one value.
                string query = "SELECT VALUE FROM config where id = 'DATABASE_VERSION'";

                if (Storage.Storage.SQLDebugMode)
                    LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);

                // If config has no DATABASE_VERSION row, actualDb stays "0". No upgrade block
                // matches "0", so the method reports that an upgrade is required.
                string actualDb = "0";

                using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                {
                    using (SQLiteDataReader dr = cmd.ExecuteReader())
                    {
                        // If several rows match, the last value read is used.
                        while (dr.Read())
                            actualDb = dr.GetString(0);

                        dr.Close();
                    }
                }

                // The constant is compared as text, so it must format exactly like the stored
                // string.
                if (actualDb == Constants.ActualDatabaseVersion.ToString())
                    return false;

                // For "2007000", the existing version row is removed first. A new row is then
                // inserted and raised to "2007002".
                if (actualDb == "2007000")
                {
                    // Removing every DATABASE_VERSION row before inserting one leaves exactly one
                    // such row, so the UPDATE that follows can expect a count of 1.
                    query = "DELETE FROM config WHERE id = 'DATABASE_VERSION'";
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                    {
                        // i receives the number of rows deleted, which is 0 if the row was already
                        // gone. The insert branch below runs in either case.
                        int i = cmd.ExecuteNonQuery();

                        if (i >= 0)
                        {
                            // The row is inserted at 2007001 and then raised to 2007002 by the
                            // next statement. No schema statement runs between the two.
                            query = "INSERT INTO config(ID, VALUE, DESCRIPTION) VALUES ('DATABASE_VERSION', '2007001', 'DATABASE VERSION')";
                            using (SQLiteCommand insertCmd = new SQLiteCommand(query, connection))
                                insertCmd.ExecuteNonQuery();

                            using (SQLiteCommand updateCmd = new SQLiteCommand("UPDATE config SET value = '2007002' WHERE id = 'DATABASE_VERSION'", connection))
                            {
                                i = updateCmd.ExecuteNonQuery();

                                // actualDb only advances when exactly one config row was updated.
                                // Otherwise the later blocks are skipped and the method returns
                                // true.
                                if (i == 1)
                                    actualDb = "2007002";
                            }
                        }
                    }
                }

                // This block is reached both by files that were at 2007002 when read and by files
                // the block above has just raised. That is what lets one call walk through several
                // versions.
                if (actualDb == "2007002")
                {
                    query = ResourceStrings2.LoadString(-1311025176);
                    query += ResourceStrings2.LoadString(-1311025206);
                    query += ResourceStrings2.LoadString(-1311025277);
                    query += ResourceStrings2.LoadString(-1311025554);
                    query += ResourceStrings2.LoadString(-1311025573);
                    query += ResourceStrings2.LoadString(-1311025654);
                    // The statement is assembled from resource fragments and closed here with
                    // ");". The fragments must together form everything up to the final bracket.
                    query += ");";

                    int i = 0;
                    // The statement runs on the same connection as the version checks, outside any
                    // transaction, so it takes effect at once even if a later step fails.
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    // The version moves to "2008000" only if the statement above reported zero
                    // affected rows.
                    if (i == 0)
                    {
                        // The UPDATE targets the single DATABASE_VERSION row. A count other than 1
                        // keeps actualDb at 2007002, and the later blocks do not run.
                        using (SQLiteCommand cmd = new SQLiteCommand("UPDATE config SET value = '2008000' WHERE id = 'DATABASE_VERSION'", connection))
                        {
                            i = cmd.ExecuteNonQuery();

                            if (i == 1)
                                actualDb = "2008000";
                        }
                    }
                }

                // Each statement result overwrites i. Only the last statement's count reaches the
                // check below, and any earlier failure surfaces as an exception caught at the end.
                if (actualDb == "2008000")
                {
                    // i is local to this block. Each block declares its own i, so no count carries
                    // over between versions.
                    int i = 0;

                    // Each statement takes effect as it runs and is not undone if a later one
                    // throws. The exception then reaches the outer catch with the version row
                    // still at 2008000 and the earlier statements already applied.
                    query = ResourceStrings2.LoadString(-1311025503);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311026848);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311026912);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311026719);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311026783);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311027093);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311027149);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311026968);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311027026);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    // ExecuteNonQuery does not return a negative count here, so this check passes
                    // whenever no exception was thrown.
                    if (i >= 0)
                    {
                        // This resource statement is expected to change exactly one row. The
                        // version label advances only when it does.
                        using (SQLiteCommand cmd = new SQLiteCommand(ResourceStrings2.LoadString(-1311026410), connection))
                        {
                            i = cmd.ExecuteNonQuery();

                            // The next version label comes from the same resource string that the
                            // following block compares against. The two keys must stay paired.
                            if (i == 1)
                                actualDb = ResourceStrings2.LoadString(-1311026240);
                        }
                    }
                }

                // From this version on, both the label and the update statements come from
                // resource strings. Each block's target label key must equal the next block's test
                // key.
                if (actualDb == ResourceStrings2.LoadString(-1311026240))
                {
                    int i = 0;

                    query = ResourceStrings2.LoadString(-1311026232);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311026288);
                    // The counts are summed here only for the >= 0 check. The total's size has no
                    // meaning.
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i += cmd.ExecuteNonQuery();

                    if (i >= 0)
                    {
                        // The next version is recorded only if this statement changes exactly one
                        // row. Otherwise actualDb keeps the current label, and the final
                        // comparison reports that an upgrade is still required.
                        using (SQLiteCommand cmd = new SQLiteCommand(ResourceStrings2.LoadString(-1311026621), connection))
                        {
                            i = cmd.ExecuteNonQuery();

                            if (i == 1)
                                actualDb = ResourceStrings2.LoadString(-1311026643);
                        }
                    }
                }

                // This block is reached in the same call when the block above advanced actualDb,
                // or directly when the stored version already equals this label.
                if (actualDb == ResourceStrings2.LoadString(-1311026643))
                {
                    int i = 0;

                    // Each of the following single statements overwrites i, so until the += steps
                    // further down only the most recent count is kept.
                    query = ResourceStrings2.LoadString(-1311026635);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311026495);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311026541);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311023782);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311023841);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311023656);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311023717);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311024090);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311023885);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311023950);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311023245);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311023302);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311023111);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311023228);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311023535);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311023388);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311023429);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311024777);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311024842);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311024704);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311024758);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311025080);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i = cmd.ExecuteNonQuery();

                    // A single statement is split across many resource fragments. Their order is
                    // the statement's text order.
                    query = ResourceStrings2.LoadString(-1311025137);
                    query += ResourceStrings2.LoadString(-1311024960);
                    query += ResourceStrings2.LoadString(-1311024982);
                    query += ResourceStrings2.LoadString(-1311025020);
                    query += ResourceStrings2.LoadString(-1311024288);
                    query += ResourceStrings2.LoadString(-1311024267);
                    query += ResourceStrings2.LoadString(-1311024308);
                    query += ResourceStrings2.LoadString(-1311024333);
                    query += ResourceStrings2.LoadString(-1311024364);
                    query += ResourceStrings2.LoadString(-1311024145);
                    query += ResourceStrings2.LoadString(-1311024188);
                    query += ResourceStrings2.LoadString(-1311024217);
                    query += ResourceStrings2.LoadString(-1311024254);
                    query += ResourceStrings2.LoadString(-1311024543);
                    query += ResourceStrings2.LoadString(-1311024566);
                    query += ResourceStrings2.LoadString(-1311024607);
                    query += ResourceStrings2.LoadString(-1311024587);
                    query += ResourceStrings2.LoadString(-1311024628);
                    query += ResourceStrings2.LoadString(-1311024409);
                    query += ResourceStrings2.LoadString(-1311024446);
                    query += ResourceStrings2.LoadString(-1311024417);
                    query += ResourceStrings2.LoadString(-1311024460);
                    // From here counts are added to i instead of replacing it. The value tested
                    // below is the count from the last single statement above plus the counts of
                    // these three.
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i += cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311024497);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i += cmd.ExecuteNonQuery();

                    query = ResourceStrings2.LoadString(-1311070891);
                    using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                        i += cmd.ExecuteNonQuery();

                    if (i >= 0)
                    {
                        // As in the earlier blocks, the version statement must report exactly one
                        // changed row for actualDb to advance to the final label.
                        using (SQLiteCommand cmd = new SQLiteCommand(ResourceStrings2.LoadString(-1311070749), connection))
                        {
                            i = cmd.ExecuteNonQuery();

                            if (i == 1)
                                actualDb = ResourceStrings2.LoadString(-1311070771);
                        }
                    }
                }


                // Any step that did not advance actualDb leaves it below the target, so the method
                // reports that an upgrade is still required.
                if (LogOM.Common.Constants.ActualDatabaseVersion.ToString() != actualDb)
                    return true;

                return false;

            }
            catch (Exception e)
            {
                // The message is the same whether reading the version failed or an upgrade
                // statement failed, so only the logged exception tells the two apart.
                LogWriter.Write("Get Database Version failed", e);
                // A failed check reports that an upgrade is required rather than letting the
                // caller continue on an unknown schema.
                return true;
            }
            finally
            {
                // Closing here releases the file whether the upgrade finished, stopped partway, or
                // failed.
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }
        }

        /// <summary>
        /// Writes every dirty QSO in log inside one transaction, choosing insert, update or delete
        /// from its Action. It returns the number of QSOs written. When not connected, it raises a
        /// failed completion event and returns 0.
        /// </summary>
        public override int SaveLog(Log log)
        {
            // A closed store is reported through the completion event rather than by throwing, and
            // the method returns 0 as if nothing had been saved.
            if (!Storage.Storage.Connected)
            {
                try
                {
                    OnOperationCompletedEvent(false, new Exception(Storage.Storage.TheResourceStrings.GetString("strDatabaseNotOpen")));
                }
                catch
                { }
                return 0;
            }

            SQLiteConnection connection = null;
            // Declared before the try so the catch can see it. It is assigned in the using
            // statement, where ts and transaction end up referring to the same object.
            SQLiteTransaction transaction = null;

            try
            {
                connection = new SQLiteConnection(GetConnString());
                connection.Open();

                // The three statements are built once before the loop. GetInsertQuery concatenates
                // its column and placeholder lists on every call, so reusing the text avoids doing
                // that once per QSO.
                string insertQuery = GetInsertQuery();
                string editQuery = GetUpdateQuery();
                string deleteQuery = GetDeleteQuery();

                // The three queries are built once and reused for every QSO. All writes share this
                // transaction and connection.
                using (SQLiteTransaction ts = transaction = connection.BeginTransaction())
                {
                    // i is a 1-based position in log that also counts clean QSOs. output counts
                    // the QSOs that InsertMergeQso or DeleteMergeQso report as written.
                    int i = 0;
                    int output = 0;
                    foreach (QSO qso in log)
                    {
                        // A failure on one QSO is logged and the loop continues. InsertMergeQso
                        // and DeleteMergeQso also catch their own errors and return 0, so one bad
                        // row does not stop the commit of the others.
                        try
                        {
                            // i is incremented before the Dirty test, so positions stay correct
                            // across the QSOs that are skipped.
                            i++;
                            // Clean QSOs are skipped entirely, with no event and no count.
                            if (qso.Dirty)
                            {
                                switch (qso.Action)
                                {
                                    case QsoAction.insert:
                                        // Insert and update use the same helper with different
                                        // SQL. Both bind every column, and the update finds its
                                        // row through @qso_Id.
                                        output += InsertMergeQso(qso, insertQuery, transaction, connection);
                                        break;
                                    case QsoAction.update:
                                        output += InsertMergeQso(qso, editQuery, transaction, connection);
                                        break;
                                    case QsoAction.delete:
                                        // Deletes run on the same transaction and raise
                                        // OnWorkedEvent with 1 on success, as inserts and updates
                                        // do.
                                        output += DeleteMergeQso(qso, deleteQuery, transaction, connection);
                                        break;
                                    default:
                                        // A dirty QSO with any other Action is marked clean
                                        // without touching the database.
                                        qso.Dirty = false;
                                        qso.Action = QsoAction.noaction;
                                        try
                                        {
                                            // This branch passes the QSO's position i to the
                                            // event, whereas the insert, update and delete paths
                                            // pass 1.
                                            OnWorkedEvent(i, string.Empty);
                                        }
                                        catch { }

                                        break;
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            LogWriter.Write("Saving to database Qso Id " + qso.QsoId, ex);
                        }
                    }

                    // The commit happens only after the whole list is processed. output counts
                    // only the QSOs whose statement ran without error.
                    transaction.Commit();

                    try
                    {
                        // Raised only after Commit has succeeded. An exception from a subscriber
                        // is swallowed here, so it cannot send control into the rollback path
                        // below.
                        OnOperationCompletedEvent(true, null);
                    }
                    catch
                    { }

                    // output is returned from inside the using block. The committed transaction is
                    // disposed on the way out.
                    return output;
                }
            }
            catch (Exception eR)
            {
                // With Journal Mode=Off, this Rollback cannot reliably undo writes already made.
                if (transaction != null)
                    try
                    {
                        transaction.Rollback();
                    }
                    catch (ObjectDisposedException)
                    {
                        // Disposing the using block has already rolled back the uncommitted transaction.
                    }

                try
                {
                    // The failure event carries the exception that ended the batch. Errors from
                    // subscribers are swallowed, so the log write and the return of 0 still
                    // happen.
                    OnOperationCompletedEvent(false, eR);
                }
                catch
                { }
                LogWriter.Write(ResourceStrings2.LoadString(-1311071111), eR);

                // 0 is returned on failure, however many QSOs the loop had already processed.
                return 0;
            }
            finally
            {
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }
        }

         /// <summary>
         /// Runs one insert or update with all QSO parameters on the caller's transaction. It
         /// returns 1 and marks the QSO clean on success. On failure it reports the error through
         /// OnWorkedEvent, returns 0, and leaves Dirty and Action unchanged.
         /// </summary>
         private int InsertMergeQso(QSO qso, string query, SQLiteTransaction transaction, SQLiteConnection connection)
         {
             try
             {
                // The command is enlisted in the caller's transaction and connection, so the write
                // is part of the batch that SaveLog or MergeLogs commits once at the end.
                using (SQLiteCommand cmd = new SQLiteCommand(query, connection, transaction))
                {
                    cmd.CommandType = CommandType.Text;

                    if (Storage.Storage.SQLDebugMode)
                        LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);

                    // AddQsoParameters also pads TimeOn and TimeOff on the QSO object itself, so
                    // the caller's QSO changes even if the statement then fails.
                    AddQsoParameters(qso, cmd);

                    // The affected row count is ignored. An update that matches no row still
                    // counts as 1 and clears Dirty.
                    cmd.ExecuteNonQuery();
                }

                qso.Dirty = false;
                qso.Action = QsoAction.noaction;

                try
                {
                    // Reports 1 for each QSO written, so listeners can count successes by adding
                    // up the values.
                    OnWorkedEvent(1, string.Empty);
                }
                catch { }

                if (Storage.Storage.DebugMode)
                    LogWriter.Write(ResourceStrings2.LoadString(-1311033157), LogWriter.Log4OmLogLevel.Debug);

                return 1;
             }
             catch (Exception e)
             {
                 try
                 {
                     // Newlines are flattened so the message fits on one line of the progress
                     // display. The key fields identify which contact failed.
                     OnWorkedEvent(0, e.Message.Replace(Environment.NewLine, " ")
                         + " - Call: " + qso.Call
                         + " - Date: " + qso.QsoDate
                         + " - Time: " + qso.TimeOn
                         + " - Mode: " + qso.Mode
                         + " - Band: " + qso.Band
                         );
                 }
                 catch { }

                 // The resource message and the exception are written only in debug mode. Without
                 // it, the failure is visible only through the progress event.
                 if (Storage.Storage.DebugMode)
                     LogWriter.Write(ResourceStrings2.LoadString(-1311032536), e);

                 // Returning 0 lets SaveLog and MergeLogs go on to the next QSO, and this one
                 // stays dirty for a later save.
                 return 0;
             }
        }

        /// <summary>
        /// Saves one QSO immediately on its own connection, without a transaction. Only insert and
        /// update write anything. Any other Action, including delete, just clears Dirty and logs a
        /// warning. Errors are logged and rethrown.
        /// </summary>
        public override void SaveQso(QSO qso)
        {
            // Unlike SaveLog, a closed store throws here, using the localized not-open message.
            if (!Storage.Storage.Connected)
                throw new Exception(Storage.Storage.TheResourceStrings.GetString("strDatabaseNotOpen"));

            try
            {
                switch (qso.Action)
                {
                    case QsoAction.insert:
                        // Each single save rebuilds the insert text from the column and
                        // placeholder lists.
                        InsertQso(qso, GetInsertQuery());
                        break;
                    case QsoAction.update:
                        // The update matches on ID through @qso_Id, so qso.QsoId must hold the id
                        // of the stored row. With an unknown id nothing changes, yet InsertQso
                        // still marks the QSO clean.
                        InsertQso(qso, GetUpdateQuery());
                        break;
                    default:
                        qso.Dirty = false;
                        qso.Action = QsoAction.noaction;
                        // The QSO's own description is appended to the warning so the skipped
                        // contact can be identified.
                        LogWriter.Write(ResourceStrings2.LoadString(-1311031406) + qso.LogInformations(), LogWriter.Log4OmLogLevel.Warn);
                        break;
                }

            }
            catch (Exception e)
            {
                // The exception is logged with the QSO id and rethrown. An exception coming from
                // InsertQso has already been reported through OnWorkedEvent by then.
                LogWriter.Write("Error saving this Qso Id " + qso.QsoId, e);
                throw;
            }
        }

        /// <summary>
        /// Applies the same column values to every QSO in log, one UPDATE per QSO on a shared
        /// connection with no transaction. A failing row is logged and skipped. Nothing happens if
        /// either collection is empty.
        /// </summary>
        public override void EditMultipleQso(Dictionary<string, string> parameters, Log log)
        {
            // A closed store throws before the input is inspected, so even an empty request fails
            // when disconnected.
            if (!Storage.Storage.Connected)
                throw new Exception(Storage.Storage.TheResourceStrings.GetString("strDatabaseNotOpen"));

            // Returns without raising OnOperationCompletedEvent, so listeners waiting for
            // completion get no signal for an empty request.
            if (parameters.Count == 0 || log.Count == 0)
                return;

            string sbwhere;

            SQLiteConnection connection = null;

            try
            {
                // One connection serves every UPDATE without a transaction. Each row is stored as
                // soon as its statement runs, so rows changed before a failure stay changed.
                connection = new SQLiteConnection(GetConnString());
                connection.Open();


                // i is the 0-based progress value: the first QSO is reported as 0, the second as
                // 1, and so on.
                int i = 0;

                string id = string.Empty;

                foreach (QSO qso in log)
                {
                    // The SET text below is rebuilt for each QSO even though it depends only on
                    // parameters. Only the id changes from one statement to the next.
                    id = qso.QsoId.ToString();

                    // The SET list starts with no leading comma. first makes each later column
                    // pair begin with ", ".
                    sbwhere = "UPDATE LOG SET ";
                    bool first = false;

                    foreach (KeyValuePair<string, string> param in parameters)
                    {
                        if (first)
                            sbwhere += ", ";

                        first = true;

                        // Each dictionary key serves as both the column name and the parameter
                        // name, so keys must be real LOG column names. For example, {"NAME": "X"}
                        // gives "NAME = @NAME".
                        sbwhere += param.Key + " = @" + param.Key; 
                    }

                    // The id comes from the numeric QsoId, so it is inserted as a number rather
                    // than bound.
                    sbwhere +=  " WHERE id = " + id + ";";

                    if (Storage.Storage.SQLDebugMode)
                        LogWriter.Write(sbwhere, LogWriter.Log4OmLogLevel.Debug);

                    try
                    {
                        // Each QSO gets a new command whose parameters are bound from the same
                        // dictionary, so every row receives identical values.
                        using (SQLiteCommand cmd = new SQLiteCommand(sbwhere, connection))
                        {
                            cmd.CommandType = CommandType.Text;

                            foreach (KeyValuePair<string, string> param in parameters)
                            {
                                if (Storage.Storage.SQLDebugMode)
                                    LogWriter.Write("SQL: Adding Parameter:" + param.Key + " " + param.Value, LogWriter.Log4OmLogLevel.Debug);

                                // The key is passed without "@". System.Data.SQLite matches it to
                                // the "@" placeholder by name.
                                cmd.Parameters.AddWithValue(param.Key, param.Value);
                            }

                            // Both branches report the same message. The progress index advances
                            // for every QSO whether or not a row changed.
                            if (cmd.ExecuteNonQuery() == 0)
                                OnWorkedEvent(i++, ResourceStrings2.LoadString(-1311031796));
                            else
                                OnWorkedEvent(i++, ResourceStrings2.LoadString(-1311031796));
                        }
                    }
                    catch (Exception exp)
                    {
                        // A failing row is only logged. No progress event is raised for it and i
                        // does not advance, so the next row takes the index this one would have
                        // had. An exception thrown by a progress subscriber inside the try is
                        // caught here as well.
                        LogWriter.Write(ResourceStrings2.LoadString(-1311070977), exp);
                    }
                }

                // Raised even when every row failed, because per-row errors stop at the inner
                // catch. The call is not guarded, so a subscriber that throws here sends control
                // to the outer catch, which logs it and raises the event again with false.
                OnOperationCompletedEvent(true, null);
            }
            catch (Exception eR)
            {
                LogWriter.Write(ResourceStrings2.LoadString(-1311071045), eR);
                // Not wrapped in try/catch, so an exception from a subscriber leaves the method.
                // The finally still closes the connection.
                OnOperationCompletedEvent(false, eR);
                return;
            }
            finally
            {
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }
        }

        /// <summary>
        /// Merges imported QSOs into existing rows. QsoId is forced to 0, so GetMergeQuery always
        /// builds the match-by-content form, and only non-empty fields of each QSO are written.
        /// Everything runs in one transaction that is committed at the end.
        /// </summary>
        public override void MergeLogs(Log log)
        {
            // Throws when disconnected, as SaveQso does, instead of reporting through the
            // completion event.
            if (!Storage.Storage.Connected)
                throw new Exception(Storage.Storage.TheResourceStrings.GetString("strDatabaseNotOpen"));

            SQLiteConnection connection = null;
            SQLiteTransaction transaction = null;

            try
            {
                connection = new SQLiteConnection(GetConnString());
                connection.Open();

                // All merges share this transaction, so none of them is committed until the whole
                // list has been processed.
                using (SQLiteTransaction ts = transaction = connection.BeginTransaction())
                {
                    int i = 0;
                    int output = 0;

                    // QsoId is overwritten on the caller's own objects, so after the call every
                    // QSO in log reports an id of 0.
                    foreach (QSO qso in log)
                    {
                        // This must happen before GetMergeQuery is called. A non-zero id would
                        // select the update-by-id form.
                        qso.QsoId = 0;

                        try
                        {
                            i++;
                            // InsertMergeQso already raises OnWorkedEvent(1) on success, so each
                            // successful QSO raises the event twice and a failed one raises it
                            // once.
                            output += InsertMergeQso(qso, GetMergeQuery(qso), transaction, connection);
                            OnWorkedEvent(1, string.Empty);

                        }
                        catch (Exception ex)
                        {
                            // InsertMergeQso catches its own errors and returns 0, so this catch
                            // handles failures from GetMergeQuery or from the unguarded
                            // OnWorkedEvent call.
                            LogWriter.Write(ResourceStrings2.LoadString(-1311070366), ex);
                        }
                    }

                    transaction.Commit();

                    try
                    {
                        OnOperationCompletedEvent(true, null);
                    }
                    catch
                    { }
                }
            }
            catch (Exception eR)
            {
                if (transaction != null)
                    try
                    {
                        transaction.Rollback();
                    }
                    catch (ObjectDisposedException)
                    {
                        // Disposing the using block has already rolled back the uncommitted transaction.
                    }

                LogWriter.Write(ResourceStrings2.LoadString(-1311070383), eR);
                // Unlike the success path, this event is not guarded. A subscriber that throws
                // passes its exception to the caller after the finally has closed the connection.
                OnOperationCompletedEvent(false, eR);
            }
            finally
            {
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }
        }

        /// <summary>
        /// Updates the given columns of one row by id. It returns false for empty input, for no
        /// matching row, and for any database error, because the inner rethrow is caught and logged
        /// by the outer handler.
        /// </summary>
        public override bool EditQso(Dictionary<string, string> parameters, string qsoId)
        {
            if (!Storage.Storage.Connected)
                throw new Exception(Storage.Storage.TheResourceStrings.GetString("strDatabaseNotOpen"));

            // An empty dictionary or an empty id returns false before any connection is opened.
            if (parameters.Count == 0 || string.IsNullOrEmpty(qsoId))
                return false;

            string sbwhere;

            SQLiteConnection connection = null;
            try
            {
                connection = new SQLiteConnection(GetConnString());
                connection.Open();

                sbwhere = "UPDATE LOG SET ";
                bool first = false;

                foreach (KeyValuePair<string, string> param in parameters)
                {
                    if (first)
                        sbwhere += ", ";

                    first = true;
                    // Each key is used as both the column name and the placeholder, as in
                    // EditMultipleQso. A key must therefore be a real LOG column and must not be
                    // qso_Id, which is bound separately below.
                    sbwhere += param.Key + " = @" + param.Key; 
                }

                // Here the id is bound as a value through @qso_Id rather than written into the SQL
                // text.
                sbwhere += " WHERE id = @qso_Id;";

                if (Storage.Storage.SQLDebugMode)
                    LogWriter.Write(sbwhere, LogWriter.Log4OmLogLevel.Debug);

                try
                {
                    using (SQLiteCommand cmd = new SQLiteCommand(sbwhere, connection))
                    {
                        cmd.CommandType = CommandType.Text;

                        foreach (KeyValuePair<string, string> param in parameters)
                        {
                            if (Storage.Storage.SQLDebugMode)
                                LogWriter.Write("SQL: Adding Parameter:" + param.Key + " " + param.Value, LogWriter.Log4OmLogLevel.Debug);

                            cmd.Parameters.AddWithValue(param.Key, param.Value);
                        }

                        cmd.Parameters.AddWithValue("@qso_Id", qsoId);

                        // SQLite counts every row the WHERE matched, even when the new values
                        // equal the old ones, so 0 means the id was not found.
                        if (cmd.ExecuteNonQuery() == 0)
                        {
                            return false;
                        }

                        return true;
                    }
                }
                catch (Exception exp)
                {
                    LogWriter.Write("Edit Qso failed: " + qsoId, exp);
                    // The rethrow goes only as far as the outer catch, which logs a second message
                    // and lets the method fall through to return false.
                    throw;
                }
            }
            catch (Exception eR)
            {
                LogWriter.Write("The edit of Qso at the database failed", eR);
            }
            finally
            {
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }

            // Reached only after an exception, because both outcomes of the UPDATE return from
            // inside the try.
            return false;
        }

        /// <summary>
        /// Like EditQso by id, but the WHERE clause is built from searchparameters with the same
        /// rules as GetLog. A LIKE value gets a trailing % added to the caller's object. It returns
        /// false when either collection is empty or nothing matched.
        /// </summary>
        public override bool EditQso(Dictionary<string, string> parameters, QueryParameters searchparameters)
        {
            if (!Storage.Storage.Connected)
                throw new Exception(Storage.Storage.TheResourceStrings.GetString("strDatabaseNotOpen"));

            // Both collections must be non-empty. With no search parameters the method returns
            // false instead of building a WHERE clause.
            if (parameters.Count == 0 || searchparameters.Count == 0)
                return false;

            string sbwhere;

            SQLiteConnection connection = null;
            try
            {
                connection = new SQLiteConnection(GetConnString());
                connection.Open();

                sbwhere = "UPDATE LOG SET ";

                 bool first = false;

                foreach (KeyValuePair<string, string> param in parameters)
                {
                    if (first)
                        sbwhere += ", ";

                    first = true;
                    sbwhere += param.Key + " = @" + param.Key;
                }

                // searchparameters is known to be non-empty here, so the WHERE always has at least
                // one condition.
                sbwhere += " WHERE ";

                // first is reset for the search loop. WHERE has already been written, so the first
                // condition gets nothing in front of it and each later one gets AND, which
                // produces the same text as GetLog.
                first = false;
                foreach (QueryParameter parameter in searchparameters)
                {
                    if (!first)
                    {
                        first = true;
                    }
                    else
                    {
                        sbwhere += " AND ";
                    }

                    if (!string.IsNullOrEmpty(parameter.ParamName))
                    {
                        sbwhere += " " + parameter.TableColumn + " " + parameter.ParamOperator + " " + parameter.ParamName;
                    }

                    sbwhere += " " + parameter.Query;
                }

                if (Storage.Storage.SQLDebugMode)
                    LogWriter.Write(sbwhere, LogWriter.Log4OmLogLevel.Debug);

                try
                {
                    using (SQLiteCommand cmd = new SQLiteCommand(sbwhere, connection))
                    {
                        cmd.CommandType = CommandType.Text;

                        // Do the values to be updated
                        foreach (KeyValuePair<string, string> param in parameters)
                        {
                            if (Storage.Storage.SQLDebugMode)
                                LogWriter.Write("SQL: Adding Parameter:" + param.Key + " " + param.Value, LogWriter.Log4OmLogLevel.Debug);

                            cmd.Parameters.AddWithValue(param.Key, param.Value);
                        }

                        // Do the where clause
                        foreach (QueryParameter parameter in searchparameters)
                        {
                            if (!string.IsNullOrEmpty(parameter.ParamName))
                            {
                                if (parameter.ParamOperator.ToUpper() == "LIKE")
                                    parameter.ParamValue += "%";

                                if (Storage.Storage.SQLDebugMode)
                                    LogWriter.Write("SQL: Adding Parameter:" + parameter.ParamName + " " + parameter.ParamOperator + " " + parameter.ParamValue, LogWriter.Log4OmLogLevel.Debug);

                                cmd.Parameters.AddWithValue(parameter.ParamName, parameter.ParamValue);
                            }
                        }

                        // Every row the search matches is updated, so a broad condition changes
                        // many rows. A true result only means that at least one row matched.
                        if (cmd.ExecuteNonQuery() == 0)
                        {
                            return false;
                        }

                        return true;
                    }
                }
                catch (Exception exp)
                {
                    LogWriter.Write(ResourceStrings2.LoadString(-1311070268), exp);
                    // Rethrown to the outer catch, which logs again and returns false from the end
                    // of the method.
                    throw;
                }
            }
            catch (Exception eR)
            {
                LogWriter.Write(ResourceStrings2.LoadString(-1311070279), eR);
            }
            finally
            {
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }

            return false;
        }

        /// <summary>
        /// Deletes by id on its own connection. It throws when not connected and rethrows database
        /// errors after logging. Deleting a missing id is not an error.
        /// </summary>
        public override void DeleteQso(Int64 qsoId)
        {
            // Throws when disconnected, with a message loaded from ResourceStrings2.
            if (!Storage.Storage.Connected)
                throw new Exception(ResourceStrings2.LoadString(-1311032953));

            SQLiteConnection connection = null;

            try
            {
                connection = new SQLiteConnection(GetConnString());

                connection.Open();
                // GetDeleteQuery returns fixed text, so calling it again for the debug log gives
                // exactly the statement that runs.
                using (SQLiteCommand cmd = new SQLiteCommand(GetDeleteQuery(), connection))
                {
                    if (Storage.Storage.SQLDebugMode)
                    {
                        LogWriter.Write(GetDeleteQuery(), LogWriter.Log4OmLogLevel.Debug);
                        LogWriter.Write("SQL: Adding Parameters:" + "qso_Id = " + qsoId.ToString(), LogWriter.Log4OmLogLevel.Debug);
                    }

                    cmd.CommandType = CommandType.Text;
                    // The id is bound as text. SQLite's type affinity lets it compare equal to an
                    // integer ID column.
                    cmd.Parameters.AddWithValue("@qso_Id", qsoId.ToString());
                    // The affected count is discarded, and this method raises no progress or
                    // completion event.
                    cmd.ExecuteNonQuery();
                }
            }
            catch (Exception e)
            {
                LogWriter.Write("Error deleting this Qso Id " + qsoId, e);
                throw;
            }
            finally
            {
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }
        }

        /// <summary>
        /// Maps one row of GetFieldsForQuery to a QSO strictly by position. The order of the reads
        /// here must match that select list column for column, or every later field shifts.
        /// GetString and GetInt32 throw on a NULL column, so the table is expected to hold non-NULL
        /// values.
        /// </summary>
        private QSO GetQsoFromDataReader(SQLiteDataReader dr)
        {
            // p is advanced by each read, so the nth read takes the nth column of
            // GetFieldsForQuery. Adding a column there means adding a read at the same place here.
            int p = 0;
            QSO qso = new QSO();

            // ID is read as text and parsed, so it must hold digits only.
            qso.QsoId = long.Parse(dr.GetString(p++));
            qso.Address = dr.GetString(p++);
            qso.Age = dr.GetString(p++);
            // A_INDEX, ANT_AZ and ANT_EL are read with GetInt32, so their stored values must fit
            // in an int.
            qso.AIndex = dr.GetInt32(p++);
            qso.AntAz = dr.GetInt32(p++);
            qso.AntEl = dr.GetInt32(p++);
            qso.AntPath = dr.GetString(p++);
            qso.ArrlSect = dr.GetString(p++);
            qso.ArrlCheck = dr.GetString(p++);
            qso.TheClass = dr.GetString(p++);
            qso.CreditSubmitted = dr.GetString(p++);
            qso.CreditGranted = dr.GetString(p++);
            qso.TenTen = dr.GetInt32(p++);
            qso.MyAntenna = dr.GetString(p++);
            qso.Band = dr.GetString(p++);
            qso.BandRx = dr.GetString(p++);
            qso.Call = dr.GetString(p++);
            qso.Comment = dr.GetString(p++);
            qso.Cont = dr.GetString(p++);
            qso.ContactedOp = dr.GetString(p++);
            qso.ContestId = dr.GetString(p++);
            // In the select list COUNTRY is followed by CQZ. CNTY comes much later, after CONTEST,
            // and is read there, whereas GetTableFields places CNTY right after COUNTRY.
            qso.Country = dr.GetString(p++);
            qso.Cqz = dr.GetInt32(p++);
            qso.Distance = dr.GetInt32(p++);
            qso.Dxcc = dr.GetString(p++);
            qso.EqCall = dr.GetString(p++);
            qso.Email = dr.GetString(p++);
            qso.EqslQslrdate = dr.GetString(p++);
            qso.EqslQslsdate = dr.GetString(p++);
            qso.EqslQslRcvd = dr.GetString(p++);
            qso.EqslQslSent = dr.GetString(p++);
            qso.ForceInit = dr.GetInt32(p++);
            qso.Freq = dr.GetString(p++);
            qso.FreqRx = dr.GetString(p++);
            qso.Gridsquare = dr.GetString(p++);
            qso.Iota = dr.GetString(p++);
            qso.IotaIslandId = dr.GetString(p++);
            qso.Ituz = dr.GetInt32(p++);
            qso.KIndex = dr.GetInt32(p++);
            qso.Lat = dr.GetString(p++);
            qso.Lon = dr.GetString(p++);
            qso.MaxBursts = dr.GetInt32(p++);
            qso.MsShower = dr.GetString(p++);
            qso.MyLat = dr.GetString(p++);
            qso.MyLon = dr.GetString(p++);
            qso.LotwQslrdate = dr.GetString(p++);
            qso.LotwQslsdate = dr.GetString(p++);
            qso.LotwQslRcvd = dr.GetString(p++);
            qso.LotwQslSent = dr.GetString(p++);
            // Mode is first taken as stored, then converted to the internal form at the end of the
            // method after every column has been read.
            qso.Mode = dr.GetString(p++);
            qso.MyCity = dr.GetString(p++);
            qso.MyCnty = dr.GetString(p++);
            qso.MyCountry = dr.GetString(p++);
            qso.MyCqZone = dr.GetInt32(p++);
            qso.MyGridsquare = dr.GetString(p++);
            qso.MyIota = dr.GetString(p++);
            qso.MyIotaIslandId = dr.GetString(p++);
            qso.MyItuZone = dr.GetInt32(p++);
            qso.MyName = dr.GetString(p++);
            qso.MyPostalCode = dr.GetString(p++);
            qso.MyRig = dr.GetString(p++);
            qso.MySig = dr.GetString(p++);
            qso.MySigInfo = dr.GetString(p++);
            qso.MyState = dr.GetString(p++);
            qso.MyStreet = dr.GetString(p++);
            qso.Name = dr.GetString(p++);
            qso.Notes = dr.GetString(p++);
            qso.NrBursts = dr.GetInt32(p++);
            qso.NrPings = dr.GetInt32(p++);
            qso.Pfx = dr.GetString(p++);
            qso.TheOperator = dr.GetString(p++);
            qso.OwnerCallsign = dr.GetString(p++);
            qso.Precedence = dr.GetString(p++);
            qso.PropMode = dr.GetString(p++);
            qso.PublicKey = dr.GetString(p++);
            qso.Programid = dr.GetString(p++);
            qso.Programversion = dr.GetString(p++);
            qso.Qslmsg = dr.GetString(p++);
            qso.Qslrdate = dr.GetString(p++);
            qso.Qslsdate = dr.GetString(p++);
            qso.QslRcvd = dr.GetString(p++);
            qso.QslRcvdVia = dr.GetString(p++);
            qso.QslSent = dr.GetString(p++);
            qso.QslSentVia = dr.GetString(p++);
            qso.QslVia = dr.GetString(p++);
            qso.QsoComplete = dr.GetString(p++);
            qso.QsoDate = dr.GetString(p++);
            qso.QsoDateOff = dr.GetString(p++);
            qso.QsoRandom = dr.GetString(p++);
            qso.Qth = dr.GetString(p++);
            qso.Rig = dr.GetString(p++);
            qso.Sfi = dr.GetInt32(p++);
            qso.RstRcvd = dr.GetString(p++);
            qso.RstSent = dr.GetString(p++);
            qso.SatMode = dr.GetString(p++);
            qso.SatName = dr.GetString(p++);
            qso.Sig = dr.GetString(p++);
            qso.SigInfo = dr.GetString(p++);
            qso.Srx = dr.GetString(p++);
            qso.SrxString = dr.GetString(p++);
            qso.State = dr.GetString(p++);
            qso.StationCallsign = dr.GetString(p++);
            qso.Stx = dr.GetString(p++);
            qso.StxString = dr.GetString(p++);
            qso.Swl = dr.GetString(p++);

            // Times are normalised to six digits by right-padding with zeros, so "1234" becomes
            // "123400". Blank times keep the QSO's default value.
            var raw_TimeOff = dr.GetString(p++);
            if (!string.IsNullOrEmpty(raw_TimeOff.Trim())) qso.TimeOff = raw_TimeOff.PadRight(6, '0');

            var raw_TimeOn = dr.GetString(p++);
            if (!string.IsNullOrEmpty(raw_TimeOn.Trim())) qso.TimeOn = raw_TimeOn.PadRight(6, '0');

            // Five flags are read in a row as booleans, in the order VALIDATED_CALLSIGN,
            // MANUAL_DATE_TIME, MOBILE, QRP and PORTABLE, as in the select list.
            qso.ValidatedCallsign = dr.GetBoolean(p++);
            qso.ManualDateTime = dr.GetBoolean(p++);
            qso.Mobile = dr.GetBoolean(p++);
            qso.Qrp = dr.GetBoolean(p++);
            qso.Portable = dr.GetBoolean(p++);
            qso.CallsignUrl = dr.GetString(p++);
            qso.HomepageUrl = dr.GetString(p++);
            qso.Contest = dr.GetBoolean(p++);
            qso.Cnty = dr.GetString(p++);
            qso.SubmissionStatus = dr.GetString(p++);
            qso.ClubLogQsoUploadDate = dr.GetString(p++);
            qso.ClubLogQsoUploadStatus = dr.GetString(p++);
            qso.AwardSubmitted = dr.GetString(p++);
            qso.AwardGranted = dr.GetString(p++);
            qso.Fists = dr.GetString(p++);
            qso.FistsCc = dr.GetString(p++);
            qso.HrdlogQsoUploadDate = dr.GetString(p++);
            qso.HrdlogQsoUploadStatus = dr.GetString(p++);
            qso.MyFists = dr.GetString(p++);
            qso.MySotaRef = dr.GetString(p++);
            qso.MyUsacaCounties = dr.GetString(p++);
            qso.MyVuccGrids = dr.GetString(p++);
            qso.QrzcomQsoUploadDate = dr.GetString(p++);
            qso.QrzcomQsoUploadStatus = dr.GetString(p++);
            // RX_PWR and TX_PWR are read with GetDecimal, to match the decimal properties bound on
            // write.
            qso.RxPwrDecimal = dr.GetDecimal(p++);
            qso.Skcc = dr.GetString(p++);
            qso.SotaRef = dr.GetString(p++);
            qso.SubMode = dr.GetString(p++);
            qso.TxPwrDecimal = dr.GetDecimal(p++);
            qso.UsacaCounties = dr.GetString(p++);
            qso.VuccGrids = dr.GetString(p++);
            qso.QsoAwards = dr.GetString(p++);

            // The stored mode is converted to the internal form on read. AddQsoParameters applies
            // the same conversion on write.
            qso.Mode = Functions.FixModeToInternal(qso.Mode);

            return qso;
        }

        /// <summary>
        /// Runs one insert or update on a private connection with no transaction. It marks the QSO
        /// clean and reports 1, or 0 if no row changed. On error it reports the failure, then
        /// rethrows with Dirty unchanged.
        /// </summary>
        private void InsertQso(QSO qso, string query)
        {
            SQLiteConnection connection = null;
            try
            {
                // Uses a private connection with no transaction, so the statement is stored as
                // soon as ExecuteNonQuery returns.
                connection = new SQLiteConnection(GetConnString());
                connection.Open();

                int i = 0;

                using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                {
                    if (Storage.Storage.SQLDebugMode)
                        LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);

                    cmd.CommandType = CommandType.Text;

                    AddQsoParameters(qso, cmd);

                    // i is the number of rows the statement changed. An UPDATE whose id matches no
                    // row gives 0.
                    i = cmd.ExecuteNonQuery();
                }

                // The QSO is marked clean even when zero rows were affected. OnWorkedEvent(0) is
                // the only sign of that case.
                qso.Dirty = false;
                qso.Action = QsoAction.noaction;

                try
                {
                    if (i == 0)
                        OnWorkedEvent(0, string.Empty);
                    else
                        OnWorkedEvent(1, string.Empty);
                }
                catch { }

                if (Storage.Storage.DebugMode)
                    LogWriter.Write(ResourceStrings2.LoadString(-1311033157), LogWriter.Log4OmLogLevel.Debug);
            }
            catch (Exception eR)
            {
                try
                {
                    // The failure is pushed to progress listeners along with the key fields and
                    // then rethrown to SaveQso, which logs it again.
                    OnWorkedEvent(0, eR.Message.Replace(Environment.NewLine, " ") + " - Call: " + qso.Call + " - Date: " + qso.QsoDate + " - Time: " + qso.TimeOn + " - Mode: " + qso.Mode + " - Band: " + qso.Band);
                }
                catch { }

                if (Storage.Storage.DebugMode)
                    LogWriter.Write(ResourceStrings2.LoadString(-1311032536), eR);

                throw;
            }
            finally
            {
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }
        }

        /// <summary>
        /// Binds every LOG column, whichever query the command holds. The names must match the
        /// placeholders in GetParameters, GetUpdateQuery and GetMergeQuery.
        /// </summary>
        private static void AddQsoParameters(QSO qso, SQLiteCommand cmd)
        {
            // The id is bound first, and GetUpdateQuery and GetDeleteQuery use the same @qso_Id
            // name in their WHERE clauses. Placeholders are matched by name, so the order of these
            // calls does not matter.
            cmd.Parameters.AddWithValue("@qso_Id", qso.QsoId);                    
            cmd.Parameters.AddWithValue("@ADDRESS", qso.Address);                 
            cmd.Parameters.AddWithValue("@AGE", qso.Age);                         
            cmd.Parameters.AddWithValue("@A_INDEX", qso.AIndex);                  
            cmd.Parameters.AddWithValue("@ANT_AZ", qso.AntAz);                    
            cmd.Parameters.AddWithValue("@ANT_EL", qso.AntEl);                    
            cmd.Parameters.AddWithValue("@ANT_PATH", qso.AntPath);                
            cmd.Parameters.AddWithValue("@ARRL_SECT", qso.ArrlSect);              
            cmd.Parameters.AddWithValue("@ARRL_CHECK", qso.ArrlCheck);            
            cmd.Parameters.AddWithValue("@CLASS", qso.TheClass);                
            cmd.Parameters.AddWithValue("@CREDIT_SUBMITTED", qso.CreditSubmitted);
            cmd.Parameters.AddWithValue("@CREDIT_GRANTED", qso.CreditGranted);    
            cmd.Parameters.AddWithValue("@TEN_TEN", qso.TenTen);                  
            cmd.Parameters.AddWithValue("@MY_ANTENNA", qso.MyAntenna);            
            cmd.Parameters.AddWithValue("@BAND", qso.Band);                       
            cmd.Parameters.AddWithValue("@BAND_RX", qso.BandRx);                  
            cmd.Parameters.AddWithValue("@CALL", qso.Call);                       
            cmd.Parameters.AddWithValue("@COMMENT", qso.Comment);                 
            cmd.Parameters.AddWithValue("@CONT", qso.Cont);                       
            cmd.Parameters.AddWithValue("@CONTACTED_OP", qso.ContactedOp);        
            cmd.Parameters.AddWithValue("@CONTEST_ID", qso.ContestId);            
            cmd.Parameters.AddWithValue("@COUNTRY", qso.Country);                 
            // CNTY sits next to COUNTRY here, as in GetTableFields and GetParameters, while the
            // select list in GetFieldsForQuery places it after CONTEST.
            cmd.Parameters.AddWithValue("@CNTY", qso.Cnty);                       
            cmd.Parameters.AddWithValue("@CQZ", qso.Cqz);                         
            cmd.Parameters.AddWithValue("@DISTANCE", qso.Distance);               
            cmd.Parameters.AddWithValue("@DXCC", qso.Dxcc);                       
            cmd.Parameters.AddWithValue("@EQ_CALL", qso.EqCall);                  
            cmd.Parameters.AddWithValue("@EMAIL", qso.Email);                     
            cmd.Parameters.AddWithValue("@EQSL_QSLRDATE", qso.EqslQslrdate);      
            cmd.Parameters.AddWithValue("@EQSL_QSLSDATE", qso.EqslQslsdate);      
            cmd.Parameters.AddWithValue("@EQSL_QSL_RCVD", qso.EqslQslRcvd);        
            cmd.Parameters.AddWithValue("@EQSL_QSL_SENT", qso.EqslQslSent);        
            cmd.Parameters.AddWithValue("@FORCE_INIT", qso.ForceInit);            
            cmd.Parameters.AddWithValue("@FREQ", qso.Freq);                       
            cmd.Parameters.AddWithValue("@FREQ_RX", qso.FreqRx);                  
            cmd.Parameters.AddWithValue("@GRIDSQUARE", qso.Gridsquare);           
            cmd.Parameters.AddWithValue("@IOTA", qso.Iota);                       
            cmd.Parameters.AddWithValue("@IOTA_ISLAND_ID", qso.IotaIslandId);     
            cmd.Parameters.AddWithValue("@ITUZ", qso.Ituz);                       
            cmd.Parameters.AddWithValue("@K_INDEX", qso.KIndex);                  
            cmd.Parameters.AddWithValue("@LAT", qso.Lat);                         
            cmd.Parameters.AddWithValue("@LON", qso.Lon);                         
            cmd.Parameters.AddWithValue("@MAX_BURSTS", qso.MaxBursts);            
            cmd.Parameters.AddWithValue("@MS_SHOWER", qso.MsShower);              
            cmd.Parameters.AddWithValue("@MY_LAT", qso.MyLat);                    
            cmd.Parameters.AddWithValue("@MY_LON", qso.MyLon);                    
            cmd.Parameters.AddWithValue("@LOTW_QSLRDATE", qso.LotwQslrdate);      
            cmd.Parameters.AddWithValue("@LOTW_QSLSDATE", qso.LotwQslsdate);      
            cmd.Parameters.AddWithValue("@LOTW_QSL_RCVD", qso.LotwQslRcvd);        
            cmd.Parameters.AddWithValue("@LOTW_QSL_SENT", qso.LotwQslSent);        
            // The mode is normalised here as well, so stored values do not depend on what the
            // caller put in qso.Mode.
            cmd.Parameters.AddWithValue("@MODE", Functions.FixModeToInternal(qso.Mode));                     
            cmd.Parameters.AddWithValue("@MY_CITY", qso.MyCity);                  
            cmd.Parameters.AddWithValue("@MY_CNTY", qso.MyCnty);                  
            cmd.Parameters.AddWithValue("@MY_COUNTRY", qso.MyCountry);            
            cmd.Parameters.AddWithValue("@MY_CQ_ZONE", qso.MyCqZone);             
            cmd.Parameters.AddWithValue("@MY_GRIDSQUARE", qso.MyGridsquare);      
            cmd.Parameters.AddWithValue("@MY_IOTA", qso.MyIota);                  
            cmd.Parameters.AddWithValue("@MY_IOTA_ISLAND_ID", qso.MyIotaIslandId);
            cmd.Parameters.AddWithValue("@MY_ITU_ZONE", qso.MyItuZone);           
            cmd.Parameters.AddWithValue("@MY_NAME", qso.MyName);                  
            cmd.Parameters.AddWithValue("@MY_POSTAL_CODE", qso.MyPostalCode);     
            cmd.Parameters.AddWithValue("@MY_RIG", qso.MyRig);                    
            cmd.Parameters.AddWithValue("@MY_SIG", qso.MySig);                    
            cmd.Parameters.AddWithValue("@MY_SIG_INFO", qso.MySigInfo);           
            cmd.Parameters.AddWithValue("@MY_STATE", qso.MyState);                
            cmd.Parameters.AddWithValue("@MY_STREET", qso.MyStreet);              
            cmd.Parameters.AddWithValue("@NAME", qso.Name);                       
            cmd.Parameters.AddWithValue("@NOTES", qso.Notes);                     
            cmd.Parameters.AddWithValue("@NR_BURSTS", qso.NrBursts);              
            cmd.Parameters.AddWithValue("@NR_PINGS", qso.NrPings);                
            cmd.Parameters.AddWithValue("@PFX", qso.Pfx);                         
            // The TheOperator property feeds the OPERATOR column, and TheClass feeds CLASS.
            cmd.Parameters.AddWithValue("@OPERATOR", qso.TheOperator);          
            cmd.Parameters.AddWithValue("@OWNER_CALLSIGN", qso.OwnerCallsign);      
            cmd.Parameters.AddWithValue("@PRECEDENCE", qso.Precedence);           
            cmd.Parameters.AddWithValue("@PROP_MODE", qso.PropMode);              
            cmd.Parameters.AddWithValue("@PUBLIC_KEY", qso.PublicKey);            
            cmd.Parameters.AddWithValue("@PROGRAMID", qso.Programid);              
            cmd.Parameters.AddWithValue("@PROGRAMVERSION", qso.Programversion);    
            cmd.Parameters.AddWithValue("@QSLMSG", qso.Qslmsg);                   
            cmd.Parameters.AddWithValue("@QSLRDATE", qso.Qslrdate);               
            cmd.Parameters.AddWithValue("@QSLSDATE", qso.Qslsdate);               
            cmd.Parameters.AddWithValue("@QSL_RCVD", qso.QslRcvd);                
            cmd.Parameters.AddWithValue("@QSL_RCVD_VIA", qso.QslRcvdVia);         
            cmd.Parameters.AddWithValue("@QSL_SENT", qso.QslSent);                
            cmd.Parameters.AddWithValue("@QSL_SENT_VIA", qso.QslSentVia);         
            cmd.Parameters.AddWithValue("@QSL_VIA", qso.QslVia);                  
            cmd.Parameters.AddWithValue("@QSO_COMPLETE", qso.QsoComplete);        
            cmd.Parameters.AddWithValue("@QSO_DATE", qso.QsoDate);                
            cmd.Parameters.AddWithValue("@QSO_DATE_OFF", qso.QsoDateOff);         
            cmd.Parameters.AddWithValue("@QSO_RANDOM", qso.QsoRandom);            
            cmd.Parameters.AddWithValue("@QTH", qso.Qth);                         
            cmd.Parameters.AddWithValue("@RIG", qso.Rig);                         
            cmd.Parameters.AddWithValue("@SFI", qso.Sfi);                         
            cmd.Parameters.AddWithValue("@RST_RCVD", qso.RstRcvd);                
            cmd.Parameters.AddWithValue("@RST_SENT", qso.RstSent);                
            cmd.Parameters.AddWithValue("@SAT_MODE", qso.SatMode);                
            cmd.Parameters.AddWithValue("@SAT_NAME", qso.SatName);                
            cmd.Parameters.AddWithValue("@SIG", qso.Sig);                         
            cmd.Parameters.AddWithValue("@SIG_INFO", qso.SigInfo);                
            cmd.Parameters.AddWithValue("@SRX", qso.Srx);                         
            cmd.Parameters.AddWithValue("@SRX_STRING", qso.SrxString);            
            cmd.Parameters.AddWithValue("@STATE", qso.State);                     
            cmd.Parameters.AddWithValue("@STATION_CALLSIGN", qso.StationCallsign);
            cmd.Parameters.AddWithValue("@STX", qso.Stx);                         
            cmd.Parameters.AddWithValue("@STX_STRING", qso.StxString);            
            cmd.Parameters.AddWithValue("@SWL", qso.Swl);                         

            // This pads the QSO object itself, not just the parameter, so the caller sees "1234"
            // change to "123400" after saving. An empty time stays empty.
            if (qso.TimeOff.Length > 0)
            {
                qso.TimeOff = qso.TimeOff.PadRight(6, '0');
            }

            // TIME_OFF is bound after padding, so the stored value is the six-digit form.
            cmd.Parameters.AddWithValue("@TIME_OFF", qso.TimeOff);
            if (qso.TimeOn.Length > 0)
            {
                qso.TimeOn = qso.TimeOn.PadRight(6, '0');
            }

            cmd.Parameters.AddWithValue("@TIME_ON", qso.TimeOn);                         
            cmd.Parameters.AddWithValue("@VALIDATED_CALLSIGN", qso.ValidatedCallsign);
            cmd.Parameters.AddWithValue("@MANUAL_DATE_TIME", qso.ManualDateTime);
            cmd.Parameters.AddWithValue("@MOBILE", qso.Mobile);
            cmd.Parameters.AddWithValue("@QRP", qso.Qrp);
            cmd.Parameters.AddWithValue("@PORTABLE", qso.Portable);
            cmd.Parameters.AddWithValue("@CALLSIGN_URL", qso.CallsignUrl);
            cmd.Parameters.AddWithValue("@HOMEPAGE_URL", qso.HomepageUrl);
            cmd.Parameters.AddWithValue("@CONTEST", qso.Contest);
            cmd.Parameters.AddWithValue("@SUBMISSION_STATUS", qso.SubmissionStatus);
            cmd.Parameters.AddWithValue("@CLUBLOG_QSO_UPLOAD_DATE", qso.ClubLogQsoUploadDate);
            cmd.Parameters.AddWithValue("@CLUBLOG_QSO_UPLOAD_STATUS", qso.ClubLogQsoUploadStatus);
            cmd.Parameters.AddWithValue("@AWARD_SUBMITTED", qso.AwardSubmitted);
            cmd.Parameters.AddWithValue("@AWARD_GRANTED", qso.AwardGranted);
            cmd.Parameters.AddWithValue("@FISTS", qso.Fists);
            cmd.Parameters.AddWithValue("@FISTS_CC", qso.FistsCc);
            cmd.Parameters.AddWithValue("@HRDLOG_QSO_UPLOAD_DATE", qso.HrdlogQsoUploadDate);
            cmd.Parameters.AddWithValue("@HRDLOG_QSO_UPLOAD_STATUS", qso.HrdlogQsoUploadStatus);
            cmd.Parameters.AddWithValue("@MY_FISTS", qso.MyFists);
            cmd.Parameters.AddWithValue("@MY_SOTA_REF", qso.MySotaRef);
            cmd.Parameters.AddWithValue("@MY_USACA_COUNTIES", qso.MyUsacaCounties);
            cmd.Parameters.AddWithValue("@MY_VUCC_GRIDS", qso.MyVuccGrids);
            cmd.Parameters.AddWithValue("@QRZCOM_QSO_UPLOAD_DATE", qso.QrzcomQsoUploadDate);
            cmd.Parameters.AddWithValue("@QRZCOM_QSO_UPLOAD_STATUS", qso.QrzcomQsoUploadStatus);
            // Here RX_PWR and TX_PWR are bound even when they are 0, whereas GetMergeQuery writes
            // them only when they are non-zero.
            cmd.Parameters.AddWithValue("@RX_PWR", qso.RxPwrDecimal);
            cmd.Parameters.AddWithValue("@SKCC", qso.Skcc);
            cmd.Parameters.AddWithValue("@SOTA_REF", qso.SotaRef);
            cmd.Parameters.AddWithValue("@SUBMODE", qso.SubMode);
            cmd.Parameters.AddWithValue("@TX_PWR", qso.TxPwrDecimal);
            cmd.Parameters.AddWithValue("@USACA_COUNTIES", qso.UsacaCounties);
            cmd.Parameters.AddWithValue("@VUCC_GRIDS", qso.VuccGrids);
            cmd.Parameters.AddWithValue("@QSO_AWARDS", qso.QsoAwards);

            // Dumps every bound parameter in SQL debug mode. Logging errors are swallowed so they
            // cannot stop the save.
            if (Storage.Storage.SQLDebugMode)
            {
                try
                {
                    LogWriter.Write("SQL: Adding the following parameters into the query", LogWriter.Log4OmLogLevel.Debug);
                    // Writes one log line for each bound parameter, with its value, so debug
                    // output grows with the number of columns.
                    foreach (SQLiteParameter param in cmd.Parameters)
                        LogWriter.Write(param.ParameterName + ": " + param.Value, LogWriter.Log4OmLogLevel.Debug);
                }
                catch
                { }
            }
        }

        /// <summary>
        /// Deletes one QSO on the caller's transaction. It returns 1 and marks the QSO clean on
        /// success, or logs the error and returns 0 on failure.
        /// </summary>
        private int DeleteMergeQso(QSO qso, string query, SQLiteTransaction transaction, SQLiteConnection connection)
        {
            try
            {
                // Enlisted in the caller's transaction like InsertMergeQso, so the delete is
                // committed with the rest of the batch.
                using (SQLiteCommand cmd = new SQLiteCommand(query, connection, transaction))
                {
                    if (Storage.Storage.SQLDebugMode)
                    {
                        LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);
                        LogWriter.Write("SQL: Adding Parameters:" + "qso_Id = " + qso.QsoId, LogWriter.Log4OmLogLevel.Debug);
                    }

                    cmd.CommandType = CommandType.Text;
                    // Binds the QSO's numeric id, whereas DeleteQso binds its string form. Both
                    // are compared with the ID column.
                    cmd.Parameters.AddWithValue("@qso_Id", qso.QsoId);
                    // The affected count is ignored, so deleting an id that no longer exists still
                    // returns 1 and clears Dirty.
                    cmd.ExecuteNonQuery();
                }

                qso.Dirty = false;
                qso.Action = QsoAction.noaction;

                try
                {
                    OnWorkedEvent(1, string.Empty);
                }
                catch { }

                return 1;
            }
            catch (Exception e)
            {
                // Unlike InsertMergeQso, this error is logged whether or not debug mode is on.
                LogWriter.Write(ResourceStrings2.LoadString(-1311070669), e);
                try
                {
                    // The raw message is passed on, without flattening newlines and without the
                    // key fields that InsertMergeQso adds.
                    OnWorkedEvent(0, e.Message);
                }
                catch { }

                return 0;
            }
        }

        /// <summary>
        /// Runs any statement the caller supplies. It returns the affected row count as text, or
        /// the error message (with its inner exception) instead of throwing. When not connected, it
        /// returns a resource message.
        /// </summary>
        public override string ExecuteArbitraryQuery(string query)
        {
            // When disconnected, a message string is returned instead of a count, so callers must
            // not assume the result parses as a number.
            if (!Storage.Storage.Connected)
                return ResourceStrings2.LoadString(-1311033334);

            SQLiteConnection connection = null;

            // The statement is logged before the connection is opened, so it is recorded even if
            // opening fails.
            if (Storage.Storage.SQLDebugMode)
                LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);

            try
            {
                connection = new SQLiteConnection(GetConnString());
                connection.Open();

                using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                {
                    // The statement runs with no parameters and no transaction and takes effect at
                    // once. The count is converted to text for the return value.
                    return cmd.ExecuteNonQuery().ToString();
                }

            }
            catch (Exception ex)
            {
                LogWriter.Write(ResourceStrings2.LoadString(-1311033314), ex);

                // Concatenating the inner exception calls its ToString, which includes the type
                // name and stack trace as well as the message.
                if (ex.InnerException != null)
                    return ex.Message + " - " + ex.InnerException;
                else
                    return ex.Message;
            }
            finally
            {
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }
        }

        /// <summary>
        /// Returns the distinct values of the first column as strings, in the order first seen. It
        /// returns an empty list when not connected or on error.
        /// </summary>
        public override List<string> ExecuteArbitraryQueryWithResult(string query)
        {
            if (!Storage.Storage.Connected)
                return new List<string>();

            SQLiteConnection connection = null;

            try
            {
                connection = new SQLiteConnection(GetConnString());
                connection.Open();

                if (Storage.Storage.SQLDebugMode)
                    LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);

                QSO qso = new QSO();

                List<string> resultList = new List<string>();

                using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                {
                    using (SQLiteDataReader dr = cmd.ExecuteReader()) 
                    {
                        while (dr.Read())
                        {
                            // Only column 0 is read, so any further columns in the caller's query
                            // are ignored. If a read fails, the catch returns an empty list and
                            // drops what was collected.
                            string field = dr.GetString(0);
                            // List.Contains makes this loop quadratic in the number of rows, but
                            // it keeps the original order.
                            if (!resultList.Contains(field))
                                resultList.Add(field);
                        }

                        dr.Close();
                    }
                }

                return resultList;
            }
            catch (Exception ex)
            {
                LogWriter.Write(ResourceStrings2.LoadString(-1311070695), ex);

                return new List<string>();
            }
            finally
            {
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }
        }

        /// <summary>
        /// Looks up the HRDLOG link row for one QSO id. Any error gives an empty HrdLog.
        /// </summary>
        public override HrdLog GetHrdLogByQsoId(string qsoId)
        {
            // GetHrdLog already catches its own errors and returns an empty HrdLog, so this catch
            // mainly covers failures while the filter is being set up.
            try
            {
                QueryParameters parameters = new QueryParameters();
                QueryParameter parameter = new QueryParameter();

                // The column is qualified with B, the alias GetHrdLog gives LOG, so the filter
                // picks out the log row together with its link, if there is one.
                parameter.TableColumn = "B.QSO_ID";
                parameter.ParamName = "@qso_Id";
                // An equality operator stops GetHrdLog from appending the % it adds to LIKE
                // values.
                parameter.ParamOperator = "=";
                parameter.ParamValue = qsoId;
                parameters.Add(parameter);

                return GetHrdLog(parameters);
            }
            catch (Exception e)
            {
                LogWriter.Write(ResourceStrings2.LoadString(-1311070497), e);
                return new HrdLog();
            }
        }

        /// <summary>
        /// Returns one entry for each row of the LOG-to-HRDLOG join that passes the filter.
        /// </summary>
        public override HrdLog GetHrdLog(QueryParameters parameters)
        {
            if (!Storage.Storage.Connected)
                return new HrdLog();

            SQLiteConnection connection = null;

            try
            {
                connection = new SQLiteConnection(GetConnString());
                connection.Open();

                bool first = false;

                string paramString = string.Empty;

                // The WHERE assembly is the same as GetLog's. Both tables are in scope, so a
                // column that exists in both, such as ID, must be qualified with A or B.
                foreach (QueryParameter parameter in parameters)
                {
                    if (!first)
                    {
                        paramString += " WHERE ";
                        first = true;
                    }
                    else
                    {
                        paramString += " AND ";
                    }

                    if (!string.IsNullOrEmpty(parameter.ParamName))
                    {
                        paramString += " " + parameter.TableColumn + " " + parameter.ParamOperator + " " + parameter.ParamName;
                    }

                    paramString += " " + parameter.Query;
                }

                // The LEFT OUTER JOIN keeps log rows that have no HRDLOG entry. For those rows the
                // A columns are NULL.
                string query = "SELECT B.ID AS QSO_ID, A.ID AS HRD_QSO_ID, A.CALL, A.QSO_DATE, A.TIME_ON FROM LOG B LEFT OUTER JOIN HRDLOG A ON B.ID = A.QSO_ID " + paramString;

                HrdLog log = new HrdLog();

                using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                {
                    cmd.CommandType = CommandType.Text;

                    foreach (QueryParameter parameter in parameters)
                    {
                        if (!string.IsNullOrEmpty(parameter.ParamName))
                        {
                            if (parameter.ParamOperator.ToUpper() == "LIKE")
                                parameter.ParamValue += "%";

                            // The % rule is the same as in GetLog, so a LIKE value on a reused
                            // parameter object gains another % on each call.
                            cmd.Parameters.AddWithValue(parameter.ParamName, parameter.ParamValue);
                        }
                    }

                    int rec;

                    using (SQLiteDataReader dr = cmd.ExecuteReader())
                    {
                        // rec counts rows, so the progress event reports the number of joined rows
                        // read.
                        rec = 0;
                        while (dr.Read())
                        {
                            rec++;

                            HrdLogQSO qso = new HrdLogQSO();

                            // B.ID is parsed without a NULL check, so every LOG row must have an
                            // ID made only of digits.
                            qso.QsoId = long.Parse(dr.GetString(0));
                            // The HRDLOG id is read as an integer and widened to long through its
                            // text form.
                            qso.HrdLogId = dr.IsDBNull(1) ? 0 : long.Parse(dr.GetInt32(1).ToString());
                            // When no HRDLOG row exists, the text fields fall back to empty
                            // strings and HrdLogId falls back to 0.
                            qso.OriginalCall = dr.IsDBNull(2) ? string.Empty : dr.GetString(2);
                            qso.OriginalQsoDate = dr.IsDBNull(3) ? string.Empty : dr.GetString(3);
                            qso.OriginalTimeOn = dr.IsDBNull(4) ? string.Empty : dr.GetString(4);

                            log.Add(qso);
                        }

                        dr.Close();

                        try
                        {
                            OnWorkedEvent(rec, string.Empty);
                        }
                        catch { }
                    }
                }

                return log;

            }
            catch (Exception e)
            {
                LogWriter.Write("GetHrdLog Method Crashed ", e);
                return new HrdLog();
            }
            finally
            {
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }
        }

        /// <summary>
        /// Inserts or updates one HRDLOG link row, chosen by insert. Progress reports 1 or 0
        /// affected rows. Errors are reported, logged and rethrown.
        /// </summary>
        public override void SaveHrdLog(HrdLogQSO qso, bool insert)
        {
            // As in SaveLog, a closed store is reported through the completion event and the
            // method returns without throwing.
            if (!Storage.Storage.Connected)
            {
                try
                {
                    OnOperationCompletedEvent(false, new Exception(Storage.Storage.TheResourceStrings.GetString("strDatabaseNotOpen")));
                }
                catch
                { }
                return;
            }

            SQLiteConnection connection = null;

            try
            {
                connection = new SQLiteConnection(GetConnString());
                connection.Open();

                string query = string.Empty;

                // insert chooses between two statements held as resources. Both must use the five
                // placeholder names bound below.
                if (insert)
                {
                    query = ResourceStrings2.LoadString(-1311071939);
                }
                else
                {
                    query = ResourceStrings2.LoadString(-1311072156);
                }

                int rec = 0;

                using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                {
                    cmd.CommandType = CommandType.Text;

                    // @qso_Id is a literal name, while the other four names come from resource
                    // strings. Each must match a placeholder in the chosen statement.
                    cmd.Parameters.AddWithValue("@qso_Id", qso.QsoId);
                    cmd.Parameters.AddWithValue(ResourceStrings2.LoadString(-1311044340), qso.HrdLogId);
                    cmd.Parameters.AddWithValue(ResourceStrings2.LoadString(-1311044321), qso.OriginalCall);
                    cmd.Parameters.AddWithValue(ResourceStrings2.LoadString(-1311044110), qso.OriginalQsoDate);
                    cmd.Parameters.AddWithValue(ResourceStrings2.LoadString(-1311044156), qso.OriginalTimeOn);

                    // rec is the number of changed rows. An update whose key matches nothing gives
                    // 0, and that 0 is what gets reported.
                    rec = cmd.ExecuteNonQuery();
                }

                try
                {
                    if (rec == 0)
                        OnWorkedEvent(0, string.Empty);
                    else
                        OnWorkedEvent(1, string.Empty);
                }
                catch { }

            }
            catch (Exception eR)
            {
                try
                {
                    // The progress message carries both ids so the failing link row can be
                    // identified. The exception is then logged and rethrown.
                    OnWorkedEvent(0, eR.Message.Replace(Environment.NewLine, " ") + " - ID: " + qso.QsoId + " - HrdLog: " + qso.HrdLogId);
                }
                catch { }

                LogWriter.Write(ResourceStrings2.LoadString(-1311072050), eR);

                throw;
            }

            finally
            {
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }
        }

        /// <summary>
        /// Recomputes country and island statistics and stores them globally. Summit and locator
        /// statistics are not refreshed here.
        /// </summary>
        public override void RecalculateStatistics()
        {
            LogWriter.Write(ResourceStrings2.LoadString(-1311044195), LogWriter.Log4OmLogLevel.Info);

            // The returned object replaces the global one. On failure the recalculation returns
            // empty statistics, and those replace the previous values as well.
            Storage.Storage.TheStatistics = RecalculateCountryStatistics();
            // Computed after the country statistics, on a separate connection. A failure here does
            // not undo the country result already stored.
            Storage.Storage.TheIotaStatistics = RecalculateIotaStatistics();

            LogWriter.Write(ResourceStrings2.LoadString(-1311044541), LogWriter.Log4OmLogLevel.Info);
        }

        /// <summary>
        /// Builds per-country counts. The first half of the UNION gives one row per DXCC, band,
        /// mode and submode with ONE = 1. The second gives band 'ALL' totals per DXCC, mode and
        /// submode with ONE = 0. Each count is of distinct calls, not contacts.
        /// </summary>
        public override CountryStatistics RecalculateCountryStatistics()
        {
            // A disconnected store gets statistics built on the country list with nothing added
            // from the log.
            if (!Storage.Storage.Connected)
                return new CountryStatistics(Storage.Storage.TheCountries);

            SQLiteConnection connection = null;
            try
            {
                connection = new SQLiteConnection(GetConnString());
                connection.Open();

                CountryStatistics cs = new CountryStatistics(Storage.Storage.TheCountries);

                // SUBMISSION_STATUS is read as a bit set. Bit 1 is tested for confirmed, and bits
                // 2, 8 and 16 (and the mask 24) for the other states. BETWEEN 1 AND 7 counts
                // values that use only the low three bits. A row with SUBMISSION_STATUS 3
                // therefore counts as confirmed and not received, but not as not-sent.
                string query = "SELECT DXCC, COUNT(DISTINCT call) AS WORKED, COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 1 != 0 THEN CALL ELSE NULL END) AS CONFIRMED, COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 1 != 0  AND SUBMISSION_STATUS & 2 = 0 THEN CALL ELSE NULL END) AS NOT_SENT,  "
                    + "COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS BETWEEN 1 AND 7 THEN CALL ELSE NULL END) AS NOT_RCVD, COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 1 != 0  AND SUBMISSION_STATUS & 8 != 0 THEN CALL ELSE NULL END) AS SENT_NOT_UPLOAD,  "
                    + "COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 1 != 0  AND SUBMISSION_STATUS & 16 = 0 THEN CALL ELSE NULL END) AS NOT_UPLOAD, COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 24 = 0 OR SUBMISSION_STATUS IS NULL THEN CALL ELSE NULL END) AS NOT_CHECKED, "
                    + "BAND, 1 AS ONE   "
                    + "FROM LOG  "
                    + "WHERE DXCC <> '' "
                    + "GROUP BY DXCC, BAND, MODE, SUBMODE "
                    + "UNION "
                    + "SELECT DXCC, COUNT(DISTINCT call) AS WORKED, COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 1 != 0 THEN CALL ELSE NULL END) AS CONFIRMED, COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 1 != 0  AND SUBMISSION_STATUS & 2 = 0 THEN CALL ELSE NULL END) AS NOT_SENT,  "
                    + "COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS BETWEEN 1 AND 7 THEN CALL ELSE NULL END) AS NOT_RCVD, COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 1 != 0  AND SUBMISSION_STATUS & 8 != 0 THEN CALL ELSE NULL END) AS SENT_NOT_UPLOAD,  "
                    + "COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 1 != 0  AND SUBMISSION_STATUS & 16 = 0 THEN CALL ELSE NULL END) AS NOT_UPLOAD, COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 24 = 0 OR SUBMISSION_STATUS IS NULL THEN CALL ELSE NULL END) AS NOT_CHECKED,   "
                    + "'ALL' AS BAND, 0 AS ONE  "
                    + "FROM LOG "
                    + "WHERE DXCC <> '' "
                    + "GROUP BY DXCC, MODE, SUBMODE "
                    + "ORDER BY BAND, DXCC";

                if (Storage.Storage.SQLDebugMode)
                    LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);

                // ORDER BY applies to the whole UNION, so rows arrive sorted by BAND as text, with
                // the 'ALL' rows placed among the band names, and then by DXCC.
                using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                {
                    using (SQLiteDataReader dr = cmd.ExecuteReader())
                    {
                        while (dr.Read())
                        {
                            // Columns are passed by position: 0 DXCC, 1–7 the counts in select
                            // order, 8 BAND, 9 ONE. Changing the select list means changing these
                            // indexes.
                            cs.AddCountryBand(dr.GetString(0), dr.GetString(1), dr.GetString(2), dr.GetString(3), dr.GetString(4), dr.GetString(5), dr.GetString(6), dr.GetString(7), dr.GetString(8), SharedFunctionsManagement.GetSubmissionStatus(dr.GetString(9), SubmissionTypeEnum.DXCC), Storage.Storage.TheCountries );
                        }

                        dr.Close();
                    }
                }

                return cs;
            }
            catch (Exception ex)
            {
                LogWriter.Write("RecalculateCountryStatistics method crashed", ex);
                // A failure gives a fresh, empty result rather than a partly filled one.
                return new CountryStatistics(Storage.Storage.TheCountries);
            }
            finally
            {
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }
        }

        /// <summary>
        /// Same structure as the country statistics, grouped by IOTA and band, plus an 'ALL' row
        /// per IOTA. Unlike the country query, it does not split by mode.
        /// </summary>
        public override IotaStatistics RecalculateIotaStatistics()
        {
            // Disconnected and failing calls both return statistics built on the island database
            // with nothing added.
            if (!Storage.Storage.Connected)
                return new IotaStatistics(Storage.Storage.TheIotaDatabase);

            SQLiteConnection connection = null;
            try
            {
                connection = new SQLiteConnection(GetConnString());
                connection.Open();

                IotaStatistics cs = new IotaStatistics(Storage.Storage.TheIotaDatabase);

                string query = "SELECT IOTA, COUNT(DISTINCT call) AS WORKED, COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 1 != 0 THEN CALL ELSE NULL END ) AS CONFIRMED,  "
                    + "COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 1 != 0 AND SUBMISSION_STATUS & 2 = 0 THEN CALL ELSE NULL END) AS NOT_SENT, COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS BETWEEN 1 AND 7  THEN CALL ELSE NULL END) AS NOT_RCVD,  "
                    + "COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 1 != 0 AND SUBMISSION_STATUS & 8 != 0 THEN CALL ELSE NULL END) AS SENT_NOT_UPLOAD, COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 1 != 0 AND SUBMISSION_STATUS & 16 = 0 THEN CALL ELSE NULL END) AS NOT_UPLOAD,  "
                    + "COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 24 = 0 OR SUBMISSION_STATUS IS NULL THEN CALL ELSE NULL END) AS NOT_CHECKED, BAND, 1 AS ONE  "
                    + "FROM LOG  "
                    + "WHERE IOTA <> ''  "
                    + "GROUP BY IOTA, BAND "
                    + "UNION "
                    + "SELECT IOTA, COUNT(DISTINCT call) AS WORKED, COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 1 != 0 THEN CALL ELSE NULL END) AS CONFIRMED,  "
                    + "COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 1 != 0 AND SUBMISSION_STATUS & 2 = 0 THEN CALL ELSE NULL END) AS NOT_SENT, COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS BETWEEN 1 AND 7  THEN CALL ELSE NULL END) AS NOT_RCVD,  "
                    + "COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 1 != 0 AND SUBMISSION_STATUS & 8 != 0 THEN CALL ELSE NULL END) AS SENT_NOT_UPLOAD, COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 1 != 0 AND SUBMISSION_STATUS & 16 = 0 THEN CALL ELSE NULL END) AS NOT_UPLOAD,  "
                    + "COUNT(DISTINCT CASE WHEN SUBMISSION_STATUS & 24 = 0 OR SUBMISSION_STATUS IS NULL THEN CALL ELSE NULL END) AS NOT_CHECKED, 'ALL' AS BAND, 0 AS ONE  "
                    + "FROM LOG  "
                    + "WHERE IOTA <> ''   "
                    + "GROUP BY IOTA  "
                    + "ORDER BY IOTA, BAND";

                if (Storage.Storage.SQLDebugMode)
                    LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);

                // Rows are sorted by IOTA and then BAND, whereas the country query sorts by BAND
                // first.
                using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                {
                    using (SQLiteDataReader dr = cmd.ExecuteReader())
                    {
                        // Column 6 is the value passed through GetSubmissionStatus with the IOTA
                        // type.
                        while (dr.Read())
                        {
                            // Only columns 0–6 are read, so BAND and ONE are not passed on here.
                            cs.AddIotaBand(dr.GetString(0), dr.GetString(1), dr.GetString(2), dr.GetString(3), dr.GetString(4), dr.GetString(5), SharedFunctionsManagement.GetSubmissionStatus(dr.GetString(6), SubmissionTypeEnum.IOTA), Storage.Storage.TheIotaDatabase);
                        }

                        dr.Close();
                    }
                }

                return cs;
            }
            catch (Exception e)
            {
                LogWriter.Write("Recalculating IOTA Statistics Failed", e);
                return new IotaStatistics(Storage.Storage.TheIotaDatabase);
            }
            finally
            {
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }
        }

        /// <summary>
        /// Builds summit statistics from resource-held queries, with an optional inclusive date
        /// range. An unknown sotaStat leaves the query empty, and the resulting error returns empty
        /// statistics.
        /// </summary>
        public override SotaStatistics RecalculateSotaStatistics(SotaStatEnum sotaStat, DateTime? date, DateTime? endDate)
        {
            // Disconnected and failing calls both return statistics built on the summit database
            // with nothing added.
            if (!Storage.Storage.Connected)
                return new SotaStatistics(Storage.Storage.TheSotaDatabase);

            SQLiteConnection connection = null;
            try
            {
                connection = new SQLiteConnection(GetConnString());
                connection.Open();

                SotaStatistics cs = new SotaStatistics(Storage.Storage.TheSotaDatabase);

                string query = string.Empty;
                string filter = string.Empty;

                // Bounds are formatted as yyyyMMdd, eight digits with the year first, and compared
                // as text with QSO_DATE. The comparison therefore works only for dates stored in
                // that same form.
                if (date.HasValue)
                    filter = " AND QSO_DATE >= '" + date.Value.ToString("yyyyMMdd") + "' ";

                // Both bounds are inclusive and may be given separately. Each one adds its own
                // AND, so the fragment placed before the filter must leave a WHERE clause open.
                if (endDate.HasValue)
                    filter += " AND QSO_DATE <= '" + endDate.Value.ToString("yyyyMMdd") + "' ";

                // MySummits and Summits2Sota share the closing fragment but differ in the opening
                // one. TotalSummits shares MySummits' opening fragment and has its own closing
                // one.
                switch (sotaStat)
                {
                    case SotaStatEnum.MySummits:
                        query = ResourceStrings2.LoadString(-1311071504) + filter + ResourceStrings2.LoadString(-1311068830);
                        break;
                    case SotaStatEnum.Summits2Sota:
                        query = ResourceStrings2.LoadString(-1311068918) + filter + ResourceStrings2.LoadString(-1311068830);
                        break;
                    case SotaStatEnum.TotalSummits:
                        query = ResourceStrings2.LoadString(-1311071504) + filter + ResourceStrings2.LoadString(-1311068742);
                        break;
                }

                if (Storage.Storage.SQLDebugMode)
                    LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);

                using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                {
                    using (SQLiteDataReader dr = cmd.ExecuteReader())
                    {
                        while (dr.Read())
                        {
                            // sotaStat is passed with every row, so each SotaStatistics object is
                            // tied to the kind of statistics requested.
                            cs.AddSotaBand(dr.GetString(0), dr.GetString(1), dr.GetString(2), dr.GetString(3), dr.GetString(4), dr.GetString(5), SharedFunctionsManagement.GetSubmissionStatus(dr.GetString(6), SubmissionTypeEnum.SOTA), Storage.Storage.TheSotaDatabase, sotaStat);
                        }

                        dr.Close();
                    }
                }

                return cs;
            }
            catch (Exception e)
            {
                LogWriter.Write("Recalculating SOTA Statistics Failed", e);
                return new SotaStatistics(Storage.Storage.TheSotaDatabase);
            }
            finally
            {
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }
        }

        /// <summary>
        /// Returns one entry per distinct combination of grid, band, mode and the three
        /// QSL-received flags, so the same grid can appear several times. Rows with an empty grid
        /// are excluded.
        /// </summary>
        public override LocatorEntities RecalculateLocators()
        {
            // Returns an empty set when disconnected, which callers cannot tell apart from a log
            // with no grids.
            if (!Storage.Storage.Connected)
                return new LocatorEntities();

            SQLiteConnection connection = null;
            try
            {
                connection = new SQLiteConnection(GetConnString());
                connection.Open();

                LocatorEntities loc = new LocatorEntities();

                string query = "SELECT DISTINCT band, mode, qsl_rcvd, eqsl_qsl_rcvd, lotw_qsl_rcvd, gridsquare FROM log WHERE gridsquare <> ''";

                if (Storage.Storage.SQLDebugMode)
                    LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);

                using (SQLiteCommand cmd = new SQLiteCommand(query, connection))
                {
                    using (SQLiteDataReader dr = cmd.ExecuteReader())
                    {
                        while (dr.Read())
                        {
                            LocatorEntity LocOut = new LocatorEntity();

                            // The grid comes from column 5, and band and mode from columns 0 and
                            // 1. The indexes follow the select list, not the order of assignment.
                            LocOut.Locator = dr.GetString(5);
                            LocOut.Band = dr.GetString(0);
                            LocOut.Mode = dr.GetString(1);

                            switch (dr.GetString(2))
                            {
                                // "Y" and "V" count as received. Any other value leaves the flag
                                // at its default.
                                case "Y":
                                case "V":
                                    LocOut.QslRcvd = true;
                                    break;
                            }

                            switch (dr.GetString(3))
                            {
                                case "Y":
                                case "V":
                                    LocOut.EqslRcvd = true;
                                    break;
                            }

                            switch (dr.GetString(4))
                            {
                                case "Y":
                                case "V":
                                    LocOut.LotwRcvd = true;
                                    break;
                            }

                            loc.Add(LocOut);
                        }

                        dr.Close();
                    }
                }

                return loc;
            }
            catch (Exception e)
            {
                LogWriter.Write("RecalculateLocators Method Crashed ", e);
                return new LocatorEntities();
            }
            finally
            {
                if (connection != null)
                    if (connection.State == System.Data.ConnectionState.Open)
                        connection.Close();
            }
        }

        /// <summary>
        /// The select list that GetQsoFromDataReader reads by position. It ends with "FROM Log", so
        /// callers append only a WHERE or ORDER BY.
        /// </summary>
        private string GetFieldsForQuery()
        {
            string fields = "";

            // Callers add the "SELECT " prefix themselves. The list is rebuilt as a new string on
            // every call.
            fields = "ID, ADDRESS, AGE, A_INDEX, ANT_AZ, ANT_EL, ANT_PATH, "
                + "ARRL_SECT, ARRL_CHECK, CLASS, CREDIT_SUBMITTED, CREDIT_GRANTED, TEN_TEN, MY_ANTENNA, BAND, BAND_RX, CALL, "
                + "COMMENT, CONT, CONTACTED_OP, CONTEST_ID, COUNTRY, CQZ, DISTANCE, DXCC, EQ_CALL, EMAIL, EQSL_QSLRDATE, "
                + "EQSL_QSLSDATE, EQSL_QSL_RCVD, EQSL_QSL_SENT, FORCE_INIT, FREQ, FREQ_RX, GRIDSQUARE, IOTA, IOTA_ISLAND_ID, "
                + "ITUZ, K_INDEX, LAT, LON, MAX_BURSTS, MS_SHOWER, MY_LAT, MY_LON, LOTW_QSLRDATE, LOTW_QSLSDATE, LOTW_QSL_RCVD, LOTW_QSL_SENT, "
                + "MODE, MY_CITY, MY_CNTY, MY_COUNTRY, MY_CQ_ZONE, MY_GRIDSQUARE, MY_IOTA, MY_IOTA_ISLAND_ID, MY_ITU_ZONE, MY_NAME, MY_POSTAL_CODE, "
                + "MY_RIG, MY_SIG, MY_SIG_INFO, MY_STATE, MY_STREET, NAME, NOTES, NR_BURSTS, NR_PINGS, PFX, OPERATOR, OWNER_CALLSIGN, "
                + "PRECEDENCE, PROP_MODE, PUBLIC_KEY, PROGRAMID, PROGRAMVERSION, QSLMSG, QSLRDATE, QSLSDATE, QSL_RCVD, QSL_RCVD_VIA, QSL_SENT, QSL_SENT_VIA, "
                + "QSL_VIA, QSO_COMPLETE, QSO_DATE, QSO_DATE_OFF, QSO_RANDOM, QTH, RIG, SFI, RST_RCVD, RST_SENT, SAT_MODE, "
                + "SAT_NAME, SIG, SIG_INFO, SRX, SRX_STRING, STATE, STATION_CALLSIGN, STX, STX_STRING, SWL, TIME_OFF, "
                + "TIME_ON, VALIDATED_CALLSIGN, MANUAL_DATE_TIME, MOBILE, QRP, PORTABLE, CALLSIGN_URL, HOMEPAGE_URL, CONTEST, CNTY, SUBMISSION_STATUS, CLUBLOG_QSO_UPLOAD_DATE, "
                + "CLUBLOG_QSO_UPLOAD_STATUS, AWARD_SUBMITTED, AWARD_GRANTED, FISTS, FISTS_CC, HRDLOG_QSO_UPLOAD_DATE, HRDLOG_QSO_UPLOAD_STATUS, MY_FISTS, MY_SOTA_REF, MY_USACA_COUNTIES, "
                + "MY_VUCC_GRIDS, QRZCOM_QSO_UPLOAD_DATE, QRZCOM_QSO_UPLOAD_STATUS, RX_PWR, SKCC, SOTA_REF, SUBMODE, TX_PWR, USACA_COUNTIES, VUCC_GRIDS, QSO_AWARDS FROM Log";
            return fields;
        }

        /// <summary>
        /// The column list for INSERT. It must stay in the same order and count as GetParameters.
        /// </summary>
        private StringBuilder GetTableFields()
        {
            // Returned as a StringBuilder. GetInsertQuery concatenates it into the INSERT text,
            // which calls its ToString.
            StringBuilder sb = new StringBuilder();

            sb.Append("ID, ");
            sb.Append("ADDRESS, ");
            sb.Append("AGE, ");
            sb.Append("A_INDEX, ");
            sb.Append("ANT_AZ, ");
            sb.Append("ANT_EL, ");
            sb.Append("ANT_PATH, ");
            sb.Append("ARRL_SECT, ");
            sb.Append("ARRL_CHECK, ");
            sb.Append("CLASS, ");
            sb.Append("CREDIT_SUBMITTED, ");
            sb.Append("CREDIT_GRANTED, ");
            sb.Append("TEN_TEN, ");
            sb.Append("MY_ANTENNA, ");
            sb.Append("BAND, ");
            sb.Append("BAND_RX, ");
            sb.Append("CALL, ");
            sb.Append("COMMENT, ");
            sb.Append("CONT, ");
            sb.Append("CONTACTED_OP, ");
            sb.Append("CONTEST_ID, ");
            sb.Append("COUNTRY, ");
            // CNTY follows COUNTRY here, as @CNTY does in GetParameters. For the insert, only the
            // pairing of positions between the two lists matters.
            sb.Append("CNTY, ");
            sb.Append("CQZ, ");
            sb.Append("DISTANCE, ");
            sb.Append("DXCC, ");
            sb.Append("EQ_CALL, ");
            sb.Append("EMAIL, ");
            sb.Append("EQSL_QSLRDATE, ");
            sb.Append("EQSL_QSLSDATE, ");
            sb.Append("EQSL_QSL_RCVD, ");
            sb.Append("EQSL_QSL_SENT, ");
            sb.Append("FORCE_INIT, ");
            sb.Append("FREQ, ");
            sb.Append("FREQ_RX, ");
            sb.Append("GRIDSQUARE, ");
            sb.Append("IOTA, ");
            sb.Append("IOTA_ISLAND_ID, ");
            sb.Append("ITUZ, ");
            sb.Append("K_INDEX, ");
            sb.Append("LAT, ");
            sb.Append("LON, ");
            sb.Append("MAX_BURSTS, ");
            sb.Append("MS_SHOWER, ");
            sb.Append("MY_LAT, ");
            sb.Append("MY_LON, ");
            sb.Append("LOTW_QSLRDATE, ");
            sb.Append("LOTW_QSLSDATE, ");
            sb.Append("LOTW_QSL_RCVD, ");
            sb.Append("LOTW_QSL_SENT, ");
            sb.Append("MODE, ");
            sb.Append("MY_CITY, ");
            sb.Append("MY_CNTY, ");
            sb.Append("MY_COUNTRY, ");
            sb.Append("MY_CQ_ZONE, ");
            sb.Append("MY_GRIDSQUARE, ");
            sb.Append("MY_IOTA, ");
            sb.Append("MY_IOTA_ISLAND_ID, ");
            sb.Append("MY_ITU_ZONE, ");
            sb.Append("MY_NAME, ");
            sb.Append("MY_POSTAL_CODE, ");
            sb.Append("MY_RIG, ");
            sb.Append("MY_SIG, ");
            sb.Append("MY_SIG_INFO, ");
            sb.Append("MY_STATE, ");
            sb.Append("MY_STREET, ");
            sb.Append("NAME, ");
            sb.Append("NOTES, ");
            sb.Append("NR_BURSTS, ");
            sb.Append("NR_PINGS, ");
            sb.Append("PFX, ");
            sb.Append("OPERATOR, ");
            sb.Append("OWNER_CALLSIGN, ");
            sb.Append("PRECEDENCE, ");
            sb.Append("PROP_MODE, ");
            sb.Append("PUBLIC_KEY, ");
            sb.Append("PROGRAMID, ");
            sb.Append("PROGRAMVERSION, ");
            sb.Append("QSLMSG, ");
            sb.Append("QSLRDATE, ");
            sb.Append("QSLSDATE, ");
            sb.Append("QSL_RCVD, ");
            sb.Append("QSL_RCVD_VIA, ");
            sb.Append("QSL_SENT, ");
            sb.Append("QSL_SENT_VIA, ");
            sb.Append("QSL_VIA, ");
            sb.Append("QSO_COMPLETE, ");
            sb.Append("QSO_DATE, ");
            sb.Append("QSO_DATE_OFF, ");
            sb.Append("QSO_RANDOM, ");
            sb.Append("QTH, ");
            sb.Append("RIG, ");
            sb.Append("SFI, ");
            sb.Append("RST_RCVD, ");
            sb.Append("RST_SENT, ");
            sb.Append("SAT_MODE, ");
            sb.Append("SAT_NAME, ");
            sb.Append("SIG, ");
            sb.Append("SIG_INFO, ");
            sb.Append("SRX, ");
            sb.Append("SRX_STRING, ");
            sb.Append("STATE, ");
            sb.Append("STATION_CALLSIGN, ");
            sb.Append("STX, ");
            sb.Append("STX_STRING, ");
            sb.Append("SWL, ");
            sb.Append("TIME_OFF, ");
            sb.Append("TIME_ON, ");
            sb.Append("VALIDATED_CALLSIGN, ");
            sb.Append("MANUAL_DATE_TIME, ");
            sb.Append("MOBILE, ");
            sb.Append("QRP, ");
            sb.Append("PORTABLE, ");
            sb.Append("CALLSIGN_URL, ");
            sb.Append("HOMEPAGE_URL, ");
            sb.Append("CONTEST, ");
            sb.Append("SUBMISSION_STATUS, ");
            sb.Append("CLUBLOG_QSO_UPLOAD_DATE, ");
            sb.Append("CLUBLOG_QSO_UPLOAD_STATUS, ");
            sb.Append("AWARD_SUBMITTED, ");
            sb.Append("AWARD_GRANTED, ");
            sb.Append("FISTS, ");
            sb.Append("FISTS_CC, ");
            sb.Append("HRDLOG_QSO_UPLOAD_DATE, ");
            sb.Append("HRDLOG_QSO_UPLOAD_STATUS, ");
            sb.Append("MY_FISTS, ");
            sb.Append("MY_SOTA_REF, ");
            sb.Append("MY_USACA_COUNTIES, ");
            sb.Append("MY_VUCC_GRIDS, ");
            sb.Append("QRZCOM_QSO_UPLOAD_DATE, ");
            sb.Append("QRZCOM_QSO_UPLOAD_STATUS, ");
            sb.Append("RX_PWR, ");
            sb.Append("SKCC, ");
            sb.Append("SOTA_REF, ");
            sb.Append("SUBMODE, ");
            sb.Append("TX_PWR, ");
            sb.Append("USACA_COUNTIES, ");
            sb.Append("VUCC_GRIDS, ");
            // The last column has no trailing comma, because GetInsertQuery closes the list with a
            // bracket.
            sb.Append("QSO_AWARDS");
            return sb;
        }

        private StringBuilder GetParameters()
        {
            // Placeholders must pair one-to-one with GetTableFields, and AddQsoParameters must
            // bind every name used here.
            StringBuilder sb = new StringBuilder();

            // The first placeholder comes from a resource string and lines up with ID in
            // GetTableFields.
            sb.Append(ResourceStrings2.LoadString(-1311043059));
            sb.Append("@ADDRESS, ");
            sb.Append("@AGE, ");
            sb.Append("@A_INDEX, ");
            sb.Append("@ANT_AZ, ");
            sb.Append("@ANT_EL, ");
            sb.Append("@ANT_PATH, ");
            sb.Append("@ARRL_SECT, ");
            sb.Append("@ARRL_CHECK, ");
            sb.Append("@CLASS, ");
            sb.Append("@CREDIT_SUBMITTED, ");
            sb.Append("@CREDIT_GRANTED, ");
            sb.Append("@TEN_TEN, ");
            sb.Append("@MY_ANTENNA, ");
            sb.Append("@BAND, ");
            sb.Append("@BAND_RX, ");
            sb.Append("@CALL, ");
            sb.Append("@COMMENT, ");
            sb.Append("@CONT, ");
            sb.Append("@CONTACTED_OP, ");
            sb.Append("@CONTEST_ID, ");
            sb.Append("@COUNTRY, ");
            sb.Append("@CNTY, ");
            sb.Append("@CQZ, ");
            sb.Append("@DISTANCE, ");
            sb.Append("@DXCC, ");
            sb.Append("@EQ_CALL, ");
            sb.Append("@EMAIL, ");
            sb.Append("@EQSL_QSLRDATE, ");
            sb.Append("@EQSL_QSLSDATE, ");
            sb.Append("@EQSL_QSL_RCVD, ");
            sb.Append("@EQSL_QSL_SENT, ");
            sb.Append("@FORCE_INIT, ");
            sb.Append("@FREQ, ");
            sb.Append("@FREQ_RX, ");
            sb.Append("@GRIDSQUARE, ");
            sb.Append("@IOTA, ");
            sb.Append("@IOTA_ISLAND_ID, ");
            sb.Append("@ITUZ, ");
            sb.Append("@K_INDEX, ");
            sb.Append("@LAT, ");
            sb.Append("@LON, ");
            sb.Append("@MAX_BURSTS, ");
            sb.Append("@MS_SHOWER, ");
            sb.Append("@MY_LAT, ");
            sb.Append("@MY_LON, ");
            sb.Append("@LOTW_QSLRDATE, ");
            sb.Append("@LOTW_QSLSDATE, ");
            sb.Append("@LOTW_QSL_RCVD, ");
            sb.Append("@LOTW_QSL_SENT, ");
            sb.Append("@MODE, ");
            sb.Append("@MY_CITY, ");
            sb.Append("@MY_CNTY, ");
            sb.Append("@MY_COUNTRY, ");
            sb.Append("@MY_CQ_ZONE, ");
            sb.Append("@MY_GRIDSQUARE, ");
            sb.Append("@MY_IOTA, ");
            sb.Append("@MY_IOTA_ISLAND_ID, ");
            sb.Append("@MY_ITU_ZONE, ");
            sb.Append("@MY_NAME, ");
            sb.Append("@MY_POSTAL_CODE, ");
            sb.Append("@MY_RIG, ");
            sb.Append("@MY_SIG, ");
            sb.Append("@MY_SIG_INFO, ");
            sb.Append("@MY_STATE, ");
            sb.Append("@MY_STREET, ");
            sb.Append("@NAME, ");
            sb.Append("@NOTES, ");
            sb.Append("@NR_BURSTS, ");
            sb.Append("@NR_PINGS, ");
            sb.Append("@PFX, ");
            sb.Append("@OPERATOR, ");
            sb.Append("@OWNER_CALLSIGN, ");
            sb.Append("@PRECEDENCE, ");
            sb.Append("@PROP_MODE, ");
            sb.Append("@PUBLIC_KEY, ");
            sb.Append("@PROGRAMID, ");
            sb.Append("@PROGRAMVERSION, ");
            sb.Append("@QSLMSG, ");
            sb.Append("@QSLRDATE, ");
            sb.Append("@QSLSDATE, ");
            sb.Append("@QSL_RCVD, ");
            sb.Append("@QSL_RCVD_VIA, ");
            sb.Append("@QSL_SENT, ");
            sb.Append("@QSL_SENT_VIA, ");
            sb.Append("@QSL_VIA, ");
            sb.Append("@QSO_COMPLETE, ");
            sb.Append("@QSO_DATE, ");
            sb.Append("@QSO_DATE_OFF, ");
            sb.Append("@QSO_RANDOM, ");
            sb.Append("@QTH, ");
            sb.Append("@RIG, ");
            sb.Append("@SFI, ");
            sb.Append("@RST_RCVD, ");
            sb.Append("@RST_SENT, ");
            sb.Append("@SAT_MODE, ");
            sb.Append("@SAT_NAME, ");
            sb.Append("@SIG, ");
            sb.Append("@SIG_INFO, ");
            sb.Append("@SRX, ");
            sb.Append("@SRX_STRING, ");
            sb.Append("@STATE, ");
            sb.Append("@STATION_CALLSIGN, ");
            sb.Append("@STX, ");
            sb.Append("@STX_STRING, ");
            sb.Append("@SWL, ");
            sb.Append("@TIME_OFF, ");
            sb.Append("@TIME_ON, ");
            sb.Append("@VALIDATED_CALLSIGN, ");
            sb.Append("@MANUAL_DATE_TIME, ");
            sb.Append("@MOBILE, ");
            sb.Append("@QRP, ");
            sb.Append("@PORTABLE, ");
            sb.Append("@CALLSIGN_URL, ");
            sb.Append("@HOMEPAGE_URL, ");
            sb.Append("@CONTEST, ");
            sb.Append("@SUBMISSION_STATUS, ");
            sb.Append("@CLUBLOG_QSO_UPLOAD_DATE, ");
            sb.Append("@CLUBLOG_QSO_UPLOAD_STATUS, ");
            sb.Append("@AWARD_SUBMITTED, ");
            sb.Append("@AWARD_GRANTED, ");
            sb.Append("@FISTS, ");
            sb.Append("@FISTS_CC, ");
            sb.Append("@HRDLOG_QSO_UPLOAD_DATE, ");
            sb.Append("@HRDLOG_QSO_UPLOAD_STATUS, ");
            sb.Append("@MY_FISTS, ");
            sb.Append("@MY_SOTA_REF, ");
            sb.Append("@MY_USACA_COUNTIES, ");
            sb.Append("@MY_VUCC_GRIDS, ");
            sb.Append("@QRZCOM_QSO_UPLOAD_DATE, ");
            sb.Append("@QRZCOM_QSO_UPLOAD_STATUS, ");
            sb.Append("@RX_PWR, ");
            sb.Append("@SKCC, ");
            sb.Append("@SOTA_REF, ");
            sb.Append("@SUBMODE, ");
            sb.Append("@TX_PWR, ");
            sb.Append("@USACA_COUNTIES, ");
            sb.Append("@VUCC_GRIDS, ");
            // The list ends with a space instead of a comma. GetInsertQuery adds the closing
            // bracket and semicolon.
            sb.Append("@QSO_AWARDS ");
            return sb;
        }

        private string GetUpdateQuery()
        {
            // Every column except ID is overwritten from the QSO, so properties left empty replace
            // stored values; GetMergeQuery is the form that skips empty fields. The row is found
            // by @qso_Id.
            return "UPDATE Log SET ADDRESS = @ADDRESS, AGE = @AGE, A_INDEX = @A_INDEX, ANT_AZ = @ANT_AZ, ANT_EL = @ANT_EL, ANT_PATH = @ANT_PATH,"
                + "ARRL_SECT = @ARRL_SECT, ARRL_CHECK = @ARRL_CHECK, CLASS = @CLASS, CREDIT_SUBMITTED = @CREDIT_SUBMITTED, CREDIT_GRANTED = @CREDIT_GRANTED, "
                + "TEN_TEN = @TEN_TEN, MY_ANTENNA = @MY_ANTENNA, BAND = @BAND, BAND_RX = @BAND_RX, CALL = @CALL, COMMENT = @COMMENT, CONT = @CONT, "
                + "CONTACTED_OP = @CONTACTED_OP, CONTEST_ID = @CONTEST_ID, COUNTRY = @COUNTRY, CNTY = @CNTY, CQZ = @CQZ, DISTANCE = @DISTANCE, DXCC = @DXCC,"
                + "EQ_CALL = @EQ_CALL, EMAIL = @EMAIL, EQSL_QSLRDATE = @EQSL_QSLRDATE, EQSL_QSLSDATE = @EQSL_QSLSDATE, EQSL_QSL_RCVD = @EQSL_QSL_RCVD,"
                + "EQSL_QSL_SENT = @EQSL_QSL_SENT, FORCE_INIT = @FORCE_INIT, FREQ = @FREQ, FREQ_RX = @FREQ_RX, GRIDSQUARE = @GRIDSQUARE, IOTA = @IOTA,"
                + "IOTA_ISLAND_ID = @IOTA_ISLAND_ID, ITUZ = @ITUZ, K_INDEX = @K_INDEX, LAT = @LAT, LON = @LON, MAX_BURSTS = @MAX_BURSTS, MS_SHOWER = @MS_SHOWER, "
                + "MY_LAT = @MY_LAT, MY_LON = @MY_LON, LOTW_QSLRDATE = @LOTW_QSLRDATE, LOTW_QSLSDATE = @LOTW_QSLSDATE, LOTW_QSL_RCVD = @LOTW_QSL_RCVD, "
                + "LOTW_QSL_SENT = @LOTW_QSL_SENT, MODE = @MODE, MY_CITY = @MY_CITY, MY_CNTY = @MY_CNTY, MY_COUNTRY = @MY_COUNTRY, MY_CQ_ZONE = @MY_CQ_ZONE, "
                + "MY_GRIDSQUARE = @MY_GRIDSQUARE, MY_IOTA = @MY_IOTA, MY_IOTA_ISLAND_ID = @MY_IOTA_ISLAND_ID, MY_ITU_ZONE = @MY_ITU_ZONE, MY_NAME = @MY_NAME,"
                + "MY_POSTAL_CODE = @MY_POSTAL_CODE, MY_RIG = @MY_RIG, MY_SIG = @MY_SIG, MY_SIG_INFO = @MY_SIG_INFO, MY_STATE = @MY_STATE, MY_STREET = @MY_STREET,"
                + "NAME = @NAME, NOTES = @NOTES, NR_BURSTS = @NR_BURSTS, NR_PINGS = @NR_PINGS, PFX = @PFX, OPERATOR = @OPERATOR, OWNER_CALLSIGN = @OWNER_CALLSIGN,"
                + "PRECEDENCE = @PRECEDENCE, PROP_MODE = @PROP_MODE, PUBLIC_KEY = @PUBLIC_KEY, PROGRAMID = @PROGRAMID, PROGRAMVERSION = @PROGRAMVERSION, "
                + "QSLMSG = @QSLMSG, QSLRDATE = @QSLRDATE, QSLSDATE = @QSLSDATE, QSL_RCVD = @QSL_RCVD, QSL_RCVD_VIA = @QSL_RCVD_VIA, QSL_SENT = @QSL_SENT, "
                + "QSL_SENT_VIA = @QSL_SENT_VIA, QSL_VIA = @QSL_VIA, QSO_COMPLETE = @QSO_COMPLETE, QSO_DATE = @QSO_DATE, QSO_DATE_OFF = @QSO_DATE_OFF, "
                + "QSO_RANDOM = @QSO_RANDOM, QTH = @QTH, RIG = @RIG, SFI = @SFI, RST_RCVD = @RST_RCVD, RST_SENT = @RST_SENT, SAT_MODE = @SAT_MODE,"
                + "SAT_NAME = @SAT_NAME, SIG = @SIG, SIG_INFO = @SIG_INFO, SRX = @SRX, SRX_STRING = @SRX_STRING, STATE = @STATE, STATION_CALLSIGN = @STATION_CALLSIGN,"
                + "STX = @STX, STX_STRING = @STX_STRING, SWL = @SWL, TIME_OFF = @TIME_OFF, TIME_ON = @TIME_ON, VALIDATED_CALLSIGN = @VALIDATED_CALLSIGN,"
                + "MANUAL_DATE_TIME = @MANUAL_DATE_TIME, MOBILE = @MOBILE, QRP = @QRP, PORTABLE = @PORTABLE, CALLSIGN_URL = @CALLSIGN_URL, HOMEPAGE_URL = @HOMEPAGE_URL, "
                + "CONTEST = @CONTEST, SUBMISSION_STATUS = @SUBMISSION_STATUS, CLUBLOG_QSO_UPLOAD_DATE = @CLUBLOG_QSO_UPLOAD_DATE, CLUBLOG_QSO_UPLOAD_STATUS = @CLUBLOG_QSO_UPLOAD_STATUS, "
                + "AWARD_SUBMITTED = @AWARD_SUBMITTED, AWARD_GRANTED = @AWARD_GRANTED, FISTS = @FISTS, FISTS_CC = @FISTS_CC, HRDLOG_QSO_UPLOAD_DATE = @HRDLOG_QSO_UPLOAD_DATE, "
                + "HRDLOG_QSO_UPLOAD_STATUS = @HRDLOG_QSO_UPLOAD_STATUS, MY_FISTS = @MY_FISTS, MY_SOTA_REF = @MY_SOTA_REF, MY_USACA_COUNTIES = @MY_USACA_COUNTIES, "
                + "MY_VUCC_GRIDS = @MY_VUCC_GRIDS, QRZCOM_QSO_UPLOAD_DATE = @QRZCOM_QSO_UPLOAD_DATE, QRZCOM_QSO_UPLOAD_STATUS = @QRZCOM_QSO_UPLOAD_STATUS, "
                + "RX_PWR = @RX_PWR, SKCC = @SKCC, SOTA_REF = @SOTA_REF, SUBMODE = @SUBMODE, TX_PWR = @TX_PWR, USACA_COUNTIES = @USACA_COUNTIES, "
                + "VUCC_GRIDS = @VUCC_GRIDS, QSO_AWARDS = @QSO_AWARDS WHERE ID = @qso_Id";
        }

        private string GetInsertQuery()
        {
            // Joins the column list and the placeholder list into one INSERT. The concatenation
            // turns both StringBuilders into text.
            return "INSERT INTO Log(" + GetTableFields() + ") VALUES (" + GetParameters() + ");";
        }

        private string GetMergeQuery(QSO qso)
        {
            // Builds an UPDATE whose SET list holds only fields that have a value, so empty or
            // zero fields on the QSO leave stored data untouched.
            string sbwhere = "UPDATE LOG SET ";

            // Each field that has a value adds "COLUMN = @COLUMN, ", and the trailing comma is
            // removed once the list is complete. AddQsoParameters binds every placeholder used
            // here.
            if (!string.IsNullOrEmpty(qso.Address))
                sbwhere += "ADDRESS = @ADDRESS, ";

            if (!string.IsNullOrEmpty(qso.Age))
                sbwhere += "AGE = @AGE, ";

            // A zero number counts as missing, so a real value of 0 can never be merged in.
            if (qso.AIndex != 0)
                sbwhere += "A_INDEX = @A_INDEX, ";

            if (qso.AntAz != 0)
                sbwhere += "ANT_AZ = @ANT_AZ, ";

            if (qso.AntEl != 0)
                sbwhere += "ANT_EL = @ANT_EL, ";

            if (!string.IsNullOrEmpty(qso.AntPath))
                sbwhere += "ANT_PATH = @ANT_PATH, ";

            if (!string.IsNullOrEmpty(qso.ArrlSect))
                sbwhere += "ARRL_SECT = @ARRL_SECT, ";

            if (!string.IsNullOrEmpty(qso.ArrlCheck))
                sbwhere += "ARRL_CHECK = @ARRL_CHECK, ";

            if (!string.IsNullOrEmpty(qso.TheClass))
                sbwhere += "CLASS = @CLASS, ";

            if (!string.IsNullOrEmpty(qso.CreditSubmitted))
                sbwhere += "CREDIT_SUBMITTED = @CREDIT_SUBMITTED, ";

            if (!string.IsNullOrEmpty(qso.CreditGranted))
                sbwhere += "CREDIT_GRANTED = @CREDIT_GRANTED, ";

            if (qso.TenTen != 0)
                sbwhere += "TEN_TEN = @TEN_TEN, ";

            if (!string.IsNullOrEmpty(qso.MyAntenna))
                sbwhere += "MY_ANTENNA = @MY_ANTENNA, ";

            // BAND_RX is merged with the other optional fields. BAND itself belongs to the key
            // group handled further down.
            if (!string.IsNullOrEmpty(qso.BandRx))
                sbwhere += "BAND_RX = @BAND_RX, ";

            if (!string.IsNullOrEmpty(qso.Comment))
                sbwhere += "COMMENT = @COMMENT, ";

            if (!string.IsNullOrEmpty(qso.Cont))
                sbwhere += "CONT = @CONT, ";

            if (!string.IsNullOrEmpty(qso.Cnty))
                sbwhere += "CNTY = @CNTY, ";

            if (!string.IsNullOrEmpty(qso.ContactedOp))
                sbwhere += "CONTACTED_OP = @CONTACTED_OP, ";

            if (!string.IsNullOrEmpty(qso.ContestId))
                sbwhere += "CONTEST_ID = @CONTEST_ID, ";

            if (!string.IsNullOrEmpty(qso.Country))
                sbwhere += "COUNTRY = @COUNTRY, ";

            if (qso.Cqz != 0)
                sbwhere += "CQZ = @CQZ, ";

            if (qso.Distance != 0)
                sbwhere += "DISTANCE = @DISTANCE, ";

            if (!string.IsNullOrEmpty(qso.Dxcc))
                sbwhere += "DXCC = @DXCC, ";

            if (!string.IsNullOrEmpty(qso.EqCall))
                sbwhere += "EQ_CALL = @EQ_CALL, ";

            if (!string.IsNullOrEmpty(qso.Email))
                sbwhere += "EMAIL = @EMAIL, ";

            if (!string.IsNullOrEmpty(qso.EqslQslrdate))
                sbwhere += "EQSL_QSLRDATE = @EQSL_QSLRDATE, ";

            if (!string.IsNullOrEmpty(qso.EqslQslsdate))
                sbwhere += "EQSL_QSLSDATE = @EQSL_QSLSDATE, ";

            if (!string.IsNullOrEmpty(qso.EqslQslRcvd))
                sbwhere += "EQSL_QSL_RCVD = @EQSL_QSL_RCVD, ";

            if (!string.IsNullOrEmpty(qso.EqslQslSent))
                sbwhere += "EQSL_QSL_SENT = @EQSL_QSL_SENT, ";

            if (qso.ForceInit != 0)
                sbwhere += "FORCE_INIT = @FORCE_INIT, ";

            if (!string.IsNullOrEmpty(qso.Freq))
                sbwhere += "FREQ = @FREQ, ";

            if (!string.IsNullOrEmpty(qso.FreqRx))
                sbwhere += "FREQ_RX = @FREQ_RX, ";

            if (!string.IsNullOrEmpty(qso.Gridsquare))
                sbwhere += "GRIDSQUARE = @GRIDSQUARE, ";

            if (!string.IsNullOrEmpty(qso.Iota))
                sbwhere += "IOTA = @IOTA, ";

            if (!string.IsNullOrEmpty(qso.IotaIslandId))
                sbwhere += "IOTA_ISLAND_ID = @IOTA_ISLAND_ID, ";

            if (qso.Ituz != 0)
                sbwhere += "ITUZ = @ITUZ, ";

            if (qso.KIndex != 0)
                sbwhere += "K_INDEX = @K_INDEX, ";

            if (!string.IsNullOrEmpty(qso.Lat))
                sbwhere += "LAT = @LAT, ";

            if (!string.IsNullOrEmpty(qso.Lon))
                sbwhere += "LON = @LON, ";

            if (qso.MaxBursts != 0)
                sbwhere += "MAX_BURSTS = @MAX_BURSTS, ";

            if (!string.IsNullOrEmpty(qso.MsShower))
                sbwhere += "MS_SHOWER = @MS_SHOWER, ";

            if (!string.IsNullOrEmpty(qso.MyLat))
                sbwhere += "MY_LAT = @MY_LAT, ";

            if (!string.IsNullOrEmpty(qso.MyLon))
                sbwhere += "MY_LON = @MY_LON, ";

            if (!string.IsNullOrEmpty(qso.LotwQslrdate))
                sbwhere += "LOTW_QSLRDATE = @LOTW_QSLRDATE, ";

            if (!string.IsNullOrEmpty(qso.LotwQslsdate))
                sbwhere += "LOTW_QSLSDATE = @LOTW_QSLSDATE, ";

            if (!string.IsNullOrEmpty(qso.LotwQslRcvd))
                sbwhere += "LOTW_QSL_RCVD = @LOTW_QSL_RCVD, ";

            if (!string.IsNullOrEmpty(qso.LotwQslSent))
                sbwhere += "LOTW_QSL_SENT = @LOTW_QSL_SENT, ";

            if (!string.IsNullOrEmpty(qso.MyCity))
                sbwhere += "MY_CITY = @MY_CITY, ";

            if (!string.IsNullOrEmpty(qso.MyCnty))
                sbwhere += "MY_CNTY = @MY_CNTY, ";

            if (!string.IsNullOrEmpty(qso.MyCountry))
                sbwhere += "MY_COUNTRY = @MY_COUNTRY, ";

            if (qso.MyCqZone != 0)
                sbwhere += "MY_CQ_ZONE = @MY_CQ_ZONE, ";

            if (!string.IsNullOrEmpty(qso.MyGridsquare))
                sbwhere += "MY_GRIDSQUARE = @MY_GRIDSQUARE, ";

            if (!string.IsNullOrEmpty(qso.MyIota))
                sbwhere += "MY_IOTA = @MY_IOTA, ";

            if (!string.IsNullOrEmpty(qso.MyIotaIslandId))
                sbwhere += "MY_IOTA_ISLAND_ID = @MY_IOTA_ISLAND_ID, ";

            if (qso.MyItuZone != 0)
                sbwhere += "MY_ITU_ZONE = @MY_ITU_ZONE, ";

            if (!string.IsNullOrEmpty(qso.MyName))
                sbwhere += "MY_NAME = @MY_NAME, ";

            if (!string.IsNullOrEmpty(qso.MyPostalCode))
                sbwhere += "MY_POSTAL_CODE = @MY_POSTAL_CODE, ";

            if (!string.IsNullOrEmpty(qso.MyRig))
                sbwhere += "MY_RIG = @MY_RIG, ";

            if (!string.IsNullOrEmpty(qso.MySig))
                sbwhere += "MY_SIG = @MY_SIG, ";

            if (!string.IsNullOrEmpty(qso.MySigInfo))
                sbwhere += "MY_SIG_INFO = @MY_SIG_INFO, ";

            if (!string.IsNullOrEmpty(qso.MyState))
                sbwhere += "MY_STATE = @MY_STATE, ";

            if (!string.IsNullOrEmpty(qso.MyStreet))
                sbwhere += "MY_STREET = @MY_STREET, ";

            if (!string.IsNullOrEmpty(qso.Name))
                sbwhere += "NAME = @NAME, ";

            if (!string.IsNullOrEmpty(qso.Notes))
                sbwhere += "NOTES = @NOTES, ";

            if (qso.NrBursts != 0)
                sbwhere += "NR_BURSTS = @NR_BURSTS, ";

            if (qso.NrPings != 0)
                sbwhere += "NR_PINGS = @NR_PINGS, ";

            if (!string.IsNullOrEmpty(qso.Pfx))
                sbwhere += "PFX = @PFX, ";

            if (!string.IsNullOrEmpty(qso.TheOperator))
                sbwhere += "OPERATOR = @OPERATOR, ";

            if (!string.IsNullOrEmpty(qso.OwnerCallsign))
                sbwhere += "OWNER_CALLSIGN = @OWNER_CALLSIGN, ";

            if (!string.IsNullOrEmpty(qso.Precedence))
                sbwhere += "PRECEDENCE = @PRECEDENCE, ";

            if (!string.IsNullOrEmpty(qso.PropMode))
                sbwhere += "PROP_MODE = @PROP_MODE, ";

            if (!string.IsNullOrEmpty(qso.PublicKey))
                sbwhere += "PUBLIC_KEY = @PUBLIC_KEY, ";

            if (!string.IsNullOrEmpty(qso.Programid))
                sbwhere += "PROGRAMID = @PROGRAMID, ";

            if (!string.IsNullOrEmpty(qso.Programversion))
                sbwhere += "PROGRAMVERSION = @PROGRAMVERSION, ";

            if (!string.IsNullOrEmpty(qso.Qslmsg))
                sbwhere += "QSLMSG = @QSLMSG, ";

            if (!string.IsNullOrEmpty(qso.Qslrdate))
                sbwhere += "QSLRDATE = @QSLRDATE, ";

            if (!string.IsNullOrEmpty(qso.Qslsdate))
                sbwhere += "QSLSDATE = @QSLSDATE, ";

            if (!string.IsNullOrEmpty(qso.QslRcvd))
                sbwhere += "QSL_RCVD = @QSL_RCVD, ";

            if (!string.IsNullOrEmpty(qso.QslRcvdVia))
                sbwhere += "QSL_RCVD_VIA = @QSL_RCVD_VIA, ";

            if (!string.IsNullOrEmpty(qso.QslSent))
                sbwhere += "QSL_SENT = @QSL_SENT, ";

            if (!string.IsNullOrEmpty(qso.QslSentVia))
                sbwhere += "QSL_SENT_VIA = @QSL_SENT_VIA, ";

            if (!string.IsNullOrEmpty(qso.QslVia))
                sbwhere += "QSL_VIA = @QSL_VIA, ";

            if (!string.IsNullOrEmpty(qso.QsoComplete))
                sbwhere += "QSO_COMPLETE = @QSO_COMPLETE, ";

            if (!string.IsNullOrEmpty(qso.QsoDateOff))
                sbwhere += "QSO_DATE_OFF = @QSO_DATE_OFF, ";

            if (!string.IsNullOrEmpty(qso.QsoRandom))
                sbwhere += "QSO_RANDOM = @QSO_RANDOM, ";

            if (!string.IsNullOrEmpty(qso.Qth))
                sbwhere += "QTH = @QTH, ";

            if (!string.IsNullOrEmpty(qso.Rig))
                sbwhere += "RIG = @RIG, ";

            if (qso.Sfi != 0)
                sbwhere += "SFI = @SFI, ";

            if (!string.IsNullOrEmpty(qso.RstRcvd))
                sbwhere += "RST_RCVD = @RST_RCVD, ";

            if (!string.IsNullOrEmpty(qso.RstSent))
                sbwhere += "RST_SENT = @RST_SENT, ";

            if (!string.IsNullOrEmpty(qso.SatMode))
                sbwhere += "SAT_MODE = @SAT_MODE, ";

            if (!string.IsNullOrEmpty(qso.SatName))
                sbwhere += "SAT_NAME = @SAT_NAME, ";

            if (!string.IsNullOrEmpty(qso.Sig))
                sbwhere += "SIG = @SIG, ";

            if (!string.IsNullOrEmpty(qso.SigInfo))
                sbwhere += "SIG_INFO = @SIG_INFO, ";

            if (!string.IsNullOrEmpty(qso.Srx))
                sbwhere += "SRX = @SRX, ";

            if (!string.IsNullOrEmpty(qso.SrxString))
                sbwhere += "SRX_STRING = @SRX_STRING, ";

            if (!string.IsNullOrEmpty(qso.State))
                sbwhere += "STATE = @STATE, ";

            if (!string.IsNullOrEmpty(qso.StationCallsign))
                sbwhere += "STATION_CALLSIGN = @STATION_CALLSIGN, ";

            if (!string.IsNullOrEmpty(qso.Stx))
                sbwhere += "STX = @STX, ";

            if (!string.IsNullOrEmpty(qso.StxString))
                sbwhere += "STX_STRING = @STX_STRING, ";

            if (!string.IsNullOrEmpty(qso.Swl))
                sbwhere += "SWL = @SWL, ";

            // TIME_OFF is merged whenever present, whereas TIME_ON is written only in the id form.
            if (!string.IsNullOrEmpty(qso.TimeOff))
                sbwhere += "TIME_OFF = @TIME_OFF, ";

            // SUBMISSION_STATUS is written as a whole value, replacing the stored flags, whenever
            // the imported QSO has one.
            if (!string.IsNullOrEmpty(qso.SubmissionStatus))
                sbwhere += "SUBMISSION_STATUS = @SUBMISSION_STATUS, ";

            if (!string.IsNullOrEmpty(qso.ClubLogQsoUploadDate))
                sbwhere += "CLUBLOG_QSO_UPLOAD_DATE = @CLUBLOG_QSO_UPLOAD_DATE, ";

            if (!string.IsNullOrEmpty(qso.ClubLogQsoUploadStatus))
                sbwhere += "CLUBLOG_QSO_UPLOAD_STATUS = @CLUBLOG_QSO_UPLOAD_STATUS, ";

            if (!string.IsNullOrEmpty(qso.AwardSubmitted))
                sbwhere += "AWARD_SUBMITTED = @AWARD_SUBMITTED, ";

            if (!string.IsNullOrEmpty(qso.AwardGranted))
                sbwhere += "AWARD_GRANTED = @AWARD_GRANTED, ";

            if (!string.IsNullOrEmpty(qso.Fists))
                sbwhere += "FISTS = @FISTS, ";

            if (!string.IsNullOrEmpty(qso.FistsCc))
                sbwhere += "FISTS_CC = @FISTS_CC, ";

            if (!string.IsNullOrEmpty(qso.HrdlogQsoUploadDate))
                sbwhere += "HRDLOG_QSO_UPLOAD_DATE = @HRDLOG_QSO_UPLOAD_DATE, ";

            if (!string.IsNullOrEmpty(qso.HrdlogQsoUploadStatus))
                sbwhere += "HRDLOG_QSO_UPLOAD_STATUS = @HRDLOG_QSO_UPLOAD_STATUS, ";

            if (!string.IsNullOrEmpty(qso.MyFists))
                sbwhere += "MY_FISTS = @MY_FISTS, ";

            if (!string.IsNullOrEmpty(qso.MySotaRef))
                sbwhere += "MY_SOTA_REF = @MY_SOTA_REF, ";

            if (!string.IsNullOrEmpty(qso.MyUsacaCounties))
                sbwhere += "MY_USACA_COUNTIES = @MY_USACA_COUNTIES, ";

            if (!string.IsNullOrEmpty(qso.MyVuccGrids))
                sbwhere += "MY_VUCC_GRIDS = @MY_VUCC_GRIDS, ";

            if (!string.IsNullOrEmpty(qso.QrzcomQsoUploadDate))
                sbwhere += "QRZCOM_QSO_UPLOAD_DATE = @QRZCOM_QSO_UPLOAD_DATE, ";

            if (!string.IsNullOrEmpty(qso.QrzcomQsoUploadStatus))
                sbwhere += "QRZCOM_QSO_UPLOAD_STATUS = @QRZCOM_QSO_UPLOAD_STATUS, ";

            if (qso.RxPwrDecimal != 0)
                sbwhere += "RX_PWR = @RX_PWR, ";

            if (!string.IsNullOrEmpty(qso.Skcc))
                sbwhere += "SKCC = @SKCC, ";

            if (!string.IsNullOrEmpty(qso.SotaRef))
                sbwhere += "SOTA_REF = @SOTA_REF, ";

            if (!string.IsNullOrEmpty(qso.SubMode))
                sbwhere += "SUBMODE = @SUBMODE, ";

            if (qso.TxPwrDecimal != 0)
                sbwhere += "TX_PWR = @TX_PWR, ";

            if (!string.IsNullOrEmpty(qso.UsacaCounties))
                sbwhere += "USACA_COUNTIES = @USACA_COUNTIES, ";

            if (!string.IsNullOrEmpty(qso.VuccGrids))
                sbwhere += "VUCC_GRIDS = @VUCC_GRIDS, ";

            // This is the last optional field. After it the list still ends with ", ", which the
            // branches below trim.
            if (!string.IsNullOrEmpty(qso.QsoAwards))
                sbwhere += "QSO_AWARDS = @QSO_AWARDS, ";

            // CALL, BAND, TIME_ON, QSO_DATE and MODE are written only when updating by id. In the
            // other branch they are not set, and the WHERE text is taken from resource strings.
            if (qso.QsoId > 0)
            {
                // In the id form the key fields may change, because the row is located by its id
                // rather than by their values.
                if (!string.IsNullOrEmpty(qso.Call))
                    sbwhere += "CALL = @CALL, ";

                if (!string.IsNullOrEmpty(qso.Band))
                    sbwhere += "BAND = @BAND, ";

                if (!string.IsNullOrEmpty(qso.TimeOn))
                    sbwhere += "TIME_ON = @TIME_ON, ";

                if (!string.IsNullOrEmpty(qso.QsoDate))
                    sbwhere += "QSO_DATE = @QSO_DATE, ";

                if (!string.IsNullOrEmpty(qso.Mode))
                    sbwhere += "MODE = @MODE, ";

                // Trim removes the trailing space and TrimEnd the comma left by the last ", ". The
                // id form's WHERE clause comes from a resource string.
                sbwhere = sbwhere.Trim().TrimEnd(',');
                sbwhere += ResourceStrings2.LoadString(-1311066306);
            }
            else
            {
                // Uses the same trimming as the id branch: "UPDATE LOG SET NAME = @NAME, " becomes
                // "UPDATE LOG SET NAME = @NAME".
                sbwhere = sbwhere.Trim().TrimEnd(',');
                sbwhere += " WHERE ";
                // The match condition is built from five resource fragments concatenated in this
                // order.
                sbwhere += ResourceStrings2.LoadString(-1311017827);
                sbwhere += ResourceStrings2.LoadString(-1311017095);
                sbwhere += ResourceStrings2.LoadString(-1311017135);
                sbwhere += ResourceStrings2.LoadString(-1311017171);
                sbwhere += ResourceStrings2.LoadString(-1311017201);
            }

            return sbwhere;
        }

        private string GetDeleteQuery()
        {
            // DeleteQso and DeleteMergeQso each bind @qso_Id themselves before running this text.
            return ("DELETE FROM Log WHERE ID = @qso_Id");
        }

        /// <summary>
        /// Nothing to release, because every method closes its own connection.
        /// </summary>
        public override void Dispose()
        {
        }

    }
}
