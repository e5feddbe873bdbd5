/*
 * Controls a radio by exchanging text commands over a TCP connection, and can also launch a
 * separate daemon process. The public setters only add command strings to a shared queue under a
 * lock. A BackgroundWorker started by PollingStart connects, then loops: it sends the queued
 * commands, polls frequency and mode, and parses each reply into a shared RadioInformations
 * object. Listeners learn of connection changes, daemon start and exit, and radio updates through
 * three events, and some of these handlers run on the worker threads. The daemon and polling paths
 * both do nothing unless the user configuration selects HamLib, and PollingStop only raises a flag
 * that the loop reads between steps.
 */
using System;
using System.Collections.Generic;
using System.Net.Sockets;
using System.Text;
using System.ComponentModel;
using System.Diagnostics;
using System.Text.RegularExpressions;
using System.Globalization;
using LogOM.BE;
using LogOM.Storage;
using LogOM.Common;



namespace LogOM.BL
{
    static public class HamlibManagement
    {

        #region Delegate functions

        /// <summary>
        /// On loop exit, timeout is true only if some reply had been parsed since DaemonStart last
        /// cleared _dataReceived.
        /// </summary>
        public delegate void CommConnectedHandler(bool connected, bool timeout);
        public delegate void HamlibStartedHandler(bool started);
        public delegate void CATInformationsUpdatedHandler(RadioInformations radioInformations);

        #endregion


        #region Private variables

        /// <summary>
        /// Runs BackgroundConnectionThread and is replaced on each PollingStart; an earlier worker
        /// is not stopped here.
        /// </summary>
        private static BackgroundWorker _workerConnection = null;
        /// <summary>
        /// Runs DaemonWorkingThread, which blocks until the launched process exits.
        /// </summary>
        private static BackgroundWorker _workerDaemon = null;
        private static int _portTcp = 0;
        private static String _adressTcp = string.Empty;
        /// <summary>
        /// Milliseconds slept after each poll and after each queued command; PollingStart never
        /// sets it below 50.
        /// </summary>
        private static int _delayPolling = 50;
        /// <summary>
        /// Set true once the TCP connect succeeds and false by the connection completion handler;
        /// the polling loop runs only while it is true.
        /// </summary>
        private static bool _connected = false;
        /// <summary>
        /// Stop flag for the polling loop: PollingStop sets it, and PollingStart, DaemonStart and
        /// the connection completion handler clear it.
        /// </summary>
        private static bool _syncLock = false;
        /// <summary>
        /// Counts replies that matched neither pattern in UpdateFrequency. Any match resets it, and
        /// the loop ends once it exceeds 10. It is not reset when polling starts, so the count
        /// carries over from an earlier connection.
        /// </summary>
        private static int _watchDog = 0;
        private static Process _process = null;
        private static HamlibManagement.CommConnectedHandler _commConnected;
        private static HamlibManagement.HamlibStartedHandler _hamlibStartedHandler;
        private static HamlibManagement.CATInformationsUpdatedHandler _catInformationsUpdated;
        /// <summary>
        /// Set when any reply matches, and decides whether the connection completion reports
        /// timeout true; only DaemonStart clears it.
        /// </summary>
        private static bool _dataReceived = false;
        private static bool _hamlibStarted=false;
        /// <summary>
        /// Pending commands queued by the public setters and drained by SendHamLibCommand. It is
        /// guarded by _objectSyncLock, except when the worker replaces it with a fresh list as it
        /// ends.
        /// </summary>
        private static List<string> _hamlibAction = new List<string>();
        /// <summary>
        /// Last known radio state; its Updated flag marks changes not yet passed to
        /// CatInformationsUpdatedEvent.
        /// </summary>
        private static RadioInformations _radioInformations = new RadioInformations();
        private static readonly object _objectSyncLock = new object();

        #endregion



        #region Properties

        public static bool Connected
        {
            get
            {
                return _connected;
            }
        }

        /// <summary>
        /// True from just before the process is started until its worker completes or the start
        /// throws.
        /// </summary>
        public static bool HamlibStarted
        {
            get
            {
                return _hamlibStarted;
            }
        }

        #endregion

