/*
 * Wraps NLog behind a static logger that writes to one timestamped text file under the
 * application's log folder and echoes each entry to any subscriber of DebugLogUpdatedEvent.
 * InitLogger must run first: it clears old logs, configures NLog and sets the loggerReady flag
 * that every Write overload checks before doing anything. Each Write maps the level, takes the
 * calling class name from the stack, formats the text with FormatMessage, logs it and raises the
 * event. Every failure inside InitLogger or Write is swallowed, so logging never throws to the
 * caller.
 */
namespace Log4OmCommunicator.Common
{
    using System;
    using System.Diagnostics;
    using System.IO;

    using NLog;
    using NLog.Config;
    using NLog.Targets;

    public static class LogWriter
    {
        /// <summary>
        /// Each member name up to Fatal must match an NLog level name, because Write parses it with
        /// LogLevel.FromString; that is also why Off is listed. Notice, Warning and Information are
        /// written as Info, Warn and Info (see NLogName).
        /// </summary>
        public enum Log4OmLogLevel
        {
            Trace,
            Debug,
            Info,
            Warn,
            Off,
            Error,
            Fatal,
            Notice,
            Warning,
            Information
        }

        /// <summary>
        /// Warning becomes Warn, and every other member after Fatal (Notice, Information) becomes
        /// Info, so the name parsed by LogLevel.FromString is always an NLog level. For example,
        /// Notice is greater than Fatal and yields Info, while Off passes through unchanged.
        /// </summary>
        private static Log4OmLogLevel NLogName(Log4OmLogLevel level) =>
            level == Log4OmLogLevel.Warning ? Log4OmLogLevel.Warn : level > Log4OmLogLevel.Fatal ? Log4OmLogLevel.Info : level;

        public delegate void DebugLogUpdatedHandler(string message);

        /// <summary>
        /// Raised after a successful write with a line of the form "local time| level padded to 10|
        /// message", where the message is trimmed so FormatMessage's leading padding is dropped.
        /// </summary>
        public static event DebugLogUpdatedHandler DebugLogUpdatedEvent;

        private static Logger loggerObject;
        /// <summary>
        /// Stays false until InitLogger finishes configuring NLog, and every Write returns at once
        /// while it is false, so calls made before setup are silently dropped.
        /// </summary>
        private static bool loggerReady = false;

        /// <summary>
        /// Returns the log file name even when setup fails, so a returned name does not prove the
        /// logger is ready.
        /// </summary>
        public static string InitLogger()
        {
            // Uses UTC with second resolution, for example Log-2020-01-31_13-05-09.txt.
            string logFileName = @"Log-" + DateTime.UtcNow.ToString("yyyy-MM-dd_HH-mm-ss") + ".txt";
            try
            {
                try
                {
                    if (!Directory.Exists(Constants.Log4OMCommunicatorLogFolder))
                    {
                        Directory.CreateDirectory(Constants.Log4OMCommunicatorLogFolder);
                    }

                    // The new file has not been created yet, so this comparison normally matches
                    // nothing and every earlier .txt log in the folder is deleted; a file that
                    // cannot be deleted is skipped.
                    var logFiles = Directory.GetFiles(Constants.Log4OMCommunicatorLogFolder, "*.txt");
                    foreach (var file in logFiles)
                    {
                        if (Path.GetFileName(file) != logFileName)
                        {
                            try
                            {
                                File.Delete(file);
                            }
                            catch
                            {
                            }
                        }
                    }
                }
                catch
                {
                }

                var config = new LoggingConfiguration();
                var logFile = new FileTarget();
                config.AddTarget("file", logFile);
                logFile.FileName = Constants.Log4OMCommunicatorLogFolder + logFileName;
                logFile.Layout = @"*${time} ${longdate} ${uppercase:${level}} ${message}";
                // Only the logger named "Log4OMCommunicator" is routed to the file, at Trace and
                // above, which is why every Write sets that same LoggerName.
                config.LoggingRules.Add(new LoggingRule("Log4OMCommunicator", LogLevel.Trace, logFile));
                LogManager.Configuration = config;
                loggerObject = LogManager.GetLogger("Log4OMCommunicator");

                // Set before the banner lines because Write would otherwise return without logging
                // them.
                loggerReady = true;
                Write("-------------------------------------------------------------------------------", Log4OmLogLevel.Info);
                Write("Log4OMCommunicator initialized.", Log4OmLogLevel.Info);
                Write("-------------------------------------------------------------------------------", Log4OmLogLevel.Info);
            }
            catch
            {
                loggerReady = false;
            }

            return logFileName;
        }

