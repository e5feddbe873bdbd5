/*
 * Reads and writes activation programs and their activation items in a local SQLite database whose
 * path comes from GetConnString. Each public method that uses the database opens its own
 * connection, builds SQL from GetQueryFrom or GetQueryProgram plus its own WHERE or ORDER BY text,
 * and maps each row by column position through FillActivationObject or
 * FillActivationProgramObject. It closes the connection in a finally block. The read methods log
 * failures and return an empty list or a new empty object instead of throwing. SaveActivation
 * replaces one program: in a single transaction it deletes the rows stored under the program's
 * code, then inserts the program and its items through SaveActivationProgram. The ClearDatabase
 * overloads delete items before programs, either by custom/official group or by one program code.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using LogOM.BE;
using LogOM.Common;
using LogOM.Storage;

namespace LogOM.BL
{
    /// <summary>
    /// Has no fields, so an instance holds no state between calls. Each public method that touches
    /// the database opens and closes its own SQLite connection, which keeps separate calls
    /// independent of each other.
    /// </summary>
    public class ActivationManagement
    {
        /// <summary>
        ///     ActivationManagement Class constructor.
        /// </summary>
        public ActivationManagement()
        {
        }

        #region public functions

        /// <summary>
        ///     Returns the database connection string
        /// </summary>
        /// <returns>SQLite Database Connection</returns>
        public string GetConnString()
        {
            // The database file is LogOM.sqlite inside Constants.Log4OMFolder, joined with a
            // backslash. The string is rebuilt on every call, so a change to that folder takes
            // effect with the next connection opened.
            return @"Data Source=" + Constants.Log4OMFolder + @"\LogOM.sqlite";
        }

        /// <summary>
        ///     Returns a List of QsoActivations from the Database.
        /// </summary>
        /// <param name="code">
        ///     The activation code
        /// </param>
        /// <param name="qsoDate">
        ///     The Qso Date to validate againts
        /// </param>
        /// <param name="dxcc">
        ///     The Country Code
        /// </param>
        /// <returns>
        ///     A List of QsoActivations
        /// </returns>
        public List<QsoActivation> SearchActivation(string code, DateTime qsoDate, int dxcc)
        {
            // Two try levels: the inner catch logs with a method-specific message and rethrows
            // after the finally closes the connection. This outer catch logs again and returns an
            // empty list, so callers never receive an exception and cannot tell a failure from a
            // search with no matches.
            try
            {
                SQLiteConnection cn = null;
                try
                {
                    cn = new SQLiteConnection(GetConnString());
                    cn.Open();

                    string query = string.Empty;

                    // Keeps items whose validity window contains the QSO day, with both bounds
                    // inclusive, whose Dxcc equals the given number and whose Valid flag is
                    // non-zero. The QSO date is written into the SQL text as yyyy-MM-dd for both
                    // bounds, and dxcc is written as its integer text.
                    query = this.GetQueryFrom()
                            + " WHERE ValidFrom <='" + qsoDate.ToString("yyyy-MM-dd") + "' AND ValidTo >='" + qsoDate.ToString("yyyy-MM-dd") + "'"
                            + " and Dxcc = " + dxcc
                            + " AND  Valid!=0  ";

                    // In SQL debug mode the full query text goes to the log at Debug level before
                    // it runs; the other methods below do the same.
                    if (Storage.Storage.SQLDebugMode)
                    {
                        LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);
                    }

                    var activationList = new List<QsoActivation>();

                    using (SQLiteCommand cmd = new SQLiteCommand(query, cn))
                    {
                        using (SQLiteDataReader reader = cmd.ExecuteReader())
                        {
                            // Each row becomes one QsoActivation in reader order. No ORDER BY is
                            // given, so the list order is whatever SQLite returns.
                            while (reader.Read())
                            {
                                activationList.Add(this.FillActivationObject(reader));
                            }

                            reader.Close();
                        }
                    }

                    return activationList;
                }
                catch (Exception ex)
                {
                    LogWriter.Write("Error SearchActivation.", ex);
                    throw;
                }
                finally
                {
                    // The state check skips Close when Open itself failed, which leaves cn
                    // non-null but not open.
                    if (cn != null && cn.State == ConnectionState.Open)
                    {
                        cn.Close();
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                return new List<QsoActivation>();
            }
        }

        /// <summary>
        ///     Gets an activation from the repository
        /// </summary>
        /// <param name="qsoActivationProgramCode">
        ///     Activation Proram Code to Search
        /// </param>
        /// <param name="qsoActivationCode">
        ///     Activation Code to Search
        /// </param>
        /// <returns>
        ///     Qso Activation Object
        /// </returns>
        public QsoActivation GetActivation(string qsoActivationProgramCode, string qsoActivationCode = "")
        {
            try
            {
                SQLiteConnection cn = null;
                try
                {
                    cn = new SQLiteConnection(GetConnString());
                    cn.Open();

                    string query = string.Empty;

                    query = this.GetQueryFrom();
                    // The program code is always bound as a parameter. A null code is bound as an
                    // empty string, which matches only rows whose ActivationProgramCode is empty.
                    query = query + " WHERE ActivationProgramCode = @ActivationProgramCode";

                    // A null or empty activation code drops this filter, so the query then returns
                    // every item of the program.
                    if (!string.IsNullOrEmpty(qsoActivationCode))
                    {
                        query = query + " AND ActivationCode = @ActivationCode ";
                    }

                    if (Storage.Storage.SQLDebugMode)
                    {
                        LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);
                    }


                    SQLiteDataReader reader;
                    // Starts as an empty object, so a query with no rows returns a default
                    // QsoActivation rather than null.
                    var itemActivation = new QsoActivation();

                    using (var cmd = new SQLiteCommand(query, cn))
                    {
                        cmd.Parameters.AddWithValue("@ActivationProgramCode", qsoActivationProgramCode ?? string.Empty);
                        // The @ActivationCode parameter is added only when its clause was appended
                        // above, so both conditions must stay identical.
                        if (!string.IsNullOrEmpty(qsoActivationCode))
                        {
                            cmd.Parameters.AddWithValue("@ActivationCode", qsoActivationCode);
                        }

                        using (reader = cmd.ExecuteReader())
                        {
                            // Each row overwrites itemActivation. When several rows match, the
                            // last row read is returned; for example, with no activation code and
                            // a program of three items, that is the third.
                            while (reader.Read())
                            {
                                itemActivation = this.FillActivationObject(reader);
                            }

                            reader.Close();
                        }
                    }

                    return itemActivation;
                }
                catch (Exception ex)
                {
                    LogWriter.Write("GetActivation Error.", ex);
                    throw;
                }
                finally
                {
                    if (cn != null && cn.State == ConnectionState.Open)
                    {
                        cn.Close();
                    }
                }
            }
            catch (Exception ex)
            {
                // Any error ends here as a new empty QsoActivation, which is the same result a
                // caller gets when nothing matches.
                LogWriter.Write(ex);
                return new QsoActivation();
            }
        }

        /// <summary>
        ///     Returns List of Qso Activations
        /// </summary>
        /// <param name="qsoActivationProgramCode">Activation Code</param>
        /// <returns>
        ///     List Of QsoActivation Objects
        /// </returns>
        public List<QsoActivation> GetActivations(string qsoActivationProgramCode)
        {
            try
            {
                SQLiteConnection cn = null;
                try
                {
                    cn = new SQLiteConnection(GetConnString());
                    cn.Open();

                    SQLiteDataReader reader;

                    string query = string.Empty;
                    query = this.GetQueryFrom();
                    // Results come back sorted by ActivationCode. GetActivationProgram and
                    // GetActivationPrograms call this method to fill QsoActivationItems.
                    query = query + "  WHERE ActivationProgramCode = @ActivationProgramCode order by ActivationCode";

                    if (Storage.Storage.SQLDebugMode)
                    {
                        LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);
                    }

                    var itemActivationList = new List<QsoActivation>();

                    using (var cmd = new SQLiteCommand(query, cn))
                    {
                        // A null program code is bound as an empty string rather than as a
                        // database NULL.
                        cmd.Parameters.AddWithValue("@ActivationProgramCode", qsoActivationProgramCode ?? string.Empty);

                        using (reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                itemActivationList.Add(this.FillActivationObject(reader));
                            }

                            reader.Close();
                        }
                    }

                    return itemActivationList;
                }
                catch (Exception ex)
                {
                    LogWriter.Write("GetActivations Error.", ex);
                    throw;
                }
                finally
                {
                    if (cn != null && cn.State == ConnectionState.Open)
                    {
                        cn.Close();
                    }
                }
            }
            catch (Exception ex)
            {
                // Any failure yields an empty list. A program loaded with full set to true then
                // carries no items instead of reporting an error.
                LogWriter.Write(ex);
                return new List<QsoActivation>();
            }
        }

        /// <summary>
        ///     Gets an activation program, from the repository.
        /// </summary>
        /// <param name="qsoActivationProgramCode">
        ///     Qso Activation Code
        /// </param>
        /// <param name="full">
        ///     Full QsoActivation Program
        /// </param>
        /// <returns>
        ///     Activation Program, if full true the object contains the complete list of activations
        /// </returns>
        public QsoActivationProgram GetActivationProgram(string qsoActivationProgramCode, bool full)
        {
            try
            {
                SQLiteConnection cn = null;
                try
                {
                    cn = new SQLiteConnection(GetConnString());
                    cn.Open();

                    string query = string.Empty;
                    // Reads program rows from QsoActivationsPrograms and matches them by code
                    // through a bound parameter.
                    query = this.GetQueryProgram();
                    query = query + " WHERE ActivationProgramCode = @ActivationProgramCode";

                    if (Storage.Storage.SQLDebugMode)
                    {
                        LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);
                    }

                    SQLiteDataReader reader;
                    var itemActivationProgram = new QsoActivationProgram();

                    using (var cmd = new SQLiteCommand(query, cn))
                    {
                        cmd.Parameters.AddWithValue("@ActivationProgramCode", qsoActivationProgramCode ?? string.Empty);

                        using (reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                // The last matching row wins. When no row matches, the empty
                                // QsoActivationProgram created above is returned.
                                itemActivationProgram = this.FillActivationProgramObject(reader);
                            }

                            reader.Close();
                        }
                    }

                    // Items are loaded after the reader has closed, through GetActivations, which
                    // opens a second connection while this one is still open. Even when no program
                    // row was found, the items stored under the code are attached to the empty
                    // object.
                    if (full)
                    {
                        itemActivationProgram.QsoActivationItems = this.GetActivations(qsoActivationProgramCode);
                    }

                    return itemActivationProgram;
                }
                catch (Exception ex)
                {
                    // Unlike the activation reads above, this inner catch returns an empty program
                    // directly rather than rethrowing. The caller gets the same empty object
                    // either way.
                    LogWriter.Write("GetActivationProgram Error.", ex);
                    return new QsoActivationProgram();
                }
                finally
                {
                    if (cn != null && cn.State == ConnectionState.Open)
                    {
                        cn.Close();
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                return new QsoActivationProgram();
            }
        }

        /// <summary>
        ///     Gets the List of Qso Activation Programs from the repository.
        /// </summary>
        /// <returns>
        ///     List Of Qso Activation Programs
        /// </returns>
        public List<QsoActivationProgram> GetActivationList()
        {
            try
            {
                // Start and End markers go to the log at Info level. End is written in the finally
                // block, so it appears even when the query fails.
                LogWriter.Write("GetActivationList::Start", LogWriter.Log4OmLogLevel.Info);
                SQLiteConnection cn = null;
                try
                {
                    cn = new SQLiteConnection(GetConnString());
                    cn.Open();

                    SQLiteDataReader reader;

                    string query = string.Empty;
                    query = this.GetQueryProgram();
                    // Returns the whole program table with no filter, in descending order of the
                    // validtodate column.
                    query = query + " order by validtodate desc";

                    if (Storage.Storage.SQLDebugMode)
                    {
                        LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);
                    }

                    var activationProgramItems = new List<QsoActivationProgram>();

                    using (var cmd = new SQLiteCommand(query, cn))
                    {
                        using (reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                activationProgramItems.Add(this.FillActivationProgramObject(reader));
                            }

                            reader.Close();
                        }
                    }

                    return activationProgramItems;
                }
                catch (Exception ex)
                {
                    LogWriter.Write("GetActivationList Error.", ex);
                    return new List<QsoActivationProgram>();
                }
                finally
                {
                    if (cn != null && cn.State == ConnectionState.Open)
                    {
                        cn.Close();
                    }

                    LogWriter.Write("GetActivationList::End", LogWriter.Log4OmLogLevel.Info);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                return new List<QsoActivationProgram>();
            }
        }

        /// <summary>
        ///     Gets a List of Qso Activation Programs from the repository, filter by Dxcc.
        /// </summary>
        /// <param name="dxcc">
        ///     Country Code
        /// </param>
        /// <param name="full">
        ///     Full Program Object flag
        /// </param>
        /// <returns>
        ///     List Of Qso Activation Programs.
        /// </returns>
        public List<QsoActivationProgram> GetActivationPrograms(int dxcc, bool full = false)
        {
            try
            {
                SQLiteConnection cn = null;
                try
                {
                    cn = new SQLiteConnection(GetConnString());
                    cn.Open();

                    SQLiteDataReader reader;

                    string query = string.Empty;
                    // There is no WHERE clause: every program row is read and filtered in memory
                    // below, because the country numbers are held in the comma-separated DxccList
                    // column.
                    query = this.GetQueryProgram();

                    if (Storage.Storage.SQLDebugMode)
                    {
                        LogWriter.Write(query, LogWriter.Log4OmLogLevel.Debug);
                    }

                    var activationProgramItems = new List<QsoActivationProgram>();
                    // ci is replaced with a new object on every row, so each entry added to the
                    // list is a distinct instance.
                    QsoActivationProgram ci = new QsoActivationProgram();
                    using (var cmd = new SQLiteCommand(query, cn))
                    {
                        using (reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                ci = this.FillActivationProgramObject(reader);
                                // DxccList holds the pieces of the stored text split on commas.
                                // The test looks for the decimal text of dxcc; for example, dxcc 5
                                // is looked up as "5".
                                if (ci.DxccList.Contains(dxcc.ToString()))
                                {
                                    if (full)
                                    {
                                        // With full set, items are fetched for each matching
                                        // program while this reader is still open. Each
                                        // GetActivations call uses a separate connection of its
                                        // own.
                                        ci.QsoActivationItems = this.GetActivations(ci.ActivationProgramCode);
                                    }
                                    activationProgramItems.Add(ci);
                                }
                            }

                            reader.Close();
                        }
                    }

                    return activationProgramItems;
                }
                catch (Exception ex)
                {
                    LogWriter.Write("GetActivationPrograms Error.", ex);
                    // On failure, the programs already collected are discarded and an empty list
                    // is returned.
                    return new List<QsoActivationProgram>();
                }
                finally
                {
                    if (cn != null && cn.State == ConnectionState.Open)
                    {
                        cn.Close();
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                return new List<QsoActivationProgram>();
            }
        }

        #endregion public functions

        #region private functions

        /// <summary>
        ///     Converts a SQLite Reader into an QsoActivation Object
        /// </summary>
        /// <param name="reader">
        ///     SQLite Reader
        /// </param>
        /// <returns>
        ///     QsoActivation Object
        /// </returns>
        private QsoActivation FillActivationObject(SQLiteDataReader reader)
        {
            // Columns are read by position, so this order must match the SELECT list in
            // GetQueryFrom exactly: fifteen columns, indexes 0 to 14. Each i++ moves to the next
            // column, and the final read uses i, which is 14, without incrementing.
            int i = 0;
            var itemActivation = new QsoActivation();
            itemActivation.ActivationProgramCode = reader.GetString(i++);
            itemActivation.ActivationCode = reader.GetString(i++);
            itemActivation.CustomAward = reader.GetBoolean(i++);
            itemActivation.Dxcc = reader.GetInt32(i++);
            itemActivation.ActivationCodeDescription = reader.GetString(i++);
            itemActivation.ActivationCodeGroup = reader.GetString(i++);
            itemActivation.ActivationCodeSubGroup = reader.GetString(i++);
            itemActivation.ActivationScore = reader.GetDecimal(i++);
            itemActivation.ActivationBonusScore = reader.GetDecimal(i++);
            itemActivation.ActivationNote = reader.GetString(i++);
            itemActivation.Valid = reader.GetBoolean(i++);
            // ValidFrom and ValidTo come back as text and are parsed with DateTime.Parse under the
            // current culture. Text it cannot parse throws FormatException, which the calling
            // method catches, so the whole result comes back empty.
            itemActivation.ValidFrom = DateTime.Parse(reader.GetString(i++));
            itemActivation.ValidTo = DateTime.Parse(reader.GetString(i++));
            // ActivatorCalls and GridSquares are stored as comma-separated text and split into
            // lists by Functions.StringToList. AddParametersActivationItem joins them back with
            // the same separator.
            itemActivation.ActivatorCalls = Functions.StringToList(reader.GetString(i++),',');
            itemActivation.GridSquares = Functions.StringToList(reader.GetString(i), ',');
            return itemActivation;
        }

        /// <summary>
        ///     Converts a SQLIte reader to QsoActivationProgram Object
        /// </summary>
        /// <param name="reader">
        ///     SQLite Reader
        /// </param>
        /// <returns>
        ///     Qso Activation Object
        /// </returns>
        private QsoActivationProgram FillActivationProgramObject(SQLiteDataReader reader)
        {
            // Uses the same positional mapping as FillActivationObject, here against the column
            // order of GetQueryProgram.
            int i = 0;
            var itemActivationProgram = new QsoActivationProgram();
            itemActivationProgram.ActivationProgramCode = reader.GetString(i++);
            itemActivationProgram.LastUpdate = DateTime.Parse(reader.GetString(i++));
            itemActivationProgram.ProgramUrl = reader.GetString(i++);
            itemActivationProgram.ValidBands = Functions.StringToList(reader.GetString(i++),',');
            // The RegExpSearch column at index 4 is not read. The property gets a new
            // RegularExpressionFilters, and the bare i++ skips the column so the reads that follow
            // stay aligned.
            itemActivationProgram.RegExpSearch = new RegularExpressionFilters();
            i++;
            itemActivationProgram.CustomAward = reader.GetBoolean(i++);
            itemActivationProgram.ActivationProgramDescription = reader.GetString(i++);
            // The stored country text is split on commas into strings, which GetActivationPrograms
            // then searches by their text.
            itemActivationProgram.DxccList = Functions.StringToList(reader.GetString(i++),',');
            itemActivationProgram.IsPhone = reader.GetBoolean(i++);
            itemActivationProgram.IsCw = reader.GetBoolean(i++);
            itemActivationProgram.IsDigital = reader.GetBoolean(i++);
            itemActivationProgram.ValidFrom = DateTime.Parse(reader.GetString(i++));
            itemActivationProgram.ValidTo = DateTime.Parse(reader.GetString(i++));
            itemActivationProgram.ActivationByCalls = reader.GetBoolean(i++);
            itemActivationProgram.Author = reader.GetString(i);
            return itemActivationProgram;
        }

        /// <summary>
        ///     Gets the SQL String to execute the Activation Search
        /// </summary>
        /// <returns>
        ///     SQL String
        /// </returns>
        private string GetQueryFrom()
        {
            // This column order is the contract for FillActivationObject and matches the column
            // list in GetSqlInsertActivationItem. Adding, removing or reordering a column means
            // changing all three together. Callers append their clauses starting with a space,
            // since this text has no trailing space.
            return "SELECT ActivationProgramCode,  ActivationCode,  CustomAward,  Dxcc,  ActivationCodeDescription "
                           + ", ActivationCodeGroup,  ActivationCodeSubGroup,  ActivationScore,  ActivationBonusScore,  ActivationNote,  Valid,  ValidFrom,  ValidTo, "
                           + " ActivatorCalls, GridSquares "
                           + " From QsoActivationsItems";
        }

        /// <summary>
        ///     Gets the SQL String to execute the Activation Program Search.
        /// </summary>
        /// <returns>
        ///     SQL String
        /// </returns>
        private string GetQueryProgram()
        {
            // Fifteen columns, in the order FillActivationProgramObject reads them, including
            // RegExpSearch at position 4, which that method skips. Callers append WHERE or ORDER
            // BY text starting with a space.
            return "SELECT ActivationProgramCode, LastUpdate,ProgramUrl,ValidBands, RegExpSearch, CustomAward, "
                           + "ActivationProgramDescription, DxccList, IsPhone, IsCw, IsDigital,ValidFrom,ValidTo,"
                           + "ActivationByCalls,Author "
                           + "From QsoActivationsPrograms";
        }

        /// <summary>
        ///     Creates the QsoActivationProgram SQL Insert String
        /// </summary>
        /// <returns>
        ///     SQL Insert Command Text SQLite
        /// </returns>
        private string GetSqlInsert()
        {
            // Fifteen columns and fifteen ? placeholders. The placeholders are positional, so
            // values bind in the order AddParametersActivationProgram adds them, and that order
            // must follow this column list.
            return "INSERT INTO QsoActivationsPrograms("

                           + "ActivationProgramCode, LastUpdate, ProgramUrl, ValidBands, RegExpSearch, CustomAward, "
                           + "ActivationProgramDescription, DxccList, IsPhone, IsCw, IsDigital, ValidFrom, ValidTo, "
                           + "ActivationByCalls, Author)"

                           + "VALUES("
                           + "?,?,?,?,?,?,"
                           + "?,?,?,?,?,?,?,?,?"
                           + ")";
        }

        /// <summary>
        ///     Insert Statement String for QsoActivationItems
        /// </summary>
        /// <returns>
        ///     SQL String
        /// </returns>
        private string GetSqlInsertActivationItem()
        {
            // Uses the same positional scheme for items: fifteen columns and fifteen placeholders,
            // filled in order by AddParametersActivationItem.
            return "INSERT INTO QsoActivationsItems("

                           + "ActivationProgramCode, ActivationCode, CustomAward, Dxcc, ActivationCodeDescription, "
                           + "ActivationCodeGroup, ActivationCodeSubGroup, ActivationScore, ActivationBonusScore, "
                           + "ActivationNote, Valid, ValidFrom, ValidTo, ActivatorCalls, GridSquares)"

                           + "VALUES("
                           + "?,?,?,?,?,?,"
                           + "?,?,?,?,?,?,"
                           + "?,?,?"
                           + ")";
        }

        /// <summary>
        ///     Adds parameter to the SQLite Insert Command
        /// </summary>
        /// <param name="qsoActivationProgram">
        ///     Qso Activation Program
        /// </param>
        /// <param name="sqlCommand">
        ///     SQL Command to parametrize
        /// </param>
        private void AddParametersActivationProgram(QsoActivationProgram qsoActivationProgram, SQLiteCommand sqlCommand)
        {
            // The order of these AddWithValue calls is the binding order for the placeholders in
            // GetSqlInsert, so keep it in step with that column list.
            sqlCommand.Parameters.AddWithValue("@ActivationProgramCode", qsoActivationProgram.ActivationProgramCode);
            sqlCommand.Parameters.AddWithValue("@LastUpdate", qsoActivationProgram.LastUpdate);
            sqlCommand.Parameters.AddWithValue("@ProgramUrl", qsoActivationProgram.ProgramUrl);
            // Lists are stored as comma-joined text, the reverse of the StringToList split in
            // FillActivationProgramObject.
            sqlCommand.Parameters.AddWithValue("@ValidBands", Functions.ListToString(qsoActivationProgram.ValidBands,','));
            // RegExpSearch is always stored as an empty string, which matches the reader never
            // loading this column.
            sqlCommand.Parameters.AddWithValue("@RegExpSearch", string.Empty);
            sqlCommand.Parameters.AddWithValue("@CustomAward", qsoActivationProgram.CustomAward);
            sqlCommand.Parameters.AddWithValue("@ActivationProgramDescription", qsoActivationProgram.ActivationProgramDescription);
            sqlCommand.Parameters.AddWithValue("@DxccList", Functions.ListToString(qsoActivationProgram.DxccList,','));
            sqlCommand.Parameters.AddWithValue("@IsPhone", qsoActivationProgram.IsPhone);
            sqlCommand.Parameters.AddWithValue("@IsCw", qsoActivationProgram.IsCw);
            sqlCommand.Parameters.AddWithValue("@IsDigital", qsoActivationProgram.IsDigital);
            // The dates are handed to the provider as DateTime values. The read methods later
            // parse them back from the column text with DateTime.Parse.
            sqlCommand.Parameters.AddWithValue("@ValidFrom", qsoActivationProgram.ValidFrom);
            sqlCommand.Parameters.AddWithValue("@ValidTo", qsoActivationProgram.ValidTo);
            sqlCommand.Parameters.AddWithValue("@ActivationByCalls", qsoActivationProgram.ActivationByCalls);
            sqlCommand.Parameters.AddWithValue("@Author", qsoActivationProgram.Author);

            if (Storage.Storage.SQLDebugMode)
            {
                // Parameter dumping is wrapped in its own try, so a logging failure cannot stop
                // the insert.
                try
                {
                    LogWriter.Write("Database SQL Debug", LogWriter.Log4OmLogLevel.Debug);
                    foreach (SQLiteParameter p in sqlCommand.Parameters)
                    {
                        LogWriter.Write(p.ParameterName + " = " + p.Value, LogWriter.Log4OmLogLevel.Debug);
                    }
                }
                catch
                {
                    // ignored
                }
            }
        }

        /// <summary>
        ///     Adds parameter to the SQLite Insert Command
        /// </summary>
        /// <param name="qsoActivation">
        ///     Qso Activation Object
        /// </param>
        /// <param name="sqlCommand">
        ///     SQL Command to parametrize
        /// </param>
        private void AddParametersActivationItem(QsoActivation qsoActivation, SQLiteCommand sqlCommand)
        {
            // This is the binding order for GetSqlInsertActivationItem: each call corresponds to
            // one column there, in the same sequence.
            sqlCommand.Parameters.AddWithValue("@ActivationProgramCode", qsoActivation.ActivationProgramCode);
            sqlCommand.Parameters.AddWithValue("@ActivationCode", qsoActivation.ActivationCode);
            sqlCommand.Parameters.AddWithValue("@CustomAward", qsoActivation.CustomAward);
            sqlCommand.Parameters.AddWithValue("@Dxcc", qsoActivation.Dxcc);
            sqlCommand.Parameters.AddWithValue("@ActivationCodeDescription", qsoActivation.ActivationCodeDescription);
            sqlCommand.Parameters.AddWithValue("@ActivationCodeGroup", qsoActivation.ActivationCodeGroup);
            sqlCommand.Parameters.AddWithValue("@ActivationCodeSubGroup", qsoActivation.ActivationCodeSubGroup);
            sqlCommand.Parameters.AddWithValue("@ActivationScore", qsoActivation.ActivationScore);
            sqlCommand.Parameters.AddWithValue("@ActivationBonusScore", qsoActivation.ActivationBonusScore);
            sqlCommand.Parameters.AddWithValue("@ActivationNote", qsoActivation.ActivationNote);
            sqlCommand.Parameters.AddWithValue("@Valid", qsoActivation.Valid);
            sqlCommand.Parameters.AddWithValue("@ValidFrom", qsoActivation.ValidFrom);
            sqlCommand.Parameters.AddWithValue("@ValidTo", qsoActivation.ValidTo);
            // Both list fields are joined with commas, the separator FillActivationObject splits
            // on when reading them back.
            sqlCommand.Parameters.AddWithValue("@ActivatorCalls", Functions.ListToString(qsoActivation.ActivatorCalls, ','));
            sqlCommand.Parameters.AddWithValue("@GridSquares", Functions.ListToString(qsoActivation.GridSquares, ','));

            if (Storage.Storage.SQLDebugMode)
            {
                try
                {
                    LogWriter.Write("Database activation SQL Debug", LogWriter.Log4OmLogLevel.Debug);
                    foreach (SQLiteParameter p in sqlCommand.Parameters)
                    {
                        LogWriter.Write(p.ParameterName + " = " + p.Value, LogWriter.Log4OmLogLevel.Debug);
                    }
                }
                catch
                {
                    // ignored
                }
            }
        }

        /// <summary>
        ///     Save Activation Object
        /// </summary>
        /// <param name="qsoActivationProgram">
        ///     Qso Activation Object
        /// </param>
        /// <param name="sqlTrasaction">
        ///     SQLite transaction
        /// </param>
        /// <param name="cnn">
        ///     SQLite connection link
        /// </param>
        private void SaveActivationProgram(
            QsoActivationProgram qsoActivationProgram,
            SQLiteTransaction sqlTrasaction,
            SQLiteConnection cnn)
        {
            // Runs inside the caller's transaction: the program row and every item row use cnn and
            // sqlTrasaction, so SaveActivation's commit or rollback covers all of them together.
            try
            {
                using (SQLiteCommand sqlCommand = new SQLiteCommand(this.GetSqlInsert(), cnn, sqlTrasaction))
                {
                    sqlCommand.CommandType = CommandType.Text;
                    this.AddParametersActivationProgram(qsoActivationProgram, sqlCommand);
                    sqlCommand.ExecuteNonQuery();
                }

                // QsoActivationItems must not be null, because foreach over null throws and that
                // rolls back the whole save. An empty list saves only the program row.
                foreach (var item in qsoActivationProgram.QsoActivationItems)
                {
                    try
                    {
                        using (SQLiteCommand sqlCommand = new SQLiteCommand(this.GetSqlInsertActivationItem(), cnn, sqlTrasaction))
                        {
                            sqlCommand.CommandType = CommandType.Text;
                            this.AddParametersActivationItem(item, sqlCommand);
                            sqlCommand.ExecuteNonQuery();
                        }
                    }
                    catch (Exception ex)
                    {
                        // Logs the failing item's program and activation code before rethrowing,
                        // so one bad item aborts the whole save and the log names the row that
                        // caused it.
                        LogWriter.Write(item.ActivationProgramCode  + " - "  + item.ActivationCode, ex);
                        throw;
                    }
                }

                // This trace depends on the general DebugMode flag, not on SQLDebugMode.
                if (Storage.Storage.DebugMode)
                {
                    LogWriter.Write("Save activation item found: " + qsoActivationProgram.ActivationProgramCode, LogWriter.Log4OmLogLevel.Debug);
                }


            }
            catch (Exception ex)
            {
                // Rethrows so that SaveActivation can roll back; this method never swallows an
                // error itself.
                LogWriter.Write("Error on QsoActivation " + qsoActivationProgram.ActivationProgramCode, ex);
                throw;
            }
        }

        /// <summary>
        ///     Clear Database, trace specific QsoActivationProgram
        /// </summary>
        /// <param name="custom">
        ///     Clear custom activation programs
        /// </param>
        /// <param name="official">
        ///     Clear official activation programs
        /// </param>
        public void ClearDatabase(bool custom, bool official)
        {
            // Declared outside the try blocks so the finally can close it whatever happens inside.
            SQLiteConnection cn = null;
            try
            {
                try
                {
                    LogWriter.Write("Database cleanup", LogWriter.Log4OmLogLevel.Info);
                    cn = new SQLiteConnection(GetConnString());
                    cn.Open();

                    // No transaction is used, so each DELETE takes effect on its own. If a later
                    // statement fails, the earlier deletions stay.
                    try
                    {
                        // Custom and official programs are told apart by CustomAward, 1 or 0, and
                        // for each group the items are deleted before the programs. Passing both
                        // flags clears both groups, while passing neither only opens and closes
                        // the connection.
                        if (custom)
                        {
                            using (
                                SQLiteCommand cmd =
                                    new SQLiteCommand("DELETE From QsoActivationsItems Where CustomAward = 1;", cn))
                            {
                                cmd.CommandType = CommandType.Text;
                                cmd.ExecuteNonQuery();
                            }

                            using (
                                SQLiteCommand cmd =
                                    new SQLiteCommand("DELETE From QsoActivationsPrograms Where CustomAward = 1;", cn))
                            {
                                cmd.CommandType = CommandType.Text;
                                cmd.ExecuteNonQuery();
                            }
                        }

                        if (official)
                        {
                            using (
                                SQLiteCommand cmd =
                                    new SQLiteCommand(
                                        "DELETE From QsoActivationsItems Where CustomAward = 0;", cn))
                            {
                                cmd.CommandType = CommandType.Text;
                                cmd.ExecuteNonQuery();
                            }

                            using (
                                SQLiteCommand cmd =
                                    new SQLiteCommand(
                                        "DELETE From QsoActivationsPrograms Where CustomAward = 0;", cn))
                            {
                                cmd.CommandType = CommandType.Text;
                                cmd.ExecuteNonQuery();
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        // Logs with context and rethrows to the catch just outside, which logs
                        // again and swallows the error, so callers get no signal that cleanup
                        // failed.
                        LogWriter.Write("ClearDatabase: SQL Delete Error", ex);
                        throw;
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write(ex);
                }
            }
            finally
            {
                // Checks for any state other than Closed, so a connection left in any other state
                // is also closed.
                if (cn != null && cn.State != ConnectionState.Closed)
                {
                    cn.Close();
                }
            }
        }

        /// <summary>
        ///     Clear Database, removes a specific QsoActivationProgram
        /// </summary>
        /// <param name="qsoActivationProgramCode">
        ///     Activation Program Code to remove
        /// </param>
        public void ClearDatabase(string qsoActivationProgramCode)
        {
            SQLiteConnection cn = null;
            try
            {
                try
                {
                    LogWriter.Write("Database cleanup: " + qsoActivationProgramCode, LogWriter.Log4OmLogLevel.Info);
                    cn = new SQLiteConnection(GetConnString());
                    cn.Open();

                    try
                    {
                        // Removes the program's items first and then its program row, both matched
                        // by code; a null code is bound as an empty string. As in the other
                        // overload, each delete stands alone with no transaction.
                        using (var command = new SQLiteCommand("DELETE  From QsoActivationsItems Where ActivationProgramCode = @ActivationProgramCode", cn))
                        {
                            command.CommandType = CommandType.Text;
                            command.Parameters.AddWithValue("@ActivationProgramCode", qsoActivationProgramCode ?? string.Empty);
                            command.ExecuteNonQuery();
                        }

                        using (var command = new SQLiteCommand("DELETE  From QsoActivationsPrograms Where ActivationProgramCode = @ActivationProgramCode", cn))
                        {
                            command.CommandType = CommandType.Text;
                            command.Parameters.AddWithValue("@ActivationProgramCode", qsoActivationProgramCode ?? string.Empty);
                            command.ExecuteNonQuery();
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("ClearDatabase: SQL Delete Error " + qsoActivationProgramCode, ex);
                        throw;
                    }
                }
                catch (Exception ex)
                {
                    // The error is logged and swallowed, so a failed removal is invisible to the
                    // caller.
                    LogWriter.Write(ex);
                }
            }
            finally
            {
                if (cn != null && cn.State != ConnectionState.Closed)
                {
                    cn.Close();
                }
            }
        }

        #endregion private functions

        /// <summary>
        ///     Saves A QsoActivation object to the repository
        /// </summary>
        /// <param name="qsoActivationProgram">
        ///     Qso Activation Object
        /// </param>
        public void SaveActivation(QsoActivationProgram qsoActivationProgram)
        {
            SQLiteConnection cn = null;
            // Holds the same object as the using variable, so the catch block, which sits outside
            // the using scope, can still reach the transaction.
            SQLiteTransaction transaction = null;
            try
            {
                try
                {
                    cn = new SQLiteConnection(GetConnString());
                    cn.Open();
                    // Replaces the program: the stored program row and items with the same code
                    // are deleted, then the given object is inserted, and Commit makes both steps
                    // visible together.
                    using (SQLiteTransaction sqlTransaction = transaction = cn.BeginTransaction())
                    {
                        try
                        {
                            using (var command = new SQLiteCommand("DELETE  From QsoActivationsItems Where ActivationProgramCode = @ActivationProgramCode", cn))
                            {
                                command.CommandType = CommandType.Text;
                                command.Parameters.AddWithValue("@ActivationProgramCode", qsoActivationProgram.ActivationProgramCode ?? string.Empty);
                                command.ExecuteNonQuery();
                            }

                            using (var command = new SQLiteCommand("DELETE  From QsoActivationsPrograms Where ActivationProgramCode = @ActivationProgramCode", cn))
                            {
                                command.CommandType = CommandType.Text;
                                command.Parameters.AddWithValue("@ActivationProgramCode", qsoActivationProgram.ActivationProgramCode ?? string.Empty);
                                command.ExecuteNonQuery();
                            }
                        }
                        catch (Exception ex)
                        {
                            LogWriter.Write("Error on QsoActivation deletion." + qsoActivationProgram.ActivationProgramCode, ex);
                            throw;
                        }
                        // The insert runs only after both deletes succeed. A delete failure
                        // rethrows, which skips the insert and the commit.
                        SaveActivationProgram(qsoActivationProgram, sqlTransaction, cn);
                        sqlTransaction.Commit();
                    }
                }
                catch (Exception ex)
                {
                    // Errors are logged and not rethrown, so a caller of SaveActivation gets no
                    // exception when the save fails.
                    LogWriter.Write(ex);
                    if (transaction != null)
                    {
                        try
                        {
                            transaction.Rollback();
                        }
                        catch (ObjectDisposedException)
                        {
                            // Disposing the using block has already rolled back the uncommitted transaction.
                        }
                    }
                }
            }
            finally
            {
                // Closes the connection whether the save committed or failed; the state check
                // skips a connection whose Open failed.
                if (cn != null && cn.State == ConnectionState.Open)
                {
                    cn.Close();
                }
            }
        }
    }
}
