/*
 * Writes the application's log to a single timestamped file through NLog and passes each written
 * message to subscribers of a static event. InitLogger must run first: it picks the file name,
 * deletes the other .log files in the log folder, builds the NLog configuration and sets the flag
 * that every Write overload checks, so calls made before it, or after a failed setup, are dropped
 * silently. Each Write overload filters by CurrentLogLevel, reads the calling class from the
 * stack, formats the line through GetMessage, logs it, then raises DebugLogUpdatedEvent with the
 * unformatted text. Every failure inside Write is swallowed.
 */
using System;
using NLog;
using NLog.Config;
using NLog.Targets;
using System.Diagnostics;
using System.IO;

namespace LogOM.Common
{
    public static class LogWriter
    {
        /// <summary>
        /// Ordered from least to most verbose, Off = 0 up to Trace = 6, so a larger value means a
        /// more detailed message; Write compares these numbers against CurrentLogLevel. The aliases
        /// below share those numeric values.
        /// </summary>
        public enum Log4OmLogLevel
        {
            Off,
            Fatal,
            Error,
            Warn,
            Info,
            Debug,
            Trace,
            // Other names callers use for the same values.
            ERROR = Error, error = Error,
            WARN = Warn, Warning = Warn, warning = Warn,
            INFO = Info, info = Info, Information = Info,
            DEBUG = Debug, debug = Debug,
            TRACE = Trace, VERBOSE = Trace, Verbose = Trace,
        }

        /// <summary>
        /// Receives the caller's message text without the timestamp, padding or caller class, plus
        /// its level.
        /// </summary>
        public delegate void DebugLogUpdatedHandler(string message, Log4OmLogLevel logLevel);

        /// <summary>
        /// Backing delegate for DebugLogUpdatedEvent; it is changed only through the
        /// compare-and-swap loops below and is read by each Write overload after the file write.
        /// </summary>
        private static DebugLogUpdatedHandler debugLogUpdated;

        public static event DebugLogUpdatedHandler DebugLogUpdatedEvent
        {
            // Lock-free subscribe: the handler is combined into a snapshot, which is published
            // only if no other thread replaced the field meanwhile; otherwise CompareExchange
            // returns the newer value and the loop retries with it, so concurrent subscriptions
            // are not lost.
            add
            {
                DebugLogUpdatedHandler handler = debugLogUpdated;
                DebugLogUpdatedHandler tmpHandler;
                do
                {
                    tmpHandler = handler;
                    DebugLogUpdatedHandler newHandler = (DebugLogUpdatedHandler)Delegate.Combine(tmpHandler, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref debugLogUpdated, newHandler, tmpHandler);
                }
                while (handler != tmpHandler);
            }
            // Same retry loop as add, using Delegate.Remove; removing a handler that was never
            // added leaves the list unchanged.
            remove
            {
                DebugLogUpdatedHandler handler = debugLogUpdated;
                DebugLogUpdatedHandler tmpHandler;
                do
                {
                    tmpHandler = handler;
                    DebugLogUpdatedHandler newHandler = (DebugLogUpdatedHandler)Delegate.Remove(tmpHandler, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref debugLogUpdated, newHandler, tmpHandler);
                }
                while (handler != tmpHandler);
            }
        }

        /// <summary>
        /// Full path of the current log file; empty until InitLogger sets it, which happens even
        /// when the folder or NLog setup later fails.
        /// </summary>
        public static string CurrentLogFile = String.Empty;
        private static Logger logger;
        /// <summary>
        /// Gate for every Write overload; true only after the NLog configuration in InitLogger
        /// completed without an exception.
        /// </summary>
        private static bool isInitialized = false;

        /// <summary>
        /// Verbosity threshold: messages whose level number is above this are dropped before any
        /// work is done, so with the default Info, Debug and Trace calls write nothing.
        /// </summary>
        public static Log4OmLogLevel CurrentLogLevel = Log4OmLogLevel.Info;

