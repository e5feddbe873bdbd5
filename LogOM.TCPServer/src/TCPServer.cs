/*
 * Runs a TCP listener built on Nito.Async sockets and keeps every accepted connection in a
 * dictionary, mapped to a session object that holds its packet framer and a connection state.
 * Incoming packets are decoded in two layers: a binary StringMessage, then the XML TCPMessage it
 * carries, which is handed to TCPEventManager.DecodeMessage. Outgoing messages are serialized once
 * and written to every client whose state is Waiting, and a 5-second timer sends keep-alives to
 * those same clients. RunServices tears down any earlier listener, binds, starts accepting and
 * then launches the communicator executable. Losing the listener or any single client raises
 * TCPConnectedEvent(false) and unhooks the timer, while StopServices tears everything down and
 * then asks communicator processes to close.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Xml.Serialization;
using Nito.Async;
using Nito.Async.Sockets;
using System.Diagnostics;
using Messages;
using LogOM.BL;
using System.Timers;
using LogOM.Common;
using LogOM.Storage;
using LogOM.Shared;
using System.Threading;

namespace LogOM.TCPServer
{
    /// <summary>
    /// Servizi TCPService
    /// </summary>
    public static partial class TCPServer
    {
        /// <summary>
        /// Subscribers get true from RunServices once the listener is bound, but only if
        /// Storage.TCPRunning was false. They get false from OnServerDisconnected or
        /// OnClientDisconnected, but only if TCPRunning is true.
        /// </summary>
        public delegate void TCPConnectedHandler(bool connected);
        public static event TCPConnectedHandler TCPConnectedEvent;

        /// <summary>
        /// Listening socket; it is null before the first RunServices and after every
        /// OnServerDisconnected, and RunServices replaces it with a new instance.
        /// </summary>
        private static ServerTcpSocket _serverTcp;
        /// <summary>
        /// Set by RunCommunicator from Process.Start; it stays null if the executable is missing or
        /// the start throws.
        /// </summary>
        internal static Process CommunicatorProcess = null;
        /// <summary>
        /// RunServices sets its interval to 5000 ms and attaches KeepAliveTimer_Elapsed, and both
        /// disconnect handlers detach it again.
        /// </summary>
        private static System.Timers.Timer _TCPTimer = new System.Timers.Timer();
        /// <summary>
        /// An entry is added per accepted socket in OnClientConnected and removed in
        /// OnClientDisconnected. OnServerDisconnected and ForceDisconnect clear all entries.
        /// </summary>
        private static Dictionary<ServerChildTcpSocket, ChildSession> _allClients = new Dictionary<ServerChildTcpSocket, ChildSession>();

        /// <summary>
        /// chiudo tutti i socket sul disconnect inaspettato
        /// </summary>
        private static void OnServerDisconnected()
        {
            // On the very first call from RunServices, _serverTcp is still null, so
            // _serverTcp.Close throws after the (empty) client loop; the catch below absorbs it
            // and the finally still runs.
            try
            {
                LogWriter.Write("TCPServer - Server Disconnected, closing socket", LogOM.Common.LogWriter.Log4OmLogLevel.Info);
                // Child sockets are closed before the dictionary is cleared, so no accepted
                // connection is left open once the listener goes away.
                foreach (var item in _allClients)
                {
                    item.Key.Close();
                }
                _allClients.Clear();
                _serverTcp.Close();
                _serverTcp.Dispose();
                _serverTcp = null;

            }
            catch { } // in ogni caso ignoro qualsiasi errore, perchè tanto sono già in una situazione spiacevole...
            finally
            { 
                //se sono qui ho finito e devo far partire ancora il thread di connessione
                if ((TCPConnectedEvent != null) && (Storage.Storage.TCPRunning))
                {
                    TCPConnectedEvent(false);
                    try
                    {
                        _TCPTimer.Enabled = false;
                        _TCPTimer.Elapsed -= new ElapsedEventHandler(KeepAliveTimer_Elapsed);
                    }
                    catch { }
                }
            }
        }

        /// <summary>
        /// Interrompe la connessione di un client
        /// </summary>
        /// <param name="client"></param>
        private static void OnClientDisconnected(ServerChildTcpSocket client)
        {
            try
            {
                LogWriter.Write("TCPServer - Client Disconnected, closing socket", LogOM.Common.LogWriter.Log4OmLogLevel.Info);
                // client is null when OnClientConnected fails before args.Result has been
                // assigned.
                if (client != null)
                {
                    client.Close();
                }
                _allClients.Remove(client);
            }
            finally
            {
                //se sono qui ho finito e devo far partire ancora il thread di connessione
                if ((TCPConnectedEvent != null) && (Storage.Storage.TCPRunning))
                {
                    // Any single client leaving raises the disconnected event and stops
                    // keep-alives for all remaining clients as well.
                    TCPConnectedEvent(false);
                    try
                    {
                        _TCPTimer.Enabled = false;
                        _TCPTimer.Elapsed -= new ElapsedEventHandler(KeepAliveTimer_Elapsed);
                    }
                    catch { }
                }
            }
        }

        /// <summary>
        /// appena il client si connette
        /// </summary>
        /// <param name="args"></param>
        /// <returns></returns>
        private static void OnClientConnected(AsyncResultEventArgs<ServerChildTcpSocket> args)
        {
            // An accept error is treated as the whole listener failing, so every client is closed,
            // and AcceptAsync is not re-armed on this socket.
            if (args.Error != null)
            {
                //non posso fare niente, mi ha annunciato un errore, chiudo tutto e riparto.
                OnServerDisconnected();
                return;
            }

            ServerChildTcpSocket client = null;
            try
            {
                // Each AcceptAsync call completes once, so it is re-armed first; otherwise no
                // further client could ever connect.
                _serverTcp.AcceptAsync();               // Riaccetto connessioni
                client = args.Result;                   //Mi prendo il client coinvolto
                // imposto il Frame Serializer sul client (cioè il descrittore)
                var Protocol = new SocketPacketProtocol(client);
                var wrap = new ChildSession();
                wrap.SetProtocol(Protocol);
                // Waiting is the only state that SendMessage, SendComplexMessage and the
                // keep-alive timer write to.
                wrap.State = TCPConnState.Waiting;
                // Dictionary.Add throws ArgumentException if this socket is already a key, which
                // sends control to the catch below.
                _allClients.Add(client, wrap);

                // gestisco gli eventi principali...
                Protocol.PacketArrived += p => ClientReadCompleted(client, p);
                client.WriteCompleted += e => ClientOnWriteCompleted(client, e);
                client.ShutdownCompleted += e => ClientOnShutdownCompleted(client, e);

                // Reading starts only after all handlers are attached, so no packet or completion
                // can arrive unobserved.
                Protocol.Start(); // faccio partire il Frame Serializer sul client connesso assegnato
            }
            catch (Exception ex)
            {
                OnClientDisconnected(client);
                if (Storage.Storage.DebugMode)
                    LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Ricezione del messaggio completa dal client
        /// </summary>
        /// <param name="client"></param>
        /// <param name="e"></param>
        private static void ClientReadCompleted(ServerChildTcpSocket client, AsyncResultEventArgs<byte[]> e)
        {
            try
            {
                // Both a read error and a null packet end the connection, and the socket is closed
                // and removed.
                if (e.Error != null)
                {
                    OnClientDisconnected(client);
                    return;
                }

                if (e.Result == null)
                {
                    OnClientDisconnected(client);
                    return;
                }

                // Only a StringMessage is acted on; any other deserialized type is dropped without
                // a reply or a log entry.
                var o = Util.Deserialize(e.Result);
                var sm = o as StringMessage;
                if (sm != null)
                {

                    // The StringMessage text is the XML form of a TCPMessage, the reverse of what
                    // SendMessage builds.
                    var ser = new XmlSerializer(typeof(TCPMessage));

                    TCPMessage tm;
                    using (var tr = new StringReader(sm.Message))
                    {
                        tm = (TCPMessage)ser.Deserialize(tr);
                    }

                    TCPEventManager.DecodeMessage(tm);
                    return;
                }

            }
            catch (Exception ex)
            {
                // Any failure in decoding or in DecodeMessage closes this client after logging its
                // endpoint and the exception type and message.
                LogWriter.Write("TCPService -  Read completion error, closing socket, endpoind " + client.RemoteEndPoint.ToString() +
                                " ex=" + ex.GetType().Name + " mex=" + ex.Message,
                                ex);
                OnClientDisconnected(client);
            }
        }

        /// <summary>
        /// Scrittura messaggio completa
        /// </summary>
        /// <param name="client"></param>
        /// <param name="e"></param>
        private static void ClientOnWriteCompleted(ServerChildTcpSocket client, AsyncCompletedEventArgs e)
        {
            // A successful write needs no action; a failed one closes and removes the client.
            if (e.Error != null)
            {
                OnClientDisconnected(client);
                return;
            }
        }

        /// <summary>
        /// Scrittura chiusura comunicazione completata
        /// </summary>
        /// <param name="client"></param>
        /// <param name="e"></param>
        private static void ClientOnShutdownCompleted(ServerChildTcpSocket client, AsyncCompletedEventArgs e)
        {
            // Shutdown completions come from DisconnectClients; the client is removed whether or
            // not an error occurred, and only an error is logged.
            if (e.Error != null)
            {
                LogWriter.Write("TCPService - ClientOnShutdownCompleted , closing, endpoind " + client.RemoteEndPoint.ToString() +
                                " ex=" + e.Error.GetType().Name + " mex=" + e.Error.Message,
                                LogOM.Common.LogWriter.Log4OmLogLevel.Error);
                OnClientDisconnected(client);
                return;
            }

            OnClientDisconnected(client);
        }


        /// <summary>
        /// Inizializzo tutti i servizi
        /// </summary>
        public static void RunServices()
        {
            // Port comes from the user configuration's TcpPort, which RunCommunicator also passes
            // to the communicator.
            RunServices(Storage.Storage.TheUserConfiguration.WcfConfiguration.TcpPort);
        }

        /// <summary>
        /// Inizializza tutti i servizi su port
        /// </summary>
        public static void RunServices(int port)
        {
            try
            {

                // Clears any previous listener and clients first, so calling RunServices twice
                // rebinds cleanly instead of leaking the old socket.
                OnServerDisconnected();
                _serverTcp = new ServerTcpSocket();

                // The handler is attached before Bind and AcceptAsync so that the first accepted
                // connection is not missed.
                _serverTcp.AcceptCompleted += OnClientConnected;
                _serverTcp.Bind(port);
                _serverTcp.AcceptAsync();
                _TCPTimer.Interval = 5000;
                // The timer only starts when TCPRunning is false and someone listens. Each such
                // start attaches one more Elapsed handler, and that handler is removed again on
                // disconnect.
                if ((TCPConnectedEvent != null) && !(Storage.Storage.TCPRunning))
                {
                    TCPConnectedEvent(true);

                    _TCPTimer.Enabled = true;
                    _TCPTimer.Elapsed += new ElapsedEventHandler(KeepAliveTimer_Elapsed);
                }
                LogWriter.Write("TCPService -  CONNECTED sulla porta TCP=" + port.ToString(), LogOM.Common.LogWriter.Log4OmLogLevel.Info);
                // The communicator is launched only after the listener is accepting, so it can
                // connect to the port it is given right away.
                RunCommunicator();
            }
            catch (Exception ex)
            {
                // Failure at any step, such as Bind on a port in use, tears down the partial
                // listener and only logs the error.
                OnServerDisconnected();
                LogWriter.Write("TCPService -  Error. Impossible connect on tcp port=" + port.ToString() +
                                " ex=" + ex.GetType().Name + " mex=" + ex.Message,
                                LogOM.Common.LogWriter.Log4OmLogLevel.Error);
            }
        }

        /// <summary>
        /// stop services
        /// </summary>
        public static void StopServices()
        {
            try
            {
                LogWriter.Write("TCPService - Stopping services", LogOM.Common.LogWriter.Log4OmLogLevel.Info);
                // prima di tutto mando un messaggio di shudown al communicator
                TCPEventManager.ShutdownCommunicator();
                OnServerDisconnected();
                // aspetto 1 sec per dar il tempo al communicator di chiudersi..poi forzo la chiusura dei processi         
                Thread.Sleep(1000);
                Process[] pro = Process.GetProcesses();
                foreach (Process item in pro)
                {
                    // Matches by process name, so every running instance is targeted, not just
                    // CommunicatorProcess. CloseMainWindow only posts a close request to the main
                    // window, and Dispose releases the handle without ending the process.
                    if (item.ProcessName == "LogOM.Communicator")
                    {
                        LogWriter.Write("TCPService - Closing process", LogOM.Common.LogWriter.Log4OmLogLevel.Info);
                        item.CloseMainWindow();
                        item.Dispose();
                    }

                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("TCPService - Destroy Service Error.", ex);
            }
        }

        /// <summary>
        /// manda un messaggio a tutti i client in attesa.
        /// </summary>
        /// <param name="mex"></param>
        public static void SendMessage(TCPMessage mex)
        {
            try
            {
                if (Storage.Storage.DebugMode)
                {
                    LogWriter.Write("TCPService - Sending TCP Message :" + mex.ToString(), LogOM.Common.LogWriter.Log4OmLogLevel.Debug);
                }
                StringMessage sm = new StringMessage();

                // Two layers, mirroring ClientReadCompleted: the TCPMessage becomes XML text, the
                // text goes into a StringMessage, and that object is serialized to bytes once for
                // all clients.
                var ser = new XmlSerializer(typeof(TCPMessage));
                var tw = new StringWriter();
                ser.Serialize(tw, mex);
                sm.Message = tw.ToString();

                // The tag is passed to WritePacketAsync with every write.
                var logtag = "Sent TCP Message :" + sm.Message + "N°:";
                //serializzo lo STringMessage
                var buf = Util.Serialize(sm);

                // Failed clients are closed only after the loop, because OnClientDisconnected
                // removes them from _allClients, and changing a dictionary during foreach throws
                // InvalidOperationException.
                var failures = new Dictionary<ServerChildTcpSocket, Exception>();
                foreach (var client in _allClients)
                {
                    //invio a tutti i client in stato Waiting quindi non disconnessi
                    if (client.Value.State == TCPConnState.Waiting)
                    {
                        try
                        {
                            // The write is asynchronous; only errors raised while starting it land
                            // in failures, and later errors arrive through ClientOnWriteCompleted.
                            SocketPacketProtocol.WritePacketAsync(client.Key, buf, logtag);
                        }
                        catch (Exception ex)
                        {
                            failures.Add(client.Key, ex);
                        }
                    }
                }
                foreach (var item in failures)
                {
                    //chiudo - no cicli infiniti
                    OnClientDisconnected(item.Key);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Same fan-out as SendMessage, but it sends a ComplexMessage stamped with a new Guid and
        /// the current time, serialized directly without the XML layer.
        /// </summary>
        public static void SendComplexMessage(string inputMessage)
        {
            try
            {
                ComplexMessage theMessage = new ComplexMessage();

                theMessage.UniqueID = Guid.NewGuid();
                theMessage.Time = DateTimeOffset.Now;
                theMessage.Message = inputMessage;

                var logtag = "Sent Complex TCP Message: N°:" + theMessage.UniqueID + "";

                //serializzo il ComplexMessage
                var buf = Util.Serialize(theMessage);

                var failures = new Dictionary<ServerChildTcpSocket, Exception>();
                foreach (var client in _allClients)
                {
                    //invio a tutti i client in stato Waiting quindi non disconnessi
                    if (client.Value.State == TCPConnState.Waiting)
                    {
                        try
                        {
                            SocketPacketProtocol.WritePacketAsync(client.Key, buf, logtag);
                        }
                        catch (Exception ex)
                        {
                            failures.Add(client.Key, ex);
                        }
                    }
                }
                foreach (var item in failures)
                {
                    //chiudo - no cicli infiniti
                    OnClientDisconnected(item.Key);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// comunicates to client that it will have to disconnect
        /// </summary>
        private static void DisconnectClients()
        {
            // A graceful close: each client gets ShutdownAsync and is marked Closing, which keeps
            // it out of sends and keep-alives until ClientOnShutdownCompleted removes it.
            try
            {
                LogWriter.Write("TCPService - Preparing client to close", LogOM.Common.LogWriter.Log4OmLogLevel.Info);

                //non mando messaggi, certamente non su client distrutti
                var failures = new Dictionary<ServerChildTcpSocket, Exception>();
                foreach (var client in _allClients)
                {
                    try
                    {
                        client.Key.ShutdownAsync();
                        // Set only after ShutdownAsync returns, so a client whose shutdown threw
                        // stays Waiting until OnClientDisconnected below removes it.
                        client.Value.State = TCPConnState.Closing;
                    }
                    catch (Exception ex)
                    {
                        failures.Add(client.Key, ex);
                        LogWriter.Write(ex);
                    }
                }
                foreach (var item in failures)
                {
                    //chiudo - no cicli infiniti
                    OnClientDisconnected(item.Key);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// close all connections with Abortive Close
        /// </summary>
        public static void ForceDisconnect()
        {
            try
            {
                LogWriter.Write("TCPService - Preparing client to close", LogOM.Common.LogWriter.Log4OmLogLevel.Info);

                //non mando messaggi, certamente non su client distrutti
                var failures = new Dictionary<ServerChildTcpSocket, Exception>();
                foreach (var client in _allClients)
                {
                    try
                    {
                        // AbortiveClose ends the connection without a graceful shutdown handshake,
                        // so the peer sees it reset.
                        client.Key.AbortiveClose();
                    }
                    catch (Exception ex)
                    {
                        failures.Add(client.Key, ex);
                        LogWriter.Write(ex);
                    }
                }
                foreach (var item in failures)
                {
                    //chiudo - no cicli infiniti
                    OnClientDisconnected(item.Key);
                }
                // Drops every remaining entry, including those closed above without
                // OnClientDisconnected, so no disconnected event is raised for them.
                _allClients.Clear();
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// al timer elapsed mando un Keepalive su tutti i client, 
        /// se sono in errore chiudo i socket.
        /// il keep alive lo mando sempre per compatibilità con la versione classica di c#.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private static void KeepAliveTimer_Elapsed(object sender, ElapsedEventArgs e)
        {
            try
            {
                var failures = new Dictionary<ServerChildTcpSocket, Exception>();
                foreach (var client in _allClients)
                {
                    try
                    {
                        //invio a tutti i client in stato Waiting quindi non disconnessi
                        if (client.Value.State != TCPConnState.Waiting)
                            continue;
                        SocketPacketProtocol.WriteKeepaliveAsync(client.Key);
                    }
                    catch (Exception ex)
                    {
                        failures.Add(client.Key, ex);
                    }
                }
                // As in SendMessage, failed clients are removed only after the enumeration has
                // ended.
                foreach (var item in failures)
                {
                    //chiudo - no cicli infiniti
                    OnClientDisconnected(item.Key);
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// fires the LogOMCommunicator.
        /// Starts communication with the communicator application.
        /// Handles exceptions.
        /// </summary>
        public static void RunCommunicator()
        {

            try
            {
                // Plain concatenation, so Log4OMApplicationPath must already end with a path
                // separator.
                string thePath = Constants.Log4OMApplicationPath + "LogOM.Communicator.exe";
                if (File.Exists(thePath))
                {
                    ProcessStartInfo psi = new ProcessStartInfo();
                    psi.FileName = thePath;
                    // Arguments starts empty, and each value is appended after a space, e.g. port
                    // 8000 with values a and b gives " 8000 a b". A value containing spaces
                    // therefore splits into several arguments, and an empty value shifts the later
                    // ones.
                    psi.Arguments += " " + LogOM.Storage.Storage.TheUserConfiguration.WcfConfiguration.TcpPort;
                    psi.Arguments += " " + LogOM.Storage.Storage.TheUserConfiguration.HrdLogUser;
                    psi.Arguments += " " + LogOM.Storage.Storage.TheUserConfiguration.HrdUploadCode;
                    psi.WindowStyle = ProcessWindowStyle.Normal;
                    // With UseShellExecute true, the shell starts the program and applies
                    // WindowStyle.
                    psi.UseShellExecute = true;

                    LogWriter.Write("TCPService - Starting Communicator - file=" + thePath,
                        LogOM.Common.LogWriter.Log4OmLogLevel.Info);

                    // Process.Start can return null if the shell hands the file to an already
                    // running process, leaving CommunicatorProcess null.
                    CommunicatorProcess = Process.Start(psi);
                }
                else
                {
                    LogWriter.Write("TCPService - Warning: " + thePath + " does not exist.", LogOM.Common.LogWriter.Log4OmLogLevel.Warning);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("TCPService -  Run Communicator Error !", ex);
            }

        }

        /// <summary>
        /// shutdown LogOMCommunicator.
        /// Handles exceptions.
        /// </summary>
        public static void ShutdownCommunicator()
        {
            try
            {
                TCPMessage message = new TCPMessage();

                // SendMessage broadcasts this Close message to every Waiting client, not only the
                // communicator.
                message.MessageType = MessageTypeEnum.Close;
                SendMessage(message);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }

        }

        /// <summary>
        /// Per-connection record stored as the value in _allClients: State decides whether sends
        /// and keep-alives reach the client, and the protocol reference keeps the client's packet
        /// framer alive.
        /// </summary>
        private sealed class ChildSession
        {
            public TCPConnState State;
            private SocketPacketProtocol _protocol;

            public SocketPacketProtocol GetProtocol()
            {
                return _protocol;
            }

            public void SetProtocol(SocketPacketProtocol protocol)
            {
                _protocol = protocol;
            }
        }

    }
}