        #region Event
        /// <summary>
        /// Add and remove retry CompareExchange until no other thread has swapped the delegate in
        /// between, so concurrent subscriptions are not lost and no lock is needed; the other two
        /// events repeat this pattern.
        /// </summary>
        public static event CommConnectedHandler CommConnectedEvent
        {
            add
            {
                CommConnectedHandler handler;
                CommConnectedHandler newHandler;
                do
                {
                    handler = _commConnected;
                    newHandler = (CommConnectedHandler)
                        Delegate.Combine(handler, value);
                } while (System.Threading.Interlocked.CompareExchange(ref _commConnected, newHandler, handler) != handler);
            }
            remove
            {
                CommConnectedHandler handler;
                CommConnectedHandler newHandler;
                do
                {
                    handler = _commConnected;
                    newHandler = (CommConnectedHandler)
                        Delegate.Remove(handler, value);
                } while (System.Threading.Interlocked.CompareExchange(ref _commConnected, newHandler, handler) != handler);
            }
        }


        public static event HamlibStartedHandler HamlibStartedEvent
        {
            add
            {
                HamlibStartedHandler handler;
                HamlibStartedHandler newHandler;
                do
                {
                    handler = _hamlibStartedHandler;
                    newHandler = (HamlibStartedHandler)
                        Delegate.Combine(handler, value);
                } while (System.Threading.Interlocked.CompareExchange(ref _hamlibStartedHandler, newHandler, handler) != handler);
            }
            remove
            {
                HamlibStartedHandler handler;
                HamlibStartedHandler newHandler;
                do
                {
                    handler = _hamlibStartedHandler;
                    newHandler = (HamlibStartedHandler)
                        Delegate.Remove(handler, value);
                } while (System.Threading.Interlocked.CompareExchange(ref _hamlibStartedHandler, newHandler, handler) != handler);
            }
        }

        public static event CATInformationsUpdatedHandler CatInformationsUpdatedEvent
        {
            add
            {
                CATInformationsUpdatedHandler handler;
                CATInformationsUpdatedHandler newHandler;
                do
                {
                    handler = _catInformationsUpdated;
                    newHandler = (CATInformationsUpdatedHandler)
                        Delegate.Combine(handler, value);
                } while (System.Threading.Interlocked.CompareExchange(ref _catInformationsUpdated, newHandler, handler) != handler);
            }
            remove
            {
                CATInformationsUpdatedHandler handler;
                CATInformationsUpdatedHandler newHandler;
                do
                {
                    handler = _catInformationsUpdated;
                    newHandler = (CATInformationsUpdatedHandler)
                        Delegate.Remove(handler, value);
                } while (System.Threading.Interlocked.CompareExchange(ref _catInformationsUpdated, newHandler, handler) != handler);
            }
        }

        #endregion

        #region Public functions



        /// <summary>
        /// Builds an "F" command from the integer part followed by the fractional part,
        /// right-padded with zeros to three digits and with the separator dropped. For example,
        /// "14074.5" becomes "F 14074500" and "14074" becomes "F 14074000". The command is only
        /// queued and goes out at the next drain of the polling loop.
        /// </summary>
        public static void SetFrequency(string frequency)
        {
            LogWriter.Write("Set frequency " + frequency, LogWriter.Log4OmLogLevel.Verbose);

            // Convert the comma in point if need because the Command line use the point :[
            string convFrequency = frequency.Replace(CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".");
            string[] tempFreq = convFrequency.Split('.');
            string temporaryFrequency = string.Empty;

            temporaryFrequency = "F " + tempFreq[0];

            // With no separator, or with more than one, Split does not yield two parts, and "000"
            // is appended to the first part alone.
            if (tempFreq.Length == 2)
            {
                temporaryFrequency += tempFreq[1].PadRight(3, '0');
            }
            else
            {
                temporaryFrequency += "000";
            }
            lock (_objectSyncLock)
                _hamlibAction.Add(temporaryFrequency);
        }


        /// <summary>
        /// Nothing is queued when mode is null, empty or equal to the last polled mode; otherwise
        /// "M &lt;mode&gt; 0" is queued.
        /// </summary>
        public static void SetMode(string mode)
        {
            if (string.IsNullOrEmpty(mode) || _radioInformations.Mode == mode)
                return;
            LogWriter.Write("Set mode" + mode, LogWriter.Log4OmLogLevel.Verbose);

            string temporaryMode = @"M " + mode.Trim() + @" 0";

            lock (_objectSyncLock)
                _hamlibAction.Add(temporaryMode);
        }

