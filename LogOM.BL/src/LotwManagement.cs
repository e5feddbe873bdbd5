/*
 * Synchronises a local contact log with LoTW in both directions, each direction on its own
 * BackgroundWorker. Downloading sends one HTTP GET with the login and options in the query string
 * and parses the ADIF reply. It then looks up each record locally by call, a ±30 minute window,
 * band and mode, and saves every match marked as received. Uploading writes the given log to a
 * temporary ADIF file and hands it to the configured TQSL executable. That executable either
 * produces a .tq5 file that is posted over HTTP, or runs with redirected output and is judged by
 * its exit code; accepted QSOs are then marked as sent and saved. The public methods store
 * credentials in shared fields that the workers read later, and they report progress through
 * SendMessageEvent and outcomes through the two completion events.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Text.RegularExpressions;
using System.Web;
using LogOM.BE;
using LogOM.Common;
using LogOM.Storage;

namespace LogOM.BL
{
    public partial class LotwManagement
    {
        /// <summary>
        /// Used only by the upload worker to write the temporary ADIF file; the download path
        /// creates its own AdifManagement on each run.
        /// </summary>
        AdifManagement _LoggerAdif = new AdifManagement();

        /// <summary>
        /// _Username, _Password and _LotwUrl are written by both ReceiveLog and UploadLotw and read
        /// by the worker lambdas when they run, not captured at call time. Starting a second
        /// operation before a running worker has read them changes the values that worker uses.
        /// </summary>
        string _Username = string.Empty;
        string _Password = string.Empty;
        string _Station = string.Empty;
        string _LotwUrl = string.Empty;
        /// <summary>
        /// Station location name that the upload worker places after -l on the executable's command
        /// line, passed through EscapeArgument first.
        /// </summary>
        string _LastUploadStation = string.Empty;

        /// <summary>
        /// A new worker is created on every call and replaces the field; the lambda parameters that
        /// use the same names shadow these fields inside the handlers.
        /// </summary>
        BackgroundWorker BackgroundWorkerUploadLotw;
        BackgroundWorker BackgroundWorkerReceiveLotw;

        /// <summary>
        /// DateTime.MinValue here means "no since filter": the download URL then gets no
        /// qso_qslsince parameter.
        /// </summary>
        DateTime _EarlyDate = DateTime.MinValue;
        DateTime _LastDate = DateTime.MinValue;
        string _OwnCall = string.Empty;

        /// <summary>
        /// Raised once per UploadLotw call from RunWorkerCompleted: true only when the worker set
        /// Result to true, false for every other outcome, including a null Result.
        /// </summary>
        public delegate void QsoUploadedHandler(Boolean Ok);
        public event QsoUploadedHandler QsoUploadedEvent;

        /// <summary>
        /// Raised from inside the download worker. A failure while processing one record raises
        /// false before rethrowing, and the outer catch raises false again, so one run can deliver
        /// false twice.
        /// </summary>
        public delegate void QsoDownloadCompleteHandler(Boolean completed);
        public event QsoDownloadCompleteHandler QsoDownloadCompleteEvent;

        /// <summary>
        /// Progress text for the user. It is invoked directly from DoWork, so handlers run on the
        /// worker's thread, not the caller's.
        /// </summary>
        public delegate void SendMessageHandler(string message);
        public event SendMessageHandler SendMessageEvent;

        /// <summary>
        /// Passing DateTime.MinValue makes the worker omit the date filter, so every record the
        /// server returns for the account is processed.
        /// </summary>
        public void ReceiveLog(string userId, string password, string URL, string ownCall)
        {
            ReceiveLog(userId, password, URL, DateTime.MinValue, ownCall);
        }

        /// <summary>
        /// Stores the arguments in the shared fields, starts the download worker and returns at
        /// once. The outcome arrives only through QsoDownloadCompleteEvent, because this worker has
        /// no RunWorkerCompleted handler.
        /// </summary>
        public void ReceiveLog(string userId, string password, string URL, DateTime earlyDate, string ownCall)
        {
            try
            {
                _Username = userId;
                _Password = password;
                _LotwUrl = URL;
                _EarlyDate = earlyDate;
                _OwnCall = ownCall;

                BackgroundWorkerReceiveLotw = new BackgroundWorker();
                BackgroundWorkerReceiveLotw.DoWork += (BackgroundWorkerReceiveLotw, DoWorkArgs) =>
                {
                    LogWriter.Write("in BackgroundWorkerReceiveLotw", LogWriter.Log4OmLogLevel.debug);
                    // Any missing credential or URL stops the run before any request is made:
                    // false is reported and LotwLastDownload is left unchanged.
                    if (string.IsNullOrEmpty(_Username) || string.IsNullOrEmpty(_Password) || string.IsNullOrEmpty(_LotwUrl))
                    {
                        //no credentials: should not run this function
                        LogWriter.Write("No credentials", LogWriter.Log4OmLogLevel.warning);
                        if (QsoDownloadCompleteEvent != null)
                        {
                            QsoDownloadCompleteEvent.Invoke(false);
                        }
                    }
                    else
                    {
                        try
                        {
                            if (SendMessageEvent != null)
                            {
                                SendMessageEvent.Invoke("Started downloading");
                            }

                            // The URL is built by plain concatenation: _LotwUrl must already end
                            // where "qsl" can directly follow, and the login and password are
                            // appended as given, without URL encoding.
                            string StringUrl = _LotwUrl + "qsl?qsoxfer&qsoqsl=no&qsodetail=yes&qso_mydetail=yes&login=" + _Username + "&password=" + _Password + "&qsoowncall=N0CALL";
                            if (SendMessageEvent != null)
                            {
                                SendMessageEvent.Invoke("Username: " + _Username);
                            }
                            if (_EarlyDate != DateTime.MinValue)
                            {
                                // The date is formatted by hand with zero padding, so month 3 and
                                // day 7 give "-03-07". UrlEncode leaves digits and dashes
                                // unchanged, so the parameter reads yyyy-MM-dd.
                                StringUrl += "&qso_qslsince=" + HttpUtility.UrlEncode(_EarlyDate.Year.ToString() + "-" + _EarlyDate.Month.ToString().PadLeft(2, '0') + "-" + _EarlyDate.Day.ToString().PadLeft(2, '0'));

                                if (SendMessageEvent != null)
                                {
                                    SendMessageEvent.Invoke("qsl since " + HttpUtility.UrlEncode(_EarlyDate.Year.ToString() + "-" + _EarlyDate.Month.ToString().PadLeft(2, '0') + "-" + _EarlyDate.Day.ToString().PadLeft(2, '0')));
                                }
                            }
                            // Surrounding spaces are removed and letters are upper-cased. This
                            // parameter is appended after the fixed qsoowncall value already in
                            // the URL, so the query then carries that name twice.
                            if (!string.IsNullOrEmpty(_OwnCall))
                            {
                                StringUrl += "&qsoowncall=" + _OwnCall.ToUpper().Trim();
                                if (SendMessageEvent != null)
                                {
                                    SendMessageEvent.Invoke("StationCallSign: " + _OwnCall.ToUpper().Trim());
                                }
                            }

                            // The password is masked by replacing the exact "&password=" plus
                            // password text, so the logged URL shows "***" in its place.
                            LogWriter.Write("HttpWebRequest Create 01: " + StringUrl.Replace("&password=" + _Password, "&password=***"), LogWriter.Log4OmLogLevel.info);

                            // GetResponse blocks the worker thread. Network failures and error
                            // HTTP statuses throw WebException, which reaches the outer catch, so
                            // false is reported and the error is logged.
                            HttpWebRequest request = (HttpWebRequest)WebRequest.Create(StringUrl);

                            WebResponse response = request.GetResponse();
                            Stream dataStream = response.GetResponseStream();
                            // Open the stream using a StreamReader for easy access.
                            string responseFromServer = string.Empty;

                            if (SendMessageEvent != null)
                            {
                                SendMessageEvent.Invoke("Parsing ADIF...");
                            }

                            LogWriter.Write("Parsing ADIF...", LogWriter.Log4OmLogLevel.info);

                            // Disposing the reader also closes the response stream; the full body
                            // is held in memory before parsing starts.
                            using (StreamReader reader = new StreamReader(dataStream))
                            {
                                // Read the content.
                                responseFromServer = reader.ReadToEnd();
                            }

                            // In debug mode the raw server reply is saved to the log folder under
                            // a local timestamp name. A write failure is only logged, so parsing
                            // still goes ahead.
                            if (Storage.Storage.DebugMode)
                            {
                                try
                                {
                                    System.IO.File.WriteAllText(Constants.Log4OMLogFolder + DateTime.Now.ToString("yyyyMMddHHmmss") + " lotwserver.txt", responseFromServer);
                                }
                                catch (Exception ex)
                                {
                                    LogWriter.Write(ex);
                                }
                            }
                            if (SendMessageEvent != null)
                            {
                                SendMessageEvent.Invoke("Parsing results...");
                            }
                            LogWriter.Write("Parsing results...", LogWriter.Log4OmLogLevel.info);
                            AdifManagement _ladif = new AdifManagement();
                            BE.Log Log;
                            // Parses the whole reply into a Log of QSO records. Log.Count is the
                            // number of records found, and the loop below processes them one by
                            // one.
                            Log = _ladif.ImportAdif(responseFromServer, false, false, false);

                            if (SendMessageEvent != null)
                            {
                                SendMessageEvent.Invoke("Found " + Log.Count + " QSO on LotW logs");
                            }
                            LogWriter.Write("Start updating log", LogWriter.Log4OmLogLevel.info);

                            // Each downloaded record is looked up locally with four parameters:
                            // call, lower and upper time bounds, band and mode. Every local record
                            // that matches is updated.
                            foreach (QSO adif in Log)
                            {
                                try
                                {

                                    QueryParameters parameters = new QueryParameters();

                                    QueryParameter parameter = new QueryParameter();

                                    // The call is compared exactly as LoTW sent it, without case
                                    // normalisation.
                                    parameter.TableColumn = Constants.FIELD_CALL;
                                    parameter.ParamName = "@CALL";
                                    parameter.ParamOperator = "=";
                                    parameter.ParamValue = adif.Call;
                                    parameters.Add(parameter);

                                    //qso_date previous
                                    parameter = new QueryParameter();
                                    // Because AddMinutes also moves the date, the window works
                                    // across midnight: a contact at 00:10 gives a lower bound of
                                    // 23:40 on the previous day. The fixed-width digits keep text
                                    // order the same as time order.
                                    parameter.Query = DatabaseManagement.CurrentDatabase.ConcatenateFields(Constants.FIELD_QSODATETIME, Constants.FIELD_TIME_ON);
                                    parameter.Query += " >= ";
                                    // The lower bound is the contact time minus 30 minutes, e.g.
                                    // 12:30 gives 12:00. Both bounds are compared as date
                                    // (yyyyMMdd) and time (HHmmss) text, joined as the columns are.
                                    parameter.Query += DatabaseManagement.CurrentDatabase.ConcatenateFields(Functions.ConvertDateTime(adif.QsoDate + adif.TimeOn).AddMinutes(-30).ToString("\\'yyyyMMdd\\'"), Functions.ConvertDateTime(adif.QsoDate + adif.TimeOn).AddMinutes(-30).ToString("\\'HHmmss\\'"));
                                    parameters.Add(parameter);

                                    //qso_date next               
                                    parameter = new QueryParameter();
                                    // Symmetric to the lower bound: a contact at 23:50 gives 00:20
                                    // with the date advanced by one day.
                                    parameter.Query = DatabaseManagement.CurrentDatabase.ConcatenateFields(Constants.FIELD_QSODATETIME, Constants.FIELD_TIME_ON);
                                    parameter.Query += " <= ";
                                    // The upper bound is the contact time plus 30 minutes, e.g.
                                    // 12:30 gives 13:00.
                                    parameter.Query += DatabaseManagement.CurrentDatabase.ConcatenateFields(Functions.ConvertDateTime(adif.QsoDate + adif.TimeOn).AddMinutes(30).ToString("\\'yyyyMMdd\\'"), Functions.ConvertDateTime(adif.QsoDate + adif.TimeOn).AddMinutes(30).ToString("\\'HHmmss\\'"));
                                    parameters.Add(parameter);

                                    // Frequency
                                    parameter = new QueryParameter();
                                    parameter.TableColumn = Constants.FIELD_BAND;
                                    parameter.ParamName = "@BAND";
                                    parameter.ParamOperator = "=";
                                    // Only the band is lower-cased before comparison; mode, like
                                    // call, is used exactly as received.
                                    parameter.ParamValue = adif.Band.ToLower();
                                    parameters.Add(parameter);

                                    // Mode
                                    parameter = new QueryParameter();
                                    parameter.TableColumn = Constants.FIELD_MODE;
                                    parameter.ParamName = "@MODE";
                                    parameter.ParamOperator = "=";
                                    parameter.ParamValue = adif.Mode;
                                    parameters.Add(parameter);

                                    BE.Log stationLog;
                                    // GetLog returns all local records meeting the parameters.
                                    // Zero results produce the "No matching" message; two or more
                                    // are each updated and saved.
                                    stationLog = DatabaseManagement.CurrentDatabase.GetLog(parameters);

                                    // if the QSO is found, then update
                                    if (stationLog.Count > 0)
                                    {
                                        foreach (QSO myQso in stationLog)
                                        {
                                            // The "Found matching" message appears only for
                                            // records not yet marked received, but already
                                            // confirmed records are still rewritten and saved
                                            // again.
                                            if (myQso.LotwQslRcvd != "Y" && SendMessageEvent != null)
                                            {
                                                SendMessageEvent.Invoke("Found matching QSO #" + myQso.Call + "!");
                                            }
                                            myQso.LotwQslRcvd = "Y";
                                            // The received date is copied from the LoTW record on
                                            // every match, replacing any earlier value.
                                            myQso.LotwQslrdate = adif.Qslrdate;
                                            if (Storage.Storage.DebugMode && SendMessageEvent != null)
                                            {
                                                SendMessageEvent.Invoke("Granted after adif download: " + adif.CreditGranted);
                                                SendMessageEvent.Invoke("Submitted after adif download: " + adif.CreditSubmitted);
                                            }
                                            // Credits arrive as comma-separated text; empty
                                            // entries are dropped, so "A,,B," becomes the list A,
                                            // B and an empty string becomes an empty list.
                                            List<string> CreditGranted = new System.Collections.Generic.List<string>(adif.CreditGranted.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
                                            myQso.SetCreditGranted(CreditGranted);

                                            List<string> CreditSubmitted = new System.Collections.Generic.List<string>(adif.CreditSubmitted.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
                                            myQso.SetCreditSubmitted(CreditSubmitted);

                                            // From here on, non-empty LoTW values replace the
                                            // local ones and empty values leave local data
                                            // untouched. Cqz and Ituz are copied only when above
                                            // zero, so a 0 from the download never overwrites a
                                            // stored zone.
                                            if (!string.IsNullOrEmpty(adif.StationCallsign))
                                            {
                                                myQso.StationCallsign = adif.StationCallsign;
                                            }
                                            if (!string.IsNullOrEmpty(adif.Pfx))
                                            {
                                                myQso.Pfx = adif.Pfx;
                                            }
                                            if (adif.Cqz > 0)
                                            {
                                                myQso.Cqz = adif.Cqz;
                                            }
                                            if (adif.Ituz > 0)
                                            {
                                                myQso.Ituz = adif.Ituz;
                                            }
                                            if (!string.IsNullOrEmpty(adif.Cont))
                                            {
                                                myQso.Cont = adif.Cont;
                                            }
                                            // Unlike the other fields, IOTA only fills a blank
                                            // local value and never overwrites an existing one.
                                            if (!string.IsNullOrEmpty(adif.Iota) && string.IsNullOrEmpty(myQso.Iota))
                                            {
                                                myQso.Iota = adif.Iota;
                                            }
                                            if (!string.IsNullOrEmpty(adif.State))
                                            {
                                                myQso.State = adif.State;
                                            }
                                            if (!string.IsNullOrEmpty(adif.Cnty))
                                            {
                                                myQso.Cnty = adif.Cnty;
                                            }
                                            if (!string.IsNullOrEmpty(adif.Gridsquare))
                                            {
                                                myQso.Gridsquare = adif.Gridsquare;
                                            }
                                            if (!string.IsNullOrEmpty(adif.SatName))
                                            {
                                                myQso.SatName = adif.SatName;
                                            }
                                            // The record is flagged for update and marked dirty
                                            // before being handed to SaveQso.
                                            myQso.Action = QsoAction.Update;
                                            myQso.Dirty = true;
                                            // A failed save is logged and reported for this record
                                            // only. The loop continues with the next match and the
                                            // next record, and the run can still finish with true.
                                            try
                                            {
                                                DatabaseManagement.CurrentDatabase.SaveQso(myQso);
                                                if (SendMessageEvent != null)
                                                {
                                                    SendMessageEvent.Invoke("Updated: " + myQso.LogInformations());
                                                }
                                            }
                                            catch (Exception ex)
                                            {
                                                LogWriter.Write(ex);
                                                if (SendMessageEvent != null)
                                                {
                                                    SendMessageEvent.Invoke("Error updating: " + myQso.LogInformations());
                                                }
                                            }
                                        }
                                    }
                                    else
                                    {
                                        if (SendMessageEvent != null)
                                        {
                                            SendMessageEvent.Invoke("No matching QSO # " + adif.Call + " - " + adif.TimeOn + " - " + adif.QsoDate + " - " + adif.Band + " - " + adif.Mode);
                                        }
                                    }

                                }
                                catch (Exception ex)
                                {
                                    // Any other failure for a record, such as in the lookup or the
                                    // credit split, reports false and rethrows. That ends the
                                    // whole download, so later records are skipped and
                                    // LotwLastDownload is not updated.
                                    LogWriter.Write("Error while reading Qso from LotW", ex);
                                    if (QsoDownloadCompleteEvent != null)
                                    {
                                        QsoDownloadCompleteEvent.Invoke(false);
                                    }
                                    throw;
                                }
                            }
                            // True is reported only after every downloaded record has been
                            // processed without an exception escaping the loop.
                            if (QsoDownloadCompleteEvent != null)
                            {
                                QsoDownloadCompleteEvent.Invoke(true);
                            }

                            // Stored in UTC and set only on the successful path, after the
                            // completion event has already been raised.
                            Storage.Storage.TheUserConfiguration.LotwLastDownload = DateTime.UtcNow;
                            LogWriter.Write("Ended downloading", LogWriter.Log4OmLogLevel.debug);
                        }
                        catch (Exception ex)
                        {
                            if (QsoDownloadCompleteEvent != null)
                            {
                                QsoDownloadCompleteEvent.Invoke(false);
                            }
                            LogWriter.Write("Error reading Lotw", ex);
                        }
                    }
                };
                // Runs the lambda above on a pool thread; this method does not wait for it.
                BackgroundWorkerReceiveLotw.RunWorkerAsync();
            }
            catch
            {
                throw;
            }

        }

        /// <summary>
        /// Uploads a LoTW log
        /// </summary>
        /// <param name="log">Log to upload</param>
        /// <param name="URL">Lotw URL</param>
        /// <param name="userId">User</param>
        /// <param name="password">Password</param>
        /// <param name="station">Station</param>
        public void UploadLotw(
            BE.Log log,
            string URL,
            string userId,
            string password,
            string station)
        {
            // Of these fields, the upload worker reads _LotwUrl (for the .tq5 post) and
            // _LastUploadStation. The TQSL password comes from the user configuration instead.
            _LotwUrl = URL;
            _Username = userId;
            _Password = password;

            _LastUploadStation = station;

            BackgroundWorkerUploadLotw = new BackgroundWorker();
            // Casts Result to bool. Several DoWork paths return without setting Result, for
            // example an empty temporary path; Result is then null, the cast throws, and the catch
            // reports false. Reading Result after DoWork threw also throws, which ends in the same
            // false report.
            BackgroundWorkerUploadLotw.RunWorkerCompleted += (BackgroundWorkerUploadLotw, RunWorkerCompletedArgs) =>
            {
                try
                {
                    if (QsoUploadedEvent != null)
                    {
                        QsoUploadedEvent.Invoke((bool)RunWorkerCompletedArgs.Result);
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write(ex);
                    if (QsoUploadedEvent != null)
                    {
                        QsoUploadedEvent.Invoke(false);
                    }
                }
            };
            BackgroundWorkerUploadLotw.DoWork += BackgroundWorkerUploadLotw_DoWork;
            // The log object becomes e.Argument. The worker writes it to ADIF and, after
            // acceptance, changes its QSO objects in place, so the caller's instances see the sent
            // flags.
            BackgroundWorkerUploadLotw.RunWorkerAsync(log);
        }

        /// <summary>
        /// Escapes a value so that it stays a single quoted command line argument
        /// </summary>
        private static string EscapeArgument(string value)
        {
            // A null station or password becomes an empty string, so the caller still produces a
            // pair of empty quotes.
            if (value == null)
            {
                return string.Empty;
            }
            // Doubles any backslashes directly before a double quote and escapes the quote, so a"b
            // becomes a\"b and a\"b becomes a\\\"b. The value then stays inside the surrounding
            // quotes as one argument.
            string escaped = Regex.Replace(value, @"(\\*)""", @"$1$1\""");
            // Doubles trailing backslashes so they cannot escape the closing quote the caller
            // adds; for example, ab\ becomes ab\\, which reads back as ab\ followed by the end of
            // the argument.
            return Regex.Replace(escaped, @"(\\+)$", @"$1$1");
        }

        /// <summary>
        /// Invokes LoTW certificate manager to upload logdata via Executable
        /// </summary>
        void BackgroundWorkerUploadLotw_DoWork(object sender, DoWorkEventArgs e)
        {
            LogWriter.Write("in BackgroundWorkerUploadLotw", LogWriter.Log4OmLogLevel.debug);

            try
            {
                // Only "accepted" and "already uploaded" outcomes replace this value, and the
                // final Result is true for exactly those two.
                UploadOutcome uploadResult = UploadOutcome.UploadNotExecuted;

                // Check for Executablepath & TempPath, or else cancel QSO upload
                if (!File.Exists(Storage.Storage.TheUserConfiguration.LotwExecutablePath))
                {
                    // With no executable file at the configured path, the upload stops before any
                    // file is written, and Result is set to false.
                    LogWriter.Write("No Lotw Executable path " + Storage.Storage.TheUserConfiguration.LotwExecutablePath, LogWriter.Log4OmLogLevel.warning);
                    if (SendMessageEvent != null)
                    {
                        SendMessageEvent.Invoke("No Lotw Executable path " + Storage.Storage.TheUserConfiguration.LotwExecutablePath + " Upload canceled.");
                    }
                    uploadResult = UploadOutcome.UploadNotExecuted;
                    e.Result = false;
                    return;
                }

                // check for valid directories/Accessability and create directory, if nexessary
                if (String.IsNullOrEmpty(Storage.Storage.TheUserConfiguration.LotwTemporaryPath))
                {
                    // This return leaves Result unset; the completed handler then reports false
                    // through its catch.
                    if (SendMessageEvent != null)
                    {
                        SendMessageEvent.Invoke("No va bene");
                    }
                    LogWriter.Write("Storage.CurrentStorage.TheUserConfiguration.LotwTemporaryPath is null or empty", LogWriter.Log4OmLogLevel.warning);
                    return;
                }

                try
                {
                    // The temporary directory is created when missing; a creation failure sets
                    // Result to false and stops the upload.
                    if (!Directory.Exists(Storage.Storage.TheUserConfiguration.LotwTemporaryPath))
                    {
                        // Try to create the directory.
                        Directory.CreateDirectory(Storage.Storage.TheUserConfiguration.LotwTemporaryPath);
                        if (SendMessageEvent != null)
                        {
                            SendMessageEvent.Invoke(@"Creating No Lotw Temporary path " + Storage.Storage.TheUserConfiguration.LotwTemporaryPath);
                        }
                    }
                }
                catch (Exception ex)
                {
                    if (SendMessageEvent != null)
                    {
                        SendMessageEvent.Invoke(@"  ### ERROR Create Lotw Temporary Path: " + ex.Message);
                    }
                    LogWriter.Write("Create Lotw Temporary Path", ex);
                    e.Result = false;
                    return;
                }

                // copy QSOs to upload to temp-directory which is configure before
                string tempFile = System.IO.Path.Combine(Storage.Storage.TheUserConfiguration.LotwTemporaryPath, DateTime.Now.ToString("yyyyMMddHHmmss"));
                // The base name is local time as yyyyMMddHHmmss, shared by the .adi file written
                // here and the .tq5 file looked for later. Two uploads started within the same
                // second get the same name.
                try
                {
                    // Writes the whole log passed to RunWorkerAsync. A failure returns without
                    // setting Result, which the completed handler reports as false.
                    _LoggerAdif.WriteToADIF((BE.Log)e.Argument, tempFile + ".adi", true, AdifManagement.AdifVersion.Version2x);
                    if (SendMessageEvent != null)
                    {
                        SendMessageEvent.Invoke("File copied to temporary path");
                    }
                    LogWriter.Write("File copied to temporary path", LogWriter.Log4OmLogLevel.info);
                }
                catch (Exception exception)
                {
                    if (SendMessageEvent != null)
                    {
                        SendMessageEvent.Invoke("### ERROR cannot copy QSOs: " + exception.Message);
                    }
                    LogWriter.Write("Error copying files", exception);
                    return;
                }

                // Reads the executable's version resource to choose between the two upload paths.
                System.Diagnostics.FileVersionInfo fvi = System.Diagnostics.FileVersionInfo.GetVersionInfo(
                    Storage.Storage.TheUserConfiguration.LotwExecutablePath);
                bool uploadByPdf = false;
                // An exact string match selects the shell-launched path. Any other version string,
                // or none, takes the redirected command-line path.
                if (fvi.FileVersion == "1.12.2.1316")
                {
                    uploadByPdf = true;
                }

                if (uploadByPdf)
                {
                    try
                    {
                        if (SendMessageEvent != null)
                        {
                            SendMessageEvent.Invoke("TQSL is the minimum suggested version: aborting command line upload and starting PDF one");
                        }
                        // Both files are checked again before launch; a missing one throws into
                        // the catch below, which sets Result to false.
                        if (!File.Exists(Storage.Storage.TheUserConfiguration.LotwExecutablePath))
                        {
                            throw new Exception(@"Executable not found " + Storage.Storage.TheUserConfiguration.LotwExecutablePath);
                        }
                        if (!File.Exists(tempFile + ".adi"))
                        {
                            throw new Exception(@"Upload file not found " + tempFile + ".adi");
                        }

                        var startInfo = new System.Diagnostics.ProcessStartInfo();
                        // With shell execution no output is redirected and the exit code is not
                        // read, so success is judged later only by the .tq5 file and the server
                        // reply.
                        startInfo.UseShellExecute = true;
                        startInfo.FileName = Storage.Storage.TheUserConfiguration.LotwExecutablePath;
                        // The station value is escaped and quoted, e.g. My "Home" gives -l "My
                        // \"Home\"". The file path is quoted but not escaped; it always ends in
                        // ".adi", so no trailing backslash can reach the closing quote.
                        startInfo.Arguments = "-d -l \"" + EscapeArgument(_LastUploadStation) + "\" -u \"" +
                            tempFile + ".adi" + "\"";
                        LogWriter.Write(startInfo.Arguments, LogWriter.Log4OmLogLevel.info);

                        if (SendMessageEvent != null)
                        {
                            SendMessageEvent.Invoke("Starting tqsl");
                        }

                        LogWriter.Write("In case of problems with file upload, open the ADIF file and upload it through TQSL", LogWriter.Log4OmLogLevel.info);

                        using (var exeProcess = System.Diagnostics.Process.Start(startInfo))
                        {
                            // Blocks the worker until the launched program closes, with no
                            // timeout.
                            exeProcess.WaitForExit();
                            if (!exeProcess.HasExited)
                            {
                                if (SendMessageEvent != null)
                                {
                                    SendMessageEvent.Invoke("Process was probably not executed");
                                }
                                LogWriter.Write("Exec had no effect", LogWriter.Log4OmLogLevel.error);
                                return;
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        if (SendMessageEvent != null)
                        {
                            SendMessageEvent.Invoke("### ERROR exec parameters: " + ex.Message);
                        }
                        LogWriter.Write("Exec parameters error", ex);
                        e.Result = false;

                        return;
                    }

                    // A .tq5 file with the same base name must exist next to the .adi file.
                    // Without it the upload ends with a message and no Result, which is reported
                    // as false.
                    if (System.IO.File.Exists(tempFile + ".tq5"))
                    {
                        try
                        {
                            if (SendMessageEvent != null)
                            {
                                SendMessageEvent.Invoke("Inizio caricamento");
                            }
                            LogWriter.Write("Starting upload to " + _LotwUrl, LogWriter.Log4OmLogLevel.info);
                            // Posts the .tq5 file as the form field "uploadFile" to _LotwUrl. A
                            // failure lands in the catch that returns without setting Result.
                            var response = Common.Upload.PostFile(new Uri(_LotwUrl), null, tempFile + ".tq5", null, "uploadFile", null, null);
                            if (SendMessageEvent != null)
                            {
                                SendMessageEvent.Invoke("Risposta - Response");
                            }
                            LogWriter.Write("Response received", LogWriter.Log4OmLogLevel.info);
                            Stream resStream = response.GetResponseStream();
                            string responseFromServer = string.Empty;

                            // Open the stream using a StreamReader for easy access.
                            using (StreamReader reader = new StreamReader(resStream))
                            {
                                // Read the content.
                                responseFromServer = reader.ReadToEnd();
                            }

                            try
                            {

                                // All reply parsing, including marking QSOs as sent, runs only
                                // when SendMessageEvent has a subscriber. Without one,
                                // uploadResult stays UploadNotExecuted and the upload reports
                                // false.
                                if (SendMessageEvent != null && !string.IsNullOrEmpty(responseFromServer))
                                {
                                    // The message starts 17 characters past where "<h2>" begins
                                    // and runs to the next "</h2>". If "<h2>" is missing, IndexOf
                                    // returns -1 and the search starts at 16; an invalid start or
                                    // negative length makes Substring throw into the catch below.
                                    int sStart = responseFromServer.IndexOf("<h2>") + 17;
                                    int sEnd = responseFromServer.IndexOf("</h2>", sStart);
                                    SendMessageEvent.Invoke("Message from server: " + responseFromServer.Substring(sStart, sEnd - sStart).Trim());

                                    // The status text starts 10 characters past "<strong>" and
                                    // also ends at the next "</h2>". After trimming it must equal
                                    // a case label exactly; anything else goes to default.
                                    sStart = responseFromServer.IndexOf("<strong>") + 10;
                                    sEnd = responseFromServer.IndexOf("</h2>", sStart);
                                    switch (responseFromServer.Substring(sStart, sEnd - sStart).Trim())
                                    {
                                        // Only this answer sets success. Every QSO in the uploaded
                                        // log is then marked sent with today's local date and
                                        // saved; a save failure is reported, but uploadResult
                                        // stays successful, so Result is true.
                                        case "Yet another":
                                            {
                                                if (SendMessageEvent != null)
                                                {
                                                    SendMessageEvent.Invoke("New upload accepted");
                                                }
                                                LogWriter.Write("New upload accepted", LogWriter.Log4OmLogLevel.info);

                                                uploadResult = UploadOutcome.UploadedSuccessfully;
                                                BE.Log LogX = (BE.Log)e.Argument;
                                                foreach (QSO adif in LogX)
                                                {
                                                    adif.Dirty = true;
                                                    adif.Action = QsoAction.Update;
                                                    adif.LotwQslSent = "Y";
                                                    adif.LotwQslsdate = DateTime.Now.ToString("yyyy-MM-dd");

                                                }
                                                try
                                                {
                                                    if (SendMessageEvent != null)
                                                    {
                                                        SendMessageEvent.Invoke("About to update uploaded QSO....");
                                                    }
                                                    DatabaseManagement.CurrentDatabase.SaveLog(LogX);
                                                    if (SendMessageEvent != null)
                                                    {
                                                        SendMessageEvent.Invoke("Uploaded QSO updated...");
                                                    }
                                                }
                                                catch (Exception tEx)
                                                {
                                                    if (SendMessageEvent != null)
                                                    {
                                                        SendMessageEvent.Invoke("Error updating uploaded Log# " + tEx.Message);
                                                    }
                                                }
                                            }
                                            break;
                                        // "Store" and unknown answers leave uploadResult at
                                        // UploadNotExecuted, so Result ends false even though
                                        // "LoTW Upload Completed!" is still sent.
                                        case "Store":
                                            if (SendMessageEvent != null)
                                            {
                                                SendMessageEvent.Invoke("Storing duplicates");
                                            }
                                            LogWriter.Write("Storing duplicates", LogWriter.Log4OmLogLevel.info);
                                            break;
                                        default:
                                            if (SendMessageEvent != null)
                                            {
                                                SendMessageEvent.Invoke("Unknown uploading answer");
                                            }
                                            LogWriter.Write("Unknown uploading answer", LogWriter.Log4OmLogLevel.info);
                                            break;
                                    }
                                }
                                else
                                {
                                    // An empty reply body marks nothing and leaves the outcome as
                                    // not executed.
                                    if (SendMessageEvent != null)
                                    {
                                        SendMessageEvent.Invoke("Whoops! No response from Lotw!");
                                        LogWriter.Write("No response from lotw", LogWriter.Log4OmLogLevel.warning);
                                    }
                                }
                            }
                            catch (Exception tEx)
                            {
                                // Parse failures are logged, together with the raw reply, only
                                // when a subscriber exists. The code then carries on to the final
                                // Result, which is false because uploadResult was never set.
                                if (SendMessageEvent != null)
                                {
                                    SendMessageEvent.Invoke("ERRORE: Lotw bug uploading #" + tEx.Message);
                                    LogWriter.Write("Lotw bug while uploading", tEx);
                                    LogWriter.Write(responseFromServer, LogWriter.Log4OmLogLevel.info);
                                }
                            }
                        }
                        catch (Exception exPE)
                        {
                            if (SendMessageEvent != null)
                            {
                                SendMessageEvent.Invoke("### ERROR Uploading via HttpPST: " + exPE.Message);
                            }
                            LogWriter.Write("Error while uploading via HttpPST", exPE);
                            return;
                        }
                    }
                    else
                    {
                        if (SendMessageEvent != null)
                        {
                            SendMessageEvent.Invoke("No log file created");
                        }
                        LogWriter.Write("No log file created", LogWriter.Log4OmLogLevel.warning);
                        return;
                    }
                }
                else
                {
                    try
                    {
                        if (SendMessageEvent != null)
                        {
                            SendMessageEvent.Invoke("TQSL current version is " + fvi.FileVersion);
                        }

                        if (!File.Exists(Storage.Storage.TheUserConfiguration.LotwExecutablePath))
                        {
                            throw new Exception(@"Executable not found " + Storage.Storage.TheUserConfiguration.LotwExecutablePath);
                        }
                        if (!File.Exists(tempFile + ".adi"))
                        {
                            throw new Exception(@"Upload file not found " + tempFile + ".adi");
                        }

                        var startInfo = new System.Diagnostics.ProcessStartInfo();
                        // Redirecting the output streams requires UseShellExecute to be false;
                        // here the exit code and error text decide the outcome.
                        startInfo.UseShellExecute = false;
                        startInfo.RedirectStandardError = true;
                        startInfo.RedirectStandardOutput = true;
                        startInfo.FileName = Storage.Storage.TheUserConfiguration.LotwExecutablePath;
                        string loggedArguments;
                        // The password, when configured, is passed after -p. A separate copy with
                        // "***" in its place is kept for logging, so only loggedArguments is
                        // written to the log.
                        if (!String.IsNullOrEmpty(Storage.Storage.TheUserConfiguration.LotwTQSLPassword))
                        {
                            startInfo.Arguments = "-d -x -q -l \"" + EscapeArgument(_LastUploadStation) + "\" -p \"" + EscapeArgument(Storage.Storage.TheUserConfiguration.LotwTQSLPassword)
                                + "\" -u \"" + tempFile + ".adi" + "\"";
                            loggedArguments = "-d -x -q -l \"" + EscapeArgument(_LastUploadStation) + "\" -p \"***\" -u \"" + tempFile + ".adi" + "\"";
                        }
                        else
                        {
                            startInfo.Arguments = "-d -x -q -l \"" + EscapeArgument(_LastUploadStation) + "\" -u \"" + tempFile + ".adi" + "\"";
                            loggedArguments = startInfo.Arguments;
                            if (SendMessageEvent != null)
                            {
                                SendMessageEvent.Invoke("No tqsl password to enter");
                            }
                        }

                        LogWriter.Write(loggedArguments, LogWriter.Log4OmLogLevel.info);

                        if (SendMessageEvent != null)
                        {
                            SendMessageEvent.Invoke("Starting tqsl process");
                        }
                        LogWriter.Write("Starting tqsl process", LogWriter.Log4OmLogLevel.debug);
                        using (var exeProcess = System.Diagnostics.Process.Start(startInfo))
                        {
                            // Standard output is read to the end and discarded; only the error
                            // stream is kept, for display and logging.
                            exeProcess.StandardOutput.ReadToEnd();

                            string ERD = exeProcess.StandardError.ReadToEnd();

                            exeProcess.WaitForExit();
                            if (!exeProcess.HasExited)
                            {
                                if (SendMessageEvent != null)
                                {
                                    SendMessageEvent.Invoke("Process was probably not executed");
                                }
                                LogWriter.Write("Exec had no effect", LogWriter.Log4OmLogLevel.error);
                                return;
                            }
                            if (SendMessageEvent != null)
                            {
                                SendMessageEvent.Invoke("result of tqsl");
                            }
                            LogWriter.Write("result of tqsl", LogWriter.Log4OmLogLevel.debug);
                            if (SendMessageEvent != null)
                            {
                                try
                                {
                                    // The last two characters are dropped before splitting on
                                    // CRLF, so "a\r\nb\r\n" gives the lines "a" and "b". Error
                                    // text shorter than two characters makes Substring throw, and
                                    // the catch then sends the raw text.
                                    string[] messageLines = Regex.Split(ERD.Substring(0, ERD.Length - 2), "\r\n");
                                    foreach (string stemp in messageLines)
                                    {
                                        SendMessageEvent.Invoke(stemp);
                                    }
                                }
                                catch
                                {
                                    SendMessageEvent.Invoke(ERD);
                                }
                            }
                            LogWriter.Write(ERD, LogWriter.Log4OmLogLevel.debug);
                            string res = string.Empty;
                            // Each exit code is mapped to a readable message. Only 0 (success) and
                            // 9 (duplicates) change uploadResult; every other code leaves it not
                            // executed, so Result ends false.
                            switch (exeProcess.ExitCode)
                            {
                                case 0:
                                    res = "everythingo'k";
                                    uploadResult = UploadOutcome.UploadedSuccessfully;
                                    break;
                                case 1:
                                    res = "tqsl errors";
                                    break;
                                case 2:
                                    res = "cancelled";
                                    break;
                                case 3:
                                    res = "file not found";
                                    break;
                                case 4:
                                    res = "bad argument value";
                                    break;
                                case 5:
                                    res = "no valid QSO found";
                                    break;
                                case 6:
                                    res = "ADIF file error";
                                    break;
                                case 7:
                                    res = "some other error";
                                    break;
                                case 8:
                                    res = "certificate needs renewal";
                                    break;
                                case 9:
                                    res = "dupes ignored";
                                    uploadResult = UploadOutcome.AlreadyUploaded;
                                    break;
                                case 10:
                                    res = "tqsl not initialized";
                                    break;
                                case 11:
                                    res = "bad certificates file";
                                    break;
                                default:
                                    res = "possibly another error" + exeProcess.ExitCode;
                                    break;
                            }
                            if (SendMessageEvent != null)
                            {
                                SendMessageEvent.Invoke(res);
                            }
                            LogWriter.Write(exeProcess.ExitCode + " - " + res, LogWriter.Log4OmLogLevel.debug);

                            // For code 0, every QSO in the log is marked sent with today's local
                            // date. For code 9, only QSOs not already marked "Y" with a date are
                            // changed, so a QSO already carrying "Y" and a date keeps its original
                            // sent date.
                            if (uploadResult == UploadOutcome.UploadedSuccessfully || uploadResult == UploadOutcome.AlreadyUploaded)
                            {
                                BE.Log LogX = (BE.Log)e.Argument;
                                foreach (QSO adif in LogX)
                                {
                                    if (uploadResult != UploadOutcome.AlreadyUploaded
                                    || (adif.LotwQslSent != "Y" || String.IsNullOrEmpty(adif.LotwQslsdate)))
                                    {
                                        adif.Dirty = true;
                                        adif.Action = QsoAction.Update;
                                        adif.LotwQslSent = "Y";
                                        adif.LotwQslsdate = DateTime.Now.ToString("yyyy-MM-dd");
                                    }
                                }

                                try
                                {
                                    if (SendMessageEvent != null)
                                    {
                                        SendMessageEvent.Invoke("About to update uploaded QSO....");
                                    }
                                    // The whole log is saved, including records left unchanged by
                                    // the rule above. A save failure is logged, but Result still
                                    // becomes true.
                                    DatabaseManagement.CurrentDatabase.SaveLog(LogX);
                                    if (SendMessageEvent != null)
                                    {
                                        SendMessageEvent.Invoke("Uploaded QSO updated...");
                                    }
                                    LogWriter.Write("Uploaded QSO updated...", LogWriter.Log4OmLogLevel.debug);
                                }
                                catch (Exception tEx)
                                {
                                    if (SendMessageEvent != null)
                                    {
                                        SendMessageEvent.Invoke("Error updating uploaded Log# " + tEx.Message);
                                    }
                                    LogWriter.Write(tEx);
                                }
                            }
                        }
                    }
                    catch (Exception exPE)
                    {
                        // Launch or argument failures return without setting Result, which the
                        // completed handler reports as false.
                        if (SendMessageEvent != null)
                        {
                            SendMessageEvent.Invoke("ERRORE: Lotw start uploading process# " + exPE.Message);
                        }
                        LogWriter.Write("Error start uploading process", exPE);
                        return;
                    }
                }

                // This message is sent whenever the chosen branch did not return early, including
                // failed exit codes; the Result below carries the real outcome.
                if (SendMessageEvent != null)
                {
                    SendMessageEvent.Invoke("LoTW Upload Completed!");
                }
                LogWriter.Write("LoTW Upload completed", LogWriter.Log4OmLogLevel.debug);

                // Result is true only for "accepted" or "already uploaded"; every other outcome
                // reaching this point sets it to false.
                if (uploadResult == UploadOutcome.UploadedSuccessfully || uploadResult == UploadOutcome.AlreadyUploaded)
                {
                    e.Result = true;
                }
                else
                {
                    e.Result = false;
                }
            }
            catch (Exception ex)
            {
                // Any unexpected failure elsewhere in the worker ends the upload with Result false
                // and a logged error.
                if (SendMessageEvent != null)
                {
                    SendMessageEvent.Invoke("ERRORE: upload #" + ex.Message);
                }
                LogWriter.Write("Lotw general error", ex);
                e.Result = false;
            }
        }
    }
}
