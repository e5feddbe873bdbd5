/*
 * Drives the OmniRig COM engine for up to two rigs and passes its news on to the rest of the
 * program. StartOmniRig creates the engine on the caller's thread, then a background worker
 * subscribes a sink to the engine's events and reads both rigs. The sink's connection, update and
 * rig-change events are relayed through this class's own static events. Frequency, mode and PTT
 * writes go to the rig that SelectedRig names. The static engine, rig, connection-point and delay
 * fields are shared by all methods. They are only usable once the worker has filled them, and
 * StopOmniRig unadvises the sink and clears them.
 */
using System;
using System.Linq;
using OmniRig;
using LogOM.BE;
using LogOM.Common;
using LogOM.Storage;
using System.ComponentModel;
using System.Threading;
using System.Runtime.InteropServices.ComTypes;
using System.Data.OleDb;
using System.Windows.Forms;
using System.Drawing.Imaging;
using System.Diagnostics;
using System.Data.SqlClient;
using MySql.Data;
using MySql.Data.MySqlClient;
using System.Runtime.InteropServices;

namespace LogOM.BL
{
    /// <summary>
    /// Every member is static, so the process holds one engine, one pair of rigs and one selected
    /// rig, and all callers share them.
    /// </summary>
    public static class OmniRigManagement
    {
        // event CommConnected
        public delegate void CommConnectedHandler(bool connected, bool timeout);
        /// <summary>
        /// Raised with (true, false) by ChangeRig when a rig answers with a non-zero frequency
        /// while CAT is not marked running. Raised with (false, timeout) by StopOmniRig. Also
        /// relayed unchanged from the sink.
        /// </summary>
        public static event CommConnectedHandler CommConnectedEvent;
        // event CatInformationsUpdated
        public delegate void CATInformationsUpdatedHandler(RadioInformations radioInformations);
        /// <summary>
        /// Raised in two ways: relayed from the sink, and raised directly by ChangeRig with a fresh
        /// RadioInformations whose Frequency is in kHz.
        /// </summary>
        public static event CATInformationsUpdatedHandler CatInformationsUpdatedEvent;

        /// <summary>
        /// Event rig changed
        /// </summary>
        public delegate void CATInformationsRigChangedHandler(int rigNumber);
        /// <summary>
        /// Only relayed from the sink; raising it does not change SelectedRig.
        /// </summary>
        public static event CATInformationsRigChangedHandler CATInformationsRigChangedEvent;

