using LogOM.Common;
using LogOM.Shared;

namespace LogOM.TCPServer
{
    /// <summary>
    /// Server side of the messages exchanged with LogOM.Communicator.
    /// </summary>
    public static class TCPEventManager
    {
        /// <summary>
        /// Decodes a message received from the Communicator: it is written to the log, and Rig Info
        /// and Start set LogOM's storage, whose events the controls and the keyer window take. The
        /// others (a QSO to add belongs to the host program) are only logged.
        /// </summary>
        public static void DecodeMessage(TCPMessage message)
        {
            LogWriter.Write("TCPService - Received TCP Message: " + message, LogWriter.Log4OmLogLevel.Info);
            if (message.MessageType != MessageTypeEnum.Rig || (message.MessageAction != "Info" && message.MessageAction != "Start"))
                return;

            TCPMessageItem item = message.Items.GetByKey("Frequency");
            if (item.Valid)
                Storage.Storage.ActualFreq = item.ValueDecimal;

            item = message.Items.GetByKey("Bandwidth");
            if (item.Valid)
                Storage.Storage.ActualBand = item.ValueString;

            item = message.Items.GetByKey("Mode");
            if (item.Valid)
                Storage.Storage.ActualMode = item.ValueString;

            item = message.Items.GetByKey("Callsign");
            if (item.Valid)
                Storage.Storage.ActualCallsign = item.ValueString;
        }

        /// <summary>
        /// Tells the Communicator to close (a Close message).
        /// </summary>
        public static void ShutdownCommunicator()
        {
            TCPServer.ShutdownCommunicator();
        }
    }
}
