// Stand-in for the WsjtxUtils.WsjtxUdpServer package (not served): a UDP server on a real socket
// that decodes WSJT-X datagrams (WsjtxMessages.cs) and hands each to the message handler.
using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Threading.Tasks;
using WsjtxUtils.WsjtxMessages.Messages;

namespace WsjtxUtils.WsjtxUdpServer
{
    public class WsjtxUdpServer
    {
        private readonly WsjtxUdpServerBaseAsyncMessageHandler handler;
        private readonly UdpClient socket;

        public WsjtxUdpServer(WsjtxUdpServerBaseAsyncMessageHandler handler, IPAddress address, int port = 2237)
        {
            this.handler = handler;
            // A multicast address is joined on every interface; any other address is bound as is.
            bool multicast = address.GetAddressBytes()[0] >= 224 && address.GetAddressBytes()[0] <= 239;
            socket = new UdpClient(new IPEndPoint(multicast ? IPAddress.Any : address, port));
            if (multicast) socket.JoinMulticastGroup(address);
        }

        public void Start(CancellationTokenSource cts)
        {
            cts.Token.Register(() => socket.Close());
            Task.Run(async () =>
            {
                while (!cts.IsCancellationRequested)
                {
                    UdpReceiveResult r;
                    try { r = await socket.ReceiveAsync(); } catch { return; }
                    try { await Dispatch(WsjtxMessage.Decode(r.Buffer), r.RemoteEndPoint, cts.Token); } catch { }
                }
            });
        }

        private Task Dispatch(WsjtxMessage m, EndPoint ep, CancellationToken ct)
        {
            switch (m)
            {
                case Heartbeat h: return handler.HandleHeartbeatMessageAsync(this, h, ep, ct);
                case Status s: return handler.HandleStatusMessageAsync(this, s, ep, ct);
                case Decode d: return handler.HandleDecodeMessageAsync(this, d, ep, ct);
                case Clear c: return handler.HandleClearMessageAsync(this, c, ep, ct);
                case QsoLogged q: return handler.HandleQsoLoggedMessageAsync(this, q, ep, ct);
                case Close c: return handler.HandleClosedMessageAsync(this, c, ep, ct);
                case WSPRDecode w: return handler.HandleWSPRDecodeMessageAsync(this, w, ep, ct);
                case LoggedAdif a: return handler.HandleLoggedAdifMessageAsync(this, a, ep, ct);
                default: return Task.CompletedTask;
            }
        }
    }

    public abstract class WsjtxUdpServerBaseAsyncMessageHandler
    {
        public virtual Task HandleHeartbeatMessageAsync(WsjtxUdpServer server, Heartbeat message, EndPoint endPoint, CancellationToken cancellationToken = default) => Task.CompletedTask;
        public virtual Task HandleStatusMessageAsync(WsjtxUdpServer server, Status message, EndPoint endPoint, CancellationToken cancellationToken = default) => Task.CompletedTask;
        public virtual Task HandleDecodeMessageAsync(WsjtxUdpServer server, Decode message, EndPoint endPoint, CancellationToken cancellationToken = default) => Task.CompletedTask;
        public virtual Task HandleClearMessageAsync(WsjtxUdpServer server, Clear message, EndPoint endPoint, CancellationToken cancellationToken = default) => Task.CompletedTask;
        public virtual Task HandleQsoLoggedMessageAsync(WsjtxUdpServer server, QsoLogged message, EndPoint endPoint, CancellationToken cancellationToken = default) => Task.CompletedTask;
        public virtual Task HandleClosedMessageAsync(WsjtxUdpServer server, Close message, EndPoint endPoint, CancellationToken cancellationToken = default) => Task.CompletedTask;
        public virtual Task HandleWSPRDecodeMessageAsync(WsjtxUdpServer server, WSPRDecode message, EndPoint endPoint, CancellationToken cancellationToken = default) => Task.CompletedTask;
        public virtual Task HandleLoggedAdifMessageAsync(WsjtxUdpServer server, LoggedAdif message, EndPoint endPoint, CancellationToken cancellationToken = default) => Task.CompletedTask;
    }
}
