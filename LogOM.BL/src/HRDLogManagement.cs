/*
 * Sends QSO uploads, station status and net announcements to an HRD Log web service as
 * form-encoded HTTP POSTs, and turns the service's spot list into an enriched copy of the
 * super-cluster. UploadQSO stores the credentials in fields and starts a BackgroundWorker. That
 * worker's handler picks insert or edit from the stored HRD Log id mapping, posts through
 * getRequestAdifInsert or getRequestAdifEdit, parses the XML reply, and then updates the mapping
 * and the QSO. Status and net posts also run on BackgroundWorkers, and the net reply becomes join
 * requests when its worker completes. LoadSuperCluster runs on the caller's thread. Request bodies
 * pass through hideUploadCode before they are logged.
 */
using System;
using System.Xml;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Net;
using System.ComponentModel;
using System.Threading;

using LogOM.Common;
using LogOM.BE;
using System.Windows.Forms;
using LogOM.Storage;
using static LogOM.Storage.Notifications;




namespace LogOM.BL
{
  /// <summary>
  /// Holds one worker reference per kind of job. Each call replaces that reference with a new
  /// worker, so the fields point only at the latest one. Only the net worker's IsBusy is checked
  /// before another is started.
  /// </summary>
  public class HRDLogManagement
  {
    #region variables

    /// <summary>
    /// Worker for the latest UploadQSO call. Earlier upload workers keep running when this
    /// reference is replaced.
    /// </summary>
    private BackgroundWorker threadHrdLog;
    /// <summary>
    /// Reassigned on every UpdateStatus call, without looking at whether the previous status post
    /// is still running.
    /// </summary>
    private BackgroundWorker threadClusterUpdateStatus;
    /// <summary>
    /// AnnounceNetStatus and DeleteNet return at once while this worker is busy, so overlapping net
    /// requests are dropped rather than queued.
    /// </summary>
    private BackgroundWorker threadClusterAnnounceNet;
    /// <summary>
    /// The upload workers read these credentials when they run, not when they are queued. A later call
    /// therefore changes the values an earlier queued upload will send.
    /// </summary>
    private string stationCallsign = string.Empty;
    /// <summary>
    /// Sent as the CODE form field. It is masked by hideUploadCode wherever a request body is
    /// logged.
    /// </summary>
    private string stationUploadCode = string.Empty;
    /// <summary>
    /// Endpoint used by both getRequestAdifInsert and getRequestAdifEdit. Status and net posts take
    /// their URL from the worker argument instead.
    /// </summary>
    private string apiUrl = string.Empty;
    /// <summary>
    /// Read by uploadQSO only on the insert path, where true also marks the QSO as uploaded. The
    /// edit path marks it regardless of this flag.
    /// </summary>
    private bool save;
    /// <summary>
    /// Backing delegate for ClusterSpottedEvent. It changes only through the compare-and-swap loops
    /// below and is invoked by LoadSuperCluster for callsigns it has not seen before.
    /// </summary>
    private ClusterSpottedHandler ClusterNewSpotEvent;
    #endregion variables




    #region constructors

    /// <summary>
    /// Nothing is prepared here. The upload fields are filled by UploadQSO, and each worker is
    /// created by the call that needs it.
    /// </summary>
    public HRDLogManagement()
    {
    }

    #endregion constructors




    #region delegati eventi

    /// <summary>
    /// LoadSuperCluster raises this with the enriched spot and NotificationSource.SuperCluster.
    /// </summary>
    public delegate void ClusterSpottedHandler(SuperClusterItem ci, NotificationSource source);
    /// <summary>
    /// Custom accessors let subscriptions from several threads update the backing field without
    /// taking a lock.
    /// </summary>
    public event ClusterSpottedHandler ClusterSpottedEvent
    {
      add
      {
        // Snapshot of the current delegate. Delegates are immutable, so Combine builds a new
        // delegate rather than changing this one.
        ClusterSpottedHandler handler = ClusterNewSpotEvent;
        ClusterSpottedHandler assumed;

        do
        {
          assumed = handler;
          ClusterSpottedHandler newhandler = (ClusterSpottedHandler)Delegate.Combine(assumed, value);
          // CompareExchange stores the combined delegate only if the field still holds the
          // snapshot, and it returns what the field held. If another thread changed the field in
          // the meantime, the returned value differs from the snapshot, so the loop takes it as
          // the new snapshot and combines again. This way no concurrent subscription is lost.
          handler = System.Threading.Interlocked.CompareExchange<ClusterSpottedHandler>(ref ClusterNewSpotEvent, newhandler, assumed);
        }
        while (handler != assumed);
      }
      
      remove
      {
        ClusterSpottedHandler handler = ClusterNewSpotEvent;
        ClusterSpottedHandler assumed;

        do
        {
          assumed = handler;
          // Same retry loop as add, but using Remove. Removing a handler that was never subscribed
          // returns the same delegate, so the exchange succeeds on the first pass.
          ClusterSpottedHandler newhandler = (ClusterSpottedHandler)Delegate.Remove(assumed, value);
          handler = System.Threading.Interlocked.CompareExchange<ClusterSpottedHandler>(ref ClusterNewSpotEvent, newhandler, assumed);
        }
        while (handler != assumed);
      }
    }

    #endregion delegati eventi



    #region QSO upload

