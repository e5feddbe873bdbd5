/*
 * Manages two UDP endpoints. A BackgroundWorker binds a UdpClient to the configured incoming port
 * and loops on blocking receives, strips the XML declaration from each datagram that starts with
 * one, and raises TcpIncomingAddMessageEvent with the rest. The shared running flag keeps that
 * loop alive; StopListenerService clears it and closes the socket to end a blocked receive.
 * Separately, a send-only UdpClient built by StartPstRotatorService carries azimuth, callsign,
 * frequency, stop and park commands as small XML strings to one endpoint. Every send method
 * returns early until that client exists.
 */
using System;
using System.ComponentModel;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

using Log4OmCommunicator.BE;
using Log4OmCommunicator.Common;
using Log4OmCommunicator.Storage;

namespace Log4OmCommunicator.BL
{
    public static class TCPManagement
    {
        /// <summary>
        /// Recreated on each start unless the previous worker is still busy; its DoWork runs the
        /// receive loop on a thread-pool thread.
        /// </summary>
        private static BackgroundWorker _workerListener;
        /// <summary>
        /// Assigned on the worker thread and closed from StopUdpListener on the caller's thread;
        /// closing it is how a blocked Receive is interrupted.
        /// </summary>
        private static UdpClient _listener = null;
        /// <summary>
        /// Set true only after the socket binds. It is cleared by stop, by a failed bind or by the
        /// busy-worker check, and the loop reads it only after each datagram arrives.
        /// </summary>
        public static bool running = false;

        private static TcpIncomingAddMessageHandler tcpIncomingAddMessageEvent;
        /// <summary>
        /// Explicit accessors over the private delegate, so the listener can test it for null and
        /// invoke it directly.
        /// </summary>
        public static event TcpIncomingAddMessageHandler TcpIncomingAddMessageEvent
        {
            add { tcpIncomingAddMessageEvent += value; }
            remove { tcpIncomingAddMessageEvent -= value; }
        }
        public delegate void TcpIncomingAddMessageHandler(string adif);

        private static UdpClient _pstRotatorClient = null;
        /// <summary>
        /// Set together with the client in StartUdpPrstRotatorClient and used as the destination of
        /// every rotator command.
        /// </summary>
        private static IPEndPoint _pstRotatorEndpoint = null;

        public static void StartListenerService()
        {
            StartUdpListener();
        }

        public static void StartPstRotatorService()
        {
            StartUdpPrstRotatorClient();
        }

        public static void StopListenerService()
        {
            StopUdpListener();
        }

        public static void StopPstRotatorService()
        {
            StopUdpPrstRotatorClient();
        }

        private static void StartUdpListener()
        {
            try
            {
                int incomingPort = StorageFile.TheProgramConfig.TcpIncomingPort;

                LogWriter.Write("TCP Listening Port " + incomingPort, LogWriter.Log4OmLogLevel.Notice);

                // A busy worker means a loop is still running. Instead of starting a second one,
                // running is cleared, so that loop exits after its next datagram, and this call
                // starts nothing.
                if (_workerListener != null && _workerListener.IsBusy)
                {
                    running = false;
                    return;
                }

                _workerListener = new BackgroundWorker(); ;
                _workerListener.DoWork += new DoWorkEventHandler(StartListener);
                _workerListener.RunWorkerCompleted += new RunWorkerCompletedEventHandler(OnListeningStopped);
                // The port is read on the calling thread and passed as the worker argument, which
                // StartListener unboxes.
                _workerListener.RunWorkerAsync(incomingPort);
            }
            catch (Exception ex)
            {
                LogWriter.Write("TCP Listening start error:", ex);
            }
        }

        private static void StopUdpListener()
        {
            try
            {
                LogWriter.Write("Stopping TCP", LogWriter.Log4OmLogLevel.Notice);

                // Closing the socket makes a pending Receive throw, which ends the loop through
                // its outer catch.
                if (_listener != null)
                    _listener.Close();

                running = false;

                LogWriter.Write("Stopped TCP", LogWriter.Log4OmLogLevel.Notice);
            }
            catch (Exception ex)
            {
                LogWriter.Write("TCP Listening stop error:", ex);
            }

            running = false;
        }

        private static void OnListeningStopped(object sender, RunWorkerCompletedEventArgs e)
        {
        }

        private static void StartListener(object sender, DoWorkEventArgs e)
        {
            try
            {
                // Exceptions that escape the listener are caught here, so the worker completes
                // without reporting an error.
                StartUdpMultiCastListener((int)e.Argument);
            }
            catch (Exception ex)
            {
                running = false;
                LogWriter.Write("TCP Listening error:", ex);
            }
        }

