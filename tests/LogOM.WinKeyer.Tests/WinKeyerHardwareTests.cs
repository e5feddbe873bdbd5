/*
 * Drives the static WinKeyerHardware driver against the WinKeyerSim process over a socat
 * pseudo-terminal, then checks the bytes the simulator recorded. socat creates the terminal link
 * and starts the simulator, which writes every byte it receives to recv.bin. Next, set_signal is
 * remapped, the test waits for both files, opens and resets the keyer, and polls the recording.
 * The keyer is closed before the assertions, and the finally block kills socat and deletes the
 * folder.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Runtime.InteropServices;
using LogOM.BE;
using Xunit;

// The keyer is static: its tests run one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace LogOM.WinKeyer.Tests
{
    public class WinKeyerHardwareTests
    {
        /// <summary>
        /// This is a Mono runtime export that adds a DLL import mapping while the program runs.
        /// </summary>
        [DllImport("__Internal")]
        private static extern void mono_dllmap_insert(IntPtr assembly, string dll, string func, string tdll, string tfunc);

        // Opening a WK2 (the stand-in answers revision 23) puts it in WK2 mode, sends the speed-pot
        // range as minimum and span, and Reset sends the admin reset.
        [Fact]
        public void OpenSetsWk2ModeAndPotSpanAndResetIsAdminReset()
        {
            string dir = Path.Combine(Path.GetTempPath(), "wk" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            string port = Path.Combine(dir, "ttyWK0"), recv = Path.Combine(dir, "recv.bin");
            string sim = Path.Combine(Path.GetDirectoryName(typeof(WinKeyerHardwareTests).Assembly.Location), "WinKeyerSim.exe");
            // socat opens a pseudo-terminal in raw mode, links it at the port path, and runs the
            // simulator under mono with the recording path as its argument.
            var socat = Process.Start(new ProcessStartInfo("socat", "PTY,link=" + port + ",rawer EXEC:\"mono " + sim + " " + recv + "\"") { UseShellExecute = false });
            // The mapping sends MonoPosixHelper's set_signal to the function of the same name in
            // libptysignals.so, next to the simulator. It is installed before any port is opened.
            mono_dllmap_insert(IntPtr.Zero, "MonoPosixHelper", "set_signal", Path.Combine(Path.GetDirectoryName(sim), "libptysignals.so"), "set_signal");
            try
            {
                var sw = Stopwatch.StartNew();
                while (!(File.Exists(port) && File.Exists(recv)) && sw.ElapsedMilliseconds < 10000) System.Threading.Thread.Sleep(50);
                // The span expected below is WpmMax minus WpmMin: 30 − 10 = 20, which is 0x14. The
                // minimum 10 is 0x0A.
                var config = new WinKeyerConfiguration { WK_WpmMin = 10, WK_WpmMax = 30 };
                Assert.Equal("WinKey 23", WinKeyerHardware.OpenWinkey(port, config));
                Assert.Equal(2, WinKeyerHardware.WinkeyerVersion);
                WinKeyerHardware.wk_reset();
                string got = "";
                sw.Restart();
                // Polls every 50 ms, for up to 5 s, until the recording ends with the reset bytes.
                // BitConverter.ToString writes the bytes as hyphen-separated hex, for example
                // bytes 0 and 1 as "00-01".
                while (!got.EndsWith("00-01") && sw.ElapsedMilliseconds < 5000) { System.Threading.Thread.Sleep(50); got = BitConverter.ToString(Read(recv)); }
                // Closing before the assertions means a failed assertion cannot leave the static
                // keyer open.
                WinKeyerHardware.CloseWinkey();
                Assert.Contains("00-02-0F", got);      // host open, then the settings block
                Assert.Contains("-0A-14-", got);       // pot minimum 10, span 20
                Assert.Contains("00-0B", got);         // WK2 mode
                Assert.EndsWith("00-01", got);         // admin reset
            }
            finally
            {
                if (!socat.HasExited) socat.Kill();
                Directory.Delete(dir, true);
            }
        }

        private static byte[] Read(string path)
        {
            // FileShare.ReadWrite lets the file be read while the simulator still holds it open
            // for writing.
            using (var f = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            using (var m = new MemoryStream()) { f.CopyTo(m); return m.ToArray(); }
        }
    }
}
