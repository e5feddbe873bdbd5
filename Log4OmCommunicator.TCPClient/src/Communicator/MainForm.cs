/*
 * Hosts the communicator's window. It hooks static events from the logger, the TCP client and
 * StorageFile to the labels and the list, starts the configured services and timers on load, and
 * stops them on close. Rig and QSO updates from the server refresh the labels and can be forwarded
 * to fldigi. A two-second poll sends new ADIF, and fldigi's frequency and mode, to the server.
 * Either StorageFile shutdown event closes the form, which runs the teardown and saves the
 * configuration.
 */
using System;
using System.Windows.Forms;
using LogOM.Shared;
using Log4OmCommunicator.BL;
using Log4OmCommunicator.Common;
using Log4OmCommunicator.Storage;
using Log4OmCommunicator.TCPClient;

namespace LogOM.Communicator
{
    /// <summary>
    /// Main window: connection state, rig state and log lines. It starts what the configuration
    /// switches on and closes on the server's Shutdown / Close message.
    /// </summary>
    public class MainForm : Form
    {
        private readonly Label _state = new Label { Dock = DockStyle.Top, Text = "Disconnected" };
        private readonly Label _rig = new Label { Dock = DockStyle.Top };
        private readonly ListBox _log = new ListBox { Dock = DockStyle.Fill };
        private readonly Timer _keepAlive = new Timer { Interval = 5000 };
        private readonly Timer _poll = new Timer { Interval = 2000 };

        public MainForm()
        {
            Text = "LogOM Communicator";
            Width = 700;
            // The Fill list is added first so it takes the space the two Top labels leave. The
            // state label, added last, docks at the very top above the rig label.
            Controls.Add(_log);
            Controls.Add(_rig);
            Controls.Add(_state);
            LogWriter.DebugLogUpdatedEvent += line => OnUi(() => _log.Items.Add(line));
            TCPClientManager.TcpClientStatusEvent += state => OnUi(() => _state.Text = state);
            StorageFile.RigInformationsUpdatedEvent += RigUpdated;
            StorageFile.QsoInformationsUpdatedEvent += QsoUpdated;
            // Both shutdown events close the form the same way, so the teardown in OnFormClosed
            // runs for either.
            StorageFile.ShutdownEvent += () => OnUi(Close);
            StorageFile.ShutdownApplicationEvent += () => OnUi(Close);
            TCPManagement.TcpIncomingAddMessageEvent += SendAdif;
            _keepAlive.Tick += TCPClientManager.ClientSocketKeepAlive;
            _poll.Tick += Poll;
        }

        private void OnUi(Action action)
        {
            // BeginInvoke queues the action on the UI thread without blocking the code that raised
            // the event. Until the window handle exists the action is dropped, so events arriving
            // before the form is shown change nothing.
            if (IsHandleCreated) BeginInvoke(action);
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            var config = StorageFile.TheProgramConfig;
            TCPClientManager.Connect(config.Log4OmServerAddress, config.Log4OmServerTCPPort);
            _keepAlive.Start();
            if (config.TcpIncomingAddMessageEnabled) TCPManagement.StartListenerService();
            TCPManagement.StartPstRotatorService();
            NotificationManagement.StartPushTimer();
            NotificationManagement.StartEmailTimer();
            if (config.FlDigiEnabled) FldigiManagement.Initialize();
            _poll.Start();
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            // The timers stop first so no keep-alive or poll tick sends anything after the
            // services and the connection go down.
            _keepAlive.Stop();
            _poll.Stop();
            TCPManagement.StopListenerService();
            TCPManagement.StopPstRotatorService();
            NotificationManagement.StopPushTimer();
            NotificationManagement.StopEmailTimer();
            FldigiManagement.Close();
            if (StorageFile.TcpRunning) TCPClientManager.Disconnect();
            // The whole config is saved, so command-line values such as the port are written back
            // too. A failed save is ignored so that closing still finishes.
            try { new FileManagement().SaveConfig(StorageFile.TheProgramConfig); } catch { }
            base.OnFormClosed(e);
        }

        private void RigUpdated()
        {
            OnUi(() => _rig.Text = StorageFile.Frequency + " " + StorageFile.Band + " " + StorageFile.Mode + (StorageFile.CatConnected ? " CAT" : ""));
            if (StorageFile.TheProgramConfig.FlDigiSendFreq && StorageFile.Log4OM2FlDigiRunning)
            {
                FldigiManagement.SetFrequency((double)StorageFile.Frequency);
                FldigiManagement.SetMode(StorageFile.Mode);
            }
        }

        private void QsoUpdated()
        {
            if (StorageFile.TheProgramConfig.FlDigiSendFreq && StorageFile.Log4OM2FlDigiRunning) FldigiManagement.SetCall(StorageFile.SelectedCallsign);
        }

        /// <summary>
        /// The ADIF monitor and the fldigi poll: new ADIF goes to the server, as do fldigi's frequency and mode.
        /// </summary>
        private void Poll(object sender, EventArgs e)
        {
            var config = StorageFile.TheProgramConfig;
            // The ADIF monitor runs even when fldigi is off. SendAdif drops empty reads, so a tick
            // with no new ADIF sends nothing.
            if (config.AdifMonitorForImportEnabled) SendAdif(new AdifMonitorManagement().ReadAdifFile());
            if (!config.FlDigiEnabled) return;
            SendAdif(new AdifMonitorManagement().ReadFlDigiFile());
            if (config.FlDigiReceiveFreq && StorageFile.FlDigi2Log4OMRunning)
            {
                StorageFile.FldigiTx = FldigiManagement.FldigiTx();
                var message = new TCPMessage { MessageType = MessageTypeEnum.Rig, MessageAction = "Info" };
                message.Items.Add(new TCPMessageItem("Frequency", (decimal)FldigiManagement.GetFrequency()));
                var mode = FldigiManagement.GetMode();
                // An empty mode is left out rather than sent as an empty item.
                if (mode != string.Empty) message.Items.Add(new TCPMessageItem("Mode", mode));
                TCPClientManager.SendMessage(message);
            }
        }

        private static void SendAdif(string adif)
        {
            // Used both by the poll and by the incoming-add listener event. Null or empty text is
            // skipped; any other text goes out as a single Adif item of a QsoMessage/Add message.
            if (string.IsNullOrEmpty(adif)) return;
            var message = new TCPMessage { MessageType = MessageTypeEnum.QsoMessage, MessageAction = "Add" };
            message.Items.Add(new TCPMessageItem("Adif", adif));
            TCPClientManager.SendMessage(message);
        }
    }
}