        private static void StartUdpMultiCastListener(int port)
        {
            // Binds to all local IPv4 interfaces on the given port; Receive later overwrites this
            // variable with each sender's address.
            IPEndPoint listenerEndpoint = new IPEndPoint(IPAddress.Any, port);	

            try
            {
                // Throws if the port cannot be bound, which lands in the outer catch with running
                // still false.
                _listener = new UdpClient(listenerEndpoint);

                running = true;
                LogWriter.Write("Started TCP", LogWriter.Log4OmLogLevel.Notice);

                while (running)
                {
                    // Blocks until a datagram arrives, so running is only rechecked after data
                    // comes in.
                    byte[] data = _listener.Receive(ref listenerEndpoint);
                    // Decoded as ASCII, so any byte above 127 becomes a question mark.
                    string xml = Encoding.ASCII.GetString(data, 0, data.Length);

                    try
                    {
                        // Datagrams that do not begin with an XML declaration are ignored without
                        // logging.
                        if (xml.StartsWith("<?xml"))
                        {
                            LogWriter.Write("Listener - Adif received via TCP Port", LogWriter.Log4OmLogLevel.Notice);

                            // Removes the XML declaration, so the handler receives the document.
                            string adifData = xml.Substring(xml.IndexOf("?>") + 2);
                            // For "<?xml version=\"1.0\"?><contactinfo/>" the handler gets
                            // "<contactinfo/>". If "?>" is missing, IndexOf gives -1 and only the
                            // first character is dropped. Datagrams with no subscriber or nothing
                            // left are skipped.
                            if (tcpIncomingAddMessageEvent == null || string.IsNullOrEmpty(adifData))
                                continue;
                            // Subscribers run synchronously on the worker thread, so a slow
                            // handler delays the next Receive; an exception from one is logged by
                            // the inner catch and the loop continues.
                            tcpIncomingAddMessageEvent(adifData);
                        }
                    }
                    catch (Exception innerEx)
                    {
                        LogWriter.Write("StartListenerUDP - TCP split data frame error:", innerEx);
                    }
                }
                
                // Reached only when running turns false between datagrams; the stop path through a
                // closed socket goes to the catch instead.
                LogWriter.Write("TCP Stopped", LogWriter.Log4OmLogLevel.Notice);

                running = false;
                _listener.Close();
            }
            catch (Exception ex)
            {
                LogWriter.Write("TCP Multicast Listener start error:", ex);
                if (_listener != null)
                {
                    _listener.Close();
                }
                running = false;
            }
        }

        private static void StartUdpPrstRotatorClient()
        {
            try
            {
                // When the rotator is disabled, no client is created, so every send method below
                // returns at its null check.
                if (!StorageFile.TheProgramConfig.PstConfiguration.RunPstRotator) return;
                LogWriter.Write("Starting PstRotator Service - Listening port: " + StorageFile.TheProgramConfig.PstConfiguration.PortPstRotator, LogWriter.Log4OmLogLevel.Notice);

                // An unbound client; the system picks its local port on the first send.
                _pstRotatorClient = new UdpClient();
                // Commands are broadcast to the whole local subnet on the configured port rather
                // than sent to one host, unless the PstRotatorAddress setting names a host.
                _pstRotatorEndpoint = new IPEndPoint(IPAddress.Parse(System.Configuration.ConfigurationManager.AppSettings["PstRotatorAddress"] ?? IPAddress.Broadcast.ToString()), StorageFile.TheProgramConfig.PstConfiguration.PortPstRotator);
            }
            catch (Exception ex)
            {
                LogWriter.Write("StartUDpPstRotator start error:", ex);
            }
        }

