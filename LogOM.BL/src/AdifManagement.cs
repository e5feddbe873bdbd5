/*
 * Converts contact records between the in-memory QSO and Log objects and ADIF text, in both
 * directions. Export builds each record in SetAdifSingleRow from small field writers, each
 * returning one complete tag with a declared length, or nothing when the value is empty or equals
 * a given default. The public WriteToADIF overloads wrap those rows with a preamble and header,
 * then either stream them to a file or return them as text, reporting progress through WorkedEvent
 * and completion through OperationCompletedEvent. Import cuts text into records at the record
 * separator and each record into one-tag pieces, splits each piece with GetHeaderToken and stores
 * the value through AssignHeaderToken. At each record separator the QSO is finished with a
 * clock-based id, mode normalisation, a contest flag and QSL defaults. Mode tables, the award list
 * and the user configuration are read from Storage at call time, and separate row builders produce
 * the reduced field sets sent to online logbook services.
 */
using System;
using System.IO;
using System.Text;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Reflection;
using System.Globalization;
using System.Linq;
using LogOM.BE;
using LogOM.Storage;
using LogOM.Common;


namespace LogOM.BL
{
    /// <summary>
    /// This class manages ADIF files. Read and write ADIF disk files and ADIF text inside LogOM
    /// </summary> 

    public class AdifManagement
    {
		#region Enumerators
        /// <summary>
        /// Chooses both the version text written in the export header and which of the two field
        /// layouts SetAdifSingleRow uses. A value outside these two leaves the header version
        /// empty, so that tag is dropped, and makes SetAdifSingleRow append nothing at all, not
        /// even the record separator.
        /// </summary>
        public enum AdifVersion
        {
            Version2x = 0,
            Version3x = 1
        }
		#endregion		
		
		#region Constructors
		/// <summary>
		/// Sets up nothing; the class keeps no state beyond its public event fields, and every
		/// method works from its arguments and from the lists and configuration held in Storage.
		/// </summary>
		public AdifManagement()
        {
        }
		#endregion

		#region Delegates
        /// <summary>
        /// RecordWorkedHandler
        /// </summary>
        /// <param name="value"></param>
        /// <param name="message"></param>
        public delegate void RecordWorkedHandler(int value, string message);
        /// <summary>
        /// OperationCompletedHandler
        /// </summary>
        /// <param name="ResultOk"></param>
        /// <param name="exception"></param>
        public delegate void OperationCompletedHandler(bool ResultOk, object exception);
		#endregion

		#region Events

        /// <summary>
        /// The two events below carry all progress reporting. WorkedEvent receives a running
        /// counter and an empty message on success, or error or warning text;
        /// OperationCompletedEvent fires once per list export with true and null, or with false and
        /// the exception that stopped it.
        /// </summary>
        public EventArgs LastEventArgs;
        /// <summary>
        /// WorkedEvent
        /// </summary>
        public event RecordWorkedHandler WorkedEvent;
        /// <summary>
        /// OperationCompletedEvent
        /// </summary>
        public event OperationCompletedHandler OperationCompletedEvent;
		#endregion		
		
        #region Public - Export ADIF files

