/*
 * Decodes each message from the server by type and action. Rig and QSO values are stored in
 * StorageFile before its update events are raised, which the main window turns into label changes
 * and fldigi calls. Rotator commands go to TCPManagement, and email and push messages are added to
 * StorageFile's queues. Unknown types or actions are ignored, and any exception is logged rather
 * than thrown to the caller.
 */
using System;
using System.Linq;
using LogOM.Shared;
using Log4OmCommunicator.BE;
using Log4OmCommunicator.BL;
using Log4OmCommunicator.Common;
using Log4OmCommunicator.Storage;

namespace Log4OmCommunicator.TCPClient
{
	public static class TCPEventManager
	{
		/// <summary>
		/// Decodes received TCP Message
		/// </summary>
		/// <param name="message">Received TCP Message</param>
		public static void DecodeMessage(TCPMessage message)
		{
			try
			{
                // Output on the Console
                if (StorageFile.DebugMode)
                {
                    LogWriter.Write("TCP Message: " + message, LogWriter.Log4OmLogLevel.Debug);
                }

				switch (message.MessageType)
				{
					// RIG EVENT
					case MessageTypeEnum.Rig:
						switch (message.MessageAction)
						{
							// RIG INFO
							case "Info":
								// Each field is stored only when its item is valid, so a message
								// carrying just the frequency keeps the old band and mode. The
								// update event is raised even if no field was valid.
								TCPMessageItem tcpFrequency = message.Items.GetByKey("Frequency");
								if (tcpFrequency.Valid)
								{
									StorageFile.Frequency = tcpFrequency.ValueDecimal;
								}

								TCPMessageItem tcpBandwidth = message.Items.GetByKey("Bandwidth");
								if (tcpBandwidth.Valid)
								{
									 StorageFile.Band = tcpBandwidth.ValueString;
								}

								TCPMessageItem tcpMode = message.Items.GetByKey("Mode");
								if (tcpMode.Valid)
								{
									StorageFile.Mode = tcpMode.ValueString;
								}

								TCPMessageItem tcpModeLog = message.Items.GetByKey("ModeForLog");
								if (tcpModeLog.Valid)
								{
									StorageFile.ModeForLog = tcpModeLog.ValueString;
								}

								TCPMessageItem tcpCatConnected = message.Items.GetByKey("CatConnected");
								if (tcpCatConnected.Valid)
								{
                                    StorageFile.CatConnected = tcpCatConnected.ValueBoolean;
								}

								StorageFile.RigInformationsUpdated();
								break;

							// QSO START/CONTINUE
							case "Start":
								TCPMessageItem tcpCallsign = message.Items.GetByKey("Callsign");
								if (tcpCallsign.Valid)
								{
									StorageFile.SelectedCallsign = tcpCallsign.ValueString;
								}

								TCPMessageItem tcpQsoFrequency = message.Items.GetByKey("Frequency");
								if (tcpQsoFrequency.Valid)
								{
									StorageFile.Frequency = tcpQsoFrequency.ValueDecimal;
								}

								// This check reads the stored callsign, so a Start without a
								// Callsign item still raises the QSO event when an earlier
								// callsign was kept. The frequency set here raises no rig event.
								if (!string.IsNullOrEmpty(StorageFile.SelectedCallsign))
								{
									StorageFile.QsoInformationsUpdated();
								}
								break;
						}
						break;

					// SERVER EVENT
					case MessageTypeEnum.Server:
						switch (message.MessageAction)
						{
							// CLOSE APPLICATION
							case "Shutdown":
								StorageFile.CallShutdownEvent();
								break;
						}
						break;

					// ROTATOR EVENT
					case MessageTypeEnum.Rotator:
						switch (message.MessageAction)
						{
							// TURN TO AZIMUTH
							case "Turn":
								// Unlike Info, no Valid checks are made here. The azimuth is cast
								// from decimal to int, truncating toward zero, so 123.7 becomes
								// 123.
								BL.TCPManagement.SendRotatorMessage(
									(int)message.Items.GetByKey("Azimuth").ValueDecimal,
									message.Items.GetByKey("Callsign").ValueString,
									message.Items.GetByKey("Frequency").ValueDecimal);
								break;

							// ROTOR STOP
							case "Stop":
								BL.TCPManagement.StopRotator();
								break;

							// ROTOR PARK
							case "Park":
								BL.TCPManagement.ParkAntenna();
								break;
						}
						break;

					// EMAIL EVENT
					case MessageTypeEnum.Email:
						try
						{
							var emailQueue = new EmailQueue();
							emailQueue.Header = message.Items.GetByKey("Header").ValueString;
							emailQueue.Body = message.Items.GetByKey("Body").ValueString;
							// Email messages are queued whatever their action. Addresses are split
							// on commas without trimming, so "A, B" gives "A" and " B" with a
							// leading space. A failure is logged and the email is not queued.
							emailQueue.Addresses = message.Items.GetByKey("Addresses").ValueString.Split(',').ToList();
							StorageFile.EmailList.Add(emailQueue);
						}
						catch (Exception ex)
						{
							LogWriter.Write(ex);
						}
						break;

					// PUSH EVENT
					case MessageTypeEnum.Push:
						switch (message.MessageAction)
						{
							// SEND NOTIFICATION
							case "Notify":
								try
								{
									var pushQueue = new PushQueue();
									pushQueue.Header = message.Items.GetByKey("Header").ValueString;
									pushQueue.Body = message.Items.GetByKey("Body").ValueString;
									// Enum.Parse needs the item to hold a Priority member name or
									// number, with matching case. Otherwise it throws, the error
									// is logged and the notification is not queued.
									pushQueue.NotificationPriority = (Growl.Connector.Priority)Enum.Parse(typeof(Growl.Connector.Priority), message.Items.GetByKey("Priority").ValueString);
									pushQueue.NotificationType = NotificationManagement.SpotNotificationType;

									StorageFile.PushList.Add(pushQueue);
								}
								catch (Exception ex)
								{
									LogWriter.Write(ex);
								}
								break;
						}
						break;

					// APPLICATION EVENT (the server's ShutdownCommunicator sends Close)
					case MessageTypeEnum.Close:
					case MessageTypeEnum.Application:
						StorageFile.CallShutdownApplicationEvent();
						break;

				}
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
		}
	}
}
