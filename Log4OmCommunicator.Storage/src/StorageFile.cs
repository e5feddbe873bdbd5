/*
 * Holds process-wide shared state in static fields and relays five argument-less notifications
 * through custom event accessors backed by private delegate fields. Assigning any of the four
 * poller flags (WcfRunning, TcpRunning, Log4OM2FlDigiRunning, FlDigi2Log4OMRunning) stores the
 * value and then raises PollerStatusUpdatedEvent synchronously, even when the value is unchanged.
 * Rig, QSO and the two shutdown notifications fire only when a caller invokes the matching raise
 * method. Subscribers get no payload and must read the static fields themselves.
 */
using System;
using Log4OmCommunicator.BE;

namespace Log4OmCommunicator.Storage
{
    public static class StorageFile
    {
        /// <summary>
        /// None of these delegates carries arguments, so a handler learns only that something
        /// changed, not what changed.
        /// </summary>
        public delegate void ShutdownHandler();
        public delegate void ShutdownApplicationHandler();
        public delegate void RigInformationsUpdatedHandler();
        public delegate void QsoInformationsUpdatedHandler();
        public delegate void PollersStatusHandler();

        /// <summary>
        /// Backing list for the explicit add and remove accessors below; it stays null until the
        /// first handler is added and returns to null once the last is removed, which is why every
        /// raise site checks for null first.
        /// </summary>
        private static ShutdownHandler ShutdownEventList;
        public static event ShutdownHandler ShutdownEvent
        {
            add { ShutdownEventList += value; }
            remove { ShutdownEventList -= value; }
        }

        private static ShutdownApplicationHandler ShutdownApplicationEventList;
        public static event ShutdownApplicationHandler ShutdownApplicationEvent
        {
            add { ShutdownApplicationEventList += value; }
            remove { ShutdownApplicationEventList -= value; }
        }

        private static RigInformationsUpdatedHandler RigInformationsUpdatedEventList;
        public static event RigInformationsUpdatedHandler RigInformationsUpdatedEvent
        {
            add { RigInformationsUpdatedEventList += value; }
            remove { RigInformationsUpdatedEventList -= value; }
        }

        private static QsoInformationsUpdatedHandler QsoInformationsUpdatedEventList;
        public static event QsoInformationsUpdatedHandler QsoInformationsUpdatedEvent
        {
            add { QsoInformationsUpdatedEventList += value; }
            remove { QsoInformationsUpdatedEventList -= value; }
        }

        /// <summary>
        /// Shared by all four poller flag setters, so a handler cannot tell which flag was assigned
        /// and should re-read all of them.
        /// </summary>
        private static PollersStatusHandler PollersStatusHandlerEventList;
        public static event PollersStatusHandler PollerStatusUpdatedEvent
        {
            add { PollersStatusHandlerEventList += value; }
            remove { PollersStatusHandlerEventList -= value; }
        }

        /// <summary>
        /// Starts as a new instance, but since the field is public and writable, callers may
        /// replace it.
        /// </summary>
        public static ProgramConfig TheProgramConfig = new ProgramConfig();

        /// <summary>
        /// Starts at DateTime.MinValue, which is earlier than any real timestamp, so comparisons
        /// against an actual time treat it as older.
        /// </summary>
        public static DateTime ImportedAdifLastSave = DateTime.MinValue;

        public static DateTime ImportedFlDigiLastSave = DateTime.MinValue;

        public static string Log4OMWCFUrl = string.Empty;

        public static bool IsPortable = false;

        public static EmailQueueList EmailList = new EmailQueueList();

        public static PushQueueList PushList = new PushQueueList();

        public static bool CommunicatorRunning = false;

        public static bool DebugMode = false;

        private static bool _wcfRunning = false;
        /// <summary>
        /// The setter stores the value before raising the event, so a handler reading WcfRunning
        /// already sees the new value.
        /// </summary>
        public static bool WcfRunning
        {
            get
            {
                return _wcfRunning;
            }
            set
            {
                _wcfRunning = value;
                if (PollersStatusHandlerEventList != null)
                {
                    PollersStatusHandlerEventList();
                }
            }
        }

        private static bool _tcpRunning = false;
        public static bool TcpRunning
        {
            get
            {
                return _tcpRunning;
            }
            set
            {
                _tcpRunning = value;

                if (PollersStatusHandlerEventList != null)
                {
                    PollersStatusHandlerEventList();
                }
            }
        }

        private static bool _log4OM2FlDigiRunning = false;
        public static bool Log4OM2FlDigiRunning
        {
            get
            {
                return _log4OM2FlDigiRunning;
            }
            set
            {
                _log4OM2FlDigiRunning = value;

                if (PollersStatusHandlerEventList != null)
                {
                    PollersStatusHandlerEventList();
                }
            }
        }

        private static bool _flDigi2Log4OMRunning = false;
        public static bool FlDigi2Log4OMRunning
        {
            get
            {
                return _flDigi2Log4OMRunning;
            }
            set
            {
                _flDigi2Log4OMRunning = value;

                if (PollersStatusHandlerEventList != null)
                {
                    PollersStatusHandlerEventList();
                }
            }
        }

        public static string LogFileName = string.Empty;
        public static decimal Frequency = 0;
        public static string Band = string.Empty;
        public static string Mode = string.Empty;
        public static string ModeForLog = string.Empty;
        public static bool FldigiTx = false;

        /// <summary>
        /// Unlike the poller flags, this setter and the SelectedCallsign setter below raise no
        /// event, so subscribers are not told about changes.
        /// </summary>
        private static bool _catConnected = false;
        public static bool CatConnected
        {
            get
            {
                return _catConnected;
            }
            set
            {
                _catConnected = value;
            }
        }

        private static string _selectedCallsign = string.Empty;
        public static string SelectedCallsign
        {
            get
            {
                return _selectedCallsign;
            }
            set
            {
                _selectedCallsign = value;
            }
        }


        /// <summary>
        /// Invokes the multicast delegate synchronously on the caller's thread; if a handler
        /// throws, the exception reaches the caller and handlers later in the invocation list do
        /// not run.
        /// </summary>
        public static void RigInformationsUpdated()
        {
            if (RigInformationsUpdatedEventList != null)
            {
                RigInformationsUpdatedEventList();
            }
        }

        public static void QsoInformationsUpdated()
        {
            if (QsoInformationsUpdatedEventList != null)
            {
                QsoInformationsUpdatedEventList();
            }
        }

        /// <summary>
        /// Invokes only the ShutdownEvent subscribers; ShutdownApplicationEvent is a separate list
        /// raised by CallShutdownApplicationEvent below.
        /// </summary>
        public static void CallShutdownEvent()
        {
            if (ShutdownEventList != null)
            {
                ShutdownEventList();
            }
        }

        /// <summary>
        /// Same pattern as CallShutdownEvent, but for the ShutdownApplicationEvent list; with no
        /// subscribers this call does nothing.
        /// </summary>
        public static void CallShutdownApplicationEvent()
        {
            if (ShutdownApplicationEventList != null)
            {
                ShutdownApplicationEventList();
            }
        }
    }
}
