/*
 * Turns messages from a UDP server library into pipe-delimited text records written to a temp
 * file. Each overridden handler passes its message to WriteMessageAsJsonToConsole, which
 * serializes it to JSON, re-parses it and branches on MessageType. Status, QsoLogged and
 * LoggedAdif messages may each build a record in the static sout field; LoggedAdif does this
 * through CreaStringa and TornaValoreADIF. ScriviStringa then writes that record to disk and
 * clears it. All state is static and shared by every message: semaforo guards against re-entry,
 * msgId selects which log message type produces output, and swId and msgtype carry the sender and
 * type through to ScriviStringa.
 */
using System;
using System.IO;
using System.Threading;
using System.Threading.Tasks;
using WsjtxUtils.WsjtxUdpServer;
using WsjtxUtils.WsjtxMessages.Messages;
using System.Net;
using System.Text.Json;
using System.Text.Encodings.Web;
using System.Text.Json.Nodes;

namespace Wsjt_I
{
    /// <summary>
    /// Static members mean every instance of this handler shares one output buffer, one guard flag
    /// and one target form.
    /// </summary>
    public class WriteMessageToConsoleAsJsonHandler
        : WsjtxUdpServerBaseAsyncMessageHandler
    {
        
        /// <summary>
        /// The form that receives debug text; while it is null, ScriviLog does nothing.
        /// </summary>
        public static Form1 formP = null;

        // Tipi di messaggio
        private const int MessageTypeStatus = 1;
        /// <summary>
        /// QsoLogged and LoggedAdif both describe a logged contact, and msgId picks which of the
        /// two is turned into a record.
        /// </summary>
        private const int MessageTypeQsoLogged = 5;
        private const int MessageTypeLoggedAdif = 12;

        // Variabili di output inizializzazione
        public static bool semaforo = false;
        /// <summary>
        /// Record being built; ScriviStringa empties it after a successful write, and an empty or
        /// whitespace value is never written.
        /// </summary>
        public static string sout = "";
        public static int msgtype = 0;
        /// <summary>
        /// Sender Id, upper-cased, from the last handled message; ScriviStringa and the Status
        /// branch compare it against fixed id strings.
        /// </summary>
        public static string swId = "";
        /// <summary>
        /// When true, both the raw JSON and every written record are sent to ScriviLog.
        /// </summary>
        public static bool debug = false;
        public static string sDebug = "";
        /// <summary>
        /// Defaults to QsoLogged, so LoggedAdif messages are ignored unless this is set to
        /// MessageTypeLoggedAdif.
        /// </summary>
        public static int msgId = MessageTypeQsoLogged;

        /// <summary>
        /// Reads fields through a JSON round-trip instead of the typed message, so every message
        /// type is handled by property name alone.
        /// </summary>
        private static void WriteMessageAsJsonToConsole<T>(T message)
            where T : IWsjtxDirectionOut
        {
            // A message arriving while another is being processed is dropped, not queued.
            if (semaforo == true)
            {
                return;
            }
            // A missing JSON property makes the indexer return null and the following ToString
            // throw; the catch then clears the guard and the message produces nothing.
            try
            {
                semaforo = true;
                string s = "";
                string cCallOld = "";
                string cReportSentOld = "";
                string cReportRecOld = "";
                // Relaxed escaping keeps characters such as '+' or '<' literal in the JSON, so
                // values read back from the node match what was sent.
                var options = new JsonSerializerOptions
                {
                    Encoder = JavaScriptEncoder.UnsafeRelaxedJsonEscaping,
                    WriteIndented = true,
                };
                s = JsonSerializer.Serialize(message, options);
                if (debug == true) ScriviLog(s);
                JsonNode node = JsonNode.Parse(s);
                // On a parse failure msgtype becomes 0 and falls into the default case.
                Int32.TryParse(node["MessageType"].ToString(), out msgtype);
                switch (msgtype)
                {
                    case MessageTypeStatus:
                        bool bTrasmetto;
                        Boolean.TryParse(node["Transmitting"].ToString(), out bTrasmetto);
                        // Upper-cased and trimmed so the comparisons below ignore case and
                        // padding.
                        swId = node["Id"].ToString().ToUpper().Trim();
                        // Skimmer
                        if (bTrasmetto == true && swId == "WSJT-X")
                        {
                            // Transmitting with this Id writes a record at once; transmitting
                            // alone does not, and no reply report is checked. The layout matches
                            // the logged records, but dates, received report and my grid are left
                            // empty.
                            sout = node["MessageType"].ToString() + "|";
                            // Data qso inizio
                            sout += "|";
                            // Data qso fine
                            sout += "|";
                            // Frequenza
                            sout += node["DialFrequencyInHz"].ToString() + "|";
                            // Modalità
                            sout += node["Mode"].ToString() + "|";
                            // Call
                            sout += node["DXCall"].ToString() + "|";
                            // Grid
                            sout += node["DXGrid"].ToString() + "|";
                            // Report inviato
                            sout += node["Report"].ToString() + "|";
                            // Report ricevuto
                            sout += "|";
                            // Mio indicativo
                            sout += node["Id"].ToString() + "|";
                            // Mia grid
                            sout += "|";
                            // TX Power
                            sout += "|";
                            // Comment
                            sout += "|";
                            // Send status
                            swId = node["Id"].ToString().ToUpper();
                            // Prop mode
                            sout += "|";
                            // Send to Main
                            ScriviStringa();
                        }
                        // Normal mode
                        else
                        {
                            // Not transmitting, or a different Id: the record is written only when
                            // the outgoing message ends with the report being sent.
                            cCallOld = node["DXCall"].ToString().Trim();
                            cReportSentOld = node["Report"].ToString().Trim();
                            s = node["TXMessage"].ToString().Trim();
                            cReportRecOld = "";
                            if (s.Length > cReportSentOld.Length)
                            {
                                // Takes the tail of TXMessage as long as Report; for example,
                                // TXMessage "AB1CD XY2Z -10" with Report "-10" gives a tail of
                                // "-10", which matches.
                                cReportRecOld = s.Substring(s.Length - cReportSentOld.Length);
                            }
                            // Se stiamo trasmettendo E se c'è un indicativo ed il report inviato corrisponde - questo serve a qualificare la trasmissione
                            if (bTrasmetto == true && !string.IsNullOrWhiteSpace(cCallOld))
                            {
                                // Se i report sono uguali o è JTDX
                                if (cReportRecOld == cReportSentOld || swId == "JTDX")
                                {
                                    // The sender id is compared against a second fixed string and
                                    // skips the report match, so it qualifies with any report.
                                    sout = node["MessageType"].ToString().Trim() + "|";
                                    // Data qso inizio
                                    sout += "|";
                                    // Data qso fine
                                    sout += "|";
                                    // Frequenza
                                    sout += node["DialFrequencyInHz"].ToString().Trim() + "|";
                                    // Modalità
                                    sout += node["Mode"].ToString().ToUpper().Trim() + "|";
                                    // Call
                                    sout += cCallOld + "|";
                                    // Grid
                                    sout += node["DXGrid"].ToString().ToUpper().Trim() + "|";
                                    // Report inviato
                                    sout += cReportSentOld + "|";
                                    // Report ricevuto
                                    sout += "|";
                                    // Mio indicativo
                                    sout += node["Id"].ToString().ToUpper().Trim() + "|";
                                    // Mia grid
                                    sout += "|";
                                    // TX Power
                                    sout += "|";
                                    // Comment
                                    sout += "|";
                                    // Send to Main
                                    ScriviStringa();
                                }
                            }
                        }
                        // A Status message that does not qualify leaves sout untouched, so the
                        // record from an earlier message may still be there.
                        break;
                    case MessageTypeQsoLogged:
                        // Skipped when msgId selects LoggedAdif, so the same contact is not
                        // written twice when both log messages arrive.
                        if (msgId == MessageTypeQsoLogged)
                        {
                            // Fifteen fields: type, start, end, TX frequency, mode, call, grid,
                            // sent, received, my Id, power, comment, propagation mode and two
                            // empty satellite fields. CreaStringa builds the same layout.
                            sout = node["MessageType"].ToString().Trim() + "|";
                            // Data qso inizio
                            sout += node["DateTimeOn"].ToString().Trim() + "|";
                            // Data qso fine
                            sout += node["DateTimeOff"].ToString().Trim() + "|";
                            // Frequenza
                            sout += node["TXFrequencyInHz"].ToString().Trim() + "|";
                            // Modalità
                            sout += node["Mode"].ToString().ToUpper().Trim() + "|";
                            // Call
                            sout += node["DXCall"].ToString().ToUpper().Trim() + "|";
                            // Grid
                            sout += node["DXGrid"].ToString().ToUpper().Trim() + "|";
                            // Report inviato
                            sout += node["ReportSent"].ToString().Trim() + "|";
                            // Report ricevuto
                            sout += node["ReportReceived"].ToString().Trim() + "|";
                            // Mio indicativo
                            sout += node["Id"].ToString().ToUpper().Trim() + "|";
                            // TX Power
                            sout += node["TXPower"].ToString().Trim() + "|";
                            // Comment
                            sout += node["Comments"].ToString().Trim() + "|";
                            // Prop mode
                            sout += node["AdifPropagationMode"].ToString().Trim() + "|";
                            // Sat name
                            sout += "|";
                            // Sat mode
                            sout += "|";
                            // Send status
                            swId = node["Id"].ToString().ToUpper().Trim();
                            // Send to Main
                            ScriviStringa();
                        }
                        break;
                    case MessageTypeLoggedAdif:
                        if (msgId == MessageTypeLoggedAdif)
                        {
                            // The parsed record goes into sout, and ScriviStringa only writes it
                            // if it is not empty.
                            CreaStringa(node["AdifText"].ToString().Trim(), node["Id"].ToString().ToUpper().Trim());
                            // Send status
                            swId = node["Id"].ToString().ToUpper().Trim();
                            // Send to Main
                            ScriviStringa();
                        }
                        break;
                    default:
                        // Other message types, such as heartbeats and decodes, are parsed and then
                        // ignored.
                        semaforo = false;
                        break;
                }
                // Cleared on every path so the next message is accepted.
                semaforo = false;
            }
            catch
            {
                semaforo = false;
            }
        }

        /// <summary>
        /// Puts the contact's ADIF text into the same fifteen-field layout as the QsoLogged branch,
        /// stored in sout; on any exception sout is emptied instead.
        /// </summary>
        private static void CreaStringa(string lastQso, string id)
        {
            try
            {
                string s = "";
                string data = "";
                string campo = "";

                // The type is written as the QsoLogged value, so downstream readers see one record
                // format for both log messages.
                s = "5|";

                // Line breaks become spaces so tag searches work across the whole text as one
                // line.
                lastQso = lastQso.Replace('\n', ' ');
                lastQso = lastQso.Replace('\r', ' ');
                // Data qso inizio
                campo = TornaValoreADIF("qso_date", lastQso);
                if (campo.Length == 8)
                {
                    // YYYYMMDD becomes YYYY-MM-DDT; time_on as HHMMSS then adds HH:MM:SS. A time
                    // of any other length leaves the date ending in "T".
                    data = campo.Substring(0, 4) + "-" + campo.Substring(4, 2) + "-" + campo.Substring(6) + "T";
                    campo = TornaValoreADIF("time_on", lastQso);
                    if (campo.Length == 6)
                    {
                        data = data + campo.Substring(0, 2) + ":" + campo.Substring(2, 2) + ":" + campo.Substring(4, 2);
                    }
                }
                else
                {
                    // A missing date or one that is not eight characters long leaves the field
                    // empty, and the time is then not read.
                    data = "";
                }
                s = s + data + "|";
                // Data qso fine
                campo = TornaValoreADIF("qso_date_off", lastQso);
                if (campo.Length == 8)
                {
                    data = campo.Substring(0, 4) + "-" + campo.Substring(4, 2) + "-" + campo.Substring(6) + "T";
                    campo = TornaValoreADIF("time_off", lastQso);
                    if (campo.Length == 6)
                    {
                        data = data + campo.Substring(0, 2) + ":" + campo.Substring(2, 2) + ":" + campo.Substring(4, 2);
                    }
                }
                else
                {
                    data = "";
                }
                s = s + data + "|";
                // Frequenza
                campo = TornaValoreADIF("freq", lastQso);
                // Dots are removed, so "14.07400" becomes "1407400"; no other scaling is done.
                s = s + campo.Replace(".", "") + "|";
                // Modalità
                campo = TornaValoreADIF("submode", lastQso);
                // submode is preferred when present, otherwise the general mode tag is used.
                if (campo.Length < 1)
                {
                    campo = TornaValoreADIF("mode", lastQso);
                }
                s = s + campo + "|";
                // Call
                campo = TornaValoreADIF("call", lastQso);
                s = s + campo + "|";
                // Grid
                campo = TornaValoreADIF("gridsquare", lastQso);
                s = s + campo + "|";
                // Report inviato
                campo = TornaValoreADIF("rst_sent", lastQso);
                s = s + campo + "|";
                // Report ricevuto
                campo = TornaValoreADIF("rst_rcvd", lastQso);
                s = s + campo + "|";
                // Mio indicativo
                s = s + id + "|";
                // TX Power
                campo = TornaValoreADIF("tx_pwr", lastQso);
                s = s + campo + "|";
                // Comment
                campo = TornaValoreADIF("comment", lastQso);
                s = s + campo + "|";
                // Prop mode
                campo = TornaValoreADIF("prop_mode", lastQso);
                s = s + campo + "|";
                // Sat name
                campo = TornaValoreADIF("sat_name", lastQso);
                s = s + campo + "|";
                // Sat mode
                campo = TornaValoreADIF("sat_mode", lastQso);
                s = s + campo + "|";
                // Send data
                sout = s;
            }
            catch
            {
                sout = "";
            }
        }

        /// <summary>
        /// Finds "&lt;campo:" case-insensitively and reads the length given before '&gt;'. In
        /// "&lt;call:5&gt;AB1CD &lt;eor&gt;" the colon ends at 6, '&gt;' is at 7, the length is 5
        /// and Substring(8, 5) returns "AB1CD".
        /// </summary>
        private static string TornaValoreADIF(string campo, string ADIF)
        {
            // A blank tag name returns "" before any search.
            if (string.IsNullOrWhiteSpace(campo))
            {
                return "";
            }
            string s;
            s = "<" + campo + ":";
            // Only the first match is used, so a repeated tag returns its first value.
            int i1 = ADIF.IndexOf(s, StringComparison.CurrentCultureIgnoreCase);
            if (i1 < 0)
            {
                return "";
            }
            i1 = i1 + s.Length;
            if (i1 >= ADIF.Length)
            {
                return "";
            }
            int i2 = ADIF.IndexOf(">", i1, StringComparison.CurrentCultureIgnoreCase);
            if (i2 < 0)
            {
                return "";
            }
            // A tag with a type suffix such as "<call:5:S>" does not parse and yields 0, which
            // returns "".
            int.TryParse(ADIF.Substring(i1, i2 - i1), out int i3);
            if (i3 < 1)
            {
                return "";
            }
            i1 = i2 + 1;
            i2 = i1 + i3;
            // The value must end before the end of the text: a value running exactly to the last
            // character returns "".
            if (i2 >= ADIF.Length)
            {
                return "";
            }
            return ADIF.Substring(i1, i3);
        }

        /// <summary>
        /// The text is passed through the static sDebug because the delegate call takes no
        /// arguments.
        /// </summary>
        public static void ScriviLog(string s)
        {
            if (formP == null)
            {
                return;
            }
            sDebug = s;
            // Invoke runs the form's delegate on its UI thread and waits for it to finish.
            formP.Invoke(formP.myDelegate);
        }

        public static void ScriviStringa()
        {
            try
            {
                if (string.IsNullOrWhiteSpace(sout))
                {
                    return;
                }
                if (debug == true)
                {
                    ScriviLog(swId + " -> " + sout);
                }
                // On an odd second the write is delayed by one second, so it happens on an even
                // second.
                if (DateTime.Now.Second % 2 != 0)
                {
                    Thread.Sleep(1000);
                }
                // Overwrites the same file every time, so a reader sees only the latest record.
                File.WriteAllText(System.IO.Path.GetTempPath() + @"WSJT_I\wsjt_i.tmp", sout);
                // When the message type matches msgId and the sender Id equals this fixed string,
                // an empty marker file is also created after the record.
                if (msgtype == msgId && swId == "JTDX") File.Create(System.IO.Path.GetTempPath() + @"WSJT_I\wsjt_i_chiudi.tmp").Close();
                // If a write throws, this is skipped, and the record stays in sout until something
                // overwrites it.
                sout = "";
            }
            catch { }
        }

        /// <summary>
        /// Each override handles the message synchronously before awaiting the base handler, so a
        /// slow file write delays the base handler too.
        /// </summary>
        public override async Task HandleClearMessageAsync(WsjtxUdpServer server, Clear message, EndPoint endPoint, CancellationToken cancellationToken = default)
        {
            WriteMessageAsJsonToConsole(message);
            await base.HandleClearMessageAsync(server, message, endPoint, cancellationToken);
        }

        public override async Task HandleClosedMessageAsync(WsjtxUdpServer server, Close message, EndPoint endPoint, CancellationToken cancellationToken = default)
        {
            WriteMessageAsJsonToConsole(message);
            await base.HandleClosedMessageAsync(server, message, endPoint, cancellationToken);
        }

        public override async Task HandleDecodeMessageAsync(WsjtxUdpServer server, Decode message, EndPoint endPoint, CancellationToken cancellationToken = default)
        {
            WriteMessageAsJsonToConsole(message);
            await base.HandleDecodeMessageAsync(server, message, endPoint, cancellationToken);
        }

        public override async Task HandleHeartbeatMessageAsync(WsjtxUdpServer server, Heartbeat message, EndPoint endPoint, CancellationToken cancellationToken = default)
        {
            WriteMessageAsJsonToConsole(message);
            await base.HandleHeartbeatMessageAsync(server, message, endPoint, cancellationToken);
        }

        public override async Task HandleLoggedAdifMessageAsync(WsjtxUdpServer server, LoggedAdif message, EndPoint endPoint, CancellationToken cancellationToken = default)
        {
            WriteMessageAsJsonToConsole(message);
            await base.HandleLoggedAdifMessageAsync(server, message, endPoint, cancellationToken);
        }

        public override async Task HandleQsoLoggedMessageAsync(WsjtxUdpServer server, QsoLogged message, EndPoint endPoint, CancellationToken cancellationToken = default)
        {
            WriteMessageAsJsonToConsole(message);
            await base.HandleQsoLoggedMessageAsync(server, message, endPoint, cancellationToken);
        }

        /// <summary>
        /// Status messages are the only path that can write a record while transmitting, before any
        /// contact is logged.
        /// </summary>
        public override async Task HandleStatusMessageAsync(WsjtxUdpServer server, Status message, EndPoint endPoint, CancellationToken cancellationToken = default)
        {
            WriteMessageAsJsonToConsole(message);
            await base.HandleStatusMessageAsync(server, message, endPoint, cancellationToken);
        }

        public override async Task HandleWSPRDecodeMessageAsync(WsjtxUdpServer server, WSPRDecode message, EndPoint endPoint, CancellationToken cancellationToken = default)
        {
            WriteMessageAsJsonToConsole(message);
            await base.HandleWSPRDecodeMessageAsync(server, message, endPoint, cancellationToken);
        }
    }
}
