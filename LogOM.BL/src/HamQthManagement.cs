/*
 * Looks up callsigns on the HamQTH XML service, merges the results into logged QSOs, and posts
 * single QSOs to HamQTH in the background. Search logs in through LoginHamQth only when the
 * session id held in Storage.Storage.TheUserConfiguration is empty, then parses the reply's search
 * element into a new QSO, reporting failures through IsError and ErrorMessage instead of
 * exceptions. UpdateQSO extracts the callsign from the logged call, calls Search, and fills only
 * the empty fields of the input QSO, rethrowing any failure. SendSingleQso stores the upload URL
 * in a static field and starts a BackgroundWorker that posts the QSO as ADIF form data and then
 * raises QsoUploadCompletedEvent.
 */
using System;
using System.Net;
using System.IO;
using System.Xml;
using System.Text;
using System.ComponentModel;
using LogOM.BE;
using LogOM.Common;
using LogOM.Storage;

namespace LogOM.BL
{
    public static class HamQthManagement
    {
        /// <summary>
        /// Raised on the background worker's thread after SendQso returns, so handlers that touch
        /// UI objects must marshal back to their own thread themselves.
        /// </summary>
        public static event QsoUploadCompletedHandler QsoUploadCompletedEvent;

        /// <summary>
        /// A new worker is created on every SendSingleQso call; this field only holds the most
        /// recent one.
        /// </summary>
        private static BackgroundWorker workerUploadQso;
        /// <summary>
        /// Shared between SendSingleQso, which writes it, and workerUploadQso_DoWork, which reads
        /// it on the worker thread when the upload runs.
        /// </summary>
        private static string uploadUrl = String.Empty;

        #region Login/search