        private static void StopUdpPrstRotatorClient()
        {
            try
            {
                if (_pstRotatorClient != null)
                {
                    LogWriter.Write("Stopping PstRotator", LogWriter.Log4OmLogLevel.Notice);

                    _pstRotatorClient.Close();
                    _pstRotatorClient = null;
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("PstRotatorService stop error:", ex);
            }
        }

        /// <summary>
        /// Sends up to three separate datagrams in this order: azimuth, callsign, frequency. Each
        /// is sent only when its setting is on and its value is present, with a 20 ms pause after
        /// the first two.
        /// </summary>
        public static void SendRotatorMessage(int azimuth, string call, decimal freq)
        {
            if (_pstRotatorClient == null)
                return;

            LogWriter.Write("TCP PstRotator - SendRotatorMessage", LogWriter.Log4OmLogLevel.Notice);

            string strIssue = string.Empty;

            try
            {
                byte[] sendData;
                if (StorageFile.TheProgramConfig.PstConfiguration.PstRotatorAzimuth)
                {
                    // -1 marks a spot without azimuth; any other value, including other negatives,
                    // is sent as is.
                    if (azimuth != -1)
                    {
                        strIssue = "<CMD><ROTATE>" + azimuth + "</ROTATE></CMD>";
                        sendData = Encoding.ASCII.GetBytes(strIssue);
                        _pstRotatorClient.Send(sendData, sendData.Length, _pstRotatorEndpoint);
                        LogWriter.Write("TCP - CALL Rotator " + strIssue, LogWriter.Log4OmLogLevel.Debug);
                        //Mandatory for PSTRotator
                        Thread.Sleep(20);
                    }
                    else
                    {
                        LogWriter.Write("TCP - Azimuth not sent (missing azimuth in Spot)", LogWriter.Log4OmLogLevel.Info);
                    }
                }

                if (StorageFile.TheProgramConfig.PstConfiguration.PstRotatorCallsign)
                {
                    // A null or empty callsign is logged and skipped rather than sent as an empty
                    // CALL element.
                    if (!string.IsNullOrEmpty(call))
                    {
                        strIssue = "<CMD><CALL>" + call + "</CALL></CMD>";
                        sendData = Encoding.ASCII.GetBytes(strIssue);
                        _pstRotatorClient.Send(sendData, sendData.Length, _pstRotatorEndpoint);
                        LogWriter.Write("TCP - CALL Rotator " + strIssue, LogWriter.Log4OmLogLevel.Debug);
                        //Mandatory for PSTRotator
                        Thread.Sleep(20);
                    }
                    else
                        LogWriter.Write("TCP - Callsign not sent (missing callsign in Spot)", LogWriter.Log4OmLogLevel.Info);
                }

                if (StorageFile.TheProgramConfig.PstConfiguration.PstRotatorFrequency)
                {
                    if (freq > 0)
                    {
                        // Multiplies by 100 and truncates toward zero: freq 14.07456 gives
                        // 1407.456, which is sent as 1407.
                        long convFreq = (long)(freq * 100);
                        // The configured radio number travels in the same datagram as the
                        // frequency.
                        strIssue = "<CMD><FREQ>" + convFreq + "</FREQ><RADIO>"+ StorageFile.TheProgramConfig.PstConfiguration.PstRotatorRadio + "</RADIO></CMD>";
                        sendData = Encoding.ASCII.GetBytes(strIssue);
                        _pstRotatorClient.Send(sendData, sendData.Length, _pstRotatorEndpoint);
                        LogWriter.Write("TCP - CALL Rotator " + strIssue, LogWriter.Log4OmLogLevel.Debug);
                    }
                    else
                    {
                        LogWriter.Write("TCP - Frequency not sent (missing frequency in Spot)", LogWriter.Log4OmLogLevel.Info);
                    }
                }

                LogWriter.Write("StopPstRotatorUDP - messages sent to Rotator", LogWriter.Log4OmLogLevel.Notice);
            }
            catch (Exception ex)
            {
                LogWriter.Write("SendPstRotatorUDP - Error sending spot: ", ex);
            }
        }

        /// <summary>
        /// Sends a single stop datagram; send errors are swallowed without logging.
        /// </summary>
        public static void StopRotator()
        {
            if (_pstRotatorClient == null)
                return;
            string strIssue = string.Empty;
            try
            {
                strIssue = "<CMD><ROTATE>STOP</ROTATE></CMD>";
                byte[] sendData = Encoding.ASCII.GetBytes(strIssue);
                _pstRotatorClient.Send(sendData, sendData.Length, _pstRotatorEndpoint);
                LogWriter.Write("TCP StopRotator - Stop command sent", LogWriter.Log4OmLogLevel.Debug);
            }
            catch
            {

            }
        }

        /// <summary>
        /// Sends the park command once; like StopRotator, it returns silently when the client was
        /// never created.
        /// </summary>
        public static void ParkAntenna()
        {
            if (_pstRotatorClient == null)
                return;
            string strIssue = string.Empty;
            try
            {
                strIssue = "<CMD><ANTPARK>1</ANTPARK></CMD>";
                byte[] sendData = Encoding.ASCII.GetBytes(strIssue);
                _pstRotatorClient.Send(sendData, sendData.Length, _pstRotatorEndpoint);
                LogWriter.Write("TCP ParkAntenna - Pack command sent", LogWriter.Log4OmLogLevel.Debug);
            }
            catch
            {

            }
        }
    }
}
