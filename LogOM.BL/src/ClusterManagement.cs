/*
 * Keeps one process-wide telnet session to a DX cluster server and turns its text into events.
 * Connect opens the TelnetConnection and starts two timers: a one-second poll that raises
 * ClusterRowEvent for each non-blank line, and a ten-second heartbeat that probes the server and
 * forces a disconnect when LastHeard stays stale. Login needs a prior successful Connect, since it
 * reads the greeting from the connection Connect creates and then sends the startup commands.
 * Status changes go out through ClusterConnectedEvent, while connectionStatus, LastHeard and the
 * probe flag are static state shared by timer callbacks and callers.
 */
using System;
using System.Collections.Generic;
using System.Timers;

using LogOM.Common;
using LogOM.Storage;
using LogOM.BL;

namespace LogOM.BL
{
    // Telnet connection handling for clusters
    public static class ClusterManagement
    {
        /// <summary>
        /// Raised with Connecting, Connected or Disconnected from Connect and with Disconnecting,
        /// Disconnected or ForceDisconnected from Disconnect and GetMessages; when raised from a
        /// timer callback it runs on a thread-pool thread, as no SynchronizingObject is set.
        /// </summary>
        public delegate void ClusterConnectedHandler(ConnState Status);
        public static event ClusterConnectedHandler ClusterConnectedEvent;
        /// <summary>
        /// Receives each non-blank server line, or a locally built spot line, with CR, LF and outer
        /// whitespace removed.
        /// </summary>
        public delegate void ClusterRowHandler(string row);
        public static event ClusterRowHandler ClusterRowEvent;
        /// <summary>
        /// Null until the first Connect; the methods below read it without null checks, so a
        /// NullReferenceException there ends in their catch blocks.
        /// </summary>
        private static TelnetConnection telnetConnection = null;
        private static Timer timerMessages;
        private static Timer timerHeartBeat;
        /// <summary>
        /// Within this class only Connect assigns it; Disconnect reports status through
        /// ClusterConnectedEvent alone. SendSpot and SendSimulatedSpot require Connected.
        /// </summary>
        public static ConnState connectionStatus;
        /// <summary>
        /// MaxValue keeps the heartbeat's staleness test false; apart from resetting it to MaxValue
        /// this class never sets it, so code that sees server traffic must update it, in local time
        /// to match DateTime.Now.
        /// </summary>
        public static DateTime LastHeard = DateTime.MaxValue;
        /// <summary>
        /// True after the heartbeat has sent its probe and is waiting for LastHeard to move;
        /// Disconnect skips the 'bye' exchange while it is set.
        /// </summary>
        private static bool testConnectionSent = false;
        /// <summary>
        /// Makes Disconnect return at once when a call is already under way.
        /// </summary>
        private static bool alreadyDisconneting = false;

        /// <summary>
        /// Function to monitor outstanding messages
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private static void TimerMessagesEvent(object sender, ElapsedEventArgs e)
        {
            GetMessages();
        }

        /// <summary>
        /// Connect to the Telnet server
        /// </summary>
        /// <param name="serverAddress"></param>
        /// <param name="port"></param>
        /// <returns></returns>
        public static bool Connect(string serverAddress, int port)
        {
            try
            {
                // Every Connect creates new timers: messages poll each 1000 ms and the heartbeat
                // checks every 10000 ms. Both stay stopped until the connection is confirmed.
                timerMessages = new Timer();
                timerMessages.Interval = 1000;
                timerMessages.Elapsed += new ElapsedEventHandler(TimerMessagesEvent);
                timerHeartBeat = new Timer();
                timerHeartBeat.Interval = 10000;
                timerHeartBeat.Elapsed += new ElapsedEventHandler(TimerHeartBeatEvent);

                connectionStatus = ConnState.Connecting;
                if (ClusterConnectedEvent != null) ClusterConnectedEvent(ConnState.Connecting);
                // The TelnetConnection constructor opens the connection, and IsConnected then
                // decides the outcome.
                telnetConnection = new TelnetConnection(serverAddress, port);
                if (telnetConnection.IsConnected == true)
                {
                    connectionStatus = ConnState.Connected;
                    if (ClusterConnectedEvent != null) ClusterConnectedEvent(ConnState.Connected);
                    timerMessages.Start();
                    timerHeartBeat.Start();
                    return true;
                }
                else
                {
                    connectionStatus = ConnState.Disconnected;
                    if (ClusterConnectedEvent != null) ClusterConnectedEvent(ConnState.Disconnected);
                    return false;
                }
            }
            catch
            {
                // If the constructor throws, telnetConnection still holds null or the previous
                // instance; with null, Disconnect's own catch raises ForceDisconnected.
                Disconnect();
                return false;
            }
        }