        /// <summary>
        /// Queues "T 1" or "T 0". As with every setter, the switch happens only when the polling
        /// loop next drains the queue.
        /// </summary>
        public static void SetPTT(bool on)
        {
            if (on)
            {
                LogWriter.Write("PTT ON", LogWriter.Log4OmLogLevel.Verbose);
                lock (_objectSyncLock)
                    _hamlibAction.Add("T 1");
            }
            else
            {
                LogWriter.Write("PTT OFF", LogWriter.Log4OmLogLevel.Verbose);
                lock (_objectSyncLock)
                    _hamlibAction.Add("T 0");
            }
        }

        /// <summary>
        /// Queues the message as given. SendHamLibCommand appends the newline, and the reply is
        /// read but discarded.
        /// </summary>
        public static void SendCustomMessage(string message)
        {
            LogWriter.Write("Send Custom Message " + message, LogWriter.Log4OmLogLevel.Verbose);
            lock (_objectSyncLock)
                _hamlibAction.Add(message);
        }

        /// <summary>
        /// Launches the program at applicationPath with parameters on a new BackgroundWorker and
        /// returns at once; the outcome arrives through HamlibStartedEvent. It clears the stop flag
        /// and the received-data flag first, so a later connection completion reports timeout true
        /// only for data parsed after this call.
        /// </summary>
        public static void DaemonStart(string parameters, string applicationPath)
        {
            if (LogOM.Storage.Storage.TheUserConfiguration.SelectedCat != CatSoftwareEnum.HamLib)
            {
                LogWriter.Write("DaemonStart : Hamlib isn't selected", LogWriter.Log4OmLogLevel.Info);
                return;
            }

            LogWriter.Write("Start Hamlib " + parameters, LogWriter.Log4OmLogLevel.Info);
            _syncLock = false;
            _dataReceived = false;

            ProcessStartInfo startInfo = new ProcessStartInfo();
            startInfo.FileName = applicationPath;
            startInfo.Arguments = parameters;
            startInfo.WindowStyle = ProcessWindowStyle.Minimized;
            startInfo.UseShellExecute = true;
            try
            {
                // Create the second thread
                _workerDaemon = new BackgroundWorker();
                _workerDaemon.DoWork += new DoWorkEventHandler(DaemonWorkingThread);
                _workerDaemon.RunWorkerCompleted += new RunWorkerCompletedEventHandler(DaemonCompletedEvent);
                // And go ...
                _workerDaemon.RunWorkerAsync(startInfo);
            }
            catch (Exception ex)
            {
                LogWriter.Write("Hamlib DaemonStart() failed with exception", ex);
            }
        }

