/*
 * Gives the cluster grid's column names as string constants in one part of the ClusterView partial
 * class, together with three header titles. Each constant's value is the same word as its name
 * without the leading c, so a renamed value changes the key its saved width is stored under.
 */
namespace ClusterViewControl
{
    public partial class ClusterView
    {
        // Names of the cluster grid's columns: each is the column's Name, the key of its saved
        // width in ClusterConfig, and (unless a title below replaces it) its header text.
        private const string cBand = "Band";
        private const string cBearing = "Bearing";
        private const string cCallsign = "Callsign";
        private const string cContinent = "Continent";
        private const string cCountry = "Country";
        /// <summary>
        /// The country columns come in three variants: worked on the band, in the mode, and in the
        /// mode on the band.
        /// </summary>
        private const string cCountryBandWorked = "CountryBandWorked";
        private const string cCountryModeOnBandWorked = "CountryModeOnBandWorked";
        private const string cCountryModeWorked = "CountryModeWorked";
        private const string cDxcc = "Dxcc";
        /// <summary>
        /// eQSL, LoTW and QSL confirmations each have four columns: overall, on band, on mode, and
        /// mode on band.
        /// </summary>
        private const string cEqslConfirmed = "EqslConfirmed";
        private const string cEqslConfirmedModeOnBand = "EqslConfirmedModeOnBand";
        private const string cEqslConfirmedOnBand = "EqslConfirmedOnBand";
        private const string cEqslConfirmedOnMode = "EqslConfirmedOnMode";
        private const string cGrid = "Grid";
        private const string cHighlight = "Highlight";
        private const string cLocator = "Locator";
        private const string cLotwConfirmed = "LotwConfirmed";
        private const string cLotwConfirmedModeOnBand = "LotwConfirmedModeOnBand";
        private const string cLotwConfirmedOnBand = "LotwConfirmedOnBand";
        private const string cLotwConfirmedOnMode = "LotwConfirmedOnMode";
        private const string cLotwUser = "LotwUser";
        private const string cMode = "Mode";
        private const string cNote = "Note";
        /// <summary>
        /// Column value that differs from cNote, although titleNoteTime gives it the same "Note"
        /// text.
        /// </summary>
        private const string cNotePlusTimeAgo = "NotePlusTimeAgo";
        private const string cQrg = "Qrg";
        private const string cQslConfirmed = "QslConfirmed";
        private const string cQslConfirmedModeOnBand = "QslConfirmedModeOnBand";
        private const string cQslConfirmedOnBand = "QslConfirmedOnBand";
        private const string cQslConfirmedOnMode = "QslConfirmedOnMode";
        private const string cRanking = "Ranking";
        private const string cReceivedDateTime = "ReceivedDateTime";
        private const string cReceiverContinent = "ReceiverContinent";
        private const string cReceiverLocator = "ReceiverLocator";
        private const string cReporter = "Reporter";
        private const string cStationWorked = "StationWorked";
        private const string cTime = "Time";
        private const string cWorked = "Worked";
        /// <summary>
        /// Same text as cMode.
        /// </summary>
        private const string titleMODE = "Mode";
        /// <summary>
        /// The shorter header "Rank", unlike the column name "Ranking".
        /// </summary>
        private const string titleRANKING = "Rank";
        /// <summary>
        /// Equal to the value of cNote, so both note columns can show the header "Note".
        /// </summary>
        private const string titleNoteTime = "Note";
    }
}
