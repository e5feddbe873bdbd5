/*
 * Looks up a callsign in the QRZ.COM XML callbook and turns the reply into a QSO. It can also fill
 * the empty fields of a logged QSO from such a lookup. The session key is shared through the user
 * configuration. Search calls GetKey only when that key is empty, and it clears the key when a
 * reply reports an invalid or timed-out session, so the single retry logs in again. Search reports
 * failures through IsError and ErrorMessage on the returned QSO, while UpdateQSO throws. Both
 * append a QSL manager answer from QslManagerManagement when a manager source URL is given.
 */
using LogOM.BE;
using LogOM.Common;
using System;
using System.Xml;

namespace LogOM.BL
{
    public static class QrzComManagement
    {
        /// <summary>
        /// Public entry point that starts a lookup allowed one retry after a session error. Lookup
        /// failures are not thrown: the returned QSO carries IsError and ErrorMessage instead.
        /// </summary>
        public static QSO Search(string callsign, string staticUrl, string QRZSearchNamespace, string ExternalManagerSourceUrl = null)
        {
            return Search(callsign, false, staticUrl, QRZSearchNamespace, ExternalManagerSourceUrl);
        }

        /// <summary>
        /// isRetry is false on the first call and true on the recursive call, which limits a lookup
        /// to two search attempts.
        /// </summary>
        private static QSO Search(string callsign, bool isRetry, string staticUrl, string QRZSearchNamespace, string ExternalManagerSourceUrl)
        {
            LogWriter.Write("QRZ.COM Search of callsign:" + callsign, LogWriter.Log4OmLogLevel.Info);
            // The result QSO is created up front, so every exit path below returns an object, with
            // the error fields set when something failed.
            QSO qso = new QSO();
            // A null or empty callsign is rejected before any network call.
            if (string.IsNullOrEmpty(callsign))
            {
                qso.ErrorMessage = "Invalid callsign!";
                qso.IsError = true;
                return qso;
            }

            // An empty stored key means no login has succeeded yet or an earlier reply invalidated
            // it. GetKey stores a new key in the configuration. GetKey logs its own failures
            // instead of throwing, so after a failed login this search goes on with the key still
            // empty.
            if (string.IsNullOrEmpty(LogOM.Storage.Storage.TheUserConfiguration.QrzComSessionId))
            {
                try
                {
                    GetKey(staticUrl, QRZSearchNamespace);
                }
                catch (Exception ex)
                {
                    LogWriter.Write("QRZ.COM Authentication exception:", ex);
                    qso.ErrorMessage = ex.Message;
                    qso.IsError = true;
                    return qso;
                }
            }

            try
            {
                // The placeholders are filled by plain string replacement, so the session key and
                // callsign go into the query exactly as given, without URL escaping.
                string baseDataUrl = staticUrl + "?s=[SessionKey]&callsign=[callsign]&agent=LogOM";
                baseDataUrl = baseDataUrl.Replace("[SessionKey]", LogOM.Storage.Storage.TheUserConfiguration.QrzComSessionId)
                                            .Replace("[callsign]", callsign)
                                            .Replace("[Agent]", "LogOM");
                LogWriter.Write("Data QRZ.Com url..." + baseDataUrl , LogWriter.Log4OmLogLevel.Debug);
                XmlDocument xDoc = Functions.GetDataFromUrl(baseDataUrl, 15);

                // Every XPath below uses the ns prefix, which is bound here to the caller-supplied
                // namespace; a query written without the prefix would not match the namespaced
                // reply elements.
                XmlNamespaceManager nsmanager = new XmlNamespaceManager(xDoc.NameTable);
                nsmanager.AddNamespace("ns", QRZSearchNamespace);

                XmlElement xRoot = xDoc.DocumentElement;
                // The root must be QRZDatabase in the QRZ namespace; any other reply is treated as
                // a failed parse.
                if ((xRoot == null) || (xRoot.LocalName != "QRZDatabase") || (xRoot.NamespaceURI != QRZSearchNamespace))
                {
                    throw new Exception("QRZ.COM getting root of document failed!");
                }

                // A non-empty Session/Error means no callsign data came back. An error whose text
                // contains INVALID or TIMEOUT, in any casing, is treated as a stale session: the
                // stored key is cleared and, on the first attempt only, the search runs again. Any
                // other error, or a second session error, is returned in ErrorMessage.
                string message = Functions.GetXMLKey(xRoot, "ns:Session/ns:Error", nsmanager);
                if (message.Length > 0)
                {
                    LogWriter.Write("QRZ.COM Error...Message..." + message, LogWriter.Log4OmLogLevel.Warning);

                    if ((message.ToUpper().Contains("INVALID")) || (message.ToUpper().Contains("TIMEOUT")))
                    {
                        LogOM.Storage.Storage.TheUserConfiguration.QrzComSessionId = string.Empty;
                        if (isRetry == false)
                        {
                            // The retry sees the cleared key, so it calls GetKey and logs in again
                            // before repeating the query.
                            return Search(callsign, true, staticUrl, QRZSearchNamespace, ExternalManagerSourceUrl );
                        }
                        else
                        {
                            qso.ErrorMessage = message;
                            qso.IsError = true;
                            return qso;                        
                        }
                    }
                    else
                    {
                        qso.ErrorMessage = message;
                        qso.IsError = true;
                        return qso;
                    }
                }

                string state = "";
                // The callsign's fields are the children of the reply's Callsign element.
                xRoot = xRoot["Callsign", QRZSearchNamespace];
                
                // The casing setting is read once and applied to Name, Country, Cnty, State,
                // Address and Qth. Call, Dxcc, Gridsquare, Email, Iota and HomepageUrl keep the
                // reply's own casing.
                bool normalizeCharacterCasing = LogOM.Storage.Storage.TheUserConfiguration.NormalizeCharacterCasing;

                qso.Call = Functions.GetXMLKey(xRoot, "ns:call", nsmanager);
                // First and last names are joined by a space, so Name is never empty: when both
                // parts are missing it is a single space.
                qso.Name = Functions.GetXMLKey(xRoot, "ns:fname", nsmanager) + " " + Functions.GetXMLKey(xRoot, "ns:name", nsmanager);
                if (normalizeCharacterCasing)
                {
                    qso.Name = Functions.NormalizeCharacterCasing(qso.Name);
                }

                qso.Country = Functions.GetXMLKey(xRoot, "ns:country", nsmanager);
                if (normalizeCharacterCasing)
                {
                    qso.Country = Functions.NormalizeCharacterCasing(qso.Country);
                }

                qso.Dxcc = Functions.GetXMLKey(xRoot, "ns:dxcc", nsmanager);
                qso.Cnty = Functions.GetXMLKey(xRoot, "ns:county", nsmanager);
                if (normalizeCharacterCasing)
                {
                    qso.Cnty = Functions.NormalizeCharacterCasing(qso.Cnty);
                }

                qso.State = Functions.GetXMLKey(xRoot, "ns:state", nsmanager);
                if (normalizeCharacterCasing)
                {
                    qso.State = Functions.NormalizeCharacterCasing(qso.State);
                }

                // int.TryParse sets RetInt to 0 when the zone is missing or not a number, so Ituz
                // and Cqz fall back to 0. The second parse may reuse RetInt because the first
                // result has already been copied.
                int RetInt = 0;
                int.TryParse(Functions.GetXMLKey(xRoot, "ns:ituzone", nsmanager), out RetInt);
                qso.Ituz = RetInt;
                int.TryParse(Functions.GetXMLKey(xRoot, "ns:cqzone", nsmanager), out RetInt);
                qso.Cqz = RetInt;
                // Grid locators are stored trimmed and upper-cased, so " fn31pr " becomes
                // "FN31PR".
                qso.Gridsquare = Functions.GetXMLKey(xRoot, "ns:grid", nsmanager).Trim().ToUpper();

                // count holds the Address length after the last separator. A field that adds no
                // characters leaves the length equal to count, so no separator follows it. For
                // addr1 "1 Main St", empty addr2, state "IL", zip "62701" and country "USA", the
                // result is "1 Main St - IL. 62701 - USA".
                int count = 0;
                qso.Address = Functions.GetXMLKey(xRoot, "ns:addr1", nsmanager);
                if (qso.Address.Length != count)
                {
                    qso.Address += " - ";
                    count = qso.Address.Length;
                }

                qso.Address += Functions.GetXMLKey(xRoot, "ns:addr2", nsmanager);
                if (qso.Address.Length != count)
                {
                    qso.Address += " - ";
                    count = qso.Address.Length;
                }

                // The state is appended with ". " instead of " - ".
                state = Functions.GetXMLKey(xRoot, "ns:state", nsmanager);
                if (!string.IsNullOrEmpty(state))
                {
                    qso.Address += state + ". ";
                    count = qso.Address.Length;
                }

                qso.Address += Functions.GetXMLKey(xRoot, "ns:zip", nsmanager);
                if (qso.Address.Length != count)
                {
                    qso.Address += " - ";
                    count = qso.Address.Length;
                }

                // Country ends the address with no trailing separator, and casing normalization is
                // applied once to the whole assembled string.
                qso.Address += Functions.GetXMLKey(xRoot, "ns:country", nsmanager);
                if (normalizeCharacterCasing)
                {
                    qso.Address = Functions.NormalizeCharacterCasing(qso.Address);
                }

                // Qth comes from addr2 alone, not from the assembled address.
                qso.Qth = Functions.GetXMLKey(xRoot, "ns:addr2", nsmanager);
                if (normalizeCharacterCasing)
                {
                    qso.Qth = Functions.NormalizeCharacterCasing(qso.Qth);
                }

                qso.Email = Functions.GetXMLKey(xRoot, "ns:email", nsmanager);            
                qso.Iota = Functions.GetXMLKey(xRoot, "ns:iota", nsmanager);
                qso.HomepageUrl = Functions.GetXMLKey(xRoot, "ns:url", nsmanager);            
                qso.QslVia = Functions.GetXMLKey(xRoot, "ns:qslmgr", nsmanager);
                // When a manager source is configured, its answer is appended to the callbook's
                // own QSL route, e.g. "W1ABC - K2XYZ (note) - 2020.". If qslmgr is empty the result
                // starts with " - ".
                if (!string.IsNullOrEmpty (ExternalManagerSourceUrl))
                {
                    string ManagerCall = string.Empty;
                    int ManagerYear = 0;
                    string ManagerNotes = string.Empty;
                    QslManagerManagement man = new QslManagerManagement();
                    // When GetManager returns false, QslVia keeps only the callbook's qslmgr
                    // value.
                    if (man.GetManager(callsign, ExternalManagerSourceUrl, out ManagerCall, out ManagerYear, out ManagerNotes))
                    {
                        qso.QslVia = qso.QslVia + " - " + ManagerCall + " (" + ManagerNotes + ") - " + ManagerYear + ".";                    
                    }  
                }

                // Only the exact text "1" sets each of these three flags. Any other value,
                // including an empty one, leaves the QSO's existing value.
                if (Functions.GetXMLKey(xRoot, "ns:lotw", nsmanager) == "1")
                {
                    qso.LotwUser = true;
                }

                if (Functions.GetXMLKey(xRoot, "ns:eqsl", nsmanager) == "1")
                {
                    qso.EqslUser = true;
                }

                if (Functions.GetXMLKey(xRoot, "ns:paypal", nsmanager) == "1")
                {
                    qso.QslUser = true;
                }

                // In debug mode the raw XML inside the Callsign element is written to the log at
                // trace level.
                if (LogOM.Storage.Storage.DebugMode)
                {                
                    LogWriter.Write(xRoot.InnerXml.ToString(), LogWriter.Log4OmLogLevel.Trace);
                }

                LogWriter.Write("Search Action Done", LogWriter.Log4OmLogLevel.Info);

                return qso;
            }
            catch (Exception ex)
            {
                // Network, parse and root-check failures all end here and are returned as an error
                // QSO rather than thrown.
                LogWriter.Write("QRZ.COM Search exception:", ex);
                qso.ErrorMessage = ex.Message;
                qso.IsError = true;
                return qso;
            }
        }
             