    /// <summary>
    /// upload della QSO su HRD LOG
    /// </summary>
    /// <param name="qso"></param>
    public void UploadQSO(QSO qso, string URL, string callsign, string uploadCode, bool save)
    {
      LogWriter.Write("Start Upload QSO ID: " + qso.LogInformations(), LogWriter.Log4OmLogLevel.Info);
      try
      {
        // Any empty value ends the call with only a warning in the log. No worker is started and
        // nothing is marked in the database.
        if (callsign == string.Empty || uploadCode == string.Empty || URL == string.Empty)
        {
          LogWriter.Write("ERROR UploadQSO: Callsign or Upload code or URL empty! Impossibile upload the QSO on HRD log", LogWriter.Log4OmLogLevel.Warn);
          return;
        }
        else
        {
          // Only the QSO travels as the worker argument. The request builders and the insert path
          // read these fields when the worker runs.
          this.stationCallsign = callsign;
          this.stationUploadCode = uploadCode;
          this.apiUrl = URL;
          this.save = save; // se true effettua operazione di salvataggio nel database HRD e LOG

          try
          {
            // A new worker is created per call, so several uploads can be in flight at once.
            // Exceptions raised during the upload are caught inside uploadQSO, not here.
            threadHrdLog = new BackgroundWorker();
            threadHrdLog.DoWork += new DoWorkEventHandler(uploadQSO);
            threadHrdLog.RunWorkerAsync(qso);
          }
          catch
          {
          }
        }
      }
      catch
      { }
    }
    /// <summary>
    /// Runs on a thread-pool thread. The local mapping table decides which request to send. No row
    /// for this QsoId means the QSO was never accepted by HRD Log, so it is inserted. Otherwise the
    /// first row supplies the original call, date and time used to find and edit the remote record.
    /// </summary>
    private void uploadQSO(object sender, DoWorkEventArgs e)
    {
      try
      {
        QSO qso;
        long HrdLogQsoId;

        qso = (QSO)e.Argument;

        // se il qso ha un proprio HRD_ID valorizzato
        List<HrdLogQSO> hrdLog = DatabaseManagement.CurrentDatabase.GetHrdLogByQsoId(qso.QsoId.ToString());

        if (hrdLog.Count == 0)
        {
          // INSERT
          LogWriter.Write("Upload the QSO for inserting", LogWriter.Log4OmLogLevel.Debug);

          #region input INSERT da preparare

          // Blocks until the HTTP reply arrives or the 20-second timeouts expire. A network error
          // propagates to the catch at the end, where it is only logged.
          string responseAdif = getRequestAdifInsert(qso);

          // The reply is re-encoded as ASCII before parsing, so any non-ASCII character becomes
          // '?' in the parsed text.
          byte[] byteArray = Encoding.ASCII.GetBytes(responseAdif);
          MemoryStream s = new MemoryStream(byteArray);
          
          XmlDocument doc = new XmlDocument();
          // A null resolver keeps the parser from fetching external DTDs or entities referenced by
          // the reply.
          doc.XmlResolver = null;
          doc.Load(s);
          XmlNamespaceManager manager = new XmlNamespaceManager(doc.NameTable);
          // The prefix def is bound to the ADIF schema namespace, and the manager is passed to
          // each GetXMLKey lookup on the reply.
          manager.AddNamespace("def", "http://www.adif.org/305/ADIF.xsd");

          XmlElement root = doc.DocumentElement;

          HrdLogQsoId = 0;

          // Only NEW_QSO_LOGGED yields an id. ERRORS_FOUND and any other value leave HrdLogQsoId
          // at 0, so nothing is saved below. A non-numeric QSO_ID makes long.Parse throw, and the
          // outer catch logs it.
          switch (Functions.GetXMLKey(root, "APP", manager))
          {
            case "NEW_QSO_LOGGED":
              {
                LogWriter.Write("Inserted new QSO", LogWriter.Log4OmLogLevel.Debug);
                HrdLogQsoId = long.Parse(Functions.GetXMLKey(root, "QSO_ID", manager));
                break;
              }
            case "ERRORS_FOUND":
              {
                LogWriter.Write("ERROR INSERT: APP = ERRORS_FOUND", LogWriter.Log4OmLogLevel.Debug);
                break;
              }
            default:
              {
                LogWriter.Write("ERROR INSERT: MESSAGE = " + Functions.GetXMLKey(root, "MESSAGE", manager), LogWriter.Log4OmLogLevel.Debug);
                break;
              }
          } // end switch read response

          #endregion
          // An id of 0 means the insert was not confirmed. The QSO stays unmarked, and the next
          // upload of it takes the insert path again.
          if (HrdLogQsoId > 0)
          {
            LogWriter.Write("Save", LogWriter.Log4OmLogLevel.Debug);
            // inserico record nella tabella di conversione per eventuali sovrascritture.
            HrdLogQSO hrdLogQso = new HrdLogQSO();
            hrdLogQso.QsoId = qso.QsoId;
            hrdLogQso.HrdLogId = HrdLogQsoId;
            hrdLogQso.OriginalCall = qso.Call;
            hrdLogQso.OriginalQsoDate = qso.QsoDate;
            hrdLogQso.OriginalTimeOn = qso.TimeOn;
            // Stores the call, date and time as they were at insert time. getRequestAdifEdit later
            // sends exactly these as ADIFSEARCH to locate the remote record, even if the QSO has
            // since been edited locally.
            DatabaseManagement.CurrentDatabase.SaveHrdLog(hrdLogQso, true); // insert
            // This reads the field set by the most recent UploadQSO call, since this method has no
            // parameter of that name.
            if (save)
            {
              // The upload date is the current UTC day in yyyy-MM-dd form, not the local day.
              qso.HrdlogQsoUploadDate = DateTime.UtcNow.ToString("yyyy'-'MM'-'dd");
              qso.HrdlogQsoUploadStatus = "Y";
              qso.Dirty = true;
              qso.Action = QsoAction.Modified; // perchè mi torna in else al giro successivo mentre ravedere la parte di salvataggio per tenere realigned log
              DatabaseManagement.CurrentDatabase.SaveQso(qso);
              LogWriter.Write("QSO uploaded on HRD Log", LogWriter.Log4OmLogLevel.Debug);
            }
          }
        }
        else
        {
          // EDIT / UPDATE
          LogWriter.Write("Upload the QSO for editing", LogWriter.Log4OmLogLevel.Debug);

          #region input EDIT da preparare

          // Only hrdLog[0] is used, even if the table returns several rows for this QSO.
          string responseAdif = getRequestAdifEdit(qso, hrdLog[0]);
          byte[] byteArray = Encoding.ASCII.GetBytes(responseAdif);
          MemoryStream s = new MemoryStream(byteArray);

          XmlDocument doc = new XmlDocument();
          doc.XmlResolver = null;
          doc.Load(s);
          XmlNamespaceManager manager = new XmlNamespaceManager(doc.NameTable);
          manager.AddNamespace("def", "http://www.adif.org/305/ADIF.xsd");

          XmlElement root = doc.DocumentElement;

          HrdLogQsoId = 0;
          // An accepted edit is also recognised only by NEW_QSO_LOGGED with a QSO_ID. Every other
          // reply, including one without an APP key, is logged and changes nothing locally.
          switch (Functions.GetXMLKey(root, "APP", manager))
          {
            case "NEW_QSO_LOGGED":
              {
                LogWriter.Write("Insert new QSO", LogWriter.Log4OmLogLevel.Debug);
                HrdLogQsoId = long.Parse(Functions.GetXMLKey(root, "QSO_ID", manager));
                break;
              }
            case "ERRORS_FOUND":
              {
                LogWriter.Write("ERROR EDIT: APP = ERRORS_FOUND", LogWriter.Log4OmLogLevel.Debug);
                break;
              }
            default:
              {
                LogWriter.Write("ERROR EDIT: unexpected response", LogWriter.Log4OmLogLevel.Debug);
                break;
              }
          } // end switch read response
          #endregion
          if (HrdLogQsoId > 0)
          {
            LogWriter.Write("Save", LogWriter.Log4OmLogLevel.Debug);
            // inserico record nella tabella di conversione per eventuali sovrascritture.
            HrdLogQSO hrdLogQso = new HrdLogQSO();
            hrdLogQso.QsoId = qso.QsoId;
            hrdLogQso.HrdLogId = HrdLogQsoId;
            hrdLogQso.OriginalCall = qso.Call;
            hrdLogQso.OriginalQsoDate = qso.QsoDate;
            hrdLogQso.OriginalTimeOn = qso.TimeOn;
            // Called with false where the insert path passes true. The row is written with the
            // QSO's current call, date and time, so the next edit searches with the values just
            // sent.
            DatabaseManagement.CurrentDatabase.SaveHrdLog(hrdLogQso, false);

            // Unlike the insert path, the QSO is marked uploaded here whether or not the save flag
            // was set.
            qso.HrdlogQsoUploadDate = DateTime.UtcNow.ToString("yyyy'-'MM'-'dd");
            qso.HrdlogQsoUploadStatus = "Y";
            qso.Dirty = true;
            qso.Action = QsoAction.Modified; // per tenere la realigned...
            DatabaseManagement.CurrentDatabase.SaveQso(qso);
            LogWriter.Write("QSO uploaded on HRD Log", LogWriter.Log4OmLogLevel.Debug);
          }
        }
      }
      catch (Exception exc)
      {
        // Every failure in the worker ends here, whether it comes from the network, the XML or the
        // database. The caller of UploadQSO is not informed.
        LogWriter.Write("HrdLog Error: ", exc);
      }
    }
    /// <summary>
    /// Builds and posts the insert request synchronously and returns the raw reply body as text.
    /// </summary>
    private string getRequestAdifInsert(QSO qso)
    {
      try
      {
        // Timeout limits GetRequestStream and GetResponse, while ReadWriteTimeout limits reads and
        // writes on the streams.
        HttpWebRequest hrdlogRequest = (HttpWebRequest)WebRequest.Create(apiUrl); // create the request
        hrdlogRequest.Timeout = 20000;
        hrdlogRequest.ReadWriteTimeout = 20000;
        hrdlogRequest.Method = "POST"; // metodo della richiesta
        hrdlogRequest.ContentType = "application/x-www-form-urlencoded"; // non so perchè ma da solo genera una eccezione

        AdifManagement adifManagement = new AdifManagement();
        // AdifManagement produces the ADIF record for this QSO, which is appended as ADIFLOG after
        // the credentials.
        string adifLog = adifManagement.CreateHrdLogAdifRow(qso);

        // preparo la stringa di invio con la richiesta di posting
        string responseAdif = "CALLSIGN=" + stationCallsign;
        responseAdif = responseAdif + "&CODE=" + stationUploadCode;
        responseAdif = responseAdif + "&APP=LogOM";
        responseAdif = responseAdif + "&ADIFLOG=" + adifLog;
        LogWriter.Write("upload.adi: " + hideUploadCode(responseAdif, stationUploadCode), LogWriter.Log4OmLogLevel.Debug);

        // invio la richiesta
        hrdlogRequest.ContentLength = responseAdif.Length;
        // ContentLength was set to the character count, which matches the bytes written because
        // this writer uses ASCII at one byte per character. The stream must be closed before
        // GetResponse is called.
        StreamWriter requestWriter = new StreamWriter(hrdlogRequest.GetRequestStream(), System.Text.Encoding.ASCII);
        requestWriter.Write(responseAdif);
        requestWriter.Close();

        // leggo e ritorno la risposta
        HttpWebResponse respostaServerHrd = (HttpWebResponse)hrdlogRequest.GetResponse();
        StreamReader responseReader = new StreamReader(respostaServerHrd.GetResponseStream());
        return responseReader.ReadToEnd();
      }
      catch
      {
        // The bare throw keeps the original stack trace, and uploadQSO catches and logs the
        // exception.
        throw;
      }
    }
    /// <summary>
    /// Same request as the insert, plus an ADIFSEARCH field that identifies which remote record to
    /// replace.
    /// </summary>
    private string getRequestAdifEdit(QSO qso, HrdLogQSO oldQso)
    {
      try
      {
        // preparo per fare la query su HRD
        HttpWebRequest hrdlogRequest = (HttpWebRequest)WebRequest.Create(apiUrl); // create the request
        // The connect-and-response timeout here is 5 seconds, against 20 seconds for inserts.
        // Stream operations still get 20 seconds.
        hrdlogRequest.Timeout = 5000;
        hrdlogRequest.ReadWriteTimeout = 20000;
        hrdlogRequest.Method = "POST"; // metodo della richiesta
        hrdlogRequest.ContentType = "application/x-www-form-urlencoded"; // non so perchè ma da solo genera una eccezione

        // preparo gli ADIF
        AdifManagement adifManagement = new AdifManagement();
        string adifLog = adifManagement.CreateHrdLogAdifRow(qso);
        // Each search field follows the ADIF <NAME:length>value form. For example, a
        // five-character call becomes <CALL:5> followed by the call, and the record ends with
        // <EOR>. The stored original values supply both the text and its length.
        string adifSearch = "<CALL:" + oldQso.OriginalCall.Length + ">" + oldQso.OriginalCall;
        adifSearch = adifSearch + "<QSO_DATE:" + oldQso.OriginalQsoDate.Length + ">" + oldQso.OriginalQsoDate;
        adifSearch = adifSearch + "<TIME_ON:" + oldQso.OriginalTimeOn.Length + ">" + oldQso.OriginalTimeOn + "<EOR>";

        // preparo la stringa di invio con la richiesta di posting
        string responseAdif = "CALLSIGN=" + stationCallsign;
        responseAdif += "&ADIFSEARCH";
        responseAdif = responseAdif + "=" + adifSearch;
        responseAdif = responseAdif + "&CODE=" + stationUploadCode;
        responseAdif = responseAdif + "&APP=LogOM";
        responseAdif = responseAdif + "&ADIFLOG=" + adifLog;
        LogWriter.Write("upload.adi> modiied: " + hideUploadCode(responseAdif, stationUploadCode), LogWriter.Log4OmLogLevel.Debug);

        // invio la richiesta
        hrdlogRequest.ContentLength = responseAdif.Length;
        StreamWriter requestWriter = new StreamWriter(hrdlogRequest.GetRequestStream(), System.Text.Encoding.ASCII);
        requestWriter.Write(responseAdif);
        requestWriter.Close();

        // leggo e ritorno la risposta
        HttpWebResponse respostaServerHrd = (HttpWebResponse)hrdlogRequest.GetResponse();
        StreamReader responseReader = new StreamReader(respostaServerHrd.GetResponseStream());
        return responseReader.ReadToEnd();
      }
      catch
      {
        throw;
      }
    }