        public static void Write(string message, Log4OmLogLevel level)
        {
            if (!loggerReady)
            {
                return;
            }
            level = NLogName(level);
            try
            {
                LogEventInfo logEvent = new LogEventInfo();
                logEvent.LoggerName = "Log4OMCommunicator";
                // The mapped enum name is parsed here; an unmapped name would make FromString
                // throw, and the entry would be lost in the catch below.
                logEvent.Level = LogLevel.FromString(level.ToString());
                logEvent.TimeStamp = DateTime.Now;
                string className = string.Empty;
                try
                {
                    StackTrace stackTrace = new StackTrace();
                    // Frame 1 is the method that called Write, so the class shown is the caller's;
                    // if this fails, className stays empty.
                    className = stackTrace.GetFrame(1).GetMethod().ReflectedType.Name;
                }
                catch
                {
                }

                logEvent.Message = FormatMessage(className, message, level);

                loggerObject.Log(logEvent);
                if (DebugLogUpdatedEvent != null)
                {
                    DebugLogUpdatedEvent(DateTime.Now + "| " + level.ToString().PadRight(10, ' ') + "| " + logEvent.Message.Trim());
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Like the basic overload, but it also attaches the exception to the event and appends the
        /// caller's method name in parentheses to the message.
        /// </summary>
        public static void Write(string message, Log4OmLogLevel level, Exception exception)
        {
            if (!loggerReady)
            {
                return;
            }
            level = NLogName(level);
            try
            {
                LogEventInfo logEvent = new LogEventInfo();
                logEvent.LoggerName = "Log4OMCommunicator";
                logEvent.Level = LogLevel.FromString(level.ToString());
                logEvent.TimeStamp = DateTime.Now;
                logEvent.Exception = exception;
                string methodCaller = string.Empty;
                string className = string.Empty;
                try
                {
                    StackTrace stackTrace = new StackTrace();
                    methodCaller = "(" + stackTrace.GetFrame(1).GetMethod().Name + ")";
                    className = stackTrace.GetFrame(1).GetMethod().ReflectedType.Name;
                }
                catch
                {
                }

                logEvent.Message = FormatMessage(className, message + methodCaller, level);

                loggerObject.Log(logEvent);
                if (DebugLogUpdatedEvent != null)
                {
                    DebugLogUpdatedEvent(DateTime.Now + "| " + level.ToString().PadRight(10, ' ') + "| " + logEvent.Message.Trim());
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Always logs at Error regardless of context, with the exception attached.
        /// </summary>
        public static void Write(string message, Exception exception)
        {
            if (!loggerReady)
            {
                return;
            }
            try
            {
                LogEventInfo logEvent = new LogEventInfo();
                logEvent.LoggerName = "Log4OMCommunicator";
                logEvent.Level = LogLevel.Error;
                logEvent.TimeStamp = DateTime.Now;
                logEvent.Exception = exception;
                string methodCaller = string.Empty;
                string className = string.Empty;
                try
                {
                    StackTrace stackTrace = new StackTrace();
                    methodCaller = "(" + stackTrace.GetFrame(1).GetMethod().Name + ")";
                    className = stackTrace.GetFrame(1).GetMethod().ReflectedType.Name;
                }
                catch
                {
                }

                logEvent.Message = FormatMessage(className, message + methodCaller, Log4OmLogLevel.Error);

                loggerObject.Log(logEvent);
                if (DebugLogUpdatedEvent != null)
                {
                    DebugLogUpdatedEvent(DateTime.Now + "| " + Log4OmLogLevel.Error.ToString().PadRight(10, ' ') + "| " + logEvent.Message.Trim());
                }
            }
            catch
            {
            }
        }

        public static void Write(Exception exception)
        {
            if (!loggerReady)
            {
                return;
            }
            try
            {
                LogEventInfo logEvent = new LogEventInfo();
                logEvent.LoggerName = "Log4OMCommunicator";
                logEvent.Level = LogLevel.Error;
                logEvent.TimeStamp = DateTime.Now;
                logEvent.Exception = exception;
                string methodCaller = string.Empty;
                string className = string.Empty;
                try
                {
                    StackTrace stackTrace = new StackTrace();
                    methodCaller = "(" + stackTrace.GetFrame(1).GetMethod().Name + ")";
                    className = stackTrace.GetFrame(1).GetMethod().ReflectedType.Name;
                }
                catch
                {
                }

                // The text comes from exception.Message, so a null exception throws here and the
                // entry is dropped by the catch.
                logEvent.Message = FormatMessage(className, exception.Message + methodCaller, Log4OmLogLevel.Error);

                loggerObject.Log(logEvent);
                if (DebugLogUpdatedEvent != null)
                {
                    DebugLogUpdatedEvent(DateTime.Now + "| " + Log4OmLogLevel.Error.ToString().PadRight(10, ' ') + "| " + logEvent.Message.Trim());
                }
            }
            catch
            {
            }
        }
    
        /// <summary>
        /// Pads so class names line up after a level column ten characters wide; it relies on
        /// receiving a mapped level whose name is at most 10 characters, since PadLeft rejects a
        /// negative count.
        /// </summary>
        private static string FormatMessage(string className, string message, Log4OmLogLevel level)
        {
            switch (level)
            {
                case Log4OmLogLevel.Trace:
                case Log4OmLogLevel.Debug:
                    // Trace and Debug are five letters, giving five spaces and no extra gap before
                    // the separator.
                    return string.Empty.PadLeft(10 - level.ToString().Length, ' ') + className.Trim() + " || " + message.Trim();
                case Log4OmLogLevel.Info:
                    return string.Empty.PadLeft(10 - level.ToString().Length, ' ') + className.Trim() + "    || " + message.Trim();
                case Log4OmLogLevel.Error:
                    // Error is prefixed with "||" and gets 5 - 5 = 0 spaces of padding.
                    return "||" + string.Empty.PadLeft(5 - level.ToString().Length, ' ') + className.Trim() + "    || " + message.Trim();
                default:
                    return string.Empty.PadLeft(10 - level.ToString().Length, ' ') + className.Trim() + "    || " + message.Trim();
            }
        }
    }
}