        /// <summary>
        /// Returns only the file name, not the folder; the full path goes to CurrentLogFile. The
        /// name has one-second resolution in UTC, so two calls within the same second produce the
        /// same name and target the same file.
        /// </summary>
        public static string InitLogger()
        {
            // Initializes the logger
            string logFileName = "Log4OM-" + DateTime.UtcNow.ToString("yyyy-MM-dd-HH-mm-ss") + ".log";

            // Joined by plain concatenation, not Path.Combine, so the folder value must end with a
            // directory separator for this to name a file inside it.
            CurrentLogFile = Constants.Log4OMLogFolder + logFileName;

            try
            {
                if (!Directory.Exists(Constants.Log4OMLogFolder))
                {
                    // log directory does not exist, create it
                    // this will also create the parameter folder structure
                    Directory.CreateDirectory(Constants.Log4OMLogFolder);
                }

                // Delete old log files

                string[] logFiles = Directory.GetFiles(Constants.Log4OMLogFolder, "*.log");

                // Every .log file in the folder except the one about to be created is deleted, so
                // only the current run's log remains; a file that cannot be deleted is skipped and
                // tried again on the next start. A failure listing or creating the folder is
                // ignored and setup continues.
                foreach (string logFile in logFiles)
                {
                    if (Path.GetFileName(logFile) != logFileName)
                    {
                        try
                        {
                            System.IO.File.Delete(logFile);
                        }
                        catch
                        {
                            // File is locked, dont care, mabye next time
                        }
                    }
                }
            }
            catch
            {
                // locked files or not enough permissions are usual suspects
            }

            // Replaces the whole NLog configuration for the process with one file target.
            try
            {
                LoggingConfiguration config = new LoggingConfiguration();
                FileTarget t = new FileTarget();
                config.AddTarget("LogOM", t);
                t.FileName = Constants.Log4OMLogFolder + logFileName;
                // There is no separator between the timestamp and the message; GetMessage's
                // leading padding supplies the spacing. withexception=true appends the attached
                // exception's text after the message.
                t.Layout = "${longdate}${message:withexception=true}";
                // The rule lets NLog accept every level down to Trace, so the only filtering is
                // the CurrentLogLevel check in Write.
                LoggingRule rule = new LoggingRule("*", LogLevel.Trace, t);
                config.LoggingRules.Add(rule);
                LogManager.Configuration = config;
                logger = LogManager.GetLogger("LogWriter");

                // Must be set before the banner writes below, because Write returns immediately
                // while this is false.
                isInitialized = true;

                // The banner is written at Info, so it is dropped if CurrentLogLevel is below Info
                // at this point.
                Write("=====================================================================================================================================", Log4OmLogLevel.Info);
                Write("Attention: Open Source Project. The operator is responsible to check the correctness and compatibiliy with his logging application!", Log4OmLogLevel.Info);
                Write("=====================================================================================================================================", Log4OmLogLevel.Info);
            }
            catch
            {
                // NLog setup failed: logging stays off, but the file name is still returned and
                // CurrentLogFile keeps its value.
                isInitialized = false;
            }

            return logFileName;
        }

        /// <summary>
        /// The level filter and initialization check come first, so a filtered call costs no stack
        /// walk. Everything after them is inside a catch-all, so neither formatting, NLog nor a
        /// handler can throw out of this method; a handler that throws stops the remaining handlers
        /// in the invocation list from running.
        /// </summary>
        public static void Write(string message, Log4OmLogLevel level)
        {
            if (level > CurrentLogLevel)
                return;

            // Write trace to file
            if (!isInitialized)
                return;
            try
            {
                LogEventInfo e = new LogEventInfo();
                e.LoggerName = "LogWriter";
                // The NLog level is looked up by the enum member's name; a name NLog does not know
                // throws, and the outer catch then drops the message.
                e.Level = LogLevel.FromString(level.ToString());
                e.TimeStamp = DateTime.Now;
                string caller = string.Empty;
                try
                {
                    StackTrace st = new StackTrace();
                    // Frame 0 is this method and frame 1 is its caller, whose class name becomes
                    // the caller column; if any step fails the column stays empty.
                    caller = st.GetFrame(1).GetMethod().ReflectedType.Name;
                }
                catch
                {
                    // Dont care...
                }
                e.Message = GetMessage(caller, message, level);
                logger.Log(e);

                // Handlers get the raw message, not the formatted line.
                if (debugLogUpdated != null)
                {
                    debugLogUpdated(message, level);
                }

            }
            catch
            {
            }
        }

