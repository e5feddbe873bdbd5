/*
 * End-to-end check that frequency and mode read from fldigi reach LogOM's storage. An HTTP
 * listener on the loopback answers fldigi's XML-RPC methods. A saved configuration enables fldigi
 * polling. LogOM's TCP server then starts the built Communicator, whose Rig Info messages must set
 * Storage's current frequency and mode and raise its update events.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using LogOM.TCPServer;
using Log4OmCommunicator.BE;
using Log4OmCommunicator.BL;
using Xunit;

public class TCPServerMessagesTests
{
    // One settings folder for the assembly, the one CommunicatorLinkTests sets before the
    // Communicator's paths are first read.
    static TCPServerMessagesTests()
    {
        // Runs CommunicatorLinkTests' type initializer, which the runtime runs only once, so every
        // class shares one settings folder.
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(CommunicatorLinkTests).TypeHandle);
    }

    // The server starts the Communicator, which polls fldigi (an XML-RPC stand-in on the loopback
    // answering 14074000 Hz, USB) and sends Rig Info: LogOM's storage takes the frequency and mode
    // and raises its events with them.
    [Fact]
    public void FldigiFrequencyAndModeReachLogOMStorage()
    {
        var outDir = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../out/LogOM/"));
        int port = CommunicatorLinkTests.FreePort(), fldigiPort = CommunicatorLinkTests.FreePort();
        var fldigi = new HttpListener();
        fldigi.Prefixes.Add("http://127.0.0.1:" + fldigiPort + "/");
        fldigi.Start();
        new Thread(() =>
        {
            try
            {
                while (true)
                {
                    var context = fldigi.GetContext();
                    // Takes the method name from the request body: the first group of the first
                    // match.
                    string method = Regex.Match(new StreamReader(context.Request.InputStream).ReadToEnd(), "<methodName>(.*?)</methodName>").Groups[1].Value;
                    // log.get_frequency answers 14074000, rig.get_mode answers USB, and any other
                    // method answers rx.
                    string value = method == "log.get_frequency" ? "14074000" : method == "rig.get_mode" ? "USB" : "rx";
                    var answer = Encoding.UTF8.GetBytes("<?xml version=\"1.0\"?><methodResponse><params><param><value><string>" + value + "</string></value></param></params></methodResponse>");
                    context.Response.OutputStream.Write(answer, 0, answer.Length);
                    context.Response.Close();
                }
            }
            catch (HttpListenerException) { }
        }) { IsBackground = true }.Start();
        // The saved configuration turns on fldigi polling with frequency reception at the
        // listener's address and port.
        var config = new ProgramConfig { GrowlEnabled = false, FlDigiEnabled = true, FlDigiReceiveFreq = true, FlDigiAddress = "http://127.0.0.1", FlDigiPort = fldigiPort };
        new FileManagement().SaveConfig(config);

        decimal freqSeen = 0;
        string modeSeen = null;
        LogOM.Storage.Storage.FreqUpdatedHandler onFreq = f => freqSeen = f;
        LogOM.Storage.Storage.ModeUpdatedHandler onMode = m => modeSeen = m;
        LogOM.Storage.Storage.FreqUpdatedEvent += onFreq;
        LogOM.Storage.Storage.ModeUpdatedEvent += onMode;
        var programPath = LogOM.Common.Constants.Log4OMApplicationPath;
        try
        {
            LogOM.Common.Constants.Log4OMApplicationPath = outDir;
            LogOM.Storage.Storage.TheUserConfiguration.WcfConfiguration.TcpPort = port;
            TCPServer.RunServices();
            // Waits up to 30 s, in 100 ms steps, for the first mode event.
            for (int i = 0; i < 300 && modeSeen == null; i++) Thread.Sleep(100);
        }
        finally
        {
            // Restores the path, stops services and unsubscribes even on failure, so later tests
            // do not hit these handlers.
            LogOM.Common.Constants.Log4OMApplicationPath = programPath;
            TCPServer.StopServices();
            LogOM.Storage.Storage.FreqUpdatedEvent -= onFreq;
            LogOM.Storage.Storage.ModeUpdatedEvent -= onMode;
            fldigi.Stop();
        }
        // 14074000 Hz arrives in storage as 14074.
        Assert.Equal(14074m, LogOM.Storage.Storage.ActualFreq);
        Assert.Equal("USB", LogOM.Storage.Storage.ActualMode);
        Assert.Equal(14074m, freqSeen);
        Assert.Equal("USB", modeSeen);
    }
}
