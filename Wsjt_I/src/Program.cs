using System;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using WsjtxUtils.WsjtxMessages.Messages;
using WsjtxUtils.WsjtxUdpServer;

namespace Wsjt_I
{
    /// <summary>
    /// Started by the logbook as "ip port debug msgid" (UDP mode) or as File "path" (file mode).
    /// Ends when %TEMP%\WSJT_I\wsjt_i_chiudi.tmp appears.
    /// </summary>
    public static class Program
    {
        [STAThread]
        public static void Main(string[] args)
        {
            var form = new Form1();
            WriteMessageToConsoleAsJsonHandler.formP = form;
            var handler = new WriteMessageToConsoleAsJsonHandler();
            var cts = new CancellationTokenSource();
            string adif = null;
            long letti = 0;
            if (args.Length > 1 && args[0].Equals("File", StringComparison.OrdinalIgnoreCase))
            {
                // File mode: every QSO appended to the ADIF log goes through the LoggedAdif path.
                adif = args[1];
                WriteMessageToConsoleAsJsonHandler.msgId = 12;
                letti = new FileInfo(adif).Length;
            }
            else
            {
                WriteMessageToConsoleAsJsonHandler.debug = args.Length > 2 && args[2] == "1";
                if (args.Length > 3) int.TryParse(args[3], out WriteMessageToConsoleAsJsonHandler.msgId);
                new WsjtxUdpServer(handler, IPAddress.Parse(args.Length > 0 ? args[0] : "127.0.0.1"), args.Length > 1 ? int.Parse(args[1]) : 2237).Start(cts);
            }
            var timer = new System.Windows.Forms.Timer { Interval = 500, Enabled = true };
            timer.Tick += (s, e) =>
            {
                if (File.Exists(Path.GetTempPath() + @"WSJT_I\wsjt_i_chiudi.tmp")) { cts.Cancel(); form.Close(); }
                else if (adif != null) letti = SeguiAdif(handler, adif, letti);
            };
            Application.Run(form);
        }

        /// <summary>
        /// Sends the text appended to the ADIF file after byte position letti, once it holds a
        /// whole record (&lt;eor&gt;), to the handler as a LoggedAdif message; returns the new position.
        /// </summary>
        public static long SeguiAdif(WriteMessageToConsoleAsJsonHandler handler, string path, long letti)
        {
            try
            {
                using (var fs = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                {
                    if (fs.Length < letti) letti = 0;
                    fs.Position = letti;
                    var buf = new byte[fs.Length - letti];
                    fs.Read(buf, 0, buf.Length);
                    string nuovo = Encoding.UTF8.GetString(buf);
                    if (nuovo.IndexOf("<eor>", StringComparison.OrdinalIgnoreCase) < 0) return letti;
                    handler.HandleLoggedAdifMessageAsync(null, new LoggedAdif { MessageType = 12, Id = "WSJT-X", AdifText = nuovo }, null).Wait();
                    return fs.Length;
                }
            }
            catch { return letti; }
        }
    }
}