        /// <summary>
        /// Null until StartOmniRig creates it and set back to null by StopOmniRig. ShowOmniRig uses
        /// this null test to decide whether to start the engine.
        /// </summary>
        public static OmniRigX OmniRigEngine = null;
        /// <summary>
        /// Assigned by the background worker, not by StartOmniRig. Until then it is null, and
        /// methods that read it end in their catch blocks, which log the error.
        /// </summary>
        public static RigX Rig1 = null;
        /// <summary>
        /// Same life cycle as Rig1. The setters and ReadRigFrequency use it for every selected rig
        /// number other than 1.
        /// </summary>
        public static RigX Rig2 = null;
        /// <summary>
        /// In this class it is only ever reset to 0: in StartOmniRig, and each time ChangeRig reads
        /// a non-zero frequency.
        /// </summary>
        public static int failureCount = 0;
        /// <summary>
        /// 1 addresses Rig1; any other value addresses Rig2 in the setters and in ReadRigFrequency.
        /// ChangeRig sets it before reading anything.
        /// </summary>
        public static int SelectedRig = 1;
        /// <summary>
        /// A new worker is created on each StartOmniRig call; it runs worker_DoWork once and ends.
        /// </summary>
        private static BackgroundWorker worker;
        /// <summary>
        /// Milliseconds slept after each frequency or mode write. It is copied from storage by the
        /// worker, so it stays 0 until the worker reaches that step, and later changes in storage
        /// are not seen until the next start.
        /// </summary>
        private static int _SerialDelay;
        /// <summary>
        /// The cookie returned by Advise; StopOmniRig passes it back to Unadvise on the same
        /// connection point.
        /// </summary>
        private static int _AdviseCookie;
        /// <summary>
        /// Found by the worker through the engine's connection point container. It stays null if
        /// the worker never got that far, which is why StopOmniRig tests it.
        /// </summary>
        private static IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Checks installation by creating the COM engine once; any failure, including a missing
        /// registration, returns false. The instance is released straight away.
        /// </summary>
        public static bool IsOmnirigInstalled()
        {
            try
            {
                // A local instance is used, so the shared engine field is left untouched.
                OmniRigX engine = new OmniRigX();
                engine = null;
                return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Starts communication with OmniRig.
        /// </summary>
        public static void StartOmniRig()
        {
            // Refuses to start when another CAT program is selected and a connection is already
            // active.
            if (Storage.Storage.TheUserConfiguration.SelectedCat != CatSoftwareEnum.OmniRig && LogOM.Storage.Storage.Connected)
            {
                // The logged text is the same whichever non-OmniRig CAT program is selected.
                // Returning here leaves OmniRigEngine unchanged.
                LogWriter.Write("This feature cannot be used. CAT is used for N1MM", LogWriter.Log4OmLogLevel.Info);
                return;
            }
            try
            {
                LogWriter.Write("OmniRig initialization", LogWriter.Log4OmLogLevel.Info);
                // Resets the failure counter so a restart begins from a clean count.
                failureCount = 0;
                // The engine is created on the calling thread before the worker starts.
                // OmniRigEngine is therefore set when this method returns, even though Rig1 and
                // Rig2 are not yet read.
                OmniRigEngine = new OmniRigX();
                worker = new BackgroundWorker();
                worker.WorkerSupportsCancellation = true;
                worker.DoWork += new DoWorkEventHandler(worker_DoWork);
                // RunWorkerAsync returns at once, and the rest of the set-up continues on a
                // thread-pool thread. Code right after StartOmniRig cannot rely on Rig1, Rig2 or
                // _SerialDelay being set.
                worker.RunWorkerAsync();
            }
            catch (Exception ex)
            {
                // If creating the engine throws, the assignment does not happen, so OmniRigEngine
                // keeps its previous value and no worker is started.
                LogWriter.Write("LogOM.OmniRigManagement.StartOmniRig", ex);
            }
        }

        /// <summary>
        /// Runs on the background worker: wires the event sink, reads both rigs, and may switch to
        /// rig 2. Exceptions are only logged, so a failed start leaves Rig1 and Rig2 null.
        /// </summary>
        private static void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                // The sink is only a local. After Advise, the engine's connection point holds it,
                // and no field of this class keeps it.
                OmniRigSinkClass _Sink = new OmniRigSinkClass();
                // The three handlers are attached before Advise, so no callback from the engine
                // can arrive at a sink with no subscribers.
                _Sink.CommConnectedEvent += new OmniRigSinkClass.CommConnectedHandler(_Sink_CommConnectedEvent);
                _Sink.CatInformationsUpdatedEvent += new OmniRigSinkClass.CATInformationsUpdatedHandler(_Sink_CatInformationsUpdatedEvent);
                _Sink.CATInformationsRigChangedEvent += new OmniRigSinkClass.CATInformationsRigChangedHandler(_Sink_CATInformationsRigChangedEvent);
                // Events from the engine reach this class through the COM connection point; the
                // cookie kept here is what StopOmniRig needs to unadvise.
                IConnectionPointContainer _ConnectionPointContainer = (IConnectionPointContainer)OmniRigEngine;
                //You need to add a reference to OmniRig to use this interface
                Guid _EventGuid = typeof(IOmniRigXEvents).GUID;

                //Find the connection point for the events of the OmniRig engine
                _ConnectionPointContainer.FindConnectionPoint(ref _EventGuid, out m_ConnectionPoint);

                //Let the connection point advise on our event sink implementation
                m_ConnectionPoint.Advise(_Sink, out _AdviseCookie);

                // Init sleep 150 ms
                Thread.Sleep(150);

                // Rigs initialization
                Rig1 = OmniRigEngine.Rig1;
                // Read after the 150 ms pause that follows Advise. Both rigs are fetched even when
                // only one is configured.
                Rig2 = OmniRigEngine.Rig2;
                // Forces an initial status and parameter refresh for both rigs so listeners get a
                // state without waiting for the rig to change.
                _Sink.StatusChange(1);
                // These direct calls run on the worker thread, so anything they raise reaches
                // listeners on that thread, not on the UI thread.
                _Sink.StatusChange(2);
                // A second pause separates the status refresh from the parameter refresh.
                Thread.Sleep(150);
                _Sink.ParamsChange(1, 0);
                _Sink.ParamsChange(2, 0);

                // get Delay
                _SerialDelay = Storage.Storage.DelayBetweenCommands;

                // When rig 1 is unusable but rig 2 is online at startup, rig 2 becomes the
                // selected rig so frequency and mode come from it.
                if (Rig1.Status == RigStatusX.ST_DISABLED || Rig1.Status == RigStatusX.ST_NOTCONFIGURED || Rig1.Status == RigStatusX.ST_NOTRESPONDING)
                    if (Rig2.Status == RigStatusX.ST_ONLINE)
                        ChangeRig(2);

                // Written only when every step above succeeded, including the possible switch to
                // rig 2.
                LogWriter.Write("OmniRig initialized", LogWriter.Log4OmLogLevel.Info);
            }
            catch (Exception ex)
            {
                // A failure after Advise leaves m_ConnectionPoint and the cookie stored, so
                // StopOmniRig can still unadvise the sink.
                LogWriter.Write("LogOM.OmniRigManagement.worker_DoWork", ex);
            }
        }

        // CAT information changed event
        private static void _Sink_CATInformationsRigChangedEvent(int RigNumber)
        {
            try
            {
                // The log carries the number the engine reported. This handler only relays it and
                // leaves SelectedRig unchanged.
                LogWriter.Write("RIG changed! RIG " + RigNumber, LogWriter.Log4OmLogLevel.Debug);
                if (CATInformationsRigChangedEvent != null)
                    CATInformationsRigChangedEvent(RigNumber);
            }
            catch (Exception ex)
            {
                LogWriter.Write("LogOM.OmniRigManagement._Sink_CATInformationsRigChangedEvent ", ex);
            }
        }