    /// <summary>
    /// Masks the code only where it follows &amp;CODE=. For example,
    /// CALLSIGN=X&amp;CODE=abc&amp;APP=LogOM becomes CALLSIGN=X&amp;CODE=***&amp;APP=LogOM. An
    /// empty request or an empty code returns the request unchanged.
    /// </summary>
    private static string hideUploadCode(string request, string uploadCode)
    {
      if (string.IsNullOrEmpty(request) || string.IsNullOrEmpty(uploadCode)) return request;
      return request.Replace("&CODE=" + uploadCode, "&CODE=***");
    }

    #endregion QSO upload




    #region Cluster



    /// <summary>
    /// Checks the credentials, packs every value into a dictionary for the worker and returns at
    /// once. The post itself, and any error from it, stay on the worker thread.
    /// </summary>
    public void UpdateStatus(decimal frequency, string mode, string station, string radio, string callsign, string uploadCode, string URL)
    {
      try
      {
        LogWriter.Write("Start cluster Status", LogWriter.Log4OmLogLevel.Info);
        // An empty callsign, code or URL returns silently, after the start message has already
        // been logged.
        if (callsign == string.Empty || uploadCode == string.Empty || URL == string.Empty)
        {
          return;
        }

        threadClusterUpdateStatus = new BackgroundWorker();
        threadClusterUpdateStatus.DoWork += new DoWorkEventHandler(threadClusterUpdateStatus_DoWork);

        Dictionary<string, string> pars = new Dictionary<string, string>();
        pars.Add("STATION", station);
        // Math.Truncate drops the fraction, so 14074.9 is sent as 14074.
        pars.Add("FREQUENCY", Math.Truncate(frequency).ToString());
        pars.Add("MODE", mode);
        pars.Add("RADIO", radio);
        pars.Add("CALLSIGN", callsign);
        // The code travels in the argument dictionary rather than in a field, so each status post
        // keeps its own credentials.
        pars.Add("CODE", uploadCode);
        pars.Add("URL", URL);
        threadClusterUpdateStatus.RunWorkerAsync(pars);
      }
      catch (Exception exc)
      {
        LogWriter.Write("UpdateStatus EXCEPTION: ", exc);
      }
    }
    /// <summary>
    /// Posts the status form and reads the reply to its end without inspecting its content. Only
    /// exceptions are logged.
    /// </summary>
    private void threadClusterUpdateStatus_DoWork(object sender, DoWorkEventArgs e)
    {
      try
      {
        Dictionary<string, string> pars = (Dictionary<string, string>)e.Argument;
        HttpWebRequest hrdlogRequest = (HttpWebRequest)WebRequest.Create(pars["URL"]);
        hrdlogRequest.Timeout = 5000;
        hrdlogRequest.ReadWriteTimeout = 20000;
        hrdlogRequest.Method = "POST";
        hrdlogRequest.ContentType = "application/x-www-form-urlencoded";
        string responseAdif = "CALLSIGN=" + pars["CALLSIGN"];
        responseAdif = responseAdif + "&CODE=" + pars["CODE"];
        responseAdif = responseAdif + "&APP=LogOM";
        responseAdif = responseAdif + "&STN=" + pars["STATION"];
        responseAdif = responseAdif + "&QRG=" + pars["FREQUENCY"];
        responseAdif = responseAdif + "&MODE=" + pars["MODE"];
        // An '=' or '&' in the radio name would split the form into extra fields, so they are
        // replaced with a space and the letter e.
        responseAdif = responseAdif + "&RADIO=" + pars["RADIO"].Replace('=', ' ').Replace('&', 'e');
        LogWriter.Write(hideUploadCode(responseAdif, pars["CODE"]), LogWriter.Log4OmLogLevel.Debug);

        hrdlogRequest.ContentLength = responseAdif.Length;
        StreamWriter requestWriter = new StreamWriter(hrdlogRequest.GetRequestStream(), System.Text.Encoding.ASCII);
        requestWriter.Write(responseAdif);
        requestWriter.Close();
        HttpWebResponse respostaServerHrd = (HttpWebResponse)hrdlogRequest.GetResponse();
        StreamReader responseReader = new StreamReader(respostaServerHrd.GetResponseStream());
        responseReader.ReadToEnd();
        LogWriter.Write("End cluster Status", LogWriter.Log4OmLogLevel.Info);
      }
      catch (Exception exc)
      {
        LogWriter.Write("threadClusterUpdateStatus_DoWork EXCEPTION: ", exc);
      }
    }