        /// <summary>
        /// Also records the calling method: a message "Connect failed" from a method named Open
        /// becomes "Connect failed -- [Open()]" in both the file and the event, and the exception
        /// is attached to the NLog event.
        /// </summary>
        public static void Write(string message, Log4OmLogLevel level, Exception exception)
        {
            if (level > CurrentLogLevel)
                return;

            // Write trace to file
            if (!isInitialized)
                return;
            try
            {
                LogEventInfo e = new LogEventInfo();
                e.LoggerName = "LogWriter";
                e.Level = LogLevel.FromString(level.ToString());
                e.TimeStamp = DateTime.Now;
                e.Exception = exception;

                string caller = string.Empty;
                string method = string.Empty;
                try
                {
                    StackTrace st = new StackTrace();
                    method = " -- [" + st.GetFrame(1).GetMethod().Name + "()]";
                    caller = st.GetFrame(1).GetMethod().ReflectedType.Name;
                }
                catch
                {
                    // Dont care...
                }

                e.Message = GetMessage(caller, message + method, level);
                logger.Log(e);

                if (debugLogUpdated != null)
                {
                    debugLogUpdated(message + method, level);
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Always logs at Error, so it is dropped only when CurrentLogLevel is Off or Fatal.
        /// </summary>
        public static void Write(string message, Exception exception)
        {
            if ( Log4OmLogLevel.Error > CurrentLogLevel)
                return;

            // Write trace to file
            if (!isInitialized)
                return;
            try
            {
                LogEventInfo e = new LogEventInfo();
                e.LoggerName = "LogWriter";
                e.Level = LogLevel.Error;
                e.TimeStamp = DateTime.Now;
                e.Exception = exception;

                string caller = string.Empty;
                string method = string.Empty;
                try
                {
                    StackTrace st = new StackTrace();
                    method = " -- [" + st.GetFrame(1).GetMethod().Name + "()]";
                    caller = st.GetFrame(1).GetMethod().ReflectedType.Name;
                }
                catch
                {
                    // Dont care...
                }

                e.Message = GetMessage(caller, message + method, Log4OmLogLevel.Error);
                logger.Log(e);

                if (debugLogUpdated != null)
                {
                    debugLogUpdated(message + method, Log4OmLogLevel.Error);
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Uses the exception's own Message as the text. A null exception throws when Message is
        /// read, the catch absorbs it, and nothing is logged.
        /// </summary>
        public static void Write(Exception exception)
        {
            if (Log4OmLogLevel.Error > CurrentLogLevel)
                return;

            // Write trace to file
            if (!isInitialized)
                return;
            try
            {
                LogEventInfo e = new LogEventInfo();
                e.LoggerName = "LogWriter";
                e.Level = LogLevel.Error;
                e.TimeStamp = DateTime.Now;
                e.Exception = exception;

                string caller = string.Empty;
                string method = string.Empty;
                try
                {
                    StackTrace st = new StackTrace();
                    method = " -- [" + st.GetFrame(1).GetMethod().Name + "()]";
                    caller = st.GetFrame(1).GetMethod().ReflectedType.Name;
                }
                catch
                {
                    // Dont care...
                }


               e.Message = GetMessage(caller, exception.Message + method, Log4OmLogLevel.Error);
                logger.Log(e);

                if (debugLogUpdated != null)
                {
                    debugLogUpdated(exception.Message + method, Log4OmLogLevel.Error);
                }

            }
            catch
            {
            }
        }

        /// <summary>
        /// level is used only for the filter; the event is logged, formatted and reported as Error
        /// whatever level is passed.
        /// </summary>
        public static void Write(Exception exception, Log4OmLogLevel level)
        {
            if (level > CurrentLogLevel)
                return;

            // Write trace to file
            if (!isInitialized)
                return;

            try
            {
                LogEventInfo e = new LogEventInfo();
                e.LoggerName = "LogWriter";
                e.Level = LogLevel.Error;
                e.TimeStamp = DateTime.Now;
                e.Exception = exception;

                string caller = string.Empty;
                string method = string.Empty;
                try
                {
                    StackTrace st = new StackTrace();
                    method = " -- [" + st.GetFrame(1).GetMethod().Name + "()]";
                    caller = st.GetFrame(1).GetMethod().ReflectedType.Name;
                }
                catch
                {
                    // Dont care...
                }

                e.Message = GetMessage(caller, exception.Message + method, Log4OmLogLevel.Error);
                logger.Log(e);

                if (debugLogUpdated != null)
                {
                    debugLogUpdated(exception.Message + method, Log4OmLogLevel.Error);
                }

            }
            catch
            {
            }
        }

        /// <summary>
        /// Builds the message column: left padding of 10 minus the length of level.ToString(), then
        /// the trimmed caller class, a separator and the trimmed text. For a four-letter level name
        /// the padding is 6 spaces. Trace and Debug use " ..... " as the separator; the other
        /// levels use three spaces.
        /// </summary>
        private static string GetMessage(string caller, string text, Log4OmLogLevel level)
        {
            switch (level)
            {
                case Log4OmLogLevel.Trace:
                case Log4OmLogLevel.Debug:
                    return string.Empty.PadLeft(10 - level.ToString().Length, ' ') + caller.Trim() + " ..... " + text.Trim();
                case Log4OmLogLevel.Info:
                    return string.Empty.PadLeft(10 - level.ToString().Length, ' ') + caller.Trim() + "   " + text.Trim();
                case Log4OmLogLevel.Error:
                    // Error lines start with "[*]"; for a five-letter name the padding is 5 - 5 =
                    // 0, so the caller follows the marker directly.
                    return "[*]" + string.Empty.PadLeft(5 - level.ToString().Length, ' ') + caller.Trim() + "   " + text.Trim();
                default:
                    return string.Empty.PadLeft(10 - level.ToString().Length, ' ') + caller.Trim() + "   " + text.Trim();
            }
        }
    }


}
