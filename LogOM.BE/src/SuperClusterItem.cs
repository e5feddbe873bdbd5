/*
 * Holds one spotted station as a serializable data contract: its frequency, band, mode, emission
 * type, location and bearings, plus flags for whether its country has been worked or confirmed by
 * QSL, eQSL or LoTW overall, on the band, on the mode, or on the mode on that band. The properties
 * read and write their private fields directly. CompareTo orders items by most recent last contact
 * first, and ToClusterItem copies everything into a ClusterItem. IncreaseQuality and
 * DecreaseQuality move a quality rating one level per call, and either jumps straight to Spot when
 * a spot is present.
 */
using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
    [DataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class SuperClusterItem : ICloneable, IComparable
    {
        #region Attributes
        /// <summary>
        /// These initial values hold only for items built with new; DataContractSerializer skips
        /// constructors and field initializers, so a deserialized item missing a member keeps null
        /// or zero instead.
        /// </summary>
        private string dxcc = string.Empty;
        private decimal frequency;
        private BandPlanEmissionTypeEnum emissionType;
        /// <summary>
        /// Stays DateTime.MinValue until set; ToClusterItem and SuperClusterItems.RemoveObsolete
        /// both read it, so an unset value looks very old to pruning.
        /// </summary>
        private DateTime receivedDateTime = DateTime.MinValue;
        private string callsign = string.Empty;
        private bool countryWorked;
        private bool countryBandWorked;
        private bool countryModeWorked;
        private bool countryModeOnBandWorked;
        private string band = string.Empty;
        private string locator = string.Empty;
        /// <summary>
        /// Left at DateTime.MinValue, an item sorts after every item with a real last contact,
        /// because CompareTo puts later dates first.
        /// </summary>
        private DateTime lastQSO = DateTime.MinValue;
        private string mode = string.Empty;
        private string country = string.Empty;
        private int stationWorked;
        private bool highlighted;
        private bool lotwUser;
        private bool qslConfirmed;
        private bool eqslConfirmed;
        private bool lotwConfirmed;
        private bool qslConfirmedOnBand;
        private bool eqslConfirmedOnBand;
        private bool lotwConfirmedOnBand;
        private bool qslConfirmedOnMode;
        private bool eqslConfirmedOnMode;
        private bool lotwConfirmedOnMode;
        private bool qslConfirmedModeOnBand;
        private bool eqslConfirmedModeOnBand;
        private bool lotwConfirmedModeOnBand;
        private string continent = string.Empty;
        private int bearingShortPath;
        private int bearingLongPath;
        /// <summary>
        /// Changed only through its property or the two quality methods below, which treat it as a
        /// ladder from Undefined through Poor, Medium, High and Excellent to Spot.
        /// </summary>
        private DataQuality informationDataQuality;
        private string prefix = string.Empty;
        #endregion
        #region Properties

        [DataMember]
        public string Dxcc
        {
            get { return dxcc; }
            set { dxcc = value; }
        }

        [DataMember]
        public string Prefix
        {
            get { return prefix; }
            set { prefix = value; }
        }

        [DataMember]
        public string Mode
        {
            get { return mode; }
            set { mode = value; }
        }

        [DataMember]
        public BandPlanEmissionTypeEnum EmissionType
        {
            get { return emissionType; }
            set { emissionType = value; }
        }

        [DataMember]
        public DataQuality InformationDataQuality
        {
            get { return informationDataQuality; }
            set { informationDataQuality = value; }
        }

        [DataMember]
        public string Locator
        {
            get { return locator; } 
            set { locator = value; }
        }

        [DataMember]
        public DateTime ReceivedDateTime
        {
            get { return receivedDateTime; }
            set { receivedDateTime = value; }
        }

        [DataMember]
        public string Continent
        {
            get { return continent; }
            set { continent = value; }
        }

        [DataMember]
        public bool LotwUser
        {
            get { return lotwUser; }
            set { lotwUser = value; }
        }

        [DataMember]
        public bool Highlighted
        {
            get { return highlighted; }
            set { highlighted = value; }
        }

        [DataMember]
        public int StationWorked
        {
            get { return stationWorked; }
            set { stationWorked = value; }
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
        public bool CountryWorked
        {
            get { return countryWorked; }
            set { countryWorked = value; }
        }

        [DataMember]
        public string Country
        {
            get { return country; }
            set { country = value; }
        }

        [DataMember]
        public String Callsign
        {
            get { return callsign; }
            set { callsign = value; }
        }

        [DataMember]
        public decimal Frequency
        { 
            get { return frequency; }
            set { frequency = value; }
        }

        [DataMember]
        public String Band
        {
            get { return band; }
            set { band = value; }
        }

        [DataMember]
        public DateTime LastQSO
        {
            get { return lastQSO; }
            set { lastQSO = value; }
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

        [DataMember]
        public bool LotwConfirmedOnMode
        {
            get { return lotwConfirmedOnMode; }
            set { lotwConfirmedOnMode = value; }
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
        public bool CountryModeOnBandWorked
        {
            get { return countryModeOnBandWorked; }
            set { countryModeOnBandWorked = value; }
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
        #endregion
        #region Constructor

        public SuperClusterItem()
        { }
        #endregion
        #region IComparable Metodi

        /// <summary>
        /// Sorts in descending order of LastQSO: it returns 1 when this contact is older, so
        /// List.Sort places the most recent first. For example, contacts at 10:00 and 09:00 sort as
        /// 10:00 then 09:00. A non-SuperClusterItem argument throws InvalidCastException, and null
        /// throws NullReferenceException when LastQSO is read.
        /// </summary>
        public int CompareTo(object obj)
        {
            SuperClusterItem other = (SuperClusterItem)obj;
            if (this.lastQSO < other.LastQSO)
            {
                return 1;
            }
            else if (this.lastQSO == other.LastQSO)
            {
                return 0;
            }
            else
            {
                return -1;
            }
        }
        #endregion
        #region Pubblic Methods

        /// <summary>
        /// Copies each field onto a new ClusterItem, and the locator goes into both CallsignLocator
        /// and Locator. The empty catch returns a partly filled item if an assignment throws: lines
        /// before the throw keep their values and later ones keep ClusterItem's defaults.
        /// </summary>
        public ClusterItem ToClusterItem()
        {
            ClusterItem i = new ClusterItem();
            try
            {
                i.Band = this.band;
                i.BearingLongPath = this.bearingLongPath;
                i.BearingShortPath = this.bearingShortPath;
                i.Callsign = this.callsign;
                i.CallsignLocator = this.locator;
                i.Continent = this.continent;
                i.Country = this.country;
                i.CountryBandWorked = this.countryBandWorked;
                i.CountryModeOnBandWorked = this.countryModeOnBandWorked;
                i.CountryModeWorked = this.countryModeWorked;
                i.CountryWorked = this.countryWorked;
                i.Dxcc = this.dxcc;
                i.EmissionType = this.emissionType;
                i.EqslConfirmed = this.eqslConfirmed;
                i.EqslConfirmedModeOnBand = this.eqslConfirmedModeOnBand;
                i.EqslConfirmedOnBand = this.eqslConfirmedOnBand;
                i.EqslConfirmedOnMode = this.eqslConfirmedOnMode;
                i.Frequency = this.frequency;
                i.Highlighted = this.highlighted;
                i.Locator = this.locator;
                i.LotwConfirmed = this.lotwConfirmed;
                i.LotwConfirmedModeOnBand = this.lotwConfirmedModeOnBand;
                i.LotwConfirmedOnBand = this.lotwConfirmedOnBand;
                i.LotwConfirmedOnMode = this.lotwConfirmedOnMode;
                i.LotwUser = this.lotwUser;
                i.QslConfirmed = this.qslConfirmed;
                i.QslConfirmedModeOnBand = this.qslConfirmedModeOnBand;
                i.QslConfirmedOnBand = this.qslConfirmedOnBand;
                i.QslConfirmedOnMode = this.qslConfirmedOnMode;
                // Packs the received time into 17 digits: four for the year, two each for month,
                // day, hour, minute and second, then three for milliseconds. Later times therefore
                // give larger numbers. The MinValue default parses to 10101000000000 because the
                // leading zeros are dropped.
                i.ReceivedDateTime = long.Parse(this.receivedDateTime.ToString(@"yyyyMMddHHmmssfff"));
                i.StationWorked = this.stationWorked;
                // Uses the same received time as a 24-hour clock string without the date or
                // milliseconds.
                i.Time = this.receivedDateTime.ToString(@"HH:mm:ss");
                i.Prefix = this.prefix;
            }
            catch { }

            return i;
        }

        /// <summary>
        /// This is a field-by-field copy. SuperClusterItems uses it so that filtered lists and
        /// replaced entries hold their own instances.
        /// </summary>
        public virtual object Clone()
        {
            return ((SuperClusterItem)(MemberwiseClone()));
        }

        /// <summary>
        /// Lists and other controls that call ToString display just the callsign.
        /// </summary>
        public override string ToString()
        {
            return this.callsign;
        }

        /// <summary>
        /// With hasSpot true, the rating becomes Spot whatever it was. Otherwise Undefined rises to
        /// Poor and Poor to Medium unconditionally. From Medium, High and Excellent, the age of
        /// lastQso decides the step, so this method can also lower the rating. For example, Medium
        /// becomes High at 3 minutes, stays Medium at 7, and drops to Poor at 12. Spot is left
        /// unchanged.
        /// </summary>
        public void IncreaseQuality(bool hasSpot, DateTime lastQso)
        {
            if (hasSpot)
            {
                informationDataQuality = DataQuality.Spot;
                return;
            }

            // Age is measured against UtcNow, so lastQso must be in UTC or it is off by the local
            // offset. A future lastQso gives a negative age, which counts as within 5 minutes.
            TimeSpan lastUpdate = DateTime.UtcNow.Subtract(lastQso);

            switch (informationDataQuality)
            {
                case DataQuality.Undefined:
                    informationDataQuality = DataQuality.Poor;
                    break;
                case DataQuality.Poor:
                    informationDataQuality = DataQuality.Medium;
                    break;
                case DataQuality.Medium:
                    // The two checks cannot both pass, so at most one step happens; an age between
                    // 5 and 10 minutes leaves the rating as it is.
                    if (lastUpdate.TotalMinutes <= 5)
                    {
                        informationDataQuality = DataQuality.High;
                    }

                    if (lastUpdate.TotalMinutes >= 10)
                    {
                        informationDataQuality = DataQuality.Poor;
                    }
                    break;
                case DataQuality.High:
                    if (lastUpdate.TotalMinutes <= 5)
                    {
                        informationDataQuality = DataQuality.Excellent;
                    }

                    if (lastUpdate.TotalMinutes >= 10)
                    {
                        informationDataQuality = DataQuality.Medium;
                    }
                    break;   
                case DataQuality.Excellent:
                    // Excellent uses 5 minutes rather than 10 as its downgrade threshold, so it
                    // holds only while the last contact is under 5 minutes old.
                    if (lastUpdate.TotalMinutes >= 5)
                    {
                        informationDataQuality = DataQuality.High;
                    }                  
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Steps down one level: Spot to Excellent, Excellent to High, High to Medium and Medium to
        /// Poor. Poor and Undefined stay put. A present spot still overrides, so calling with
        /// hasSpot true sets Spot instead of lowering the rating.
        /// </summary>
        public void DecreaseQuality(bool hasSpot)
        {
            if (hasSpot)
            {
                informationDataQuality = DataQuality.Spot;
                return;
            }

            switch (informationDataQuality)
            {
                case DataQuality.Medium:
                    informationDataQuality = DataQuality.Poor;
                    break;
                case DataQuality.High:
                    informationDataQuality = DataQuality.Medium;
                    break;
                case DataQuality.Excellent:
                    informationDataQuality = DataQuality.High;
                    break;
                case DataQuality.Spot:
                    informationDataQuality = DataQuality.Excellent;
                    break;
                default:
                    break;
            }
        }
        #endregion
    }
}
