/*
 * Sends single QSOs to Club Log, and asks Club Log to delete them, over HTTP form POSTs that run
 * on BackgroundWorker threads. UploadQso and Remove check that callsign, email and password are
 * non-empty and pack their arguments into a Tuple. They then start a worker whose DoWork unpacks
 * the Tuple and calls PostQso or DeleteQso, and both methods return once the worker starts. The
 * server reply becomes the worker result, and PostWorkerCompleted or DeleteWorkerCompleted logs it
 * as an error when it differs from Constants.ClublogOk. After an accepted upload with save set,
 * the QSO is stamped with its upload date and status and written back through
 * DatabaseManagement.CurrentDatabase.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Net;
using System.Text;
using System.Web;

using LogOM.BE;
using LogOM.Common;

namespace LogOM.BL
{
    /// <summary>
    /// The management class for Club Log items.
    /// </summary>
    public class ClubLogManagement
    {
        #region Constructors

        /// <summary>
        /// Default constructor.
        /// </summary>
        public ClubLogManagement() { }

        #endregion

        /// <summary>
        /// Each UploadQso call replaces this with a fresh worker; the field holds only the most
        /// recent one, and an earlier worker still finishes its job.
        /// </summary>
        private BackgroundWorker uploadWorker;
        /// <summary>
        /// Set by Remove in the same way, separately from the upload worker.
        /// </summary>
        private BackgroundWorker removeWorker;

        /// <summary>
        /// Uploads the specified QSO to the Club Log server.
        /// </summary>
        /// <param name="qso"></param>
        /// <param name="url"></param>
        /// <param name="email"></param>
        /// <param name="callsign"></param>
        /// <param name="password"></param>
        public void UploadQso(QSO qso, string url, string email, string callsign,
            string password, string apiKey, bool save)
        {
            // This log call sits outside the try, so a null qso throws to the caller here instead
            // of reaching the catch below.
            LogWriter.Write($"Entering PostQso, QSO object is {qso.LogInformations()}", LogWriter.Log4OmLogLevel.Info);
            try
            {
                // The checks compare against the empty string only, so a null value is not caught
                // here.
                if (callsign == string.Empty || email == string.Empty || password == string.Empty)
                {
                    LogWriter.Write("Club Log Upload item is empty.", LogWriter.Log4OmLogLevel.Warning);
                    return;
                }

                // Tuple order is qso, callsign, apiKey, url, email, password, save; DoWork reads
                // Item4, Item5, Item2, Item6, Item3 back into PostQso's url, email, callsign,
                // password, apiKey, so changing either side means changing both.
                Tuple<QSO, string, string, string, string, string, bool> args =
                    new Tuple<QSO, string, string, string, string, string, bool>(qso, callsign, apiKey, url, email, password, save);

                uploadWorker = new BackgroundWorker();
                uploadWorker.DoWork += delegate (object sender, DoWorkEventArgs e)
                {
                    try
                    {
                        Tuple<QSO, string, string, string, string, string, bool> arguments =
                            (Tuple<QSO, string, string, string, string, string, bool>)e.Argument;

                        string result = PostQso(arguments.Item1, arguments.Item4,
                            arguments.Item5, arguments.Item2, arguments.Item6, arguments.Item3);
                        // Result stays null when PostQso throws, since the catch below does not
                        // set it; PostWorkerCompleted then logs an empty reply.
                        e.Result = result;

                        // The save step runs only when the server replies that the QSO was
                        // added or modified. It is also skipped when PostQso throws, because control
                        // then jumps to the outer catch.
                        if (arguments.Item7 && (result.StartsWith("QSO OK") || result.StartsWith("QSO Modified")))
                        {
                            try
                            {
                                // The upload date is the current UTC time in Constants.DateFormat,
                                // and Dirty plus Action Modified mark the record as changed before
                                // SaveQso.
                                arguments.Item1.ClubLogQsoUploadDate = DateTime.UtcNow.ToString(Constants.DateFormat);
                                arguments.Item1.ClubLogQsoUploadStatus = Constants.ClublogQsoModified;
                                arguments.Item1.Dirty = true;
                                arguments.Item1.Action = QsoAction.Modified;
                                DatabaseManagement.CurrentDatabase.SaveQso(arguments.Item1);
                            }
                            catch (Exception ex2)
                            {
                                // A failed save is only logged and does not change e.Result, so
                                // the completion handler still sees the server reply.
                                LogWriter.Write(ex2);
                            }
                        }
                    }

                    catch (Exception ex)
                    {
                        LogWriter.Write("Error in ClubLogManager.DoWork for imported QSO", ex);
                    }
                };
                // The handler runs after DoWork returns; because DoWork catches every exception,
                // e.Error stays null and reading e.Result there does not throw.
                uploadWorker.RunWorkerCompleted += PostWorkerCompleted;
                uploadWorker.RunWorkerAsync(args);
            }
            catch
            {

                // no info for now
            }
        }

        /// <summary>
        /// Deals with the completion of the upload worker 
        /// thread, logging the server reply if it is not OK.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void PostWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {
                // Any reply other than Constants.ClublogOk is logged at error level, including a
                // null result from a failed post and a "QSO Modified" reply unless it equals that
                // constant.
                if ((string)e.Result != Constants.ClublogOk)
                {
                    LogWriter.Write("Club Log API: " + (string)e.Result, LogWriter.Log4OmLogLevel.Error);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("Error in ClubLogManagement.PostWorkerCompleted", ex);
            }
        }

        /// <summary>
        /// Uploads the QSO to Club Log.
        /// Called by BackgroundWorker thread.
        /// <see cref="BackgroundWorker"/>
        /// </summary>
        /// <param name="qso"></param>
        /// <param name="url"></param>
        /// <param name="email"></param>
        /// <param name="callsign"></param>
        /// <param name="password"></param>
        /// <returns></returns>
        private string PostQso(QSO qso, string url, string email, string callsign,
            string password, string apiKey)
        {
            try
            {
                // Timeout of 5000 ms bounds getting the request stream and the response;
                // ReadWriteTimeout of 20000 ms bounds each read or write on those streams.
                HttpWebRequest request = (HttpWebRequest)WebRequest.Create(url);
                request.Timeout = 5000;
                request.ReadWriteTimeout = 20000;
                request.Method = "POST";
                request.ContentType = "application/x-www-form-urlencoded";

                AdifManagement adifManagement = new AdifManagement();
                // The QSO becomes one ADIF row, sent in the adif field.
                string postedAdif = adifManagement.CreateClubLogAdifRow(qso);

                // Every field value is URL-encoded, so a '&' or '=' in email, password, callsign
                // or API key does not split the field.
                string postData = $"email={HttpUtility.UrlEncode(email)}";
                postData += $"&password={HttpUtility.UrlEncode(password)}";
                postData += $"&callsign={HttpUtility.UrlEncode(callsign)}";
                postData += $"&adif={HttpUtility.UrlEncode(postedAdif)}";
                postData += $"&api={HttpUtility.UrlEncode(apiKey)}";
                // The log copy replaces the encoded password and API key with "***" by matching
                // the same encoded strings built above.
                string logData = postData.Replace($"&password={HttpUtility.UrlEncode(password)}", "&password=***").Replace($"&api={HttpUtility.UrlEncode(apiKey)}", "&api=***");
                LogWriter.Write($"Posted ADIF is {logData}", LogWriter.Log4OmLogLevel.Debug);

                // Expect100Continue is a process-wide ServicePointManager setting, so turning it
                // off here also applies to later requests; with it off the body is sent without
                // waiting for a 100 Continue reply.
                ServicePointManager.Expect100Continue = false;
                // Character count equals byte count because UrlEncode outputs only ASCII,
                // percent-escaping everything else, and the writer uses ASCII; an é in the
                // password becomes %c3%a9, six characters and six bytes.
                request.ContentLength = postData.Length;
                StreamWriter writer = new StreamWriter(request.GetRequestStream(), Encoding.ASCII);
                writer.Write(postData);
                // Closing the writer flushes and closes the request stream, which has to happen
                // before GetResponse.
                writer.Close();

                // An HTTP error status makes GetResponse throw a WebException, which passes
                // through the rethrow below to the worker's catch.
                HttpWebResponse response = (HttpWebResponse)request.GetResponse();
                StreamReader reader = new StreamReader(response.GetResponseStream());
                // The raw reply text is returned; the using disposes the response after ReadToEnd.
                using (response) return reader.ReadToEnd();
            }

            catch
            { throw; }
        }

        /// <summary>
        /// Delete "qso" from Club Log's database.
        /// This work is passed to a BackWorker thread.
        /// </summary>
        /// <param name="qso"></param>
        /// <param name="url"></param>
        /// <param name="email"></param>
        /// <param name="callsign"></param>
        /// <param name="password"></param>
        /// <param name="apiKey"></param>
        public void Remove(QSO qso, string url, string email, string callsign, string password, string apiKey)
        {
            LogWriter.Write($"Entering ClubLogManagement.Remove, QSO object is {qso.LogInformations()}", LogWriter.Log4OmLogLevel.Info);
            try
            {
                // Same credential check and warning text as UploadQso.
                if (callsign == string.Empty || email == string.Empty || password == string.Empty)
                {
                    LogWriter.Write("Club Log Upload item is empty.", LogWriter.Log4OmLogLevel.Warning);
                    return;
                }

                // Same tuple layout as UploadQso without the save flag, and DoWork maps the items
                // back the same way.
                Tuple<QSO, string, string, string, string, string> args =
                    new Tuple<QSO, string, string, string, string, string>(qso, callsign, apiKey, url, email, password);

                removeWorker = new BackgroundWorker();
                removeWorker.DoWork += delegate (object sender, DoWorkEventArgs e)
                {
                    try
                    {
                        Tuple<QSO, string, string, string, string, string> arguments =
                            (Tuple<QSO, string, string, string, string, string>)e.Argument;

                        string result = DeleteQso(arguments.Item1, arguments.Item4,
                            arguments.Item5, arguments.Item2, arguments.Item6, arguments.Item3);
                        // No local save follows a delete; the QSO record is left as it is.
                        e.Result = result;
                    }

                    catch (Exception ex)
                    {
                        LogWriter.Write("Error in ClubLogManager.DoWork for deleted QSO", ex);
                    }
                };
                removeWorker.RunWorkerCompleted += DeleteWorkerCompleted;
                removeWorker.RunWorkerAsync(args);
            }
            catch
            {

                // no info for now
            }
        }

        /// <summary>
        /// Deals with the completion of the delete worker 
        /// thread, logging the server reply if it is not OK.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DeleteWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {
                // Same rule as PostWorkerCompleted: any reply other than Constants.ClublogOk, null
                // included, is logged.
                if ((string)e.Result != Constants.ClublogOk)
                {
                    LogWriter.Write("Club Log (delete) API: " + (string)e.Result, LogWriter.Log4OmLogLevel.Error);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("Error in ClubLogManagement.DeleteWorkerCompleted", ex);
            }
        }

        /// <summary>
        /// Called by BackgroundWorker thread.
        /// </summary>
        /// <param name="qso"></param>
        /// <param name="url"></param>
        /// <param name="email"></param>
        /// <param name="callsign"></param>
        /// <param name="password"></param>
        /// <param name="apiKey"></param>
        /// <returns></returns>
        private string DeleteQso(QSO qso, string url, string email, string callsign, string password, string apiKey)
        {
            try
            {
                HttpWebRequest request = (HttpWebRequest)WebRequest.Create(url);
                request.Timeout = 5000;
                request.ReadWriteTimeout = 20000;
                request.Method = "POST";
                request.ContentType = "application/x-www-form-urlencoded";

                // The QSO is identified by call, band, date and time instead of an ADIF row.
                String postData = $"email={HttpUtility.UrlEncode(email)}";
                postData += $"&password={HttpUtility.UrlEncode(password)}";
                postData += $"&callsign={HttpUtility.UrlEncode(callsign)}";
                postData += $"&call={HttpUtility.UrlEncode(qso.Call)}";
                // Band is reduced to its number by deleting every 'm', 'c' and 'G': "20m" gives
                // 20, "70cm" gives 70, "1.25m" gives 1.25. This value is not URL-encoded.
                postData += $"&bandid={qso.Band.Replace("m", string.Empty).Replace("c", string.Empty).Replace("G", string.Empty)}";

                // Stored date and time pass through Functions.ConvertDate and ConvertTimeLong,
                // then DateTime.Parse in the current culture, and are reformatted with the Club
                // Log constants; a value Parse rejects throws FormatException, logged below.
                DateTime startDate = DateTime.Parse(Functions.ConvertDate(qso.QsoDate));
                string date = startDate.ToString(Constants.ClublogDateNoSlashes);

                DateTime startTime = DateTime.Parse(Functions.ConvertTimeLong(qso.TimeOn));
                string time = startTime.ToString(Constants.ClublogTimeNoSlashes);
                // Any '.' in the formatted time becomes ':', so dot-separated output still goes
                // out with colons.
                postData += $"&date={date}&time={time.Replace('.', ':')}";
                // Only the password needs masking because the API key is appended after this log
                // line and never reaches the log.
                string logData = postData.Replace($"&password={HttpUtility.UrlEncode(password)}", "&password=***");
                LogWriter.Write($"Posted ADIF is {logData}", LogWriter.Log4OmLogLevel.Debug);

                postData += $"&api={HttpUtility.UrlEncode(apiKey)}";

                ServicePointManager.Expect100Continue = false;
                // As in PostQso, the length is taken in characters of a body written as ASCII.
                request.ContentLength = postData.Length;
                StreamWriter writer = new StreamWriter(request.GetRequestStream(), Encoding.ASCII);
                writer.Write(postData);
                writer.Close();

                HttpWebResponse response = (HttpWebResponse)request.GetResponse();
                StreamReader reader = new StreamReader(response.GetResponseStream());
                using (response) return reader.ReadToEnd();
            }

            catch (Exception ex)
            {
                // The exception is logged here and rethrown, so the worker's DoWork catch logs it
                // a second time and leaves the result null.
                LogWriter.Write(ex);
                throw;
            }
        }
    }
}
