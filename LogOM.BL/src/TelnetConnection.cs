using System;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace LogOM.BL
{
    /// <summary>
    /// State of the cluster's telnet link, as ClusterManagement reports it.
    /// </summary>
    public enum ConnState
    {
        Disconnected,
        Connecting,
        Connected,
        Waiting,
        Disconnecting,
        ForceDisconnected,
        Closing
    }

    /// <summary>
    /// Telnet client over TCP: reads text, answers option requests by refusing them (except
    /// suppress-go-ahead), and writes lines ending in CR LF.
    /// </summary>
    public class TelnetConnection
    {
        private const byte IAC = 255, DONT = 254, DO = 253, WONT = 252, WILL = 251, SGA = 3;
        private readonly TcpClient tcpSocket;

        public TelnetConnection(string host, int port)
        {
            tcpSocket = new TcpClient(host, port);
        }

        public bool IsConnected
        {
            get { return tcpSocket.Connected; }
        }

        public void WriteLine(string cmd)
        {
            byte[] buf = Encoding.ASCII.GetBytes(cmd + "\r\n");
            tcpSocket.GetStream().Write(buf, 0, buf.Length);
        }

        public string Read()
        {
            return Read(100);
        }

        /// <summary>
        /// Waits up to timeout milliseconds for data, then reads until the line stays quiet for
        /// 100 ms. Returns the text received, or an empty string.
        /// </summary>
        public string Read(int timeout)
        {
            if (!tcpSocket.Connected) return string.Empty;
            StringBuilder sb = new StringBuilder();
            DateTime end = DateTime.Now.AddMilliseconds(timeout);
            while (tcpSocket.Available == 0 && DateTime.Now < end)
                Thread.Sleep(10);
            do
            {
                ParseTelnet(sb);
                Thread.Sleep(100);
            } while (tcpSocket.Available > 0);
            return sb.ToString();
        }

        public void Disconnect()
        {
            tcpSocket.Close();
        }

        private void ParseTelnet(StringBuilder sb)
        {
            NetworkStream stream = tcpSocket.GetStream();
            while (tcpSocket.Available > 0)
            {
                int input = stream.ReadByte();
                if (input != IAC)
                {
                    sb.Append((char)input);
                    continue;
                }
                int verb = stream.ReadByte();
                if (verb == IAC)
                {
                    sb.Append((char)verb);
                }
                else if (verb == DO || verb == DONT || verb == WILL || verb == WONT)
                {
                    int option = stream.ReadByte();
                    byte reply = option == SGA ? (verb == DO ? WILL : DO) : (verb == DO ? WONT : DONT);
                    if (verb == DO || verb == WILL)
                        stream.Write(new byte[] { IAC, reply, (byte)option }, 0, 3);
                }
            }
        }
    }
}