        /// <summary>
        /// Logs in with the configured user name and password and stores the returned session key
        /// in the user configuration, where Search reads it. Every failure, including missing
        /// credentials or a reply without a key, is logged and not rethrown. Success shows only as
        /// a non-empty QrzComSessionId.
        /// </summary>
        private static void GetKey(string staticUrl, string QRZSearchNamespace)
        {
            try
            {
                LogWriter.Write("Getting QRZ.COM key.", LogWriter.Log4OmLogLevel.Info);

                // A user name or password that is empty or only whitespace stops the login before
                // any request is sent.
                if (string.IsNullOrEmpty(LogOM.Storage.Storage.TheUserConfiguration.QrzComUser.Trim()) || string.IsNullOrEmpty(LogOM.Storage.Storage.TheUserConfiguration.QrzComPassword.Trim()))
                {
                    LogWriter.Write("QRZ.COM Check username and password settings.", LogWriter.Log4OmLogLevel.Warning);
                    throw new Exception("Missing QRZ.COM username or password!");
                }

                // Only the password is escaped with Uri.EscapeDataString; the user name goes into
                // the query as configured.
                string authenticationData = staticUrl + "?USERNAME=[User]&PASSWORD=[Pass]&AGENT=LogOM";
                authenticationData = authenticationData.Replace ("[User]", LogOM.Storage.Storage.TheUserConfiguration.QrzComUser)
                                                        .Replace ("[Pass]", Uri.EscapeDataString(LogOM.Storage.Storage.TheUserConfiguration.QrzComPassword))
                                                        .Replace ("[Agent]", "LogOM");
                
                // Only the base URL is logged, so the credentials in the query string stay out of
                // the log.
                LogWriter.Write("Authentication call: " + staticUrl, LogWriter.Log4OmLogLevel.Debug);

                XmlDocument xDoc = Functions.GetDataFromUrl(authenticationData, 10);
                XmlNamespaceManager nsmanager = new XmlNamespaceManager(xDoc.NameTable);
                nsmanager.AddNamespace("ns", QRZSearchNamespace);

                XmlElement xRoot = xDoc.DocumentElement;
                if ((xRoot == null) || (xRoot.LocalName != "QRZDatabase") || (xRoot.NamespaceURI != QRZSearchNamespace))
                {
                    throw new Exception("QRZ.COM getting root of document failed!");
                }

                // A reply without a Session/Key clears any stored key and throws the service's
                // Session/Error text, which the catch below logs.
                string sessionKey = Functions.GetXMLKey(xRoot, "ns:Session/ns:Key", nsmanager);
                if (sessionKey == string.Empty)
                {
                    LogOM.Storage.Storage.TheUserConfiguration.QrzComSessionId = string.Empty;
                    throw new Exception(Functions.GetXMLKey(xRoot, "ns:Session/ns:Error", nsmanager));
                }
                
                LogOM.Storage.Storage.TheUserConfiguration.QrzComSessionId = sessionKey;
                LogWriter.Write("QRZ.COM key acquired.", LogWriter.Log4OmLogLevel.Info);

            }
            catch (Exception ex)
            {
                LogWriter.Write("QRZ.COM getting QRZ session key exception:", ex);                
            }
          
        }


