using System;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using LogOM.WinKeyer;
using Xunit;

namespace LogOM.WinKeyer.Tests
{
    public class WinKeyerUITests
    {
        // The pty has no modem lines: the host routes SerialPort's set_signal to stubs/WinKeyerSim/ptysignals.c.
        [DllImport("__Internal")]
        private static extern void mono_dllmap_insert(IntPtr assembly, string dll, string func, string tdll, string tfunc);

        // The keyer window connects to the stand-in keyer (stubs/WinKeyerSim on a socat
        // pseudo-terminal), sets the speed and sends a text; the stand-in records the bytes.
        [Fact]
        public void ConnectSetSpeedAndSendText()
        {
            Connected((ui, recv) =>
            {
                ((NumericUpDown)ui.Controls.Find("Wpm", true)[0]).Value = 27;
                ui.Controls.Find("button", true)[0].Text = "cq test";
                ((Button)ui.Controls.Find("btnSend", true)[0]).PerformClick();
                int history = History(ui).Items.Count;

                Wait(() => Encoding.ASCII.GetString(Read(recv)).Contains("CQ TEST"));
                string got = BitConverter.ToString(Read(recv));
                Assert.Contains("00-04-55", got);   // echo test before the version request
                Assert.Contains("02-1B", got);      // speed command, 27 wpm
                WaitForEchoInHistory(ui, history);
            });
            Assert.False(LogOM.Storage.Storage.WinKeyerOpen);
        }

        // The <SNT> macro token sends the report given to the station (RST_SENT), not the one
        // received from it.
        [Fact]
        public void SentReportTokenSendsTheSentReport()
        {
            Connected((ui, recv) =>
            {
                ((RSTUserControl.RSTUserControl)ui.Controls.Find("RST_SENT", true)[0]).SetValue("579");
                ((RSTUserControl.RSTUserControl)ui.Controls.Find("RST_RCVD", true)[0]).SetValue("559");
                ui.Controls.Find("button", true)[0].Text = "ur <snt>";
                ((Button)ui.Controls.Find("btnSend", true)[0]).PerformClick();
                int history = History(ui).Items.Count;

                Wait(() => Encoding.ASCII.GetString(Read(recv)).Contains("UR 579"));
                WaitForEchoInHistory(ui, history);
            });
        }

        // Shows the keyer window connected to a new stand-in keyer, runs the test's part with the
        // window and the file of the bytes the stand-in received, then closes the keyer.
        private static void Connected(Action<WinKeyerUI, string> test)
        {
            string dir = Path.Combine(Path.GetTempPath(), "wk" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            string port = Path.Combine(dir, "ttyWK0"), recv = Path.Combine(dir, "recv.bin");
            string sim = Path.Combine(Path.GetDirectoryName(typeof(WinKeyerUITests).Assembly.Location), "WinKeyerSim.exe");
            var socat = Process.Start(new ProcessStartInfo("socat", "PTY,link=" + port + ",rawer EXEC:\"mono " + sim + " " + recv + "\"") { UseShellExecute = false });
            mono_dllmap_insert(IntPtr.Zero, "MonoPosixHelper", "set_signal", Path.Combine(Path.GetDirectoryName(sim), "libptysignals.so"), "set_signal");
            var ui = new WinKeyerUI();
            try
            {
                Wait(() => File.Exists(port) && File.Exists(recv));
                ui.Show();
                var portList = (ComboBox)ui.Controls.Find("cbCommPort", true)[0];
                portList.Items.Add(port);
                portList.SelectedItem = port;
                WaitForEarlierKeyerWorkers();
                ((Button)ui.Controls.Find("btnConnect", true)[0]).PerformClick();
                Assert.True(LogOM.Storage.Storage.WinKeyerOpen);

                test(ui, recv);
                ((Button)ui.Controls.Find("btnClose", true)[0]).PerformClick();
            }
            finally
            {
                ui.Dispose();
                if (!socat.HasExited) socat.Kill();
                Directory.Delete(dir, true);
            }
        }

        private static byte[] Read(string path)
        {
            using (var f = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            using (var m = new MemoryStream()) { f.CopyTo(m); return m.ToArray(); }
        }

        // Ends as soon as the condition holds; the limit is only for a busy machine, where starting the
        // stand-in keyer (a second Mono) and its answers take several seconds.
        private static void Wait(Func<bool> done)
        {
            var sw = Stopwatch.StartNew();
            while (!done() && sw.ElapsedMilliseconds < 60000) { Application.DoEvents(); System.Threading.Thread.Sleep(50); }
            Assert.True(done());
        }

        // The keyer is static. After a close its listener and sender end on their own, and their
        // completions come to this thread's message loop, which an earlier test (or the hardware test,
        // which pumps none) may have left unhandled. Connecting before they are handled makes OpenWinkey
        // wait 3 s for each and start new workers beside old ones that may still run (the old loops
        // read the new workers' cancel flags), and an old listener's completion handled after the
        // connect closes the new keyer (the send then never comes). So the earlier workers end first.
        private static void WaitForEarlierKeyerWorkers()
        {
            foreach (var name in new[] { "bwWinkeyListen", "bwKeyingThread" })
            {
                var worker = (BackgroundWorker)typeof(WinKeyerHardware).GetField(name, BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
                if (worker != null) Wait(() => !worker.IsBusy);
            }
        }

        private static ListBox History(Form ui)
        {
            return (ListBox)ui.Controls.Find("chReserved1", true)[0];
        }

        // The window moves the keyer's echo of a sent text from its echo box to its history 5 s after
        // the last echoed character, on a timer that closing the keyer and disposing the window leave
        // running. Waiting for that before closing keeps the timer from firing later, on the disposed
        // window, in the next test's message loop (where it throws: no window handle to Invoke on).
        private static void WaitForEchoInHistory(Form ui, int historyBeforeEcho)
        {
            var echo = ui.Controls.Find("tbEcho", true)[0];
            Wait(() => echo.Text.Length == 0 && History(ui).Items.Count > historyBeforeEcho);
        }
    }
}