    /// <summary>
    /// recupera la clusterlist dal server di hrdlog.net
    /// </summary>
    /// <param name="url"></param>
    /// <returns>Clusterlist</returns>
    public SuperClusterItems LoadSuperCluster(string url)
    {
      LogWriter.Write("Start Load DbHRD " + url, LogWriter.Log4OmLogLevel.Debug);

      // clone cluster
      SuperClusterItems parziale = (SuperClusterItems)LogOM.Storage.Storage.TheSuperCluster.Clone();
      // Merging works on a clone of the shared super-cluster, and that clone is what gets
      // returned. Obsolete items are dropped before merging, so a callsign that aged out and then
      // reappears is treated as new and can raise an alert.
      parziale.RemoveObsolete(10); // 10 minuti

      try
      {
        XmlDocument xmlDoc;
        // A failure while fetching or reading the spots node goes to the outer catch, which logs
        // it and rethrows it to the caller.
        xmlDoc = Functions.GetDataFromUrl(url, 30);

        XmlElement root;
        root = xmlDoc.DocumentElement;
        XmlNode nodeSpots;
        nodeSpots = Functions.GetXmlNode(root, "spots");

        // Each spot is handled inside its own try, so a malformed entry is logged and skipped
        // while the remaining spots are still merged.
        foreach (XmlNode childNode in nodeSpots.ChildNodes)
        {
          try
          {
            bool inCopy = false;

            string RecCallSign = Functions.GetXMLKey(childNode, "call").ToUpper().Trim();
            SuperClusterItem newItem = new SuperClusterItem();

            // The match ignores case and surrounding whitespace. A matching item is cloned and
            // removed, so the updated copy is what gets added back at the end, and inCopy records
            // that the callsign was already known.
            foreach (SuperClusterItem item in parziale)
            {
              if (item.Callsign.ToUpper().Trim() == RecCallSign.ToUpper().Trim())
              {
                newItem = (SuperClusterItem)item.Clone();
                parziale.Remove(item);
                inCopy = true;
                break;
              }
            }

            newItem.Callsign = RecCallSign;

            long TimeS = 0;
            if (long.TryParse(Functions.GetXMLKey(childNode, "timeago"), out TimeS))
            {
              // timeago is a count of seconds. For example, 90 sets LastQSO to 90 seconds before
              // the current UTC time. A missing or non-numeric value counts as now.
              newItem.LastQSO = DateTime.UtcNow.AddSeconds(TimeS * -1);
            }
            else
            {
              newItem.LastQSO = DateTime.UtcNow;
            }

            decimal freq = 0;
            if (decimal.TryParse(Functions.GetXMLKey(childNode, "qrg"), out freq) && freq > 0)
            {
              // The qrg value is divided by 1000, so 14074000 becomes 14074. A missing,
              // non-numeric or non-positive qrg leaves the item's previous frequency in place.
              decimal correctFrequency = freq / 1000;

              bool sameQrg = false;
              // verifico che la stazione si trovi sulla stessa banda di quella gia presente nel cluster
              // se si e vero che la qrg non combacia controllo la effettiva qrg con quella attuale e se identiche la correggo
              // questo perchè vi sono alcuni cluster errati di hrdlog che possono essere corretti con il controllo
              ClusterItem item = LogOM.Storage.Storage.TheCluster.GetByCallsign(newItem.Callsign);
              // sameQrg is true when the regular cluster holds the same callsign within 0.5 of the
              // new frequency. It is passed on to the quality methods.
              if (item != null && Math.Abs(item.Frequency - correctFrequency) < 0.5m)
              {
                sameQrg = true;
              }
              // incremento le qualita dell'informazioni.
              if (newItem.Frequency != 0)
              {
                // Compares the new frequency with the item's previous one. A gap over 5 sets Weak,
                // a gap between 0.5 and 5 lowers quality, and 0.5 or less raises it. A gap of
                // exactly 5 matches neither of the first two tests, so it also raises quality.
                if (Math.Abs(correctFrequency - newItem.Frequency) > 5)
                {
                  newItem.InformationDataQuality = BE.DataQuality.Weak;
                }
                else if (Math.Abs(correctFrequency - newItem.Frequency) < 5 && Math.Abs(correctFrequency - newItem.Frequency) > 0.5m)
                {
                  newItem.DecreaseQuality(sameQrg);
                }
                else
                {
                  newItem.IncreaseQuality(sameQrg, newItem.LastQSO);
                }
              }
              else
              {
                // An item with no earlier frequency, which includes every new callsign, starts as
                // Weak.
                newItem.InformationDataQuality = BE.DataQuality.Weak;
              }
              // Assigned only after the comparisons above, because they need the old frequency.
              newItem.Frequency = correctFrequency; 
            }
            // fine addtive qualità

            newItem.Mode = Functions.GetXMLKey(childNode, "mode");
            newItem.Locator = Functions.GetXMLKey(childNode, "locator");

            // SuperCluster enricher
            if (newItem.Mode == "USB" || newItem.Mode == "LSB")
            {
              // USB and LSB spots are both stored under the single mode SSB.
              newItem.Mode = "SSB";
            }

            // Country data is looked up for new callsigns. Known ones are looked up only if they
            // still lack a country. The lookup uses today's UTC date.
            if (!inCopy || string.IsNullOrEmpty(newItem.Country))
            {
              Country country = new Country();
              country = SharedFunctionsManagement.GetCountryInformations(country, newItem.Callsign, DateTime.UtcNow.ToString("yyyy'-'MM'-'dd"), true, false, true, false);
              newItem.Country = country.CountryName;
              newItem.Continent = country.Continent;
              newItem.Dxcc = country.Dxcc;
              newItem.Prefix = country.ArrlPrefix;
            }

            string BandName = string.Empty;
            BandPlanEmissionTypeEnum emissionType = BandPlanEmissionTypeEnum.UNDEFINED;
            BandPlanModulationTypeEnum modulationType;
            modulationType = BandPlanModulationTypeEnum.UNDEFINED;
            // Band and emission type come from the band plan using the item's frequency. That may
            // be the previous frequency when this spot had no valid qrg.
            LogOM.Storage.Storage.TheBandPlan.GetBandFullInfo(newItem.Frequency, out BandName, out modulationType, out emissionType);

            // risalgo alla banda
            newItem.Band = BandName;
            newItem.EmissionType = emissionType;
            // ReceivedDateTime uses local time, while LastQSO above uses UTC.
            newItem.ReceivedDateTime = DateTime.Now;
            Statistic stat = LogOM.Storage.Storage.TheStatistics.GetCountry(newItem.Country);
            // Worked flags are read from the statistics by country name. Band and mode details are
            // filled only when the country has been worked.
            newItem.CountryWorked = stat.Worked;

            if (stat.Worked)
            {
              try
              {
                // Any exception while reading band or mode details is swallowed, and flags not yet
                // reached keep their previous values.
                Band bandInfo = stat.GetBand(newItem.Band);
                newItem.CountryBandWorked = bandInfo.Worked;

                newItem.QslConfirmed = stat.WorkedStatus.QslConfirmed;
                newItem.EqslConfirmed = stat.WorkedStatus.EqslConfirmed;
                newItem.LotwConfirmed = stat.WorkedStatus.LotwConfirmed;

                newItem.QslConfirmedOnBand = bandInfo.WorkedStatus.QslConfirmed;
                newItem.EqslConfirmedOnBand = bandInfo.WorkedStatus.EqslConfirmed;
                newItem.LotwConfirmedOnBand = bandInfo.WorkedStatus.LotwConfirmed;

                // Only CW, Digital and Phone have per-mode statistics. Any other emission type
                // clears every mode flag.
                switch (emissionType)
                {
                  case BandPlanEmissionTypeEnum.CW:
                    {
                      newItem.CountryModeWorked = stat.WorkedStatus.Cw.Worked;
                      newItem.QslConfirmedOnMode = stat.WorkedStatus.Cw.QslConfirmed;
                      newItem.EqslConfirmedOnMode = stat.WorkedStatus.Cw.EqslConfirmed;
                      newItem.LotwConfirmedOnMode = stat.WorkedStatus.Cw.LotwConfirmed;
                      newItem.CountryModeOnBandWorked = bandInfo.WorkedStatus.Cw.Worked;
                      newItem.QslConfirmedModeOnBand = bandInfo.WorkedStatus.Cw.QslConfirmed;
                      newItem.EqslConfirmedModeOnBand = bandInfo.WorkedStatus.Cw.EqslConfirmed;
                      newItem.LotwConfirmedModeOnBand = bandInfo.WorkedStatus.Cw.LotwConfirmed;
                      break;
                    }
                  case BandPlanEmissionTypeEnum.Digital:
                    {
                      newItem.CountryModeWorked = stat.WorkedStatus.Digital.Worked;
                      newItem.QslConfirmedOnMode = stat.WorkedStatus.Digital.QslConfirmed;
                      newItem.EqslConfirmedOnMode = stat.WorkedStatus.Digital.EqslConfirmed;
                      newItem.LotwConfirmedOnMode = stat.WorkedStatus.Digital.LotwConfirmed;
                      newItem.CountryModeOnBandWorked = bandInfo.WorkedStatus.Digital.Worked;
                      newItem.QslConfirmedModeOnBand = bandInfo.WorkedStatus.Digital.QslConfirmed;
                      newItem.EqslConfirmedModeOnBand = bandInfo.WorkedStatus.Digital.EqslConfirmed;
                      newItem.LotwConfirmedModeOnBand = bandInfo.WorkedStatus.Digital.LotwConfirmed;
                      break;
                    }
                  case BandPlanEmissionTypeEnum.Phone:
                    {
                      newItem.CountryModeWorked = stat.WorkedStatus.Phone.Worked;
                      newItem.QslConfirmedOnMode = stat.WorkedStatus.Phone.QslConfirmed;
                      newItem.EqslConfirmedOnMode = stat.WorkedStatus.Phone.EqslConfirmed;
                      newItem.LotwConfirmedOnMode = stat.WorkedStatus.Phone.LotwConfirmed;
                      newItem.CountryModeOnBandWorked = bandInfo.WorkedStatus.Phone.Worked;
                      newItem.QslConfirmedModeOnBand = bandInfo.WorkedStatus.Phone.QslConfirmed;
                      newItem.EqslConfirmedModeOnBand = bandInfo.WorkedStatus.Phone.EqslConfirmed;
                      newItem.LotwConfirmedModeOnBand = bandInfo.WorkedStatus.Phone.LotwConfirmed;
                      break;
                    }
                  default:
                    {
                      newItem.CountryModeWorked = false;
                      newItem.QslConfirmedOnMode = false;
                      newItem.EqslConfirmedOnMode = false;
                      newItem.LotwConfirmedOnMode = false;
                      newItem.CountryModeOnBandWorked = false;
                      newItem.QslConfirmedModeOnBand = false;
                      newItem.EqslConfirmedModeOnBand = false;
                      newItem.LotwConfirmedModeOnBand = false;
                      break;
                    }
                }
              }
              catch
              {
              }
            }

            // The LoTW flag, bearings and alerts are set only for callsigns not already in the
            // cluster. A known station keeps its cloned values and raises no new alert.
            if (!inCopy)
            {
              if (LogOM.Storage.Storage.LoTWusers.Contains(newItem.Callsign))
              {
                newItem.LotwUser = true;
              }

              try
              {
                if (string.IsNullOrEmpty(newItem.Locator))
                {
                  // When the spot has no locator, one is derived from the country's coordinates,
                  // so the bearings then point to the country rather than the station.
                  newItem.Locator = MaidenheadLocator.LatLongToLocator(MaidenheadLocator.ObtainCoordinatesFromCountry(LogOM.Storage.Storage.TheCountries.GetByCountryName(newItem.Country)));
                }

                // Bearings are truncated to whole degrees, and the long path is ReverseAzimuth of
                // the short path. Any failure leaves both bearings at their previous values.
                double azimuth = MaidenheadLocator.Azimuth(LogOM.Storage.Storage.TheUserConfiguration.My_gridsquare, newItem.Locator);
                newItem.BearingShortPath = (int)azimuth;
                newItem.BearingLongPath = (int)MaidenheadLocator.ReverseAzimuth(azimuth);
              }
              catch
              {
              }

              try
              {
                // verifica su invio alert
                if (LogOM.Storage.Storage.TheProgramConfig.EmailAlertEnabled || LogOM.Storage.Storage.TheProgramConfig.AudioAlertEnabled || LogOM.Storage.Storage.TheProgramConfig.PushAlertEnabled)
                {
                  // The event fires only when at least one of email, audio or push alerts is
                  // enabled. An exception from a handler is swallowed, so the spot is still added.
                  if (ClusterNewSpotEvent != null)
                  {
                    ClusterNewSpotEvent(newItem, NotificationSource.SuperCluster);
                  }
                }
              }
              catch
              {
              }
            }

            // Known and new items alike are added back to the clone. Known items were removed
            // above, so they are not left in twice.
            parziale.AddClusterItem(newItem);
            // fine SuperCluster enricher
          }
          catch (Exception exc)
          {
            LogWriter.Write("LogOM.BL.HRDLogManagement.LoadSuperCluster errore nel parsing XML ResultSuperCluster: ", exc);
          }
        }
        LogWriter.Write("End Parse DbHRD", LogWriter.Log4OmLogLevel.Debug);
        //fine ciclo hrd log
        return parziale;
      }
      catch (Exception exc)
      {
        LogWriter.Write("LogOM.BL.HRDLogManagement.LoadSuperCluster errore: " + url, exc);
        // Rethrown so the caller sees the failure. The partially merged clone is discarded.
        throw;
      }
    }

