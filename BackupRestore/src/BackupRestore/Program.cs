/*
 * Application entry point: it exits at once if another process from the same executable is already
 * running. Otherwise the first command-line argument picks the mode. "Backup" or "Restore" opens
 * the matching form in automatic mode, passing it five arguments. "Riavvia" waits for every
 * BBLogger process to end and then starts the file named by the second argument. Anything else, or
 * no argument, opens Form1.
 */
using System;
using System.Windows.Forms;
using System.Diagnostics;
using System.IO;
using System.Threading;

namespace BackupRestore
{
    static class Program
    {
        /// <summary>
        /// Punto di ingresso principale dell'applicazione.
        /// </summary>
        [STAThread]
        static void Main()
        {
            // Returning here ends the second instance without showing any window.
            if (Program.PriorProcess() != null)
            {
                return;
            }
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            string[] CLA;
            CLA = Environment.GetCommandLineArgs();
            if (CLA.Length > 1)
            {
                // Backup and Restore read up to CLA[5], so they need five arguments after the
                // executable path; fewer throw IndexOutOfRangeException.
                if (CLA[1] == "Backup")
                {
                    //Avvia BackupRestore in modalità automatica con Backup
                    Application.Run(new Backup(CLA[1], CLA[2], CLA[3], CLA[4],CLA[5]));
                }
                else if (CLA[1] == "Restore")
                {
                    //Avvia BackupRestore in modalità automatica con Restore
                    Application.Run(new Restore(CLA[1], CLA[2], CLA[3], CLA[4],CLA[5]));
                }
                else if (CLA[1] == "Riavvia")
                {
                    //Riavvia il programma console
                    if (File.Exists(CLA[2]))
                    {
                        // Polls once a second with no timeout, so this blocks until no BBLogger
                        // process remains.
                        while (Process.GetProcessesByName("BBLogger").Length > 0)
                        {
                            Thread.Sleep(1000);
                        }
                        Cursor.Current = Cursors.WaitCursor;
                        // No form is run in this mode, so Main returns and this process ends once
                        // the file has been started.
                        Process.Start(CLA[2]);
                        System.Threading.Thread.Sleep(500);
                        Cursor.Current = Cursors.Default;
                    }
                }
                else
                {
                    Application.Run(new Form1());
                }
            }
            else
            {
                Application.Run(new Form1());
            }

        }

        /// <summary>
        /// Prevent a second Instance 
        /// </summary>
        /// <returns></returns>
        public static Process PriorProcess()
        {
            Process curr = Process.GetCurrentProcess();
            Process[] procs = Process.GetProcessesByName(curr.ProcessName);
            foreach (Process p in procs)
            {
                // Also matching the module path means a same-named process started from another
                // executable does not count as a prior instance.
                if ((p.Id != curr.Id) &&
                     (p.MainModule.FileName == curr.MainModule.FileName))
                    return p;
            }
            return null;
        }    
    }
}