        /// <summary>
        /// This function writes an adif file from a Log
        /// </summary>
        /// <param name="log">A Log class containing QSOs</param>
        /// <param name="fileName">Filename of the ADIF file to generate</param>
        /// <param name="adifVersion">ADIF version</param>
        public void WriteToADIF(Log log, string fileName, bool pureAdif, AdifVersion adifVersion)
        {
            // Failures that escape the per-record handler, such as a path the StreamWriter cannot
            // open, land in the outer catch, are logged and are reported as
            // OperationCompletedEvent(false, exception). Nothing is thrown back to the caller, so
            // the event is the only way to learn the outcome.
            try
            {
                string version = string.Empty;
                // Picks the header version text from the enum. Any other enum value leaves version
                // empty, and AddHeaderElement then omits the version tag from the header
                // altogether instead of writing a zero-length one.
                switch (adifVersion)
                {
                    case (AdifVersion.Version2x):
                        version = Constants.ADIF_VERSION;
                        break;
                    case (AdifVersion.Version3x):
                        version = Constants.ADIF_VERSION_3;
                        break;
                }

                // StreamWriter(fileName) creates the file or overwrites an existing one and writes
                // UTF-8 without a byte order mark; the using block disposes it even when a later
                // step throws.
                using (StreamWriter s = new StreamWriter(fileName))
                {
                    LogWriter.Write("OperationExportAdiWork" + fileName, LogWriter.Log4OmLogLevel.INFO);

                    // Progress counter for WorkedEvent. It starts at 1 and is raised before each
                    // record, so the first QSO is reported as 2 and the last as the QSO count plus
                    // one.
                    int i = 1;

                    // The file opens with a preamble of free text. The header fields follow, and
                    // the header is closed by the one <EOH> at the final AppendLine below.
                    StringBuilder stringBuilder = new StringBuilder();
                    // The assembly version appears twice in the file: here in free text ahead of
                    // the first tag, and below as the program version header field. ADIF readers
                    // treat text before the first tag as comment.
                    stringBuilder.AppendLine("ADIF EXPORTED BY " + Assembly.GetExecutingAssembly().GetName().Version.ToString());
                    stringBuilder.AppendLine("Copyright VALDEVEX");
                    // ToLongDateString follows the current culture, so the wording of this line
                    // changes from machine to machine; it is plain text, not a tag.
                    stringBuilder.AppendLine("Date: " + DateTime.Now.ToLongDateString());
                    stringBuilder.AppendLine();

                    // Header fields go through the same string writer as record fields, so each is
                    // dropped if its value is empty and otherwise gets its length counted after
                    // trimming.
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ADIF_VER, version, string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PROGRAMID, Constants.PROGRAM_NAME, string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PROGRAMVERSION, Assembly.GetExecutingAssembly().GetName().Version.ToString(), string.Empty));
                    stringBuilder.AppendLine("<EOH>");

                    // WriteLine adds a line break after text that already ends with one from
                    // AppendLine, which leaves a blank line between the header and the first
                    // record.
                    s.WriteLine(stringBuilder.ToString());
                    // A new builder is used for the records so the header is not written again,
                    // and memory stays limited to one row at a time.
                    stringBuilder = new StringBuilder();

                    // Records are written in the order the Log enumerator yields them.
                    foreach (QSO q in log)
                    {
                        i++;
                        try
                        {
                            // SetAdifSingleRow only appends to the builder; the row reaches the
                            // file only if the whole row was built, because an exception skips the
                            // WriteLine that follows.
                            SetAdifSingleRow(pureAdif, stringBuilder, q, adifVersion);
                            s.WriteLine(stringBuilder.ToString());
                            // Subscriber exceptions are swallowed so a failing progress handler
                            // can neither abort the export nor move a record that was already
                            // written into the error path.
                            try { WorkedEvent?.Invoke(i, string.Empty); } catch { }
                        }
                        catch (Exception ex)
                        {
                            // A record whose row cannot be built is logged with its details and
                            // reported with the exception message, and the export moves on to the
                            // next QSO; the finally block throws away whatever half of the row was
                            // built.
                            LogWriter.Write("OperationExportAdiError" + q.LogInformations(), ex);
                            try { WorkedEvent?.Invoke(i, ex.Message); } catch { }
                        }
                        finally
                        {
                            // Reset in finally so the success path and the failure path both start
                            // the next record with an empty builder.
                            stringBuilder = new StringBuilder();
                        }

                        // Flushes whenever the counter is a multiple of 100. Since the counter
                        // runs one ahead of the records, that happens after the 99th, 199th, 299th
                        // QSO and so on, limiting how much buffered text is held between flushes.
                        if ((i % 100) == 0)
                        {
                            s.Flush();
                        }
                    }

                    // Flush and close happen before the completion event, so when handlers run
                    // every record is already on disk.
                    s.Flush();
                    s.Close();
                    try { OperationCompletedEvent?.Invoke(true, null); } catch { }
                    LogWriter.Write("OperationExportAdiEnd", LogWriter.Log4OmLogLevel.INFO);
                 }

            }
            catch (Exception ex)
            {
                LogWriter.Write("OperationExportAdiFatalError", ex);
                try { OperationCompletedEvent?.Invoke(false, ex); } catch { }
            }
        }

        /// <summary>
        /// Builds the same kind of export as the file overload but returns it as one string,
        /// keeping the whole log in memory until the final ToString. On a fatal error it reports
        /// OperationCompletedEvent(false, exception) and returns an empty string.
        /// </summary>
        public string WriteToADIF(Log log, bool pureAdif, AdifVersion adifVersion)
        {
            try
            {
                string version = string.Empty;
                switch (adifVersion)
                {
                    case (AdifVersion.Version2x):
                        version = Constants.ADIF_VERSION;
                        break;
                    case (AdifVersion.Version3x):
                        version = Constants.ADIF_VERSION_3;
                        break;
                }

                LogWriter.Write("OperationExportAdi", LogWriter.Log4OmLogLevel.INFO);

                // Same counter scheme as the file overload: the first record is reported as 2.
                int i = 1;

                // The header layout differs from the file overload: the builder starts with the
                // end-of-header tag, then the preamble lines and a second end-of-header tag, then
                // the header fields and a third one.
                StringBuilder stringBuilder = new StringBuilder("<EOH>");
                stringBuilder.AppendLine();
                stringBuilder.AppendLine("ADIF EXPORTED BY " + Assembly.GetExecutingAssembly().GetName().Version.ToString());
                stringBuilder.AppendLine("Copyright VALDEVEX");
                stringBuilder.AppendLine("Date: " + DateTime.Now.ToLongDateString());
                stringBuilder.AppendLine("<EOH>");
                stringBuilder.AppendLine();

                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ADIF_VER, version, string.Empty));
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PROGRAMID, Constants.PROGRAM_NAME, string.Empty));
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PROGRAMVERSION, Assembly.GetExecutingAssembly().GetName().Version.ToString(), string.Empty));
                stringBuilder.AppendLine("<EOH>");

                // Rows are appended one after another to the same builder that holds the header,
                // so the returned text is header followed by every record in Log order.
                foreach (QSO q in log)
                {
                    i++;
                    try
                    {
                        SetAdifSingleRow(pureAdif, stringBuilder, q, adifVersion);
                        try { WorkedEvent?.Invoke(i, string.Empty); } catch { }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("OperationExportAdiError" + q.LogInformations(), ex);
                        try { WorkedEvent?.Invoke(i, ex.Message); } catch { }
                    }
                }

                // Completion is reported before the text is returned, so handlers run while the
                // caller is still waiting for the string.
                try { OperationCompletedEvent?.Invoke(true, null); } catch { }
                LogWriter.Write("OperationExportAdiEnd", LogWriter.Log4OmLogLevel.INFO);
                return stringBuilder.ToString();
            }
            catch (Exception ex)
            {
                LogWriter.Write("OperationExportAdiFatalError", ex);
                try { OperationCompletedEvent?.Invoke(false, ex); } catch { }
                return String.Empty;
            }
        }

        /// <summary>
        /// Converts one QSO into one record with no preamble and no header. It raises neither
        /// event. It returns an empty string when building throws and also for an AdifVersion
        /// outside the two defined values, since SetAdifSingleRow then appends nothing.
        /// </summary>
        public string WriteToADIF(QSO qso, bool pureAdif, AdifVersion adifVersion)
        {
            try
            {
                LogWriter.Write("OperationExportAdiSingleQso", LogWriter.Log4OmLogLevel.INFO);

                StringBuilder stringBuilder = new StringBuilder();
                SetAdifSingleRow(pureAdif, stringBuilder, qso, adifVersion);

                LogWriter.Write("OperationExportAdiEnd", LogWriter.Log4OmLogLevel.INFO);
                return stringBuilder.ToString();
            }
            catch (Exception ex)
            {
                LogWriter.Write("OperationExportAdiError", ex);
                return string.Empty;
            }
        }
        #endregion

        #region Private - Export ADIF files

        /// <summary>
        /// SetAdifSingleRow
        /// </summary>
        /// <param name="pureAdif"></param>
        /// <param name="stringBuilder"></param>
        /// <param name="q"></param>
        /// <param name="adifVersion"></param>
        private void SetAdifSingleRow(bool pureAdif, StringBuilder stringBuilder, QSO q, AdifVersion adifVersion)
        {
            // Two near-parallel field lists, one per version. Each field writer returns an empty
            // string for a field it will not write, so appending unconditionally adds only fields
            // that carry data. Version 2 writes the mode alone; version 3 also writes the submode,
            // and writes the award, reference and upload-status lists in standard form even for
            // pure output.
            switch (adifVersion)
            {
                case (AdifVersion.Version2x):
                    // Field order here is the order tags appear in the row; the importer does not
                    // depend on order except for MODE and SUBMODE, which AssignHeaderToken
                    // resolves in either order.
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ADDRESS, q.Address, string.Empty));//free text //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_AGE, q.Age, string.Empty)); //number nob4
                    // Numeric fields passed "0" as their default are omitted when zero, so an
                    // unset index, zone or count produces no tag. Numbers given an empty default,
                    // such as the antenna azimuth on the next line, are written even when zero.
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_A_INDEX, q.AIndex.ToString(), "0"));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ANT_AZ, q.AntAz.ToString(), string.Empty));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ANT_EL, q.AntEl.ToString(), "0"));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ANT_PATH, q.AntPath.ToString(), string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ARRL_SECT, q.ArrlSect.ToString(), string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ARRL_CHECK, q.ArrlCheck.ToString(), string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CLASS, q.TheClass.ToString(), string.Empty));
                    // Credits are written in standard form by AddHeaderAwardsActivities: each
                    // comma-separated code becomes the award's ADIF value when the award list
                    // knows it, unknown codes pass through unchanged, and duplicates are dropped.
                    stringBuilder.Append(AddHeaderAwardsActivities(Constants.ADIFV_CREDIT_SUBMITTED, q.CreditSubmitted.ToString()));
                    stringBuilder.Append(AddHeaderAwardsActivities(Constants.ADIFV_CREDIT_GRANTED, q.CreditGranted.ToString()));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_TEN_TEN, q.TenTen.ToString(), "0"));//number
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_STATE, q.State.ToString(), string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_BAND, q.Band, string.Empty));//enum as free text //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_BAND_RX, q.BandRx, string.Empty));//enum as free text //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CALL, q.Call, string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_COMMENT, q.Comment, string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CONT, q.Cont, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CONTACTED_OP, q.ContactedOp, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CONTEST_ID, q.ContestId, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_COUNTRY, q.Country, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CNTY, q.Cnty, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CQZ, q.Cqz.ToString(), "0"));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_DISTANCE, q.Distance.ToString(), "0")); //number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_DXCC, q.Dxcc, string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQ_CALL, q.EqCall, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EMAIL, q.Email, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQSLQSL_RDATE, q.EqslQslrdate, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQSLQSL_SDATE, q.EqslQslsdate, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQSLQSL_RCVD, q.EqslQslRcvd, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQSLQSL_SENT, q.EqslQslSent, string.Empty)); //nob4
                    // Freq holds kHz; AddHeaderFrequency divides by 1000 so the tag carries MHz.
                    // For example, a stored 14074 is written as 14.074 with a declared length of
                    // 6.
                    stringBuilder.Append(AddHeaderFrequency(Constants.ADIFV_FREQ, q.Freq.ToString()));//number nob4
                    stringBuilder.Append(AddHeaderFrequency(Constants.ADIFV_FREQ_RX, q.FreqRx.ToString()));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_GRIDSQUARE, q.Gridsquare, string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_IOTA, q.Iota, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_IOTA_ISLAND_ID, q.IotaIslandId, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ITUZ, q.Ituz.ToString(), "0"));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LOTWQSL_RDATE, q.LotwQslrdate, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LOTWQSL_SDATE, q.LotwQslsdate, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LOTWQSL_RCVD, q.LotwQslRcvd, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LOTWQSL_SENT, q.LotwQslSent, string.Empty)); //nob4
                    // The internal mode name is mapped to its version 2 ADIF name through the
                    // shared conversion list; this branch writes no submode tag.
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MODE, Storage.Storage.TheModeConversionList.InternalToV2(q.Mode), string.Empty));//enum nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_CITY, q.MyCity, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_CNTY, q.MyCnty, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_STATE, q.MyState, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_COUNTRY, q.MyCountry, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_CQZONE, q.MyCqZone.ToString(), "0"));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_GRIDSQUARE, q.MyGridsquare, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_IOTA, q.MyIota, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_IOTA_ISLAND_ID, q.MyIotaIslandId, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_ITUZONE, q.MyItuZone.ToString(), "0"));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_NAME, q.MyName, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_POSTALCODE, q.MyPostalCode, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_RIG, q.MyRig, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_SIG, q.MySig, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_SIG_INFO, q.MySigInfo, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_STATE, q.MyState, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_STREET, q.MyStreet, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_NAME, q.Name, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_OPERATOR, q.TheOperator, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_OWNER_CALLSIGN, q.OwnerCallsign, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_STATION_CALLSIGN, q.StationCallsign, string.Empty)); //nob4
                    // Program id and version are written in every record, not only in the file
                    // header, so a single row from WriteToADIF(QSO) also names the program and
                    // version that produced it.
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PROGRAMID, Constants.PROGRAM_NAME, string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PROGRAMVERSION, Assembly.GetExecutingAssembly().GetName().Version.ToString(), string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSLMSG, q.Qslmsg, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSLRDATE, q.Qslrdate, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSLSDATE, q.Qslsdate, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_RCVD, q.QslRcvd, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_RCVD_VIA, q.QslRcvdVia, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_SENT, q.QslSent, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_SENT_VIA, q.QslSentVia, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_VIA, q.QslVia, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSO_COMPLETE, q.QsoComplete, string.Empty)); //nob4
                    // Dates and times are written exactly as stored, with no reformatting; on
                    // import AssignHeaderToken pads times on the right to six digits.
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSO_DATE, q.QsoDate, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSO_DATE_OFF, q.QsoDateOff, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QTH, q.Qth, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_RSTRCVD, q.RstRcvd, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_RSTSENT, q.RstSent, string.Empty)); //nob4
                    // Received power uses the plain string writer with the decimal's own ToString
                    // text, while transmitted power further down goes through AddHeaderPower.
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_RX_PWR, q.RxPwrDecimal.ToString(), string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SAT_MODE, q.SatMode, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SAT_NAME, q.SatName, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SIG, q.Sig, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SIG_INFO, q.SigInfo, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SRX, q.Srx.ToString(), string.Empty));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SRX_STRING, q.SrxString, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_STX, q.Stx.ToString(), string.Empty));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_STX_STRING, q.StxString, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SWL, q.Swl, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_TIME_OFF, q.TimeOff, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_TIME_ON, q.TimeOn, string.Empty)); //nob4
                    // AddHeaderPower applies no scaling; it only parses the value and swaps the
                    // decimal separator for the ADIF one, so 100 stays 100 and a fractional power
                    // keeps its digits.
                    stringBuilder.Append(AddHeaderPower(Constants.ADIFV_TX_PWR, q.TxPwrDecimal.ToString()));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_COMMENT, q.Comment, string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQ_CALL, q.EqCall, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_FORCE_INIT, q.ForceInit.ToString(), "0"));//number, LogOM extension needed to validate callsign after init
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_K_INDEX, q.KIndex.ToString(), "0"));//number
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LAT, q.Lat, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LON, q.Lon, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MAX_BURSTS, q.MaxBursts.ToString(), "0"));//number
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MS_SHOWER, q.MsShower.ToString(), string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_LAT, q.MyLat, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_LON, q.MyLon, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_NOTES, q.Notes, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_NR_BURSTS, q.NrBursts.ToString(), "0"));//number
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_NR_PINGS, q.NrPings.ToString(), "0"));//number
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PFX, q.Pfx.ToString(), string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PRECEDENCE, q.Precedence, string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PROP_MODE, q.PropMode, string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PUBLIC_KEY, q.PublicKey, string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSO_RANDOM, q.QsoRandom, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_RIG, q.Rig, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SFI, q.Sfi.ToString(), string.Empty));//number nob4
                    // Non-pure output adds application tags written with the tag prefix constant
                    // instead of the field prefix, so ImportAdif can restore flags and lists that
                    // plain ADIF has no field for. Boolean flags are always written, true or
                    // false; string lists are written only when non-empty.
                    if (!pureAdif)
                    {
                        // AppendLine here places a line break after the validated-callsign tag,
                        // splitting the row over two lines; the break falls after the tag's
                        // terminator, and the importer trims each value, so it does not reach a
                        // stored field.
                        stringBuilder.AppendLine(AddHeaderElementLogOMTag(Constants.ADIFV_APP_LOGOM_VALIDATED_CALLSIGN, q.ValidatedCallsign));
                        stringBuilder.Append(AddHeaderElementLogOMTag(Constants.ADIFV_APP_LOGOM_MAN_DATETIME, q.ManualDateTime));
                        stringBuilder.Append(AddHeaderElementLogOMTag(Constants.ADIFV_APP_LOGOM_MOBILE, q.Mobile));//LogOM extension to manage mobile
                        stringBuilder.Append(AddHeaderElementLogOMTag(Constants.ADIFV_APP_LOGOM_QRP, q.Qrp));//LogOM extension to manage qrp
                        stringBuilder.Append(AddHeaderElementLogOMTag(Constants.ADIFV_APP_LOGOM_PORTABLE, q.Portable));//LogOM extension to manage portable
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_MY_ANTENNA, q.MyAntenna));
                        stringBuilder.Append(AddHeaderElementLogOMTag(Constants.ADIFV_APP_LOGOM_CONTEST, q.Contest));//LogOM extension to manage contest
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_SUBMISSION_STATUS, q.SubmissionStatus));//LogOM extension for qso awards submission status
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_CLUBLOG_QSO_UPLOAD_DATE, q.ClubLogQsoUploadDate));
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_CLUBLOG_QSO_UPLOAD_STATUS, q.ClubLogQsoUploadStatus));
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_HRDLOG_QSO_UPLOAD_DATE, q.HrdlogQsoUploadDate));
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_HRDLOG_QSO_UPLOAD_STATUS, q.HrdlogQsoUploadStatus));
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_MY_FISTS, q.MyFists));
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_MY_SOTA_REF, q.MySotaRef));
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_MY_USACA_COUNTIES, q.MyUsacaCounties));
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_MY_VUCC_GRIDS, q.MyVuccGrids));
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_FISTS, q.Fists));
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_FISTSCC, q.FistsCc));
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_SKCC, q.Skcc));
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_AWARD_SUBMITTED, q.AwardSubmitted));
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_AWARD_GRANTED, q.AwardGranted));
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_QRZCOM_QSO_UPLOAD_DATE, q.QrzcomQsoUploadDate));
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_QRZCOM_QSO_UPLOAD_STATUS, q.QrzcomQsoUploadStatus));
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_SOTA_REF, q.SotaRef));
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_USACA_COUNTIES, q.UsacaCounties));
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_VUCC_GRIDS, q.VuccGrids));
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_QSO_AWARDS, q.QsoAwards));//LogOM extension for qso awards
                        // Credits are written a second time in application form through
                        // AddHeaderCreditSubmitted: only codes the award list recognises are kept,
                        // under their internal award code, with unknown codes dropped, unlike the
                        // standard-form credit tags above.
                        stringBuilder.Append(AddHeaderCreditSubmitted(Constants.ADIFV_CREDIT_SUBMITTED, q.CreditSubmitted.ToString()));
                        stringBuilder.Append(AddHeaderCreditSubmitted(Constants.ADIFV_CREDIT_GRANTED, q.CreditGranted.ToString()));
                    }
                    // Every row ends with the record separator and a line break; ImportAdif splits
                    // records on that separator.
                    stringBuilder.AppendLine(Constants.ADIF_RECORD_SEPARATOR);
                    break;
                case (AdifVersion.Version3x):
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ADDRESS, q.Address, string.Empty));//free text //nob4
                    // In this branch an age of "0" counts as unset and is omitted, whereas the
                    // version 2 branch passes an empty default and writes "0".
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_AGE, q.Age, "0")); //number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_A_INDEX, q.AIndex.ToString(), "0"));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ANT_AZ, q.AntAz.ToString(), string.Empty));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ANT_EL, q.AntEl.ToString(), "0"));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ANT_PATH, q.AntPath.ToString(), string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ARRL_SECT, q.ArrlSect.ToString(), string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ARRL_CHECK, q.ArrlCheck.ToString(), string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CLASS, q.TheClass.ToString(), string.Empty));
                    stringBuilder.Append(AddHeaderAwardsActivities(Constants.ADIFV_CREDIT_SUBMITTED, q.CreditSubmitted.ToString()));
                    stringBuilder.Append(AddHeaderAwardsActivities(Constants.ADIFV_CREDIT_GRANTED, q.CreditGranted.ToString()));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_TEN_TEN, q.TenTen.ToString(), "0"));//number
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_STATE, q.State.ToString(), string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_BAND, q.Band, string.Empty));//enum as free text //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_BAND_RX, q.BandRx, string.Empty));//enum as free text //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CALL, q.Call, string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_COMMENT, q.Comment, string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CONT, q.Cont, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CONTACTED_OP, q.ContactedOp, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CONTEST_ID, q.ContestId, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_COUNTRY, q.Country, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CNTY, q.Cnty, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CQZ, q.Cqz.ToString(), "0"));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_DISTANCE, q.Distance.ToString(), "0")); //number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_DXCC, q.Dxcc, string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQ_CALL, q.EqCall, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EMAIL, q.Email, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQSLQSL_RDATE, q.EqslQslrdate, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQSLQSL_SDATE, q.EqslQslsdate, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQSLQSL_RCVD, q.EqslQslRcvd, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQSLQSL_SENT, q.EqslQslSent, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderFrequency(Constants.ADIFV_FREQ, q.Freq.ToString()));//number nob4
                    stringBuilder.Append(AddHeaderFrequency(Constants.ADIFV_FREQ_RX, q.FreqRx.ToString()));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_GRIDSQUARE, q.Gridsquare, string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_IOTA, q.Iota, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_IOTA_ISLAND_ID, q.IotaIslandId, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ITUZ, q.Ituz.ToString(), "0"));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LOTWQSL_RDATE, q.LotwQslrdate, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LOTWQSL_SDATE, q.LotwQslsdate, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LOTWQSL_RCVD, q.LotwQslRcvd, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LOTWQSL_SENT, q.LotwQslSent, string.Empty)); //nob4
                    string modeTemp = string.Empty;
                    // The version 3 table gives back the mode and sets the submode through the out
                    // argument. Both are written, and each is left out when empty.
                    string modeConv = Storage.Storage.TheModeConversionList.InternalToV3(q.Mode, out modeTemp);
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MODE, modeConv, string.Empty));//enum nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SUBMODE3, modeTemp, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_CITY, q.MyCity, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_CNTY, q.MyCnty, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_STATE, q.MyState, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_COUNTRY, q.MyCountry, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_CQZONE, q.MyCqZone.ToString(), "0"));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_GRIDSQUARE, q.MyGridsquare, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_IOTA, q.MyIota, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_IOTA_ISLAND_ID, q.MyIotaIslandId, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_ITUZONE, q.MyItuZone.ToString(), "0"));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_NAME, q.MyName, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_POSTALCODE, q.MyPostalCode, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_RIG, q.MyRig, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_SIG, q.MySig, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_SIG_INFO, q.MySigInfo, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_STATE, q.MyState, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_STREET, q.MyStreet, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_NAME, q.Name, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_OPERATOR, q.TheOperator, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_OWNER_CALLSIGN, q.OwnerCallsign, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_STATION_CALLSIGN, q.StationCallsign, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PROGRAMID, Constants.PROGRAM_NAME, string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PROGRAMVERSION, Assembly.GetExecutingAssembly().GetName().Version.ToString(), string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSLMSG, q.Qslmsg, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSLRDATE, q.Qslrdate, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSLSDATE, q.Qslsdate, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_RCVD, q.QslRcvd, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_RCVD_VIA, q.QslRcvdVia, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_SENT, q.QslSent, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_SENT_VIA, q.QslSentVia, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_VIA, q.QslVia, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSO_COMPLETE, q.QsoComplete, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSO_DATE, q.QsoDate, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSO_DATE_OFF, q.QsoDateOff, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QTH, q.Qth, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_RSTRCVD, q.RstRcvd, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_RSTSENT, q.RstSent, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_RX_PWR, q.RxPwrDecimal.ToString(), string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SAT_MODE, q.SatMode, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SAT_NAME, q.SatName, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SIG, q.Sig, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SIG_INFO, q.SigInfo, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SRX, q.Srx.ToString(), string.Empty));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SRX_STRING, q.SrxString, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_STX, q.Stx.ToString(), string.Empty));//number nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_STX_STRING, q.StxString, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SWL, q.Swl, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_TIME_OFF, q.TimeOff, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_TIME_ON, q.TimeOn, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderPower(Constants.ADIFV_TX_PWR, q.TxPwrDecimal.ToString()));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_COMMENT, q.Comment, string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQ_CALL, q.EqCall, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_FORCE_INIT, q.ForceInit.ToString(), "0"));//number, LogOM extension needed to validate callsign after init
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_K_INDEX, q.KIndex.ToString(), "0"));//number
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LAT, q.Lat, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LON, q.Lon, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MAX_BURSTS, q.MaxBursts.ToString(), "0"));//number
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MS_SHOWER, q.MsShower.ToString(), string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_LAT, q.MyLat, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_LON, q.MyLon, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_NOTES, q.Notes, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_NR_BURSTS, q.NrBursts.ToString(), "0"));//number
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_NR_PINGS, q.NrPings.ToString(), "0"));//number
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PFX, q.Pfx.ToString(), string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PRECEDENCE, q.Precedence, string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PROP_MODE, q.PropMode, string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PUBLIC_KEY, q.PublicKey, string.Empty));//nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSO_RANDOM, q.QsoRandom, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_RIG, q.Rig, string.Empty)); //nob4
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SFI, q.Sfi.ToString(), string.Empty));//number nob4
                    // These lists are written with the standard field prefix regardless of
                    // pureAdif, so even pure version 3 rows carry them; the version 2 branch
                    // writes the same lists only in non-pure mode, with the application prefix.
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_APP_LOGOM_CLUBLOG_QSO_UPLOAD_DATE, q.ClubLogQsoUploadDate, string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_APP_LOGOM_CLUBLOG_QSO_UPLOAD_STATUS, q.ClubLogQsoUploadStatus, string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_APP_LOGOM_HRDLOG_QSO_UPLOAD_DATE, q.HrdlogQsoUploadDate, string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_APP_LOGOM_HRDLOG_QSO_UPLOAD_STATUS, q.HrdlogQsoUploadStatus, string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_APP_LOGOM_MY_FISTS, q.MyFists, string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_APP_LOGOM_MY_SOTA_REF, q.MySotaRef, string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_APP_LOGOM_MY_USACA_COUNTIES, q.MyUsacaCounties, string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_APP_LOGOM_MY_VUCC_GRIDS, q.MyVuccGrids, string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_APP_LOGOM_FISTS, q.Fists, string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_APP_LOGOM_FISTSCC, q.FistsCc, string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_APP_LOGOM_SKCC, q.Skcc, string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_APP_LOGOM_AWARD_SUBMITTED, q.AwardSubmitted, string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_APP_LOGOM_AWARD_GRANTED, q.AwardGranted, string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_APP_LOGOM_QRZCOM_QSO_UPLOAD_DATE, q.QrzcomQsoUploadDate, string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_APP_LOGOM_QRZCOM_QSO_UPLOAD_STATUS, q.QrzcomQsoUploadStatus, string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_APP_LOGOM_SOTA_REF, q.SotaRef, string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_APP_LOGOM_USACA_COUNTIES, q.UsacaCounties, string.Empty));
                    stringBuilder.Append(AddHeaderElement(Constants.ADIFV_APP_LOGOM_VUCC_GRIDS, q.VuccGrids, string.Empty));
                    // The non-pure block here is shorter than in version 2 because the award,
                    // reference and upload-status lists were already written above.
                    if (!pureAdif)
                    {
                        stringBuilder.AppendLine(AddHeaderElementLogOMTag(Constants.ADIFV_APP_LOGOM_VALIDATED_CALLSIGN, q.ValidatedCallsign));
                        stringBuilder.Append(AddHeaderElementLogOMTag(Constants.ADIFV_APP_LOGOM_MAN_DATETIME, q.ManualDateTime));
                        stringBuilder.Append(AddHeaderElementLogOMTag(Constants.ADIFV_APP_LOGOM_MOBILE, q.Mobile));//LogOM extension to manage mobile
                        stringBuilder.Append(AddHeaderElementLogOMTag(Constants.ADIFV_APP_LOGOM_QRP, q.Qrp));//LogOM extension to manage qrp
                        stringBuilder.Append(AddHeaderElementLogOMTag(Constants.ADIFV_APP_LOGOM_PORTABLE, q.Portable));//LogOM extension to manage portable
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_MY_ANTENNA, q.MyAntenna));
                        stringBuilder.Append(AddHeaderElementLogOMTag(Constants.ADIFV_APP_LOGOM_CONTEST, q.Contest));//LogOM extension to manage contest
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_SUBMISSION_STATUS, q.SubmissionStatus));//LogOM extension for qso awards submission status
                        stringBuilder.Append(AddHeaderMultipleElements(Constants.ADIFV_APP_LOGOM_QSO_AWARDS, q.QsoAwards));//LogOM extension for qso awards
                        stringBuilder.Append(AddHeaderCreditSubmitted(Constants.ADIFV_CREDIT_SUBMITTED, q.CreditSubmitted.ToString()));
                        stringBuilder.Append(AddHeaderCreditSubmitted(Constants.ADIFV_CREDIT_GRANTED, q.CreditGranted.ToString()));
                    }
                    stringBuilder.AppendLine(Constants.ADIF_RECORD_SEPARATOR);
                    break;
            }
        }

        #region Private - Export from QSO

        /// <summary>
        /// AddHeaderElement
        /// </summary>
        /// <param name="header"></param>
        /// <param name="element"></param>
        /// <param name="defaultValue"></param>
        /// <returns></returns>
        private string AddHeaderElement(string header, string element, string defaultValue)
        {
            // Returns one complete field: prefix, upper-cased trimmed name, length separator,
            // value length, closing marker, value, then the field terminator constant. Empty
            // input, or a value equal to defaultValue, returns an empty string so the caller's
            // Append adds nothing. Any exception, for instance a null header on ToUpper, is
            // swallowed and the field is simply dropped.
            try
            {
                // The default is compared against the raw value before trimming, so " 0" with a
                // default of "0" does not match and is written as "0".
                if (String.IsNullOrEmpty(element) || element == defaultValue)
                {
                    return string.Empty;
                }
                else
                {
                    // Angle brackets become spaces and the length is counted after trimming and
                    // replacing, so the declared length always matches the characters that follow
                    // and no bracket in a value can start a tag. Example: " A<B " becomes "A B"
                    // with length 3.
                    element = element.Trim().Replace('<', ' ').Replace('>', ' ');
                    return Constants.ADIFV_SEP_CHAR + header.ToUpper().Trim() +
                           Constants.ADIFV_SEPARATOR + element.Length.ToString() +
                           Constants.ADIF_SEP_CHAR_CLOSE + element + Constants.ADIFV_RECORD_SEPARATOR;
                }
            }
            catch
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// AddHeaderFrequency
        /// </summary>
        /// <param name="header"></param>
        /// <param name="element">Frequency in kHz</param>
        /// <returns></returns>
        private string AddHeaderFrequency(string header, string element)
        {
            // Converts a stored kHz value into MHz text for the tag. Empty input, text
            // Functions.IsNumeric rejects, and any parse failure all drop the field. The ADIF
            // separator is turned into the culture's separator before parsing and back again for
            // output, so the result is the same under cultures that use a comma.
            try
            {
                if (string.IsNullOrEmpty(element) || !Functions.IsNumeric(element))
                {
                    return string.Empty;
                }

                // Worked example: element "14074" parses to 14074, divided by 1000 gives 14.074,
                // whose text is 6 characters long, so the tag declares 6 and carries 14.074 with
                // the ADIF separator.
                decimal frequency = decimal.Parse(element.Replace(Constants.ADIF_FREQUENCY_SEPARATOR, CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)) / 1000;
                return string.Concat(Constants.ADIFV_SEP_CHAR, header.ToUpper().Trim(), Constants.ADIFV_SEPARATOR,
                    frequency.ToString().Trim().Length.ToString(), Constants.ADIF_SEP_CHAR_CLOSE,
                    frequency.ToString().Trim().Replace(CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, Constants.ADIF_FREQUENCY_SEPARATOR),
                    Constants.ADIFV_RECORD_SEPARATOR);
            }
            catch
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// AddHeaderPower
        /// </summary>
        /// <param name="header"></param>
        /// <param name="element"></param>
        /// <returns></returns>
        private string AddHeaderPower(string header, string element)
        {
            // Same shape as AddHeaderFrequency without the division by 1000. Because there is no
            // default check, a zero power passes IsNumeric and is written as "0"; only empty,
            // non-numeric or unparsable text drops the field.
            try
            {
                if (string.IsNullOrEmpty(element) || !Functions.IsNumeric(element))
                {
                    return string.Empty;
                }

                decimal power = decimal.Parse(element.Replace(Constants.ADIF_FREQUENCY_SEPARATOR, CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator));
                return string.Concat(Constants.ADIFV_SEP_CHAR, header.ToUpper().Trim(), Constants.ADIFV_SEPARATOR,
                    power.ToString().Trim().Length.ToString(), Constants.ADIF_SEP_CHAR_CLOSE,
                    power.ToString().Trim().Replace(CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, Constants.ADIF_FREQUENCY_SEPARATOR),
                    Constants.ADIFV_RECORD_SEPARATOR);
            }
            catch
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// AddHeaderElement
        /// </summary>
        /// <param name="header"></param>
        /// <param name="element"></param>
        /// <returns></returns>
        private string AddHeaderElement(string header, bool element)
        {
            // Boolean fields are never omitted: true and false each produce a tag, built from the
            // field prefix, the upper-cased name and one of two fixed suffix constants.
            if (element)
            {
                return Constants.ADIFV_SEP_CHAR + header.ToUpper().Trim() + Constants.ADIFV_SEP_TRUE;
            }
            else
            {
                return Constants.ADIFV_SEP_CHAR + header.ToUpper().Trim() + Constants.ADIFV_SEP_FALSE;
            }
        }

        /// <summary>
        /// AddHeaderElementLogOMTag
        /// </summary>
        /// <param name="header"></param>
        /// <param name="element"></param>
        /// <returns></returns>
        private string AddHeaderElementLogOMTag(string header, bool element)
        {
            // Same as the boolean AddHeaderElement but with the application tag prefix;
            // SetAdifSingleRow uses it for the flags in non-pure output, and AssignHeaderToken
            // reads them back through ConvertStringToBool.
            if (element)
            {
                return Constants.ADIFV_SEP_TAG + header.ToUpper().Trim() + Constants.ADIFV_SEP_TRUE;
            }
            else
            {
                return Constants.ADIFV_SEP_TAG + header.ToUpper().Trim() + Constants.ADIFV_SEP_FALSE;
            }
        }

        /// <summary>
        /// AddHeaderElement
        /// </summary>
        /// <param name="header"></param>
        /// <param name="element"></param>
        /// <returns></returns>
        private string AddHeaderElement(string header, List<string> element)
        {
            // Joins the list with ';' through Functions.ListToString, then removes the field
            // prefix and closing marker strings from the result instead of turning them into
            // spaces. It has no empty check, so whatever the join yields is written, even nothing
            // as a zero-length tag, and it uses the application prefix.
            string elementValue;
            try
            {
                elementValue = Functions.ListToString(element, ';');
                elementValue = elementValue.Trim().Replace(Constants.ADIFV_SEP_CHAR, string.Empty).Replace(Constants.ADIF_SEP_CHAR_CLOSE, string.Empty);
                return Constants.ADIFV_SEP_TAG + header.ToUpper().Trim() + Constants.ADIFV_SEPARATOR + elementValue.Length.ToString() +
                       Constants.ADIF_SEP_CHAR_CLOSE + elementValue + Constants.ADIFV_RECORD_SEPARATOR;
            }
            catch
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// AddHeaderMultipleElements
        /// </summary>
        /// <param name="header"></param>
        /// <param name="element"></param>
        /// <returns></returns>
        private string AddHeaderMultipleElements(string header, string element)
        {
            // Same framing as the string AddHeaderElement but with the application tag prefix and
            // no default value: only null or empty input is skipped, so a value of "0" is still
            // written.
            if (String.IsNullOrEmpty(element))
            {
                return string.Empty;
            }
            else
            {
                element = element.Trim().Replace('<', ' ').Replace('>', ' ');
                return Constants.ADIFV_SEP_TAG + header.ToUpper().Trim() +
                       Constants.ADIFV_SEPARATOR + element.Length.ToString() +
                       Constants.ADIF_SEP_CHAR_CLOSE + element + Constants.ADIFV_RECORD_SEPARATOR;
            }
        }

        /// <summary>
        /// AddHeaderAwardsActivities
        /// </summary>
        /// <param name="header"></param>
        /// <param name="element"></param>
        /// <returns></returns>
        private string AddHeaderAwardsActivities(string header, string element) 
        {
            List<string> tempList;
            Award award;
            // Normalises a comma-separated award list for a standard credit field. The whole list
            // is trimmed and upper-cased, then each entry is looked up by award code: a known
            // award contributes its ADIF value, an unknown entry is kept as written, and repeats
            // are dropped, the first occurrence fixing the order. Any exception drops the field.
            try
            {
                if (string.IsNullOrEmpty(element))
                {
                    return string.Empty;
                }

                string elementTrimmed = element.Trim().ToUpper();
                List<string> inizialElements = elementTrimmed.Split(',').ToList();
                tempList = new List<string>();

                foreach (var item in inizialElements)
                {
                    // Worked example: for "a,x,a", where A is a known award whose ADIF value is V
                    // and X is unknown, the list becomes V then X; the second A adds nothing
                    // because V is already present.
                    award = Storage.Storage.AwardsList.GetByAwardCode(item);
                    if (award.Valid)
                    {
                        // A known award whose ADIF value is blank contributes nothing to the list.
                        if (!tempList.Contains(award.AdifValue.ToUpper().Trim()) && !string.IsNullOrEmpty(award.AdifValue.Trim()))
                        {
                            tempList.Add(award.AdifValue.ToUpper().Trim());
                        }
                    }
                    else
                    {
                        if (!tempList.Contains(item.Trim()))
                            tempList.Add(item.Trim());
                    }
                }

                // Manual join: the category separator goes only between entries, never before the
                // first or after the last.
                element = string.Empty;
                foreach (string awardsActivity in tempList)
                {
                    if (element.Length > 0)
                    {
                        element = element + Constants.ADIF_CAT_SEPARATOR;
                    }

                    element = element + awardsActivity;
                }

                // Brackets are neutralised after the join, as in the string writer, and the
                // declared length is that of the joined text.
                element = element.Trim().Replace('<', ' ').Replace('>', ' ');
                return string.Concat(Constants.ADIFV_SEP_CHAR, header.ToUpper().Trim(), Constants.ADIFV_SEPARATOR, element.Length.ToString(), Constants.ADIF_SEP_CHAR_CLOSE, element, Constants.ADIFV_RECORD_SEPARATOR);
            }
            catch
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// AddHeaderCreditSubmitted
        /// </summary>
        /// <param name="header"></param>
        /// <param name="element"></param>
        /// <returns></returns>
        private string AddHeaderCreditSubmitted(string header, string element)
        {
            List<string> awardCodes;
            Award award;
            // Application-form counterpart of AddHeaderAwardsActivities: only entries the award
            // list recognises survive, under their internal AwardCode, upper-cased and
            // deduplicated, and the tag uses the application prefix. A list made only of unknown
            // codes still produces a tag, with length 0, because only empty input returns early.
            try
            {
                if (string.IsNullOrEmpty(element))
                {
                    return string.Empty;
                }

                string etrimmed = element.Trim().ToUpper();
                List<string> awards = etrimmed.Split(',').ToList();
                awardCodes = new List<string>();

                foreach (var currentAward in awards)
                {
                    award = Storage.Storage.AwardsList.GetByAwardCode(currentAward);
                    if ((award.Valid) && (!awardCodes.Contains(award.AwardCode.ToUpper().Trim())))
                    {
                        awardCodes.Add(award.AwardCode.ToUpper().Trim());
                    }
                }

                element = string.Empty;
                foreach (string tempAward in awardCodes)
                {
                    if (element.Length > 0)
                    {
                        element = element + Constants.ADIF_CAT_SEPARATOR;
                    }

                    element = element + tempAward;
                }

                element = element.Trim().Replace('<', ' ').Replace('>', ' ');
                return string.Concat(Constants.ADIFV_SEP_TAG, header.ToUpper().Trim(), Constants.ADIFV_SEPARATOR, element.Length.ToString(), Constants.ADIF_SEP_CHAR_CLOSE, element, Constants.ADIFV_RECORD_SEPARATOR);
            }
            catch
            {
                return string.Empty;
            }
        }
        #endregion
        #endregion

        #region Public - Import ADIF files

        /// <summary>
        /// Parses a whole ADIF text into a new Log. The country-lookup flag turns on an external
        /// lookup per record, with historic and fullChecks passed through to it. Records that fail
        /// are logged, reported and left out; a failure outside the record loop logs the input and
        /// returns an empty Log.
        /// </summary>
        public Log ImportAdif(string adif, bool fixMissingCountry, bool historic, bool fullChecks)
        {
            // Count of records already stored, passed to WorkedEvent. It rises only when a record
            // is finished, so messages about a record's fields carry the number of records stored
            // before it.
            int j;
            try
            {
                LogWriter.Write("OperationImportAdiStart", LogWriter.Log4OmLogLevel.INFO);

                // Input already holding ADIF_HEADER_MARKER is rejected because the next steps turn
                // each end-of-header tag into that marker and search for its first occurrence; an
                // existing one would be taken as the header's end. The thrown exception goes to
                // the outer catch, which returns an empty Log.
                if (adif.Contains(Constants.ADIF_HEADER_MARKER))
                {
                    throw new Exception("OperationImportAdiTryToReadADIFHeader");
                }

                // Starts as "2.2"; when the version field name appears, the one character ten
                // positions past where that name starts replaces it. The value only chooses the
                // order of the mode lookups below, where the version 2 first order runs only while
                // it still equals "2.2".
                string adifVersion = "2.2";
                if (adif.Contains(Constants.ADIFV_ADIF_VER))
                {
                    adifVersion = adif.Substring(adif.IndexOf(Constants.ADIFV_ADIF_VER) + 10, 1);
                }

                bool isnew = true;
                QSO q = null;
                int iHeaderCharCountStart = 0;
                string chunkData = string.Empty;
                string headerToken = string.Empty;
                Log log = new Log();
                // Seed for QsoId: the current UTC time, moved forward for each stored record.
                DateTime tempDateTime = DateTime.UtcNow;
                string headerBodySplitter = string.Empty;

                j = 0;

                // Replace is case-sensitive, so only the upper-case spelling of the end-of-header
                // tag is turned into the marker.
                adif = adif.Replace("<EOH>", Constants.ADIF_HEADER_MARKER);
                string adifWithoutHeader = string.Empty;

                // With a header, parsing starts a fixed five characters past the marker's index;
                // without one it starts at the first tag marker, skipping any leading free text.
                // Text containing no tag marker at all makes Substring throw, and the outer catch
                // returns an empty Log.
                if (adif.Contains(Constants.ADIF_HEADER_MARKER))
                    adifWithoutHeader = adif.Substring(adif.IndexOf(Constants.ADIF_HEADER_MARKER) + 5);
                else
                    adifWithoutHeader = adif.Substring(adif.IndexOf(Constants.ADIFV_SEP_CHAR));

                // Records are cut at the record separator, used as a regular expression and
                // matched case-insensitively, so upper- and lower-case forms both end a record;
                // the resulting pieces no longer contain it.
                string[] chunks = Regex.Split(adifWithoutHeader, Constants.ADIF_RECORD_SEPARATOR, RegexOptions.IgnoreCase | RegexOptions.Compiled);

                foreach (var c in chunks)
                {
                    // Blank pieces, such as the whitespace after the last record, are skipped.
                    if (!string.IsNullOrEmpty(c.Trim()))
                    {
                        // The separator taken out by the split is put back so the piece loop below
                        // ends on it and finishes the record; trailing text after the last
                        // separator therefore also becomes a record if it holds tags.
                        chunkData = c.Trim() + Constants.ADIF_RECORD_SEPARATOR;

                        try
                        {
                            // A new QSO for each record; the finally block below sets q to null
                            // once the record has been handled.
                            q = new QSO();
                            isnew = false;
                            iHeaderCharCountStart = 0;

                            // Consumes the record one tag at a time. Each pass cuts from the first
                            // tag marker to just before the next, so a piece holds one tag, its
                            // value and any trailing whitespace. When the remaining text, trimmed,
                            // equals the separator, all of it becomes the piece and removing it
                            // ends the loop. A piece with no later tag marker that is not the
                            // separator makes Substring throw, and the record is dropped.
                            while (chunkData.Length > 0)
                            {
                                iHeaderCharCountStart = 0;
                                if (chunkData.Trim() != Constants.ADIF_RECORD_SEPARATOR)
                                {
                                    int startIndex = chunkData.IndexOf(Constants.ADIFV_SEP_CHAR, iHeaderCharCountStart);
                                    headerBodySplitter = chunkData.Substring(startIndex, chunkData.IndexOf(Constants.ADIFV_SEP_CHAR, startIndex + 1) - startIndex);
                                }
                                else
                                {
                                    headerBodySplitter = chunkData;
                                }
                                // The piece is removed from the front by its length; the record
                                // was trimmed above, so its text starts at a tag marker and the
                                // two line up.
                                chunkData = chunkData.Substring(headerBodySplitter.Length);
                                // A trailing CR LF is removed from the piece; GetHeaderToken also
                                // trims the value.
                                if (headerBodySplitter.EndsWith("\r\n"))
                                {
                                    headerBodySplitter = headerBodySplitter.Substring(0, headerBodySplitter.Length - 2);
                                }

                                string elementValue = string.Empty;

                                // Anything but the bare separator is parsed as a field. The
                                // separator itself is turned into the end-of-record token so both
                                // paths meet in the test below.
                                if (headerBodySplitter != Constants.ADIF_RECORD_SEPARATOR)
                                {
                                    try
                                    {
                                        headerToken = GetHeaderToken(headerBodySplitter.Trim(), out elementValue);
                                        if (Storage.Storage.DebugMode)
                                        {
                                            LogWriter.Write("Splitting: " + headerBodySplitter.Trim() +
                                                " - iHeader: " + headerToken +
                                                " - element: " + elementValue,
                                                LogWriter.Log4OmLogLevel.DEBUG);
                                        }
                                    }
                                    catch (Exception ex)
                                    {
                                        // Reported with the call read so far for this record and
                                        // the raw piece, then logged; the record carries on
                                        // without this tag.
                                        WorkedEvent?.Invoke(j, "OperationImportAdiError" + q.Call.ToString() + Constants.ADIFV_RECORD_SEPARATOR + headerBodySplitter);

                                        LogWriter.Write("OperationImportAdiSingleTagError" + q.Call.ToString() + Constants.ADIFV_RECORD_SEPARATOR + headerBodySplitter, ex);
                                        // The text was already shortened before parsing, so
                                        // continue moves on to the next piece instead of retrying
                                        // this one.
                                        continue;
                                    }
                                }
                                else
                                {
                                    headerToken = Constants.ADIF_REC_EOR;
                                }

                                // End of record: the QSO is finished, then added to the Log.
                                if (headerToken == Constants.ADIF_REC_EOR)
                                {
                                    isnew = false;

                                    if (q != null)
                                    {
                                        // Each stored record moves the clock one hundredth of a
                                        // second past the UTC start time, the step the id format
                                        // keeps, so consecutive records get distinct QsoId values.
                                        tempDateTime = tempDateTime.AddMilliseconds(10);
                                        q.QsoId = Int64.Parse(tempDateTime.ToString("yyyyMMddHHmmssff"));
                                        // Every imported record is marked as validated and dirty
                                        // before it is added.
                                        q.ValidatedCallsign = true;
                                        q.Dirty = true;
                                        // Contest is set true when any serial or exchange field or
                                        // the contest id is non-empty, even if an application
                                        // contest tag read earlier said false; it is never set
                                        // false here.
                                        if (!string.IsNullOrEmpty(q.Srx) || !string.IsNullOrEmpty(q.SrxString) || !string.IsNullOrEmpty(q.Stx) || !string.IsNullOrEmpty(q.StxString) || !string.IsNullOrEmpty(q.ContestId))
                                        {
                                            q.Contest = true;
                                        }

                                        // Mode normalisation: a mode already in the internal list
                                        // with no submode is kept as it is. Otherwise both
                                        // conversion tables are tried, the version 2 or version 3
                                        // table first depending on adifVersion, and the original
                                        // text is restored when neither yields a listed mode.
                                        string originalMode = q.Mode;
                                        if (!(Storage.Storage.TheModeList.Contains(q.Mode) && String.IsNullOrEmpty(q.SubMode)))
                                        {
                                            // A submode switches adifVersion to the version 3
                                            // text, and because the variable lives outside the
                                            // record loop, every later record in the same call
                                            // then takes the version 3 first order too.
                                            if (!String.IsNullOrEmpty(q.SubMode))
                                            {
                                                adifVersion = Constants.ADIF_VERSION_3;
                                            }

                                            // Example: with adifVersion still "2.2", a mode X not
                                            // in the list and no submode, V2ToInternal is tried,
                                            // then V3ToInternal with the empty submode, and if the
                                            // result is still not listed the mode goes back to X.
                                            if (adifVersion == "2.2")
                                            {
                                                q.Mode = Storage.Storage.TheModeConversionList.V2ToInternal(q.Mode);
                                                if (!Storage.Storage.TheModeList.Contains(q.Mode))
                                                {
                                                    q.Mode = Storage.Storage.TheModeConversionList.V3ToInternal(q.Mode, q.SubMode);
                                                }

                                                if (!Storage.Storage.TheModeList.Contains(q.Mode))
                                                {
                                                    q.Mode = originalMode;
                                                }
                                            }
                                            else
                                            {
                                                q.Mode = Storage.Storage.TheModeConversionList.V3ToInternal(q.Mode, q.SubMode);
                                                if (!Storage.Storage.TheModeList.Contains(q.Mode))
                                                {
                                                    q.Mode = Storage.Storage.TheModeConversionList.V2ToInternal(q.Mode);
                                                }

                                                if (!Storage.Storage.TheModeList.Contains(q.Mode))
                                                {
                                                    q.Mode = originalMode;
                                                }
                                            }
                                        }

                                        // The submode has been folded into Mode by the lookups, so
                                        // it is cleared before the record is stored.
                                        q.SubMode = string.Empty;

                                        q.Action = QsoAction.Modify;
                                        // SetQSODefaults fills only empty QSL statuses from the
                                        // user configuration, so statuses present in the file are
                                        // kept.
                                        SetQSODefaults(q);

                                        // Optional lookup of country data for the call and date.
                                        // The old DXCC and country are kept to report what the
                                        // lookup changed; a country change is reported only when
                                        // the DXCC stayed the same, so one record produces at most
                                        // one such message.
                                        if (fixMissingCountry)
                                        {
                                            string oldDxcc = q.Dxcc;
                                            string oldCountry = q.Country;
                                            SharedFunctionsManagement.GetExternalInformations(q, q.Call, q.QsoDate, fullChecks, fullChecks, fullChecks, historic);
                                            if (oldDxcc != q.Dxcc)
                                            {
                                                WorkedEvent?.Invoke(j, q.LogInformations() + "OperationImportAdiFixDXCC" + oldDxcc + "Dest" + q.Dxcc);
                                            }

                                            if ((oldCountry != q.Country) && (oldDxcc == q.Dxcc))
                                            {
                                                WorkedEvent?.Invoke(j, q.LogInformations() + "OperationImportAdiFixCountry" + oldCountry + "Dest" + q.Country);
                                            }
                                        }

                                        try
                                        {
                                            // j++ passes the value before incrementing, so the
                                            // first stored record is reported as 0; handler
                                            // exceptions are ignored here.
                                            WorkedEvent?.Invoke(j++, string.Empty);
                                        }
                                        catch { }

                                        // A missing station callsign is taken from the operator
                                        // field when that is set.
                                        if (string.IsNullOrEmpty(q.StationCallsign) && (!string.IsNullOrEmpty(q.TheOperator)))
                                        {
                                            q.StationCallsign = q.TheOperator.ToString();
                                        }

                                        // The QSO joins the Log only here, at its record
                                        // separator; a QSO started afterwards is discarded unless
                                        // another separator follows in the same piece of text.
                                        log.Add(q);
                                    }

                                    q = new QSO();
                                }
                                else if ((elementValue != string.Empty) && !isnew)
                                {
                                    // Tags with an empty value never reach this branch, so an
                                    // empty tag does not clear a field set earlier.
                                    // AssignHeaderToken returns warning text through its out
                                    // parameter, which is forwarded to WorkedEvent; a tag that
                                    // throws is skipped without failing the record.
                                    try
                                    {
                                        string logInformation;
                                        AssignHeaderToken(q, headerToken, elementValue, out logInformation);
                                        if (!string.IsNullOrEmpty(logInformation))
                                        {
                                            WorkedEvent?.Invoke(j, q.LogInformations() + logInformation);
                                        }
                                    }
                                    catch { }
                                }
                            }

                        }
                        catch (Exception ex)
                        {
                            // A record that throws anywhere in its piece loop is logged with its
                            // raw text, reported, and left out of the Log; the outer loop
                            // continues with the next record.
                            LogWriter.Write("OperationImportAdiSingleQsoError" + c.Trim(), ex);
                            WorkedEvent?.Invoke(j, q.LogInformations() + "OperationImportAdiSingleQsoError" + c.Trim());
                        }
                        finally
                        {
                            q = null;
                        }

                    }
                }

                LogWriter.Write("OperationImportAdiEnd", LogWriter.Log4OmLogLevel.INFO);
                return log;
            }
            catch (Exception ex)
            {
                LogWriter.Write("OperationImportAdiFatalError", ex);
                // After a fatal error the whole input text is written at debug level, then an
                // empty Log is returned.
                LogWriter.Write(adif, LogWriter.Log4OmLogLevel.DEBUG);
                return new Log();
            }
        }

        /// <summary>
        /// Parses text for one record into a single QSO using the same piece loop over the whole
        /// string, without splitting on record separators. Every tag updates the same QSO and each
        /// separator finishes it in place, so several records merge into one QSO. Text without a
        /// separator returns the QSO with its fields set but none of the finishing steps. Failures
        /// set IsError instead of throwing.
        /// </summary>
        public QSO ImportSingleQSOFromAdif(string adif)
        {
            int j;
            try
            {
                LogWriter.Write("OperationImportAdiSingleQsoStart", LogWriter.Log4OmLogLevel.INFO);

                QSO q = new QSO();
                int iHeaderCharCountStart = 0;
                string header = string.Empty;
                DateTime tempDateTime = DateTime.UtcNow;

                string elementValue = string.Empty;
                string headerBodySplitter = string.Empty;
                j = 0;

                LogWriter.Write(adif, LogWriter.Log4OmLogLevel.VERBOSE);
                string qsoChunk = adif;

                try
                {
                    // Same cutting rule as in ImportAdif; a piece with no later tag marker that is
                    // not the separator throws, which ends parsing and returns the partly filled
                    // QSO marked as an error.
                    while (qsoChunk.Length > 0)
                    {
                        iHeaderCharCountStart = 0;
                        if (qsoChunk.Trim() != Constants.ADIF_RECORD_SEPARATOR)
                        {
                            int startIndex = qsoChunk.IndexOf(Constants.ADIFV_SEP_CHAR, iHeaderCharCountStart);
                            headerBodySplitter = qsoChunk.Substring(startIndex, qsoChunk.IndexOf(Constants.ADIFV_SEP_CHAR, startIndex + 1) - startIndex);
                        }
                        else
                        {
                            headerBodySplitter = qsoChunk;
                        }
                        qsoChunk = qsoChunk.Substring(headerBodySplitter.Length);
                        if (headerBodySplitter.EndsWith("\r\n"))
                        {
                            headerBodySplitter = headerBodySplitter.Substring(0, headerBodySplitter.Length - 2);
                        }

                        elementValue = string.Empty;

                        if (headerBodySplitter != Constants.ADIF_RECORD_SEPARATOR)
                        {
                            try
                            {
                                header = GetHeaderToken(headerBodySplitter.Trim(), out elementValue);
                                if (Storage.Storage.DebugMode)
                                {
                                    LogWriter.Write("Splitting: " + headerBodySplitter.Trim() +
                                        " - iHeader: " + header +
                                        " - element: " + elementValue,
                                        LogWriter.Log4OmLogLevel.DEBUG);
                                }
                            }
                            catch (Exception ex1)
                            {
                                WorkedEvent?.Invoke(j, "OperationImportAdiError" + q.Call.ToString() + Constants.ADIFV_RECORD_SEPARATOR + headerBodySplitter);

                                LogWriter.Write("OperationImportAdiSingleTagError" + q.Call.ToString() + Constants.ADIFV_RECORD_SEPARATOR + headerBodySplitter, ex1);
                                continue;
                            }
                        }
                        else
                        {
                            header = Constants.ADIF_REC_EOR;
                        }

                        if (header == Constants.ADIF_REC_EOR)
                        {
                            // One millisecond is added and the id keeps hundredths of a second: a
                            // clock of 14:30:45.678 becomes .679 and the id ends in 14304567 after
                            // the date digits. Sixteen digits fit easily in Int64.
                            tempDateTime = tempDateTime.AddMilliseconds(1);
                            q.QsoId = Int64.Parse(tempDateTime.ToString("yyyyMMddHHmmssff"));
                            q.ValidatedCallsign = true;
                            q.Dirty = true;

                            // Setting Mode using other lists 
                            string originalMode = q.Mode;
                            // Here the lookup order follows the submode rather than a version
                            // number: without a submode the version 2 table is tried first, with
                            // one the version 3 table first, and the original text comes back if
                            // neither yields a listed mode. SubMode is not cleared afterwards.
                            if (!(Storage.Storage.TheModeList.Contains(q.Mode) && String.IsNullOrEmpty(q.SubMode)))
                            {
                                if (string.IsNullOrEmpty(q.SubMode))
                                {
                                    q.Mode = Storage.Storage.TheModeConversionList.V2ToInternal(q.Mode);
                                    if (!Storage.Storage.TheModeList.Contains(q.Mode))
                                    {
                                        q.Mode = Storage.Storage.TheModeConversionList.V3ToInternal(q.Mode, string.Empty);
                                    }

                                    if (!Storage.Storage.TheModeList.Contains(q.Mode))
                                    {
                                        q.Mode = originalMode;
                                    }
                                }
                                else
                                {
                                    q.Mode = Storage.Storage.TheModeConversionList.V3ToInternal(q.Mode, q.SubMode);
                                    if (!Storage.Storage.TheModeList.Contains(q.Mode))
                                    {
                                        q.Mode = Storage.Storage.TheModeConversionList.V2ToInternal(q.Mode);
                                    }

                                    if (!Storage.Storage.TheModeList.Contains(q.Mode))
                                    {
                                        q.Mode = originalMode;
                                    }
                                }
                            }

                            // Unlike ImportAdif, the external lookup always runs here, with the
                            // arguments true, true, true and false, and it runs before
                            // SetQSODefaults.
                            SharedFunctionsManagement.GetExternalInformations(q, q.Call, q.QsoDate, true, true, true, false);
                            SetQSODefaults(q);

                            if (!string.IsNullOrEmpty(q.Srx) || !string.IsNullOrEmpty(q.SrxString) || !string.IsNullOrEmpty(q.Stx) || !string.IsNullOrEmpty(q.StxString) || !string.IsNullOrEmpty(q.ContestId))
                            {
                                q.Contest = true;
                            }

                            q.Action = QsoAction.Modify;

                            // A last mode adjustment through Common.Functions that only this
                            // single-record path applies.
                            q.Mode = Common.Functions.FixModeToInternal(q.Mode);

                            try
                            {
                                WorkedEvent?.Invoke(j++, string.Empty);
                            }
                            catch { }
                        }

                        else if (elementValue != string.Empty)
                        {
                            // Tags with an empty value are ignored, so an empty tag never clears a
                            // field already set; warnings from AssignHeaderToken go to
                            // WorkedEvent, and a tag that throws is skipped.
                            try
                            {
                                string logInformation;
                                AssignHeaderToken(q, header, elementValue, out logInformation);
                                if (!string.IsNullOrEmpty(logInformation))
                                {
                                    WorkedEvent?.Invoke(j, q.LogInformations() + logInformation);
                                }
                            }
                            catch { }
                        }
                    }
                }
                catch (Exception ex2)
                {
                    // Parsing stops at the first piece that throws outside a field's own handler;
                    // the partly filled QSO is still returned, with IsError set so callers can
                    // tell it apart.
                    LogWriter.Write("GetAdifSingleRowSavedError" + qsoChunk, LogWriter.Log4OmLogLevel.ERROR, ex2);
                    q.IsError = true;
                }

                return q;
            }
            catch (Exception ex)
            {
                LogWriter.Write("GetAdifSingleRowFatalError", ex);
                // A new QSO with IsError set is returned, so the method never returns null.
                QSO toreturn = new QSO();
                toreturn.IsError = true;
                return toreturn;
            }
        }

        /// <summary>
        /// Stores one tag value on the QSO according to the upper-cased tag name; only the name is
        /// upper-cased, while the value keeps its case unless a case changes it. Unknown names fall
        /// to the empty default case and are ignored. Numeric fields use TryParse, so unreadable
        /// numbers become 0 instead of failing. Any exception is logged and rethrown, and both
        /// importers catch it and skip the tag.
        /// </summary>
        private void AssignHeaderToken(QSO q, string header, string element, out string logInformation)
        {
            logInformation = string.Empty;
            try
            {
                switch (header.ToUpper())
                {
                    default:
                        break;
                    case (Constants.ADIFV_ADDRESS):
                        q.Address = element;
                        break;
                    case (Constants.ADIFV_AGE):
                        q.Age = element;
                        break;
                    case (Constants.ADIFV_A_INDEX):
                        {
                            int i = 0;
                            int.TryParse(element, out i);
                            q.AIndex = i;
                            break;
                        }

                    // Azimuth is parsed as a decimal and then truncated toward zero by the int
                    // cast, so 123.7 becomes 123.
                    case (Constants.ADIFV_ANT_AZ):
                        {
                            decimal i = 0;
                            decimal.TryParse(element, out i);
                            q.AntAz = (int)i;
                            break;
                        }
                    case (Constants.ADIFV_ANT_EL):
                        {
                            int i = 0;
                            int.TryParse(element, out i);
                            q.AntEl = i;
                            break;
                        }
                    // Antenna path, ARRL section and band are lower-cased on import; most other
                    // text fields keep the case they arrive in.
                    case (Constants.ADIFV_ANT_PATH):
                        q.AntPath = element.ToLower();
                        break;
                    case (Constants.ADIFV_ARRL_SECT):
                        q.ArrlSect = element.ToLower();
                        break;
                    case (Constants.ADIFV_BAND):
                        q.Band = element.ToLower();
                        break;
                    case (Constants.ADIFV_BAND_RX):
                        q.BandRx = element;
                        break;
                    // Call is stored upper-cased, while the suffix tests below run on the value as
                    // received. These tests only ever set flags to true, so an application flag
                    // tag read later in the record replaces them.
                    case (Constants.ADIFV_CALL):
                        q.Call = element.ToUpper();
                        // The mobile suffix sets Mobile, and the mobile QRP suffix, when it also
                        // matches, sets Qrp as well.
                        if (element.EndsWith(Constants.CALLSIGN_MOBILE_TAG))
                        {
                            q.Mobile = true;
                            if (element.EndsWith(Constants.CALLSIGN_MOBILE_QRP_TAG))
                            {
                                q.Qrp = true;
                            }
                        }

                        // This test checks the portable suffix constants and sets Portable. It is
                        // the mirror of the test above, which checks the mobile suffix and sets
                        // Mobile.
                        if ((element.EndsWith(Constants.CALLSIGN_PORTABLE_TAG)) || (element.EndsWith(Constants.CALLSIGN_PORTABLE_QRP_TAG)))
                        {
                            q.Portable = true;
                            if (element.EndsWith(Constants.CALLSIGN_MOBILE_QRP_TAG))
                            {
                                q.Qrp = true;
                            }
                        }

                        // A second pass keyed on the mobile QRP suffix sets Qrp, plus Mobile or
                        // Portable when the value also ends with those suffixes, so the outcome
                        // does not depend on which of the tests above matched.
                        if (element.EndsWith(Constants.CALLSIGN_MOBILE_QRP_TAG))
                        {
                            q.Qrp = true;
                            if (element.EndsWith(Constants.CALLSIGN_MOBILE_TAG))
                            {
                                q.Mobile = true;
                            }

                            if ((element.EndsWith(Constants.CALLSIGN_PORTABLE_TAG)) || (element.EndsWith(Constants.CALLSIGN_PORTABLE_QRP_TAG)))
                            {
                                q.Portable = true;
                            }
                        }

                        break;
                    case (Constants.ADIFV_ARRL_CHECK):
                        q.ArrlCheck = element;
                        break;
                    case (Constants.ADIFV_CLASS):
                        q.TheClass = element;
                        break;
                    // Comma-separated credits are handed one at a time to SetCreditSubmitted with
                    // no award lookup; empty entries are removed by the split.
                    case (Constants.ADIFV_CREDIT_SUBMITTED):
                        string credit = element;
                        List<string> tempSubmittedList = new List<string>(credit.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
                        foreach (var item in tempSubmittedList)
                        {
                            q.SetCreditSubmitted(item);
                        }

                        break;
                    case (Constants.ADIFV_CREDIT_GRANTED):
                        credit = element;
                        List<string> tempGrantedList = new List<string>(credit.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
                        foreach (var item in tempGrantedList)
                        {
                            q.SetCreditGranted(item);
                        }

                        break;
                    // The version 2 and version 3 comment tags both land in Comment; whichever
                    // appears later in the record wins.
                    case (Constants.ADIFV_COMMENT):
                    case (Constants.ADIFV_COMMENT3):
                        q.Comment = element;
                        break;
                    case (Constants.ADIFV_CONT):
                        q.Cont = element;
                        break;
                    case (Constants.ADIFV_CNTY):
                        q.Cnty = element;
                        break;
                    case (Constants.ADIFV_CONTACTED_OP):
                        q.ContactedOp = element;
                        break;
                    case (Constants.ADIFV_CONTEST_ID):
                        q.ContestId = element;
                        break;
                    case (Constants.ADIFV_COUNTRY):
                        q.Country = element;
                        break;
                    case (Constants.ADIFV_CQZ):
                        {
                            int i = 0;
                            int.TryParse(element, out i);
                            q.Cqz = i;
                            break;
                        }

                    // Distance is truncated to a whole number the same way as azimuth.
                    case (Constants.ADIFV_DISTANCE):
                        {
                            decimal i = 0;
                            decimal.TryParse(element, out i);
                            q.Distance = (int)i;
                            break;
                        }
                    case (Constants.ADIFV_DXCC):
                        q.Dxcc = element;
                        break;
                    case (Constants.ADIFV_EQ_CALL):
                        q.EqCall = element;
                        break;
                    case (Constants.ADIFV_EMAIL):
                        q.Email = element;
                        break;
                    case (Constants.ADIFV_EQSLQSL_RDATE):
                        q.EqslQslrdate = element;
                        break;
                    case (Constants.ADIFV_EQSLQSL_SDATE):
                        q.EqslQslsdate = element;
                        break;
                    case (Constants.ADIFV_EQSLQSL_RCVD):
                        q.EqslQslRcvd = element;
                        break;
                    case (Constants.ADIFV_EQSLQSL_SENT):
                        q.EqslQslSent = element;
                        break;
                    case (Constants.ADIFV_APP_LOGOM_FORCE_INIT):
                        {
                            int i = 0;
                            int.TryParse(element, out i);
                            q.ForceInit = i;
                            break;
                        }

                    // Freq arrives in MHz and is stored in kHz as a whole number. Example:
                    // "14.074" is parsed through the culture separator to 14.074, times 1000 gives
                    // 14074, stored as "14074". Empty input clears Freq, and a parse failure
                    // leaves it empty instead of failing the record.
                    case (Constants.ADIFV_FREQ):
                        {
                            if (string.IsNullOrEmpty(element))
                            {
                                q.Freq = string.Empty;
                                break;
                            }

                            // A comma adds a warning but the value is still parsed; whether the
                            // comma then counts as a decimal or a group separator depends on the
                            // current culture.
                            if (element.Contains(','))
                            {
                                logInformation = logInformation + Constants.ADIF_OPERATIONS_WITH_WARNINGS_INCORRECT_FREQ_NOTATION;
                            }

                            try
                            {
                                decimal tempFreq = (decimal.Parse(element.Replace(Constants.ADIF_FREQUENCY_SEPARATOR, System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)) * 1000);

                                // A result below 100 that is not zero is multiplied by another
                                // 1000: "0.014074" gives 14.074 and then 14074. A value of exactly
                                // 0 skips this step and is stored as "0".
                                if ((tempFreq < 100) && (tempFreq != 0))
                                {
                                    logInformation = logInformation + " Freq in MHz (" + tempFreq + "), assuming as Hz";
                                    tempFreq = tempFreq * 1000;
                                }

                                // ToString("0") rounds to a whole number, so sub-kHz digits are
                                // lost: "7.0741" gives 7074.1 and is stored as "7074".
                                q.Freq = tempFreq.ToString("0").Replace(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, Constants.ADIF_FREQUENCY_SEPARATOR);
                                break;
                            }
                            catch
                            {
                                q.Freq = string.Empty;
                                break;
                            }
                        }

                    // FREQ_RX follows the same MHz to kHz conversion without the below-100 step,
                    // and its comma warning replaces logInformation instead of adding to it.
                    case (Constants.ADIFV_FREQ_RX):
                        {
                            if (string.IsNullOrEmpty(element))
                            {
                                q.FreqRx = string.Empty;
                                break;
                            }

                            if (element.Contains(','))
                            {
                                logInformation = Constants.ADIF_OPERATIONS_WITH_WARNINGS_INCORRECT_FREQ_NOTATION;
                            }

                            try
                            {
                                decimal tempFreq = (decimal.Parse(element.Replace(Constants.ADIF_FREQUENCY_SEPARATOR, System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)) * 1000);
                                q.FreqRx = tempFreq.ToString("0").Replace(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, Constants.ADIF_FREQUENCY_SEPARATOR);
                                break;
                            }
                            catch
                            {
                                q.FreqRx = string.Empty;
                                break;
                            }
                        }

                    case (Constants.ADIFV_GRIDSQUARE):
                        q.Gridsquare = element;
                        break;
                    case (Constants.ADIFV_IOTA):
                        q.Iota = element;
                        break;
                    case (Constants.ADIFV_IOTA_ISLAND_ID):
                        q.IotaIslandId = element;
                        break;
                    case (Constants.ADIFV_ITUZ):
                        {
                            int i = 0;
                            int.TryParse(element, out i);
                            q.Ituz = i;
                            break;
                        }

                    case (Constants.ADIFV_K_INDEX):
                        {
                            int i = 0;
                            int.TryParse(element, out i);
                            q.KIndex = i;
                            break;
                        }

                    case (Constants.ADIFV_LAT):
                        q.Lat = element;
                        break;
                    case (Constants.ADIFV_LON):
                        q.Lon = element;
                        break;
                    case (Constants.ADIFV_LOTWQSL_RDATE):
                        q.LotwQslrdate = element;
                        break;
                    case (Constants.ADIFV_LOTWQSL_SDATE):
                        q.LotwQslsdate = element;
                        break;
                    case (Constants.ADIFV_LOTWQSL_RCVD):
                        q.LotwQslRcvd = element;
                        break;
                    case (Constants.ADIFV_LOTWQSL_SENT):
                        q.LotwQslSent = element;
                        break;
                    case (Constants.ADIFV_MAX_BURSTS):
                        {
                            int i = 0;
                            int.TryParse(element, out i);
                            q.MaxBursts = i;
                            break;
                        }

                    // The conversion depends on tag order: if a submode was already read, the
                    // version 3 table is used with it; otherwise the version 2 table. An empty
                    // result keeps the upper-cased text. The submode case further down repeats the
                    // conversion when the submode comes after the mode.
                    case (Constants.ADIFV_MODE):
                        if (!string.IsNullOrEmpty(q.SubMode))
                        {
                            q.Mode = Storage.Storage.TheModeConversionList.V3ToInternal(element.ToUpper(), q.SubMode.ToUpper());
                        }
                        else
                        {
                            q.Mode = Storage.Storage.TheModeConversionList.V2ToInternal(element.ToUpper());
                        }

                        if (string.IsNullOrEmpty(q.Mode))
                        {
                            q.Mode = element.ToUpper();
                        }

                        break;
                    case (Constants.ADIFV_MS_SHOWER):
                        q.MsShower = element;
                        break;
                    case (Constants.ADIFV_MY_CITY):
                        q.MyCity = element;
                        break;
                    case (Constants.ADIFV_MY_CNTY):
                        q.MyCnty = element;
                        break;
                    case (Constants.ADIFV_MY_COUNTRY):
                        q.MyCountry = element;
                        break;
                    case (Constants.ADIFV_MY_CQZONE):
                        {
                            int i = 0;
                            int.TryParse(element, out i);
                            q.MyCqZone = i;
                            break;
                        }

                    case (Constants.ADIFV_MY_GRIDSQUARE):
                        q.MyGridsquare = element;
                        break;
                    case (Constants.ADIFV_MY_IOTA):
                        q.MyIota = element;
                        break;
                    case (Constants.ADIFV_MY_IOTA_ISLAND_ID):
                        q.MyIotaIslandId = element;
                        break;
                    case (Constants.ADIFV_MY_ITUZONE):
                        {
                            int i = 0;
                            int.TryParse(element, out i);
                            q.MyItuZone = i;
                            break;
                        }

                    case (Constants.ADIFV_MY_LAT):
                        q.MyLat = element;
                        break;
                    case (Constants.ADIFV_MY_LON):
                        q.MyLon = element;
                        break;
                    case (Constants.ADIFV_MY_NAME):
                        q.MyName = element;
                        break;
                    case (Constants.ADIFV_MY_POSTALCODE):
                        q.MyPostalCode = element;
                        break;
                    case (Constants.ADIFV_MY_RIG):
                        q.MyRig = element;
                        break;
                    case (Constants.ADIFV_MY_SIG):
                        q.MySig = element;
                        break;
                    case (Constants.ADIFV_MY_SIG_INFO):
                        q.MySigInfo = element;
                        break;
                    case (Constants.ADIFV_MY_STATE):
                        q.MyState = element;
                        break;
                    case (Constants.ADIFV_MY_STREET):
                        q.MyStreet = element;
                        break;
                    case (Constants.ADIFV_NAME):
                        q.Name = element;
                        break;
                    case (Constants.ADIFV_NOTES):
                        q.Notes = element;
                        break;
                    case (Constants.ADIFV_NR_BURSTS):
                        {
                            int i = 0;
                            int.TryParse(element, out i);
                            q.NrBursts = i;
                            break;
                        }

                    case (Constants.ADIFV_NR_PINGS):
                        {
                            int i = 0;
                            int.TryParse(element, out i);
                            q.NrPings = i;
                            break;
                        }

                    case (Constants.ADIFV_OPERATOR):
                        q.TheOperator = element;
                        break;
                    case (Constants.ADIFV_OWNER_CALLSIGN):
                        q.OwnerCallsign = element;
                        break;
                    case (Constants.ADIFV_PFX):
                        q.Pfx = element;
                        break;
                    case (Constants.ADIFV_PRECEDENCE):
                        q.Precedence = element;
                        break;
                    case (Constants.ADIFV_PROGRAMID):
                        q.Programid = element;
                        break;
                    case (Constants.ADIFV_PROGRAMVERSION):
                        q.Programversion = element;
                        break;
                    case (Constants.ADIFV_PROP_MODE):
                        q.PropMode = element;
                        break;
                    case (Constants.ADIFV_PUBLIC_KEY):
                        q.PublicKey = element;
                        break;
                    case (Constants.ADIFV_QSLMSG):
                        q.Qslmsg = element;
                        break;
                    case (Constants.ADIFV_QSLRDATE):
                        q.Qslrdate = element;
                        break;
                    case (Constants.ADIFV_QSLSDATE):
                        q.Qslsdate = element;
                        break;
                    case (Constants.ADIFV_QSL_RCVD):
                        q.QslRcvd = element;
                        break;
                    case (Constants.ADIFV_QSL_RCVD_VIA):
                        q.QslRcvdVia = element;
                        break;
                    case (Constants.ADIFV_QSL_SENT):
                        q.QslSent = element;
                        break;
                    case (Constants.ADIFV_QSL_SENT_VIA):
                        q.QslSentVia = element;
                        break;
                    case (Constants.ADIFV_QSL_VIA):
                        q.QslVia = element;
                        break;
                    case (Constants.ADIFV_QSO_COMPLETE):
                        q.QsoComplete = element;
                        break;
                    case (Constants.ADIFV_QSO_DATE):
                        q.QsoDate = element;
                        break;
                    case (Constants.ADIFV_QSO_DATE_OFF):
                        q.QsoDateOff = element;
                        break;
                    case (Constants.ADIFV_QSO_RANDOM):
                        q.QsoRandom = element;
                        break;
                    case (Constants.ADIFV_QTH):
                        q.Qth = element;
                        break;
                    case (Constants.ADIFV_RIG):
                        q.Rig = element;
                        break;
                    case (Constants.ADIFV_RSTRCVD):
                        q.RstRcvd = element;
                        break;
                    case (Constants.ADIFV_RSTSENT):
                        q.RstSent = element;
                        break;
                    // Power is parsed after swapping the ADIF separator for the culture one;
                    // unreadable text stores 0.
                    case (Constants.ADIFV_RX_PWR):
                        {
                            decimal i = 0;
                            decimal.TryParse(element.Replace(Constants.ADIF_FREQUENCY_SEPARATOR, System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator), out i);
                            q.RxPwrDecimal = i;
                            break;
                        }

                    case (Constants.ADIFV_SAT_MODE):
                        q.SatMode = element.ToUpper();
                        break;
                    case (Constants.ADIFV_SAT_NAME):
                        q.SatName = element;
                        break;
                    case (Constants.ADIFV_SFI):
                        {
                            int i = 0;
                            int.TryParse(element, out i);
                            q.Sfi = i;
                            break;
                        }

                    case (Constants.ADIFV_SIG):
                        q.Sig = element;
                        break;
                    case (Constants.ADIFV_SIG_INFO):
                        q.SigInfo = element;
                        break;
                    // A numeric SRX is normalised through Int32.Parse, so "007" is stored as "7";
                    // a value Int32.Parse rejects leaves Srx as it was. SrxString receives the raw
                    // value only while it is still empty, so an SRX_STRING read earlier is kept
                    // and one read later replaces it.
                    case (Constants.ADIFV_SRX):
                        if (!string.IsNullOrEmpty(element))
                        {
                            if (Common.Functions.IsNumeric(element))
                            {
                                try
                                {
                                    q.Srx = Int32.Parse(element).ToString();
                                }
                                catch
                                {
                                    // SRX not numeric
                                }
                            }
                        }

                        if (string.IsNullOrEmpty(q.SrxString))
                        {
                            q.SrxString = element;
                        }

                        break;
                    case (Constants.ADIFV_SRX_STRING):
                        q.SrxString = element;
                        break;
                    case (Constants.ADIFV_STATE):
                        q.State = element;
                        break;
                    case (Constants.ADIFV_STATION_CALLSIGN):
                        q.StationCallsign = element;
                        break;
                    // STX follows the same rules for Stx and StxString as SRX does for Srx and
                    // SrxString.
                    case (Constants.ADIFV_STX):
                        if (!string.IsNullOrEmpty(element))
                        {
                            if (Common.Functions.IsNumeric(element))
                            {
                                try
                                {
                                    q.Stx = Int32.Parse(element).ToString();
                                }
                                catch
                                {
                                    // STX not numeric
                                }
                            }
                        }

                        if (string.IsNullOrEmpty(q.StxString))
                        {
                            q.StxString = element;
                        }

                        break;
                    case (Constants.ADIFV_STX_STRING):
                        q.StxString = element;
                        break;
                    // Both submode tag names set SubMode, upper-cased, and re-run the version 3
                    // conversion on any mode already read, so the final mode is the same whichever
                    // of the two tags comes first.
                    case (Constants.ADIFV_SUBMODE):
                    case (Constants.ADIFV_SUBMODE3):
                        if (!string.IsNullOrEmpty(element))
                        {
                            q.SubMode = element.ToUpper();
                        }

                        if (!string.IsNullOrEmpty(q.Mode))
                        {
                            q.Mode = Storage.Storage.TheModeConversionList.V3ToInternal(q.Mode.ToUpper(), element.ToUpper());
                        }

                        if (string.IsNullOrEmpty(q.SubMode))
                        {
                            q.SubMode = element.ToUpper();
                        }

                        break;
                    case (Constants.ADIFV_SWL):
                        q.Swl = element;
                        break;
                    case (Constants.ADIFV_TEN_TEN):
                        {
                            int i = 0;
                            int.TryParse(element, out i);
                            q.TenTen = i;
                            break;
                        }

                    // Times are padded on the right with zeros to six digits: "1230" is stored as
                    // "123000", while a six-digit value is unchanged.
                    case (Constants.ADIFV_TIME_OFF):
                        q.TimeOff = element.PadRight(6, '0');
                        break;
                    case (Constants.ADIFV_TIME_ON):
                        q.TimeOn = element.PadRight(6, '0');
                        break;
                    case (Constants.ADIFV_TX_PWR):
                        {
                            decimal i = 0;
                            decimal.TryParse(element.Replace(Constants.ADIF_FREQUENCY_SEPARATOR, System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator), out i);
                            q.TxPwrDecimal = i;
                            break;
                        }

                    case (Constants.ADIFV_EXPORT_CALLSIGN_URL):
                        q.CallsignUrl = element;
                        break;
                    case (Constants.ADIFV_EXPORT_MY_ANTENNA):
                        q.MyAntenna = element;
                        break;
                    // Application flags are true only for the exact value "T"; see
                    // ConvertStringToBool.
                    case (Constants.ADIFV_APP_LOGOM_VALIDATED_CALLSIGN):
                        q.ValidatedCallsign = ConvertStringToBool(element);
                        break;
                    case (Constants.ADIFV_APP_LOGOM_MAN_DATETIME):
                        q.ManualDateTime = ConvertStringToBool(element);
                        break;
                    case (Constants.ADIFV_APP_LOGOM_MOBILE):
                        q.Mobile = ConvertStringToBool(element);
                        break;
                    case (Constants.ADIFV_APP_LOGOM_QRP):
                        q.Qrp = ConvertStringToBool(element);
                        break;
                    case (Constants.ADIFV_APP_LOGOM_PORTABLE):
                        q.Portable = ConvertStringToBool(element);
                        break;
                    case (Constants.ADIFV_APP_LOGOM_CONTEST):
                        q.Contest = ConvertStringToBool(element);
                        break;
                    case (Constants.ADIFV_APP_LOGOM_SUBMISSION_STATUS):
                        q.SubmissionStatus = element;
                        break;
                    // Application award list: each entry is looked up by alias, and every known
                    // award is stored as a submitted credit under its award code; unknown entries
                    // are dropped, and QsoAwards itself is not set by this tag name.
                    case (Constants.ADIFV_APP_LOGOM_QSO_AWARDS):
                        {
                            string awards = element;
                            List<string> tempList = new List<string>(awards.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
                            foreach (var item in tempList)
                            {
                                Award award = Storage.Storage.AwardsList.GetByAlias(item);
                                if (award.Valid)
                                {
                                    q.SetCreditSubmitted(award.AwardCode);
                                }
                            }

                            break;
                        }
                    // The application credit lists below use two lookups: submitted credits and
                    // the version 3 granted name are looked up by award code, the other granted
                    // name by alias, and only known awards are kept.
                    case (Constants.ADIFV_APP_LOGOM_CREDIT_SUBMITTED):
                        {
                            string awards = element;
                            List<string> tempList = new List<string>(awards.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
                            foreach (var item in tempList)
                            {
                                Award award = Storage.Storage.AwardsList.GetByAwardCode(item);
                                if (award.Valid)
                                {
                                    q.SetCreditSubmitted(award.AwardCode);
                                }
                            }

                            break;
                        }
                    case (Constants.ADIFV_APP_LOGOM_CREDIT_GRANTED):
                        {
                            string awards = element;
                            List<string> tempList = new List<string>(awards.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
                            foreach (var item in tempList)
                            {
                                Award award = Storage.Storage.AwardsList.GetByAlias(item);
                                if (award.Valid)
                                {
                                    q.SetCreditGranted(award.AwardCode);
                                }
                            }

                            break;
                        }
                    case (Constants.ADIFV_APP_LOGOM_CREDIT_GRANTED3):
                        {
                            string awards = element;
                            List<string> tempList = new List<string>(awards.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
                            foreach (var item in tempList)
                            {
                                Award award = Storage.Storage.AwardsList.GetByAwardCode(item);
                                if (award.Valid)
                                {
                                    q.SetCreditGranted(award.AwardCode);
                                }
                            }

                            break;
                        }
                    // Version 3 submitted credits come as a positional flag string: a "1" at one
                    // of the fixed positions adds the matching credit. Positions are read in
                    // rising order, so a string shorter than a position makes Substring throw, the
                    // empty catch ends the scan, and credits from earlier positions stay set.
                    // Example: a 20-character string with "1" only at index 12 adds CQ_WAZ, then
                    // the read at index 22 throws.
                    case (Constants.ADIFV_CREDIT_SUBMITTED3):
                        {
                            try
                            {
                                if (element.Substring(0, 1) == "1")
                                {
                                    q.SetCreditSubmitted("DXCC");
                                }

                                if (element.Substring(12, 1) == "1")
                                {
                                    q.SetCreditSubmitted("CQ_WAZ");
                                }

                                if (element.Substring(13, 1) == "1")
                                {
                                    q.SetCreditSubmitted("DXCC");
                                }

                                if (element.Substring(14, 1) == "1")
                                {
                                    q.SetCreditSubmitted("CQ_WAZ");
                                }

                                if (element.Substring(15, 1) == "1")
                                {
                                    q.SetCreditSubmitted("CQ_WAZ");
                                }

                                if (element.Substring(16, 1) == "1")
                                {
                                    q.SetCreditSubmitted(Constants.ADIFV_IOTA);
                                }

                                if (element.Substring(22, 1) == "1")
                                {
                                    q.SetCreditSubmitted("WPC");
                                }

                                if (element.Substring(26, 1) == "1")
                                {
                                    q.SetCreditSubmitted("SOTA");
                                }

                                if (element.Substring(27, 1) == "1")
                                {
                                    q.SetCreditSubmitted("IOTA");
                                }

                                if (element.Substring(30, 1) == "1")
                                {
                                    q.SetCreditSubmitted("SKCC");
                                }

                                if (element.Substring(31, 1) == "1")
                                {
                                    q.SetCreditSubmitted("NAQCC_CW");
                                }
                            }
                            catch
                            {
                            }

                            break;
                        }
                    // Granted credits use the same positions and the same stop-at-the-short-end
                    // rule as the submitted ones above.
                    case (Constants.ADIFV_CREDIT_GRANTED3):
                        {
                            try
                            {
                                if (element.Substring(0, 1) == "1")
                                {
                                    q.SetCreditGranted("DXCC");
                                }

                                if (element.Substring(12, 1) == "1")
                                {
                                    q.SetCreditGranted("CQ_WAZ");
                                }

                                if (element.Substring(13, 1) == "1")
                                {
                                    q.SetCreditGranted("DXCC");
                                }

                                if (element.Substring(14, 1) == "1")
                                {
                                    q.SetCreditGranted("CQ_WAZ");
                                }

                                if (element.Substring(15, 1) == "1")
                                {
                                    q.SetCreditGranted("CQ_WAZ");
                                }

                                if (element.Substring(16, 1) == "1")
                                {
                                    q.SetCreditGranted(Constants.ADIFV_IOTA);
                                }

                                if (element.Substring(22, 1) == "1")
                                {
                                    q.SetCreditGranted("WPC");
                                }

                                if (element.Substring(26, 1) == "1")
                                {
                                    q.SetCreditGranted("SOTA");
                                }

                                if (element.Substring(27, 1) == "1")
                                {
                                    q.SetCreditGranted("IOTA");
                                }

                                if (element.Substring(30, 1) == "1")
                                {
                                    q.SetCreditGranted("SKCC");
                                }

                                if (element.Substring(31, 1) == "1")
                                {
                                    q.SetCreditGranted("NAQCC_CW");
                                }
                            }
                            catch
                            {
                            }

                            break;
                        }

                    //Versions 2 and 3 with custom values for LogOM that cannot be validated.
                    case (Constants.ADIFV_APP_LOGOM_CLUBLOG_QSO_UPLOAD_DATE):
                    case (Constants.ADIFV_APP_LOGOM_CLUBLOG_QSO_UPLOAD_DATE3):
                        q.ClubLogQsoUploadDate = element;
                        break;
                    case (Constants.ADIFV_APP_LOGOM_CLUBLOG_QSO_UPLOAD_STATUS):
                    case (Constants.ADIFV_APP_LOGOM_CLUBLOG_QSO_UPLOAD_STATUS3):
                        q.ClubLogQsoUploadStatus = element;
                        break;
                    case (Constants.ADIFV_APP_LOGOM_AWARD_SUBMITTED):
                    case (Constants.ADIFV_APP_LOGOM_AWARD_SUBMITTED3):
                        q.AwardSubmitted = element;
                        break;
                    case (Constants.ADIFV_APP_LOGOM_AWARD_GRANTED):
                    case (Constants.ADIFV_APP_LOGOM_AWARD_GRANTED3):
                        q.AwardGranted = element;
                        break;
                    case (Constants.ADIFV_APP_LOGOM_FISTS):
                    case (Constants.ADIFV_APP_LOGOM_FISTS3):
                        q.Fists = element;
                        break;
                    case (Constants.ADIFV_APP_LOGOM_FISTSCC):
                    case (Constants.ADIFV_APP_LOGOM_FISTSCC3):
                        q.FistsCc = element;
                        break;
                    case (Constants.ADIFV_APP_LOGOM_HRDLOG_QSO_UPLOAD_DATE):
                    case (Constants.ADIFV_APP_LOGOM_HRDLOG_QSO_UPLOAD_DATE3):
                        q.HrdlogQsoUploadDate = element;
                        break;
                    case (Constants.ADIFV_APP_LOGOM_HRDLOG_QSO_UPLOAD_STATUS):
                    case (Constants.ADIFV_APP_LOGOM_HRDLOG_QSO_UPLOAD_STATUS3):
                        q.HrdlogQsoUploadStatus = element;
                        break;
                    case (Constants.ADIFV_APP_LOGOM_MY_FISTS):
                    case (Constants.ADIFV_APP_LOGOM_MY_FISTS3):
                        q.MyFists = element;
                        break;
                    case (Constants.ADIFV_APP_LOGOM_MY_SOTA_REF):
                    case (Constants.ADIFV_APP_LOGOM_MY_SOTA_REF3):
                        q.MySotaRef = element;
                        break;
                    case (Constants.ADIFV_APP_LOGOM_MY_USACA_COUNTIES):
                    case (Constants.ADIFV_APP_LOGOM_MY_USACA_COUNTIES3):
                        q.MyUsacaCounties = element;
                        break;
                    case (Constants.ADIFV_APP_LOGOM_MY_VUCC_GRIDS):
                    case (Constants.ADIFV_APP_LOGOM_MY_VUCC_GRIDS3):
                        q.MyVuccGrids = element;
                        break;
                    case (Constants.ADIFV_APP_LOGOM_QRZCOM_QSO_UPLOAD_DATE):
                    case (Constants.ADIFV_APP_LOGOM_QRZCOM_QSO_UPLOAD_DATE3):
                        q.QrzcomQsoUploadDate = element;
                        break;
                    case (Constants.ADIFV_APP_LOGOM_QRZCOM_QSO_UPLOAD_STATUS):
                    case (Constants.ADIFV_APP_LOGOM_QRZCOM_QSO_UPLOAD_STATUS3):
                        q.QrzcomQsoUploadStatus = element;
                        break;
                    case (Constants.ADIFV_APP_LOGOM_SKCC):
                    case (Constants.ADIFV_APP_LOGOM_SKCC3):
                        q.Skcc = element;
                        break;
                    case (Constants.ADIFV_APP_LOGOM_SOTA_REF):
                    case (Constants.ADIFV_APP_LOGOM_SOTA_REF3):
                        q.SotaRef = element;
                        break;
                    case (Constants.ADIFV_APP_LOGOM_USACA_COUNTIES):
                    case (Constants.ADIFV_APP_LOGOM_USACA_COUNTIES3):
                        q.UsacaCounties = element;
                        break;
                    case (Constants.ADIFV_APP_LOGOM_VUCC_GRIDS):
                    case (Constants.ADIFV_APP_LOGOM_VUCC_GRIDS3):
                        q.VuccGrids = element;
                        break;
                    //version 3 with custom values for LogOM that cannot be validated
                    case (Constants.ADIFV_APP_LOGOM_QSO_AWARDS3):
                        // The text is stored in QsoAwards as it stands, unlike the other award tag
                        // name, which turns its entries into submitted credits.
                        q.QsoAwards = element;
                        break;
                }
            }
            catch (Exception ex)
            {
                // Logged with the tag and value, then rethrown; both importers catch it, so the
                // record continues without this field.
                LogWriter.Write("AssignHeaderTokenError" + header + " - Element: " + element, LogWriter.Log4OmLogLevel.ERROR, ex);
                throw;
            }
        }

        /// <summary>
        /// Exact, case-sensitive match: only "T" gives true, while "t", "Y", "true", empty and null
        /// all give false.
        /// </summary>
        private bool ConvertStringToBool(string stringToConvert)
        {
            if (stringToConvert == "T")
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Trims and upper-cases the whole string, splits on ';' and drops empty entries: "
        /// dxcc;;waz " gives DXCC and WAZ. Inner entries are not trimmed, so "A; B" gives "A" and "
        /// B". Null or empty input, or any exception, gives an empty list.
        /// </summary>
        private List<string> ConvertToAwardCodesList(string Awards)
        {
            try
            {
                if (string.IsNullOrEmpty(Awards))
                {
                    return new List<string>();
                }

                string stringTemp = Awards.Trim().ToUpper();
                List<string> splitCodes = stringTemp.Split(';').ToList();
                List<string> awardCodes = new List<string>();

                foreach (var item in splitCodes)
                {
                    if (!string.IsNullOrEmpty(item))
                    {
                        awardCodes.Add(item);
                    }
                }

                return awardCodes;
            }
            catch
            {
                return new List<string>();
            }
        }

        /// <summary>
        /// Splits one piece into tag name and value. The name is the upper-cased text between the
        /// tag marker and the length separator; the value is everything after the first closing
        /// marker, trimmed. The declared length is never read, so the value runs to the end of the
        /// piece. Example: a piece with name call, length 4 and text AB1C plus a line break yields
        /// CALL and AB1C.
        /// </summary>
        private string GetHeaderToken(string elem, out string element)
        {
            // takes the iHeader and the element inside the same split
            string h = string.Empty;
            try
            {
                // Without a length separator IndexOf returns -1, the computed length is negative
                // and Substring throws, which moves control to the fallback below.
                h = elem.Substring(elem.IndexOf(Constants.ADIFV_SEP_CHAR) + 1, elem.IndexOf(Constants.ADIFV_SEPARATOR) - elem.IndexOf(Constants.ADIFV_SEP_CHAR) - 1).ToUpper();
            }
            catch
            {
                // old ADIF 1 tags carry no field length, only the closing marker
                try
                {
                    h = elem.Substring(elem.IndexOf(Constants.ADIFV_SEP_CHAR) + 1, elem.IndexOf(Constants.ADIF_SEP_CHAR_CLOSE) - elem.IndexOf(Constants.ADIFV_SEP_CHAR) - 1).ToUpper();
                }
                catch
                {
                    // If neither form can be read, the exception reaches the importer, which
                    // reports the piece and skips it.
                    throw;
                }
            }

            // A piece with no closing marker gives IndexOf -1, so the value becomes the whole
            // trimmed piece.
            element = elem.Substring(elem.IndexOf(Constants.ADIF_SEP_CHAR_CLOSE) + 1).Trim();
            if (element.EndsWith("\r\n"))
            {
                element = element.Substring(0, element.Length - 2);
            }

            return h;
        }

        #endregion

        /// <summary>
        /// SetQSODefaults
        /// </summary>
        /// <param name="qso"></param>
        public void SetQSODefaults (QSO qso)
        {
            // Fills each of the six QSL sent and received statuses from the user configuration
            // only when the QSO leaves it null or empty, so a value already present is kept. Both
            // importers call it after the tags are read.
            if (String.IsNullOrEmpty(qso.QslSent))
            {
                qso.QslSent = Storage.Storage.TheUserConfiguration.QslSent;
            }
            if (String.IsNullOrEmpty(qso.LotwQslSent))
            {
                qso.LotwQslSent = Storage.Storage.TheUserConfiguration.LotwQslSent;
            }
            if (String.IsNullOrEmpty(qso.EqslQslSent))
            {
                qso.EqslQslSent = Storage.Storage.TheUserConfiguration.EqslQslSent;
            }

            if (String.IsNullOrEmpty(qso.QslRcvd))
            {
                qso.QslRcvd = Storage.Storage.TheUserConfiguration.QslRcvd;
            }
            if (String.IsNullOrEmpty(qso.LotwQslRcvd))
            {
                qso.LotwQslRcvd = Storage.Storage.TheUserConfiguration.LotwQslRcvd;
            }
            if (String.IsNullOrEmpty(qso.EqslQslRcvd))
            {
                qso.EqslQslRcvd = Storage.Storage.TheUserConfiguration.EqslQslRcvd;
            }
        }

        /// <summary>
        /// Builds an eQSL upload text: user name and password as header fields, the end-of-header
        /// tag, then one record whose first field is the agreed QTH, ending with the record
        /// separator. All values pass through AddHeaderElement, so each is trimmed, angle brackets
        /// become spaces, credentials included, and an empty one is omitted. Any exception returns
        /// an empty string instead of a partial row.
        /// </summary>
        public String CreateEQSLAdifRow(QSO qso, String userName, String password, String home) 
        {
            LogWriter.Write("OperationEqslSendStandardRow" + qso.LogInformations(), LogWriter.Log4OmLogLevel.INFO);

            StringBuilder stringBuilder = new StringBuilder();
            try
            {
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQ_USERNAME, userName, string.Empty));
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQ_PASSWORD, password, string.Empty));
                stringBuilder.AppendLine("<EOH>");
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQ_AGREEDQTH, home, string.Empty));
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSO_DATE, qso.QsoDate, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_TIME_ON, qso.TimeOn, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CALL, qso.Call, string.Empty));//nob4
                // The mode is always sent under its version 2 name; no submode tag is written.
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MODE, Storage.Storage.TheModeConversionList.InternalToV2(qso.Mode), string.Empty));//enum nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_BAND, qso.Band, string.Empty));//nob4
                stringBuilder.Append(AddHeaderFrequency(Constants.ADIFV_FREQ, qso.Freq.ToString()));//number nob4
                // SatMode is upper-cased before writing; a null SatMode would throw on ToUpper and
                // the method would return an empty string.
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SAT_MODE, qso.SatMode.ToUpper(), string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PROP_MODE, qso.PropMode, string.Empty));//nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_RSTSENT, qso.RstSent, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSLMSG, qso.Qslmsg, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PROGRAMID, Constants.PROGRAM_NAME, string.Empty));//nob4
                stringBuilder.AppendLine(Constants.ADIF_RECORD_SEPARATOR);
            }
            catch (Exception ex)

            {
                LogWriter.Write("OperationEqslSendStandardRowError" + qso.LogInformations(), ex);
                return string.Empty;
            }

            LogWriter.Write("OperationEqslSendStandardRowEnd" + qso.LogInformations(), LogWriter.Log4OmLogLevel.VERBOSE);
            return stringBuilder.ToString();
        }

        /// <summary>
        /// Builds one record, with no header, holding the core contact fields, QSL statuses,
        /// distance, station callsign, locator and DXCC. All defaults are empty strings, so a zero
        /// distance is written as "0" rather than omitted. Any exception returns an empty string.
        /// </summary>
        public String CreateHrdLogAdifRow(QSO qso)
        {
            LogWriter.Write("OperationHrdlogSendStandardRow" + qso.LogInformations(), LogWriter.Log4OmLogLevel.INFO);

            StringBuilder stringBuilder = new StringBuilder();
            try
            {
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSO_DATE, qso.QsoDate, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_TIME_ON, qso.TimeOn, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CALL, qso.Call, string.Empty));//nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MODE, Storage.Storage.TheModeConversionList.InternalToV2(qso.Mode), string.Empty));//enum nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_BAND, qso.Band, string.Empty));//nob4
                stringBuilder.Append(AddHeaderFrequency(Constants.ADIFV_FREQ, qso.Freq.ToString()));//number nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_RSTSENT, qso.RstSent, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_RSTRCVD, qso.RstRcvd, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_SENT, qso.QslSent, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_RCVD, qso.QslRcvd, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_SENT_VIA, qso.QslSentVia, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQSLQSL_RCVD, qso.EqslQslRcvd, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQSLQSL_SENT, qso.EqslQslSent, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LOTWQSL_RCVD, qso.LotwQslRcvd, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LOTWQSL_SENT, qso.LotwQslSent, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_DISTANCE, qso.Distance.ToString(), string.Empty)); //number nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_COMMENT, qso.Comment, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_STATION_CALLSIGN, qso.StationCallsign, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_GRIDSQUARE, qso.Gridsquare, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_DXCC, qso.Dxcc, string.Empty));//nob4
                stringBuilder.AppendLine(Constants.ADIF_RECORD_SEPARATOR);
            }
            catch (Exception ex)

            {
                LogWriter.Write("OperationHrdlogSendStandardRowError" + qso.LogInformations(), ex);
                return string.Empty;
            }

            LogWriter.Write("OperationHrdlogSendStandardRowEnd" + qso.LogInformations(), LogWriter.Log4OmLogLevel.INFO);
            return stringBuilder.ToString();
        }

        /// <summary>
        /// Builds one record's fields with no header. Unlike the other row builders, nothing is
        /// appended after the last field, so the text carries no record separator. Zones use an
        /// empty default and are written even when zero, and power goes through the plain string
        /// writer rather than AddHeaderPower.
        /// </summary>
        public String CreateHamQthAdifRow(QSO qso)
        {
            LogWriter.Write("OperationHamQthSendStandardRow" + qso.LogInformations(), LogWriter.Log4OmLogLevel.INFO);

            StringBuilder stringBuilder = new StringBuilder();
            try
            {
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSO_DATE, qso.QsoDate, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_TIME_ON, qso.TimeOn, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_TIME_OFF, qso.TimeOff, string.Empty));//nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CALL, qso.Call, string.Empty));//nob4
                stringBuilder.Append(AddHeaderFrequency(Constants.ADIFV_FREQ, qso.Freq.ToString()));//number nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MODE, Storage.Storage.TheModeConversionList.InternalToV2(qso.Mode), string.Empty));//enum nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_BAND, qso.Band, string.Empty));//nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_RSTSENT, qso.RstSent, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_RSTRCVD, qso.RstRcvd, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_NAME, qso.Name, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QTH, qso.Qth, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_SENT, qso.QslSent, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSLSDATE, qso.Qslsdate, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_RCVD, qso.QslRcvd, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSLRDATE, qso.Qslrdate, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_VIA, qso.QslVia, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_IOTA, qso.Iota, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_TX_PWR, qso.TxPwrDecimal.ToString(), string.Empty));//nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ITUZ, qso.Ituz.ToString(), string.Empty));//number nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CQZ, qso.Cqz.ToString(), string.Empty));//number nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CONT, qso.Cont, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_STATION_CALLSIGN, qso.StationCallsign, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_GRIDSQUARE, qso.Gridsquare, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_GRIDSQUARE, qso.MyGridsquare, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_STATE, qso.State, string.Empty));//nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CNTY, qso.Cnty, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_COMMENT, qso.Comment, string.Empty));//nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LOTWQSL_SENT, qso.LotwQslSent, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LOTWQSL_SDATE, qso.LotwQslsdate, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LOTWQSL_RCVD, qso.LotwQslRcvd, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LOTWQSL_RDATE, qso.LotwQslrdate, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQSLQSL_SENT, qso.EqslQslSent, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQSLQSL_SDATE, qso.EqslQslsdate, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQSLQSL_RCVD, qso.EqslQslRcvd, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQSLQSL_RDATE, qso.EqslQslrdate, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_DXCC, qso.Dxcc, string.Empty));//nob4
            }
            catch (Exception ex)

            {
                LogWriter.Write("OperationHamQthSendStandardRowError" + qso.LogInformations(), ex);
                return string.Empty;
            }

            LogWriter.Write("OperationHamQthSendStandardRowEnd" + qso.LogInformations(), LogWriter.Log4OmLogLevel.INFO);
            return stringBuilder.ToString();
        }

        /// <summary>
        /// Builds a broad version 2 style record with most standard fields but no award credits and
        /// no application tags. Every default is empty, so numeric zeros such as zones, indexes and
        /// counts are written instead of omitted. Any exception returns an empty string.
        /// </summary>
        public String CreateClubLogAdifRow(QSO qso)
        {
            LogWriter.Write("OperationClublogSendStandardRow" + qso.LogInformations(), LogWriter.Log4OmLogLevel.INFO);

            StringBuilder stringBuilder = new StringBuilder();
            try
            {
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ADDRESS, qso.Address, string.Empty));//free text //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_AGE, qso.Age, string.Empty)); //number nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_A_INDEX, qso.AIndex.ToString(), string.Empty));//number nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ANT_AZ, qso.AntAz.ToString(), string.Empty));//number nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ANT_EL, qso.AntEl.ToString(), string.Empty));//number nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_BAND, qso.Band, string.Empty));//enum as free text //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_BAND_RX, qso.BandRx, string.Empty));//enum as free text //nob4
                // AppendLine after the call, after the LoTW sent status and after the QSL via
                // field puts line breaks inside the record; each break follows a field's
                // terminator, so it falls between tags and not inside a value.
                stringBuilder.AppendLine(AddHeaderElement(Constants.ADIFV_CALL, qso.Call, string.Empty));//nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_COMMENT, qso.Comment, string.Empty));//nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CONT, qso.Cont, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CONTACTED_OP, qso.ContactedOp, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CONTEST_ID, qso.ContestId, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_COUNTRY, qso.Country, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CNTY, qso.Cnty, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_CQZ, qso.Cqz.ToString(), string.Empty));//number nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_DISTANCE, qso.Distance.ToString(), string.Empty)); //number nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_DXCC, qso.Dxcc, string.Empty));//nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQ_CALL, qso.EqCall, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EMAIL, qso.Email, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQSLQSL_RDATE, qso.EqslQslrdate, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQSLQSL_SDATE, qso.EqslQslsdate, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQSLQSL_RCVD, qso.EqslQslRcvd, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQSLQSL_SENT, qso.EqslQslSent, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderFrequency(Constants.ADIFV_FREQ, qso.Freq.ToString()));//number nob4
                stringBuilder.Append(AddHeaderFrequency(Constants.ADIFV_FREQ_RX, qso.FreqRx.ToString()));//number nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_GRIDSQUARE, qso.Gridsquare, string.Empty));//nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_IOTA, qso.Iota, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_IOTA_ISLAND_ID, qso.IotaIslandId, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_ITUZ, qso.Ituz.ToString(), string.Empty));//number nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LOTWQSL_RDATE, qso.LotwQslrdate, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LOTWQSL_SDATE, qso.LotwQslsdate, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LOTWQSL_RCVD, qso.LotwQslRcvd, string.Empty)); //nob4
                stringBuilder.AppendLine(AddHeaderElement(Constants.ADIFV_LOTWQSL_SENT, qso.LotwQslSent, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MODE, Storage.Storage.TheModeConversionList.InternalToV2(qso.Mode), string.Empty));//enum nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_CITY, qso.MyCity, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_CNTY, qso.MyCnty, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_COUNTRY, qso.MyCountry, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_CQZONE, qso.MyCqZone.ToString(), string.Empty));//number nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_GRIDSQUARE, qso.MyGridsquare, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_IOTA, qso.MyIota, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_IOTA_ISLAND_ID, qso.MyIotaIslandId, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_ITUZONE, qso.MyItuZone.ToString(), string.Empty));//number nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_NAME, qso.MyName, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_POSTALCODE, qso.MyPostalCode, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_RIG, qso.MyRig, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_SIG, qso.MySig, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_SIG_INFO, qso.MySigInfo, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_STATE, qso.MyState, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_STREET, qso.MyStreet, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_NAME, qso.Name, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_OPERATOR, qso.TheOperator, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_OWNER_CALLSIGN, qso.OwnerCallsign, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_STATION_CALLSIGN, qso.StationCallsign, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PROGRAMID, Constants.PROGRAM_NAME, string.Empty));//nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PROGRAMVERSION, Assembly.GetExecutingAssembly().GetName().Version.ToString(), string.Empty));//nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSLMSG, qso.Qslmsg, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSLRDATE, qso.Qslrdate, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSLSDATE, qso.Qslsdate, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_RCVD, qso.QslRcvd, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_RCVD_VIA, qso.QslRcvdVia, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_SENT, qso.QslSent, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSL_SENT_VIA, qso.QslSentVia, string.Empty)); //nob4
                stringBuilder.AppendLine(AddHeaderElement(Constants.ADIFV_QSL_VIA, qso.QslVia, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSO_COMPLETE, qso.QsoComplete, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSO_DATE, qso.QsoDate, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSO_DATE_OFF, qso.QsoDateOff, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QTH, qso.Qth, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_RSTRCVD, qso.RstRcvd, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_RSTSENT, qso.RstSent, string.Empty)); //nob4
                // Received and transmitted power are cast to int, truncating toward zero, so 99.9
                // is sent as 99; a zero power is still written as "0".
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_RX_PWR, ((int)qso.RxPwrDecimal).ToString(), string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SAT_MODE, qso.SatMode.ToUpper(), string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SAT_NAME, qso.SatName, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SIG, qso.Sig, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SIG_INFO, qso.SigInfo, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SRX, qso.Srx.ToString(), string.Empty));//number nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SRX_STRING, qso.SrxString, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_STX, qso.Stx.ToString(), string.Empty));//number nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_STX_STRING, qso.StxString, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SWL, qso.Swl, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_TIME_OFF, qso.TimeOff, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_TIME_ON, qso.TimeOn, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_TX_PWR, ((int)qso.TxPwrDecimal).ToString(), string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_A_INDEX, qso.AIndex.ToString(), string.Empty));//number nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_COMMENT, qso.Comment, string.Empty));//nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_EQ_CALL, qso.EqCall, string.Empty));//nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_FORCE_INIT, qso.ForceInit.ToString(), string.Empty));//number, LogOM extension needed to validate callsign after init
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_K_INDEX, qso.KIndex.ToString(), string.Empty));//number
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LAT, qso.Lat, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_LON, qso.Lon, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MAX_BURSTS, qso.MaxBursts.ToString(), string.Empty));//number
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MS_SHOWER, qso.MsShower.ToString(), string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_LAT, qso.MyLat, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_MY_LON, qso.MyLon, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_NOTES, qso.Notes, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_NR_BURSTS, qso.NrBursts.ToString(), string.Empty));//number
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_NR_PINGS, qso.NrPings.ToString(), string.Empty));//number
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PFX, qso.Pfx.ToString(), string.Empty));//nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PRECEDENCE, qso.Precedence, string.Empty));//nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PROP_MODE, qso.PropMode, string.Empty));//nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_PUBLIC_KEY, qso.PublicKey, string.Empty));//nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_QSO_RANDOM, qso.QsoRandom, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_RIG, qso.Rig, string.Empty)); //nob4
                stringBuilder.Append(AddHeaderElement(Constants.ADIFV_SFI, qso.Sfi.ToString(), string.Empty));//number nob4
                // The record ends with the record separator and a line break, as in the full
                // export rows.
                stringBuilder.AppendLine(Constants.ADIF_RECORD_SEPARATOR);
            }
            catch (Exception ex)

            {
                LogWriter.Write("OperationClublogSendStandardRowError" + qso.LogInformations(), ex);
                return string.Empty;
            }

            LogWriter.Write("OperationClublogSendStandardRowEnd" + qso.LogInformations(), LogWriter.Log4OmLogLevel.INFO);
            return stringBuilder.ToString();
        }
    }
}
