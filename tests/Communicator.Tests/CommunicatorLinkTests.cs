/*
 * Integration tests of the link between LogOM's TCP server and the Communicator. They start both
 * on free loopback ports, send messages and check the client's storage, a UDP rotator datagram,
 * process shutdown, an XML-RPC query to fldigi, the UDP listener and logging. The static
 * constructor points the settings folder at a fresh temporary directory, and the other test
 * classes run it so that they share that folder. The server, client and listener keep static
 * state, so each test cleans up after itself. Sends are retried in loops with limits because
 * connections and listeners come up asynchronously.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Text;
using System.Linq;
using System.Threading;
using LogOM.Shared;
using LogOM.TCPServer;
using Log4OmCommunicator.BE;
using Log4OmCommunicator.BL;
using Log4OmCommunicator.Storage;
using Log4OmCommunicator.TCPClient;
using Xunit;

public class CommunicatorLinkTests
{
    static CommunicatorLinkTests()
    {
        // The Communicator keeps its settings and logs under the application-data folder: a fresh one.
        var home = Path.Combine(Path.GetTempPath(), "communicator-tests-" + Guid.NewGuid().ToString("N"));
        // This must be set before the Communicator first reads any of its paths, which is why it
        // sits in a type initializer.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", home);
    }

    /// <summary>
    /// Binds port 0 so the system picks an unused loopback port, reads the number and releases the
    /// port for the caller.
    /// </summary>
    internal static int FreePort()
    {
        var listener = new TcpListener(IPAddress.Loopback, 0);
        listener.Start();
        int port = ((IPEndPoint)listener.LocalEndpoint).Port;
        listener.Stop();
        return port;
    }

    /// <summary>
    /// Builds a TCPMessage with the given type and action and the items in the given order.
    /// </summary>
    private static TCPMessage Message(MessageTypeEnum type, string action, params TCPMessageItem[] items)
    {
        var message = new TCPMessage { MessageType = type, MessageAction = action };
        message.Items.AddRange(items);
        return message;
    }

    // A Rig Info message sent by the server is decoded by the client into StorageFile.
    [Fact]
    public void RigInfoSentByServerIsDecodedByClient()
    {
        int port = FreePort();
        TCPServer.RunServices(port);
        TCPClientManager.Connect("127.0.0.1", port);
        try
        {
            // Resends every 200 ms until the client has stored FT8 or 10 s have passed, because
            // messages sent before the client is connected are not received; when time runs out,
            // the asserts below fail.
            var deadline = DateTime.Now.AddSeconds(10);
            while (StorageFile.Mode != "FT8" && DateTime.Now < deadline)
            {
                TCPServer.SendMessage(Message(MessageTypeEnum.Rig, "Info", new TCPMessageItem("Frequency", 14.074m), new TCPMessageItem("Mode", "FT8")));
                Thread.Sleep(200);
            }
            Assert.Equal("FT8", StorageFile.Mode);
            // The frequency is compared as a decimal, exactly as it was sent.
            Assert.Equal(14.074m, StorageFile.Frequency);
        }
        finally
        {
            // Both ends are closed even on failure, so the next test can start the static server
            // and client again.
            TCPClientManager.Disconnect();
            TCPServer.ForceDisconnect();
        }
    }

    // The server starts LogOM.Communicator.exe, which connects, turns the rotator through
    // the PSTRotator UDP datagram and closes on the server's shutdown.
    [Fact]
    public void ServerStartsCommunicatorThatTurnsRotatorAndClosesOnShutdown()
    {
        // Walks four levels up from the test's output folder to the built LogOM folder that holds
        // LogOM.Communicator.exe.
        var outDir = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../out/LogOM/"));
        int port = FreePort(), rotatorPort = FreePort();
        var config = new ProgramConfig { GrowlEnabled = false };
        // The saved configuration enables PSTRotator azimuth control on rotatorPort, so the
        // Communicator sends turn commands there as UDP.
        config.PstConfiguration.RunPstRotator = true;
        config.PstConfiguration.PstRotatorAzimuth = true;
        config.PstConfiguration.PortPstRotator = rotatorPort;
        new FileManagement().SaveConfig(config);
        // This socket plays the rotator; the 1 s receive timeout makes Receive throw
        // SocketException instead of blocking.
        using (var rotator = new UdpClient(new IPEndPoint(IPAddress.Loopback, rotatorPort)))
        {
            rotator.Client.ReceiveTimeout = 1000;
            var programPath = LogOM.Common.Constants.Log4OMApplicationPath;
            // The path is changed only while RunServices starts the Communicator from outDir, then
            // restored at once.
            LogOM.Common.Constants.Log4OMApplicationPath = outDir;
            LogOM.Storage.Storage.TheUserConfiguration.WcfConfiguration.TcpPort = port;
            TCPServer.RunServices();
            LogOM.Common.Constants.Log4OMApplicationPath = programPath;
            // The handle of the started process is read from the server's private static
            // CommunicatorProcess field.
            var communicator = (Process)typeof(TCPServer).GetField("CommunicatorProcess", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
            string datagram = null;
            // Up to 30 tries: each sends Turn to azimuth 123 and waits up to 1 s for a datagram,
            // ignoring timeouts.
            for (int i = 0; i < 30 && datagram == null; i++)
            {
                TCPServer.SendMessage(Message(MessageTypeEnum.Rotator, "Turn", new TCPMessageItem("Azimuth", 123m)));
                try { var from = new IPEndPoint(IPAddress.Any, 0); datagram = Encoding.ASCII.GetString(rotator.Receive(ref from)); } catch (SocketException) { }
            }
            // Services stop before the asserts, so the Communicator is told to close whatever the
            // datagram check finds.
            TCPServer.StopServices();
            Assert.Equal("<CMD><ROTATE>123</ROTATE></CMD>", datagram);
            Assert.True(communicator.WaitForExit(10000));
        }
    }

    // A LogOM.Communicator process that this server did not start is closed too.
    [Fact]
    public void StopServicesClosesACommunicatorItDidNotStart()
    {
        // Copies the sleep program into a fresh folder under the name LogOM.Communicator, so a
        // process with that name runs for 60 s.
        string program = Path.Combine(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName, "LogOM.Communicator");
        File.Copy("/bin/sleep", program);
        // Clearing the field leaves the server with no handle of its own, so only a search by
        // process name can close this one.
        typeof(TCPServer).GetField("CommunicatorProcess", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, null);
        using (var other = Process.Start(program, "60"))
        {
            try
            {
                TCPServer.StopServices();
                Assert.True(other.WaitForExit(5000));
            }
            finally
            {
                // Kills the process if it is still alive and removes its folder, so a failing run
                // leaves nothing running.
                if (!other.HasExited) other.Kill();
                Directory.Delete(Path.GetDirectoryName(program), true);
            }
        }
    }

    // The fldigi poll reads the frequency through the XML-RPC proxy (in Hz, given in kHz).
    [Fact]
    public void FldigiFrequencyIsReadOverXmlRpc()
    {
        int port = FreePort();
        // HttpListener plays fldigi: the thread serves exactly one request, records its body and
        // answers the string 14074000.
        var http = new HttpListener();
        http.Prefixes.Add("http://127.0.0.1:" + port + "/");
        http.Start();
        string request = null;
        var server = new Thread(() =>
        {
            var context = http.GetContext();
            request = new StreamReader(context.Request.InputStream).ReadToEnd();
            var answer = Encoding.UTF8.GetBytes("<?xml version=\"1.0\"?><methodResponse><params><param><value><string>14074000</string></value></param></params></methodResponse>");
            context.Response.OutputStream.Write(answer, 0, answer.Length);
            context.Response.Close();
        });
        server.Start();
        StorageFile.TheProgramConfig.FlDigiAddress = "http://127.0.0.1";
        StorageFile.TheProgramConfig.FlDigiPort = port;
        FldigiManagement.Initialize();
        // fldigi's 14074000 Hz is returned in kHz: 14074000 / 1000 = 14074.
        Assert.Equal(14074, FldigiManagement.GetFrequency());
        // The recorded XML-RPC body must name the frequency method.
        Assert.Contains("<methodName>log.get_frequency</methodName>", request);
        http.Stop();
    }

    // The UDP listener hands the handler the XML document without its declaration.
    [Fact]
    public void UdpListenerPassesDocumentWithoutDeclaration()
    {
        int port = FreePort();
        string received = null;
        var arrived = new ManualResetEventSlim();
        // The handler stores the received XML and signals the wait below.
        TCPManagement.TcpIncomingAddMessageHandler handler = xml => { received = xml; arrived.Set(); };
        // The port is set before the listener starts.
        StorageFile.TheProgramConfig.TcpIncomingPort = port;
        TCPManagement.TcpIncomingAddMessageEvent += handler;
        TCPManagement.StartListenerService();
        using (var sender = new UdpClient())
        {
            var data = Encoding.ASCII.GetBytes("<?xml version=\"1.0\"?><contactinfo><call>K1ABC</call></contactinfo>");
            // Up to 20 sends, 200 ms apart, because a datagram sent before the listener is bound
            // is simply lost.
            for (int i = 0; i < 20 && !arrived.IsSet; i++)
            {
                sender.Send(data, data.Length, new IPEndPoint(IPAddress.Loopback, port));
                arrived.Wait(200);
            }
        }
        TCPManagement.StopListenerService();
        TCPManagement.TcpIncomingAddMessageEvent -= handler;
        // The XML declaration is stripped; the element content reaches the handler unchanged.
        Assert.Equal("<contactinfo><call>K1ABC</call></contactinfo>", received);
    }

    // The listener's Notice lines reach NLog (as Info) instead of being dropped.
    [Fact]
    public void NoticeAndInformationLinesAreWritten()
    {
        // A concurrent queue, because log lines may be raised on the listener's worker thread.
        var lines = new System.Collections.Concurrent.ConcurrentQueue<string>();
        Log4OmCommunicator.Common.LogWriter.DebugLogUpdatedHandler handler = lines.Enqueue;
        Log4OmCommunicator.Common.LogWriter.InitLogger();
        Log4OmCommunicator.Common.LogWriter.DebugLogUpdatedEvent += handler;
        StorageFile.TheProgramConfig.TcpIncomingPort = FreePort();
        TCPManagement.StartListenerService();
        // the worker has opened its socket before the stop closes it (else its Receive would wait for ever)
        for (int i = 0; i < 50 && !lines.Any(l => l.Contains("Started TCP")); i++) Thread.Sleep(100);
        TCPManagement.StopListenerService();
        Log4OmCommunicator.Common.LogWriter.DebugLogUpdatedEvent -= handler;
        // the listener's worker has ended before another test starts the listener again
        var worker = (System.ComponentModel.BackgroundWorker)typeof(TCPManagement).GetField("_workerListener", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
        for (int i = 0; i < 50 && worker.IsBusy; i++) Thread.Sleep(100);
        // The Notice line must appear at Info level and mention the listening port.
        Assert.Contains(lines, l => l.Contains("Info") && l.Contains("TCP Listening Port"));
    }
}
