using System;
using System.Reflection;

namespace LogOM.Common
{    
    /// <summary>
    /// Constants used within Log4OM.
    /// </summary>    
    public static partial class Constants
    {
        /// <summary>
        /// Log4OM Folder. This folder contains application generated files as well as log books.
        /// </summary>
        public static String Log4OMFolder = String.Concat(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "\\OBLEMEX");

        /// <summary>
        /// Backup folder under Log4OMFolder.
        /// </summary>
        public static String Log4OMBackupFolder = String.Concat(Log4OMFolder, @"\Backups");

        /// <summary>
        /// Network control folder under Log4OMFolder.
        /// </summary>
        public static String Log4OMNetControlFolder = String.Concat(Log4OMFolder, @"\NetControl\");

        /// <summary>
        /// Hamlib folder under Log4OMFolder.
        /// </summary>
        public static String Log4OMHamlibFolder = String.Concat(Log4OMFolder, @"\Hamlib");

        /// <summary>
        /// Log folder under Log4OMFolder.
        /// </summary>
        public static String Log4OMLogFolder = String.Concat(Log4OMFolder, @"\Log");

        /// <summary>
        /// Labels folder under Log4OMFolder.
        /// </summary>
        public static String Log4OMLabelFolder = String.Concat(Log4OMFolder, @"\Labels");

        /// <summary>
        /// Audio folder under Log4OMFolder.
        /// </summary>
        public static String Log4OMAudioFolder = String.Concat(Log4OMFolder, @"\Audio");

        /// <summary>
        /// Awards folder under Log4OMFolder.
        /// </summary>
        public static String Log4OMAwardsFolder = String.Concat(Log4OMFolder, @"\Awards");

        /// <summary>
        /// Temporary folder under Log4OMFolder.
        /// </summary>
        public static String Log4OMTemporaryFolder = String.Concat(Log4OMFolder, @"\Temporary");
        
        /// <summary>
        /// Path of the Log4OM application.
        /// </summary>
        public static String Log4OMApplicationPath = String.Concat(System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().GetName().CodeBase).Replace(@"file:\", String.Empty).Replace("file:", String.Empty), @"\");

        /// <summary>
        /// Current version of Log4OM database.
        /// </summary>
        public static int ActualDatabaseVersion = 6;

        /// <summary>
        /// Dx Cluster heart beat time in seconds
        /// </summary>
        public static int ClusterHeartBeatTimeInSeconds = 240;

        /// <summary>
        /// Maximum number of spots to consider
        /// </summary>
        public static int MaxNumberOfClusterSpot = 300;

        // File name parts used by Functions' data and command files.
        public const String TxtFileExtension = ".txt";
        public const String DefaultFileVersionExtension1 = "1";
        public const String DATFileExtension1 = "1.dat";
        public const String FormatFileExtension = ".dat";
        public const String DefaultFileVersionExtension2 = "1.csv";
        public const String RegexSplit = "\r\n";
        public const String DecimalComma = ",";

        // Modes and bands that FixModeToV3 / FixModeToInternal compare against.
        public const String Digi = "DIGI";
        public const String USB = "USB";
        public const String LSB = "LSB";
        // Mode groups the keyer window picks its report lists by (MODE_DIG is a prefix).
        public const String MODE_PHONE = "PHONE";
        public const String MODE_SSB = "SSB";
        public const String MODE_CW = "CW";
        public const String MODE_DIG = "DIG";
        public const String m160 = "160m";
        public const String m80 = "80m";
        public const String m60 = "60m";

        // The three parts of SimplifiedExtractCallsign's pattern: an optional prefix ending in a
        // slash, the call sign, and an optional suffix after a slash.
        public const String StandardCallsignRegexPattern1 = @"^(?<prefix1>[A-Z0-9]+/)?";
        public const String StandardCallsignRegexPattern2 = @"(?<callsign1>[A-Z0-9]+)";
        public const String StandardCallsignRegexPattern3 = @"(?<suffix1>/[A-Z0-9]+)?$";
    }
}

