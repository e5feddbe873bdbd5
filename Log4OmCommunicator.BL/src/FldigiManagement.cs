/*
 * Wraps FlDigi's XML-RPC interface behind static calls that read frequency, mode and transmit
 * state and push frequency, call, name and mode. Initialize must run first: it builds the proxy
 * from the configured address and port and sets both direction flags in StorageFile,
 * FlDigi2Log4OMRunning for reads and Log4OM2FlDigiRunning for writes. No method throws. Every
 * failure is logged and a neutral value returned, and a run of failed reads or writes clears the
 * matching flag. Close drops the proxy, so later calls fail and are counted until Initialize runs
 * again.
 */
using CookComputing.XmlRpc;
using Log4OmCommunicator.Common;
using Log4OmCommunicator.Storage;

namespace Log4OmCommunicator.BL
{
    /// <summary>
    /// Class to manage FlDigi communication using XML-RPC 
    /// </summary>
    public static class FldigiManagement
    {
        /// <summary>
        /// Null before Initialize and after Close; any call through it then throws
        /// NullReferenceException, which the callers' catch blocks count as a failure.
        /// </summary>
        private static IFldigiManagement _TheFldigiManagement;
        /// <summary>
        /// _CountERRget counts failed reads (frequency, transmit state) and _CountERRset failed
        /// writes; each is reset by any success in its group.
        /// </summary>
        private static int _CountERRget, _CountERRset;

