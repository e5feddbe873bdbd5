/*
 * Reads and writes the program's data files under Constants.Log4OMFolder and a few sibling
 * folders. These cover the main configuration, reference databases fetched from the web, band
 * plans, localization, view layouts, label formats, awards, queries, net control logs, rankings,
 * filters and plain text files. Many areas pair a public Save or Load method that logs and
 * rethrows with a private Actual method that does the raw XmlSerializer or BinaryFormatter work,
 * and several loaders fall back from a user file to a Default file and then to a freshly built
 * object. Several results go straight into static Storage members rather than being returned. The
 * ClubLog and award-list downloads finish in event handlers, and the award update continues on a
 * BackgroundWorker that reads the report and downloadUrl fields.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace LogOM.BL
{
    using ICSharpCode.SharpZipLib.Core;
    using ICSharpCode.SharpZipLib.GZip;
    using LogOM.BE;
    using LogOM.Common;
    using LogOM.Storage;
    using System.ComponentModel;
    using System.IO;
    using System.IO.Compression;
    using System.Net;
    using System.Reflection;
    using System.Runtime.Serialization.Formatters.Binary;
    using System.Text.RegularExpressions;
    using System.Xml;
    using System.Xml.Serialization;

    /// <summary>
    /// The only instance state the methods here read or write is report and downloadUrl, both for
    /// the award update. Everything else lives in files and in static Storage members, so a new
    /// instance can be created wherever one is needed.
    /// </summary>
    public class FileManagement
    {
        public EventArgs EventData;
        /// <summary>
        /// Set by UpdateActivationList and read later by its asynchronous completion handler and by
        /// UpdateActivationWorker to decide whether to raise popups. A second call made before the
        /// first finishes replaces the value that both runs will see.
        /// </summary>
        private bool report;
        /// <summary>
        /// Base address for award package downloads, stored with exactly one trailing slash so
        /// package names can be appended directly. The background worker reads it, so it holds
        /// whatever the latest UpdateActivationList call stored.
        /// </summary>
        private string downloadUrl = string.Empty;

        public FileManagement()
        {
        }

        #region Config

        /// <summary>
        /// Writes the whole ProgramConfiguration to Config.dat in binary form, then writes
        /// Storage.RegExpFilters as well. A failure writing the filters is only logged, so the
        /// method still succeeds once Config.dat is written. A failure writing Config.dat is logged
        /// both in SerializeConfig and here, then rethrown to the caller.
        /// </summary>
        public void SaveConfig(ProgramConfiguration config)
        {
            LogWriter.Write("FileManagement:SaveConfig started.", LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                this.SerializeConfig(config, Constants.Log4OMFolder + "\\Config.dat");
                try
                {
                    this.SaveRegExpFilters();
                }
                catch (Exception ex)
                {
                    LogWriter.Write("FileManagement:SaveConfig:SaveRegExpFilters", ex);
                }

                LogWriter.Write("FileManagement:SaveConfig ended.", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:SaveConfig", ex);
                throw;
            }
        }

        /// <summary>
        /// Returns a usable configuration in every case. That is the deserialized Config.dat with
        /// null members patched and unset schedulers defaulted, or a new object with default
        /// schedulers when the file is missing. If any step throws, the catch returns a bare
        /// ProgramConfiguration without the scheduler defaults applied below.
        /// </summary>
        public ProgramConfiguration LoadConfig()
        {
            try
            {
                LogWriter.Write("FileManagement:LoadConfig started.", LogWriter.Log4OmLogLevel.DEBUG);
                // The existence check and the read use the same path. A file that exists but can't
                // be deserialized makes DeserializeConfig throw, and control ends in the catch at
                // the bottom of this method.
                if (File.Exists(Constants.Log4OMFolder + "\\Config.dat"))
                {
                    ProgramConfiguration config = DeserializeConfig(Constants.Log4OMFolder + "\\Config.dat");

                    // CurrentVersion is overwritten on every load from the running assembly's
                    // version, so a value stored in the file never survives a load.
                    config.CurrentVersion = Assembly.GetExecutingAssembly().GetName().Version.ToString();

                    // Members found null after deserialization are replaced with fresh defaults,
                    // one user configuration at a time. Later code can then use them without null
                    // checks.
                    foreach (UserConfiguration uConfig in config.Configs)
                    {
                        if (uConfig.SelectedStatisticBand == null)
                        {
                            uConfig.SelectedStatisticBand = new List<string>();
                        }

                        if (uConfig.ClusterConfig == null)
                        {
                            uConfig.ClusterConfig = new ClusterViewConfigurations();
                            // Init is called only for a newly created ClusterViewConfigurations;
                            // an existing one is kept exactly as loaded.
                            uConfig.ClusterConfig.Init();
                        }

                        if (uConfig.UserNotificationList == null)
                        {
                            uConfig.UserNotificationList = new NotificationList();
                        }

                        if (uConfig.WkConfiguration == null)
                        {
                            uConfig.WkConfiguration = new WinKeyerConfiguration();
                            // A newly created WinKeyer configuration gets ten empty macro strings.
                            for (int i = 0; i < 10; i++)
                            {
                                uConfig.WkConfiguration.WkMacros.Add(string.Empty);
                            }

                            if (uConfig.WkConfiguration.WkMacros.Count == 0)
                            {
                                try
                                {
                                    uConfig.WkConfiguration.WkMacros = this.LoadTextFile(Constants.Log4OMFolder + "\\DefaultWkMacros.txt");
                                }
                                catch (Exception ex)
                                {
                                    LogWriter.Write(ex);
                                }
                            }
                        }

                        // Color.IsEmpty is true only for a default, never-assigned Color, so an
                        // empty ColorWorked is taken as the sign that no colours were set. In that
                        // case all fourteen background and foreground colours are assigned
                        // together, replacing any of them that did hold a value.
                        if (uConfig.ColorWorked.IsEmpty)
                        {
                            uConfig.ColorUnworked = System.Drawing.Color.Red;
                            uConfig.ForeColorUnworked = System.Drawing.Color.Black;
                            uConfig.ColorBandNotWorked = System.Drawing.Color.LightGreen;
                            uConfig.ForeColorBandNotWorked = System.Drawing.Color.Black;
                            uConfig.ColorWorked = System.Drawing.Color.White;
                            uConfig.ForeColorWorked = System.Drawing.Color.Black;
                            uConfig.ColorHighlighted = System.Drawing.Color.Orange;
                            uConfig.ForeColorHighlighted = System.Drawing.Color.Black;
                            uConfig.ColorUserNotWorked = System.Drawing.Color.White;
                            uConfig.ForeColorUserNotWorked = System.Drawing.Color.Black;
                            uConfig.ColorUserWorkedOnBand = System.Drawing.Color.LightGray;
                            uConfig.ForeColorUserWorkedOnBand = System.Drawing.Color.Black;
                            uConfig.ColorUserWorked = System.Drawing.Color.LightGray;
                            uConfig.ForeColorUserWorked = System.Drawing.Color.Black;
                        }

                        if (uConfig.ModeFilters == null)
                        {
                            uConfig.ModeFilters = new List<BandPlanEmissionTypeEnum>();
                        }

                        if (uConfig.StartConfigurations == null)
                        {
                            uConfig.StartConfigurations = new ExternalStartConfigurations();
                        }
                    }

                    // A missing scheduler list is created first, because the default lookups below
                    // call GetById on it.
                    if (config.UpdateSchedulerList == null)
                    {
                        config.UpdateSchedulerList = new SchedulerList();
                    }

                    // default scheduler
                    Scheduler scheduler = config.UpdateSchedulerList.GetById("Scl");
                    // An interval of -1 is treated as not set: the scheduler gets its default and
                    // is passed back to AddSchedule. For example, an Scl scheduler reading -1
                    // leaves here with interval 7, while one already at 3 keeps 3.
                    if (scheduler.SchedulerInterval == -1)
                    {
                        scheduler.SchedulerInterval = 7;
                        config.UpdateSchedulerList.AddSchedule(scheduler);
                    }

                    scheduler = config.UpdateSchedulerList.GetById("ClubLog");
                    if (scheduler.SchedulerInterval == -1)
                    {
                        scheduler.SchedulerInterval = 7;
                        config.UpdateSchedulerList.AddSchedule(scheduler);
                    }

                    scheduler = config.UpdateSchedulerList.GetById("LoTW");
                    if (scheduler.SchedulerInterval == -1)
                    {
                        scheduler.SchedulerInterval = 7;
                        config.UpdateSchedulerList.AddSchedule(scheduler);
                    }

                    // In this branch DxSpots defaults to 2 and MostWanted to 90; Scl, ClubLog,
                    // LoTW, Iota and Sota default to 7.
                    scheduler = config.UpdateSchedulerList.GetById("DxSpots");
                    if (scheduler.SchedulerInterval == -1)
                    {
                        scheduler.SchedulerInterval = 2;
                        config.UpdateSchedulerList.AddSchedule(scheduler);
                    }

                    scheduler = config.UpdateSchedulerList.GetById("MostWanted");
                    if (scheduler.SchedulerInterval == -1)
                    {
                        scheduler.SchedulerInterval = 90;
                        config.UpdateSchedulerList.AddSchedule(scheduler);
                    }

                    scheduler = config.UpdateSchedulerList.GetById("Iota");
                    if (scheduler.SchedulerInterval == -1)
                    {
                        scheduler.SchedulerInterval = 7;
                        config.UpdateSchedulerList.AddSchedule(scheduler);
                    }

                    scheduler = config.UpdateSchedulerList.GetById("Sota");
                    if (scheduler.SchedulerInterval == -1)
                    {
                        scheduler.SchedulerInterval = 7;
                        config.UpdateSchedulerList.AddSchedule(scheduler);
                    }

                    // Runs after the scheduler defaults, once per user configuration, so each
                    // profile gets its TCP port checked independently.
                    foreach (UserConfiguration uConfig in config.Configs)
                    {
                        // Init UDP & TCP
                        if (uConfig.WcfConfiguration.TcpPort == 0)
                        {
                            // A TcpPort of 0 is read as unset and replaced by 8081.
                            uConfig.WcfConfiguration.TcpPort = 8081;
                        }

                        // The TCP port must differ from Port, and on a collision it moves to Port
                        // + 1. Worked case: Port 8081 with TcpPort 0 first becomes TcpPort 8081,
                        // then collides and ends as 8082.
                        if (uConfig.WcfConfiguration.Port == uConfig.WcfConfiguration.TcpPort)
                        {
                            uConfig.WcfConfiguration.TcpPort = uConfig.WcfConfiguration.Port + 1;
                        }
                    }

                    LogWriter.Write("FileManagement:LoadConfig completed", LogWriter.Log4OmLogLevel.DEBUG);
                    return config;
                }
                else
                {
                    // With no Config.dat a new ProgramConfiguration is built. This branch skips
                    // the per-user patching and the TCP port checks above and applies only the
                    // scheduler defaults.
                    LogWriter.Write("FileManagement:LoadConfig Configuration File not found -> Use default settings", LogWriter.Log4OmLogLevel.INFO);
                    ProgramConfiguration config = new ProgramConfiguration();

                    // default scheduler
                    Scheduler scheduler = config.UpdateSchedulerList.GetById("Scl");
                    // Same -1 rule as above. Here Scl, ClubLog, LoTW and Iota get 7, DxSpots 2,
                    // MostWanted 90 and Sota 15.
                    if (scheduler.SchedulerInterval == -1)
                    {
                        scheduler.SchedulerInterval = 7;
                        config.UpdateSchedulerList.AddSchedule(scheduler);
                    }

                    scheduler = config.UpdateSchedulerList.GetById("ClubLog");
                    if (scheduler.SchedulerInterval == -1)
                    {
                        scheduler.SchedulerInterval = 7;
                        config.UpdateSchedulerList.AddSchedule(scheduler);
                    }

                    scheduler = config.UpdateSchedulerList.GetById("LoTW");
                    if (scheduler.SchedulerInterval == -1)
                    {
                        scheduler.SchedulerInterval = 7;
                        config.UpdateSchedulerList.AddSchedule(scheduler);
                    }

                    scheduler = config.UpdateSchedulerList.GetById("DxSpots");
                    if (scheduler.SchedulerInterval == -1)
                    {
                        scheduler.SchedulerInterval = 2;
                        config.UpdateSchedulerList.AddSchedule(scheduler);
                    }

                    scheduler = config.UpdateSchedulerList.GetById("MostWanted");
                    if (scheduler.SchedulerInterval == -1)
                    {
                        scheduler.SchedulerInterval = 90;
                        config.UpdateSchedulerList.AddSchedule(scheduler);
                    }

                    scheduler = config.UpdateSchedulerList.GetById("Iota");
                    if (scheduler.SchedulerInterval == -1)
                    {
                        scheduler.SchedulerInterval = 7;
                        config.UpdateSchedulerList.AddSchedule(scheduler);
                    }

                    scheduler = config.UpdateSchedulerList.GetById("Sota");
                    if (scheduler.SchedulerInterval == -1)
                    {
                        scheduler.SchedulerInterval = 15;
                        config.UpdateSchedulerList.AddSchedule(scheduler);
                    }

                    return config;
                }
            }
            catch (Exception ex)
            {
                // An unreadable or incompatible Config.dat ends here: the exception is logged and
                // a fresh configuration is returned. The file on disk stays as it was until the
                // next SaveConfig replaces it.
                LogWriter.Write("FileManagement:LoadConfig", ex);
                return new ProgramConfiguration();
            }
        }

        /// <summary>
        /// Binary-serializes any object to fileName with BinaryFormatter. The program folder is
        /// created first, but fileName is used as given, so a path elsewhere needs its directory to
        /// exist. FileMode.Create replaces the content of an existing file.
        /// </summary>
        public void SerializeConfig(object pObject, string fileName)
        {
            try
            {
                if (!Directory.Exists(Constants.Log4OMFolder))
                {
                    Directory.CreateDirectory(Constants.Log4OMFolder);
                }

                using (System.IO.Stream pStream = File.Open(fileName, FileMode.Create))
                {
                    BinaryFormatter bFormatter = new BinaryFormatter();
                    bFormatter.Serialize(pStream, pObject);
                    pStream.Close();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:SerializeConfig", ex);
                throw;
            }
        }

        /// <summary>
        /// Reads a ProgramConfiguration back with BinaryFormatter; the cast throws if the file
        /// holds some other type. The finally block closes the stream whether deserialization
        /// succeeds or fails. The exception is logged with the file name and rethrown to
        /// LoadConfig.
        /// </summary>
        public ProgramConfiguration DeserializeConfig(string fileName)
        {
            System.IO.Stream openFileStream = null;
            try
            {
                openFileStream = File.Open(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read);
                BinaryFormatter bFormatter = new BinaryFormatter();

                return (ProgramConfiguration)bFormatter.Deserialize(openFileStream);
            }
            catch (Exception ex)
            {
                LogWriter.Write("DeserializeConfig - error on loading " + fileName, ex);
                throw;
            }
            finally
            {
                if (openFileStream != null)
                {
                    openFileStream.Close();
                }
            }
        }

        #endregion

        #region SCL

        /// <summary>
        /// Returns an empty Scl when Scl.dat is absent; otherwise deserializes it as XML and
        /// rebuilds ActualItems from clones of items whose dates overlap a window running from 180
        /// days ago to 180 days ahead. Read or parse errors are logged and rethrown, so ImportSCL
        /// stops before saving anything.
        /// </summary>
        public Scl LoadScl()
        {
            LogWriter.Write("FileManagement:LoadScl started.", LogWriter.Log4OmLogLevel.DEBUG);

            if (File.Exists(Constants.Log4OMFolder + "\\Scl.dat") == false)
            {
                LogWriter.Write("FileManagement:LoadScl File not found:" + Constants.Log4OMFolder + "\\Scl.dat", LogWriter.Log4OmLogLevel.INFO);
                return new Scl();
            }
            else
            {
                try
                {
                    XmlSerializer XmlSerializer = new XmlSerializer(typeof(Scl));
                    FileStream myFileStream = new FileStream(Constants.Log4OMFolder + "\\Scl.dat", FileMode.Open, FileAccess.Read);
                    global::System.Xml.XmlReader myXmlReader = new XmlTextReader(myFileStream);
                    Scl result = (Scl)XmlSerializer.Deserialize(myXmlReader);
                    myFileStream.Close();
                    // ActualItems is replaced on every load, so the window is measured from the
                    // UTC time of this load.
                    result.ActualItems = new SCLItems();
                    for (int i = 0; i < result.Items.Count; i++)
                    {
                        // An item is kept when it starts no later than 180 days from now and ends
                        // no earlier than 180 days ago. For example, an item running from 100 to
                        // 200 days ahead is kept, one that ended 200 days ago is dropped, and one
                        // starting 181 days ahead is dropped.
                        if (result.Items[i].StartDate <= DateTime.UtcNow.AddDays(180))
                        {
                            if (result.Items[i].EndDate >= DateTime.UtcNow.AddDays(-180))
                            {
                                result.ActualItems.Add((SCLItem)result.Items[i].Clone());
                            }
                        }
                    }

                    LogWriter.Write("FileManagement:LoadScl " + result.Items.Count, LogWriter.Log4OmLogLevel.DEBUG);
                    return result;
                }
                catch (Exception ex)
                {
                    LogWriter.Write("FileManagement:LoadScl ", ex);
                    throw;
                }
            }
        }

        /// <summary>
        /// Parses an SCL XML file whose root element is named scl. LastUpdate comes from the
        /// PropertyGroup node, and each child of that node becomes one SCLItem. Nothing escapes
        /// this method: a child that fails to parse is skipped without logging, and any other error
        /// is logged while the items read so far are returned.
        /// </summary>
        private Scl LoadSclXml(string inputPath)
        {
            LogWriter.Write("FileManagement:LoadSclXml started fileName-" + inputPath, LogWriter.Log4OmLogLevel.DEBUG);
            SCLItem sclItem;
            Scl result = new Scl();
            try
            {
                XmlDocument myXmlDocument = new XmlDocument();
                myXmlDocument.Load(inputPath);

                XmlElement rootElement = myXmlDocument.DocumentElement;

                // A wrong root throws, but the catch below takes it, so the caller receives an
                // empty Scl rather than an exception.
                if ((rootElement == null) || (rootElement.Name != "scl"))
                {
                    throw new Exception("LoadSclXml error- It's not an SCL file!");
                }

                XmlNode xmlNode = Functions.GetXmlNode(rootElement, "PropertyGroup");

                result.LastUpdate = Functions.GetXMLAttrib(xmlNode, "LastUpdate", "Value");

                foreach (XmlNode node in xmlNode.ChildNodes)
                {
                    try
                    {
                        sclItem = new SCLItem();
                        sclItem.Callsign = Functions.GetXMLAttrib(node, "Property", "DisplayName");
                        sclItem.Dxcc = Functions.GetXMLAttrib(node, "Property", "DXCC");
                        sclItem.Iota = Functions.GetXMLAttrib(node, "Property", "IOTA");
                        sclItem.QslInfo = Functions.GetXMLAttrib(node, "Property", "QSLInformation");
                        // Dates go through Functions.ConvertDate with the pattern yyyyMMdd and
                        // then DateTime.Parse, which uses the current culture. An item whose date
                        // can't be parsed throws, and the empty catch drops it.
                        sclItem.StartDate = DateTime.Parse(Functions.ConvertDate(Functions.GetXMLAttrib(node, "Property", "StartDate"), "yyyyMMdd"));
                        sclItem.EndDate = DateTime.Parse(Functions.ConvertDate(Functions.GetXMLAttrib(node, "Property", "EndDate"), "yyyyMMdd"));
                        // An item is added only after all its fields were read, so a half-filled
                        // item never enters the list.
                        result.Items.Add(sclItem);
                    }
                    catch
                    {
                    }
                }

                LogWriter.Write("FileManagement:LoadSclXml completed", LogWriter.Log4OmLogLevel.TRACE);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:LoadSclXml", ex);
            }

            LogWriter.Write("FileManagement:LoadSclXml ended.", LogWriter.Log4OmLogLevel.DEBUG);
            return result;
        }

        /// <summary>
        /// Import any xml file formatted in the Log4OM SCL format
        /// </summary>
        /// <param name="fileNameInput">Input path om file to import</param>
        public void ImportSCL(string fileNameInput)
        {
            try
            {
                // The existing database is loaded first, so a corrupt Scl.dat makes LoadScl throw
                // and nothing is written.
                Scl currentDb = this.LoadScl();
                Scl sclDb = this.LoadSclXml(fileNameInput);

                // Existing items are appended after the imported ones with no duplicate check, so
                // importing the same file twice stores its items twice. The merged list then
                // replaces Scl.dat.
                foreach (SCLItem sclItem in currentDb.Items)
                {
                    sclDb.Items.Add(sclItem);
                }

                this.SaveScl(sclDb);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:ImportScl", ex);
                throw;
            }
        }

        /// <summary>
        /// Writes the Scl as XML to Scl.dat in the program folder, replacing the file. The folder
        /// is not created here, so it must already exist.
        /// </summary>
        public void SaveScl(Scl scl)
        {
            LogWriter.Write("FileManagement:SaveScl started.", LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                System.IO.Stream pStream = File.Open(Constants.Log4OMFolder + "\\Scl.dat", FileMode.Create);
                XmlSerializer xmlSerializer = new XmlSerializer(typeof(Scl));
                xmlSerializer.Serialize(pStream, scl);
                pStream.Close();
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:SaveScl", ex);
                throw;
            }

            LogWriter.Write("FileManagement:SaveScl ended.", LogWriter.Log4OmLogLevel.DEBUG);
        }

        /// <summary>
        /// Writes the same XML form to a path chosen by the caller; the target directory must
        /// already exist.
        /// </summary>
        public void SaveScl(Scl scl, string fileName)
        {
            LogWriter.Write("FileManagement:SaveScl " + fileName, LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                System.IO.Stream pStream = File.Open(fileName, FileMode.Create);
                XmlSerializer xmlSerializer = new XmlSerializer(typeof(Scl));
                xmlSerializer.Serialize(pStream, scl);
                pStream.Close();
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:SaveScl", ex);
                throw;
            }

            LogWriter.Write("FileManagement:SaveScl ended.", LogWriter.Log4OmLogLevel.DEBUG);
        }

        #endregion // SCL

        #region ClubLog Database

        /// <summary>
        /// Starts the ClubLog download and returns before it finishes. Any previous cty.xml.gz is
        /// deleted, WebClient.DownloadFileAsync writes the new one, and
        /// ClubLogWebClientDownloadCompleted decompresses and imports it. Only errors raised before
        /// the download starts, such as a malformed url, reach the caller.
        /// </summary>
        public void ImportClublogDatabaseFromWeb(string url)
        {
            LogWriter.Write("FileManagement:ImportClublogDatabaseFromWeb started.", LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                Uri fileUrl = new Uri(url);
                LogWriter.Write("FileManagement:ImportClublogDatabaseFromWeb Downloading " + url, LogWriter.Log4OmLogLevel.TRACE);

                if (File.Exists(Constants.Log4OMFolder + "\\cty.xml.gz"))
                {
                    File.Delete(Constants.Log4OMFolder + "\\cty.xml.gz");
                }

                // A new WebClient is created for each call, and the handler is attached before the
                // download begins, so the completion event can't be missed.
                WebClient client = new WebClient();
                client.DownloadFileCompleted += new AsyncCompletedEventHandler(this.ClubLogWebClientDownloadCompleted);
                client.DownloadFileAsync(fileUrl, Constants.Log4OMFolder + "\\cty.xml.gz");
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:ImportClublogDatabaseFromWeb", ex);
                throw;
            }
        }

        /// <summary>
        /// Runs when the asynchronous download ends, whether it succeeded or not. It inflates
        /// cty.xml.gz into cty.xml, then fills a new Storage.TheClubLogDatabase from the exception,
        /// invalid_operation and zone_exception elements, rebuilds the date-windowed lists and
        /// saves Clublog.dat. A decompression failure is only logged, and parsing then reads
        /// whatever cty.xml is on disk.
        /// </summary>
        private void ClubLogWebClientDownloadCompleted(object sender, AsyncCompletedEventArgs e)
        {
            try
            {
                using (FileStream compressedFileStream = new FileStream(Constants.Log4OMFolder + "\\cty.xml.gz", System.IO.FileMode.Open, System.IO.FileAccess.Read))
                {
                    using (GZipStream zipStream = new GZipStream(compressedFileStream, CompressionMode.Decompress))
                    {
                        // cty.xml is recreated on every run, so output from an earlier import is
                        // replaced rather than appended to.
                        using (FileStream outputFileStream = new FileStream(Constants.Log4OMFolder + "\\cty.xml", FileMode.Create, FileAccess.Write))
                        {
                            byte[] buff = new byte[4096];
                            int length;
                            // Read returns 0 only at the end of the decompressed data. Each pass
                            // writes exactly the bytes read, so a short final chunk is not padded.
                            while ((length = zipStream.Read(buff, 0, buff.Length)) != 0)
                            {
                                outputFileStream.Write(buff, 0, length);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:ImportClublogDatabaseFromWeb", ex);
            }

            // The stored database is replaced by a new, empty Clublog before parsing, and the
            // parsed records are added to it directly.
            Storage.TheClubLogDatabase = new Clublog();

            // Import from XML
            try
            {
                XmlDocument xmlDoc = new XmlDocument();
                xmlDoc.Load(Constants.Log4OMFolder + "\\cty.xml");

                XmlNamespaceManager nsMgr = new XmlNamespaceManager(xmlDoc.NameTable);

                // Registers the def prefix with the namespace manager used by the lookups below.
                nsMgr.AddNamespace("def", "http://lotw.arrl.org/lotw-cty/download");

                XmlElement rootElement = xmlDoc.DocumentElement;

                // Name is the element's qualified name, so the root must be exactly cty_file. Any
                // other root throws into the catch below, and nothing is saved.
                if ((rootElement == null) || (rootElement.Name != "cty_file"))
                {
                    throw new Exception("ClublogUpdate error- It's not a ClubLog cty.xml file! -" + Constants.Log4OMFolder + "\\cty.xml");
                }

                Storage.TheClubLogDatabase.LastUpdate = Functions.GetXMLAttrib(rootElement, "CTY_FILE", "CreationDate", nsMgr);

                XmlNodeList xmlNodes = rootElement.SelectNodes("exception", nsMgr);

                foreach (XmlNode node in xmlNodes)
                {
                    // Each record's children are copied into a detached element of a fresh
                    // document, and the keys are then read from that copy instead of the original
                    // node.
                    XmlDocument myXmlDocument = new XmlDocument();
                    XmlNode myXmlNode = myXmlDocument.CreateNode(System.Xml.XmlNodeType.Element, "exception", null);

                    myXmlNode.InnerXml = node.InnerXml;
                    ExceptionRecord myException = new ExceptionRecord();
                    myException.Call = Functions.GetXMLKey(myXmlNode, "call", nsMgr);
                    myException.Entity = Functions.GetXMLKey(myXmlNode, "entity", nsMgr);

                    // int.TryParse sets the out value to 0 on failure, so a missing or non-numeric
                    // adif, cqz or ituz is stored as 0.
                    int myValue = 0;
                    int.TryParse(Functions.GetXMLKey(myXmlNode, "adif", nsMgr), out myValue);
                    myException.Adif = myValue;

                    myValue = 0;
                    int.TryParse(Functions.GetXMLKey(myXmlNode, "cqz", nsMgr), out myValue);
                    myException.Cqz = myValue;

                    myValue = 0;
                    int.TryParse(Functions.GetXMLKey(myXmlNode, "ituz", nsMgr), out myValue);
                    myException.Ituz = myValue;

                    myException.Cont = Functions.GetXMLKey(myXmlNode, "cont", nsMgr);

                    // Start and End are assigned only when the text parses under the current
                    // culture, so a record without dates keeps ExceptionRecord's own defaults.
                    DateTime myDate = DateTime.MinValue;
                    if (DateTime.TryParse(Functions.GetXMLKey(myXmlNode, "start", nsMgr), out myDate))
                    {
                        myException.Start = myDate;
                    }

                    myDate = DateTime.MinValue;
                    if (DateTime.TryParse(Functions.GetXMLKey(myXmlNode, "end", nsMgr), out myDate))
                    {
                        myException.End = myDate;
                    }

                    // Latitude and longitude follow the same rule: assigned only on a successful
                    // parse with the current culture's number format.
                    double myDouble = 0.0;
                    if (double.TryParse(Functions.GetXMLKey(myXmlNode, "lat", nsMgr), out myDouble))
                    {
                        myException.Latitude = myDouble;
                    }

                    myDouble = 0.0;
                    if (double.TryParse(Functions.GetXMLKey(myXmlNode, "lon", nsMgr), out myDouble))
                    {
                        myException.Longitude = myDouble;
                    }

                    Storage.TheClubLogDatabase.Exceptions.Add(myException);
                }

                // InvalidOperations
                xmlNodes = rootElement.SelectNodes("invalid_operation", nsMgr);

                // An invalid_operation record carries only a call and an optional date range, read
                // with the same assign-on-success rule.
                foreach (XmlNode node in xmlNodes)
                {
                    XmlDocument myXmlDocument = new XmlDocument();
                    XmlNode myXmlNode = myXmlDocument.CreateNode(System.Xml.XmlNodeType.Element, "invalid_operation", null);

                    myXmlNode.InnerXml = node.InnerXml;
                    InvalidOperation myInvalidOperation = new InvalidOperation();
                    myInvalidOperation.Call = Functions.GetXMLKey(myXmlNode, "call", nsMgr);

                    DateTime myDate = DateTime.MinValue;
                    if (DateTime.TryParse(Functions.GetXMLKey(myXmlNode, "start", nsMgr), out myDate))
                    {
                        myInvalidOperation.Start = myDate;
                    }

                    myDate = DateTime.MinValue;
                    if (DateTime.TryParse(Functions.GetXMLKey(myXmlNode, "end", nsMgr), out myDate))
                    {
                        myInvalidOperation.End = myDate;
                    }

                    Storage.TheClubLogDatabase.InvalidOperations.Add(myInvalidOperation);
                }

                // ZoneExceptions
                xmlNodes = rootElement.SelectNodes("zone_exception", nsMgr);

                // A zone_exception record adds a zone number, which becomes 0 when it is missing
                // or not numeric.
                foreach (XmlNode node in xmlNodes)
                {
                    XmlDocument myXmlDocument = new XmlDocument();
                    XmlNode myXmlNode = myXmlDocument.CreateNode(System.Xml.XmlNodeType.Element, "zone_exception", null);

                    myXmlNode.InnerXml = node.InnerXml;
                    ZoneException myZoneException = new ZoneException();
                    myZoneException.Call = Functions.GetXMLKey(myXmlNode, "call", nsMgr);

                    int myValue = 0;
                    int.TryParse(Functions.GetXMLKey(myXmlNode, "zone", nsMgr), out myValue);
                    myZoneException.Zone = myValue;

                    DateTime myDate = DateTime.MinValue;
                    if (DateTime.TryParse(Functions.GetXMLKey(myXmlNode, "start", nsMgr), out myDate))
                    {
                        myZoneException.Start = myDate;
                    }

                    myDate = DateTime.MinValue;
                    if (DateTime.TryParse(Functions.GetXMLKey(myXmlNode, "end", nsMgr), out myDate))
                    {
                        myZoneException.End = myDate;
                    }

                    Storage.TheClubLogDatabase.ZoneExceptions.Add(myZoneException);
                }

                // This must run after all three sections are read, because it rebuilds the
                // windowed lists from the full Exceptions and ZoneExceptions lists.
                RemoveOldClublogException(Storage.TheClubLogDatabase);
                this.SaveClublogDatabase();
            }
            catch (Exception ex)
            {
                // Parsing and saving errors are logged here and not rethrown, because this is an
                // event handler with no caller to report to. Clublog.dat is rewritten only when
                // every section parsed and the save was reached.
                LogWriter.Write("FileManagement:ImportClublogDatabaseFromWeb", ex);
            }
        }

        /// <summary>
        /// Writes Storage.TheClubLogDatabase to Clublog.dat as XML, creating the program folder
        /// first. Errors are logged and rethrown; when called from the download handler, that
        /// handler's own catch receives them.
        /// </summary>
        public void SaveClublogDatabase()
        {
            LogWriter.Write("FileManagement:SaveClublogDatabase started", LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                if (!Directory.Exists(Constants.Log4OMFolder))
                {
                    Directory.CreateDirectory(Constants.Log4OMFolder);
                }

                this.ActualSaveClublogDatabase(Storage.TheClubLogDatabase);

                LogWriter.Write("FileManagement:SaveClublogDatabase ended", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:SaveClublogDatabase", ex);
                throw;
            }
        }

        /// <summary>
        /// Serializes the given Clublog with XmlSerializer, replacing Clublog.dat; errors are
        /// logged and rethrown.
        /// </summary>
        private void ActualSaveClublogDatabase(Clublog clublog)
        {
            try
            {
                System.IO.Stream pStream = File.Open(Constants.Log4OMFolder + "\\Clublog.dat", FileMode.Create);
                XmlSerializer xmlSerializer = new XmlSerializer(typeof(Clublog));
                xmlSerializer.Serialize(pStream, clublog);
                pStream.Close();
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                throw;
            }
        }

        /// <summary>
        /// Reads Clublog.dat and rebuilds ActualExceptions and ActualZoneExceptions against the
        /// current time before returning it. A missing or unreadable file throws to the caller
        /// after logging, because this method has no empty fallback.
        /// </summary>
        public Clublog LoadClublogDatabase()
        {
            LogWriter.Write("FileManagement:LoadClublogDatabase started", LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                Clublog clublogData = this.ActualLoadClublogDatabase(Constants.Log4OMFolder + "\\Clublog.dat");
                RemoveOldClublogException(clublogData);
                LogWriter.Write("FileManagement:LoadClublogDatabase ended", LogWriter.Log4OmLogLevel.DEBUG);
                return clublogData;
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:LoadClublogDatabase", ex);
                throw;
            }
        }

        /// <summary>
        /// Removes old ClubLog Exceptions
        /// </summary>
        /// <param name="clublog">Input object</param>
        private static void RemoveOldClublogException(Clublog clublog)
        {
            // Both windowed lists are replaced by new lists on each call, so repeated calls don't
            // accumulate entries.
            clublog.ActualExceptions = new List<ExceptionRecord>();
            clublog.ActualZoneExceptions = new List<ZoneException>();

            // A record is kept unless it starts more than 180 days after now or ended more than
            // 180 days before now, both measured in UTC. Example: a record from 10 days ago to 30
            // days ahead is kept, while one that ended 200 days ago and one starting 200 days
            // ahead are skipped.
            for (int i = 0; i < clublog.Exceptions.Count; i++)
            {
                if (clublog.Exceptions[i].Start != null && clublog.Exceptions[i].Start > DateTime.UtcNow.AddDays(180))
                {
                    continue;
                }

                if (clublog.Exceptions[i].End != null && clublog.Exceptions[i].End < DateTime.UtcNow.AddDays(-180))
                {
                    continue;
                }

                clublog.ActualExceptions.Add((ExceptionRecord)clublog.Exceptions[i].Clone());
            }

            // Zone exceptions are filtered by the same window.
            for (int i = 0; i < clublog.ZoneExceptions.Count; i++)
            {
                if (clublog.ZoneExceptions[i].Start != null && clublog.ZoneExceptions[i].Start > DateTime.UtcNow.AddDays(180))
                {
                    continue;
                }

                if (clublog.ZoneExceptions[i].End != null && clublog.ZoneExceptions[i].End < DateTime.UtcNow.AddDays(-180))
                {
                    continue;
                }

                clublog.ActualZoneExceptions.Add((ZoneException)clublog.ZoneExceptions[i].Clone());
            }
        }

        /// <summary>
        /// Deserializes a Clublog from the given XML file; errors are logged and rethrown to
        /// LoadClublogDatabase.
        /// </summary>
        private Clublog ActualLoadClublogDatabase(string fileName)
        {
            try
            {
                XmlSerializer XmlSerializer = new XmlSerializer(typeof(Clublog));
                FileStream myFileStream = new FileStream(fileName, FileMode.Open, FileAccess.Read);
                global::System.Xml.XmlReader myXmlReader = new XmlTextReader(myFileStream);
                Clublog result = (Clublog)XmlSerializer.Deserialize(myXmlReader);
                myFileStream.Close();
                return result;
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                throw;
            }
        }

        #endregion // ClubLog Database

        #region LotW Database

        /// <summary>
        /// Downloads synchronously, so the calling thread waits for the whole transfer. The
        /// response is streamed into lotw-user-activity.csv in 8192-byte chunks, replacing any
        /// earlier file, and LoadLoTWDatabase then reloads Storage.LoTWusers from it. Errors are
        /// logged and rethrown.
        /// </summary>
        public void ImportLoTWDatabaseFromWeb(string url)
        {
            LogWriter.Write("FileManagement:ImportLoTWDatabaseFromWeb started.", LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                Uri myUri = new Uri(url);

                LogWriter.Write("FileManagement:ImportClublogDatabaseFromWeb Downloading " + url,
                    LogWriter.Log4OmLogLevel.TRACE);
                WebRequest myWebRequest = WebRequest.Create(myUri);
                WebResponse myWebResponse = myWebRequest.GetResponse();
                Stream myWebStream = myWebResponse.GetResponseStream();
                LogWriter.Write("FileManagement:ImportLoTWDatabaseFromWeb Downloading Terminated. Stream Size = ",
                    LogWriter.Log4OmLogLevel.TRACE);

                using (Stream destination = File.Create(Constants.Log4OMFolder + "\\lotw-user-activity.csv"))
                {
                    byte[] buff = new byte[8192];
                    int length;
                    while ((length = myWebStream.Read(buff, 0, buff.Length)) > 0)
                    {
                        destination.Write(buff, 0, length);
                    }
                }

                // Reloading after the using block has closed the file means the reader sees the
                // complete download.
                this.LoadLoTWDatabase();

                LogWriter.Write("FileManagement:ImportLoTWDatabaseFromWeb completed.", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:ImportLoTWDatabaseFromWeb", ex);
                throw;
            }
        }

        /// <summary>
        /// Replaces Storage.LoTWusers with every line of the file, trimmed and in file order; empty
        /// lines and any header line are added as they are. A missing file throws before the list
        /// is cleared, so the old contents survive. A read error after Clear leaves the list partly
        /// filled.
        /// </summary>
        public void LoadLoTWDatabase(string fileName)
        {
            LogWriter.Write("FileManagement:LoadLoTWDatabase started - " + fileName, LogWriter.Log4OmLogLevel.DEBUG);
            if (!File.Exists(fileName))
            {
                throw new Exception("Impossible to load LoTW database\nFile not found ");
            }

            try
            {
                Storage.LoTWusers.Clear();

                using (StreamReader sr = new StreamReader(fileName))
                {
                    string currentLine;

                    while ((currentLine = sr.ReadLine()) != null)
                    {
                        Storage.LoTWusers.Add(currentLine.Trim());
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:LoadLoTWDatabase", ex);
                throw;
            }

            LogWriter.Write("FileManagement:LoadLoTWDatabase ended.", LogWriter.Log4OmLogLevel.DEBUG);
        }

        /// <summary>
        /// Loads from the same file that ImportLoTWDatabaseFromWeb writes.
        /// </summary>
        public void LoadLoTWDatabase()
        {
            this.LoadLoTWDatabase(Constants.Log4OMFolder + "\\lotw-user-activity.csv");
        }

        #endregion // LotW Database

        #region Iota Database

        /// <summary>
        /// Parses an IOTA reference XML file into a new IotaDatabase and returns it without storing
        /// or saving it; SaveIotaDatabase writes Storage.TheIotaDatabase, not this return value.
        /// Each Group element yields an IotaGroup with its islands, excluded islands, subgroups and
        /// excluded subgroups. Any error is logged and rethrown.
        /// </summary>
        public IotaDatabase ImportIotaDatabase(string fileName)
        {
            LogWriter.Write("FileManagement:ImportIotaDatabase started. - " + fileName, LogWriter.Log4OmLogLevel.DEBUG);

            IotaDatabase iotaDb = new IotaDatabase();

            try
            {
                XmlDocument xmlDoc = new XmlDocument();
                xmlDoc.Load(fileName);

                XmlNamespaceManager nsMgr = new XmlNamespaceManager(xmlDoc.NameTable);
                nsMgr.AddNamespace("def", "http://www.RSGB.org/schema/iota");

                iotaDb = new IotaDatabase();

                XmlElement rootElement = xmlDoc.DocumentElement;

                // Name is the qualified name, so the root must literally carry the def prefix. The
                // same element under another prefix, or in a default namespace, is rejected.
                if ((rootElement == null) || (rootElement.Name != "def:IOTAReferenceNames"))
                {
                    throw new Exception("ImportIotaDatabase error- It's not an Iota XML file! -" + fileName);
                }

                // The header values are read with def-prefixed names through the namespace
                // manager.
                iotaDb.CreationDate = Functions.GetXMLKey(rootElement, "def:CreationDate", nsMgr);
                iotaDb.Version = Functions.GetXMLAttrib(rootElement, "def:Version", "Number", nsMgr);
                iotaDb.Copyright = Functions.GetXMLKey(rootElement, "def:Copyright", nsMgr);

                XmlNodeList nodes = rootElement.SelectNodes("def:Group", nsMgr);

                foreach (XmlNode node in nodes)
                {
                    IotaGroup iotaGroup = new IotaGroup();

                    XmlDocument myXmlDocument = new XmlDocument();
                    // The group's inner XML is copied into a detached element with every def:
                    // prefix removed, so the lookups below use plain names without the namespace
                    // manager. Replace works on the raw text, so def: is also removed anywhere
                    // else inside the group, including text content.
                    XmlNode myXmlNode = myXmlDocument.CreateNode(System.Xml.XmlNodeType.Element, "def:Group", null);
                    myXmlNode.InnerXml = node.InnerXml.Replace("def:", string.Empty);

                    iotaGroup.GrpRef = Functions.GetXMLKey(myXmlNode, "GrpRef");
                    iotaGroup.GrpName = Functions.GetXMLKey(myXmlNode, "GrpName");
                    iotaGroup.GrpComment = Functions.GetXMLKey(myXmlNode, "GrpComment");
                    iotaGroup.Prefixes = Functions.GetXMLKey(myXmlNode, "Prefixes");
                    iotaGroup.PcCredited = Functions.GetXMLKey(myXmlNode, "PcCredited");
                    iotaGroup.Region = Functions.GetXMLKey(myXmlNode, "Region");
                    iotaGroup.Status = Functions.GetXMLKey(myXmlNode, "Status");
                    iotaGroup.Dxcc = Functions.GetXMLKey(myXmlNode, "DXCC");
                    iotaGroup.DxccId = Functions.GetXMLAttrib(myXmlNode, "DXCC", "Id");

                    // Plain islands come from Islands/Island elements.
                    XmlNodeList innerNodes = myXmlNode.SelectNodes("Islands/Island");

                    foreach (XmlNode innerNode in innerNodes)
                    {
                        IotaIsland iotaIsland = new IotaIsland();
                        iotaIsland.IslandId = Functions.GetXMLAttrib(innerNode, "Island", "Id");
                        iotaIsland.IslandName = Functions.GetXMLKey(innerNode, "Island");

                        // HasChildNodes is also true for an island element that holds only its
                        // name as text, so the comment lookup runs for those islands too.
                        if (innerNode.HasChildNodes)
                        {
                            iotaIsland.IsComment = Functions.GetXMLKey(innerNode, "comment");
                        }

                        iotaGroup.Islands.Add(iotaIsland);
                    }

                    // Excluded islands are read with the same fields and flagged IsExcluded.
                    innerNodes = myXmlNode.SelectNodes("ExcludedIslands/Island");

                    foreach (XmlNode innerNode in innerNodes)
                    {
                        IotaIsland iotaIsland = new IotaIsland();
                        iotaIsland.IslandId = Functions.GetXMLAttrib(innerNode, "Island", "Id");
                        iotaIsland.IslandName = Functions.GetXMLKey(innerNode, "Island");
                        iotaIsland.IsExcluded = true;

                        if (innerNode.HasChildNodes)
                        {
                            iotaIsland.IsComment = Functions.GetXMLKey(innerNode, "comment");
                        }

                        iotaGroup.ExcludedIslands.Add(iotaIsland);
                    }

                    // Each subgroup's islands are flagged IsSubGroupIsland and carry the
                    // subgroup's name, not its id.
                    innerNodes = myXmlNode.SelectNodes("IslandsSubgroups/IslandSubgroup");

                    foreach (XmlNode innerNode in innerNodes)
                    {
                        IotaSubGroup iotaSub = new IotaSubGroup();
                        iotaSub.SubGroupId = Functions.GetXMLAttrib(innerNode, "IslandSubgroup", "Id");
                        iotaSub.SubGroupName = Functions.GetXMLAttrib(innerNode, "IslandSubgroup", "Name");

                        foreach (XmlNode innerInnerNode in innerNode.SelectNodes("Island"))
                        {
                            IotaIsland iotaIsland = new IotaIsland();
                            iotaIsland.IslandId = Functions.GetXMLAttrib(innerInnerNode, "Island", "Id");
                            iotaIsland.IslandName = Functions.GetXMLKey(innerInnerNode, "Island");
                            iotaIsland.IsSubGroupIsland = true;
                            iotaIsland.SubGroup = iotaSub.SubGroupName;

                            if (innerInnerNode.HasChildNodes)
                            {
                                iotaIsland.IsComment = Functions.GetXMLKey(innerInnerNode, "comment");
                            }

                            iotaSub.SubGroupIslands.Add(iotaIsland);
                        }

                        iotaGroup.IslandsSubGroups.Add(iotaSub);
                    }

                    // Excluded subgroups set both IsSubGroupIsland and IsExcluded on their islands
                    // and are kept in ExcludedIslandsSubGroups.
                    innerNodes = myXmlNode.SelectNodes("ExcludedIslandsSubgroups/ExcludedIslandSubgroup");

                    foreach (XmlNode innerNode in innerNodes)
                    {
                        IotaSubGroup iotaSub = new IotaSubGroup();
                        iotaSub.SubGroupId = Functions.GetXMLAttrib(innerNode, "IslandSubgroup", "Id");
                        iotaSub.SubGroupName = Functions.GetXMLAttrib(innerNode, "IslandSubgroup", "Name");

                        foreach (XmlNode innerInnerNode in innerNode.SelectNodes("Island"))
                        {
                            IotaIsland iotaIsland = new IotaIsland();
                            iotaIsland.IslandId = Functions.GetXMLAttrib(innerInnerNode, "Island", "Id");
                            iotaIsland.IslandName = Functions.GetXMLKey(innerInnerNode, "Island");
                            iotaIsland.IsSubGroupIsland = true;
                            iotaIsland.IsExcluded = true;
                            iotaIsland.SubGroup = iotaSub.SubGroupName;

                            if (innerInnerNode.HasChildNodes)
                            {
                                iotaIsland.IsComment = Functions.GetXMLKey(innerInnerNode, "comment");
                            }

                            iotaSub.SubGroupIslands.Add(iotaIsland);
                        }

                        iotaGroup.ExcludedIslandsSubGroups.Add(iotaSub);
                    }

                    iotaDb.Groups.Add(iotaGroup);
                }

                LogWriter.Write("FileManagement:ImportIotaDatabase ended.", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:ImportIotaDatabase", ex);
                throw;
            }

            return iotaDb;
        }

        /// <summary>
        /// Saves Storage.TheIotaDatabase, not a parameter, to IotaDatabase.dat as XML after
        /// creating the program folder.
        /// </summary>
        public void SaveIotaDatabase()
        {
            LogWriter.Write("FileManagement:SaveIotaDatabase started", LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                if (!Directory.Exists(Constants.Log4OMFolder))
                {
                    Directory.CreateDirectory(Constants.Log4OMFolder);
                }

                this.ActualSaveIotaDatabase(Storage.TheIotaDatabase);
                LogWriter.Write("FileManagement:SaveIotaDatabase ended", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:SaveIotaDatabase", ex);
                throw;
            }
        }

        /// <summary>
        /// Reads IotaDatabase.dat. A missing or unreadable file is logged and thrown to the caller,
        /// because this method has no empty fallback.
        /// </summary>
        public IotaDatabase LoadIotaDatabase()
        {
            LogWriter.Write("FileManagement:LoadIotaDatabase started", LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                IotaDatabase iotaDatabase = this.ActualLoadIotaDatabase(Constants.Log4OMFolder + "\\IotaDatabase.dat");
                LogWriter.Write("FileManagement:LoadIotaDatabase ended - Groups : " + iotaDatabase.Groups.Count, LogWriter.Log4OmLogLevel.DEBUG);
                return iotaDatabase;
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:LoadIotaDatabase", ex);
                throw;
            }
        }

        /// <summary>
        /// Errors are logged here only in debug mode, but SaveIotaDatabase logs them again before
        /// rethrowing.
        /// </summary>
        private void ActualSaveIotaDatabase(IotaDatabase database)
        {
            try
            {
                System.IO.Stream pStream = File.Open(Constants.Log4OMFolder + "\\IotaDatabase.dat", FileMode.Create);
                var bFormatter = new XmlSerializer(typeof(IotaDatabase));
                bFormatter.Serialize(pStream, database);
                pStream.Close();
            }
            catch (Exception ex)
            {
                if (Storage.DebugMode)
                {
                    LogWriter.Write(ex);
                }

                throw;
            }
        }

        /// <summary>
        /// Deserializes an IotaDatabase from XML. The catch only rethrows, so LoadIotaDatabase does
        /// the logging.
        /// </summary>
        private IotaDatabase ActualLoadIotaDatabase(string fileName)
        {
            try
            {
                var bFormatter = new XmlSerializer(typeof(IotaDatabase));
                var openFileStream = new FileStream(fileName, FileMode.Open, FileAccess.Read);

                var xmlReader = new XmlTextReader(openFileStream);
                var objectFromFile = (IotaDatabase)bFormatter.Deserialize(xmlReader);
                openFileStream.Close();

                return objectFromFile;
            }
            catch
            {
                throw;
            }
        }

        #endregion // Iota Database

        #region BandPlan object

        /// <summary>
        /// Writes Storage.TheBandPlan to a file named BandPlanRegion, then the region number, then
        /// .xml, after creating the folder. The region only picks the file name, so it must match
        /// the plan currently held in Storage; region 1 writes BandPlanRegion1.xml.
        /// </summary>
        public void SaveBandPlan(int region)
        {
            LogWriter.Write("FileManagement:SaveBandPlan started - Region : " + region, LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                if (!Directory.Exists(Constants.Log4OMFolder))
                {
                    Directory.CreateDirectory(Constants.Log4OMFolder);
                }

                this.ActualSaveBandPlan(region);
                LogWriter.Write("FileManagement:SaveBandPlan ended", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:SaveBandPlan", ex);
                throw;
            }
        }

        /// <summary>
        /// Returns the band plan for a region, preferring the user file over the shipped default.
        /// Errors that remain after the fallback are logged and rethrown.
        /// </summary>
        public BandPlan LoadBandPlan(int region)
        {
            LogWriter.Write("FileManagement:LoadBandPlan started - Region : " + region, LogWriter.Log4OmLogLevel.DEBUG);

            try
            {
                BandPlan result = this.ActualLoadBandPlan(region);
                LogWriter.Write("FileManagement:LoadBandPlan ended", LogWriter.Log4OmLogLevel.DEBUG);
                return result;
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:LoadBandPlan", ex);
                throw;
            }
        }

        private void ActualSaveBandPlan(int region)
        {
            try
            {
                System.IO.Stream pStream = File.Open(Constants.Log4OMFolder + "\\BandPlanRegion" + region + ".xml", FileMode.Create);
                XmlSerializer xmlSerializer = new XmlSerializer(typeof(BandPlan));
                xmlSerializer.Serialize(pStream, Storage.TheBandPlan);
                pStream.Close();
            }
            catch
            {
                throw;
            }
        }

        /// <summary>
        /// Tries BandPlanRegionN.xml when it exists, otherwise DefaultBandPlanRegionN.xml. If the
        /// user file fails to deserialize, the default is tried once. If the default was the first
        /// choice, or the retry also fails, the exception propagates. For region 2 with a corrupt
        /// BandPlanRegion2.xml, the result comes from DefaultBandPlanRegion2.xml, and the corrupt
        /// file stays on disk.
        /// </summary>
        private BandPlan ActualLoadBandPlan(int region)
        {
            FileStream myFileStream = null;
            bool externalFileName = false;
            try
            {
                string fileName = string.Empty;
                if (File.Exists(Constants.Log4OMFolder + "\\BandPlanRegion" + region + ".xml"))
                {
                    LogWriter.Write("FileManagement:LoadBandPlan File found:" + fileName, LogWriter.Log4OmLogLevel.DEBUG);
                    fileName = Constants.Log4OMFolder + "\\BandPlanRegion" + region + ".xml";
                    // This flag tells the catch whether a default file is still left to try.
                    externalFileName = true;
                }
                else
                {
                    fileName = Constants.Log4OMFolder + "\\DefaultBandPlanRegion" + region + ".xml";
                }

                XmlSerializer XmlSerializer = new XmlSerializer(typeof(BandPlan));

                myFileStream = new FileStream(fileName, FileMode.Open, FileAccess.Read);
                global::System.Xml.XmlReader myXmlReader = new XmlTextReader(myFileStream);
                BandPlan result = (BandPlan)XmlSerializer.Deserialize(myXmlReader);
                myFileStream.Close();
                return result;
            }
            catch
            {
                if (externalFileName)
                {
                    try
                    {
                        XmlSerializer defaultSerializer = new XmlSerializer(typeof(BandPlan));
                        myFileStream = new FileStream(Constants.Log4OMFolder + "\\DefaultBandPlanRegion" + region + ".xml", FileMode.Open, FileAccess.Read);
                        global::System.Xml.XmlReader defaultXmlReader = new XmlTextReader(myFileStream);
                        BandPlan defaultResult = (BandPlan)defaultSerializer.Deserialize(defaultXmlReader);
                        myFileStream.Close();
                        return defaultResult;
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write(ex);
                        throw;
                    }
                }

                // Reached when the default file itself was the one that failed; the original
                // exception is rethrown unchanged.
                throw;
            }
        }

        #endregion // BandPlan object

        #region Localization

        /// <summary>
        /// Writes Storage.TheResourceStrings to log4omLocalization.xml as XML, creating the program
        /// folder first.
        /// </summary>
        public void SaveLocalization()
        {
            LogWriter.Write("FileManagement:SaveLocalization START", LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                if (!Directory.Exists(Constants.Log4OMFolder))
                {
                    Directory.CreateDirectory(Constants.Log4OMFolder);
                }

                this.ActualSaveLocalization();
                LogWriter.Write("FileManagement:SaveLocalization END", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:SaveLocalization", ex);
                throw;
            }
        }

        /// <summary>
        /// Reads log4omLocalization.xml. There is no fallback object, so a missing or unreadable
        /// file is logged and thrown to the caller.
        /// </summary>
        public ResourceStrings LoadLocalization()
        {
            LogWriter.Write("FileManagement:LoadLocalization START", LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                ResourceStrings result = this.ActualLoadLocalization();
                LogWriter.Write("FileManagement:LoadLocalization END", LogWriter.Log4OmLogLevel.DEBUG);
                return result;
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:LoadLocalization", ex);
                throw;
            }
        }

        /// <summary>
        /// Errors are logged here only in debug mode, and SaveLocalization logs them again in every
        /// case.
        /// </summary>
        private void ActualSaveLocalization()
        {
            try
            {
                System.IO.Stream pStream = File.Open(Constants.Log4OMFolder + "\\log4omLocalization.xml", FileMode.Create);
                XmlSerializer xmlSerializer = new XmlSerializer(typeof(ResourceStrings));
                xmlSerializer.Serialize(pStream, Storage.TheResourceStrings);
                pStream.Close();
            }
            catch (Exception ex)
            {
                if (Storage.DebugMode)
                {
                    LogWriter.Write(ex);
                }

                throw;
            }
        }

        private ResourceStrings ActualLoadLocalization()
        {
            try
            {
                XmlSerializer XmlSerializer = new XmlSerializer(typeof(ResourceStrings));
                FileStream myFileStream = new FileStream(Constants.Log4OMFolder + "\\log4omLocalization.xml", FileMode.Open, FileAccess.Read);
                global::System.Xml.XmlReader myXmlReader = new XmlTextReader(myFileStream);
                ResourceStrings result = (ResourceStrings)XmlSerializer.Deserialize(myXmlReader);
                myFileStream.Close();
                return result;
            }
            catch
            {
                throw;
            }
        }

        #endregion // Localization

        #region Countries

        /// <summary>
        /// Returns an empty Countries when countries.xml is missing. Otherwise it deserializes the
        /// file, and parse errors are logged and rethrown.
        /// </summary>
        public Countries LoadCountries()
        {
            LogWriter.Write("FileManagement:LoadCountries started.", LogWriter.Log4OmLogLevel.DEBUG);

            if (File.Exists(Constants.Log4OMFolder + "\\countries.xml") == false)
            {
                LogWriter.Write("FileManagement:LoadCountries File not found:" + Constants.Log4OMFolder + "\\countries.xml", LogWriter.Log4OmLogLevel.INFO);
                return new Countries();
            }

            try
            {
                XmlSerializer XmlSerializer = new XmlSerializer(typeof(Countries));
                FileStream myFileStream = new FileStream(Constants.Log4OMFolder + "\\countries.xml", FileMode.Open, FileAccess.Read);
                global::System.Xml.XmlReader myXmlReader = new XmlTextReader(myFileStream);
                Countries result = (Countries)XmlSerializer.Deserialize(myXmlReader);
                myFileStream.Close();
                LogWriter.Write("FileManagement:LoadCountries " + result.CountryList.Count, LogWriter.Log4OmLogLevel.DEBUG);
                return result;
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:LoadCountries", ex);
                throw;
            }
        }

        /// <summary>
        /// Converts a keys-rooted XML file into Countries and writes it to countries.xml. No object
        /// in memory is updated, so LoadCountries has to be called to see the result. If no country
        /// was read, the existing file is left untouched.
        /// </summary>
        public void ImportCountries(string fileNameInput)
        {
            LogWriter.Write("FileManagement:ImportCountries started - " + fileNameInput, LogWriter.Log4OmLogLevel.DEBUG);
            Countries results = new Countries();

            try
            {
                XmlDocument myXmlDocument = new XmlDocument();
                myXmlDocument.Load(fileNameInput);

                XmlElement rootElement = myXmlDocument.DocumentElement;

                if ((rootElement == null) || (rootElement.Name != "keys"))
                {
                    throw new Exception("ImportCountries error- It's not a Countries xml file!");
                }

                XmlNode xmlNode = Functions.GetXmlNode(rootElement, "Keys");

                results.LastUpdate = Functions.GetXMLAttrib(xmlNode, "Key", "LastUpdate");

                foreach (XmlNode node in xmlNode.ChildNodes)
                {
                    Country country = new Country();

                    country.ArrlPrefix = Functions.GetXMLAttrib(node, "Country", "ArrlPfx");
                    country.Comment = Functions.GetXMLAttrib(node, "Country", "Comment");
                    country.Continent = Functions.GetXMLAttrib(node, "Country", "Continent");
                    country.CountryName = Functions.GetXMLAttrib(node, "Country", "Name");
                    country.CqZone = Functions.GetXMLAttrib(node, "Country", "CqZone");
                    country.Dxcc = Functions.GetXMLAttrib(node, "Country", "ADIF");
                    country.ItuZone = Functions.GetXMLAttrib(node, "Country", "ItuZone");
                    country.Latitude = Functions.GetXMLAttrib(node, "Country", "Latitude");
                    country.Longitude = Functions.GetXMLAttrib(node, "Country", "Longitude");
                    // Commas become semicolons and a leading semicolon is added, so each entry is
                    // preceded by a separator: K,W,N becomes ;K;W;N.
                    country.PrefixList = Functions.GetXMLAttrib(node, "Country", "PrefixesAndExceptions");
                    country.PrefixList = ";" + country.PrefixList.Replace(",", ";");
                    country.Status = Functions.GetXMLAttrib(node, "Country", "Status");
                    country.StartDate = Functions.GetXMLAttrib(node, "Country", "StartDate");
                    country.EndDate = Functions.GetXMLAttrib(node, "Country", "EndDate");

                    // Only the exact, case-sensitive status Current keeps Active as constructed;
                    // any other status sets it to false.
                    if (country.Status != "Current")
                    {
                        country.Active = false;
                    }

                    results.CountryList.Add(country);
                }

                LogWriter.Write("FileManagement:ImportCountries Countries created.", LogWriter.Log4OmLogLevel.TRACE);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:ImportCountries", ex);
                throw;
            }

            try
            {
                // An import that produced no countries doesn't overwrite the existing file.
                if (results.CountryList.Count > 0)
                {
                    LogWriter.Write("FileManagement:ImportCountries Saving results...", LogWriter.Log4OmLogLevel.TRACE);
                    System.IO.Stream pStream = File.Open(Constants.Log4OMFolder + "\\countries.xml", FileMode.Create);
                    XmlSerializer xmlSerializer = new XmlSerializer(typeof(Countries));
                    xmlSerializer.Serialize(pStream, results);
                    pStream.Close();
                    LogWriter.Write("FileManagement:ImportCountries results Saved", LogWriter.Log4OmLogLevel.TRACE);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:ImportCountries", ex);
                throw;
            }

            LogWriter.Write("FileManagement:ImportCountries ended.", LogWriter.Log4OmLogLevel.DEBUG);
        }

        /// <summary>
        /// Replaces countries.xml in the program folder with the given list as XML.
        /// </summary>
        public void SaveCountries(Countries countries)
        {
            LogWriter.Write("FileManagement:SaveCountries Start", LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                System.IO.Stream pStream = File.Open(Constants.Log4OMFolder + "\\countries.xml", FileMode.Create);
                XmlSerializer xmlSerializer = new XmlSerializer(typeof(Countries));
                xmlSerializer.Serialize(pStream, countries);
                pStream.Close();
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:SaveCountries", ex);
                throw;
            }

            LogWriter.Write("FileManagement:SaveCountries Ok", LogWriter.Log4OmLogLevel.DEBUG);
        }

        /// <summary>
        /// Writes the same XML form to a path chosen by the caller.
        /// </summary>
        public void SaveCountries(Countries countries, string fileName)
        {
            LogWriter.Write("FileManagement:SaveCountries started - " + fileName, LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                System.IO.Stream pStream = File.Open(fileName, FileMode.Create);
                XmlSerializer xmlSerializer = new XmlSerializer(typeof(Countries));
                xmlSerializer.Serialize(pStream, countries);
                pStream.Close();
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:SaveCountries", ex);
                throw;
            }

            LogWriter.Write("FileManagement:SaveCountries Ok", LogWriter.Log4OmLogLevel.DEBUG);
        }

        #endregion // Countries

        #region ViewConfiguration

        /// <summary>
        /// Writes the layout to ViewConfig followed by its ConfigType name and .xml, so each
        /// configuration type has its own user file. On the next load this file takes precedence
        /// over the Default file.
        /// </summary>
        public void SaveViewConfiguration(ViewConfigurations vc)
        {
            LogWriter.Write("FileManagement:SaveViewConfiguration - Configuration for " + vc.ConfigType.ToString() + " - START", LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                this.ActualSaveViewConfiguration(vc, Constants.Log4OMFolder + "\\ViewConfig" + vc.ConfigType.ToString() + ".xml");
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:SaveViewConfiguration", ex);
                throw;
            }

            LogWriter.Write("FileManagement:SaveViewConfiguration - Configuration for " + vc.ConfigType.ToString() + " - END", LogWriter.Log4OmLogLevel.DEBUG);
        }

        /// <summary>
        /// Normal entry point; force false allows one repair attempt when the user file can't be
        /// read.
        /// </summary>
        public ViewConfigurations LoadViewConfiguration(ConfigurationType configType)
        {
            return this.ActualLoadViewConfiguration(configType, false);
        }

        /// <summary>
        /// Picks the user file ViewConfigT.xml, else the shipped DefaultViewConfigT.xml, else an
        /// Init() layout tagged with configType. When the user file fails and force is false, it
        /// deletes that file and calls itself with force true, which can now find only the default.
        /// The forced call never retries, so recursion is at most one level deep, and every failure
        /// path returns an Init() layout rather than throwing.
        /// </summary>
        private ViewConfigurations ActualLoadViewConfiguration(ConfigurationType configType, bool force)
        {
            LogWriter.Write("FileManagement:ActualLoadViewConfiguration for " + configType.ToString(), LogWriter.Log4OmLogLevel.DEBUG);
            string fileName = string.Empty;
            bool externalFileName = false;

            try
            {
                if (File.Exists(Constants.Log4OMFolder + "\\ViewConfig" + configType.ToString() + ".xml"))
                {
                    fileName = Constants.Log4OMFolder + "\\ViewConfig" + configType.ToString() + ".xml";
                    externalFileName = true;
                }
                else
                {
                    LogWriter.Write("FileManagement:ActualLoadViewConfiguration file found", LogWriter.Log4OmLogLevel.TRACE);
                    if (!File.Exists(Constants.Log4OMFolder + "\\DefaultViewConfig" + configType.ToString() + ".xml"))
                    {
                        LogWriter.Write("FileManagement:ActualLoadViewConfiguration Default file not found", LogWriter.Log4OmLogLevel.TRACE);
                        ViewConfigurations dummyResult = new ViewConfigurations().Init();
                        dummyResult.ConfigType = configType;
                        // With neither file present, an Init() layout is returned directly and no
                        // file is written.
                        return dummyResult;
                    }
                    else
                    {
                        fileName = Constants.Log4OMFolder + "\\DefaultViewConfig" + configType.ToString() + ".xml";
                    }
                }

                ViewConfigurations result = this.DeserializeViewConfigurations(fileName, configType);

                if (result == null)
                {
                    throw new Exception("result == null");
                }

                LogWriter.Write("FileManagement:ActualLoadViewConfiguration completed", LogWriter.Log4OmLogLevel.DEBUG);
                return result;
            }
            catch (Exception ex)
            {
                // Only a user file that fails on the first attempt is deleted and retried. A
                // failing default, or a failure during the forced retry, falls through to the
                // Init() layout below.
                if (externalFileName && !force)
                {
                    LogWriter.Write("FileManagement:ActualLoadViewConfiguration exception - using default config", ex);
                    try
                    {
                        if (fileName.Contains("Config"))
                        {
                            File.Delete(fileName);
                        }

                        // The retry runs with force true, so another failure goes straight to the
                        // Init() layout instead of recursing again.
                        return this.ActualLoadViewConfiguration(configType, true);
                    }
                    catch (Exception ex1)
                    {
                        LogWriter.Write("FileManagement:ActualLoadViewConfiguration exception - using default config", ex1);
                        ViewConfigurations dummyResult = new ViewConfigurations().Init();
                        dummyResult.ConfigType = configType;
                        return dummyResult;
                    }
                }

                ViewConfigurations dummyResult1 = new ViewConfigurations().Init();
                dummyResult1.ConfigType = configType;
                return dummyResult1;
            }
        }

        /// <summary>
        /// Deleting the user file is enough to reset the layout, because the next load falls back
        /// to the default file or to Init(). Returns false only when the delete throws.
        /// </summary>
        public bool ResetViewConfiguration(ConfigurationType configType)
        {
            try
            {
                if (File.Exists(Constants.Log4OMFolder + "\\ViewConfig" + configType.ToString() + ".xml"))
                {
                    File.Delete(Constants.Log4OMFolder + "\\ViewConfig" + configType.ToString() + ".xml");
                }

                return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Creates the program folder if needed and replaces the file with the XML form of the
        /// layout.
        /// </summary>
        private void ActualSaveViewConfiguration(ViewConfigurations viewConfigurations, string fileName)
        {
            try
            {
                if (!Directory.Exists(Constants.Log4OMFolder))
                {
                    Directory.CreateDirectory(Constants.Log4OMFolder);
                }

                using (System.IO.Stream outStream = File.Open(fileName, FileMode.Create))
                {
                    XmlSerializer xmlSerializer = new XmlSerializer(typeof(ViewConfigurations));
                    xmlSerializer.Serialize(outStream, viewConfigurations);
                    outStream.Close();
                }
            }
            catch
            {
                throw;
            }
        }

        /// <summary>
        /// Reads a layout, stamps it with configType, then drops every column whose ColumnId is
        /// missing from a fresh Init() layout or whose default entry isn't Selectable. If anything
        /// was dropped, the pruned layout is saved through SaveViewConfiguration. That method
        /// always writes the user file, so pruning a default file creates a user file.
        /// </summary>
        private ViewConfigurations DeserializeViewConfigurations(string fileName, ConfigurationType configType)
        {
            try
            {
                XmlSerializer XmlSerializer = new XmlSerializer(typeof(ViewConfigurations));
                FileStream myFileStream = new FileStream(fileName, FileMode.Open, FileAccess.Read);
                global::System.Xml.XmlReader myXmlReader = new XmlTextReader(myFileStream);
                ViewConfigurations result = (ViewConfigurations)XmlSerializer.Deserialize(myXmlReader);
                // ConfigType comes from the argument rather than the file, so the save below
                // writes to the file for this type.
                result.ConfigType = configType;
                myFileStream.Close();

                try
                {
                    ViewConfigurations defaultConfig = new ViewConfigurations();
                    defaultConfig = defaultConfig.Init();
                    bool needToSave = false;

                    // Walking from the end means RemoveAt never shifts an index still to be
                    // visited. For five columns with bad entries at 4 and 1, the removal at 4
                    // leaves 0 to 3 in place, and the removal at 1 happens after 2 and 3 were
                    // already checked.
                    for (int i = result.Count - 1; i >= 0; i--)
                    {
                        ViewConfiguration vc = defaultConfig.GetById(result[i].ColumnId);

                        if (vc == null || !vc.Selectable)
                        {
                            var removedColumnId = result[i].ColumnId;
                            result.RemoveAt(i);
                            LogWriter.Write("FileManagement:DeserializeViewConfigurations Item removed - " + removedColumnId, LogWriter.Log4OmLogLevel.TRACE);
                            needToSave = true;
                        }
                    }

                    if (needToSave)
                    {
                        this.SaveViewConfiguration(result);
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write("FileManagement:DeserializeViewConfigurations " + fileName, ex);
                    throw;
                }

                return result;
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                throw;
            }
        }

        #endregion // ViewConfiguration

        #region LabelFormat

        /// <summary>
        /// Binary-serializes the label to Log4OMLabelFolder followed by its LabelName and .dat. The
        /// name is appended directly, so two labels with the same LabelName share one file.
        /// </summary>
        public void SaveLabelFormat(LabelFormat labelFormat)
        {
            LogWriter.Write("FileManagement:SaveLabelFormat completed", LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                this.ActualSaveLabelFormat(labelFormat, Constants.Log4OMLabelFolder + labelFormat.LabelName + ".dat");
                LogWriter.Write("FileManagement:SaveLabelFormat completed", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:SaveLabelFormat", ex);
                throw;
            }
        }

        /// <summary>
        /// Returns a new LabelFormat when the file is missing or can't be read; errors are logged,
        /// not rethrown.
        /// </summary>
        public LabelFormat LoadLabelFormat(string labelName)
        {
            try
            {
                LogWriter.Write("FileManagement:LoadLabelFormat", LogWriter.Log4OmLogLevel.DEBUG);
                if (File.Exists(Constants.Log4OMLabelFolder + labelName + ".dat") == false)
                {
                    LogWriter.Write("FileManagement:LoadLabelFormat File not found", LogWriter.Log4OmLogLevel.INFO);
                    return new LabelFormat();
                }

                LabelFormat result = this.ActualLoadLabelFormat(Constants.Log4OMLabelFolder + labelName + ".dat");

                LogWriter.Write("FileManagement:LoadLabelFormat completed", LogWriter.Log4OmLogLevel.DEBUG);
                return result;
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:LoadLabelFormat", ex);
                return new LabelFormat();
            }
        }

        /// <summary>
        /// Creates the label folder on demand and writes the object with BinaryFormatter, so
        /// reading it back requires the same LabelFormat type.
        /// </summary>
        private void ActualSaveLabelFormat(object labFormat, string fileName)
        {
            try
            {
                if (!Directory.Exists(Constants.Log4OMLabelFolder))
                {
                    Directory.CreateDirectory(Constants.Log4OMLabelFolder);
                }

                using (System.IO.Stream pStream = File.Open(fileName, FileMode.Create))
                {
                    BinaryFormatter bFormatter = new BinaryFormatter();
                    bFormatter.Serialize(pStream, labFormat);
                    pStream.Close();
                }
            }
            catch
            {
                throw;
            }
        }

        /// <summary>
        /// The cast fails if the file holds another type, and that error reaches LoadLabelFormat's
        /// catch.
        /// </summary>
        private LabelFormat ActualLoadLabelFormat(string fileName)
        {
            try
            {
                System.IO.Stream openFileStream = File.Open(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read);
                BinaryFormatter bFormatter = new BinaryFormatter();

                LabelFormat objectFromFile = (LabelFormat)bFormatter.Deserialize(openFileStream);
                openFileStream.Close();
                return objectFromFile;
            }
            catch
            {
                throw;
            }
        }
        #endregion // LabelFormat

        #region Awards

        /// <summary>
        /// Writes the award list as XML to AwardsList.dat, which is a different file from the
        /// AwardsList.csv that the award update downloads. The folder is not created here.
        /// </summary>
        public void SaveAwardList(BE.Awards awards)
        {
            LogWriter.Write("FileManagement:SaveAward START", LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                this.ActualSaveAward(awards, Constants.Log4OMFolder + "\\AwardsList.dat");
                LogWriter.Write("FileManagement:SaveAward END", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:SaveAward", ex);
                throw;
            }
        }

        /// <summary>
        /// A missing or unreadable AwardsList.dat yields an empty Awards object; errors are only
        /// logged.
        /// </summary>
        public BE.Awards LoadAwardList()
        {
            try
            {
                LogWriter.Write("FileManagement:LoadAward START", LogWriter.Log4OmLogLevel.DEBUG);
                if (File.Exists(Constants.Log4OMFolder + "\\AwardsList.dat") == false)
                {
                    LogWriter.Write("FileManagement:LoadAward File not found", LogWriter.Log4OmLogLevel.INFO);
                    return new BE.Awards();
                }

                BE.Awards result = this.ActualLoadAward(Constants.Log4OMFolder + "\\AwardsList.dat");

                LogWriter.Write("FileManagement:LoadAward END", LogWriter.Log4OmLogLevel.DEBUG);
                return result;
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:LoadAward", ex);
                return new BE.Awards();
            }
        }

        private void ActualSaveAward(object awards, string fileName)
        {
            try
            {
                using (System.IO.Stream pStream = File.Open(fileName, FileMode.Create))
                {
                    XmlSerializer xmlSerializer = new XmlSerializer(typeof(BE.Awards));
                    xmlSerializer.Serialize(pStream, awards);
                    pStream.Close();
                }
            }
            catch
            {
                throw;
            }
        }

        private BE.Awards ActualLoadAward(string fileName)
        {
            try
            {
                XmlSerializer XmlSerializer = new XmlSerializer(typeof(BE.Awards));
                FileStream myFileStream = new FileStream(Constants.Log4OMFolder + "\\AwardsList.dat", FileMode.Open, FileAccess.Read);
                global::System.Xml.XmlReader myXmlReader = new XmlTextReader(myFileStream);
                BE.Awards result = (BE.Awards)XmlSerializer.Deserialize(myXmlReader);
                myFileStream.Close();
                return result;
            }
            catch
            {
                throw;
            }
        }

        #endregion // Awards

        #region QueryParametersSet

        /// <summary>
        /// Saves the query set with BinaryFormatter to QueryParametersSet.dat, creating the program
        /// folder if needed.
        /// </summary>
        public void SaveQueryParametersSet(QueryParametersSet queryParametersSet)
        {
            LogWriter.Write("FileManagement:SaveQueryParametersSet START", LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                this.ActualSaveQueryParametersSet(queryParametersSet, Constants.Log4OMFolder + "\\QueryParametersSet.dat");
                LogWriter.Write("FileManagement:SaveQueryParametersSet END", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:SaveQueryParametersSet", ex);
                throw;
            }
        }

        /// <summary>
        /// Returns a new, empty QueryParametersSet when the file is missing or can't be read,
        /// logging any error.
        /// </summary>
        public QueryParametersSet LoadQueryParametersSet()
        {
            try
            {
                LogWriter.Write("FileManagement:LoadQueryParametersSet START", LogWriter.Log4OmLogLevel.DEBUG);
                if (!File.Exists(Constants.Log4OMFolder + "\\QueryParametersSet.dat"))
                {
                    LogWriter.Write("FileManagement:LoadQueryParametersSet File not found", LogWriter.Log4OmLogLevel.INFO);
                    return new QueryParametersSet();
                }

                QueryParametersSet result = this.ActualLoadQueryParametersSet(Constants.Log4OMFolder + "\\QueryParametersSet.dat");

                LogWriter.Write("FileManagement:LoadQueryParametersSet END", LogWriter.Log4OmLogLevel.DEBUG);
                return result;
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:LoadQueryParametersSet", ex);
                return new QueryParametersSet();
            }
        }

        private void ActualSaveQueryParametersSet(object queryParametersSet, string fileName)
        {
            try
            {
                if (!Directory.Exists(Constants.Log4OMFolder))
                {
                    Directory.CreateDirectory(Constants.Log4OMFolder);
                }

                using (System.IO.Stream pStream = File.Open(fileName, FileMode.Create))
                {
                    BinaryFormatter bFormatter = new BinaryFormatter();
                    bFormatter.Serialize(pStream, queryParametersSet);
                    pStream.Close();
                }
            }
            catch
            {
                throw;
            }
        }

        private QueryParametersSet ActualLoadQueryParametersSet(string fileName)
        {
            try
            {
                System.IO.Stream openFileStream = File.Open(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read);
                BinaryFormatter bFormatter = new BinaryFormatter();

                QueryParametersSet objectFromFile = (QueryParametersSet)bFormatter.Deserialize(openFileStream);
                openFileStream.Close();
                return objectFromFile;
            }
            catch
            {
                throw;
            }
        }

        #endregion // QueryParametersSet

        #region NetControlLog

        /// <summary>
        /// Lists the names of saved net control logs: every .log4om file in the net control folder,
        /// returned without folder or extension. A missing folder makes Directory.GetFiles throw,
        /// which is logged and yields an empty list.
        /// </summary>
        public List<string> LoadNetControlList()
        {
            List<string> result = new List<string>();

            try
            {
                string[] fileList = Directory.GetFiles(Constants.Log4OMNetControlFolder, "*.log4om");

                foreach (string fileName in fileList)
                {
                    result.Add(Path.GetFileNameWithoutExtension(fileName));
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                return new List<string>();
            }

            return result;
        }

        /// <summary>
        /// Deletes the named log's file if it exists. Any error is logged and swallowed, so the
        /// caller gets no signal that the delete failed.
        /// </summary>
        public void DeleteNetControl(string netControlName)
        {
            try
            {
                if (File.Exists(Constants.Log4OMNetControlFolder + netControlName + ".log4om"))
                {
                    File.Delete(Constants.Log4OMNetControlFolder + netControlName + ".log4om");
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Saves through ActualSaveNetControl, which requires a LogName; failures are logged and
        /// rethrown.
        /// </summary>
        public void SaveNetControl(NetControlLog netControl)
        {
            LogWriter.Write("FileManagement:SaveNetControl START", LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                this.ActualSaveNetControl(netControl);
                LogWriter.Write("FileManagement:SaveNetControl END", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:SaveNetControl", ex);
                throw;
            }
        }

        /// <summary>
        /// Loads a saved log by name and returns an object whose NetControlId is never empty. A
        /// missing or unreadable file yields a new log with a fresh Guid, and a loaded log with an
        /// empty id gets one. LogName is set from the argument, replacing whatever the file held.
        /// </summary>
        public NetControlLog LoadNetControl(string netControlName)
        {
            try
            {
                LogWriter.Write("FileManagement:LoadNetControl START", LogWriter.Log4OmLogLevel.DEBUG);
                if (!File.Exists(Constants.Log4OMNetControlFolder + netControlName.Trim() + ".log4om"))
                {
                    LogWriter.Write("FileManagement:LoadNetControl File not found", LogWriter.Log4OmLogLevel.INFO);
                    NetControlLog nc1 = new NetControlLog();
                    nc1.NetControlId = Guid.NewGuid();
                    return nc1;
                }

                NetControlLog result = this.ActualLoadNetControl(netControlName);
                result.LogName = netControlName;

                if (result.NetControlId == Guid.Empty)
                {
                    result.NetControlId = Guid.NewGuid();
                }

                LogWriter.Write("FileManagement:LoadNetControl END", LogWriter.Log4OmLogLevel.DEBUG);
                return result;
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:LoadNetControl", ex);
                NetControlLog nc = new NetControlLog();
                nc.NetControlId = Guid.NewGuid();
                return nc;
            }
        }

        /// <summary>
        /// Creates the net control folder, then requires a non-empty LogName, throwing before any
        /// file is written. The file name is the trimmed LogName plus .log4om, so names differing
        /// only in surrounding spaces share a file.
        /// </summary>
        private void ActualSaveNetControl(object netControl)
        {
            try
            {
                if (!Directory.Exists(Constants.Log4OMNetControlFolder))
                {
                    Directory.CreateDirectory(Constants.Log4OMNetControlFolder);
                }

                NetControlLog netControlToSave = (NetControlLog)netControl;

                if (string.IsNullOrEmpty(netControlToSave.LogName))
                {
                    throw new Exception("FileManagement:ActualSaveNetControl - LogName not founded");
                }

                using (System.IO.Stream pStream = File.Open(Constants.Log4OMNetControlFolder + netControlToSave.LogName.Trim() + ".log4om", FileMode.Create))
                {
                    XmlSerializer xmlSerializer = new XmlSerializer(typeof(NetControlLog));
                    xmlSerializer.Serialize(pStream, netControl);
                    pStream.Close();
                }
            }
            catch
            {
                throw;
            }
        }

        /// <summary>
        /// Opens the file and first tries to read a NetControlLog. If that fails, it reads a Log
        /// from the same reader and wraps it as the ListOfQso of a new NetControlLog. The finally
        /// closes the stream on every path and ignores errors from closing.
        /// </summary>
        private NetControlLog ActualLoadNetControl(string netControlName)
        {
            FileStream myFileStream = null;
            try
            {
                NetControlLog ncLog = null;

                myFileStream = new FileStream(Constants.Log4OMNetControlFolder + netControlName + ".log4om", FileMode.Open, FileAccess.Read);
                global::System.Xml.XmlReader myXmlReader = new XmlTextReader(myFileStream);

                try
                {
                    XmlSerializer xmlSerializer = new XmlSerializer(typeof(NetControlLog));
                    ncLog = (NetControlLog)xmlSerializer.Deserialize(myXmlReader);
                }
                catch
                {
                    //try to fix NetControlLog for old ones
                    try
                    {
                        ncLog = new NetControlLog();
                        XmlSerializer logSerializer = new XmlSerializer(typeof(Log));
                        ncLog.ListOfQso = (Log)logSerializer.Deserialize(myXmlReader);
                    }
                    catch
                    {
                        throw;
                    }
                }

                return ncLog;
            }
            catch
            {
                throw;
            }
            finally
            {
                try
                {
                    if (myFileStream != null)
                    {
                        myFileStream.Close();
                    }
                }
                catch
                {
                }
            }
        }

        #endregion // NetControlLog

        #region MostWanted

        /// <summary>
        /// Writes Storage.MostWantedRanking as XML to MostWantedRanking.dat, replacing the cache
        /// file.
        /// </summary>
        private void SaveMostWanted()
        {
            LogWriter.Write("FileManagement:SaveMostWanted START", LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                this.ActualSaveMostWanted(Storage.MostWantedRanking, Constants.Log4OMFolder + "\\MostWantedRanking.dat");

                LogWriter.Write("FileManagement:SaveMostWanted END", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:SaveMostWanted", ex);
                throw;
            }
        }

        /// <summary>
        /// Fills Storage.MostWantedRanking from the cached MostWantedRanking.dat. When no cache
        /// exists, it downloads from url, which also writes the cache. A read error leaves an empty
        /// ranking and does not trigger a download.
        /// </summary>
        public void LoadRanking(string url)
        {
            try
            {
                LogWriter.Write("FileManagement:LoadRanking START", LogWriter.Log4OmLogLevel.DEBUG);
                if (File.Exists(Constants.Log4OMFolder + "\\MostWantedRanking.dat") == false)
                {
                    LogWriter.Write("FileManagement:LoadRanking File not found", LogWriter.Log4OmLogLevel.INFO);
                    this.LoadRankingFromWeb(url);
                    return;
                }

                Storage.MostWantedRanking = this.ActualLoadMostWanted();

                LogWriter.Write("FileManagement:LoadRanking END", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:LoadRanking ", ex);
                Storage.MostWantedRanking = new MostWantedRanking();
            }
        }

        /// <summary>
        /// Downloads the ranking as text and parses entries of the form rank:dxcc. The wrapper
        /// DXCCRanking([ and ]); is removed, the rest is split on commas, and each piece loses its
        /// [ characters before being split on the colon. For example, DXCCRanking([1:5,2:7]);
        /// yields ranks 1 and 2 for entities 5 and 7.
        /// </summary>
        public void LoadRankingFromWeb(string URL)
        {
            try
            {
                // The ranking is reset before the download, so a failed download leaves Storage
                // with an empty ranking and the cache file unchanged.
                Storage.MostWantedRanking = new MostWantedRanking();

                string tempString = string.Empty;

                using (WebClient myWebClient = new WebClient())
                {
                    tempString = myWebClient.DownloadString(URL);
                }

                tempString = tempString.Replace("DXCCRanking([", string.Empty).Replace("]);", string.Empty);

                foreach (string rankString in tempString.Split(','))
                {
                    try
                    {
                        // Removing [ lets an entry written as [1:5 parse the same as 1:5. A piece
                        // whose numbers don't parse throws, and only that entry is dropped by the
                        // empty catch.
                        string[] passString = rankString.Replace("[", string.Empty).Split(':');
                        MostWantedRank line = new MostWantedRank();
                        line.Ranking = int.Parse(passString[0].ToString());
                        line.Dxcc = int.Parse(passString[1].ToString());
                        // Entries from the web carry no emission type and are stored as NONE.
                        line.Emission = BandPlanEmissionTypeEnum.NONE;

                        Storage.MostWantedRanking.Add(line);
                    }
                    catch
                    {
                    }
                }

                // Saving here makes the next LoadRanking use the cache instead of downloading
                // again.
                this.SaveMostWanted();
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void ActualSaveMostWanted(object mostWantedRanking, string fileName)
        {
            try
            {
                using (System.IO.Stream pStream = File.Open(fileName, FileMode.Create))
                {
                    XmlSerializer xmlSerializer = new XmlSerializer(typeof(MostWantedRanking));
                    xmlSerializer.Serialize(pStream, mostWantedRanking);
                    pStream.Close();
                }
            }
            catch
            {
                throw;
            }
        }

        private MostWantedRanking ActualLoadMostWanted()
        {
            try
            {
                XmlSerializer XmlSerializer = new XmlSerializer(typeof(MostWantedRanking));
                FileStream myFileStream = new FileStream(Constants.Log4OMFolder + "\\MostWantedRanking.dat", FileMode.Open, FileAccess.Read);
                global::System.Xml.XmlReader myXmlReader = new XmlTextReader(myFileStream);
                MostWantedRanking result = (MostWantedRanking)XmlSerializer.Deserialize(myXmlReader);
                myFileStream.Close();
                return result;
            }
            catch
            {
                throw;
            }
        }

        #endregion // MostWanted

        #region RegularExpressionFilters Object

        /// <summary>
        /// Saves Storage.RegExpFilters with BinaryFormatter to RegExpFilters.dat; SaveConfig also
        /// calls this after writing Config.dat.
        /// </summary>
        public void SaveRegExpFilters()
        {
            LogWriter.Write("FileManagement:SaveRegExpFilters START", LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                this.ActualSaveRegExpFilters(Storage.RegExpFilters);
                LogWriter.Write("FileManagement:SaveRegExpFilters END", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:SaveRegExpFilters", ex);
                throw;
            }
        }

        /// <summary>
        /// Loads the filters into Storage and gives any rule with an empty RuleId a new Guid; those
        /// ids exist only in memory until the next save. Any error leaves Storage with an empty
        /// filter set.
        /// </summary>
        public void LoadRegExpFilters()
        {
            try
            {
                LogWriter.Write("FileManagement:LoadRegExpFilters START", LogWriter.Log4OmLogLevel.DEBUG);

                Storage.RegExpFilters = this.ActualLoadRegExpFilters();
                foreach (RegularExpressionFilter rule in Storage.RegExpFilters)
                {
                    if (rule.RuleId == Guid.Empty)
                    {
                        rule.RuleId = Guid.NewGuid();
                    }
                }
                LogWriter.Write("FileManagement:LoadRegExpFilters END", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:LoadRegExpFilters", ex);

                Storage.RegExpFilters = new RegularExpressionFilters();
            }
        }

        private void ActualSaveRegExpFilters(object regExpFilters)
        {
            try
            {
                using (System.IO.Stream pStream = File.Open(Constants.Log4OMFolder + "\\RegExpFilters.dat", FileMode.Create))
                {
                    BinaryFormatter bFormatter = new BinaryFormatter();
                    bFormatter.Serialize(pStream, regExpFilters);
                    pStream.Close();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                throw;
            }
        }

        /// <summary>
        /// Prefers RegExpFilters.dat and falls back to DefaultRegExpFilters.dat, returning an empty
        /// set when neither exists. A user file that can't be deserialized is deleted, and the
        /// default is read in its place.
        /// </summary>
        private RegularExpressionFilters ActualLoadRegExpFilters()
        {
            try
            {
                string fileName = string.Empty;

                if (File.Exists(Constants.Log4OMFolder + "\\RegExpFilters.dat"))
                {
                    fileName = Constants.Log4OMFolder + "\\RegExpFilters.dat";
                    LogWriter.Write("FileManagement:ActualLoadRegExpFilters Configuration File", LogWriter.Log4OmLogLevel.TRACE);

                    try
                    {
                        using (System.IO.Stream configFileStream = File.Open(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read))
                        {
                            BinaryFormatter configFormatter = new BinaryFormatter();
                            RegularExpressionFilters configFromFile = (RegularExpressionFilters)configFormatter.Deserialize(configFileStream);
                            configFileStream.Close();
                            return configFromFile;
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write(ex);
                        // If the user file is deleted and no default exists, fileName still names
                        // the deleted file, so the File.Open below throws. LoadRegExpFilters then
                        // ends with an empty filter set.
                        File.Delete(fileName);

                        if (File.Exists(Constants.Log4OMFolder + "\\DefaultRegExpFilters.dat"))
                        {
                            fileName = Constants.Log4OMFolder + "\\DefaultRegExpFilters.dat";
                            LogWriter.Write("FileManagement:ActualLoadRegExpFilters Default File", LogWriter.Log4OmLogLevel.TRACE);
                        }
                    }
                }
                else
                {
                    if (File.Exists(Constants.Log4OMFolder + "\\DefaultRegExpFilters.dat"))
                    {
                        fileName = Constants.Log4OMFolder + "\\DefaultRegExpFilters.dat";
                        LogWriter.Write("FileManagement:ActualLoadRegExpFilters Default File", LogWriter.Log4OmLogLevel.TRACE);
                    }
                    else
                    {
                        LogWriter.Write("FileManagement:ActualLoadRegExpFilters File not found", LogWriter.Log4OmLogLevel.INFO);
                        return new RegularExpressionFilters();
                    }
                }

                FileStream openFileStream = File.Open(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read);
                using (openFileStream)
                {
                    BinaryFormatter bFormatter = new BinaryFormatter();

                    RegularExpressionFilters objectFromFile = (RegularExpressionFilters)bFormatter.Deserialize(openFileStream);
                    openFileStream.Close();
                    return objectFromFile;
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                throw;
            }
        }

        #endregion // RegularExpressionFilters Object

        #region File

        /// <summary>
        /// Returns the file's lines, each trimmed, in order. A missing file or any read error gives
        /// an empty list, so callers can't tell an empty file from a failure. The reader is closed
        /// in finally on every path.
        /// </summary>
        public List<string> LoadTextFile(string fileName)
        {
            StreamReader sr = null;
            try
            {
                List<string> tempList = new List<string>();
                LogWriter.Write("FileManagement:LoadTextFile - " + fileName, LogWriter.Log4OmLogLevel.DEBUG);
                if (!File.Exists(fileName))
                {
                    LogWriter.Write("FileManagement:LoadTextFile - not found " + fileName, LogWriter.Log4OmLogLevel.INFO);
                    return new List<string>();
                }

                sr = new StreamReader(fileName);
                string currentLine;

                while ((currentLine = sr.ReadLine()) != null)
                {
                    tempList.Add(currentLine.Trim());
                }

                LogWriter.Write("FileManagement:LoadTextFile completed", LogWriter.Log4OmLogLevel.DEBUG);
                return tempList;
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:LoadTextFile", ex);
                return new List<string>();
            }
            finally
            {
                if (sr != null)
                {
                    sr.Close();
                }
            }
        }

        /// <summary>
        /// Builds a dictionary from lines that contain exactly one splitChar, without trimming
        /// either side: a|b gives key a and value b, while a|b|c or a line without the separator is
        /// skipped. A repeated key makes Dictionary.Add throw, and the catch then returns an empty
        /// dictionary, discarding every entry read so far.
        /// </summary>
        public Dictionary<string, string> LoadTextFileAsDictionary(string fileName, char splitChar)
        {
            StreamReader sr = null;
            try
            {
                Dictionary<string, string> entries = new Dictionary<string, string>();
                LogWriter.Write("FileManagement:LoadTextFileAsDictionary - " + fileName, LogWriter.Log4OmLogLevel.DEBUG);
                if (!File.Exists(fileName))
                {
                    LogWriter.Write("FileManagement:LoadTextFileAsDictionary - not found " + fileName, LogWriter.Log4OmLogLevel.INFO);
                    return new Dictionary<string, string>();
                }

                sr = new StreamReader(fileName);
                string currentLine;
                string[] splitString;

                while ((currentLine = sr.ReadLine()) != null)
                {
                    splitString = currentLine.Split(splitChar);
                    if (splitString.Length == 2)
                    {
                        entries.Add(splitString[0], splitString[1]);
                    }
                }

                LogWriter.Write("FileManagement:LoadTextFileAsDictionary completed", LogWriter.Log4OmLogLevel.DEBUG);
                return entries;
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:LoadTextFileAsDictionary", ex);
                return new Dictionary<string, string>();
            }
            finally
            {
                if (sr != null)
                {
                    sr.Close();
                }
            }
        }

        /// <summary>
        /// Writes one line per entry as key, splitChar, value, replacing the file; errors are
        /// logged and not rethrown. When read back with LoadTextFileAsDictionary, any entry whose
        /// key or value contains splitChar is lost.
        /// </summary>
        public void WriteTextFileFromDictionary(string fileName, char splitChar, Dictionary<string, string> entries)
        {
            try
            {
                LogWriter.Write("FileManagement:WriteTextFileFromDictionary - " + fileName, LogWriter.Log4OmLogLevel.DEBUG);
                using (StreamWriter sw = new StreamWriter(fileName))
                {
                    foreach (KeyValuePair<string, string> line in entries)
                    {
                        sw.WriteLine(line.Key + splitChar + line.Value);
                    }
                }

                LogWriter.Write("FileManagement:WriteTextFileFromDictionary completed", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:WriteTextFileFromDictionary", ex);
            }
        }

        /// <summary>
        /// Writes each string on its own line, replacing the file; errors are only logged.
        /// </summary>
        public void WriteTextFileFromList(string fileName, List<string> tempList)
        {
            try
            {
                LogWriter.Write("FileManagement:WriteTextFileFromList - " + fileName, LogWriter.Log4OmLogLevel.DEBUG);
                using (StreamWriter sw = new StreamWriter(fileName))
                {
                    foreach (string l in tempList)
                    {
                        sw.WriteLine(l);
                    }
                }

                LogWriter.Write("FileManagement:WriteTextFileFromList completed", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:WriteTextFileFromList", ex);
            }
        }

        /// <summary>
        /// Returns the whole file as one string, or an empty string when the file is missing or
        /// can't be read.
        /// </summary>
        public string LoadFile(string fileName)
        {
            StreamReader sr = null;
            try
            {
                string tempString = string.Empty;
                LogWriter.Write("FileManagement:LoadFile - " + fileName, LogWriter.Log4OmLogLevel.DEBUG);
                if (!File.Exists(fileName))
                {
                    LogWriter.Write("FileManagement:LoadFile - not found " + fileName, LogWriter.Log4OmLogLevel.INFO);
                    return string.Empty;
                }

                sr = new StreamReader(fileName);
                tempString = sr.ReadToEnd();

                LogWriter.Write("FileManagement:LoadFile completed", LogWriter.Log4OmLogLevel.DEBUG);
                return tempString;
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:LoadFile", ex);
                return string.Empty;
            }
            finally
            {
                if (sr != null)
                {
                    sr.Close();
                }
            }
        }
        #endregion

        #region SOTA Database

        /// <summary>
        /// Builds a SotaDatabase from SotaSummitList.csv and SotaAssociations.csv, both read
        /// through LoadTextFile, so a missing file just gives no rows. Each summit line has the
        /// commas inside its quoted fields removed and its quotes stripped, and it must then split
        /// into exactly 18 fields. A bad line is logged and skipped. An error in the association
        /// step is logged, and the summits already read are still returned.
        /// </summary>
        public SotaDatabase LoadSotaDatabase()
        {
            string[] lineSplitString;
            Summit summit;
            int index, firstIndex, lastIndex;
            string mLine;
            SotaDatabase sotaDatabase = new SotaDatabase();

            try
            {
                LogWriter.Write("FileManagement:LoadSotaDatabase start", LogWriter.Log4OmLogLevel.DEBUG);

                // Load Summit List
                List<string> lst = this.LoadTextFile(Constants.Log4OMFolder + "\\SotaSummitList.csv");
                foreach (string mString in lst)
                {
                    try
                    {
                        // Skips empty lines, the header row starting with SUMMITCODE, and lines
                        // starting with V1, comparing in upper case.
                        if (string.IsNullOrEmpty(mString) || mString.ToUpper().StartsWith("SUMMITCODE,") || mString.ToUpper().StartsWith("V1"))
                        {
                            continue;
                        }

                        // Collects the start and end position of each quoted field, keyed by the
                        // opening quote. For X,"a,b",c the single pair is 2 to 6.
                        Dictionary<int, int> myIndexes = new Dictionary<int, int>();
                        firstIndex = 0;
                        lastIndex = 0;
                        index = 0;
                        do
                        {
                            // Each pass finds the next quote at or after index, then its closing
                            // quote, and moves index past it. The loop ends when no quote remains
                            // after index.
                            if (mString.IndexOf('"', index) > 0)
                            {
                                firstIndex = mString.IndexOf('"', index);
                                index = firstIndex;
                                lastIndex = mString.IndexOf('"', index + 1);

                                // A quote with no partner gives lastIndex -1, which fails this
                                // test, so no pair is recorded for it.
                                if (lastIndex > firstIndex)
                                {
                                    myIndexes.Add(firstIndex, lastIndex);
                                }

                                index = lastIndex + 1;
                            }
                        }
                        while (mString.IndexOf('"', index) > 0);

                        // The quoted fields are cleared last to first, so a removal never moves
                        // the indexes of a field still to be cleared.
                        mLine = mString;
                        foreach (KeyValuePair<int, int> myIndex in myIndexes.OrderByDescending(i => i.Key))
                        {
                            // Each step removes the first comma after the opening quote and
                            // shortens the examined span by one, matching the shift the removal
                            // causes. For X,"a,b",c the span "a,b contains a comma, which is
                            // removed to give X,"ab",c; the next span "ab has none, so the loop
                            // stops.
                            for (int j = myIndex.Value; mLine.Substring(myIndex.Key, j - myIndex.Key).Contains(","); j--)
                            {
                                mLine = mLine.Remove(mLine.IndexOf(",", myIndex.Key), 1);
                            }
                        }

                        // With the quotes removed, X,"ab",c splits into three fields, so only
                        // commas outside quotes separate fields.
                        lineSplitString = mLine.Replace("\"", string.Empty).Split(',');

                        // Only fields 0 to 4, 6, 7 and 10 to 13 are read, but a line must still
                        // have all 18.
                        if (lineSplitString.Length != 18)
                        {
                            // Not a valid line -> Next Summit
                            continue;
                        }

                        summit = new Summit();

                        summit.SummitCode = lineSplitString[0].Trim();
                        summit.AssociationName = lineSplitString[1].Trim();
                        summit.RegionName = lineSplitString[2].Trim();
                        summit.SummitName = lineSplitString[3].Trim();

                        int altitude = 0;
                        if (int.TryParse(lineSplitString[4].Trim(), out altitude))
                        {
                            summit.Altitude = altitude;
                        }

                        decimal longitude = 0;
                        // Dot decimals from the file are rewritten to the current culture's
                        // separator before decimal.TryParse, which parses with the current
                        // culture. Under a comma-decimal culture, 1.5 becomes 1,5 and parses as
                        // one and a half. Column 6 goes to Longitude and column 7 to Latitude.
                        if (decimal.TryParse(lineSplitString[6].Trim().Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator), out longitude))
                        {
                            summit.Longitude = longitude;
                        }

                        decimal latitude = 0;
                        if (decimal.TryParse(lineSplitString[7].Trim().Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator), out latitude))
                        {
                            summit.Latitude = latitude;
                        }

                        decimal points = 0;
                        if (decimal.TryParse(lineSplitString[10].Trim().Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator), out points))
                        {
                            summit.Points = points;
                        }

                        decimal bonusPoints = 0;
                        if (decimal.TryParse(lineSplitString[11].Trim().Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator), out bonusPoints))
                        {
                            summit.BonusPoints = bonusPoints;
                        }

                        // ValidFrom and ValidTo are set only when the text parses, so an
                        // unparsable date leaves Summit's own default. The value placed in
                        // dateTime before TryParse is overwritten by the out parameter either way.
                        DateTime dateTime = DateTime.MinValue;
                        if (DateTime.TryParse(lineSplitString[12].Trim(), out dateTime))
                        {
                            summit.ValidFrom = dateTime;
                        }

                        dateTime = DateTime.MaxValue;
                        if (DateTime.TryParse(lineSplitString[13].Trim(), out dateTime))
                        {
                            summit.ValidTo = dateTime;
                        }

                        sotaDatabase.Add(summit);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write(ex);
                    }
                }

                // Load Association List
                List<string> listOfAssociation = this.LoadTextFile(Constants.Log4OMFolder + "\\SotaAssociations.csv");
                Dictionary<string, string> dictionaryOfAssociation = new Dictionary<string, string>();

                foreach (string association in listOfAssociation)
                {
                    // Association lines use ; as separator and need exactly two parts. A duplicate
                    // code makes Add throw into the outer catch, so SetAssociations is not called,
                    // while the summits read above are still returned.
                    string[] stringSplitted = association.Split(';');
                    if (stringSplitted.Length == 2)
                    {
                        dictionaryOfAssociation.Add(stringSplitted[0].ToString().Trim(), stringSplitted[1].ToString().Trim());
                    }
                }

                sotaDatabase.SetAssociations(dictionaryOfAssociation);
            }
            catch (Exception e)
            {
                LogWriter.Write(e);
            }

            LogWriter.Write("FileManagement:LoadSotaDatabase completed", LogWriter.Log4OmLogLevel.DEBUG);
            return sotaDatabase;
        }

        /// <summary>
        /// Downloads the associations file and the summit list synchronously, each into its own csv
        /// file and inside its own try, so a failure in one is logged and doesn't stop the other.
        /// After the summit download, the files are parsed again with LoadSotaDatabase. The report
        /// argument, not the report field, decides whether a popup appears, and the popup is raised
        /// even if both downloads failed.
        /// </summary>
        public void UpdateSota(string sotaAssociationsUrl, string summitListUrl, bool report)
        {
            // Update Associations
            try
            {
                LogWriter.Write("FileManagement:UpdateSota Association start", LogWriter.Log4OmLogLevel.DEBUG);
                Uri associationUrl = new Uri(sotaAssociationsUrl);
                LogWriter.Write("FileManagement:ImportClublogDatabaseFromWeb Downloading " + sotaAssociationsUrl, LogWriter.Log4OmLogLevel.TRACE);
                WebRequest webRequest = WebRequest.Create(associationUrl);
                WebResponse webResponse = webRequest.GetResponse();
                Stream webStream = webResponse.GetResponseStream();
                LogWriter.Write("FileManagement:ImportLoTWDatabaseFromWeb Downloading Terminated. Stream Size = ", LogWriter.Log4OmLogLevel.TRACE);

                using (Stream destination = File.Create(Constants.Log4OMFolder + "\\SotaAssociations.csv"))
                {
                    // 0x2000 is 8192 bytes, the same chunk size as the LoTW download.
                    byte[] buff = new byte[0x2000];
                    int length;
                    while ((length = webStream.Read(buff, 0, buff.Length)) > 0)
                    {
                        destination.Write(buff, 0, length);
                    }
                }

                LogWriter.Write("FileManagement:UpdateSota Association terminated.", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:UpdateSota", ex);
            }

            // Update Summit
            try
            {
                LogWriter.Write("FileManagement:UpdateSota Summit start", LogWriter.Log4OmLogLevel.DEBUG);
                Uri summitUrl = new Uri(summitListUrl);
                LogWriter.Write("FileManagement:ImportClublogDatabaseFromWeb Downloading " + summitListUrl, LogWriter.Log4OmLogLevel.TRACE);
                WebRequest webRequest = WebRequest.Create(summitUrl);
                WebResponse webResponse = webRequest.GetResponse();
                Stream webStream = webResponse.GetResponseStream();
                LogWriter.Write("FileManagement:ImportLoTWDatabaseFromWeb Downloading Terminated. Stream Size = ", LogWriter.Log4OmLogLevel.TRACE);

                using (Stream destination = File.Create(Constants.Log4OMFolder + "\\SotaSummitList.csv"))
                {
                    byte[] buff = new byte[0x2000];
                    int length;
                    while ((length = webStream.Read(buff, 0, buff.Length)) > 0)
                    {
                        destination.Write(buff, 0, length);
                    }
                }

                this.LoadSotaDatabase();
                LogWriter.Write("FileManagement:UpdateSota Association terminated.", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:UpdateSota", ex);
            }

            if (report)
            {
                Storage.RaisePopupMessage("Sota data updated", "Sota");
            }
        }

        #endregion

        #region Activation

        /// <summary>
        /// Saves to the awards folder, using the program code as the file name with an .xml
        /// extension.
        /// </summary>
        public void SaveXmlActivation(QsoActivationProgram activation)
        {
            this.SaveXmlActivation(activation, Constants.Log4OMAwardsFolder + "\\" + activation.ActivationProgramCode + ".xml");
        }

        /// <summary>
        /// Stamps LastUpdate with the current UTC time before writing. UpdateActivationList
        /// compares LastUpdate with the dates in the downloaded award list, so saving marks the
        /// program as current as of now.
        /// </summary>
        public void SaveXmlActivation(QsoActivationProgram activation, string fileName)
        {
            LogWriter.Write("FileManagement:SaveXmlActivation start-" + activation.ActivationProgramCode + " - program name " + activation.ActivationProgramDescription, LogWriter.Log4OmLogLevel.DEBUG);

            try
            {
                activation.LastUpdate = DateTime.UtcNow;

                this.ActualSaveXmlActivation(activation, fileName);

                LogWriter.Write("FileManagement:SaveXmlActivation ended - file - " + fileName, LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:SaveXmlActivation file has an error. " + fileName, ex);
                throw;
            }
        }

        /// <summary>
        /// Stamps LastUpdate with UTC now and hands the program to ActivationManagement, which
        /// decides how it is stored.
        /// </summary>
        public void SaveActivation(QsoActivationProgram activations)
        {
            LogWriter.Write("FileManagement:SaveActivation start-" + activations.ActivationProgramCode + " - program name " + activations.ActivationProgramDescription, LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                activations.LastUpdate = DateTime.UtcNow;
                ActivationManagement am = new ActivationManagement();
                am.SaveActivation(activations);
                LogWriter.Write("FileManagement:SaveActivation ended", LogWriter.Log4OmLogLevel.DEBUG);
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:SaveActivation", ex);
                throw;
            }
        }

        /// <summary>
        /// Returns null instead of throwing when the file can't be read, so callers must check for
        /// null, as the award update does. FilePath records where the program was loaded from.
        /// </summary>
        public QsoActivationProgram LoadXmlActivation(string fileName)
        {
            try
            {
                LogWriter.Write("FileManagement:LoadXmlActivation START - fileName " + fileName, LogWriter.Log4OmLogLevel.DEBUG);
                QsoActivationProgram result = null;
                try
                {
                    result = this.ActualLoadXmlActivation(fileName);
                    result.FilePath = fileName;
                }
                catch (Exception ex)
                {
                    LogWriter.Write("FileManagement:LoadXmlActivation error in Loading XML Activation File " + fileName, ex);
                }

                LogWriter.Write("FileManagement:LoadXmlActivation END", LogWriter.Log4OmLogLevel.DEBUG);
                return result;
            }
            catch (Exception ex)
            {
                LogWriter.Write("FileManagement:LoadXmlActivation", ex);
                return null;
            }
        }

        private void ActualSaveXmlActivation(QsoActivationProgram activation, string fileName)
        {
            try
            {
                if (!Directory.Exists(Constants.Log4OMAwardsFolder))
                {
                    Directory.CreateDirectory(Constants.Log4OMAwardsFolder);
                }

                System.IO.Stream pStream = File.Open(fileName, FileMode.Create);
                XmlSerializer xmlSerializer = new XmlSerializer(typeof(QsoActivationProgram));
                xmlSerializer.Serialize(pStream, activation);
                pStream.Close();
            }
            catch
            {
                throw;
            }
        }

        /// <summary>
        /// Activation codes are trimmed and upper-cased on load, so comparisons against them can
        /// use upper-case keys.
        /// </summary>
        private QsoActivationProgram ActualLoadXmlActivation(string fileName)
        {
            try
            {
                XmlSerializer XmlSerializer = new XmlSerializer(typeof(QsoActivationProgram));

                FileStream myFileStream = new FileStream(fileName, FileMode.Open, FileAccess.Read);
                global::System.Xml.XmlReader myXmlReader = new XmlTextReader(myFileStream);
                QsoActivationProgram result = (QsoActivationProgram)XmlSerializer.Deserialize(myXmlReader);
                myFileStream.Close();

                foreach (QsoActivation qsoAct in result.QsoActivationItems)
                {
                    qsoAct.ActivationCode = qsoAct.ActivationCode.Trim().ToUpper();
                }

                return result;
            }
            catch
            {
                throw;
            }
        }

        /// <summary>
        /// Refreshes award packages in three asynchronous steps. First awardList is downloaded to
        /// AwardsList.csv. The completion handler then compares that list with
        /// Storage.TheActivationProgramList, and a BackgroundWorker downloads and installs each new
        /// or newer package. UpdateActivationWorker finally raises the popup if requested and
        /// reloads the program list into Storage. This method returns once the first download has
        /// started, and errors in later steps are only logged.
        /// </summary>
        public void UpdateActivationList(string awardList, string awardDownload, bool report)
        {
            try
            {
                this.report = report;

                LogWriter.Write("FileManagement:UpdateActivationList START", LogWriter.Log4OmLogLevel.DEBUG);

                // TrimEnd followed by one slash gives exactly one trailing slash: base, base/ and
                // base// all become base/.
                this.downloadUrl = awardDownload.TrimEnd('/') + "/";

                WebClient webClient = new WebClient();

                webClient.DownloadFileCompleted += (sender, e) =>
                {
                    try
                    {
                        LogWriter.Write("FileManagement:UpdateActivationList completed", LogWriter.Log4OmLogLevel.DEBUG);

                        // Each list line is name|date. The name, with backslashes and .log4om
                        // removed and upper-cased, is matched against ActivationProgramCode. The
                        // date part, with .xml removed, is converted by Functions.ConvertDateTime.
                        Dictionary<string, string> awardDictionary = this.LoadTextFileAsDictionary(Constants.Log4OMFolder + "\\AwardsList.csv", '|');
                        List<string> updateList = new List<string>();
                        foreach (KeyValuePair<string, string> files in awardDictionary)
                        {
                            bool isPresent = false;
                            foreach (QsoActivationProgram qsoActProgram in Storage.TheActivationProgramList)
                            {
                                // A program is queued when a local one has that code but its
                                // LastUpdate is older than the list date, or when no local program
                                // has that code. An entry whose local program was updated after
                                // the list date is left alone.
                                if (qsoActProgram.ActivationProgramCode == files.Key.Replace("\\", string.Empty).Replace(".log4om", string.Empty).ToUpper())
                                {
                                    isPresent = true;
                                    if (qsoActProgram.LastUpdate < Functions.ConvertDateTime(files.Value.Replace(".xml", string.Empty)))
                                    {
                                        LogWriter.Write("FileManagement:UpdateActivationList updating " + files.Key, LogWriter.Log4OmLogLevel.DEBUG);
                                        updateList.Add(files.Key);
                                    }
                                }
                            }

                            if (!isPresent)
                            {
                                LogWriter.Write("FileManagement:UpdateActivationList new program founded " + files.Key, LogWriter.Log4OmLogLevel.DEBUG);
                                updateList.Add(files.Key);
                            }
                        }

                        if (updateList.Count > 0)
                        {
                            LogWriter.Write("FileManagement:UpdateActivationList start downloading updates...", LogWriter.Log4OmLogLevel.DEBUG);

                            // The worker receives the queued names as its argument and processes
                            // them off this handler.
                            BackgroundWorker updateWorker = new BackgroundWorker();

                            updateWorker.DoWork += (a, b) =>
                            {
                                try
                                {
                                    List<string> listOfExtension = (List<string>)b.Argument;

                                    if (!Directory.Exists(Constants.Log4OMTemporaryFolder))
                                    {
                                        Directory.CreateDirectory(Constants.Log4OMTemporaryFolder);
                                    }

                                    foreach (string modifiedFile in listOfExtension)
                                    {
                                        // Names come from the downloaded list and are joined
                                        // directly onto the temporary folder. A name is skipped
                                        // when either the extracted path or the .log4om path would
                                        // resolve outside that folder; a name such as ..\x
                                        // resolves to the folder's parent and is skipped.
                                        if (!IsInsideFolder(Constants.Log4OMTemporaryFolder, Constants.Log4OMTemporaryFolder + modifiedFile)
                                            || !IsInsideFolder(Constants.Log4OMTemporaryFolder, Constants.Log4OMTemporaryFolder + modifiedFile + ".log4om"))
                                        {
                                            LogWriter.Write("FileManagement:UpdateActivationList invalid file name skipped " + modifiedFile, LogWriter.Log4OmLogLevel.INFO);
                                            continue;
                                        }

                                        try
                                        {
                                            LogWriter.Write("FileManagement:UpdateActivationList start downloading " + this.downloadUrl + modifiedFile + "...", LogWriter.Log4OmLogLevel.DEBUG);
                                            WebClient myWebClient = new WebClient();
                                            // Each package is downloaded as name.log4om from
                                            // downloadUrl, gunzipped into the temporary folder
                                            // under the bare name, and then read as activation
                                            // XML.
                                            myWebClient.DownloadFile(new Uri(this.downloadUrl + modifiedFile + ".log4om"), Constants.Log4OMTemporaryFolder + modifiedFile + ".log4om");
                                            LogWriter.Write("FileManagement:UpdateActivationList download ended " + Constants.Log4OMTemporaryFolder + modifiedFile + ".log4om", LogWriter.Log4OmLogLevel.DEBUG);
                                            byte[] buffer = new byte[4096];

                                            using (FileStream compressedFileStream = new FileStream(Constants.Log4OMTemporaryFolder + modifiedFile + ".log4om", System.IO.FileMode.Open, System.IO.FileAccess.Read))
                                            {
                                                using (GZipStream zipStream = new GZipStream(compressedFileStream, CompressionMode.Decompress))
                                                {
                                                    using (FileStream outputFileStream = File.Create(Constants.Log4OMTemporaryFolder + modifiedFile))
                                                    {
                                                        ICSharpCode.SharpZipLib.Core.StreamUtils.Copy(zipStream, outputFileStream, buffer);
                                                    }
                                                }
                                            }

                                            ActivationManagement activationManagement = new ActivationManagement();
                                            QsoActivationProgram programActivation = this.LoadXmlActivation(Constants.Log4OMTemporaryFolder + modifiedFile);
                                            if (programActivation != null)
                                            {
                                                // Downloaded programs are marked as not custom
                                                // before they are saved.
                                                programActivation.CustomAward = false;
                                                activationManagement.SaveActivation(programActivation);
                                            }

                                            LogWriter.Write("FileManagement:UpdateActivationList " + this.downloadUrl + modifiedFile + ".log4om downloaded", LogWriter.Log4OmLogLevel.DEBUG);
                                        }
                                        catch (Exception ex)
                                        {
                                            // A failure on one package is logged under its name,
                                            // and the loop moves on to the next package.
                                            LogWriter.Write(modifiedFile, ex);
                                        }
                                        finally
                                        {
                                            // The compressed download is deleted whether or not
                                            // installation succeeded, and File.Delete does nothing
                                            // when the file is absent. The extracted file stays in
                                            // the temporary folder.
                                            File.Delete(Constants.Log4OMTemporaryFolder + modifiedFile + ".log4om");
                                        }
                                    }
                                }
                                catch (Exception ex)
                                {
                                    LogWriter.Write(ex);
                                }
                                return;
                            };

                            // UpdateActivationWorker runs once all queued packages have been
                            // processed, even if some of them failed.
                            updateWorker.RunWorkerCompleted += this.UpdateActivationWorker;
                            updateWorker.RunWorkerAsync(updateList);
                        }
                        else
                        {
                            LogWriter.Write("FileManagement:UpdateActivationList no new update available", LogWriter.Log4OmLogLevel.DEBUG);
                            // With nothing to update, only the report flag decides whether the
                            // user sees a message. UpdateActivationWorker isn't run, so the
                            // program list isn't reloaded.
                            if (this.report)
                            {
                                Storage.RaisePopupMessage("No update available", "Award update");
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write(ex);
                    }

                    return;
                };

                // The handler is attached before the download starts, and each run writes the list
                // to the same AwardsList.csv.
                webClient.DownloadFileAsync(new Uri(awardList), Constants.Log4OMFolder + "\\AwardsList.csv");
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Tells whether path resolves inside folder once both are made absolute. The base gets
        /// exactly one trailing separator, so a sibling named Temp2 doesn't match a folder named
        /// Temp; the comparison ignores case. An empty folder means the current directory, and any
        /// path GetFullPath rejects counts as outside.
        /// </summary>
        private static bool IsInsideFolder(string folder, string path)
        {
            try
            {
                string basePath = Path.GetFullPath(string.IsNullOrEmpty(folder) ? "." : folder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
                string fullPath = Path.GetFullPath(path);
                return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase);
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Runs on RunWorkerCompleted after the package loop. It raises the popup if the report
        /// field is set, then reloads the activation list from ActivationManagement into Storage so
        /// newly installed programs appear.
        /// </summary>
        private void UpdateActivationWorker(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {
                LogWriter.Write("FileManagement:UpdateActivationWorker completed", LogWriter.Log4OmLogLevel.DEBUG);
                if (this.report == true)
                {
                    Storage.RaisePopupMessage("Award packages updated", "Award update");
                }

                ActivationManagement activationManagement = new ActivationManagement();
                Storage.ActivationProgramListUpdated(activationManagement.GetActivationList());
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        #endregion
    }
}