        /// <summary>
        /// Kills the process if it is still running. _process is cleared only when HasExited
        /// already reports true right after Kill; otherwise the reference stays. The exit lets
        /// DaemonWorkingThread return, which runs DaemonCompletedEvent.
        /// </summary>
        public static void DaemonStop()
        {
            LogWriter.Write("Stop Hamlib", LogWriter.Log4OmLogLevel.Info);
            try
            {
                if (_process != null)
                {
                    if (!_process.HasExited)
                    {
                        _process.Kill();
                        if (_process.HasExited)
                            _process = null;
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("Hamlib DaemonStop() failed.", ex);
            }
        }
        /// <summary>
        /// Runs when DaemonWorkingThread returns, whether the process exited or starting it threw,
        /// and reports started false. On a failed start, listeners therefore get false twice: once
        /// from the worker's catch and once here.
        /// </summary>
        private static void DaemonCompletedEvent(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {
                LogWriter.Write("Hamlib Completed", LogWriter.Log4OmLogLevel.Info);
                _hamlibStarted = false;
                if (_hamlibStartedHandler!=null)
                    _hamlibStartedHandler(_hamlibStarted);
            }
            catch (Exception ex)
            {
                LogWriter.Write("Hamlib DaemonCompletedEvent() failed.",ex);
            }
        }

        /// <summary>
        /// Reports started true before Process.Start is called, so listeners see true even when the
        /// start then throws. The worker thread stays blocked in WaitForExit for the whole life of
        /// the process.
        /// </summary>
        private static void DaemonWorkingThread(object sender, DoWorkEventArgs e)
        {
            try
            {
                ProcessStartInfo startInfo = (ProcessStartInfo)e.Argument;

                _hamlibStarted = true;
                if (_hamlibStartedHandler != null)
                    _hamlibStartedHandler(_hamlibStarted);
                // step 1) Start the application
                _process = Process.Start(startInfo);

                LogWriter.Write("Hamlib started successfully", LogWriter.Log4OmLogLevel.Info);
                // step 2) wait until application finish
                _process.WaitForExit();

                LogWriter.Write("Hamlib WaitForExit()", LogWriter.Log4OmLogLevel.Verbose);
            }
            catch (Exception ex)
            {
                LogWriter.Write("Hamlib DaemonWorkingThread() failed", ex);
                _hamlibStarted = false;
                if (_hamlibStartedHandler != null)
                    _hamlibStartedHandler(_hamlibStarted);
            }
        }

        /// <summary>
        /// Only sets the flag. The loop sees it at its next check, either after a queue drain or at
        /// the top of the cycle, so the connection closes within about one poll step rather than at
        /// once.
        /// </summary>
        public static void PollingStop()
        {
            _syncLock = true;
        }


         /// <summary>
         /// Clamps delay to at least 50 ms (20 becomes 50), stores the endpoint for the worker, and
         /// starts BackgroundConnectionThread.
         /// </summary>
         public static void PollingStart(int tcpPort, string address, int delay)
         {
            if (LogOM.Storage.Storage.TheUserConfiguration.SelectedCat != CatSoftwareEnum.HamLib)
                {
                    LogWriter.Write("PollingStart : Hamlib isn't selected", LogWriter.Log4OmLogLevel.Info);
                    return;
                }
            try
            {

                if (delay < 50)
                {
                    _delayPolling = 50;
                }
                else
                {
                    _delayPolling = delay;
                }

                _syncLock = false;

                LogWriter.Write("Start polling with frequency of " + _delayPolling.ToString() + " ms" , LogWriter.Log4OmLogLevel.Info);

                _adressTcp = address;
                _portTcp = tcpPort;

                // instantiate BackgroundWorker
                _workerConnection = new BackgroundWorker();
                // attach the events and run the background worker
                _workerConnection.DoWork += new DoWorkEventHandler(BackgroundConnectionThread);
                _workerConnection.RunWorkerCompleted += new RunWorkerCompletedEventHandler(BackgroundConnectionCompletedEvent);
                _workerConnection.RunWorkerAsync();
            }
            catch (Exception ex)
            {
                LogWriter.Write("PollingStart() failed!",ex);
            }
        }

        /// <summary>
        /// Runs after BackgroundConnectionThread returns and reports disconnected, passing the
        /// worker's Result as the timeout flag. Exceptions thrown by handlers are swallowed.
        /// </summary>
        private static void BackgroundConnectionCompletedEvent(object sender, RunWorkerCompletedEventArgs e)
        {
            LogWriter.Write("Background Connection Thread Completed", LogWriter.Log4OmLogLevel.Info);
            try
            {

                _syncLock = false;
                _connected = false;
                // Throw timeout information to parent
                if (_commConnected != null)
                {
                    _commConnected(_connected, (bool)e.Result);
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Waits two seconds before connecting, then reports connected and runs poll cycles. Each
        /// cycle drains the queue, polls "+f", drains, polls "+m" and drains again, sleeping after
        /// each poll and after the last drain. At 50 ms with an empty queue, one cycle takes about
        /// 150 ms plus reply time.
        /// </summary>
        private static void BackgroundConnectionThread(object sender, DoWorkEventArgs e)
        {
            try {
                e.Result = false;
            System.Threading.Thread.Sleep(2000);

            TcpClient TCPServer;
                    //connect to the TCPIP connection
            LogWriter.Write("Connect to Rigctld using IP " + _adressTcp +":"+ _portTcp, LogWriter.Log4OmLogLevel.Info);
            // A failed connect throws here and falls to the outer catch, so Result stays false and
            // no connected-true event is raised.
            TCPServer = new TcpClient(_adressTcp, _portTcp);

            // Connected is reported as true once the TcpClient is connected. If the connect
            // throws, listeners only see the completion with connected=false.
            _connected = true;
            // Throw connection information to parent
            if (_commConnected != null)
                    {
                        _commConnected(_connected, false);
                    }

            try  {
            // Marking the state as updated makes the first mode poll raise
            // CatInformationsUpdatedEvent even when nothing has changed.
            _radioInformations.Updated = true;

                    while (_connected && _syncLock==false)  {
                        #region Try
                        try {
                            #region PollSend
                            SendHamLibCommand(TCPServer);

                            // Checked right after draining, so a stop requested during the sends
                            // ends the loop before the next poll.
                            if (_syncLock)
                                break;

                            UpdateFrequency(SendTcpIpCommande(TCPServer, @"+f"), false);

                            System.Threading.Thread.Sleep(_delayPolling);

                            SendHamLibCommand(TCPServer);

                            if (_syncLock)
                                break;

                            // The mode reply is parsed with isMode true. This is the only call
                            // through which UpdateFrequency raises the update event, so a
                            // frequency change is reported together with the mode poll that
                            // follows it.
                            UpdateFrequency(SendTcpIpCommande(TCPServer, @"+m"), true);

                            System.Threading.Thread.Sleep(_delayPolling);

                            SendHamLibCommand(TCPServer);

                            System.Threading.Thread.Sleep(_delayPolling);


                            // The watchdog grows only on replies matching neither pattern, so this
                            // fires after eleven unmatched replies with no match in between.
                            // Result is true only when some reply had been parsed earlier; a radio
                            // that never answered reports false.
                            if (_watchDog > 10) {
                                LogOM.Common.LogWriter.Write("Radio don't send informations!", LogWriter.Log4OmLogLevel.Info);
                                if (_dataReceived)
                                {
                                    e.Result = true;
                                }
                                break; //finish thread
                            }
                            #endregion

                        } catch (Exception ex) {
                            // An error in a "+f" or "+m" exchange, such as a read timeout, ends
                            // the loop under the same Result rule, because SendHamLibCommand and
                            // UpdateFrequency swallow their own errors.
                            LogWriter.Write("BackgroundConnectionThread - Connection Background thread exception",ex);
                            if (_dataReceived)
                            {
                                e.Result = true;
                            }
                            break; //finish thread
                        }
                        #endregion
                    }

                    TCPServer.Close();
            }
            finally {
                ((IDisposable)TCPServer).Dispose();
            }

                }
            catch (Exception ex) {
                LogWriter.Write("BackgroundConnectionThread- Connection hamlib", ex);
            }
            finally {
                // Runs on every exit and drops any commands queued but not yet sent, so they are
                // not replayed on the next connection.
                _hamlibAction = new List<string>();
            }
        }

        /// <summary>
        /// The count is read without the lock only to skip an empty queue. The list is copied and
        /// cleared inside the lock, then sent outside it, so setters are not blocked during network
        /// I/O or the per-command sleep. Replies are discarded, and an error is logged and
        /// swallowed, which loses the rest of that batch.
        /// </summary>
        private static void SendHamLibCommand(TcpClient _tcpclient)
        {
            try
            {
                List<string> tempCommandes;
                if (_hamlibAction.Count == 0)
                    return;

                lock (_objectSyncLock)
                {
                    tempCommandes = new List<string>();
                    foreach (string action in _hamlibAction)
                    {
                        tempCommandes.Add(action);
                    }

                    _hamlibAction.Clear();
                }
                foreach (string action in tempCommandes)
                {
                    SendTcpIpCommande(_tcpclient, action + "\n");
                    System.Threading.Thread.Sleep(_delayPolling);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("SendHamLibCommand() failed", ex);
            }
        }

        #endregion

        #region Private functions

        /// <summary>
        /// Parses one reply into _radioInformations. Frequency polls (isMode false) try the
        /// combined pattern first. Mode polls, and frequency replies that pattern did not match,
        /// try the mode pattern. An empty reply, as from a closed connection, returns before the
        /// watchdog is touched. Errors are swallowed.
        /// </summary>
        private static void UpdateFrequency(string rx, bool isMode)
        {
            try
            {
                if (String.IsNullOrEmpty(rx))
                    return;

                // A frequency reply is tried against this pattern first, with "RPRT 0" stripped,
                // and only the first match is used. Group v is read as a frequency in Hz and
                // divided by 1000, so "Frequency: 14074000" is stored as 14074 kHz.
                string pattern = @"Frequency: (?<v>\d{1,9}|\d{1,3}\.\d{1,6})";
                pattern += @"|Mode: (?<v>[\S]*?)($|\n)";
                pattern += @"|Passband: (?<v>\d{1,9})";
                pattern += @"|Failed";
                pattern += @"|Stop";
                Regex rg = new Regex(pattern, RegexOptions.Compiled | RegexOptions.IgnoreCase | RegexOptions.Singleline);
                Match match = rg.Match(rx.Replace(@"RPRT 0", string.Empty));
                if (match.Success && !isMode)
                {
                    _dataReceived = true;
                    _watchDog = 0;

                        string tempValue = match.Groups["v"].ToString();
                        decimal tempFrequency = Decimal.Parse(tempValue) / 1000M;
                        if (tempFrequency != _radioInformations.Frequency)
                        {
                            _radioInformations.Frequency = tempFrequency;
                            _radioInformations.Updated = true;
                        }

                    return;
                }

                        // A mode reply, or a reply the first pattern did not match, is tried here.
                        // It takes the text after "Mode: " up to the end or a newline as the mode
                        // name. It returns early, so it never adds to the watchdog.
                        pattern = @"Mode: (?<v>[\S]*?)($|\n)";
                        pattern += @"|Passband: (?<p>\d{1,9})";
                        rg = new Regex(pattern, RegexOptions.Compiled | RegexOptions.IgnoreCase | RegexOptions.Singleline);
                        match = rg.Match(rx.Replace(@"RPRT 0", string.Empty));

                        if (match.Success)
                        {
                            _dataReceived = true;
                            _watchDog = 0;

                            // For example, "Mode: PKTUSB\nPassband: 3000" gives Mode "PKTUSB" and
                            // ModeForLog "DIGITAL". ModeForLog is recomputed only when Mode
                            // changes, and modes not listed are logged as SSB.
                            string tempMode = match.Groups["v"].ToString();
                            if (_radioInformations.Mode != tempMode)
                            {
                                _radioInformations.Mode = tempMode;
                                _radioInformations.Updated = true;

                                switch (tempMode)
                                {
                                    case "USB":
                                    case "LSB":
                                        _radioInformations.ModeForLog = "SSB";
                                        break;
                                    case "CW":
                                    case "CWN":
                                        _radioInformations.ModeForLog = "CW";
                                        break;
                                    case "AM":
                                    case "AMS":
                                        _radioInformations.ModeForLog = "AM";
                                        break;
                                    case "FM":
                                    case "NFM":
                                    case "PKTFM":
                                        _radioInformations.ModeForLog = "FM";
                                        break;
                                    case "RTTY":
                                    case "RTTYN":
                                        _radioInformations.ModeForLog = "RTTY";
                                        break;
                                    case "PKTUSB":
                                    case "PKTLSB":
                                    case "USBD":
                                    case "LSBD":
                                        _radioInformations.ModeForLog = "DIGITAL";
                                        break;
                                    default:
                                        _radioInformations.ModeForLog = "SSB";
                                        break;
                                }
                            }

                    return;
                    }

                // Reached only when neither pattern matched and nothing threw.
                _watchDog++;
                }
            catch
            {
            }
            finally
            {
                // Also runs after the early returns. Only a mode poll raises the event, resets the
                // watchdog and clears Updated, so at most one update event is raised per poll
                // cycle.
                if (_radioInformations.Updated)
                {
                    if (isMode)
                    {
                        _watchDog = 0;
                        if (_catInformationsUpdated != null)
                            _catInformationsUpdated(_radioInformations);
                        _radioInformations.Updated = false;
                    }
                }
            }
        }

        /// <summary>
        /// Writes the command as ASCII and does a single Read of at most 256 bytes, so a longer
        /// reply, or one split across packets, is returned only in part, and a closed connection
        /// yields an empty string. Ten-second timeouts are set on every call, and errors are logged
        /// and rethrown to the caller.
        /// </summary>
        private static string SendTcpIpCommande(TcpClient _tcpclient, string command)
        {
            try
            {
                Byte[] data = System.Text.Encoding.ASCII.GetBytes(command);

                _tcpclient.ReceiveTimeout = 10000;
                _tcpclient.SendTimeout = 10000;

                NetworkStream stream = _tcpclient.GetStream();
                stream.Write(data, 0, data.Length);
                data = new Byte[256];
                String responseData = String.Empty;
                int bytes = stream.Read(data, 0, data.Length);
                responseData = System.Text.Encoding.ASCII.GetString(data, 0, bytes);
                return responseData;
            }
            catch (Exception se)
            {
                LogWriter.Write("SocketException: {0}", se);
                throw;
            }
        }
        #endregion
    }
    }
