// Stand-in for Nito.Async / Nito.Async.Sockets (not served): event-based TCP sockets over real
// System.Net.Sockets sockets, and SocketPacketProtocol's packets (4-byte little-endian length
// prefix, length 0 = keepalive). Events are raised on the creator's SynchronizationContext, if any.
using System;
using System.ComponentModel;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Threading.Tasks;

namespace Nito.Async
{
    public class AsyncResultEventArgs<T> : AsyncCompletedEventArgs
    {
        public AsyncResultEventArgs(T result, Exception error) : base(error, false, null) { Result = result; }
        public T Result { get; }
    }
}

namespace Nito.Async.Sockets
{
    using Nito.Async;

    public abstract class AsyncTcpConnection : IDisposable
    {
        internal Socket Socket;
        internal volatile bool Closed;
        private readonly SynchronizationContext _context = SynchronizationContext.Current;
        private readonly object _writeLock = new object();

        public event Action<AsyncCompletedEventArgs> WriteCompleted, ShutdownCompleted;

        public IPEndPoint RemoteEndPoint => (IPEndPoint)Socket.RemoteEndPoint;

        internal void Raise<T>(Action<T> handler, T args)
        {
            if (handler == null) return;
            if (_context != null) _context.Post(_ => handler(args), null); else handler(args);
        }

        /// <summary>
        /// In this stub the send happens on the calling thread, which blocks until Socket.Send
        /// returns, and WriteCompleted is raised only after that. Nito.Async's WriteAsync returns
        /// at once and completes later. The event is still posted to the creator's
        /// SynchronizationContext when there is one.
        /// </summary>
        public void WriteAsync(byte[] buffer, object state)
        {
            Exception error = null;
            try { lock (_writeLock) Socket.Send(buffer); } catch (Exception ex) { error = ex; }
            Raise(WriteCompleted, new AsyncCompletedEventArgs(error, false, state));
        }

        /// <summary>
        /// Like WriteAsync here, the shutdown runs synchronously on the caller's thread before
        /// ShutdownCompleted is raised, unlike Nito.Async, where it completes asynchronously.
        /// </summary>
        public void ShutdownAsync()
        {
            Exception error = null;
            try { Socket.Shutdown(SocketShutdown.Send); } catch (Exception ex) { error = ex; }
            Raise(ShutdownCompleted, new AsyncCompletedEventArgs(error, false, null));
        }

        public void Close() { Closed = true; Socket?.Close(); }

        public void AbortiveClose()
        {
            Socket.LingerState = new LingerOption(true, 0);
            Close();
        }

        public void Dispose() => Close();
    }

    public sealed class ClientTcpSocket : AsyncTcpConnection
    {
        public event Action<AsyncCompletedEventArgs> ConnectCompleted;

        public void ConnectAsync(IPAddress address, int port)
        {
            Socket = new Socket(address.AddressFamily, SocketType.Stream, ProtocolType.Tcp);
            Task.Run(() =>
            {
                Exception error = null;
                try { Socket.Connect(address, port); } catch (Exception ex) { error = ex; }
                if (!Closed) Raise(ConnectCompleted, new AsyncCompletedEventArgs(error, false, null));
            });
        }
    }

    public sealed class ServerChildTcpSocket : AsyncTcpConnection
    {
        internal ServerChildTcpSocket(Socket socket) { Socket = socket; }
    }

    public sealed class ServerTcpSocket : AsyncTcpConnection
    {
        public event Action<AsyncResultEventArgs<ServerChildTcpSocket>> AcceptCompleted;

        /// <summary>Listens on the loopback address only.</summary>
        public void Bind(int port, int backlog = 2)
        {
            Socket = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
            Socket.Bind(new IPEndPoint(IPAddress.Loopback, port));
            Socket.Listen(backlog);
        }

        public void AcceptAsync()
        {
            Task.Run(() =>
            {
                try { var child = new ServerChildTcpSocket(Socket.Accept()); Raise(AcceptCompleted, new AsyncResultEventArgs<ServerChildTcpSocket>(child, null)); }
                catch (Exception ex) { if (!Closed) Raise(AcceptCompleted, new AsyncResultEventArgs<ServerChildTcpSocket>(null, ex)); }
            });
        }
    }

    public sealed class SocketPacketProtocol
    {
        private readonly AsyncTcpConnection _socket;

        public SocketPacketProtocol(AsyncTcpConnection socket) { _socket = socket; }

        /// <summary>Result is the packet, or null when the other end closed the connection.</summary>
        public event Action<AsyncResultEventArgs<byte[]>> PacketArrived;

        public void Start() => new Thread(ReadLoop) { IsBackground = true }.Start();

        private void ReadLoop()
        {
            try
            {
                while (true)
                {
                    byte[] prefix = Read(4);
                    if (prefix == null) break;
                    int length = BitConverter.ToInt32(prefix, 0);
                    if (length == 0) continue;
                    byte[] packet = Read(length) ?? throw new SocketException((int)SocketError.ConnectionReset);
                    _socket.Raise(PacketArrived, new AsyncResultEventArgs<byte[]>(packet, null));
                }
                if (!_socket.Closed) _socket.Raise(PacketArrived, new AsyncResultEventArgs<byte[]>(null, null));
            }
            catch (Exception ex)
            {
                if (!_socket.Closed) _socket.Raise(PacketArrived, new AsyncResultEventArgs<byte[]>(null, ex));
            }
        }

        /// <summary>Reads exactly count bytes; null if the stream ends before the first byte.</summary>
        private byte[] Read(int count)
        {
            var buffer = new byte[count];
            for (int done = 0; done < count;)
            {
                int n = _socket.Socket.Receive(buffer, done, count - done, SocketFlags.None);
                if (n == 0)
                {
                    if (done == 0) return null;
                    throw new SocketException((int)SocketError.ConnectionReset);
                }
                done += n;
            }
            return buffer;
        }

        public static void WritePacketAsync(AsyncTcpConnection socket, byte[] packet, object state)
        {
            var buffer = new byte[packet.Length + 4];
            BitConverter.GetBytes(packet.Length).CopyTo(buffer, 0);
            packet.CopyTo(buffer, 4);
            socket.WriteAsync(buffer, state);
        }

        public static void WriteKeepaliveAsync(AsyncTcpConnection socket) => socket.WriteAsync(new byte[4], null);
    }
}
