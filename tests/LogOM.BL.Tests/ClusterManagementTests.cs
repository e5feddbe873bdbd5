/*
 * Runs ClusterManagement's static Telnet client against local servers. One test plays the node by
 * hand on a TcpListener. It checks that option requests are refused and stripped, that the
 * greeting is split into rows, and that login commands arrive. The other test connects to a
 * DxClusterServer, logs in, and checks that a sent spot comes back as a DX line.
 */
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using LogOM.BL;
using Xunit;

namespace LogOMBLTests
{
    public class ClusterManagementTests
    {
        [Fact]
        public void ConnectAndLogin_ReadTheGreetingAndSendTheCommandsOverTelnet()
        {
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            var rows = new List<string>();
            ClusterManagement.ClusterRowHandler onRow = row => rows.Add(row);
            ClusterManagement.ClusterRowEvent += onRow;
            try
            {
                // Connect can succeed before AcceptTcpClient because the listener queues the
                // incoming connection.
                Assert.True(ClusterManagement.Connect("127.0.0.1", port));
                using (TcpClient server = listener.AcceptTcpClient())
                {
                    NetworkStream stream = server.GetStream();
                    // Greeting with an option request (IAC DO ECHO) in front of the text.
                    byte[] greeting = new byte[] { 255, 253, 1 }.Concat(Encoding.ASCII.GetBytes("Welcome\r\nlogin:")).ToArray();
                    stream.Write(greeting, 0, greeting.Length);

                    ClusterManagement.Login(2, new List<string> { "SET/NAME Paul" });

                    // The two-second receive timeout makes Read throw instead of hanging if no
                    // complete line arrives.
                    server.ReceiveTimeout = 2000;
                    var received = new List<byte>();
                    var buffer = new byte[256];
                    // Reading continues until the bytes end in CRLF, since the reply may come in
                    // more than one chunk.
                    while (!Encoding.ASCII.GetString(received.ToArray()).EndsWith("\r\n"))
                    {
                        int n = stream.Read(buffer, 0, buffer.Length);
                        for (int i = 0; i < n; i++) received.Add(buffer[i]);
                    }
                    // The client answers IAC DO ECHO with IAC WONT ECHO (255 252 1), refusing the
                    // option.
                    Assert.Equal(new byte[] { 255, 252, 1 }, received.GetRange(0, 3));
                    // The login command follows in lower case, ended with CRLF.
                    Assert.Equal("set/name paul\r\n", Encoding.ASCII.GetString(received.ToArray(), 3, received.Count - 3));
                    // The option bytes are kept out of the rows, and the trailing prompt with no
                    // CRLF is still reported as a row.
                    Assert.Equal(new[] { "Welcome", "login:" }, rows);
                }
            }
            finally
            {
                ClusterManagement.ClusterRowEvent -= onRow;
                // The client and its event are static and shared with the other test, so they are
                // detached here.
                ClusterManagement.Disconnect();
                listener.Stop();
            }
        }

        [Fact]
        public void SendSpot_ReachesTheNodeAsASpot()
        {
            // Built with 0, and the test connects through node.Port.
            var node = new DxClusterServer(0);
            var rows = new List<string>();
            ClusterManagement.ClusterRowHandler onRow = row => { lock (rows) rows.Add(row); };
            ClusterManagement.ClusterRowEvent += onRow;
            try
            {
                Assert.True(ClusterManagement.Connect("127.0.0.1", node.Port));
                ClusterManagement.Login(2, new List<string> { "IZ0TST" });

                // An empty string from SendSpot means the spot went out.
                Assert.Equal(string.Empty, ClusterManagement.SendSpot("K1ABC", "14025.0", "CQ test"));

                string spot = null;
                // Polls for up to 50 × 100 ms = 5 s, reading under the lock since rows may be
                // added from another thread.
                for (int i = 0; i < 50 && spot == null; i++)
                {
                    System.Threading.Thread.Sleep(100);
                    lock (rows) spot = rows.FirstOrDefault(r => r.StartsWith("DX de IZ0TST:"));
                }
                Assert.NotNull(spot);
                // The login call appears as spotter, followed by the frequency, the DX call and
                // the comment, separated by whitespace.
                Assert.Matches(@"^DX de IZ0TST:\s+14025\.0\s+K1ABC\s+CQ test", spot);
            }
            finally
            {
                ClusterManagement.ClusterRowEvent -= onRow;
                ClusterManagement.Disconnect();
                node.Stop();
            }
        }
    }
}
