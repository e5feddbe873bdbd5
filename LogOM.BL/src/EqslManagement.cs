/*
 * Uploads QSOs to eQSL.cc, one HTTP GET per contact, and downloads eQSL confirmations that mark
 * matching rows of the local log. Each public method copies its credentials, URLs and dates into
 * shared fields and starts a BackgroundWorker, so all network work and every event runs on a
 * worker thread. On upload, each QSO's ADIF row goes out in the query string and the HTML reply is
 * parsed line by line. An accepted or duplicate contact is flagged as sent and saved through the
 * current database when the reply has no ERROR line. On download, a first request returns a page
 * holding the link to an ADIF file, which is fetched, imported and matched against the log by
 * call, a 30-minute time window, band and mode. Progress and results reach the caller only through
 * the four events.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;
using LogOM.BE;
using LogOM.Common;
using LogOM.Storage;
using System.Web;

namespace LogOM.BL
{
    public class EqslManagement
    {
        #region Private members

        #region Worker objects

        /// <summary>
        /// Each start call replaces the worker in its field with a new instance; these fields are
        /// only assigned and started here.
        /// </summary>
        private BackgroundWorker sendLogWorker;
        private BackgroundWorker sendQsoWorker;
        private BackgroundWorker receiveLogWorker;

        #endregion

        #region Objects

        /// <summary>
        /// Shared by every upload to build the ADIF row; the download path creates its own
        /// AdifManagement instance.
        /// </summary>
        private AdifManagement adifManagement = new AdifManagement();

        #endregion

        #region String properties

        /// <summary>
        /// Set by the public SendLog and ReceiveLog overloads and read later on the worker thread.
        /// SendLog's loop reads them once per QSO, so starting another operation while one runs
        /// changes what the running one sends. eqslUrl is also set by SendSingleQso(QSO, string).
        /// </summary>
        private string eqslUserId = string.Empty;
        private string eqslPassword = string.Empty;
        private string eqslHome = string.Empty;
        private string eqslUrl = string.Empty;
        private string eqslDownloadUrl = string.Empty;

        #endregion

        #region Date and numeric properties

        /// <summary>
        /// Date bounds for the download request. DateTime.MinValue leaves a bound out of the range
        /// request, and in since mode only startDate is read, as the UploadsSince value.
        /// </summary>
        private DateTime startDate = DateTime.MinValue;
        private DateTime endDate = DateTime.MinValue;

        #endregion

        /// <summary>
        /// True when the latest ReceiveLog call was the latestCheck overload. It selects the
        /// UploadsSince request over the date range and decides whether the latest check time is
        /// updated.
        /// </summary>
        private bool sinceLastDownload;

        #endregion

        #region Delegates

        /// <summary>
        /// Receives the result lines from ParseEQSLResponse, each prefixed NEW QSO:, EXTRA FIELDS:,
        /// WARNING: or ERROR:. It receives an empty list when the upload could not be made or its
        /// reply could not be read.
        /// </summary>
        public delegate void QsoUploadedHandler(List<string> output);
        public delegate void QsoUploadCompletedHandler();
        /// <summary>
        /// true only after the file was downloaded and every QSO in it was reported as found or not
        /// found. false on missing data, a missing download link or any exception.
        /// </summary>
        public delegate void QsoDownloadCompleteHandler(bool completed);
        public delegate void SendMessageHandler(string message);

        #endregion

        #region Events

        /// <summary>
        /// All four events are raised from BackgroundWorker.DoWork code on a thread-pool thread, so
        /// a handler that touches UI must marshal the call itself. Each is checked for null before
        /// being raised, so having no subscribers is allowed.
        /// </summary>
        public event EqslManagement.QsoUploadedHandler QsoUploadedEvent;
        public event EqslManagement.QsoUploadCompletedHandler QsoUploadCompletedEvent;
        public event EqslManagement.QsoDownloadCompleteHandler QsoDownloadCompleteEvent;
        public event EqslManagement.SendMessageHandler SendMessageEvent;

        #endregion

        #region Public methods

        #region Upload

        public void SendLog(Log log, string URL)
        {
            // Uses the eQSL account, password and home call stored in the user configuration, read
            // once at the moment of this call.
            SendLog(log, Storage.Storage.TheUserConfiguration.EqslUserId, Storage.Storage.TheUserConfiguration.EqslPassword, Storage.Storage.TheUserConfiguration.EqslHome, URL);
        }

        /// <summary>
        /// Sends YLOG file
        /// </summary>
        /// <param name="userId">Your eQSL.cc account user ID.</param>
        /// <param name="password">Your eQSL.cc account password.</param>
        /// <param name="home">The DX call location.</param>
        public void SendLog(Log log, string userId, string password, string home, string URL)
        {
            LogWriter.Write($"SendLog - Enter", LogWriter.Log4OmLogLevel.Info);
            try
            {
                // Assign parameters
                eqslUserId = userId;
                eqslPassword = password;
                eqslHome = home;
                eqslUrl = URL;

                // Start the worker thread
                sendLogWorker = new BackgroundWorker();
                // Runs on the worker thread with the Log passed to RunWorkerAsync below, uploading
                // its QSOs in enumeration order, one blocking request at a time.
                sendLogWorker.DoWork += delegate(object e, DoWorkEventArgs x)
                {
                    try
                    {
                        // Cycle log
                        foreach (QSO qso in (Log)x.Argument)
                        {
                            // A failure for one QSO, including one thrown by a QsoUploadedEvent
                            // handler, is logged with that QSO's details and the loop moves on.
                            // QsoUploadCompletedEvent follows once after the loop even when some
                            // QSOs failed.
                            try
                            {
                                List<string> output = SendSingleQso(qso, eqslUserId, eqslPassword, eqslHome, eqslUrl);
                                // Raised once per QSO, also with an empty list when the private
                                // SendSingleQso skipped or failed the upload.
                                if (QsoUploadedEvent != null) QsoUploadedEvent(output);
                            }
                            catch (Exception ex)
                            {
                                LogWriter.Write($"SendLog - Unable to send the following QSO to eQSL.cc: {qso.LogInformations()}", ex);
                            }
                        }

                        // End of upload
                        if (QsoUploadCompletedEvent != null) QsoUploadCompletedEvent();

                        LogWriter.Write($"SendLog - Leave", LogWriter.Log4OmLogLevel.Info);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("SendLog - Unable to proceed.", ex);
                    }
                };
                // The worker has no RunWorkerCompleted or progress handlers, so completion reaches
                // the caller only through QsoUploadCompletedEvent.
                sendLogWorker.RunWorkerAsync(log);
            }
            catch (Exception ex)
            {
                // Only failures while setting up the worker reach the caller; failures inside
                // DoWork are logged there and not rethrown.
                LogWriter.Write("SendLog - unable to proceed", ex);
                throw;
            }
        }

        /// <summary>
        /// Uploads one QSO in the background. Only the URL comes from the caller and is kept in
        /// eqslUrl for the handler; the credentials are read from the user configuration on the
        /// worker thread.
        /// </summary>
        public void SendSingleQso(QSO qso, string URL)
        {
            LogWriter.Write($"SendSingleQso - Enter", LogWriter.Log4OmLogLevel.Info);

            eqslUrl = URL;

            sendQsoWorker = new BackgroundWorker();
            sendQsoWorker.DoWork += new DoWorkEventHandler(SendSingleQso);
            sendQsoWorker.RunWorkerAsync(qso);
        }

	    /// <summary>
	    /// DoWork handler for SendSingleQso(QSO, string). It raises QsoUploadedEvent with the parse
	    /// result and then QsoUploadCompletedEvent, so a single upload ends with the same pair of
	    /// events as a whole log.
	    /// </summary>
	    private void SendSingleQso(object sender, DoWorkEventArgs e)
	    {
	        try
	        {
	            QSO qso = (QSO) e.Argument;
	            List<string> output = SendSingleQso(qso, Storage.Storage.TheUserConfiguration.EqslUserId,
	                Storage.Storage.TheUserConfiguration.EqslPassword, Storage.Storage.TheUserConfiguration.EqslHome,
	                eqslUrl);
	            if (QsoUploadedEvent != null)
	                QsoUploadedEvent(output);
	            if (QsoUploadCompletedEvent != null)
	                QsoUploadCompletedEvent();
	            LogWriter.Write($"SendSingleQso - Exit", LogWriter.Log4OmLogLevel.Info);
	        }
	        catch (Exception ex)
	        {
	            // Exceptions from the cast, the configuration or a QsoUploadedEvent handler are
	            // logged here; in that case no completion event is raised.
	            LogWriter.Write("SendSingleQso - Unable to proceed.", ex);
	        }
	    }

	    /// <summary>
	    /// Sends one QSO and returns the parsed reply lines. Every failure, including a missing
	    /// parameter, yields an empty list instead of an exception.
	    /// </summary>
	    private List<string> SendSingleQso(QSO qso, string userId, string password, string homeCall, string url)
		{
			try
			{
				LogWriter.Write($"SendSingleQso - Enter. QSO: {qso.LogInformations()}", LogWriter.Log4OmLogLevel.Debug);
				// All four values must be non-empty; with any missing, no request is made and the
				// QSO is left unchanged.
				if (string.IsNullOrEmpty(userId) || string.IsNullOrEmpty(password) || string.IsNullOrEmpty(homeCall) || string.IsNullOrEmpty(url))
				{
				    LogWriter.Write($"SendSingleQso - Unable to proceed due to missing parameters.", LogWriter.Log4OmLogLevel.Warn);
					return new List<string>();
				}

				// Create an ADIF field and text for the log row
				string uploadUrl = url + @"?ADIFdata=" + HttpUtility.UrlEncode(adifManagement.CreateEQSLAdifRow(qso, userId, password, homeCall));

				// The ADIF row is URL-encoded as a single ADIFdata value. URL encoding works
				// character by character, so a password inside the row appears in exactly its
				// encoded form, and that text is masked before logging.
				LogWriter.Write($"SendSingleQso - Sending to eQSL.cc following data: {uploadUrl.Replace(HttpUtility.UrlEncode(password), "*****")}", LogWriter.Log4OmLogLevel.Debug);

				// A synchronous GET that blocks this worker thread until eQSL.cc answers; an HTTP
				// error status surfaces as a WebException caught below.
				HttpWebRequest req = (HttpWebRequest)WebRequest.Create(uploadUrl);
				WebResponse webResponse = req.GetResponse();
				Stream responseStream = webResponse.GetResponseStream();

			    string eqslResponse = string.Empty;
				using (StreamReader reader = new StreamReader(responseStream))
				{
					eqslResponse = reader.ReadToEnd();
				}

				LogWriter.Write($"SendSingleQso - eQSL.cc responded for QSO: {qso.LogInformations()}", LogWriter.Log4OmLogLevel.Debug);

				// Parsing may also mark and save the QSO, so this call changes the log, not only
				// the returned lines.
				return ParseEQSLResponse(eqslResponse, qso);
			}
			catch (Exception ex)
			{
				LogWriter.Write("SendSingleQso - Error while uploading the QSO to eQSL.cc.", ex);
				return new List<string>();
			}
		}

        /// <summary>
        /// Gets the output of the eQSL.cc upload, parses it and gives a feedback to the user.
        /// </summary>
        /// <param name="eqslResponse"></param>
        /// <param name="qso"></param>
        /// <returns></returns>
        private List<string> ParseEQSLResponse(string eqslResponse, QSO qso)
        {
            // The reply is HTML, and only the text between the case-sensitive <BODY> and </BODY>
            // tags is read. If either tag is missing, Substring gets a negative index or length
            // and the outer catch returns an empty list without touching the QSO.
            try
            {

                // Strip out just the result body
                string body = eqslResponse.Substring(eqslResponse.IndexOf("<BODY>"), eqslResponse.IndexOf("</BODY>") - eqslResponse.IndexOf("<BODY>"));
                // Only these exact tag spellings are removed. A line that still starts with other
                // markup matches none of the prefixes below.
                body = body.Replace("<BODY>", string.Empty).Replace("<p>", string.Empty).Replace("<BR>", string.Empty).Trim();
           
                // Cycle result
                string[] bodyLines = body.Split(new string[] {"\n"}, StringSplitOptions.RemoveEmptyEntries);

                // Set false by any ERROR line; together with the Dirty flag it decides whether the
                // QSO is saved after the loop.
                bool noErrors = true;
                List<string> outputLines = new List<string>();
                // Lines matching none of the four prefixes are dropped without output or logging.
                foreach (string output in bodyLines)
                {
                    try
                    {
                        // Each line is trimmed and uppercased once, so every prefix and label test
                        // below ignores the reply's letter case.
                        string _output = output.Trim().ToUpper();

                        // The line is added to the output before any field is extracted, so it is
                        // reported to the caller even when extraction fails.
                        if (_output.Trim().StartsWith("NEW QSO ACCEPTED")) // A new QSO has been accepted, save parameters
                        {
                            // Save eQSL status
                            outputLines.Add("NEW QSO: " + _output.Trim().Replace("NEW QSO ACCEPTED", string.Empty).Trim());

                            // IndexOf returns -1 when the label is absent. Without it the line is
                            // only reported and the QSO is not marked.
                            if (_output.ToUpper().IndexOf("STATION CALL:") > 0)
                            {
                                // Compare other QSO parameters to be sure to update to the correct QSO row
                                string stationCallsign = _output.Substring(_output.IndexOf("CALL:"), _output.IndexOf("STATION CALL:") - _output.IndexOf("CALL:")).Replace("CALL:", string.Empty).Trim();
                                // Each value is the text between one label and the next, so the
                                // labels must run CALL:, STATION CALL:, DATE:, TIMEON:, FREQ:,
                                // MODE:, RST:. The text after the first CALL: goes into
                                // stationCallsign and the text after STATION CALL: into call. If
                                // no plain CALL: precedes STATION CALL:, the first CALL: found is
                                // the one inside it. A missing or out-of-order label then gives a
                                // negative length, Substring throws and the per-line catch logs
                                // it.
                                string call = _output.Substring(_output.IndexOf("STATION CALL:"), _output.IndexOf("DATE:") - _output.IndexOf("STATION CALL:")).Replace("STATION CALL:", string.Empty).Trim();
                                string date = _output.Substring(_output.IndexOf("DATE:"), _output.IndexOf("TIMEON:") - _output.IndexOf("DATE:")).Replace("DATE:", string.Empty).Trim();
                                string time = _output.Substring(_output.IndexOf("TIMEON:"), _output.IndexOf("FREQ:") - _output.IndexOf("TIMEON:")).Replace("TIMEON:", string.Empty).Trim();
                                // The text after FREQ: is the value compared below with the QSO's
                                // Band.
                                string band = _output.Substring(_output.IndexOf("FREQ:"), _output.IndexOf("MODE:") - _output.IndexOf("FREQ:")).Replace("FREQ:", string.Empty).Trim();
                                string mode = _output.Substring(_output.IndexOf("MODE:"), _output.IndexOf("RST:") - _output.IndexOf("MODE:")).Replace("MODE:", string.Empty).Trim();

                                // All five must match. Reply values are already uppercase, so the
                                // QSO fields are uppercased to compare. Time uses StartsWith, so a
                                // reply time of 1200 matches a logged TimeOn of 120000, while a
                                // reply of 120000 does not match a logged 1200. A null field
                                // throws here and the per-line catch logs it.
                                if (qso.Call.ToUpper() == call && qso.QsoDate.ToUpper() == date && qso.TimeOn.StartsWith(time) && qso.Band.ToUpper() ==  band &&  qso.Mode.ToUpper() == mode)
                                {
                                    LogWriter.Write($"SendSingleQso - QSO accepted: {qso.LogInformations()}", LogWriter.Log4OmLogLevel.Debug);
                                    // A different station callsign is only logged; it does not
                                    // stop the QSO from being marked.
                                    if (!string.IsNullOrEmpty(qso.StationCallsign) && qso.StationCallsign.ToUpper() != stationCallsign)
                                    {
                                        LogWriter.Write($"SendSingleQso - QSO accepted but different callsigns found. Processing anyway.", LogWriter.Log4OmLogLevel.Debug);
                                    }
                                    // Marks the QSO as sent to eQSL with today's local date in the
                                    // ShortDate format, and flags it for the save after the loop.
                                    qso.EqslQslSent = "Y";
                                    qso.EqslQslsdate = DateTime.Now.ToString(Globalization.DateFormat.ShortDate);
                                    qso.Action = (QsoAction.Edited);
                                    qso.Dirty = true;
                                }
                            }
                        }
                        else if (_output.Trim().StartsWith("EXTRA FIELDS")) // An extra field has been filled
                        {
                            // A line such as EXTRA FIELDS SENT(3) - ACCEPTED(3) matches, is
                            // logged, and adds nothing to the output. int.Parse throws on a digit
                            // run too long for an int, and the per-line catch logs that.
                            Regex reg = new Regex(@"EXTRA\s+FIELDS\s+SENT\((?<Sent>[\d]+)\)\s*\-\s*ACCEPTED\((?<Accepted>[\d]+)\)", RegexOptions.Compiled | RegexOptions.IgnoreCase | RegexOptions.IgnorePatternWhitespace);
                            Match match = reg.Match(_output.Trim());
                            if (match.Success)
                            {
                                LogWriter.Write($"SendSingleQso - Extra fields accepted.", LogWriter.Log4OmLogLevel.Debug);
                                int extraFieldsSent = int.Parse(match.Groups["Sent"].Value);
                                int extraFieldsAccepted = int.Parse(match.Groups["Accepted"].Value);
                            }
                            else
                            {
                                // An EXTRA FIELDS line without the sent and accepted counts is
                                // passed on to the caller and logged.
                                outputLines.Add("EXTRA FIELDS: " + _output.Replace("EXTRA FIELDS", string.Empty).Trim());
                                LogWriter.Write($"SendSingleQso - WARNING: {_output.Replace("EXTRA FIELDS", string.Empty).Trim()}", LogWriter.Log4OmLogLevel.Debug);
                            }
                        }
                        else if (_output.Trim().StartsWith("WARNING")) // A warning has been collected
                        {
                            outputLines.Add("WARNING: " + _output.Replace("WARNING", string.Empty).Trim());
                            LogWriter.Write($"SendSingleQso - WARNING: {_output.Replace("WARNING", string.Empty).Trim()}", LogWriter.Log4OmLogLevel.Debug);
                            // A duplicate warning marks the QSO as sent and flags it for saving,
                            // but sets no sent date.
                            if (_output.Contains("POSSIBLE DUPLICATE CONTACT"))
                            {
                                qso.EqslQslSent = "Y";
                                qso.Action = QsoAction.Edited;
                                qso.Dirty = true;
                            }
                        }
                        else if (_output.Trim().StartsWith("ERROR")) // An error has been returned
                        {
                            // ERROR lines still reach the caller. Any one of them blocks the save
                            // below, even if an earlier line marked the QSO.
                            LogWriter.Write(_output.Replace("ERROR".Trim(), string.Empty).Trim(), LogWriter.Log4OmLogLevel.Debug);
                            outputLines.Add("ERROR: " + _output.Replace("ERROR".Trim(), string.Empty).Trim());
                            noErrors = false;
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("SendSingleQso - Unable to parse eQSL.cc message.", ex);
                    }
                }

                // The QSO is saved whenever it is flagged Dirty, whatever set the flag, and no
                // ERROR line was seen.
                if (qso.Dirty)
                {
                    if (noErrors)
                    {
                        // A failure in SaveQso falls to the outer catch, which returns an empty
                        // list and drops the lines already collected.
                        DatabaseManagement.CurrentDatabase.SaveQso(qso);
                    }
                }

                return outputLines;

            }
            catch
            {
                return new List<string>();
            }
        }

        #endregion

        #region Download

        /// <summary>
        /// Date range mode. startDate and endDate become RcvdSince and EndDate in the request,
        /// DateTime.MinValue leaves a bound out, and the latest check time is not changed.
        /// </summary>
        public void ReceiveLog(string userId, string password, string home, string URL, string UrlDownload, DateTime earlyDate, DateTime lastDate)
        {
            LogWriter.Write($"ReceiveLog - Enter", LogWriter.Log4OmLogLevel.Info);
            try
            {
                // Assign parameters
                eqslUserId = userId;
                eqslPassword = password;
                eqslHome = home;
                eqslUrl = URL;
                eqslDownloadUrl = UrlDownload;
                sinceLastDownload = false;
                startDate = earlyDate;
                endDate = lastDate;

                // Start the worker thread
                receiveLogWorker = new BackgroundWorker();
                receiveLogWorker.DoWork += new DoWorkEventHandler(ReceiveLog);
                receiveLogWorker.RunWorkerAsync();
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                throw;
            }
        }

        /// <summary>
        /// Downloads confirmations uploaded since latestCheck. A download that completes then
        /// stores the current UTC time as the new latest check.
        /// </summary>
        public void ReceiveLog(string userId, string password, string home, string URL, string UrlDownload, DateTime latestCheck)
        {
            LogWriter.Write($"ReceiveLog - Enter", LogWriter.Log4OmLogLevel.Info);
            try
            {
                // Assign parameters
                eqslUserId = userId;
                eqslPassword = password;
                eqslHome = home;
                eqslUrl = URL;
                eqslDownloadUrl = UrlDownload;
                // Only startDate is set here; endDate keeps its earlier value, and since mode
                // never reads it.
                sinceLastDownload = true;
                startDate = latestCheck;

                // Start the worker thread
                receiveLogWorker = new BackgroundWorker();
                receiveLogWorker.DoWork += new DoWorkEventHandler(ReceiveLog);
                receiveLogWorker.RunWorkerAsync();
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                throw;
            }
        }

        /// <summary>
        /// DoWork handler shared by both ReceiveLog overloads. The mode and every request value
        /// come from the fields those overloads set.
        /// </summary>
        private void ReceiveLog(object sender, DoWorkEventArgs e)
        {
            try
            {
                // Check data
                if (string.IsNullOrEmpty(eqslUserId) || string.IsNullOrEmpty(eqslPassword) || string.IsNullOrEmpty(eqslHome) || string.IsNullOrEmpty(eqslUrl))
                {
                    // Give feedback to user (false is just a control parameter)
                    if (QsoDownloadCompleteEvent != null)
                    {
                        QsoDownloadCompleteEvent.Invoke(false);
                        return;
                    }
                }

                // Contact eQSL
                string content = eqslUrl + @"?UserName=" + HttpUtility.UrlEncode(eqslUserId) + @"&Password=" + HttpUtility.UrlEncode(eqslPassword) + @"&CallsignTo=" + HttpUtility.UrlEncode(eqslHome);
                // Range mode sends each bound as MM/dd/yyyy from the zero-padded month and day,
                // URL-encoded so the slashes become %2f.
                if (!sinceLastDownload)
                {
                    if (startDate != DateTime.MinValue)
                    {
                        content += @"&RcvdSince=" + HttpUtility.UrlEncode(startDate.Month.ToString().PadLeft(2, '0') + "/" + startDate.Day.ToString().PadLeft(2, '0') + "/" + startDate.Year.ToString());
                    }

                    if (endDate != DateTime.MinValue)
                    {
                        content += @"&EndDate=" + HttpUtility.UrlEncode(endDate.Month.ToString().PadLeft(2, '0') + "/" + endDate.Day.ToString().PadLeft(2, '0') + "/" + endDate.Year.ToString());
                    }
                }
                else
                {
                    // Since mode formats startDate with the application's ShortDate format and
                    // appends it without URL encoding, followed by a fixed Limit of 15360.
                    content += @"&UploadsSince=" + startDate.ToString(Globalization.DateFormat.ShortDate) + @"&Limit=15360";
                }

                // The password is masked by replacing its whole encoded query pair; the failure
                // message below masks it the same way.
                LogWriter.Write($"ReceiveLog - URL requested to eQSL.cc: {content.Replace(@"&Password=" + HttpUtility.UrlEncode(eqslPassword), @"&Password=*****")}", LogWriter.Log4OmLogLevel.Debug);
                if (SendMessageEvent != null)
                {
                    SendMessageEvent("Contacting eQSL.cc...");
                }

                // Creating the request does not contact the server; the connection is made at
                // GetResponse, which blocks this worker thread.
                HttpWebRequest req = (HttpWebRequest)WebRequest.Create(content);
                if (SendMessageEvent != null)
                {
                    SendMessageEvent("Sending request to eQSL.cc...");
                }

                WebResponse webResponse = req.GetResponse();
                Stream responseStream = webResponse.GetResponseStream();
                string response = string.Empty;
                if (SendMessageEvent != null)
                {
                    SendMessageEvent("Reading eQSL.cc response...");
                }

                LogWriter.Write($"ReceiveLog( - Reading response", LogWriter.Log4OmLogLevel.Debug);
                using (StreamReader reader = new StreamReader(responseStream))
                {
                    response = reader.ReadToEnd();
                }

                // Obtain URL
                string url = string.Empty;
                try
                {
                    // The link is cut from the first response starting at the first url= and
                    // ending three characters past the start of the next target, then appended to
                    // eqslDownloadUrl. If url= or target is missing, IndexOf gives -1, the
                    // Substring or IndexOf call throws, and the catch reports false.
                    url = eqslDownloadUrl + response.Substring(response.IndexOf(@"url="), response.IndexOf(@"target", response.IndexOf(@"url=")) - response.IndexOf(@"url=") + 3);
                }
                catch (Exception ex)
                {
                    // The exception is written to the log only in debug mode, while the user still
                    // gets the masked request URL through SendMessageEvent.
                    if (Storage.Storage.DebugMode) LogWriter.Write("Unable to retrieve the URL for file download. Probably, your account has not messages.", ex);
                    if (SendMessageEvent != null)
                    {
                        SendMessageEvent("Unable to retrieve the download link from eQSL.cc: " + content.Replace(@"&Password=" + HttpUtility.UrlEncode(eqslPassword), @"&Password=*****"));
                    }

                    // Give feedback to user (false is just a control parameter)
                    if (QsoDownloadCompleteEvent != null)
                    {
                        QsoDownloadCompleteEvent(false);
                    }
                    return;
                }

                LogWriter.Write($"ReceiveLog - URL for file download retrieved: {url}", LogWriter.Log4OmLogLevel.Debug);

                if (SendMessageEvent != null)
                {
                    SendMessageEvent("Download link retrieved from eQSL.cc.");
                }

                // The second GET fetches the ADIF file itself and reads it whole into one string.
                req = (HttpWebRequest)WebRequest.Create(url);
                if (SendMessageEvent != null)
                {
                    SendMessageEvent("Downloading eQSL file...");
                }

                webResponse = req.GetResponse();
                responseStream = webResponse.GetResponseStream();
                string downloaded = string.Empty;
                using (StreamReader reader = new StreamReader(responseStream))
                {
                    downloaded = reader.ReadToEnd();
                }
                if (SendMessageEvent != null)
                {
                    SendMessageEvent("eQSL file downloaded.");
                }

                LogWriter.Write("eQSL file downloaded.", LogWriter.Log4OmLogLevel.Debug);

                // Import ADIF
                AdifManagement am = new AdifManagement();
                // The downloaded text is parsed as ADIF into QSO objects, and each one is then
                // matched against the log through EditQso.
                var qslList = am.ImportAdif(downloaded, false, false, false);

                if (SendMessageEvent != null)
                {
                   SendMessageEvent($"ReceiveLog - {qslList.Count} eQSL downloaded");
                }
                LogWriter.Write($"ReceiveLog - {qslList.Count} eQSL downloaded", LogWriter.Log4OmLogLevel.Debug);

                // Edit log
                foreach (QSO qso in qslList)
                {
                    try
                    {
                        QueryParameters parameters;
                        QueryParameter primaryParameter;

                        // The list carries a call condition, the two time bounds described below,
                        // and band and mode conditions, and all of them go to EditQso.
                        parameters = new QueryParameters();
                        primaryParameter = new QueryParameter();
                        primaryParameter.TableColumn = "CALL";
                        primaryParameter.ParamName = "@call";
                        primaryParameter.ParamOperator = DataOperator.Like;
                        primaryParameter.ParamValue = qso.Call;
                        parameters.Add(primaryParameter);

                        primaryParameter = new QueryParameter();
                        // A log entry matches when its QSO_DATE plus TIME_ON falls within 30
                        // minutes either side of the downloaded time. For example, a contact at
                        // 12:00 matches log entries from 11:30 to 12:30. The bounds are date
                        // (yyyyMMdd) and time (HHmmss) text joined as the columns are, compared
                        // as text, so the result depends on that format sorting in time order.
                        primaryParameter.Query = @"(" + DatabaseManagement.CurrentDatabase.ConcatenateFields("QSO_DATE", "TIME_ON") + @" >= " + DatabaseManagement.CurrentDatabase.ConcatenateFields(LogOM.Common.Functions.ConvertDateTime(qso.QsoDate + qso.TimeOn).AddMinutes(-30).ToString("\\'yyyyMMdd\\'"), LogOM.Common.Functions.ConvertDateTime(qso.QsoDate + qso.TimeOn).AddMinutes(-30).ToString("\\'HHmmss\\'")) + @")";
                        parameters.Add(primaryParameter);

                        primaryParameter = new QueryParameter();
                        // Upper bound, built the same way at +30 minutes. For a contact at 23:50,
                        // it falls on the next day at 002000, and because the date text comes
                        // first, the text comparison still orders it correctly.
                        primaryParameter.Query = @"(" + DatabaseManagement.CurrentDatabase.ConcatenateFields("QSO_DATE", "TIME_ON") + @" <= " + DatabaseManagement.CurrentDatabase.ConcatenateFields(LogOM.Common.Functions.ConvertDateTime(qso.QsoDate + qso.TimeOn).AddMinutes(30).ToString("\\'yyyyMMdd\\'"), LogOM.Common.Functions.ConvertDateTime(qso.QsoDate + qso.TimeOn).AddMinutes(30).ToString("\\'HHmmss\\'")) + @")";
                        parameters.Add(primaryParameter);

                        primaryParameter = new QueryParameter();
                        primaryParameter.TableColumn = "BAND";
                        primaryParameter.ParamName = "@band";
                        primaryParameter.ParamOperator = DataOperator.Equals;
                        // The band value is lowercased and the mode value uppercased before being
                        // compared with the stored columns.
                        primaryParameter.ParamValue = qso.Band.ToLower();
                        parameters.Add(primaryParameter);

                        primaryParameter = new QueryParameter();
                        primaryParameter.TableColumn = "MODE";
                        primaryParameter.ParamName = "@mode";
                        primaryParameter.ParamOperator = DataOperator.Equals;
                        primaryParameter.ParamValue = qso.Mode.ToUpper();
                        parameters.Add(primaryParameter);

                        // Only EQSL_QSL_RCVD and EQSL_QSLRDATE are written. The received date
                        // stored is the contact's own QsoDate, not today's date.
                        Dictionary<string, string> values = new Dictionary<string, string>();
                        values.Add("EQSL_QSL_RCVD", "Y");
                        values.Add("EQSL_QSLRDATE", qso.QsoDate);

                        // If somethings updated, show the update process
                        if (DatabaseManagement.CurrentDatabase.EditQso(values, parameters))
                        {
                            // EditQso returning true is reported as found and false as not found;
                            // nothing else follows either way.
                            if (SendMessageEvent != null)
                            {
                                SendMessageEvent(string.Concat("eQSL received for QSO: ", qso.Call, " - ", qso.TimeOn, " - ", qso.QsoDate, " - ", qso.Band, " - ", qso.Mode));
                            }
                        }
                        else
                        {
                            if (SendMessageEvent != null)
                            {
                                SendMessageEvent(string.Concat("eQSL received, QSO not found in log: ", qso.Call, " - ", qso.TimeOn, " - ", qso.QsoDate, " - ", qso.Band, " - ", qso.Mode));
                            }
                        }
                    }
                    catch
                    {
                        // A failure for one downloaded QSO goes to the outer catch, so the
                        // remaining QSOs are not processed, the event reports false, and the
                        // latest check time does not move.
                        throw;
                    }
                }

                // In since mode, the latest check time moves only once the download has been read
                // and matched.
                if (sinceLastDownload)
                {
                    Storage.Storage.TheUserConfiguration.EqslLastDownload = DateTime.UtcNow;
                }

                // Give feedback to user
                if (QsoDownloadCompleteEvent != null)
                {
                    QsoDownloadCompleteEvent(true);
                }

                LogWriter.Write($"ReceiveLog - Leave", LogWriter.Log4OmLogLevel.Info);
            }
            catch (Exception ex)
            {
                if (SendMessageEvent != null)
                {
                    // The exception's Message text is shown to the user as it is.
                    SendMessageEvent("Unable to download eQSL: " + ex.Message);
                }
                LogWriter.Write("ReceiveLog - Can't download eQSL, an error occured.", ex);

                // Give feedback to user (false is just a control parameter)
                if (QsoDownloadCompleteEvent != null)
                {
                    QsoDownloadCompleteEvent(false);
                }

                return;
            }
	        finally
            {
                // The finally block also runs after the early returns and after failures, which
                // leave the latest check time as it was.
                if (sinceLastDownload)
                {
                    // The flag records which kind of download ran most recently, whatever its
                    // outcome.
                    Storage.Storage.TheUserConfiguration.EqslGetFromLastDownload = true;
                }
                else
                {
                    Storage.Storage.TheUserConfiguration.EqslGetFromLastDownload = false;
                }
            }
        }

        #endregion

        #endregion
    }
}
