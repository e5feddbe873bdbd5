/*
 * Sends one QSO to the QRZ.COM logbook API as an ADIF record on a background thread and, when
 * asked, marks it as uploaded in the database. UploadQso returns at once. The HTTP request, the
 * result check and the save all run in the worker, and errors there are logged instead of reaching
 * the caller.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Net;
using System.Web;
using LogOM.BE;
using LogOM.Common;

namespace LogOM.BL
{
    public class QrzComUpload
    {
        #region Private

        /// <summary>
        /// The worker is replaced on every call to UploadQso; a worker already started keeps
        /// running, because nothing here cancels it or waits for it.
        /// </summary>
        private BackgroundWorker _worker;

        #endregion
        #region Constructor

        public QrzComUpload ()
	    {
	    }

	    #endregion

        public void UploadQso (string url, string apikey, QSO qso, bool save )
        {
            LogWriter.Write ("QrzComUpload UploadQso -> " + qso.LogInformations (), LogWriter.Log4OmLogLevel.Info);

            try
            {
                // Without an API key nothing is sent and nothing is marked as uploaded.
                if (string.IsNullOrEmpty(apikey))
                {
                    LogWriter.Write ("QrzComUpload UploadQso missing key process suspended.", LogWriter.Log4OmLogLevel.Warning);
                    return;
                }
                      
                // The arguments are packed for the worker: Item1 is the URL, Item2 the key, Item3
                // the QSO, and Item4 whether to save after a successful upload.
                Tuple<string, string, QSO, bool> tsqso = new Tuple<string, string, QSO, bool> (url, apikey, qso, save);
                
                _worker = new BackgroundWorker ();
                _worker.DoWork += (sender, e) =>
                {
                    try
                    {
                        var tupleQso = (Tuple<string, string, QSO, bool>)e.Argument;
                        string urlApi = tupleQso.Item1;
                        string key = tupleQso.Item2;
                        var qsoToUpload = tupleQso.Item3;

                        AdifManagement adif = new AdifManagement ();
                        // The QSO is written as a single ADIF 2.x record and then URL-encoded so
                        // it fits in the query string; the key is appended as given.
                        string adifRecord = adif.WriteToADIF (qsoToUpload, true, AdifManagement.AdifVersion.Version2x);

                       
                        string requestUrl = urlApi + @"?key=" + key + @"&cmd=" + "UPLOAD" + @"&adif=" + HttpUtility.UrlEncode(adifRecord);

                        
                        HttpWebRequest request = (HttpWebRequest)WebRequest.Create (requestUrl);

                        HttpWebResponse response = (HttpWebResponse)request.GetResponse();
                        
                        Stream dataStream = response.GetResponseStream ();
                        
                        StreamReader reader = new StreamReader (dataStream);
                        
                        // The response body is logged as is; the record below is marked as
                        // uploaded only when the service reports success.
                        string responseString = reader.ReadToEnd();
                        
                        LogWriter.Write (responseString, LogWriter.Log4OmLogLevel.Info);

                        reader.Close ();
                        
                        dataStream.Close ();
                        
                        // The record is saved only when saving was requested and the body contains
                        // RESULT=OK in any casing. The upload date is stored in UTC using
                        // Constants.DateFormat, and status Y, Dirty and Action Updated are set
                        // before SaveQso.
                        if (tupleQso.Item4 == true && responseString.IndexOf("RESULT=OK", StringComparison.OrdinalIgnoreCase) >= 0)
                        {
                            try
                            {
                                qsoToUpload.QrzcomQsoUploadDate = DateTime.UtcNow.ToString(Constants.DateFormat);
                                qsoToUpload.QrzcomQsoUploadStatus = "Y";
                                qsoToUpload.Dirty = true;
                                qsoToUpload.Action = QsoAction.Updated;
                                DatabaseManagement.CurrentDatabase.SaveQso(qsoToUpload);
                            }
                            catch (Exception xex)
                            {
                                LogWriter.Write(xex);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write (ex);
                    }
                };
                // RunWorkerAsync hands tsqso to DoWork as e.Argument. Any exception thrown while
                // setting up or starting the worker is caught by the empty handler below and
                // dropped.
                _worker.RunWorkerAsync (tsqso);
            }
            catch
            {
            }
        }
    }
}
