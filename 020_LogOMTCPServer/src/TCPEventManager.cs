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
        /// Decodes a message received from the Communicator: it is written to the log.
        /// </summary>
        public static void DecodeMessage(TCPMessage message)
        {
            LogWriter.Write("TCPService - Received TCP Message: " + message, LogWriter.Log4OmLogLevel.Info);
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
