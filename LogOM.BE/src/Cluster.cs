/*
 * ClusterItem is a serializable spot: callsign, frequency, band, emission type, reporter, notes, a
 * received stamp and many worked and confirmed flags. ClusterItems is a list of spots.
 * AddToCluster merges a new spot with older ones of the same callsign, band and emission type by
 * carrying over their note list, prunes spots older than an hour or past a size cap, builds
 * ExtendedNote from at most 15 notes and appends the spot. The GetFiltered overloads return clones
 * of the spots that pass band, emission, worked or confirmed, continent and LoTW filters, and
 * Clone copies the spots and sorts them newest first through CompareTo.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using LogOM.Common;
using System.Text.RegularExpressions;
using System.Linq;

namespace LogOM.BE
{
    #region ClusterItem
    /// <summary>
    /// Besides the reported data, a spot carries worked and confirmed flags for country, band, mode
    /// and mode-on-band across QSL, eQSL and LoTW; GetFiltered reads several of them.
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class ClusterItem : ICloneable, IComparable
    {
        #region Private fields

        private string band = String.Empty;
        private decimal frequency;
        private string callsign = String.Empty;
        private string reporter = String.Empty;
        private string note = String.Empty;
        private string time = String.Empty;
        private string reporterlocator = String.Empty;
        private string callsignLocator = String.Empty;
        private BandPlanEmissionTypeEnum emissionType;
        /// <summary>
        /// AddToCluster compares this with the current UTC time formatted as yyyyMMddHHmm and
        /// parsed as a long, so values are expected in that form; CompareTo orders spots by it.
        /// </summary>
        private long receivedDateTime;
        private bool countryWorked;
        private bool countryBandWorked;
        private bool countryModeWorked;
        private bool countryModeOnBandWorked;
        private int stationWorked;
        private bool highlighted;
        private bool lotwUser;
        private bool qslConfirmed;
        private bool eqslConfirmed;
        private bool lotwConfirmed;
        private int bearingShortPath;
        private int bearingLongPath;
        private bool qslConfirmedOnBand;
        private bool eqslConfirmedOnBand;
        private bool lotwConfirmedOnBand;
        private bool qslConfirmedOnMode;
        private bool eqslConfirmedOnMode;
        private bool lotwConfirmedOnMode;
        private bool qslConfirmedModeOnBand;
        private bool eqslConfirmedModeOnBand;
        private bool lotwConfirmedModeOnBand;

        private string country = String.Empty;
        private string dxcc = String.Empty;
        private string prefix = String.Empty;
        private string continent = String.Empty;
        private string reporterContinent = String.Empty;

        private string locator = String.Empty;
        private string extendedNote = String.Empty;
        /// <summary>
        /// May be shared by several spots: AddToCluster hands a matching older spot's list to the
        /// new one, and Clone copies only the reference.
        /// </summary>
        private List<string> noteList = new List<string>();

        /// <summary>
        /// Stays -1 until a caller sets a ranking.
        /// </summary>
        private int ranking = -1;
        #endregion

        #region Constructors

        public ClusterItem()
        {
        }
        #endregion

   
        #region Public Methods

        public int CompareTo(object obj)
        {
           // A non-ClusterItem argument throws InvalidCastException. Ordering is reversed: a spot
           // received earlier compares as greater, so sorting puts the newest spot first; a stamp
           // ending in 1430 against one ending in 1445 on the same day returns 1.
           ClusterItem cmpObj = (ClusterItem)obj;

           if (receivedDateTime < cmpObj.ReceivedDateTime) return 1;
           if (receivedDateTime == cmpObj.ReceivedDateTime) return 0;
           return -1;
        }

        /// <summary>
        /// Clone
        /// </summary>
        public virtual object Clone()
        {
            // MemberwiseClone copies fields shallowly, so the clone and the original share one
            // NoteList instance and a note added through either shows in both.
            return this.MemberwiseClone() as ClusterItem;
        }

        /// <summary>
        /// ToString
        /// </summary>
        public override string ToString()
        {
            return (callsign);
        }

        #endregion

        #region Public Properties for Serialization
        /// <summary>
        /// Written only by the Iota getter, so IotaName means something only after Iota has been
        /// read, and it keeps its last value when a later read returns false.
        /// </summary>
        string iotaName = String.Empty;

        [DataMember]
        public string IotaName
        {
            get { return iotaName; }
            private set { iotaName = value; }
        }

        [DataMember]
        public bool Iota
        {
            // Checks every NoteList entry first and then Note, stopping at the first hit. Group 1
            // takes the continent code and group 2 the digits; an optional slash part is matched
            // but not kept, so OC-123/4 gives OC-123. ASIA fits the pattern but is not among the
            // accepted codes, so such text counts only when it also contains -IOTA-.
            get 
            {
                try
                {
                    Regex r = new Regex(@"(EU|NA|ASIA|AS|OC|AF|SA)-(\d+)(?!-)(\s?[\/]\s?([\d]+))?", RegexOptions.Singleline | RegexOptions.IgnoreCase | RegexOptions.Compiled);
                    foreach (string n in noteList)
                    {
                        Match m = r.Match(n);
                        if ((m.Success && (m.Groups[1].ToString().ToUpper() == "AS" || m.Groups[1].ToString().ToUpper() == "EU" 
                            || m.Groups[1].ToString().ToUpper() == "AF" || m.Groups[1].ToString().ToUpper() == "OC"
                            || m.Groups[1].ToString().ToUpper() == "SA" || m.Groups[1].ToString().ToUpper() == "NA"
                            || m.Groups[1].ToString().ToUpper() == "AN"))
                            || n.ToUpper().Contains("-IOTA-"))
                        {
                            // Built from group 1 and the group 2 number, so "EU-005" gives "EU-005".
                            // When only "-IOTA-" matched, the groups are empty and the name is
                            // "-".
                            iotaName = m.Groups[1].ToString().ToUpper() + "-" + m.Groups[2].ToString();
                            return true;
                        }
                    }
                    Match match = r.Match(note);
                    if((match.Success && (match.Groups[1].ToString().ToUpper() == "AS" || match.Groups[1].ToString().ToUpper() == "EU" 
                        || match.Groups[1].ToString().ToUpper() == "AF" || match.Groups[1].ToString().ToUpper() == "OC"
                        || match.Groups[1].ToString().ToUpper() == "SA" || match.Groups[1].ToString().ToUpper() == "NA"
                        || match.Groups[1].ToString().ToUpper() == "AN"))
                        || note.ToUpper().Contains("-IOTA-"))
                    {
                        iotaName = match.Groups[1].ToString().ToUpper() + "-" + match.Groups[2].ToString();
                        return true;
                    }
                    else
                        return false;
                }
                catch
                {
                    // Any exception, such as a null Note, makes the spot count as not IOTA.
                    return false;
                }
            }
            // The setter ignores its value, so a deserialized Iota is dropped and the flag is
            // always recomputed from the notes.
            private set { }
        }

        [DataMember]
        public int Ranking
        {
            get { return ranking; }
            set { ranking = value; }
        }

        [DataMember]
        public string Prefix
        {
            get { return prefix; }
            set { prefix = value; }
        }

        [DataMember]
        public bool LotwConfirmedModeOnBand
        {
            get { return lotwConfirmedModeOnBand; }
            set { lotwConfirmedModeOnBand = value; }
        }

        [DataMember]
        public bool EqslConfirmedModeOnBand
        {
            get { return eqslConfirmedModeOnBand; }
            set { eqslConfirmedModeOnBand = value; }
        }

        [DataMember]
        public bool QslConfirmedModeOnBand
        {
            get { return qslConfirmedModeOnBand; }
            set { qslConfirmedModeOnBand = value; }
        }

        [DataMember]
        public bool CountryModeOnBandWorked
        {
            get { return countryModeOnBandWorked; }
            set { countryModeOnBandWorked = value; }
        }

        [DataMember]
        public string Dxcc
        {
            get { return dxcc; }
            set { dxcc = value; }
        }

        [DataMember]
        public BandPlanEmissionTypeEnum EmissionType
        {
            get { return emissionType; }
            set { emissionType = value; }
        }

        [DataMember]
        public int BearingLongPath
        {
            get { return bearingLongPath; }
            set { bearingLongPath = value; }
        }

        [DataMember]
        public int BearingShortPath
        {
            get { return bearingShortPath; }
            set { bearingShortPath = value; }
        }

        [DataMember]
        public bool LotwConfirmedOnBand
        {
            get { return lotwConfirmedOnBand; }
            set { lotwConfirmedOnBand = value; }
        }

        [DataMember]
        public bool EqslConfirmedOnBand
        {
            get { return eqslConfirmedOnBand; }
            set { eqslConfirmedOnBand = value; }
        }

        [DataMember]
        public bool QslConfirmedOnBand
        {
            get { return qslConfirmedOnBand; }
            set { qslConfirmedOnBand = value; }
        }

        [DataMember]
        public bool QslConfirmed
        {
            get { return qslConfirmed; }
            set { qslConfirmed = value; }
        }

        [DataMember]
        public bool EqslConfirmed
        {
            get { return eqslConfirmed; }
            set { eqslConfirmed = value; }
        }

        [DataMember]
        public bool LotwConfirmed
        {
            get { return lotwConfirmed; }
            set { lotwConfirmed = value; }
        }

        [DataMember]
        public bool LotwUser
        {
            get { return lotwUser; }
            set { lotwUser = value; }
        }

        [DataMember]
        public List<string> NoteList
        {
            get { return noteList; }
            set { noteList = value; }
        }

        [DataMember]
        public string ExtendedNote
        {
            get { return extendedNote; }
            set { extendedNote = value; }
        }

        [DataMember]
        public bool Highlighted
        {
            get { return highlighted; }
            set { highlighted = value; }
        }

        [DataMember]
        public string Locator
        {
            get { return locator; }
            set { locator = value; }
        }

        [DataMember]
        public int StationWorked
        {
            get { return stationWorked; }
            set { stationWorked = value; }
        }

        [DataMember]
        public bool CountryWorked
        {
            get { return countryWorked; }
            set { countryWorked = value; }
        }

        [DataMember]
        public bool CountryBandWorked
        {
            get { return countryBandWorked; }
            set { countryBandWorked = value; }
        }

        [DataMember]
        public bool CountryModeWorked
        {
            get { return countryModeWorked; }
            set { countryModeWorked = value; }
        }

        [DataMember]
        public string ReporterContinent
        {
            get { return reporterContinent; }
            set { reporterContinent = value; }
        }

        [DataMember]
        public string Continent
        {
            get { return continent; }
            set { continent = value; }
        }

        [DataMember]
        public string Country
        {
            get { return country; }
            set { country = value; }
        }

        /// <summary>
        /// Spot received date time.
        /// </summary>
        [DataMember]
        public long ReceivedDateTime
        {
            get { return receivedDateTime; }
            set { receivedDateTime = value; }
        }

        [DataMember]
        public string Band
        {
            get { return band; }
            set { band = value; }
        }

        [DataMember]
        public string CallsignLocator
        {
            get { return callsignLocator; }
            set { callsignLocator = value; }
        }

        [DataMember]
        public string Reporterlocator
        {
            get { return reporterlocator; }
            set { reporterlocator = value; }
        }

        [DataMember]
        public string Time
        {
            get { return time; }
            set { time = value; }
        }

        [DataMember]
        public string Note
        {
            get { return note; }
            set { note = value; }
        }

        [DataMember]
        public decimal Frequency
        {
            get { return frequency; }
            set { frequency = value; }
        }

        [DataMember]
        public string Reporter
        {
            get { return reporter; }
            set { reporter = value; }
        }

        [DataMember]
        public string Callsign
        {
            get { return callsign; }
            set { callsign = value; }
        }

        [DataMember]
        public bool LotwConfirmedOnMode
        {
            get { return lotwConfirmedOnMode; }
            set { lotwConfirmedOnMode = value; }
        }

        [DataMember]
        public bool EqslConfirmedOnMode
        {
            get { return eqslConfirmedOnMode; }
            set { eqslConfirmedOnMode = value; }
        }

        [DataMember]
        public bool QslConfirmedOnMode
        {
            get { return qslConfirmedOnMode; }
            set { qslConfirmedOnMode = value; }
        }

        #endregion
    }
    #endregion

    #region ClusterItems
    [Serializable]
    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class ClusterItems : List<ClusterItem>, ICloneable
    {
        /// <summary>
        /// Band label of the collection; the one-argument GetFiltered copies it to its result, the
        /// wide overload takes its band argument instead, and Clone leaves it empty.
        /// </summary>
        string band = String.Empty;

        [DataMember]
        public string Band
        {
            get { return (band); }
            set { band = value; }
        }
        /// <summary>
        /// Adds a station to the clusterlist
        /// </summary>
        /// <param name="newItem">ClusterItem</param>
        /// <param name="ungroupCluster">Remove old item on the same band or not</param>
        public void AddToCluster(ClusterItem newItem, bool ungroupCluster)
        {
            // Any exception is swallowed: the new spot is then not added, while removals already
            // made stay.
            try
            {
                int cont = 0;
                // Walked from the end so RemoveAt does not shift entries still to be visited, with
                // cont counting visited entries. A non-matching spot is dropped when its stamp is
                // below the cutoff, current UTC minus 60 minutes as yyyyMMddHHmm (at 15:30 a
                // same-day stamp ending 1429 goes, 1430 stays), or, only when ungroupCluster is
                // true, once more than Constants.MaxNumberOfClusterSpot entries have been visited.
                // Matching spots skip both checks.
                for (int i = (this.Count - 1); i >= 0; i--)
                {
                    cont++;
                    // Same callsign, band and emission type is the merge key. The new spot adopts
                    // the old spot's NoteList object and adds its own trimmed note if missing;
                    // when ungroupCluster is false the old spot is removed, leaving one entry per
                    // key, otherwise both stay. With several matches, the one nearest the start
                    // supplies the final list.
                    if (this[i].Callsign == newItem.Callsign && this[i].Band == newItem.Band && this[i].EmissionType == newItem.EmissionType)
                    {
                        newItem.NoteList = this[i].NoteList;
                        if (newItem.Note.Length > 0 && !newItem.NoteList.Contains(newItem.Note.Trim()))
                            newItem.NoteList.Add(newItem.Note.Trim());

                        if (!ungroupCluster)
                            this.RemoveAt(i);
                    }
                    else if (this[i].ReceivedDateTime < long.Parse(DateTime.UtcNow.AddMinutes(-60).ToString("yyyyMMddHHmm"))
                        || (cont > Constants.MaxNumberOfClusterSpot && ungroupCluster != false))
                            this.RemoveAt(i);
                }

                cont = 0;
                // Notes are read from last to first: the 15 at the end of the list are joined into
                // ExtendedNote, comma separated and skipping blank ones, and any older note is
                // removed. Notes a, b, c give "c, b, a". Text already in ExtendedNote stays in
                // front.
                for (int i = (newItem.NoteList.Count - 1); i >= 0; i--)
                {
                    cont++;
                    if (cont > 15)
                        newItem.NoteList.Remove(newItem.NoteList[i]);
                    else if (newItem.NoteList[i].Trim().Length > 0)
                    {
                        if (newItem.ExtendedNote.Length == 0)
                            newItem.ExtendedNote += newItem.NoteList[i];
                        else
                            newItem.ExtendedNote += ", " + newItem.NoteList[i];
                    }
                }

                // Add appends at the end, so the entries the cap counts first on the next call are
                // the ones added last.
                this.Add(newItem);
            }
            catch (Exception) { }
        }

        /// <summary>
        /// Returns clones of the spots that pass every filter, with the result's Band set to the
        /// band argument. A spot whose band is not in allowedBands is skipped, and an exception
        /// while testing one spot skips only that spot.
        /// </summary>
        public ClusterItems GetFiltered(List<BandPlanEmissionTypeEnum> emissionType, bool worked, bool KeepUnworkedBand, 
            string band, string continent, bool lotw, List<string> allowedBands, ClusterVisualization clusterVisualization)
        {
            ClusterItems coll = new ClusterItems();
            coll.Band = band;

            foreach (ClusterItem item in this)
            {
                if (allowedBands.Contains(item.Band))
                {
                    try
                    {
                        // An emission list that contains UNDEFINED turns the emission filter off.
                        if (!emissionType.Contains(BandPlanEmissionTypeEnum.UNDEFINED) && !emissionType.Contains(item.EmissionType))
                            continue;

                        // With worked set, a spot already worked or confirmed under the chosen
                        // visualization is hidden; LOTW_QSL accepts either LoTW or paper QSL. With
                        // KeepUnworkedBand it is hidden only when also worked or confirmed on this
                        // band, so a country worked elsewhere but not here stays. Other
                        // visualization values hide nothing here.
                        if (worked)
                        {
                            if ((item.CountryWorked && clusterVisualization == ClusterVisualization.COUNTRIES_LOG) ||
                                (item.QslConfirmed && clusterVisualization == ClusterVisualization.QSL) || (item.EqslConfirmed && clusterVisualization == ClusterVisualization.EQSL) ||
                                (item.LotwConfirmed && clusterVisualization == ClusterVisualization.LOTW) || ((item.LotwConfirmed || item.QslConfirmed) && clusterVisualization == ClusterVisualization.LOTW_QSL))
                            {
                                if (!KeepUnworkedBand || (item.CountryBandWorked && clusterVisualization == ClusterVisualization.COUNTRIES_LOG)
                                    || (item.QslConfirmedOnBand && clusterVisualization == ClusterVisualization.QSL) || (item.EqslConfirmedOnBand && clusterVisualization == ClusterVisualization.EQSL)
                                    || (item.LotwConfirmedOnBand && clusterVisualization == ClusterVisualization.LOTW) 
                                    || ((item.QslConfirmedOnBand || item.LotwConfirmedOnBand) && clusterVisualization == ClusterVisualization.LOTW_QSL))
                                    continue;
                            }
                        }

                        // An empty band or continent means no filter; the continent is compared
                        // with the reporter's continent, not the spotted station's.
                        if (!String.IsNullOrEmpty(band) && item.Band != band)
                            continue;

                        if (!String.IsNullOrEmpty(continent) && item.ReporterContinent != continent)
                            continue;

                        if (lotw && !item.LotwUser)
                            continue;

                        // Clones keep the result's entries apart from this list, though each clone
                        // still shares its NoteList.
                        coll.Add((ClusterItem)item.Clone());
                    }
                    catch { }
                }
            }

            return coll;
        }

        /// <summary>
        /// Only the band list is applied, and the result takes this collection's own Band.
        /// </summary>
        public ClusterItems GetFiltered(List<string> allowedBands)
        {
            ClusterItems coll = new ClusterItems();
            coll.Band = band;

            foreach (ClusterItem item in this)
            {
                try
                {
                    if (!allowedBands.Contains(item.Band))
                        continue;

                    coll.Add((ClusterItem)item.Clone());
                }
                catch { }
            }

            return coll;
        }

        /// <summary>
        /// Returns the stored spot itself, not a clone, for the first exact callsign match, or
        /// null.
        /// </summary>
        public ClusterItem GetByCallsign(string callsign)
        {
            foreach (ClusterItem item in this)
            {
                if (item.Callsign == callsign)
                {
                    return item;
                }
            }

            return null;
        }

        #region ICloneable
        /// <summary>
        /// Each spot is cloned into a new collection, which is then sorted through CompareTo so the
        /// newest spot comes first; any exception yields an empty collection, and Band is not
        /// copied.
        /// </summary>
        public object Clone()
        {
            try
            {
                ClusterItems coll = new ClusterItems();

                foreach (ClusterItem item in this)
                {
                    coll.Add((ClusterItem)item.Clone());
                }

                coll.Sort();
                return coll;
            }
            catch { return new ClusterItems(); }
        }
        #endregion
    }
    #endregion
}
