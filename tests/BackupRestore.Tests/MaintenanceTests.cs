using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Threading;
using Xunit;

// Application.StartupPath moved to a copy of the program and the Backup window's own UI thread: one test at a time
[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class MaintenanceTests
{
    // Application.StartupPath is the folder of the process's first argument.
    [DllImport("__Internal")]
    static extern int mono_runtime_set_main_args(int argc, string[] argv);

    [Fact]
    public void StartBBloggerOfTheMaintenanceWindowStartsIt()
    {
        string bb = Path.Combine(Path.GetTempPath(), "bbl_" + Guid.NewGuid().ToString("N"));
        Process.Start("cp", "-a \"" + Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out", "BBlogger")) + "\" \"" + bb + "\"").WaitForExit();
        string[] args = Environment.GetCommandLineArgs();
        mono_runtime_set_main_args(1, new[] { Path.Combine(bb, "BBTools", "BackupRestore.exe") });
        string program = Path.Combine(bb, "BBlogger.exe");
        try
        {
            // the maintenance window (BackupRestore.exe with any other argument) and its Start BBLogger, on its own UI thread
            var ui = new Thread(() =>
            {
                var form = new BackupRestore.Form1();
                form.Shown += (s, e) => typeof(BackupRestore.Form1).GetMethod("btnStartBBLogger_Click", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { null, EventArgs.Empty });
                System.Windows.Forms.Application.Run(form);
            });
            ui.SetApartmentState(ApartmentState.STA);
            ui.Start();
            Assert.True(ui.Join(TimeSpan.FromSeconds(30)));
            // every Mono program is "mono-sgen": the command line tells BBlogger apart
            string pid = null;
            for (int i = 0; i < 50 && pid == null; i++, Thread.Sleep(200))
                pid = Directory.GetDirectories("/proc").Select(Path.GetFileName).FirstOrDefault(d => { try { return File.ReadAllText("/proc/" + d + "/cmdline").Contains(program); } catch { return false; } });
            Assert.NotNull(pid);
            Process.GetProcessById(int.Parse(pid)).Kill();
        }
        finally
        {
            mono_runtime_set_main_args(args.Length, args);
            Thread.Sleep(500);
            Directory.Delete(bb, true);
        }
    }
}