        /// <summary>
        /// Send a Heart Beat to check if server is still connected
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private static void TimerHeartBeatEvent(object sender, ElapsedEventArgs e)
        {
            try
            {
                // A dropped connection triggers Disconnect, and the staleness check below still
                // runs on the same tick.
                if (!telnetConnection.IsConnected) Disconnect();

                // Stale means LastHeard lies more than ClusterHeartBeatTimeInSeconds before now.
                // The first stale tick sends a probe; if the next tick, ten seconds later, is
                // still stale, LastHeard goes back to MaxValue and the cluster is disconnected.
                if (DateTime.Now.AddSeconds((-1) * Constants.ClusterHeartBeatTimeInSeconds) > LastHeard)
                {
                    if (!testConnectionSent)
                    {
                        SendMessage("show/dx 1");   // Hard coded according to specific Cluster command
                        testConnectionSent = true;
                    }
                    else
                    {
                        LastHeard = DateTime.MaxValue;
                        Disconnect();
                    }
                }
                else
                {
                    // A fresh LastHeard clears the flag, so a later stall gets a new probe first.
                    testConnectionSent = false;
                }
            }
            catch (Exception ex) { LogWriter.Write("Error in timerHeartBeat_Elapsed", ex); }
        }

        /// <summary>
        /// First Telnet call after connection. Read server greeting message,
        /// then send commands if commands are present
        /// </summary>
        public static void Login(int timeout, List<string> commands)
        {
            try
            {
                LogWriter.Write("Logging in...", LogWriter.Log4OmLogLevel.Info);
                // timeout is in seconds: 10 gives a 10000 ms read.
                string s = telnetConnection.Read(timeout * 1000);
                // A greeting that does not end in ':' is only logged; login carries on and still
                // sends the commands.
                if (!s.TrimEnd().EndsWith(":"))
                    LogWriter.Write("Login failed: " + s.TrimEnd(), LogWriter.Log4OmLogLevel.Warning);
                // Splits on CR alone; each piece then has CR and LF stripped and is trimmed, so
                // "a\r\nb\r\n" yields "a" and "b", and the trailing "\n" piece is skipped as
                // blank.
                string[] lines = s.Split(new string[] { ((char)(13)).ToString() }, StringSplitOptions.None);
                foreach (string line in lines)
                {
                    if (!string.IsNullOrEmpty(line.Replace(((char)(13)).ToString(), string.Empty).Replace(((char)(10)).ToString(), string.Empty).Trim()))
                    {
                        string msgToDisplay = line.Replace(((char)(13)).ToString(), string.Empty).Replace(((char)(10)).ToString(), string.Empty).Trim();
                        if (ClusterRowEvent != null) ClusterRowEvent(msgToDisplay);
                    }
                }

                if (commands.Count > 0)
                {
                    foreach (string command in commands)
                    {
                        // Commands are lower-cased and sent 300 ms apart; a null list throws at
                        // Count and takes the catch path.
                        telnetConnection.WriteLine(command.ToLower());
                        System.Threading.Thread.Sleep(300);
                    }
                }

                LogWriter.Write("Login done.", LogWriter.Log4OmLogLevel.Info);
            }
            catch (Exception ex)
            {
                // On any failure the connection is closed and the exception rethrown to the
                // caller.
                LogWriter.Write("Failed to log in.", ex);
                Disconnect();
                throw;
            }
        }