        /// <summary>
        ///Reset the error counters and initialize XML-RPC proxy
        /// </summary>
        public static void Initialize()
        {
            try
            {
                _CountERRget = 0;
                _CountERRset = 0;

                LogWriter.Write("Called Fldigi_Management.Initialize()", LogWriter.Log4OmLogLevel.Debug);
                _TheFldigiManagement = XmlRpcProxyGen.Create<IFldigiManagement>();

                _TheFldigiManagement.Url = StorageFile.TheProgramConfig.FlDigiAddress.Trim() + ":" +
                                           StorageFile.TheProgramConfig.FlDigiPort;

                StorageFile.FlDigi2Log4OMRunning = true;
                StorageFile.Log4OM2FlDigiRunning = true;

                LogWriter.Write("Flidgi_Management => Internal Url: " + _TheFldigiManagement.Url, LogWriter.Log4OmLogLevel.Information);
            }
            catch (System.Exception ex)
            {
                // A failure anywhere while building the proxy disables both directions.
                StorageFile.FlDigi2Log4OMRunning = false;
                StorageFile.Log4OM2FlDigiRunning = false;

                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Dispose the XML client and set the runnings flags to false
        /// </summary>
 
        public static void Close()
        {
            LogWriter.Write("Called Fldigi_Management.Close()", LogWriter.Log4OmLogLevel.Debug);

            StorageFile.FlDigi2Log4OMRunning = false;
            StorageFile.Log4OM2FlDigiRunning = false;
            _TheFldigiManagement = null;
        }

        /// <summary>
        /// Get FlDigi Frequency
        /// </summary>
        /// <returns>FlDigi frequency</returns>
        public static double GetFrequency()
        {
            try
            {
                // The reply is a string, and the read counter is reset as soon as the call
                // returns, before parsing.
                var downCastFrequency = _TheFldigiManagement.GetFrequency();
                _CountERRget = 0;

                if (StorageFile.DebugMode) LogWriter.Write("Called Fldigi_Management.GetFrequency(), DownCast" + downCastFrequency, LogWriter.Log4OmLogLevel.Information);

                // Parsed with the current culture and divided by 1000, so "14070000" gives
                // 14070.0; a parse failure lands in the catch and counts as a failed read.
                return double.Parse(downCastFrequency) / 1000;
            }
            catch (System.Exception ex)
            {
                LogWriter.Write(ex);

                // Post-increment compares the old value: failures one to six see 0 to 5 and pass,
                // while the seventh in a row sees 6, disables reads and restarts the count at 0.
                if (_CountERRget++ > 5)
                {
                    _CountERRget = 0;
                    LogWriter.Write("Called Fldigi_Management.GetFrequency() exception => Disabling 'Flidigi=>Log4OM' function", LogWriter.Log4OmLogLevel.Warning);
                    StorageFile.FlDigi2Log4OMRunning = false;
                }

                // Zero is the failure value, so a caller cannot tell a failure from a genuine zero
                // reading.
                return 0;
            }
        }

        /// <summary>
        /// Get FlDigi Mode (the rig mode); empty when it can't be read
        /// </summary>
        public static string GetMode()
        {
            // Mode reads are not counted, so they never change FlDigi2Log4OMRunning.
            try
            {
                return _TheFldigiManagement.GetMode();
            }
            catch (System.Exception ex)
            {
                LogWriter.Write(ex);
                return string.Empty;
            }
        }

        /// <summary>
        /// Set FlDigi Frequency
        /// </summary>
        /// <param name="frequency"></param>
        /// <returns>void</returns>
        public static void SetFrequency(double frequency)
        {
            try
            {
                if (StorageFile.DebugMode) LogWriter.Write("Called Fldigi_Management.SetFrequency()" + (int)(frequency * 1000), LogWriter.Log4OmLogLevel.Debug);
                // The value is multiplied by 1000 and truncated, not rounded: 14070.5 becomes
                // 14070500, and a product landing just below a whole number loses one. Values
                // above 2147483.647 do not fit in an int.
                _TheFldigiManagement.SetFrequency((int)(frequency * 1000));
                _CountERRset = 0;
            }
            catch (System.Exception ex)
            {
                LogWriter.Write(ex);
                // SetCall, SetName and SetMode share this write counter and the seven-failure
                // threshold, so failures across all four add up together.
                if (_CountERRset++ > 5)
                {
                    _CountERRset = 0;
                    LogWriter.Write("Called Fldigi_Management.SetFrequency() exception => Disabling 'Log4OM=>Flidigi' function", LogWriter.Log4OmLogLevel.Warning);
                    StorageFile.Log4OM2FlDigiRunning = false;
                }
            }
        }

        /// <summary>
        /// Set FlDigi Call
        /// </summary>
        /// <param name="call"></param>
        /// <returns></returns>
        public static void SetCall(string call)
        {
            try
            {
                if (StorageFile.DebugMode) LogWriter.Write("Called Fldigi_Management.SetCall(), call: " + call, LogWriter.Log4OmLogLevel.Debug);
                _TheFldigiManagement.SetCall(call);
                _CountERRset = 0;
            }
            catch (System.Exception ex)
            {
                LogWriter.Write(ex);
                if (_CountERRset++ > 5)
                {
                    _CountERRset = 0;
                    LogWriter.Write("Called Fldigi_Management.SetFrequency() exception => Disabling 'Log4OM=>Flidigi' function", LogWriter.Log4OmLogLevel.Warning);
                    StorageFile.Log4OM2FlDigiRunning = false;
                }
            }
        }

        /// <summary>
        /// Set FlDigi Name
        /// </summary>
        /// <param name="name"></param>
        /// <returns></returns>
        public static void SetName(string name)
        {
            try
            {
                if (StorageFile.DebugMode) LogWriter.Write("Called Fldigi_Management.SetName() name: " + name, LogWriter.Log4OmLogLevel.Debug);
                _TheFldigiManagement.SetName(name);
                 _CountERRset = 0;
            }
            catch (System.Exception ex)
            {
                LogWriter.Write(ex);
                if (_CountERRset++ > 5)
                {
                    _CountERRset = 0;
                    LogWriter.Write("Called Fldigi_Management.SetFrequency() exception => Disabling 'Log4OM=>Flidigi' function", LogWriter.Log4OmLogLevel.Warning);
                    StorageFile.Log4OM2FlDigiRunning = false;
                }
            }
        }

        /// <summary>
        /// Set FlDigi Mode
        /// </summary>
        /// <param name="mode"></param>
        /// <returns></returns>
        public static void SetMode(string mode)
        {
            try
            {
                if (StorageFile.DebugMode) LogWriter.Write("Called Fldigi_Management.SetMode() mode: " + mode, LogWriter.Log4OmLogLevel.Debug);
                _TheFldigiManagement.SetMode(mode);
                _CountERRset = 0;
            }
            catch (System.Exception ex)
            {
                LogWriter.Write(ex);
                if (_CountERRset++ > 5)
                {
                    _CountERRset = 0;
                    LogWriter.Write("Called Fldigi_Management.SetFrequency() exception => Disabling 'Log4OM=>Flidigi' function", LogWriter.Log4OmLogLevel.Warning);
                    StorageFile.Log4OM2FlDigiRunning = false;
                }
            }
        }

        /// <summary>
        /// Check if FlDigi is in TX
        /// </summary>
        /// <returns>TRUE -> FIDIG Transmitting else not</returns>
        public static bool FldigiTx()
        {
            try
            {
                // Only the exact lowercase reply "tx" counts as transmitting; any other reply
                // gives false.
                var transmitting = _TheFldigiManagement.GetTrxStatus() == "tx";

                _CountERRget = 0;
                return transmitting;
            }
            catch (System.Exception ex)
            {
                LogWriter.Write(ex);

                if (_CountERRget++ > 5)
                {
                    _CountERRget = 0;
                    StorageFile.FlDigi2Log4OMRunning = false;
                    LogWriter.Write("Called Fldigi_Management.GetFrequency() exception => Disabling 'Flidigi=>Log4OM' function", LogWriter.Log4OmLogLevel.Warning);
                }
                // Failure also returns false, so a lost connection reads the same as not
                // transmitting.
                return false;
            }
        }
    }
}
