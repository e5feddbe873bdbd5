/*
 * Manages one outgoing TCP connection built on Nito.Async's ClientTcpSocket and
 * SocketPacketProtocol, keeping the socket, its packet framer and a connection state in static
 * fields that every method shares. Connect creates both objects, wires the completion handlers and
 * starts an asynchronous connect; ClientSocket_ConnectCompleted then starts packet reading. Each
 * arriving packet is deserialized, unwrapped from XML into a TCPMessage and handed to
 * TCPEventManager.DecodeMessage. Outgoing TCPMessage objects take the reverse path: XML text
 * inside a StringMessage, then binary serialization and an asynchronous packet write. State
 * changes are reported as text through TcpClientStatusEvent, and most failures end in ResetSocket,
 * which clears the fields and sets StorageFile.TcpRunning to false.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Net;
using System.Xml;
using System.Xml.Serialization;
using LogOM.Shared;
using Log4OmCommunicator.BE;
using Log4OmCommunicator.BL;
using Log4OmCommunicator.Common;
using Log4OmCommunicator.Storage;
using Messages;
using Nito.Async;
using Nito.Async.Sockets;

namespace Log4OmCommunicator.TCPClient
{
	public static class TCPClientManager
	{
		/// <summary>
		/// RefreshGUI maps each of these four states to a status string, and ClientSocketKeepAlive
		/// only pings in CS_Connected.
		/// </summary>
		private enum ConnectionState
		{
			CS_Disconnected,
			CS_Connecting,
			CS_Connected,
			CS_Disconnecting
		}

		/// <summary>
		/// Null before the first Connect and after ResetSocket or ForceClose; methods that
		/// dereference it then throw and end up in their catch blocks.
		/// </summary>
		private static ClientTcpSocket _clientSocket;
		private static ConnectionState _clientSocketStatus;
		/// <summary>
		/// Created for each connection around _clientSocket; its PacketArrived event feeds
		/// ClientSocket_PacketArrived, and it is started only after the connect succeeds.
		/// </summary>
		private static SocketPacketProtocol _packetProtocol;

		// Declare a delegate with the same signature as the events we wish to receive.
		public delegate void TcpClientStatusHandler(string clientSocketState);

		// Declare an event for all to listen to.
		public static event TcpClientStatusHandler TcpClientStatusEvent;

		#region Methods & Functions

		/// <summary>
		/// If _clientSocket is already null, Close throws, and the catch still sets the state to
		/// disconnected and notifies listeners, so a repeated call still ends disconnected; the
		/// finally clears TcpRunning on both paths.
		/// </summary>
		public static void ResetSocket()
		{
			try
			{
				_clientSocket.Close();
				_clientSocket = null;
				_packetProtocol = null;
				_clientSocketStatus = ConnectionState.CS_Disconnected;
				RefreshGUI();
			}
			catch
			{
				_clientSocketStatus = ConnectionState.CS_Disconnected;
				RefreshGUI();
			}
			finally
			{
				StorageFile.TcpRunning = false;
			}
		}

		/// <summary>
		/// Exceptions thrown by listeners are logged and not rethrown, so a failing status handler
		/// never aborts the socket operation that called this.
		/// </summary>
		private static void RefreshGUI()
		{
			try
			{
				switch (_clientSocketStatus)
				{
					case ConnectionState.CS_Disconnected:
						if (TcpClientStatusEvent != null)
						{
							TcpClientStatusEvent("Disconnected");
						}
						break;

					case ConnectionState.CS_Connecting:
						if (TcpClientStatusEvent != null)
						{
							TcpClientStatusEvent("Connecting");
						}
						break;

					case ConnectionState.CS_Connected:
						if (TcpClientStatusEvent != null)
						{
							TcpClientStatusEvent("Connected with " + _clientSocket.RemoteEndPoint);
						}
						break;

					case ConnectionState.CS_Disconnecting:
						if (TcpClientStatusEvent != null)
						{
							TcpClientStatusEvent("Disconnecting");
						}
						break;
				}
			}
			catch (Exception ex)
			{
				LogWriter.Write(ex);
			}
		}

		#endregion Methods & Functions

		#region Connection

		/// <summary>
		/// On success the state is set to Connected before the packet protocol starts reading, so a
		/// keepalive tick arriving meanwhile already sees a live connection.
		/// </summary>
		private static void ClientSocket_ConnectCompleted(AsyncCompletedEventArgs e)
		{
			try
			{
				if (e.Error != null)
				{
					ResetSocket();
					LogWriter.Write("CLIENT SOCKET Error during Connection: (" + e.Error.GetType().Name + ") - " + e.Error.Message, LogWriter.Log4OmLogLevel.Error);
				}
				else
				{
					_clientSocketStatus = ConnectionState.CS_Connected;
					LogWriter.Write("CLIENT SOCKET connected with " + _clientSocket.RemoteEndPoint, LogWriter.Log4OmLogLevel.Info);
					_packetProtocol.Start();
					RefreshGUI();
				}
			}
			catch (Exception ex)
			{
				ResetSocket();
				LogWriter.Write("CLIENT SOCKET Error during Connection Completed Event: (" + ex.GetType().Name + ") - " + ex.Message, LogWriter.Log4OmLogLevel.Error, ex);
			}
		}

		/// <summary>
		/// Any write error drops the whole connection, and both log branches write the same text;
		/// RefreshGUI runs whether or not the write failed.
		/// </summary>
		public static void ClientSocket_WriteCompleted(AsyncCompletedEventArgs e)
		{
			try
			{
				if (e.Error != null)
				{
					ResetSocket();
					if ((e.UserState as string) != null)
					{
						LogWriter.Write("CLIENT SOCKET Error during Writing data: (" + e.Error.GetType().Name + ") - " + e.Error.Message, LogWriter.Log4OmLogLevel.Error);
					}
					else
					{
						LogWriter.Write("CLIENT SOCKET Error during Writing data: (" + e.Error.GetType().Name + ") - " + e.Error.Message, LogWriter.Log4OmLogLevel.Error);
					}
				}

				RefreshGUI();
			}
			catch (Exception ex)
			{
				LogWriter.Write(ex);
				RefreshGUI();
			}
		}

		/// <summary>
		/// Both a graceful and a failed shutdown end in ResetSocket, so after either the socket is
		/// closed and the state is Disconnected; listeners then receive the Disconnected text
		/// twice, once from ResetSocket and once here.
		/// </summary>
		public static void ClientSocket_ShutdownCompleted(AsyncCompletedEventArgs e)
		{
			try
			{
				if (e.Error != null)
				{
					ResetSocket();
					LogWriter.Write("CLIENT SOCKET Error during Disconnecting: (" + e.Error.GetType().Name + ") - " + e.Error.Message, LogWriter.Log4OmLogLevel.Error);
				}
				else
				{
					LogWriter.Write("CLIENT SOCKET Disconnected gracefully", LogWriter.Log4OmLogLevel.Info);
					ResetSocket();
				}

				RefreshGUI();
			}
			catch (Exception ex)
			{
				LogWriter.Write(ex);
				RefreshGUI();
			}
		}

		/// <summary>
		/// Read errors and a null Result with no error both reset the socket. Packets that are not
		/// a StringMessage fall through to RefreshGUI without other handling.
		/// </summary>
		public static void ClientSocket_PacketArrived(AsyncResultEventArgs<byte[]> e)
		{
			try
			{
				if (e.Error != null)
				{
					ResetSocket();
					LogWriter.Write("CLIENT SOCKET Error during Reading data: (" + e.Error.GetType().Name + ") - " + e.Error.Message, LogWriter.Log4OmLogLevel.Error);
				}
				else if (e.Result == null)
				{
					ResetSocket();
				}
				else
				{
					// received a complete packet!
					object deserializedMessage = Util.Deserialize(e.Result);


					// we are looking for the StringMessage
					StringMessage stringMessage = deserializedMessage as StringMessage;
					if (stringMessage != null)
					{
						// create the deserializer
						XmlSerializer deserializer = new XmlSerializer(typeof(TCPMessage));
						// instantiate the XML reader
						using (TextReader reader = new StringReader(stringMessage.Message))
						{
							try
							{
								// deserialize the XML to the object
								object clientMessage = deserializer.Deserialize(XmlReader.Create(reader, new XmlReaderSettings { DtdProcessing = DtdProcessing.Prohibit, XmlResolver = null }));
								// A successful decode returns early and skips RefreshGUI; an XML
								// failure is only logged, and the connection stays open.
								TCPEventManager.DecodeMessage((TCPMessage)clientMessage);
								return;
							}
							catch (Exception ex)
							{
								LogWriter.Write("CLIENT SOCKET Error during Serialize/Deserialize XML Message: " + stringMessage.Message, ex);
							}
						}
					}
				}

				RefreshGUI();
			}
			catch (Exception ex)
			{
				ResetSocket();
				LogWriter.Write("CLIENT SOCKET Error on PACKET ARRIVED: (" + ex.GetType().Name + ") - " + ex.Message, LogWriter.Log4OmLogLevel.Error, ex);
			}
		}

		/// <summary>
		/// The address must parse as a literal IP; a host name is rejected with a log entry, and
		/// the state stays unchanged.
		/// </summary>
		public static void Connect(string ipAddress, int port)
		{
			try
			{
				IPAddress serverAddr;
				if (!IPAddress.TryParse(ipAddress, out serverAddr))
				{
					LogWriter.Write("CLIENT SOCKET Invalid Destination Address: " + ipAddress, LogWriter.Log4OmLogLevel.Error);
					return;
				}

				// This line logs the configured server address and port from StorageFile, which
				// may differ from the arguments actually used.
				LogWriter.Write("CLIENT SOCKET - Try to connect to " + StorageFile.TheProgramConfig.Log4OmServerAddress + ":" + StorageFile.TheProgramConfig.Log4OmServerTCPPort, LogWriter.Log4OmLogLevel.Info);

				_clientSocket = new ClientTcpSocket();
				_packetProtocol = new SocketPacketProtocol(_clientSocket);
				// The handlers are attached before ConnectAsync, so the completion callback has
				// somewhere to go whenever it fires.
				_clientSocket.ConnectCompleted += ClientSocket_ConnectCompleted;
				_clientSocket.WriteCompleted += ClientSocket_WriteCompleted;
				_clientSocket.ShutdownCompleted += ClientSocket_ShutdownCompleted;
				_packetProtocol.PacketArrived += ClientSocket_PacketArrived;
				_clientSocket.ConnectAsync(serverAddr, port);
				_clientSocketStatus = ConnectionState.CS_Connecting;
				LogWriter.Write("CLIENT SOCKET Connecting to " + new IPEndPoint(serverAddr, port), LogWriter.Log4OmLogLevel.Info);
				LogWriter.Write("CLIENT SOCKET start Connecting", LogWriter.Log4OmLogLevel.Info);
				
				StorageFile.TcpRunning = true;

				RefreshGUI();

			}
			catch (Exception ex)
			{
				ResetSocket();
				LogWriter.Write("CLIENT SOCKET Error on Connect: (" + ex.GetType().Name + ") - " + ex.Message, LogWriter.Log4OmLogLevel.Error, ex);
				LogWriter.Write("CLIENT SOCKET End Connecting", LogWriter.Log4OmLogLevel.Info);
			}
		}

		/// <summary>
		/// Only starts a graceful shutdown; ClientSocket_ShutdownCompleted finishes it with
		/// ResetSocket. With no socket, the null dereference lands in the catch, which resets the
		/// state.
		/// </summary>
		public static void Disconnect()
		{
			try
			{
				_clientSocket.ShutdownAsync();
				_clientSocketStatus = ConnectionState.CS_Disconnecting;
				LogWriter.Write("CLIENT SOCKET start disconnecting", LogWriter.Log4OmLogLevel.Info);
				RefreshGUI();

			}
			catch (Exception ex)
			{
				ResetSocket();
				LogWriter.Write("CLIENT SOCKET Error on Disconnect: (" + ex.GetType().Name + ") - " + ex.Message, LogWriter.Log4OmLogLevel.Error, ex);
			}
		}

		/// <summary>
		/// AbortiveClose drops the connection at once instead of waiting for a shutdown handshake;
		/// the state becomes Disconnected directly here.
		/// </summary>
		public static void ForceClose()
		{
			try
			{
				_clientSocket.AbortiveClose();
				_clientSocket = null;
				_clientSocketStatus = ConnectionState.CS_Disconnected;
				LogWriter.Write("CLIENT SOCKET Forced Close", LogWriter.Log4OmLogLevel.Warning);
				RefreshGUI();

			}
			catch (Exception ex)
			{
				ResetSocket();
				LogWriter.Write("CLIENT SOCKET Error on Force Close: (" + ex.GetType().Name + ") - " + ex.Message, LogWriter.Log4OmLogLevel.Error, ex);
			}
		}

		#endregion Connection

		#region Send Messages

		/// <summary>
		/// Wraps the message twice: XML text in a StringMessage, then binary serialization for the
		/// packet framer. The identifying tag embeds the full XML text.
		/// </summary>
		public static void SendMessage(TCPMessage mex)
		{
			try
			{
				var payload = new StringMessage();
				// create the serializer
				XmlSerializer serializer = new XmlSerializer(typeof(TCPMessage));
				// we need the XML in string format, so use a writer
				StringWriter writer = new StringWriter();
				// serialize the object to XML
				serializer.Serialize(writer, mex);
				payload.Message = writer.ToString();

				// serialize our payload
				var serializedMessage = Util.Serialize(payload);
				// a string to identify this message
				var uniqueId = "[TCP MESSAGE DUE TO " + payload.Message + "]";
				// async-write the packet
				SocketPacketProtocol.WritePacketAsync(_clientSocket, serializedMessage, uniqueId);

			}
			catch (Exception ex)
			{
				ResetSocket();
				// Exceptions thrown synchronously here reset the socket; errors that complete
				// later report through ClientSocket_WriteCompleted instead.
				LogWriter.Write("IP Address: (" + ex.GetType().Name + ") - " + ex.Message, LogWriter.Log4OmLogLevel.Error, ex);
			}
		}

		public static void SendComplexMessage(string messageString)
		{
			try
			{
				// create the packet payload
				var payload = new ComplexMessage();
				// Each message gets a fresh Guid and the current local time, and the Guid also
				// forms the identifying tag.
				payload.UniqueID = Guid.NewGuid();
				payload.Time = DateTimeOffset.Now;
				payload.Message = messageString;
				// serialize our payload
				var serializedMessage = Util.Serialize(payload);
				// a string to identify this message
				var uniqueId = "[COMPLEX MESSAGE due to " + payload.UniqueID + "]";
				// async-write the packet
				SocketPacketProtocol.WritePacketAsync(_clientSocket, serializedMessage, uniqueId);
			}
			catch (Exception ex)
			{
				ResetSocket();
				LogWriter.Write("CLIENT SOCKET Error sending complex message: (" + ex.GetType().Name + ") - " + ex.Message, LogWriter.Log4OmLogLevel.Error, ex);
			}
		}

		#endregion Send Messages

		#region Keep Alive

		/// <summary>
		/// The object/EventArgs signature lets this be attached directly to a timer event; pings go
		/// out only while connected, so ticks during connecting, disconnecting or after a reset do
		/// nothing.
		/// </summary>
		public static void ClientSocketKeepAlive(object sender, EventArgs e)
		{
			try
			{
				if (_clientSocketStatus == ConnectionState.CS_Connected)
				{
					// send a keepalive ping;
					// this doesn't interfere with BeginReadPacket. if it fails,
					// the exception handler will reset the connection just like
					// a regular write would if it fails.
					SocketPacketProtocol.WriteKeepaliveAsync(_clientSocket);
				}
			}
			catch (Exception ex)
			{
				ResetSocket();
				LogWriter.Write("CLIENT SOCKET Error Keep Alive Async: (" + ex.GetType().Name + ") - " + ex.Message, ex);
			}
		}

		#endregion Keep Alive
	}
}