    #endregion




    #region NetControl


    /// <summary>
    /// Does nothing if a net post is still running. Otherwise it packs the values into a dictionary
    /// and starts a worker whose reply is handled in RunWorkerCompleted.
    /// </summary>
    public void AnnounceNetStatus(Guid netId, string netName, string netDescription, string freq, List<string> users, string Url, string day, string time, bool persistent, bool onAir, bool delete)
    {
      try
      {
        if (threadClusterAnnounceNet != null && threadClusterAnnounceNet.IsBusy) return;

        Dictionary<string, string> pars = new Dictionary<string, string>();
        pars.Add("NET_ID", netId.ToString());
        pars.Add("NET_NAME", netName);
        pars.Add("NET_DESCRIPTION", netDescription);
        pars.Add("URL", Url);
        pars.Add("FREQ", freq);
        // Users are joined with ';' here and split again by the worker, which writes each one as a
        // callsign element.
        pars.Add("USERS", Functions.ListToString(users, ';'));
        pars.Add("DAY", day);
        pars.Add("TIME", time);
        pars.Add("PERSISTENT", persistent.ToString());
        pars.Add("DELETE", delete.ToString());
        // onAir becomes the status attribute: ON when the net is on the air, and empty otherwise.
        if (onAir)
        {
          pars.Add("onAir", "ON");
        }
        else
        {
          pars.Add("onAir", string.Empty);
        }

        threadClusterAnnounceNet = new BackgroundWorker();
        threadClusterAnnounceNet.RunWorkerCompleted += new RunWorkerCompletedEventHandler(threadClusterAnnounceNet_RunWorkerCompleted);
        threadClusterAnnounceNet.DoWork += new DoWorkEventHandler(threadClusterAnnounceNet_DoWork);

        threadClusterAnnounceNet.RunWorkerAsync(pars);
      }
      catch (Exception exc)
      {
        LogWriter.Write(exc);
      }
    }
    /// <summary>
    /// Sends only the id, URL, deleted=true and an empty status. The worker writes just the
    /// attributes and elements whose keys are present, so no name, frequency or callsigns go out.
    /// </summary>
    public void DeleteNet(Guid netId, string Url)
    {
      try
      {
        if (threadClusterAnnounceNet != null && threadClusterAnnounceNet.IsBusy) return;

        Dictionary<string, string> pars = new Dictionary<string, string>();
        pars.Add("NET_ID", netId.ToString());
        pars.Add("URL", Url);
        pars.Add("DELETE", "True");
        pars.Add("onAir", string.Empty);

        threadClusterAnnounceNet = new BackgroundWorker();
        threadClusterAnnounceNet.RunWorkerCompleted += new RunWorkerCompletedEventHandler(threadClusterAnnounceNet_RunWorkerCompleted);
        threadClusterAnnounceNet.DoWork += new DoWorkEventHandler(threadClusterAnnounceNet_DoWork);

        threadClusterAnnounceNet.RunWorkerAsync(pars);
      }
      catch (Exception exc)
      {
        LogWriter.Write(exc);
      }
    }