        /// <summary>
        /// Rig changement
        /// </summary>
        /// <param name="RigNumber">The rig number.</param>
        public static void ChangeRig(int RigNumber)
        {
            // SelectedRig is set for any number, but only 1 and 2 read a rig and raise events.
            // With 3, for example, nothing is read, yet later writes in the setters go to Rig2.
            try
            {
                // select the rig
                SelectedRig = RigNumber;
                // The inner catch logs the rig error, and execution then carries on to the info
                // log below, so a failed switch still logs the change of rig.
                try
                {
                    if (RigNumber == 1)
                    {
                        // A new RadioInformations is built for each call, so listeners never
                        // receive an object that a later call changes.
                        RadioInformations _RadioInformations = new RadioInformations();
                        // ReadRigFrequency returns 0 when its rig access throws, so an unreachable
                        // rig shows up here as frequency 0, not as an exception.
                        decimal frequency = ReadRigFrequency(RigNumber);
                        // A non-zero reading counts as proof the rig answers; the connected event
                        // is raised only if CAT was not already marked as running.
                        if (frequency != 0)
                        {
                            // A rig that answers clears failureCount, the same as a new start
                            // does.
                            failureCount = 0;
                            if (!LogOM.Storage.Storage.CATRunning && CommConnectedEvent != null)
                                CommConnectedEvent(true, false);
                        }
                        // ReadRigFrequency returns Hz, and listeners get kHz, e.g. 14074000
                        // becomes 14074.
                        _RadioInformations.Frequency = frequency / 1000;
                        // AM and digital modes are logged as SSB and both CW sidebands as CW; an
                        // unmapped mode leaves Mode and ModeForLog unset.
                        switch (Rig1.Mode)
                        {
                            case RigParamX.PM_AM:
                                _RadioInformations.Mode = "AM";
                                _RadioInformations.ModeForLog = "SSB";
                                break;
                            case RigParamX.PM_CW_L:
                                _RadioInformations.Mode = "CW-L";
                                _RadioInformations.ModeForLog = "CW";
                                break;
                            case RigParamX.PM_CW_U:
                                _RadioInformations.Mode = "CW-U";
                                _RadioInformations.ModeForLog = "CW";
                                break;
                            case RigParamX.PM_DIG_L:
                                _RadioInformations.Mode = "DIG-L";
                                _RadioInformations.ModeForLog = "SSB";
                                break;
                            case RigParamX.PM_DIG_U:
                                _RadioInformations.Mode = "DIG-U";
                                _RadioInformations.ModeForLog = "SSB";
                                break;
                            case RigParamX.PM_FM:
                                _RadioInformations.Mode = "FM";
                                _RadioInformations.ModeForLog = "FM";
                                break;
                            case RigParamX.PM_SSB_L:
                                _RadioInformations.Mode = "SSB-L";
                                _RadioInformations.ModeForLog = "SSB";
                                break;
                            case RigParamX.PM_SSB_U:
                                _RadioInformations.Mode = "SSB-U";
                                _RadioInformations.ModeForLog = "SSB";
                                break;
                            default:
                                break;
                        }
                        // Updated is set even when the frequency is 0 or the mode was unmapped, so
                        // listeners get a frequency of 0 kHz in that case.
                        _RadioInformations.Updated = true;
                        // Raised directly, on the caller's thread, without going through the sink.
                        // At startup that thread is the background worker.
                        if (CatInformationsUpdatedEvent != null)
                            CatInformationsUpdatedEvent(_RadioInformations);
                    }
                    // This is a separate if, not an else, but RigNumber can match only one of the
                    // two blocks.
                    if (RigNumber == 2)
                    {
                        RadioInformations _RadioInformations = new RadioInformations();
                        // Same steps as for rig 1; only the debug log of the kHz value is added
                        // here.
                        decimal frequency = ReadRigFrequency(RigNumber);
                        if (frequency != 0)
                        {
                            failureCount = 0;
                            if (!LogOM.Storage.Storage.CATRunning && CommConnectedEvent != null)
                                CommConnectedEvent(true, false);
                        }
                        _RadioInformations.Frequency = frequency / 1000;
                        if (LogOM.Storage.Storage.DebugMode)
                            LogWriter.Write("OmniRigManagement.Timer Frequency from RIG2 " + _RadioInformations.Frequency.ToString(), LogWriter.Log4OmLogLevel.Debug);
                        // The mapping is the same as for rig 1, read from Rig2's current mode.
                        switch (Rig2.Mode)
                        {
                            case RigParamX.PM_AM:
                                _RadioInformations.Mode = "AM";
                                _RadioInformations.ModeForLog = "SSB";
                                break;
                            case RigParamX.PM_CW_L:
                                _RadioInformations.Mode = "CW-L";
                                _RadioInformations.ModeForLog = "CW";
                                break;
                            case RigParamX.PM_CW_U:
                                _RadioInformations.Mode = "CW-U";
                                _RadioInformations.ModeForLog = "CW";
                                break;
                            case RigParamX.PM_DIG_L:
                                _RadioInformations.Mode = "DIG-L";
                                _RadioInformations.ModeForLog = "SSB";
                                break;
                            case RigParamX.PM_DIG_U:
                                _RadioInformations.Mode = "DIG-U";
                                _RadioInformations.ModeForLog = "SSB";
                                break;
                            case RigParamX.PM_FM:
                                _RadioInformations.Mode = "FM";
                                _RadioInformations.ModeForLog = "FM";
                                break;
                            case RigParamX.PM_SSB_L:
                                _RadioInformations.Mode = "SSB-L";
                                _RadioInformations.ModeForLog = "SSB";
                                break;
                            case RigParamX.PM_SSB_U:
                                _RadioInformations.Mode = "SSB-U";
                                _RadioInformations.ModeForLog = "SSB";
                                break;
                            default:
                                break;
                        }
                        _RadioInformations.Updated = true;
                        if (CatInformationsUpdatedEvent != null)
                            CatInformationsUpdatedEvent(_RadioInformations);
                    }
                }
                catch (Exception ex)
                {
                    // Also catches a null Rig1 or Rig2 when ChangeRig runs before the worker has
                    // assigned them.
                    LogWriter.Write("LogOM.OmniRigManagement.ChangeRig to RIG " + RigNumber, ex);
                }
                LogWriter.Write("LogOM.OmniRigManagement.ChangeRig to " + RigNumber.ToString(), LogWriter.Log4OmLogLevel.Info);
            }
            catch (Exception ex)
            {
                // Reached only if the surrounding code outside the inner try throws, such as the
                // info log write.
                LogWriter.Write("LogOM.OmniRigManagement.ChangeRig to " + RigNumber.ToString(), ex);
            }
        }

