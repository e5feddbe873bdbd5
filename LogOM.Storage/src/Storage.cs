namespace LogOM.Storage
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;

    using LogOM.BE;
    using LogOM.Common;

    /// <summary>
    /// Repository of main variables and objects: it avoids passing objects refs everywhere.
    /// </summary>
    public static class Storage
    {
        #region Events and delegates
        /// <summary>
        /// Handler signatures for the change notifications below; each receives the new value.
        /// </summary>
        public delegate void ModeUpdatedHandler(string mode);
        public delegate void BandUpdatedHandler(string band);
        public delegate void FreqUpdatedHandler(decimal freq);
        public delegate void CallsignUpdatedHandler(string callsign);
        public delegate void ActivationProgramListUpdatedHandler();
        /// <summary>
        /// Carries the popup text and title to whichever form subscribes.
        /// </summary>
        public delegate void RaisePopupHandler(string message, string title);
        public delegate void AddQsoHandler();
        /// <summary>
        /// Receives the new keyer open state.
        /// </summary>
        public delegate void WinKeyerStatusHandler(bool connected);

        /// <summary>
        /// Occurs when [mode updated event].
        /// </summary>
        public static event ModeUpdatedHandler ModeUpdatedEvent;
        /// <summary>
        /// Occurs when [band updated event].
        /// </summary>
        public static event BandUpdatedHandler BandUpdatedEvent;
        public static event FreqUpdatedHandler FreqUpdatedEvent;
        public static event CallsignUpdatedHandler CallsignUpdatedEvent;
        /// <summary>
        /// Occurs when [activation program list updated event].
        /// </summary>
        public static event ActivationProgramListUpdatedHandler ActivationProgramListUpdatedEvent;
        /// <summary>
        /// This is the way to open a popup form across LogOM.Bands, that has no reference to it.
        /// </summary>
        public static event RaisePopupHandler RaisePopupEvent;
        /// <summary>Occurs when [add QSO event].</summary>
        public static event AddQsoHandler AddQsoEvent;
        public static event WinKeyerStatusHandler WinKeyerStatusEvent;



        /// <summary>
        /// Raises the activation program list updated event.
        /// </summary>
        /// <param name="listOfActivationProgram">The list of activation program.</param>
        public static void ActivationProgramListUpdated(List<QsoActivationProgram> listOfActivationProgram)
        {
            // Any exception thrown by a subscriber is logged and swallowed, so the new list is
            // already stored even when a handler fails.
            try
            {
                // The list is stored before the event fires so handlers reading
                // TheActivationProgramList see the new value; the reference is kept, so later
                // changes by the caller show up here.
                TheActivationProgramList = listOfActivationProgram;
                if (ActivationProgramListUpdatedEvent != null)
                    ActivationProgramListUpdatedEvent.Invoke();
            }
            catch (Exception exc) { LogWriter.Write(exc); }
        }

        /// <summary>
        /// So to raise popups from LogOM.Bands library.
        /// </summary>
        /// <param name="message">The message.</param>
        /// <param name="title">The title.</param>
        public static void RaisePopupMessage(string message, string title)
        {
            try
            {
                // With no subscriber the request is dropped silently and no popup appears.
                if (RaisePopupEvent != null)
                    RaisePopupEvent.Invoke(message, title);
            }
            catch (Exception exc) { LogWriter.Write(exc); }
        }

        /// <summary>
        /// Raises the add qso event.
        /// </summary>
        public static void AddQso()
        {
            // Handler exceptions are logged rather than rethrown, so a failing listener never
            // reaches the caller that added the QSO.
            try
            {
                if (AddQsoEvent != null)
                    AddQsoEvent.Invoke();
            }
            catch (Exception exc) { LogWriter.Write(exc); }
        }
        #endregion


        #region Global variables
        /// <summary>The user's configuration.</summary>
        public static UserConfiguration TheUserConfiguration = new UserConfiguration();

        /// <summary>The program's configuration.</summary>
        public static ProgramConfiguration TheProgramConfig = new ProgramConfiguration();

        /// <summary>The Data Base of all countries.</summary>
        public static Countries TheCountries = new Countries();

        /// <summary>The IOTA data base.</summary>
        public static IotaDatabase TheIotaDatabase = new IotaDatabase();

        /// <summary>The SOTA data base.</summary>
        public static SotaDatabase TheSotaDatabase = new SotaDatabase();

        /// <summary>The band plan.</summary>
        public static BandPlan TheBandPlan;

        /// <summary>Country statistic bulk values.</summary>
        public static CountryStatistics TheStatistics;

        /// <summary>IOTA statistic bulk values.</summary>
        public static IotaStatistics TheIotaStatistics;

        /// <summary>List of all clusters alive in a given time frame.</summary>
        public static ClusterItems TheCluster = new ClusterItems();

        /// <summary>The resource strings.</summary>
        public static ResourceStrings TheResourceStrings = new ResourceStrings();

        /// <summary>The world image.</summary>
        public static Image TheWorldImage;

        /// <summary>The world image with sun.</summary>
        public static Image TheWorldImageWithSun;

        /// <summary>The world image with position.</summary>
        public static Image TheWorldImageWithPos;

        /// <summary>Screenshot image (when requested).</summary>
        public static Bitmap Bmi;

        /// <summary>The image cache.</summary>
        public static ImageCaches TheImageCache = new ImageCaches();

        /// <summary>The mode conversion list.</summary>
        public static ModeConversions TheModeConversionList = new ModeConversions();

        /// <summary>The band list.</summary>
        public static List<string> TheBandList = new List<string>();

        /// <summary>The mode list.</summary>
        public static List<string> TheModeList = new List<string>();

        /// <summary>The list of valid satellite modes.</summary>
        public static List<string> TheSatModeList = new List<string>();

        /// <summary>The activation program list.</summary>
        public static List<QsoActivationProgram> TheActivationProgramList = new List<QsoActivationProgram>();

        /// <summary>The awards list.</summary>
        public static Awards AwardsList = new Awards();

        /// <summary>Clublog local database.</summary>
        public static Clublog TheClubLogDatabase;

        /// <summary>
        /// Loaded elsewhere; null until assigned.
        /// </summary>
        public static Scl TheScl;

        /// <summary>The current callsign</summary>
        private static string theCallsign = string.Empty;

        /// <summary>The current filename</summary>
        public static string LogFileName = string.Empty;

        /// <summary>The regular expression filters.</summary>
        public static RegularExpressionFilters RegExpFilters = new RegularExpressionFilters();

        /// <summary>Mostwanted ranking.</summary>
        public static MostWantedRanking MostWantedRanking = new MostWantedRanking();

        /// <summary>DebugMode variable.</summary>
        public static bool DebugMode = false;

        /// <summary>
        /// Separate from DebugMode, so each flag can be switched on independently.
        /// </summary>
        public static bool SQLDebugMode = false;

        /// <summary>When is TRUE, it means that we are in contest mode.</summary>
        public static bool ContestMode = false;

        /// <summary>This holds how many QSO are not in the backup table.</summary>
        public static int QsoNotInBackup = 0;

        /// <summary>true = CAT system (if any) is connected and active.</summary>
        public static bool CATRunning = false;

        /// <summary>Is CAT system (if any) suspended because of a QSY with TGXL amplifier?</summary>
        public static bool CATSuspended = false;

        /// <summary>Signals state of WCF connection.</summary>
        public static bool WCFRunning = false;

        /// <summary>Signals state of TCP connection.</summary>
        public static bool TCPRunning = false;

        /// <summary>Portable mode can be activated. Nothing is written on disk.</summary>
        public static bool IsPortable = false;

        /// <summary>Are we connected to a database?</summary>
        public static bool Connected = false;

        /// <summary>Super cluster list.</summary>
        public static SuperClusterItems TheSuperCluster = new SuperClusterItems();

        /// <summary>
        /// Created empty at startup like the other databases here.
        /// </summary>
        public static LocatorEntities TheLocatorEntities = new LocatorEntities();

        /// <summary>The list of LoTW users.</summary>
        public static List<string> LoTWusers = new List<string>();

        /// <summary>The variable is set to 1 only by the worker thread, 
        /// which must leave at least 50ms between transmitting a command and polling its response.</summary>
        public static int DelayBetweenCommands = 0;
        /// <summary>The variable continues to be set until the worker thread finally leaves this function. 
        /// If left at 1, the aux thread will not lock the resource: the worker will get precedence and will actually 
        /// skip the polling cycle - unless there are more commands in the TX queue. Only in that case the aux thread might jump in.</summary>
        public static int DelayBetweenPolls = 0;

        /// <summary>List of join request waiting to be processed.</summary>
        public static List<string> NetControlJoinRequests = new List<string>();

        /// <summary>Keeps the current callsign and signals when it is updated.</summary>
        public static string ActualCallsign
        {
            // Returns the empty string until a callsign is assigned.
            get { return theCallsign; }
            set
            {
                // The field is written before the event fires, so handlers reading ActualCallsign
                // get the new value.
                theCallsign = value;
                // Unlike band, mode and frequency, a throwing handler here propagates to whoever
                // set the callsign.
                if (CallsignUpdatedEvent != null)
                    CallsignUpdatedEvent.Invoke(value);
            }
        }

        /// <summary>keeps current band and signal when changed.</summary>
        public static string ActualBand
        {
            get
            {
                return theBand;
            }
            set
            {
                theBand = value;
                // Handler exceptions are swallowed without logging, so a failing band listener
                // leaves the band updated and stops the remaining handlers silently.
                try
                {
                    // Fires on every assignment, including repeats of the same band.
                    if (BandUpdatedEvent != null)
                        BandUpdatedEvent.Invoke(value);
                }
                catch { }
            }
        }

        /// <summary>
        /// Empty until a band is first assigned.
        /// </summary>
        private static string theBand = string.Empty;
        /// <summary>Keeps current mode and signal when changed.</summary>
        public static string ActualMode
        {
            get
            {
                return theMode;
            }
            set
            {
                // Stored before notifying, so handlers reading ActualMode see the new mode.
                theMode = value;
                // Handler exceptions are swallowed without logging, so a failing mode listener
                // neither blocks the update nor gets reported.
                try
                {
                    if (ModeUpdatedEvent != null)
                        ModeUpdatedEvent.Invoke(value);
                }
                catch { }
            }
        }

        /// <summary>
        /// Empty until a mode is first assigned.
        /// </summary>
        private static string theMode = string.Empty;
        /// <summary>Keeps the current frequency and signals when changed.</summary>
        public static decimal ActualFreq
        {
            get
            {
                return theFreq;
            }
            set
            {
                // Stored before notifying, so handlers reading ActualFreq see the new frequency.
                theFreq = value;
                // Handler exceptions are swallowed without logging, so a failing listener never
                // interrupts whoever sets the frequency.
                try
                {
                    if (FreqUpdatedEvent != null)
                        FreqUpdatedEvent.Invoke(value);
                }
                catch { }
            }
        }

        /// <summary>
        /// Zero is the value until a frequency is first assigned.
        /// </summary>
        private static decimal theFreq = 0;
        /// <summary>Tells the program that DLL for winkeyer connection is open or closed.</summary>
        public static bool WinKeyerOpen
        {
            get
            {
                return isWinKeyerOpen;
            }
            set
            {
                // The event receives the stored field, which equals the value just assigned.
                isWinKeyerOpen = value;
                // As with the callsign, a throwing handler propagates to whoever set the flag.
                if (WinKeyerStatusEvent != null)
                    WinKeyerStatusEvent.Invoke(isWinKeyerOpen);
            }
        }

        /// <summary>
        /// False until the flag is first assigned.
        /// </summary>
        private static bool isWinKeyerOpen = false;
        #endregion
    }
}