    /// <summary>
    /// Runs after the worker finishes, through the synchronization context captured by
    /// RunWorkerAsync, which is the UI thread when the work was started from one. When DoWork
    /// caught an error, Result was never set, and this handler ends in its own catch.
    /// </summary>
    void threadClusterAnnounceNet_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
    {
      try
      {
        if (e.Result.GetType() != typeof(Dictionary<string, string>)) return;
        Dictionary<string, string> pars = (Dictionary<string, string>)e.Result;

        XmlDocument xmlDoc = new XmlDocument();
        xmlDoc.XmlResolver = null;
        // The reply is parsed as XML containing a logs node. Only LOG children whose id, read
        // through GetXMLAttrib with store and id, matches this net's id after trimming and
        // upper-casing are searched for callsigns.
        xmlDoc.LoadXml(pars["RESPONSE"]);
        XmlElement root = xmlDoc.DocumentElement;
        XmlNode nodeRoot = Functions.GetXmlNode(root, "logs");

        foreach (XmlNode xLog in nodeRoot.ChildNodes)
        {
          if (xLog.Name.ToUpper() != "LOG") continue;

          string idNodo = Functions.GetXMLAttrib(xLog, "store", "id").ToUpper().Trim();
          if (idNodo != pars["NET_ID"].ToUpper().Trim()) continue;

          foreach (XmlNode xCallsigns in xLog.ChildNodes)
          {
            if (xCallsigns.Name.ToUpper() != "CALLSIGNS") continue;
            if (!xCallsigns.HasChildNodes) continue;

            foreach (XmlNode xCallsign in xCallsigns.ChildNodes)
            {
              string callsign = Functions.GetXMLKey(xCallsign, "callsign");
              // Callsigns are stored upper-cased and trimmed. One already in
              // NetControlJoinRequests is neither added nor logged again.
              if (!LogOM.Storage.Storage.NetControlJoinRequests.Contains(callsign.ToUpper().Trim()))
              {
                LogWriter.Write("Hrdlog.net net: " + callsign.ToUpper().Trim(), LogWriter.Log4OmLogLevel.Info);
                LogOM.Storage.Storage.NetControlJoinRequests.Add(callsign.ToUpper().Trim());
              }
            }
          }
        }
      }
      catch (Exception exc)
      {
        LogWriter.Write(exc);
      }
    }
    /// <summary>
    /// Builds the net message as XML text and waits half a second. It then posts the message as the
    /// QUERY field, together with the station callsign and upload code from the user configuration
    /// rather than from the caller.
    /// </summary>
    void threadClusterAnnounceNet_DoWork(object sender, DoWorkEventArgs e)
    {
      try
      {
        Dictionary<string, string> pars = (Dictionary<string, string>)e.Argument;

        StringBuilder responseXml = new StringBuilder("<xml><msg>");
        responseXml.AppendLine();
        responseXml.AppendLine("<logsbroadcast>");

        responseXml.Append("<net");
        // Each attribute and element is written only when its key is present in the dictionary,
        // which is how DeleteNet produces a minimal message.
        responseXml.Append(" id=\"" + pars["NET_ID"] + "\"");
        //controllo se la frequenza esiste e la inserisco nel messaggio solo se esiste
        if (pars.ContainsKey("FREQ"))
        {
          // Length limits are 30 for frequency, day and name, 10 for time, 255 for description and
          // 20 for each callsign.
          responseXml.Append(" frequency=\"" + Functions.TruncateString(pars["FREQ"], 30) + "\"");
        }
        if (pars.ContainsKey("DAY"))
        {
          responseXml.Append(" day=\"" + Functions.TruncateString(pars["DAY"], 30) + "\"");
        }
        if (pars.ContainsKey("TIME"))
        {
          responseXml.Append(" time=\"" + Functions.TruncateString(pars["TIME"], 10) + "\"");
        }
        if (pars.ContainsKey("PERSISTENT"))
        {
          responseXml.Append(" persistent=\"" + pars["PERSISTENT"].ToLower() + "\"");
        }
        if (pars.ContainsKey("DELETE"))
        {
          responseXml.Append(" deleted=\"" + pars["DELETE"].ToLower() + "\"");
        }
        if (pars.ContainsKey("onAir"))
        {
          responseXml.Append(" status=\"" + pars["onAir"] + "\"");
        }
        responseXml.AppendLine(">");

        if (pars.ContainsKey("NET_NAME"))
        {
          responseXml.AppendLine("<name>" + Functions.TruncateString(pars["NET_NAME"], 30) + "</name>");
        }
        if (pars.ContainsKey("NET_DESCRIPTION"))
        {
          responseXml.AppendLine("<description>" + Functions.TruncateString(pars["NET_DESCRIPTION"], 255) + "</description>");
        }
        if (pars.ContainsKey("USERS"))
        {
          responseXml.AppendLine("<callsigns>");
          foreach (string call in Functions.StringToList(pars["USERS"], ';'))
          {
            responseXml.AppendLine("<callsign>" + Functions.TruncateString(call, 20) + "</callsign>");
          }
          responseXml.AppendLine("</callsigns>");
        }

        responseXml.AppendLine("</net>");       //end net

        responseXml.AppendLine("</logsbroadcast></msg></xml>"); // end logsbroadcast, msg, xml

        // attendere 500 msce
        System.Threading.Thread.Sleep(500);

        HttpWebRequest hrdlogRequest;
        hrdlogRequest = (HttpWebRequest)WebRequest.Create(pars["URL"]);
        hrdlogRequest.Timeout = 5000;
        hrdlogRequest.ReadWriteTimeout = 20000;
        hrdlogRequest.Method = "POST";
        hrdlogRequest.ContentType = "application/x-www-form-urlencoded";

        string uploadCode = Functions.TruncateString(LogOM.Storage.Storage.TheUserConfiguration.HrdUploadCode, 20);
        string responseAdif;
        responseAdif = "CALLSIGN=" + Functions.TruncateString(LogOM.Storage.Storage.TheUserConfiguration.Station_callsign, 20);
        responseAdif = responseAdif + "&CODE=" + uploadCode;
        responseAdif = responseAdif + "&QUERY=" + responseXml.ToString();

        LogWriter.Write(hideUploadCode(responseAdif, uploadCode), LogWriter.Log4OmLogLevel.Debug);

        // The character count equals the bytes sent, because the writer below encodes ASCII at one
        // byte per character.
        hrdlogRequest.ContentLength = responseAdif.Length;

        StreamWriter requestWriter;
        requestWriter = new StreamWriter(hrdlogRequest.GetRequestStream(), System.Text.Encoding.ASCII);
        requestWriter.Write(responseAdif);
        requestWriter.Close();

        HttpWebResponse respostaServerHrd;
        respostaServerHrd = (HttpWebResponse)hrdlogRequest.GetResponse();

        StreamReader responseReader;
        responseReader = new StreamReader(respostaServerHrd.GetResponseStream());

        // The net id and the full reply text become e.Result, which RunWorkerCompleted reads. If
        // an exception occurs earlier, Result stays unset.
        e.Result = new Dictionary<string, string>() { { "NET_ID", pars["NET_ID"].ToString() }, { "RESPONSE", responseReader.ReadToEnd() } };

        LogWriter.Write("End threadClusterAnnounceNet_DoWork", LogWriter.Log4OmLogLevel.Info);
      }
      catch (Exception exc)
      {
        LogWriter.Write(exc);
      }
    }

    #endregion
  }
}
