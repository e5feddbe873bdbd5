// Stand-in for a telnet DX cluster node (a DXSpider-style server on the internet), the far end of
// BBlogger's cluster panel (UCcluster). Listens on 127.0.0.1 only; one client at a time:
// asks "login: ", takes the call the client answers with, greets it and shows the "dxspider >"
// prompt, then sends the spot lines it is given. From the client it takes
//   DX <freq> <call> [comment] / DX <call> <freq> [comment]  (a spot: broadcast back as a "DX de" line)
//   SH/DX [n]   (the last n spots)      BYE   (closes the link)
// and records every line the client sends.
// Run alone: mono DxCluster.exe [port (7300)] [file of spot lines to send after login]; each line
// typed on its standard input is sent to the client, each line from the client is printed.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

public class DxClusterServer
{
    readonly TcpListener listener;
    readonly List<string> received = new List<string>();
    readonly List<string> spots = new List<string>();
    Socket client;
    public string LoggedCall;
    public readonly List<string> SpotsAfterLogin = new List<string>();
    public event Action<string> LineReceived;

    public DxClusterServer(int port)
    {
        listener = new TcpListener(IPAddress.Loopback, port);
        listener.Start();
        new Thread(Serve) { IsBackground = true }.Start();
    }

    public int Port => ((IPEndPoint)listener.LocalEndpoint).Port;
    public bool Connected { get { lock (received) return client != null; } }
    public string[] Received { get { lock (received) return received.ToArray(); } }

    // Sends one line (a spot "DX de K1ABC:  14074.0  IK2XYZ  FT8  1234Z", or any text) to the client.
    public void Send(string line)
    {
        Socket c;
        lock (received) c = client;
        if (line.StartsWith("DX de")) lock (spots) spots.Add(line);
        if (c != null) c.Send(Encoding.GetEncoding(1252).GetBytes(line + "\r\n"));
    }

    public void Stop() { listener.Stop(); lock (received) client?.Close(); }

    void Serve()
    {
        try
        {
            while (true)
            {
                Socket c = listener.AcceptSocket();
                lock (received) { client = c; LoggedCall = null; }
                try { Talk(c); } catch (Exception) { }
                lock (received) { if (client == c) client = null; }
                c.Close();
            }
        }
        catch (Exception) { }
    }

    void Talk(Socket c)
    {
        var reader = new StreamReader(new NetworkStream(c), Encoding.GetEncoding(1252));
        Send("Welcome to the DX cluster stand-in");
        c.Send(Encoding.ASCII.GetBytes("login: "));
        string line;
        while ((line = reader.ReadLine()) != null)
        {
            line = line.Trim();
            lock (received) received.Add(line);
            LineReceived?.Invoke(line);
            if (LoggedCall == null)
            {
                if (line == "") continue;
                LoggedCall = line.Split(':')[0].ToUpperInvariant();
                Send("Hello " + LoggedCall + ", this is the stand-in node");
                Send(LoggedCall + " de STANDIN " + DateTime.UtcNow.ToString("dd-MMM-yyyy HHmm") + "Z dxspider >");
                foreach (string s in SpotsAfterLogin) Send(s);
                continue;
            }
            string[] w = line.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            if (w.Length == 0) continue;
            string cmd = w[0].ToUpperInvariant();
            if (cmd == "BYE") { Send("73 de STANDIN"); return; }
            if (cmd == "DX" && w.Length >= 3)
            {
                bool freqFirst = double.TryParse(w[1], System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out double f);
                if (!freqFirst) double.TryParse(w[2], System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out f);
                string call = (freqFirst ? w[2] : w[1]).ToUpperInvariant();
                string comment = string.Join(" ", w, 3, w.Length - 3);
                if (f <= 0) { Send("Error: no frequency in " + line); continue; }
                Send(string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0,-24}{1,9:0.0}  {2,-12} {3,-30}{4}Z",
                    "DX de " + LoggedCall + ":", f, call, comment, DateTime.UtcNow.ToString("HHmm")));
                continue;
            }
            if (cmd.StartsWith("SH/DX"))
            {
                int n = w.Length > 1 && int.TryParse(w[1], out int k) ? k : 10;
                string[] all;
                lock (spots) all = spots.ToArray();
                for (int i = Math.Max(0, all.Length - n); i < all.Length; i++) Send(all[i]);
            }
            Send(LoggedCall + " de STANDIN " + DateTime.UtcNow.ToString("dd-MMM-yyyy HHmm") + "Z dxspider >");
        }
    }

    public static void Main(string[] args)
    {
        var server = new DxClusterServer(args.Length > 0 ? int.Parse(args[0]) : 7300);
        if (args.Length > 1) server.SpotsAfterLogin.AddRange(File.ReadAllLines(args[1]));
        server.LineReceived += l => Console.WriteLine("< " + l);
        Console.WriteLine("DX cluster stand-in on 127.0.0.1:" + server.Port);
        string line;
        while ((line = Console.ReadLine()) != null) server.Send(line);
        Thread.Sleep(Timeout.Infinite);
    }
}