        /// <summary>
        /// Read Telnet data
        /// </summary>
        private static void GetMessages()
        {
            try
            {
                // Elapsed fires on thread-pool threads and the timer auto-resets, so it is stopped
                // first and restarted only after a read is handled, which keeps reads from
                // overlapping; any path that returns without restarting it ends the polling.
                timerMessages.Stop();

                if (connectionStatus == ConnState.Disconnected) return;

                // A connection closed from the far side is reported as Disconnected and polling
                // stops.
                if (!telnetConnection.IsConnected)
                {
                    ClusterConnectedEvent(ConnState.Disconnected);
                    return;
                }

                string s = telnetConnection.Read();
                // An empty read while Disconnecting closes the socket and reports Disconnected
                // without restarting the timer; otherwise polling continues.
                if (string.IsNullOrEmpty(s))
                {
                    if (connectionStatus == ConnState.Disconnecting)
                    {
                        try
                        {
                            telnetConnection.Disconnect();
                            if (ClusterConnectedEvent != null) ClusterConnectedEvent(ConnState.Disconnected);
                        }
                        catch
                        {
                            if (ClusterConnectedEvent != null) ClusterConnectedEvent(ConnState.Disconnected);
                        }
                    }
                    else
                    {
                        timerMessages.Start();
                    }
                }
                else
                {
                    // Same line splitting and cleanup as Login.
                    string[] lines = s.Split(new string[] { ((char)(13)).ToString() }, StringSplitOptions.None);
                    foreach (string line in lines)
                    {
                        if (!string.IsNullOrEmpty(line.Replace(((char)(13)).ToString(), string.Empty).Replace(((char)(10)).ToString(), string.Empty).Trim()))
                        {
                            string msgToDisplay = line.Replace(((char)(13)).ToString(), string.Empty).Replace(((char)(10)).ToString(), string.Empty).Trim();
                            if (ClusterRowEvent != null) ClusterRowEvent(msgToDisplay);
                        }
                    }
                    timerMessages.Start();
                }
            }
            catch (Exception ex) { LogWriter.Write("Error in GetMessages", ex); }
        }

