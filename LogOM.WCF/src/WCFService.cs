/*
 * Exposes a WCF service that lets an outside client test the connection, read QSOs filtered by
 * QSL-sent status and method, merge an edited QSO, open a QSO for editing, and add new QSOs. The
 * two query methods build equality filters from the first character of each non-empty argument,
 * load matching records from the current database and return a page of cloned records, either as a
 * Log object or as ADIF text. UpdateQSO writes to the database itself, while EditQSO and AddQSO
 * only raise static events, so a handler must be subscribed before those calls arrive. Failures
 * are logged and returned as false, an empty string or a partly filled log.
 */
using System;
using System.Linq;
using System.ServiceModel;
using LogOM.Common;
using LogOM.BE;
using LogOM.BL;


namespace LogOM.WCF
{
    [ServiceContract()]
    public interface IWCFService
    {
        [OperationContract()]
        bool ConnectionTest();

        [OperationContract()]
        Log GetQslList(string qslSent, string qslSentVia, int start, int count);

        [OperationContract()]
        string GetQslAdif(string qslSent, string qslSentVia, int start, int count);

        [OperationContract()]
        bool UpdateQSO(string adif);

        [OperationContract()]
        bool EditQSO(long qsoId);

        [OperationContract()]
        bool AddQSO(string adif);
    }

    public class WCFService : IWCFService
    {
        /// <summary>
        /// Static, so every service instance raises the same events; subscribers registered once
        /// receive calls from all clients.
        /// </summary>
        public static event EventHandler<CustomEventArgs> OpenEditFormEvent;
        public static event EventHandler<CustomEventQsoArgs> AddQsoEvent;
        public WCFService()
        {
        }

        /// <summary>
        /// Always returns true, so a client can confirm that the endpoint answers.
        /// </summary>
        public bool ConnectionTest()
        {
            return true;
        }