        /// <summary>
        /// Stores the session id from a successful login in the user configuration, where Search
        /// looks for it. Every failure, including missing credentials, is caught and logged at the
        /// end of this method rather than passed to the caller.
        /// </summary>
        private static void LoginHamQth(string hamqthStaticUrl, string hamqthSearchNamespace)
        {
            try
            {
                LogWriter.Write("Begin HamQthManagement.LoginHamQth ...", LogWriter.Log4OmLogLevel.Debug);
                // Both credentials are required; if either is null or empty, no request is sent
                // and the session id is left as it was.
                if ((String.IsNullOrEmpty(Storage.Storage.TheUserConfiguration.HamQthUser)) || (String.IsNullOrEmpty(Storage.Storage.TheUserConfiguration.HamQthPassword)))
                {
                    LogWriter.Write("Config HamQth user o password empty.", LogWriter.Log4OmLogLevel.Warning);
                    throw new Exception("HamQthManagement LoginHamQth error : hamqth user or password is not configured.");
                }
                else
                {
                    string loginUrl = hamqthStaticUrl + "?u=USERNAME&p=PASSWORD";
                    // The credentials are substituted as they are stored, without any escaping.
                    loginUrl = loginUrl.Replace("USERNAME", Storage.Storage.TheUserConfiguration.HamQthUser).Replace("PASSWORD", Storage.Storage.TheUserConfiguration.HamQthPassword);
                    LogWriter.Write("debug login url : " + hamqthStaticUrl, LogWriter.Log4OmLogLevel.Info);

                    // The second argument is the limit handed to Functions.GetDataFromUrl for this
                    // request; Search passes 15 for its own call.
                    XmlDocument xmlResponse = Functions.GetDataFromUrl(loginUrl, 10);
                    XmlNamespaceManager namespaces = new XmlNamespaceManager(xmlResponse.NameTable);
                    // The "hn" prefix is bound to the namespace passed in, so the XPath
                    // expressions below match the reply's elements whatever prefix the reply
                    // itself uses.
                    namespaces.AddNamespace("hn", hamqthSearchNamespace);
                    XmlElement root = xmlResponse.DocumentElement;
                    // The root is compared by local name and namespace, so the reply may use any
                    // prefix or none.
                    if ((root == null) || (root.LocalName != "HamQTH") || (root.NamespaceURI != hamqthSearchNamespace))
                    {
                        throw new Exception("Invalid return data.");
                    }

                    // An empty session id means the login was refused; the reply's session/error
                    // text then becomes the exception message.
                    string hamQthSession = Functions.GetXMLKey(root, "hn:session/hn:session_id", namespaces);

                    if (hamQthSession == String.Empty)
                    {
                        // Clearing the stored id ensures the next Search attempts a fresh login
                        // instead of reusing a stale id.
                        Storage.Storage.TheUserConfiguration.HamQthSessionId = String.Empty;
                        throw new Exception(Functions.GetXMLKey(root, "hn:session/hn:error", namespaces));
                    }
                    else
                    {
                        Storage.Storage.TheUserConfiguration.HamQthSessionId = hamQthSession;
                        LogWriter.Write("End HamQthManagement.LoginHamQth.", LogWriter.Log4OmLogLevel.Debug);
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("Error in HamQthManagement.LoginHamQth", ex);
            }
        }

        /// <summary>
        /// Public entry point; starts with the retry flag off so a single session-expiry retry is
        /// allowed.
        /// </summary>
        public static QSO Search(string callsign, string staticUrl, string HamQTHSearchNamespace, string ExternalManagerSourceUrl = null)
        {
            return Search(callsign, false, staticUrl, HamQTHSearchNamespace, ExternalManagerSourceUrl);
        }

        /// <summary>
        /// Returns a QSO that either holds the looked-up fields or has IsError set with
        /// ErrorMessage explaining why. The errorAlreadyDetected flag limits the session-expiry
        /// retry to one recursive call.
        /// </summary>
        private static QSO Search(string callsign, bool errorAlreadyDetected, string staticUrl, string HamQTHSearchNamespace, string ExternalManagerSourceUrl = null)
        {
            LogWriter.Write("Begin HamQthManagement.Search ...", LogWriter.Log4OmLogLevel.Debug);
            
            QSO data = new QSO();
            // A login is attempted only when no session id is stored, so an existing session is
            // reused across searches until the service reports it invalid.
            if (String.IsNullOrEmpty(Storage.Storage.TheUserConfiguration.HamQthSessionId))
            {
                try
                {
                    LoginHamQth(staticUrl, HamQTHSearchNamespace);
                }
                catch (Exception ex)
                {
                    LogWriter.Write("Error in HamQthManagement.LoginHamQth", ex);
                    data.ErrorMessage = ex.Message;
                    data.IsError = true;
                    return data;
                }
            }
            try
            {
                XmlElement root;
                XmlNamespaceManager namespaces;

                // Placeholders in this template are replaced in order: SESSION_ID, CALLSIGN, then
                // the program token with Constants.ClientName.
                string url = staticUrl + "?id=SESSION_ID&callsign=CALLSIGN&prg=LogOM_v3";
                url = url.Replace("SESSION_ID", Storage.Storage.TheUserConfiguration.HamQthSessionId).Replace("CALLSIGN", callsign).Replace("LogOM_v3", Constants.ClientName);

                LogWriter.Write("debug search url : " + url, LogWriter.Log4OmLogLevel.Info);

                XmlDocument xmlResponse = Functions.GetDataFromUrl(url, 15);
                namespaces = new XmlNamespaceManager(xmlResponse.NameTable);
                namespaces.AddNamespace("hn", HamQTHSearchNamespace);
                root = xmlResponse.DocumentElement;
                if ((root == null) || (root.LocalName != "HamQTH") || (root.NamespaceURI != HamQTHSearchNamespace))
                {
                    throw new Exception("Invalid return data.");
                }

                // A non-empty session/error element means the lookup failed, whatever else the
                // reply holds.
                string error = Functions.GetXMLKey(root, "hn:session/hn:error", namespaces);

                if (error.Length > 0)
                {
                    // Case-insensitive match on "SESSION-ID" treats the error as an expired or
                    // invalid session. The id is cleared and Search recurses once with the flag
                    // set; because the id is now empty, that call logs in again first. If the
                    // retried search reports a session error too, it is returned as a normal
                    // error.
                    if (error.ToUpper().Contains("SESSION-ID"))
                    {
                        Storage.Storage.TheUserConfiguration.HamQthSessionId = String.Empty;
                        if (!errorAlreadyDetected)
                        {
                            return Search(callsign, true, staticUrl, HamQTHSearchNamespace, ExternalManagerSourceUrl);
                        }
                        else
                        {
                            data.ErrorMessage = error;
                            data.IsError = true;
                            return data;
                        }
                    }
                    else
                    {
                        data.ErrorMessage = error;
                        data.IsError = true;
                        return data;
                    }
                }

                // The callsign's fields are the children of the reply's search element.
                root = root["search", HamQTHSearchNamespace];
                data.Call = Functions.GetXMLKey(root, "hn" + ":" + "callsign", namespaces);
                // The casing setting is read once so every field in this lookup is treated the
                // same way.
                bool NormalizeCharacterCasing = Storage.Storage.TheUserConfiguration.NormalizeCharacterCasing;
                data.Name = Functions.GetXMLKey(root, "hn" + ":" + "nick", namespaces);
                if (NormalizeCharacterCasing)
                {
                    data.Name = Functions.NormalizeCharacterCasing(data.Name);
                }
                data.Qth = Functions.GetXMLKey(root, "hn" + ":" + "qth", namespaces);
                if (NormalizeCharacterCasing)
                {
                    data.Qth = Functions.NormalizeCharacterCasing(data.Qth);
                }
                data.Country = Functions.GetXMLKey(root, "hn" + ":" + "country", namespaces);
                if (NormalizeCharacterCasing)
                {
                    data.Country = Functions.NormalizeCharacterCasing(data.Country);
                }
                data.Dxcc = Functions.GetXMLKey(root, "hn" + ":" + "adif", namespaces);
                data.Cnty = Functions.GetXMLKey(root, "hn" + ":" + "us_county", namespaces);
                if (NormalizeCharacterCasing)
                {
                    data.Cnty = Functions.NormalizeCharacterCasing(data.Cnty);
                }
                data.State = Functions.GetXMLKey(root, "hn" + ":" + "us_state", namespaces);
                if (NormalizeCharacterCasing)
                {
                    data.State = Functions.NormalizeCharacterCasing(data.State);
                }
                data.Lat = Functions.GetXMLKey(root, "hn" + ":" + "latitude", namespaces);
                data.Lon = Functions.GetXMLKey(root, "hn" + ":" + "longitude", namespaces);
                data.Cont = Functions.GetXMLKey(root, "hn" + ":" + "continent", namespaces);
                int ituz = 0;
                // TryParse leaves the zone at 0 when the element is missing or not numeric; the
                // same holds for the CQ zone below.
                int.TryParse(Functions.GetXMLKey(root, "hn" + ":" + "itu", namespaces), out ituz);
                data.Ituz = ituz;
                int cqz = 0;
                int.TryParse(Functions.GetXMLKey(root, "hn" + ":" + "cq", namespaces), out cqz);
                data.Cqz = cqz;
                // The locator is trimmed and upper-cased regardless of the casing setting.
                data.Gridsquare = Functions.GetXMLKey(root, "hn" + ":" + "grid", namespaces).Trim().ToUpper();

                // outIndex records the Address length right after the last separator, so a
                // separator is added only when the segment just appended made Address longer.
                // Example with separator S: nick "Ann", qth "Rome", country "Italy", no state,
                // empty adr_name, adr_street "Main St" gives "Ann" S "Rome" S "Italy" S "Main St".
                // With an empty qth, the length after it still equals outIndex, so no second
                // separator is added.
                int outIndex = 0;

                data.Address = Functions.GetXMLKey(root, "hn" + ":" + "nick", namespaces);
                if (data.Address.Length != outIndex)
                {
                    data.Address += CharConstants.msgeItemSeparator;
                    outIndex = data.Address.Length;
                }

                data.Address += Functions.GetXMLKey(root, "hn" + ":" + "qth", namespaces);
                if (data.Address.Length != outIndex)
                {
                    data.Address += CharConstants.msgeItemSeparator;
                    outIndex = data.Address.Length;
                }

                data.Address += Functions.GetXMLKey(root, "hn" + ":" + "country", namespaces);

                // A state value is appended to the country in parentheses, for example "USA (NY)".
                string state = Functions.GetXMLKey(root, "hn" + ":" + "us_state", namespaces);
                if (!String.IsNullOrEmpty(state))
                {
                    data.Address = data.Address + " (" + Functions.GetXMLKey(root, "hn" + ":" + "us_state", namespaces) + ")";
                }

                // The address name is appended directly after the country and state; the check
                // after it compares against the length recorded after the qth segment, so one
                // separator follows this whole group when any part of it is non-empty.
                data.Address += Functions.GetXMLKey(root, "hn" + ":" + "adr_name", namespaces);
                if (data.Address.Length != outIndex)
                {
                    data.Address += CharConstants.msgeItemSeparator;
                    outIndex = data.Address.Length;
                }

                data.Address += Functions.GetXMLKey(root, "hn" + ":" + "adr_street", namespaces);

                // Casing is normalized on the assembled address as a whole, after all segments are
                // joined.
                if (NormalizeCharacterCasing)
                {
                    data.Address = Functions.NormalizeCharacterCasing(data.Address);
                }

                data.Email = Functions.GetXMLKey(root, "hn" + ":" + "email", namespaces);
                data.Iota = Functions.GetXMLKey(root, "hn" + ":" + "iota", namespaces);
                data.HomepageUrl = Functions.GetXMLKey(root, "hn" + ":" + "web", namespaces);
                data.Qth = Functions.GetXMLKey(root, "hn" + ":" + "qth", namespaces);
                data.QslVia = Functions.GetXMLKey(root, "hn" + ":" + "qsl_via", namespaces);

                // With a manager source URL, a successful manager lookup appends the source, info
                // text and record number to QslVia, for example "via text, source (info - 42)".
                if (!String.IsNullOrEmpty(ExternalManagerSourceUrl))
                {
                    string source = String.Empty;
                    int lastObtainedRecord = 0;
                    string infoText = String.Empty;
                    QslManagerManagement man = new QslManagerManagement();
                    if (man.GetManager(callsign, ExternalManagerSourceUrl, out source, out lastObtainedRecord, out infoText))
                    {
                        data.QslVia = data.QslVia + ", " + source + " (" + infoText + " - " + lastObtainedRecord + ")";
                    }
                }

                // In debug mode the raw XML of the search element is written at trace level, which
                // helps compare parsed fields with the reply.
                if (Storage.Storage.DebugMode)
                {
                    LogWriter.Write(root.InnerXml.ToString(), LogWriter.Log4OmLogLevel.Trace);
                }
                LogWriter.Write("End HamQthManagement.Search.", LogWriter.Log4OmLogLevel.Debug);
            }
            catch (Exception ex)
            {
                LogWriter.Write("Error in HamQthManagement.Search", ex);
                data.ErrorMessage = ex.Message;
                data.IsError = true;
            }

            return data;
        }
        #endregion

        #region Update/Enrich QSO
        /// <summary>
        /// Fills empty fields of inputQSO from a HamQTH lookup and returns the same object, changed
        /// in place. Unlike Search, failures here are thrown to the caller, including a failed
        /// lookup and a callsign that cannot be extracted.
        /// </summary>
        public static QSO UpdateQSO(QSO inputQSO, string staticUrl, string HamQTHSearchNamespace, string ExternalManagerSourceUrl = null)
        {
            LogWriter.Write("Begin HamQthManagement.UpdateQSO ...", LogWriter.Log4OmLogLevel.Debug);
            try
            {
                QSO qsoResult;
                string callsign = String.Empty;
                string backupCallsign = String.Empty;
                bool isPortableOrRoving = false;

                // ExtractCallsign supplies the callsign used for the lookup; a non-empty
                // backupCallsign marks the call as portable or roving, which later decides which
                // fields may be copied.
                bool callsignHasExtractedInfo = SharedFunctionsManagement.ExtractCallsign(inputQSO.Call, out callsign, out backupCallsign);
                if (callsignHasExtractedInfo)
                {
                    if (callsign.Length == 0)
                    {
                        LogWriter.Write("Callsign Empty o troppo corto #" + callsign, LogWriter.Log4OmLogLevel.Debug);
                        throw new Exception("Nothing to update in print mode.");
                    }
                    if (!String.IsNullOrEmpty(backupCallsign))
                    {
                        if (Storage.Storage.DebugMode)
                        {
                            LogWriter.Write("handled callsign", LogWriter.Log4OmLogLevel.Info);
                        }
                        isPortableOrRoving = true;
                    }
                }
                else
                {
                    LogWriter.Write("Callsign Empty o troppo corto #" + callsign, LogWriter.Log4OmLogLevel.Debug);
                    throw new Exception("Nothing to update in print mode.");
                }

                // The search uses the extracted callsign, not inputQSO.Call as logged.
                qsoResult = Search(callsign, staticUrl, HamQTHSearchNamespace, ExternalManagerSourceUrl);

                if (qsoResult.IsError)
                {
                    LogWriter.Write("Errore nella ricerca", LogWriter.Log4OmLogLevel.Debug);
                    // The search's own ErrorMessage is not carried into this exception; it is only
                    // visible in the log written by Search.
                    throw new Exception("Hamqth.Search fails.");
                }
                else
                {
                    // Each field below is copied only when the input's value is null or empty and
                    // the lookup returned something, so values already in the log are never
                    // overwritten.
                    if ((String.IsNullOrEmpty(inputQSO.Address)) && (!String.IsNullOrEmpty(qsoResult.Address)))
                    {
                        if (Storage.Storage.DebugMode)
                        {
                            LogWriter.Write("Update address from [" + inputQSO.Address + "] to [" + qsoResult.Address, LogWriter.Log4OmLogLevel.Info);
                        }
                        inputQSO.Address = qsoResult.Address;
                    }

                    if ((String.IsNullOrEmpty(inputQSO.Qth)) && (!String.IsNullOrEmpty(qsoResult.Qth)))
                    {
                        if (Storage.Storage.DebugMode)
                        {
                            LogWriter.Write("Update qth from [" + inputQSO.Qth + "] to [" + qsoResult.Qth, LogWriter.Log4OmLogLevel.Info);
                        }
                        inputQSO.Qth = qsoResult.Qth;
                    }

                    // Locator, IOTA, county and state are skipped for portable or roving calls,
                    // since the lookup record belongs to the extracted callsign rather than the
                    // station's current location.
                    if ((String.IsNullOrEmpty(inputQSO.Gridsquare)) && (!isPortableOrRoving) && (!String.IsNullOrEmpty(qsoResult.Gridsquare)))
                    {
                        if (Storage.Storage.DebugMode)
                        {
                            LogWriter.Write("Update Gridsquare from [" + inputQSO.Gridsquare + "] to [" + qsoResult.Gridsquare, LogWriter.Log4OmLogLevel.Info);
                        }
                        inputQSO.Gridsquare = qsoResult.Gridsquare;
                    }

                    if ((String.IsNullOrEmpty(inputQSO.Iota)) && (!isPortableOrRoving) && (!String.IsNullOrEmpty(qsoResult.Iota)))//iota
                    {
                        if (Storage.Storage.DebugMode)
                        {
                            LogWriter.Write("Update Iota from [" + inputQSO.Iota + "] to [" + qsoResult.Iota, LogWriter.Log4OmLogLevel.Info);
                        }
                        inputQSO.Iota = qsoResult.Iota;
                    }

                    if ((String.IsNullOrEmpty(inputQSO.Name)) && (!String.IsNullOrEmpty(qsoResult.Name)))
                    {
                        if (Storage.Storage.DebugMode)
                        {
                            LogWriter.Write("Update Name from [" + inputQSO.Name + "] to [" + qsoResult.Name, LogWriter.Log4OmLogLevel.Info);
                        }
                        inputQSO.Name = qsoResult.Name;
                    }

                    if ((String.IsNullOrEmpty(inputQSO.Cnty)) && (!isPortableOrRoving) && (!String.IsNullOrEmpty(qsoResult.Cnty)))//county
                    {
                        if (Storage.Storage.DebugMode)
                        {
                            LogWriter.Write("Update Cnty from [" + inputQSO.Cnty + "] to [" + qsoResult.Cnty, LogWriter.Log4OmLogLevel.Info);
                        }
                        inputQSO.Cnty = qsoResult.Cnty;
                    }

                    if ((String.IsNullOrEmpty(inputQSO.State)) && (!isPortableOrRoving) && (!String.IsNullOrEmpty(qsoResult.State)))
                    {
                        if (Storage.Storage.DebugMode)
                        {
                            LogWriter.Write("Update State from [" + inputQSO.State + "] to [" + qsoResult.State, LogWriter.Log4OmLogLevel.Info);
                        }
                        inputQSO.State = qsoResult.State;
                    }

                    if ((String.IsNullOrEmpty(inputQSO.QslVia)) && (!String.IsNullOrEmpty(qsoResult.QslVia)))
                    {
                        if (Storage.Storage.DebugMode)
                        {
                            LogWriter.Write("Update QslVia from [" + inputQSO.QslVia + "] to [" + qsoResult.QslVia, LogWriter.Log4OmLogLevel.Info);
                        }
                        inputQSO.QslVia = qsoResult.QslVia;
                        // This manager lookup uses inputQSO.Call, the call as logged, whereas the
                        // lookup inside Search used the extracted callsign.
                        if (!String.IsNullOrEmpty(ExternalManagerSourceUrl))
                        {
                            string source = String.Empty;
                            int lastObtainedRecord = 0;
                            string infoText = String.Empty;

                            QslManagerManagement man = new QslManagerManagement();
                            if (man.GetManager(inputQSO.Call, ExternalManagerSourceUrl, out source, out lastObtainedRecord, out infoText))
                            {
                                inputQSO.QslVia = inputQSO.QslVia + ", " + source + " (" + infoText + " - " + lastObtainedRecord + ")";
                                if (Storage.Storage.DebugMode)
                                {
                                    LogWriter.Write("Update QslVia #" + inputQSO.QslVia, LogWriter.Log4OmLogLevel.Info);
                                }
                            }
                        }
                    }

                    // Both branches call GetExternalInformations and differ only in the fourth
                    // argument, true for portable or roving calls.
                    if (isPortableOrRoving)
                    {
                        SharedFunctionsManagement.GetExternalInformations(inputQSO, inputQSO.Call, inputQSO.QsoDate, true, true, true, true);
                    }
                    else
                    {
                        // For non-portable calls these five values are overwritten from the lookup
                        // even when the input already had them, unlike the fields above.
                        inputQSO.Country = qsoResult.Country;
                        inputQSO.Dxcc = qsoResult.Dxcc;
                        inputQSO.Ituz = qsoResult.Ituz;
                        inputQSO.Cqz = qsoResult.Cqz;
                        inputQSO.Cont = qsoResult.Cont;
                        SharedFunctionsManagement.GetExternalInformations(inputQSO, inputQSO.Call, inputQSO.QsoDate, false, true, true, true);
                    }
                    LogWriter.Write("End HamQthManagement.UpdateQSO.", LogWriter.Log4OmLogLevel.Debug);
                    return inputQSO;
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("Error in HamQthManagement.UpdateQSO", ex);
                // The exception is logged and rethrown unchanged, so callers see the original
                // message and stack.
                throw;
            }
        }
        #endregion

        #region Upload

        /// <summary>
        /// Returns at once; the upload runs on a BackgroundWorker and its outcome is only logged,
        /// with completion reported through QsoUploadCompletedEvent.
        /// </summary>
        public static void SendSingleQso(QSO qso, string uploadUrl)
        {
            LogWriter.Write("Begin HamQthManagement.SendSingleQso ...", LogWriter.Log4OmLogLevel.Debug);

            HamQthManagement.uploadUrl = uploadUrl;
            workerUploadQso = new BackgroundWorker();
            workerUploadQso.DoWork += workerUploadQso_DoWork;
            // The QSO object is passed as the worker argument; it is read on the worker thread, so
            // changes made to it by the caller in the meantime can affect what is sent.
            workerUploadQso.RunWorkerAsync(qso);
        }

        /// <summary>
        /// Parameterless signature for QsoUploadCompletedEvent; handlers receive no information
        /// about whether the upload succeeded.
        /// </summary>
        public delegate void QsoUploadCompletedHandler();

        private static void workerUploadQso_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                QSO qso = (QSO)e.Argument;
                // Upload credentials and station call come from the user configuration at the
                // moment the worker runs, not when SendSingleQso was called.
                SendQso(qso, Storage.Storage.TheUserConfiguration.HamQthUserUpload, Storage.Storage.TheUserConfiguration.HamQthPasswordUpload, Storage.Storage.TheUserConfiguration.HamQthCallsignUpload, uploadUrl);
                // SendQso catches its own errors and returns, so the event is raised even when the
                // upload was skipped for missing settings or failed.
                if (QsoUploadCompletedEvent != null)
                {
                    QsoUploadCompletedEvent();
                }
                LogWriter.Write("End HamQthManagement.workerUploadQso_DoWork", LogWriter.Log4OmLogLevel.Debug);
            }
            catch (Exception ex)
            {
                LogWriter.Write("Error in HamQthManagement.workerUploadQso_DoWork", ex);
            }
        }

        /// <summary>
        /// Posts one QSO as URL-encoded form data; errors from building or sending the request are
        /// logged by the inner catch, rethrown, logged again by the outer catch, and never leave
        /// this method.
        /// </summary>
        private static void SendQso(QSO qso, string user, string password, string stationCall, string url)
        {
            try
            {
                LogWriter.Write("Input parameters: " + qso.LogInformations(), LogWriter.Log4OmLogLevel.Info);
                // Any of the four values null or empty skips the upload with only a warning
                // logged.
                if ((string.IsNullOrEmpty(user)) || (string.IsNullOrEmpty(password)) || (string.IsNullOrEmpty(stationCall)) || (string.IsNullOrEmpty(url)))
                {
                    LogWriter.Write("missing user/password/stationCall/url in HamQthManagement.SendQso", LogWriter.Log4OmLogLevel.Warning);
                    return;
                }

                try
                {
                    HttpWebRequest myHttpWebRequest = (HttpWebRequest)WebRequest.Create(url);
                    // Timeout limits GetRequestStream and GetResponse to 5 seconds;
                    // ReadWriteTimeout limits stream reads and writes to 20 seconds.
                    myHttpWebRequest.Timeout = 5000;
                    myHttpWebRequest.ReadWriteTimeout = 20000;
                    myHttpWebRequest.Method = "POST";
                    myHttpWebRequest.ContentType = "application/x-www-form-urlencoded";

                    AdifManagement adi = new AdifManagement();

                    string adifFile = adi.CreateHamQthAdifRow(qso);

                    ASCIIEncoding encoding = new ASCIIEncoding();
                    string xmlInput;
                    // The form is built by hand: user as certkey, password as id, and an adif
                    // value made of the station call, an encoded space, the literal "<qso_date:"
                    // prefix and the text from CreateHamQthAdifRow, so that text must continue the
                    // qso_date field. The last two flags are sent as fixed values.
                    xmlInput = "certkey=" + user;
                    xmlInput = xmlInput + "&id=" + password;
                    xmlInput = xmlInput + "&adif=" + stationCall;
                    xmlInput = xmlInput + "%20<qso_date:" + adifFile;
                    xmlInput += "&hamlog=1";
                    xmlInput += "&short_resp=1";

                    // ASCIIEncoding replaces every non-ASCII character with '?', so accented names
                    // or addresses in the ADIF row are sent altered.
                    byte[] buffer = encoding.GetBytes(xmlInput);

                    LogWriter.Write("debug hamqth upload url: " + url, LogWriter.Log4OmLogLevel.Info);

                    using (var myHttpWebRequestStream = myHttpWebRequest.GetRequestStream())
                    {
                        myHttpWebRequestStream.Write(buffer, 0, buffer.Length);
                    }

                    // The response text is only logged; nothing here checks its content or the
                    // HTTP status beyond GetResponse throwing on error statuses.
                    HttpWebResponse response = (HttpWebResponse)myHttpWebRequest.GetResponse();
                    StreamReader responseStream = new StreamReader(response.GetResponseStream());
                    string verify = responseStream.ReadToEnd();

                    LogWriter.Write("HamQth upload response: " + verify, LogWriter.Log4OmLogLevel.Debug);
                }
                catch (Exception ex)
                {
                    LogWriter.Write(ex);
                    throw;
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("Result Error in HamQthManagement.SendQso.", ex);
                return;
            }
        }
        #endregion
    }
}