        /// <summary>
        /// Disconnect from the cluster
        /// </summary>
        public static void Disconnect()
        {
            // The flag is reset in finally, so the early return for a forced disconnect clears it
            // too.
            if (alreadyDisconneting)
                return;
            else
                alreadyDisconneting = true;

            LogWriter.Write("Entering TelnetConnection.Disconnect", LogWriter.Log4OmLogLevel.Info);
            try
            {
                // Stopping both timers first keeps GetMessages and the heartbeat from acting on a
                // closing connection; before any Connect the timers are null and the catch reports
                // ForceDisconnected.
                timerMessages.Stop();
                timerHeartBeat.Stop();

                if (telnetConnection.IsConnected)
                {
                    LogWriter.Write("Closing connection...", LogWriter.Log4OmLogLevel.Debug);
                    // When the heartbeat probe went unanswered, no disconnect command is sent and
                    // the TelnetConnection is not closed here; only ForceDisconnected is raised.
                    if (testConnectionSent)
                    {
                        LogWriter.Write("Cluster did not reply, forcing disconnection.", LogWriter.Log4OmLogLevel.Warning);
                        if (ClusterConnectedEvent != null) ClusterConnectedEvent(ConnState.ForceDisconnected);
                        return;
                    }

                    LogWriter.Write("Sending 'bye' to cluster server.", LogWriter.Log4OmLogLevel.Debug);
                    // The server gets Constants.ClusterDisconnectCommand and two seconds before
                    // the socket closes; the calling thread blocks for that time.
                    telnetConnection.WriteLine(Constants.ClusterDisconnectCommand);
                    if (ClusterConnectedEvent != null) ClusterConnectedEvent(ConnState.Disconnecting);
                    System.Threading.Thread.Sleep(2000);
                    telnetConnection.Disconnect();
                    if (ClusterConnectedEvent != null) ClusterConnectedEvent(ConnState.Disconnected);
                }
                else
                {
                    LogWriter.Write("Telnet connection already closed.", LogWriter.Log4OmLogLevel.Debug);
                    // An already closed connection is reported as ForceDisconnected, not
                    // Disconnected.
                    if (ClusterConnectedEvent != null) ClusterConnectedEvent(ConnState.ForceDisconnected);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("Failed to disconnect from cluster server.", ex);
                if (ClusterConnectedEvent != null) ClusterConnectedEvent(ConnState.ForceDisconnected);
            }
            finally
            {
                alreadyDisconneting = false;
            }
        }

        /// <summary>
        /// Sends an arbitorary Telnet "command" string to the server. Command may
        /// or may not result in other responses being sent back by the server.
        /// </summary>
        /// <param name="command"></param>
        public static void SendMessage(string command)
        {
            try
            {
                // A command is dropped when the connection is down, and write errors are logged;
                // neither case reaches the caller.
                if (telnetConnection.IsConnected)
                    telnetConnection.WriteLine(command);
            }
            catch (Exception ex) { LogWriter.Write("Cannot send data to cluster " + command, ex); }
        }

        /// <summary>
        /// DX-Spot a station to the Cluster
        /// This command is used by operators to specify that they have worked a particular station,
        /// and helps other operators learn of possible new floats. Note that announcements with
        /// unknown DXCC country's will get tossed, and operator notification will be given.
        /// </summary>
        /// <param name="callsign"></param>
        /// <param name="freq"></param>
        /// <param name="note"></param>
        /// <returns></returns>
        public static string SendSpot(string callsign, string freq, string note)
        {
            try
            {
                // Returns an empty string on success, a localized message when not connected or
                // when callsign or freq is missing, and the exception message on error.
                if (connectionStatus != ConnState.Connected)
                    return LogOM.Storage.Storage.TheResourceStrings.GetString("labelStatusNotConnectedToCluster");
                // The command sent is "DX <freq> <callsign> <note>", with freq passed as given and
                // callsign and note trimmed; a null note throws and its message is returned.
                if (string.IsNullOrEmpty(callsign) || string.IsNullOrEmpty(freq))
                    return LogOM.Storage.Storage.TheResourceStrings.GetString("labelStatusInvalidCommand");
                else
                    SendMessage("DX " + freq + " " + callsign.Trim() + " " + note.Trim());
                // An empty string also results when SendMessage drops the command, since it
                // reports nothing back.
                return string.Empty;
            }
            catch (Exception ex)
            {
                LogWriter.Write("Error in SpotInCluster trying to dx-spot " + callsign,ex);
                return ex.Message;
            }
        }

        /// <summary>
        /// Create a simulated DX Spot... similar to DXCluster Manager, 
        /// sends a spot event to the RichTextBox
        /// </summary>
        /// <param name="callsign"></param>
        /// <param name="freq"></param>
        /// <param name="note"></param>
        /// <param name="spotterCall"></param>
        /// <returns></returns>
        public static string SendSimulatedSpot(string callsign, string freq, string note, string spotterCall)
        {
            try
            {
                // Nothing goes to the server, yet a live connection is still required; the spot
                // reaches only ClusterRowEvent listeners.
                if (connectionStatus != ConnState.Connected)
                    return LogOM.Storage.Storage.TheResourceStrings.GetString("labelStatusNotConnectedToCluster"); ;
                if (string.IsNullOrEmpty(callsign) || string.IsNullOrEmpty(freq))
                    return LogOM.Storage.Storage.TheResourceStrings.GetString("labelStatusInvalidCommand");
                else
                {
                    if (string.IsNullOrEmpty(spotterCall))
                    {
                        // An empty spotter defaults to the station callsign from the user
                        // configuration.
                        spotterCall = LogOM.Storage.Storage.TheUserConfiguration.Station_callsign;
                    }
                    // The frequency is parsed and printed in the current culture after swapping
                    // '.' for its decimal separator, then swapped back, so the text always uses
                    // '.'; the format keeps one to seven decimals, so "14025" becomes 14025.0 and
                    // "7010.500" becomes 7010.5.
                    decimal spottedFreq = decimal.Parse(freq.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator));
                    freq = spottedFreq.ToString("0.0######").Replace(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".");

                    // The line takes the cluster spot layout: "DX de ", spotter plus ':' padded to
                    // 11, frequency, two spaces, callsign padded to 13, a space, note padded to
                    // 28, then UTC HHmm and 'Z'. PadRight never cuts longer values, so those shift
                    // later columns.
                    if (ClusterRowEvent != null) ClusterRowEvent("DX de " + (spotterCall + ":").PadRight(11, ' ')
                        + freq + "  " + callsign.Trim().PadRight(13, ' ')
                        + " " + note.PadRight(28, ' ') + System.DateTime.UtcNow.ToString("HHmm") + "Z");
                    return string.Empty;
                }
            }
            catch (Exception ex) 
            { 
                // A frequency that decimal.Parse rejects or a null note ends here, and the
                // exception message is returned.
                LogWriter.Write("Error in SpotInCluster trying to dx-spot " + callsign, ex);
                return ex.Message;
            }
        }
    }
}