        /// <summary>
        /// Returns up to count records from position start of the sorted result. For example, with
        /// 30 matches, start 10 and count 5 gives the records at positions 10 to 14. When start
        /// equals the match count, the loop never runs and an empty log comes back. Because count
        /// is checked only after a record is added, a count of 0 or less still returns one record
        /// whenever start is below the match count.
        /// </summary>
        public Log GetQslList(string qslSent, string qslSentVia, int start, int count)
        {
            LogWriter.Write("WCF GetQslList qslSent: " + qslSent + " qslSentVia: " + qslSentVia + " start: " + start + " count: " + count, LogWriter.Log4OmLogLevel.Info);
            Log l = new Log();
            try
            {
                QueryParameters queryParameters = new QueryParameters();
                if (!string.IsNullOrEmpty(qslSent))
                {
                    QueryParameter parameter = new QueryParameter();
                    parameter.TableColumn = "QslSent";
                    parameter.ParamName = "QslSent";
                    parameter.ParamOperator = "=";
                    // Only the first character is used, so "Yes" filters on "Y"; the IsNullOrEmpty
                    // check above guarantees that character exists.
                    parameter.ParamValue = qslSent.Substring(0, 1);
                    queryParameters.Add(parameter);
                }

                if (!string.IsNullOrEmpty(qslSentVia))
                {
                    QueryParameter parameter = new QueryParameter();
                    parameter.TableColumn = "QslSentVia";
                    parameter.ParamName = "QslSentVia";
                    parameter.ParamOperator = "=";
                    parameter.ParamValue = qslSentVia.Substring(0, 1);
                    queryParameters.Add(parameter);
                }
                Log dbLog = new Log();
                using (AbstractDatabase db = DatabaseManagement.GetCurrentDatabase())
                {
                    // With no filters, the unfiltered GetLog overload loads the whole log.
                    if (queryParameters.Count > 0)
                    {
                        dbLog = db.GetLog(queryParameters);
                    }
                    else
                    {
                        dbLog = db.GetLog();
                    }
                }
                // Sorting before slicing makes start and count refer to positions in the sorted
                // order, which keeps paging across calls consistent.
                dbLog.Sort();
                if (start > dbLog.Count)
                {
                    return new Log();
                }
                int i = 0;
                for (int j = start; j < dbLog.Count; j++)
                {
                    l.Add((QSO)dbLog[j].Clone());
                    i++;
                    if (i >= count)
                    {
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                // Anything already added to l before the exception is still returned, so a failure
                // partway through the copy yields a partial page.
                LogWriter.Write("WCF GetQslList qslSent: " + qslSent + " qslSentVia: " + qslSentVia + " start: " + start + " count: " + count, ex);
            }
            return l;
        }

        /// <summary>
        /// Uses the same filtering and paging as GetQslList, including returning one record for a
        /// count of 0, but does not sort, so pages follow the order the database returns. The page
        /// is written as ADIF version 3 text. An empty string means that start is past the end or
        /// that an exception occurred.
        /// </summary>
        public string GetQslAdif(string qslSent, string qslSentVia, int start, int count)
        {
            LogWriter.Write("WCF GetQslAdif qslSent: " + qslSent + " qslSentVia: " + qslSentVia + " start: " + start + " count: " + count, LogWriter.Log4OmLogLevel.Info);
            Log l = new Log();
            try
            {
                QueryParameters queryParameters = new QueryParameters();
                if (!string.IsNullOrEmpty(qslSent))
                {
                    QueryParameter parameter = new QueryParameter();
                    parameter.TableColumn = "QslSent";
                    parameter.ParamName = "QslSent";
                    parameter.ParamOperator = "=";
                    parameter.ParamValue = qslSent.Substring(0, 1);
                    queryParameters.Add(parameter);
                }

                if (!string.IsNullOrEmpty(qslSentVia))
                {
                    QueryParameter parameter = new QueryParameter();
                    parameter.TableColumn = "QslSentVia";
                    parameter.ParamName = "QslSentVia";
                    parameter.ParamOperator = "=";
                    parameter.ParamValue = qslSentVia.Substring(0, 1);
                    queryParameters.Add(parameter);
                }
                Log dbLog = new Log();
                using (AbstractDatabase db = DatabaseManagement.GetCurrentDatabase())
                {
                    if (queryParameters.Count > 0)
                    {
                        dbLog = db.GetLog(queryParameters);
                    }
                    else
                    {
                        dbLog = db.GetLog();
                    }
                }

                if (start > dbLog.Count)
                {
                    return String.Empty;
                }
                int i = 0;
                for (int j = start; j < dbLog.Count; j++)
                {
                    l.Add((QSO)dbLog[j].Clone());
                    i++;
                    if (i >= count)
                    {
                        break;
                    }
                }

                AdifManagement a = new AdifManagement();

                return a.WriteToADIF(l, true, AdifManagement.AdifVersion.Version3x);
            }
            catch (Exception ex)
            {
                LogWriter.Write("WCF GetQslList qslSent: " + qslSent + " qslSentVia: " + qslSentVia + " start: " + start + " count: " + count, ex);
                return String.Empty;
            }
        }

        /// <summary>
        /// Parses exactly one ADIF record and merges it into the current database. Returns false
        /// when parsing flags an error, when Call is empty, or when the merge or statistics step
        /// throws.
        /// </summary>
        public bool UpdateQSO(string adif)
        {
            try
            {

                QSO nq;
				Log l = new Log();
				AdifManagement ad = new AdifManagement();
				nq = ad.ImportSingleQSOFromAdif(adif);
                if (!nq.IsError && !string.IsNullOrEmpty(nq.Call))
                {
                    // MergeLogs takes a Log, so the single parsed record is wrapped in one.
                    l.Add(nq);
                    
                    try
                    {
						using (AbstractDatabase csDb = DatabaseManagement.GetCurrentDatabase())
						{
							csDb.MergeLogs(l);
						}

						// Runs after the merge so the statistics include the new record; it goes
						// through DatabaseManagement.CurrentDatabase rather than the csDb instance
						// disposed above.
						DatabaseManagement.CurrentDatabase.RecalculateStatistics();
                        LogWriter.Write("WCF UpdateQSO: " + nq.LogInformations(), LogWriter.Log4OmLogLevel.Warning);
                        return true;
                    }
                    catch (Exception exc)
                    {
                        LogWriter.Write("Problem updating QSO Details", exc);
                        return false;
                    }
                }
                return false;
            }
            catch (Exception ex)
            {
                LogWriter.Write("Problem eding QSO from adif", ex);
                return false;
            }
        }

        /// <summary>
        /// Hands the id as a string in Message to the edit-form handler, with a null sender. It
        /// returns true once the handler returns.
        /// </summary>
        public bool EditQSO(long qsoId)
        {
            try
            {

                CustomEventArgs e = new CustomEventArgs();
                e.Message = qsoId.ToString();
                // The event is invoked without a null check, so with no subscriber the resulting
                // exception is caught below and the method returns false.
                OpenEditFormEvent(null, e);

                LogWriter.Write("WCF EditQSO: " + qsoId.ToString(), LogWriter.Log4OmLogLevel.Warning);
                return true;
            }
            catch (Exception ex)
            {
                LogWriter.Write("Problem editing QSO from call", ex);
                return false;
            }
        }

        /// <summary>
        /// Imports any number of records from the ADIF text and passes each valid one to
        /// AddQsoEvent. Returns true even when some or all records are rejected or no handler
        /// exists; false only when an exception escapes.
        /// </summary>
        public bool AddQSO(string adif)
        {
            try
            {

                AdifManagement ad = new AdifManagement();
                Log l = ad.ImportAdif(adif, false, false, false);

                foreach (QSO nq in l)
                {
                    // A received date is kept only when the status is "Y" or "V". For example,
                    // QslRcvd "N" with a Qslrdate set ends with an empty Qslrdate.
                    if (nq.QslRcvd != "Y" && nq.QslRcvd != "V")
                    {
                        nq.Qslrdate = string.Empty;
                    }

                    if (nq.EqslQslRcvd != "Y" && nq.EqslQslRcvd != "V")
                    {
                        nq.EqslQslrdate = string.Empty;
                    }

                    if (nq.LotwQslRcvd != "Y" && nq.LotwQslRcvd != "V")
                    {
                        nq.LotwQslrdate = string.Empty;
                    }

                    // Sent dates are kept only for status "Y"; unlike received dates, "V" does not
                    // keep them.
                    if (nq.QslSent != "Y")
                    {
                        nq.Qslsdate = string.Empty;
                    }

                    if (nq.EqslQslSent != "Y")
                    {
                        nq.EqslQslsdate = string.Empty;
                    }

                    if (nq.LotwQslSent != "Y")
                    {
                        nq.LotwQslsdate = string.Empty;
                    }

                    // Records with a parse error or an empty Call are logged and skipped, and the
                    // loop continues with the rest.
                    if (!nq.IsError && !string.IsNullOrEmpty(nq.Call))
                    {
                        if (AddQsoEvent != null)
                        {
                            CustomEventQsoArgs e = new CustomEventQsoArgs();
                            e.qso = nq;
                            // In debug mode the whole ADIF input is logged once for each valid
                            // record, not once per call.
                            if (Storage.Storage.DebugMode)
                            {
                                LogWriter.Write("WCF AddQSO called with args: " + adif, LogWriter.Log4OmLogLevel.Info);
                            }
                            AddQsoEvent(null, e);
                            LogWriter.Write("WCF AddQSO: " + nq.LogInformations(), LogWriter.Log4OmLogLevel.Warning);
                        }
                        else
                        {
                            // A missing handler is logged at Fatal level, but the record is
                            // dropped and the method still returns true.
                            LogWriter.Write("WCF AddQSO - ERROR: AddQsoEvent is null", LogWriter.Log4OmLogLevel.Fatal);
                        }
                    }
                    else
                    {
                        LogWriter.Write("WCF AddQSO - ERROR: " + nq.LogInformations(), LogWriter.Log4OmLogLevel.Warning);
                    }
                }

                return true;
            }
            catch (Exception ex)
            {
                LogWriter.Write("Problem adding QSO from adif", ex);
                return false;
            }
        }
    }
}