        /// <summary>
        /// Handles the CatInformationsUpdatedEvent event of the OmniRig sink.
        /// </summary>
        /// <param name="radioInformation">The radio information.</param>
        private static void _Sink_CatInformationsUpdatedEvent(RadioInformations radioInformation)
        {
            // The relay does nothing unless a listener is subscribed, and then it does not log
            // either.
            try
            {
                if (CatInformationsUpdatedEvent != null)
                {
                    CatInformationsUpdatedEvent(radioInformation);
                    // The log line is written after the listeners return, so a listener that
                    // throws skips it and the exception goes to the catch below.
                    LogWriter.Write("LogOM.OmniRigManagement: CatInformationsUpdatedEvent " + radioInformation.Frequency + " - " + radioInformation.Mode + " - " + radioInformation.ModeForLog, LogWriter.Log4OmLogLevel.Debug);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("LogOM.OmniRigManagement._Sink_CatInformationsUpdatedEvent", ex);
            }
        }

        // CommConnected
        private static void _Sink_CommConnectedEvent(bool isConnected, bool isTimeout)
        {
            try
            {
                // Passes the two flags through unchanged; no storage flag such as CATRunning is
                // touched here.
                if (CommConnectedEvent != null)
                    CommConnectedEvent(isConnected, isTimeout);
            }
            catch (Exception ex)
            {
                LogWriter.Write("LogOM.OmniRigManagement._Sink_CommConnectedEvent", ex);
            }
        }

        /// <summary>
        /// Shows the OmniRig.
        /// </summary>
        public static void ShowOmniRig()
        {
            // If StartOmniRig returns early or fails to create the engine, OmniRigEngine stays
            // null. The DialogVisible assignment then throws, and the catch below logs it.
            try
            {
                // Starts the engine when it is missing. The engine is created before the worker
                // starts, so the dialog can be shown straight away.
                if (OmniRigEngine == null)
                    StartOmniRig();
                LogWriter.Write("ShowOmniRig", LogWriter.Log4OmLogLevel.Info);
                // Needs only the engine, not Rig1 or Rig2, so it works before the worker has
                // finished.
                OmniRigEngine.DialogVisible = true;
            }
            catch (Exception ex)
            {
                LogWriter.Write("ShowOmniRig", ex);
            }
        }

        /// <summary>
        /// Stops OmniRig.
        /// </summary>
        public static void StopOmniRig(bool timeout)
        {
            try
            {
                LogWriter.Write("Stopping OmniRig", LogWriter.Log4OmLogLevel.Info);
                LogWriter.Write("OmniRig unadvise events", LogWriter.Log4OmLogLevel.Info);
                // The null test covers a stop before the worker found the connection point.
                // m_ConnectionPoint itself is not cleared here.
                if (m_ConnectionPoint != null)
                    m_ConnectionPoint.Unadvise(_AdviseCookie);
                // Dropping the three references means the next ShowOmniRig call sees a null engine
                // and starts a new one.
                Rig1 = null;
                Rig2 = null;
                OmniRigEngine = null;
                LogWriter.Write("Rig and OmniRigEngine set to null", LogWriter.Log4OmLogLevel.Info);
                // timeout is true when a setter stops the engine after an InvalidCastException,
                // and whatever the caller passes otherwise.
                if (CommConnectedEvent != null)
                    CommConnectedEvent(false, timeout);
            }
            catch (Exception ex)
            {
                // Listeners are told of the disconnection even when stopping failed, but always
                // with timeout false.
                if (CommConnectedEvent != null)
                    CommConnectedEvent(false, false);
                LogWriter.Write("OmniRig.StopOmniRig", ex);
            }
        }

        /// <summary>
        /// Keys or unkeys the selected rig; any rig number other than 1 addresses rig 2.
        /// </summary>
        internal static void SetRigTransmit(bool ptt)
        {
            // PTT goes through OmniRigEngine.Rig1 and Rig2 rather than the cached Rig1 and Rig2
            // fields, so only the engine has to exist.
            try
            {
                if (ptt)
                {
                    LogWriter.Write("Send TX to Rig " + SelectedRig.ToString(), LogWriter.Log4OmLogLevel.Debug);
                    if (SelectedRig == 1)
                        OmniRigEngine.Rig1.Tx = RigParamX.PM_TX;
                    else
                        OmniRigEngine.Rig2.Tx = RigParamX.PM_TX;
                }
                else
                {
                    LogWriter.Write("Send RX to Rig " + SelectedRig.ToString(), LogWriter.Log4OmLogLevel.Debug);
                    if (SelectedRig == 1)
                        OmniRigEngine.Rig1.Tx = RigParamX.PM_RX;
                    else
                        OmniRigEngine.Rig2.Tx = RigParamX.PM_RX;
                }
            }
            catch (InvalidCastException ex)
            {
                // An InvalidCastException from the COM call is taken as a lost link to OmniRig, so
                // the engine is stopped and listeners get (false, true).
                LogWriter.Write("OmniRigManagement.OmniRigManagementSetPTT Lost connection with Omnirig", ex);
                StopOmniRig(true);
            }
            catch (Exception ex)
            {
                LogWriter.Write("OmniRigManagement.OmniRigManagementSetPTT", ex);
            }
        }

        /// <summary>
        /// indicates if the bit at index i is set to 1
        /// </summary>
        /// <param name="value">value in wich we search</param>
        /// <param name="index">the bit to check</param>
        /// <returns></returns>
        public static bool IsBitSet(int value, int index)
        {
            // Valid indexes are 0 to 31, one for each bit of an int.
            if (index < 0 || index >= 32)
                throw new ArgumentOutOfRangeException();

            // Example: IsBitSet(5, 2): 5 is 101 in binary and 1 << 2 is 4, so 5 & 4 = 4 and the
            // result is true. IsBitSet(5, 1) masks with 2, giving 0, so false. Index 31 tests the
            // sign bit.
            return (value & (1 << index)) != 0;
        }

        /// <summary>
        /// Sets the frequency.
        /// </summary>
        /// <param name="thefrequency">The thefrequency.</param>
        internal static void SetRigFrequency(string thefrequency)
        {
            // Declared outside the try so that the final catch can log the string built so far; it
            // is empty if the failure came before it was filled.
            string strFreq = string.Empty;

            try
            {
                // The entry is in kHz with the current culture's decimal separator; it is
                // normalised to "." and the fraction padded to three digits to give whole Hz.
                // Example: "14074,5" under a comma culture becomes "14074" + "500" = 14074500 Hz;
                // "7050" becomes 7050000.
                string temp_freq = thefrequency.Replace(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".");

                // A null argument throws at the Replace above and ends in the general catch. An
                // empty string splits to a single empty part.
                string[] tab = temp_freq.Split('.');

                // For an empty entry, strFreq ends as "000", which parses as 0, so a frequency of
                // 0 Hz is written to the rig.
                strFreq = tab[0];
                // Only an entry with exactly one separator keeps its fraction; one with two or
                // more separators is treated like an integer entry and its fractional parts are
                // dropped. A fraction longer than three digits is not truncated and multiplies the
                // result, e.g. "14.0745" gives 140745 Hz.
                if (tab.Length == 2)
                    strFreq += tab[1].PadRight(3, '0');
                else
                    strFreq += "000";

                int myFreq = 0;
                // Values above int.MaxValue (about 2147 MHz once in Hz) or with non-digit
                // characters fail here and nothing is sent to the rig.
                if (!int.TryParse(strFreq, out myFreq))
                {
                    // The return skips the serial delay, since nothing was sent.
                    LogWriter.Write("OmniRigManagement.SetFrequency Unable to convert to INT " + strFreq, LogWriter.Log4OmLogLevel.Warning);
                    return;
                }

                // These log reads are COM calls themselves. A dropped link can throw here, before
                // any frequency is written.
                if (SelectedRig == 1)
                    LogWriter.Write("OmniRigManagement.SetFrequency RIG " + SelectedRig.ToString() + " VFO Selected " + Rig1.Vfo.ToString()
                        + " Writable parameters " + Rig1.WriteableParams + " Readable parameters " + Rig1.ReadableParams, LogWriter.Log4OmLogLevel.Debug);
                else
                    LogWriter.Write("OmniRigManagement.SetFrequency RIG " + SelectedRig.ToString() + " VFO Selected " + Rig2.Vfo.ToString()
                        + " Writable parameters " + Rig2.WriteableParams + " Readable parameters " + Rig2.ReadableParams, LogWriter.Log4OmLogLevel.Debug);

                if (SelectedRig == 1)
                {
                    // PM_FREQ is tried first; when the rig cannot write it, the frequency goes to
                    // whichever of VFO A or B is active, and an unrecognised VFO state falls back
                    // to VFO A.
                    if (Rig1.IsParamWriteable(RigParamX.PM_FREQ))
                    {
                        LogWriter.Write("OmniRigManagement.SetFrequency PM_FREQ " + strFreq, LogWriter.Log4OmLogLevel.Debug);
                        // The string was already checked by TryParse, so this gives the same value
                        // as myFreq.
                        Rig1.Freq = int.Parse(strFreq);
                    }
                    else if (Rig1.Vfo == RigParamX.PM_VFOAA)
                    {
                        if (Rig1.IsParamWriteable(RigParamX.PM_FREQA))
                        {
                            LogWriter.Write("OmniRigManagement.SetFrequency PM_VFOAA " + strFreq + " Frequency A written", LogWriter.Log4OmLogLevel.Debug);
                            // Reached only when PM_FREQ is not writeable and the VFO state is
                            // PM_VFOAA.
                            Rig1.FreqA = myFreq;
                        }
                        else
                            LogWriter.Write("OmniRigManagement.SetFrequency PM_VFOAA Could not set frequency, PM_FREQA not writeable", LogWriter.Log4OmLogLevel.Warning);
                    }
                    else if (Rig1.Vfo == RigParamX.PM_VFOBB)
                    {
                        if (Rig1.IsParamWriteable(RigParamX.PM_FREQB))
                        {
                            LogWriter.Write("OmniRigManagement.SetFrequency PM_VFOBB " + strFreq + " Frequency B written", LogWriter.Log4OmLogLevel.Debug);
                            Rig1.FreqB = myFreq;
                        }
                        else
                            LogWriter.Write("OmniRigManagement.SetFrequency PM_VFOBB Could not set frequency, PM_FREQB not writeable", LogWriter.Log4OmLogLevel.Warning);
                    }
                    else if (Rig1.Vfo == RigParamX.PM_VFOB || Rig1.Vfo == RigParamX.PM_VFOBA)
                    {
                        // The PM_VFOB and PM_VFOBA states write FreqB without checking PM_FREQB,
                        // and log at warning level.
                        LogWriter.Write("OmniRigManagement.SetFrequency " + Rig1.Vfo.ToString() + " Frequency B written", LogWriter.Log4OmLogLevel.Warning);
                        Rig1.FreqB = myFreq;
                    }
                    else
                    {
                        // Covers every other VFO state, such as PM_VFOA, PM_VFOAB or PM_UNKNOWN,
                        // and writes FreqA without checking PM_FREQA.
                        LogWriter.Write("OmniRigManagement.SetFrequency " + Rig1.Vfo.ToString() + " Frequency A written", LogWriter.Log4OmLogLevel.Warning);
                        Rig1.FreqA = myFreq;
                    }
                }
                else
                {
                    // Same rules as for rig 1, applied to Rig2 for any SelectedRig other than 1.
                    if (Rig2.IsParamWriteable(RigParamX.PM_FREQ))
                    {
                        LogWriter.Write("OmniRigManagement.SetFrequency PM_FREQ " + strFreq, LogWriter.Log4OmLogLevel.Debug);
                        Rig2.Freq = int.Parse(strFreq);
                    }
                    else if (Rig2.Vfo == RigParamX.PM_VFOAA)
                    {
                        if (Rig2.IsParamWriteable(RigParamX.PM_FREQA))
                        {
                            LogWriter.Write("OmniRigManagement.SetFrequency PM_VFOAA " + strFreq + " Frequency A written", LogWriter.Log4OmLogLevel.Debug);
                            Rig2.FreqA = myFreq;
                        }
                        else
                            LogWriter.Write("OmniRigManagement.SetFrequency PM_VFOAA Could not set frequency, PM_FREQA not writeable", LogWriter.Log4OmLogLevel.Warning);
                    }
                    else if (Rig2.Vfo == RigParamX.PM_VFOBB)
                    {
                        if (Rig2.IsParamWriteable(RigParamX.PM_FREQB))
                        {
                            LogWriter.Write("OmniRigManagement.SetFrequency PM_VFOBB " + strFreq + " Frequency B written", LogWriter.Log4OmLogLevel.Debug);
                            Rig2.FreqB = myFreq;
                        }
                        else
                            LogWriter.Write("OmniRigManagement.SetFrequency PM_VFOBB Could not set frequency, PM_FREQB not writeable", LogWriter.Log4OmLogLevel.Warning);
                    }
                    else if (Rig2.Vfo == RigParamX.PM_VFOB || Rig2.Vfo == RigParamX.PM_VFOBA)
                    {
                        LogWriter.Write("OmniRigManagement.SetFrequency " + Rig2.Vfo.ToString() + " Frequency B written", LogWriter.Log4OmLogLevel.Warning);
                        Rig2.FreqB = myFreq;
                    }
                    else
                    {
                        LogWriter.Write("OmniRigManagement.SetFrequency " + Rig2.Vfo.ToString() + " Frequency A written", LogWriter.Log4OmLogLevel.Warning);
                        Rig2.FreqA = myFreq;
                    }
                }
                // Gives the serial link time between commands; the delay comes from storage when
                // the worker starts, so it is 0 until then.
                Thread.Sleep(_SerialDelay);
            }
            catch (InvalidCastException ex)
            {
                // Same lost-link handling as in SetRigTransmit: the engine is stopped with timeout
                // true.
                LogWriter.Write("OmniRigManagement.SetFrequency Lost connection with Omnirig", ex);
                StopOmniRig(true);
            }
            catch (Exception ex)
            {
                // Also catches a null Rig1 or Rig2 when this runs before the worker has assigned
                // them.
                LogWriter.Write("OmniRigManagement.SetFrequency Could not set frequency " + strFreq, ex);
            }
        }

        /// <summary>
        /// Sets the mode.
        /// </summary>
        /// <param name="modulationType">Type of the modulation.</param>
        /// <param name="emissionType">Type of the emission.</param>
        internal static void SetRigMode(BandPlanModulationTypeEnum modulationType, BandPlanEmissionTypeEnum emissionType)
        {
            // Each branch writes exactly one mode and then sleeps _SerialDelay. The only exception
            // is an LSB or USB call whose emission type is not listed, which writes nothing.
            try
            {
                // AM and FM map straight to PM_AM and PM_FM. LSB and USB combine with the emission
                // type: CW becomes CW_L or CW_U; Phone or Television becomes SSB_L or SSB_U; Data
                // becomes DIG_L or DIG_U, or falls back to SSB. Any other modulation falls back to
                // SSB_U.
                switch (modulationType)
                {
                    case BandPlanModulationTypeEnum.AM:
                        LogWriter.Write("OmniRigManagement.SetMode AM for Rig " + SelectedRig.ToString(), LogWriter.Log4OmLogLevel.Debug);
                        if (SelectedRig == 1)
                            Rig1.Mode = RigParamX.PM_AM;
                        else
                            Rig2.Mode = RigParamX.PM_AM;
                        Thread.Sleep(_SerialDelay);
                        break;
                    case BandPlanModulationTypeEnum.FM:
                        LogWriter.Write("OmniRigManagement.SetMode FM for Rig " + SelectedRig.ToString(), LogWriter.Log4OmLogLevel.Debug);
                        if (SelectedRig == 1)
                            Rig1.Mode = RigParamX.PM_FM;
                        else
                            Rig2.Mode = RigParamX.PM_FM;
                        Thread.Sleep(_SerialDelay);
                        break;
                    case BandPlanModulationTypeEnum.LSB:
                        // An emission type not listed here sends no command for LSB or USB.
                        switch (emissionType)
                        {
                            case BandPlanEmissionTypeEnum.CW:
                                LogWriter.Write("OmniRigManagement.SetMode LSB/CW for Rig " + SelectedRig.ToString(), LogWriter.Log4OmLogLevel.Debug);
                                if (SelectedRig == 1)
                                    Rig1.Mode = RigParamX.PM_CW_L;
                                else
                                    Rig2.Mode = RigParamX.PM_CW_L;
                                Thread.Sleep(_SerialDelay);
                                break;
                            case BandPlanEmissionTypeEnum.Phone:
                            case BandPlanEmissionTypeEnum.Television:
                                LogWriter.Write("OmniRigManagement.SetMode LSB/SSB for Rig " + SelectedRig.ToString(), LogWriter.Log4OmLogLevel.Debug);
                                if (SelectedRig == 1)
                                    Rig1.Mode = RigParamX.PM_SSB_L;
                                else
                                    Rig2.Mode = RigParamX.PM_SSB_L;
                                Thread.Sleep(_SerialDelay);
                                break;
                            case BandPlanEmissionTypeEnum.Data:
                                // With CatChangeToDigitalOnSpot off, a data spot keeps the rig in
                                // SSB on the same sideband instead of switching to a digital mode.
                                if (Storage.Storage.TheUserConfiguration.CatChangeToDigitalOnSpot)
                                {
                                    LogWriter.Write("OmniRigManagement.SetMode LSB/DATA for Rig " + SelectedRig.ToString(), LogWriter.Log4OmLogLevel.Debug);
                                    if (SelectedRig == 1)
                                        Rig1.Mode = RigParamX.PM_DIG_L;
                                    else
                                        Rig2.Mode = RigParamX.PM_DIG_L;
                                    Thread.Sleep(_SerialDelay);
                                }
                                else
                                {
                                    LogWriter.Write("OmniRigManagement.SetMode LSB/DATA --> SSB/LSB for Rig " + SelectedRig.ToString(), LogWriter.Log4OmLogLevel.Debug);
                                    if (SelectedRig == 1)
                                        Rig1.Mode = RigParamX.PM_SSB_L;
                                    else
                                        Rig2.Mode = RigParamX.PM_SSB_L;
                                    Thread.Sleep(_SerialDelay);
                                }
                                break;
                        }
                        break;
                    case BandPlanModulationTypeEnum.USB:
                        switch (emissionType)
                        {
                            case BandPlanEmissionTypeEnum.CW:
                                LogWriter.Write("OmniRigManagement.SetMode USB/CW for Rig " + SelectedRig.ToString(), LogWriter.Log4OmLogLevel.Debug);
                                if (SelectedRig == 1)
                                    Rig1.Mode = RigParamX.PM_CW_U;
                                else
                                    Rig2.Mode = RigParamX.PM_CW_U;
                                Thread.Sleep(_SerialDelay);
                                break;
                            case BandPlanEmissionTypeEnum.Phone:
                            case BandPlanEmissionTypeEnum.Television:
                                LogWriter.Write("OmniRigManagement.SetMode USB for Rig " + SelectedRig.ToString(), LogWriter.Log4OmLogLevel.Debug);
                                if (SelectedRig == 1)
                                    Rig1.Mode = RigParamX.PM_SSB_U;
                                else
                                    Rig2.Mode = RigParamX.PM_SSB_U;
                                Thread.Sleep(_SerialDelay);
                                break;
                            case BandPlanEmissionTypeEnum.Data:
                                // Same choice as on the LSB side, giving PM_DIG_U or PM_SSB_U.
                                if (Storage.Storage.TheUserConfiguration.CatChangeToDigitalOnSpot)
                                {
                                    LogWriter.Write("OmniRigManagement.SetMode LSB/DATA for Rig " + SelectedRig.ToString(), LogWriter.Log4OmLogLevel.Debug);
                                    if (SelectedRig == 1)
                                        Rig1.Mode = RigParamX.PM_DIG_U;
                                    else
                                        Rig2.Mode = RigParamX.PM_DIG_U;
                                    Thread.Sleep(_SerialDelay);
                                }
                                else
                                {
                                    LogWriter.Write("OmniRigManagement.SetMode LSB/DATA --> SSB/USB for Rig " + SelectedRig.ToString(), LogWriter.Log4OmLogLevel.Debug);
                                    if (SelectedRig == 1)
                                        Rig1.Mode = RigParamX.PM_SSB_U;
                                    else
                                        Rig2.Mode = RigParamX.PM_SSB_U;
                                    Thread.Sleep(_SerialDelay);
                                }
                                break;
                        }
                        break;
                    default:
                        // Any modulation type other than AM, FM, LSB and USB ends here, with a
                        // warning naming it.
                        LogWriter.Write("OmniRigManagement.SetMode could not detect mode/emission " + modulationType.ToString() + " default to USB for Rig " + SelectedRig, LogWriter.Log4OmLogLevel.Warning);
                        if (SelectedRig == 1)
                            Rig1.Mode = RigParamX.PM_SSB_U;
                        else
                            Rig2.Mode = RigParamX.PM_SSB_U;
                        Thread.Sleep(_SerialDelay);
                        break;
                }
            }
            catch (InvalidCastException ex)
            {
                // An InvalidCastException from the COM write is taken as a lost link, and the
                // engine is stopped with timeout true.
                LogWriter.Write("OmniRigManagement.SetMode Lost connection with Omnirig", ex);
                StopOmniRig(true);
            }
            catch (Exception ex)
            {
                // Both enum values are logged, so an unmapped or failed combination can be
                // identified.
                LogWriter.Write("OmniRigManagement.SetMode Error when changing mode " + modulationType.ToString() + "/" + emissionType.ToString(), ex);
            }
        }

        /// <summary>
        /// Gets the frequency.
        /// </summary>
        /// <param name="RigNumber">The rig number.</param>
        /// <returns></returns>
        internal static decimal ReadRigFrequency(int RigNumber)
        {
            // Returns the rig frequency in Hz as a decimal, or 0 when any COM access throws.
            // ChangeRig reads that 0 as "no answer".
            try
            {
                decimal frequency = 0;
                if (RigNumber == 1)
                {
                    // The debug line makes five COM reads on each call, whatever the log level,
                    // before the frequency itself is read.
                    LogWriter.Write("OmniRigManagement.GetFrequency RIG: " + RigNumber.ToString() + " VFO: " + Rig1.Vfo.ToString() +
                        " VFOA: " + Rig1.IsParamReadable(RigParamX.PM_VFOA) +
                        " VFOAA: " + Rig1.IsParamReadable(RigParamX.PM_VFOAA) +
                        " VFOB: " + Rig1.IsParamReadable(RigParamX.PM_VFOB) +
                        " VFOBB: " + Rig1.IsParamReadable(RigParamX.PM_VFOBB), LogWriter.Log4OmLogLevel.Debug);
                    // Any A-side VFO state reads FreqA and any B-side state reads FreqB. Example:
                    // in PM_VFOAB, FreqA is read; if it returns 0, GetRxFrequency is used.
                    switch (Rig1.Vfo)
                    {
                        case RigParamX.PM_VFOAA:
                        case RigParamX.PM_VFOAB:
                        case RigParamX.PM_VFOA:
                            frequency = Rig1.FreqA;
                            // A zero VFO reading falls back to the displayed receive frequency.
                            if (frequency == 0) // prendre ce qui est affiché
                            {
                                frequency = Rig1.GetRxFrequency();
                                if (LogOM.Storage.Storage.DebugMode)
                                    LogWriter.Write("OmniRigManagement.GetFrequency read display frequency for RIG1 and VFOA " + frequency, LogWriter.Log4OmLogLevel.Debug);
                            }
                            break;
                        case RigParamX.PM_VFOBA:
                        case RigParamX.PM_VFOBB:
                        case RigParamX.PM_VFOB:
                            frequency = Rig1.FreqB;
                            if (frequency == 0) // prendre ce qui est affiché
                            {
                                frequency = Rig1.GetRxFrequency();
                                if (LogOM.Storage.Storage.DebugMode)
                                    LogWriter.Write("OmniRigManagement.GetFrequency read display frequency for RIG1 and VFOB " + frequency, LogWriter.Log4OmLogLevel.Debug);
                            }
                            break;
                        case RigParamX.PM_UNKNOWN:
                            // With the VFO state unknown, the general Freq parameter is tried
                            // before the receive frequency.
                            frequency = Rig1.Freq;
                            if (frequency == 0) // prendre ce qui est affiché
                            {
                                frequency = Rig1.GetRxFrequency();
                                if (LogOM.Storage.Storage.DebugMode)
                                    LogWriter.Write("OmniRigManagement.GetFrequency read display frequency for RIG1 and unknown " + frequency, LogWriter.Log4OmLogLevel.Debug);
                            }
                            break;
                        // For VFO states not listed, the receive frequency is used directly.
                        default:
                            frequency = Rig1.GetRxFrequency();
                            break;
                    }
                }
                else
                {
                    // Any RigNumber other than 1 reads Rig2, so an out-of-range number still reads
                    // a rig here.
                    LogWriter.Write("OmniRigManagement.GetFrequency RIG: " + RigNumber.ToString() + " VFO: " + Rig2.Vfo.ToString() +
                        " VFOA: " + Rig2.IsParamReadable(RigParamX.PM_VFOA) +
                        " VFOAA: " + Rig2.IsParamReadable(RigParamX.PM_VFOAA) +
                        " VFOB: " + Rig2.IsParamReadable(RigParamX.PM_VFOB) +
                        " VFOBB: " + Rig2.IsParamReadable(RigParamX.PM_VFOBB), LogWriter.Log4OmLogLevel.Debug);
                    // Same VFO grouping and zero fallback as for rig 1.
                    switch (Rig2.Vfo)
                    {
                        case RigParamX.PM_VFOAA:
                        case RigParamX.PM_VFOAB:
                        case RigParamX.PM_VFOA:
                            frequency = Rig2.FreqA;
                            if (frequency == 0) // prendre ce qui est affiché
                            {
                                frequency = Rig2.GetRxFrequency();
                                if (LogOM.Storage.Storage.DebugMode)
                                    LogWriter.Write("OmniRigManagement.GetFrequency read display frequency for RIG2 and VFOA " + frequency, LogWriter.Log4OmLogLevel.Debug);
                            }
                            break;
                        case RigParamX.PM_VFOBA:
                        case RigParamX.PM_VFOBB:
                        case RigParamX.PM_VFOB:
                            frequency = Rig2.FreqB;
                            if (frequency == 0) // prendre ce qui est affiché
                            {
                                frequency = Rig2.GetRxFrequency();
                                if (LogOM.Storage.Storage.DebugMode)
                                    LogWriter.Write("OmniRigManagement.GetFrequency read display frequency for RIG2 and VFOB " + frequency, LogWriter.Log4OmLogLevel.Debug);
                            }
                            break;
                        case RigParamX.PM_UNKNOWN:
                            frequency = Rig2.Freq;
                            if (frequency == 0) // prendre ce qui est affiché
                            {
                                frequency = Rig2.GetRxFrequency();
                                if (LogOM.Storage.Storage.DebugMode)
                                    LogWriter.Write("OmniRigManagement.GetFrequency read display frequency for RIG2 and unknown " + frequency, LogWriter.Log4OmLogLevel.Debug);
                            }
                            break;
                        default:
                            frequency = Rig2.GetRxFrequency();
                            break;
                    }
                }
                // A 0 here means every source tried returned 0; an exception would have skipped
                // this line.
                LogWriter.Write("OmniRigManagement.GetFrequency frequency " + frequency.ToString(), LogWriter.Log4OmLogLevel.Verbose);
                return frequency;
            }
            catch (Exception ex)
            {
                // The exception is logged without a method name, and 0 is returned in place of a
                // frequency.
                LogWriter.Write(ex);
                return 0;
            }
        }
    }
}
