/*
 * Prepares shared state before the window opens. It starts the logger, loads the saved config,
 * overrides the port, HRD user and upload code from up to three positional arguments, and uses the
 * app.config server address when none is saved.
 */
using System;
using System.Configuration;
using System.Windows.Forms;
using Log4OmCommunicator.BL;
using Log4OmCommunicator.Common;
using Log4OmCommunicator.Storage;

namespace LogOM.Communicator
{
    /// <summary>
    /// LogOM's TCPServer starts this program as "LogOM.Communicator.exe TcpPort HrdLogUser HrdUploadCode".
    /// </summary>
    static class Program
    {
        [STAThread]
        static void Main(string[] args)
        {
            StorageFile.LogFileName = LogWriter.InitLogger();
            var config = StorageFile.TheProgramConfig = new FileManagement().LoadConfig();
            // A non-numeric first argument makes int.Parse throw before the window opens.
            if (args.Length > 0) config.Log4OmServerTCPPort = int.Parse(args[0]);
            if (args.Length > 1) config.HrdLogUser = args[1];
            if (args.Length > 2) config.HrdLogUploadCode = args[2];
            if (string.IsNullOrEmpty(config.Log4OmServerAddress)) config.Log4OmServerAddress = ConfigurationManager.AppSettings["Log4OmServerAddress"];
            Application.Run(new MainForm());
        }
    }
}