        /// <summary>
        /// Fills the empty fields of a logged QSO from a callbook lookup and returns the same,
        /// modified instance. ExtractCallsign splits the logged call into a base call, which is
        /// looked up, and a prefix. When a prefix is present, computePosition is set, so
        /// Gridsquare, Iota, Cnty and State are not filled, and Country, Dxcc, the zones and Cont
        /// are not copied from the lookup. Unlike Search, failures here are logged and rethrown.
        /// </summary>
        public static QSO UpdateQSO(QSO inputQSO, string staticUrl, string QRZSearchNamespace, string ExternalManagerSourceUrl = null)
        {
            LogWriter.Write("QRZ.COM Update QSO Information Action...", LogWriter.Log4OmLogLevel.Info);
            
            try
            {
                string callToUpdate = string.Empty;
                string prefix = string.Empty;
                bool computePosition = false;

                // An invalid callsign, or a valid one whose base part is empty, throws before any
                // lookup is made.
                bool isCallsignValid = SharedFunctionsManagement.ExtractCallsign(inputQSO.Call, out callToUpdate, out prefix);

                if (isCallsignValid)
                {
                    if (callToUpdate.Length == 0)
                    {
                        LogWriter.Write("Call to update: " + callToUpdate, LogWriter.Log4OmLogLevel.Info); 
                        throw new Exception("Invalid input callsign passed!");
                    }
                    if (string.IsNullOrEmpty(prefix) == false)
                    {
                        if (LogOM.Storage.Storage.DebugMode)
                        {                            
                            LogWriter.Write("Prefix Present...", LogWriter.Log4OmLogLevel.Debug);
                        }
                        computePosition = true;
                    }                    
                }
                else
                {
                    LogWriter.Write("Call to update: " + callToUpdate, LogWriter.Log4OmLogLevel.Info);
                    throw new Exception("Invalid input callsign passed!");
                }

                // The lookup uses the base call, not the full logged call, and an error result
                // aborts the update with an exception.
                QSO updatedQso = Search(callToUpdate, staticUrl, QRZSearchNamespace, ExternalManagerSourceUrl );
                if (updatedQso.IsError )
                {
                    LogWriter.Write("QRZ.COM update information error searching.", LogWriter.Log4OmLogLevel.Info);                        
                    throw new Exception("Unable to update this QSO!");
                }

                #region UPDATING ONLY MISSING QSO INFORMATIONS

                // Each field below is copied only when the logged value is null or empty and the
                // lookup has a value, so data already in the log is kept.
                if ((string.IsNullOrEmpty(inputQSO.Address)) && (!string.IsNullOrEmpty(updatedQso.Address)))
                {
                    if (LogOM.Storage.Storage.DebugMode)
                    {        
                        LogWriter.Write("Updating Address:  old=" + inputQSO.Address + " new=" + updatedQso.Address, LogWriter.Log4OmLogLevel.Debug);
                    }
                    inputQSO.Address = updatedQso.Address;
                }

                if ((string.IsNullOrEmpty(inputQSO.Qth)) && (!string.IsNullOrEmpty(updatedQso.Qth)))
                {
                    if (LogOM.Storage.Storage.DebugMode)
                    {
                        LogWriter.Write("Updating Qth:  old=" + inputQSO.Qth + " new=" + updatedQso.Qth, LogWriter.Log4OmLogLevel.Debug); 
                    }
                    
                    inputQSO.Qth = updatedQso.Qth;
                }

                // Gridsquare, Iota, Cnty and State also require computePosition to be false, so a
                // prefixed call never gets these fields from the lookup of its base call.
                if ((string.IsNullOrEmpty(inputQSO.Gridsquare)) && (computePosition == false) && (!string.IsNullOrEmpty(updatedQso.Gridsquare)))
                {
                    if (LogOM.Storage.Storage.DebugMode)
                    {
                        LogWriter.Write("Updating Gridsquare:  old=" + inputQSO.Gridsquare + " new=" + updatedQso.Gridsquare, LogWriter.Log4OmLogLevel.Debug);
                    }
                    
                    inputQSO.Gridsquare = updatedQso.Gridsquare;
                }

                if ((string.IsNullOrEmpty(inputQSO.Iota)) && (computePosition == false) && (!string.IsNullOrEmpty(updatedQso.Iota)))
                {
                    if (LogOM.Storage.Storage.DebugMode)
                    {
                        LogWriter.Write("Updating Iota:  old=" + inputQSO.Iota + " new=" + updatedQso.Iota, LogWriter.Log4OmLogLevel.Debug);
                    }

                    inputQSO.Iota = updatedQso.Iota;
                }

                // The lookup's Name is never empty, because Search always inserts the joining
                // space, so an empty logged Name is always replaced, by a single space when the
                // callbook has no name.
                if ((string.IsNullOrEmpty(inputQSO.Name)) && (!string.IsNullOrEmpty(updatedQso.Name)))
                {
                    if (LogOM.Storage.Storage.DebugMode)
                    {
                        LogWriter.Write("Updating Name:  old=" + inputQSO.Name + " new=" + updatedQso.Name, LogWriter.Log4OmLogLevel.Debug);
                    }

                    inputQSO.Name = updatedQso.Name;
                }

                if ((string.IsNullOrEmpty(inputQSO.Cnty)) && (computePosition == false) && (!string.IsNullOrEmpty(updatedQso.Cnty)))
                {
                    if (LogOM.Storage.Storage.DebugMode)
                    {
                        LogWriter.Write("Updating Cnty:  old=" + inputQSO.Cnty + " new=" + updatedQso.Cnty, LogWriter.Log4OmLogLevel.Debug);
                    }

                    inputQSO.Cnty = updatedQso.Cnty;
                }

                if ((string.IsNullOrEmpty(inputQSO.State)) && (computePosition == false) && (!string.IsNullOrEmpty(updatedQso.State)))
                {
                    if (LogOM.Storage.Storage.DebugMode)
                    {
                        LogWriter.Write("Updating State:  old=" + inputQSO.State + " new=" + updatedQso.State, LogWriter.Log4OmLogLevel.Debug);
                    }

                    inputQSO.State = updatedQso.State;
                }

                if ((string.IsNullOrEmpty(inputQSO.QslVia)) && (!string.IsNullOrEmpty(updatedQso.QslVia)))
                {
                    if (LogOM.Storage.Storage.DebugMode)
                    {
                        LogWriter.Write("Updating QslVia:  old=" + inputQSO.QslVia + " new=" + updatedQso.QslVia, LogWriter.Log4OmLogLevel.Debug);
                    }


                    inputQSO.QslVia = updatedQso.QslVia;

                    // Search has already appended any manager answer for the base call to
                    // updatedQso.QslVia. This second lookup uses the full logged call and appends
                    // its answer after that one. When both find the same entry the result is
                    // "W1ABC - K2XYZ (note) - 2020. - K2XYZ (note) - 2020.".
                    if (!string.IsNullOrEmpty(ExternalManagerSourceUrl))
                    {
                        string ManagerCall = string.Empty;
                        int ManagerYear = 0;
                        string ManagerNotes = string.Empty;
                        QslManagerManagement man = new QslManagerManagement();
                        if (man.GetManager(inputQSO.Call, ExternalManagerSourceUrl, out ManagerCall, out ManagerYear, out ManagerNotes))
                        {
                            inputQSO.QslVia = inputQSO.QslVia + " - " + ManagerCall + " (" + ManagerNotes + ") - " + ManagerYear + ".";
                            if (LogOM.Storage.Storage.DebugMode)
                            {
                                LogWriter.Write("New QSLVIA information:" + inputQSO.QslVia, LogWriter.Log4OmLogLevel.Debug);                            
                            }
                        }
                    }                    
                }

                
                // Both branches end with GetExternalInformations for the full logged call and the
                // QSO date. Only the branch without a prefix first overwrites Country, Dxcc, Ituz,
                // Cqz and Cont with the lookup's values, even when they were already set.
                if (computePosition)
                {
                    SharedFunctionsManagement.GetExternalInformations(inputQSO, inputQSO.Call, inputQSO.QsoDate, true, true, true, true);                    
                }
                else
                {
                    inputQSO.Country = updatedQso.Country;
                    inputQSO.Dxcc = updatedQso.Dxcc;
                    inputQSO.Ituz = updatedQso.Ituz;
                    inputQSO.Cqz = updatedQso.Cqz;
                    inputQSO.Cont = updatedQso.Cont;
                    SharedFunctionsManagement.GetExternalInformations(inputQSO, inputQSO.Call, inputQSO.QsoDate, true, true, true, true);         
                }

                LogWriter.Write("QRZ.COM UpdateQSO Information Action Done", LogWriter.Log4OmLogLevel.Info);

                #endregion

                return inputQSO;
            }
            catch (Exception ex)
            {
                LogWriter.Write("QRZ.COM update information error searching.", ex);                        
                // The bare throw keeps the original stack trace, and callers must handle the
                // exception, unlike with Search.
                throw;
            }
        }
    }
}
