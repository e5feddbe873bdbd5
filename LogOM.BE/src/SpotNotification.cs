/*
 * Defines a serializable alert rule for cluster spots, kept as a flat set of fields with plain
 * get/set properties. Every property except DxBandList carries DataMember, so the data contract
 * serializer stores and restores all of them but the band list. The constructor and Clone each
 * assign a fresh AlertId, which is what tells two rules apart. ToString reads only part of the
 * state to build a short summary: the DX criteria, the IOTA, SCL and LOTW flags, and whether a
 * spotter criterion is set. The iota-prefixed criteria, the alert channels, the priority and the
 * custom message never appear in it.
 */
namespace LogOM.BE
{
    #region Using Directives

    using System;
    using System.Collections.Generic;
    using System.Runtime.Serialization;
    using System.Xml.Serialization;

    #endregion Using Directives

    /// <summary>
    /// One alert rule for cluster spots: matching criteria for the spotter, the DX station and
    /// IOTA, plus how to notify. Each instance gets a new AlertId when created.
    /// </summary>
    [DataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class SpotNotification : ICloneable
    {
        #region Private members

        /// <summary>
        /// If the stored data lacks AlertId, a deserialized instance keeps Guid.Empty, because data
        /// contract deserialization runs neither this initializer nor the constructor.
        /// </summary>
        private Guid alertId = Guid.Empty;
        private bool enabled;
        private string queryDescription = string.Empty;

        private string spotterCallsign = string.Empty;
        private string spotterContinent = string.Empty;

        private string dxCallsign = string.Empty;
        private string dxContinent = string.Empty;
        private List<string> dxDxccList = new List<string>();
        /// <summary>
        /// Field initializers are skipped by data contract deserialization and this list is not a
        /// DataMember, so on a deserialized instance it is null until something assigns it;
        /// ToString checks for that case.
        /// </summary>
        private List<string> dxBandList = new List<string>();

        /// <summary>
        /// Used by ToString only when at least one of newOne, newBand, newMode or newBandOnMode is
        /// true; iotaFilterType is never read by ToString.
        /// </summary>
        private ClusterVisualization filterType;

        /// <summary>
        /// These four flags together gate the filter-type and "Type:" part of the summary, each
        /// adding its own phrase in this field order.
        /// </summary>
        private bool newOne;
        private bool newBand;
        private bool newMode;
        private bool newBandOnMode;
        /// <summary>
        /// Each entry is listed after "Mode: Include" in list order; an empty list adds nothing to
        /// the summary.
        /// </summary>
        private List<BandPlanEmissionTypeEnum> modeList = new List<BandPlanEmissionTypeEnum>();

        private ClusterVisualization iotaFilterType;

        /// <summary>
        /// None of the iota-prefixed criteria below is read by ToString; only the separate iota
        /// flag appears there.
        /// </summary>
        private bool iotaNewOne;
        private bool iotaNewBand;
        private bool iotaNewMode;
        private bool iotaNewBandOnMode;
        private List<BandPlanEmissionTypeEnum> iotaModeList = new List<BandPlanEmissionTypeEnum>();

        private List<string> iotaGroupName = new List<string>();

        /// <summary>
        /// The alert channels and priority are stored and serialized but take no part in the
        /// summary text.
        /// </summary>
        private bool audioAlert;
        private bool emailAlert;
        private bool pushAlert;
        private NotificationPriority priority;

        private bool lotw;
        /// <summary>
        /// Each of these three flags adds its own label, "IOTA; ", "SCL; " or "LOTW; ", in that
        /// order.
        /// </summary>
        private bool iota;
        private bool scl;

        /// <summary>
        /// Starts empty and is never included in ToString.
        /// </summary>
        private string customMessage = string.Empty;

        #endregion Private members

        #region Constructors

        /// <summary>
        /// Data contract deserialization skips constructors, so AlertId comes from the stored data,
        /// not from here.
        /// </summary>
        public SpotNotification()
        {
            // Guid.NewGuid gives a new random value for each instance, so two rules created one
            // after the other get different ids.
            this.alertId = Guid.NewGuid();
        }

        #endregion Constructors

        #region Properties

        /// <summary>
        /// The setter lets deserialization or any caller overwrite the id; nothing here checks for
        /// duplicates among rules.
        /// </summary>
        [DataMember]
        public Guid AlertId
        {
            get { return this.alertId; }
            set { this.alertId = value; }
        }

        [DataMember]
        public bool Enabled
        {
            get { return this.enabled; }
            set { this.enabled = value; }
        }

        [DataMember]
        public string QueryDescription
        {
            get { return this.queryDescription; }
            set { this.queryDescription = value; }
        }

        [DataMember]
        public string SpotterContinent
        {
            get { return this.spotterContinent; }
            set { this.spotterContinent = value; }
        }

        [DataMember]
        public string SpotterCallsign
        {
            get { return this.spotterCallsign; }
            set { this.spotterCallsign = value; }
        }

        /// <summary>
        /// Has no DataMember, so the band list is not written by the data contract serializer.
        /// </summary>
        public List<string> DxBandList
        {
            get { return this.dxBandList; }
            set { this.dxBandList = value; }
        }

        [DataMember]
        public List<string> DxDxccList
        {
            get { return this.dxDxccList; }
            set { this.dxDxccList = value; }
        }

        [DataMember]
        public string DxContinent
        {
            get { return this.dxContinent; }
            set { this.dxContinent = value; }
        }

        [DataMember]
        public string DxCallsign
        {
            get { return this.dxCallsign; }
            set { this.dxCallsign = value; }
        }

        [DataMember]
        public ClusterVisualization FilterType
        {
            get { return this.filterType; }
            set { this.filterType = value; }
        }

        [DataMember]
        public bool NewBandOnMode
        {
            get { return this.newBandOnMode; }
            set { this.newBandOnMode = value; }
        }

        [DataMember]
        public bool NewMode
        {
            get { return this.newMode; }
            set { this.newMode = value; }
        }

        [DataMember]
        public bool NewBand
        {
            get { return this.newBand; }
            set { this.newBand = value; }
        }

        [DataMember]
        public bool NewOne
        {
            get { return this.newOne; }
            set { this.newOne = value; }
        }

        [DataMember]
        public List<BandPlanEmissionTypeEnum> ModeList
        {
            get { return this.modeList; }
            set { this.modeList = value; }
        }

        [DataMember]
        public List<string> IotaGroupName
        {
            get { return this.iotaGroupName; }
            set { this.iotaGroupName = value; }
        }

        [DataMember]
        public ClusterVisualization IotaFilterType
        {
            get { return this.iotaFilterType; }
            set { this.iotaFilterType = value; }
        }

        [DataMember]
        public bool IotaNewBandOnMode
        {
            get { return this.iotaNewBandOnMode; }
            set { this.iotaNewBandOnMode = value; }
        }

        [DataMember]
        public bool IotaNewMode
        {
            get { return this.iotaNewMode; }
            set { this.iotaNewMode = value; }
        }

        [DataMember]
        public bool IotaNewBand
        {
            get { return this.iotaNewBand; }
            set { this.iotaNewBand = value; }
        }

        [DataMember]
        public bool IotaNewOne
        {
            get { return this.iotaNewOne; }
            set { this.iotaNewOne = value; }
        }

        [DataMember]
        public List<BandPlanEmissionTypeEnum> IotaModeList
        {
            get { return this.iotaModeList; }
            set { this.iotaModeList = value; }
        }

        [DataMember]
        public bool Scl
        {
            get { return this.scl; }
            set { this.scl = value; }
        }

        [DataMember]
        public NotificationPriority Priority
        {
            get { return this.priority; }
            set { this.priority = value; }
        }

        [DataMember]
        public bool Iota
        {
            get { return this.iota; }
            set { this.iota = value; }
        }

        [DataMember]
        public bool Lotw
        {
            get { return this.lotw; }
            set { this.lotw = value; }
        }

        [DataMember]
        public string CustomMessage
        {
            get { return customMessage; }
            set { customMessage = value; }
        }

        [DataMember]
        public bool PushAlert
        {
            get { return this.pushAlert; }
            set { this.pushAlert = value; }
        }

        [DataMember]
        public bool EmailAlert
        {
            get { return this.emailAlert; }
            set { this.emailAlert = value; }
        }

        [DataMember]
        public bool AudioAlert
        {
            get { return this.audioAlert; }
            set { this.audioAlert = value; }
        }

        #endregion Properties

        #region Methods

        /// <summary>
        /// Builds a one-line summary for display. An exception keeps the text built so far rather
        /// than failing.
        /// </summary>
        public override string ToString()
        {
            string retValue = string.Empty;

            try
            {
                // With two emission types A and B this adds "Mode: Include A B; "; the Trim drops
                // the space after B before the separator is appended.
                if (this.modeList.Count > 0)
                {
                    retValue += "Mode: Include ";
                    foreach (BandPlanEmissionTypeEnum emissionType in this.modeList)
                    {
                        retValue += emissionType.ToString() + " ";
                    }
                    retValue = retValue.Trim() + "; ";
                }

                if (!string.IsNullOrEmpty(this.dxCallsign)) retValue += "Callsign: " + this.dxCallsign + " ";

                // Bands are listed without a label.
                if (this.dxBandList != null && this.dxBandList.Count > 0)
                {
                    foreach (string band in this.dxBandList)
                    {
                        retValue += band + " ";
                    }
                }

                if (!string.IsNullOrEmpty(this.dxContinent)) retValue += "Continent: " + this.dxContinent + " ";
                // Exactly one DXCC is named in full, two or more collapse to "DXCCs list; ", and
                // an empty list adds nothing.
                if (this.dxDxccList.Count == 1) retValue += "DXCC: " + this.dxDxccList[0] + " ";
                if (this.dxDxccList.Count > 1) retValue += "DXCCs list; ";

                // The filter type is only shown when at least one "new" criterion is set. Values
                // not listed add nothing.
                if (newOne || newBandOnMode || newBand || newMode)
                {
                    switch (this.filterType)
                    {
                        case ClusterVisualization.Country:
                            retValue += "Country ";
                            break;
                        case ClusterVisualization.EQSL:
                            retValue += "EQSL ";
                            break;
                        case ClusterVisualization.LOTW:
                            retValue += "LOTW ";
                            break;
                        case ClusterVisualization.LOTW_QSL:
                            retValue += "LOTW&QSL ";
                            break;
                        case ClusterVisualization.QSL:
                            retValue += "QSL ";
                            break;
                    }

                    // Example: newOne and newMode set with filterType Country gives "Country Type:
                    // New one, New mode, ; ", since each phrase keeps its trailing comma before
                    // the closing separator.
                    retValue += "Type: ";
                    if (this.newOne) retValue += "New one, ";
                    if (this.newBand) retValue += "New band, ";
                    if (this.newMode) retValue += "New mode, ";
                    if (this.newBandOnMode) retValue += "New band on mode, ";
                    retValue += "; ";
                }

                // These labels follow the DX part regardless of whether any DX criterion was set,
                // so a rule with only Iota and Lotw set reads "IOTA; LOTW;".
                if (this.iota) retValue += "IOTA; ";
                if (this.scl) retValue += "SCL; ";
                if (this.lotw) retValue += "LOTW; ";

                // One flag covers either spotter criterion being set.
                if (!string.IsNullOrEmpty(this.spotterCallsign) || !string.IsNullOrEmpty(this.spotterContinent)) retValue += "is spotted; ";
            }
            catch
            {
                // The text returned is whatever was appended before the failing step; a null
                // modeList, for instance, throws at its first Count access and yields an empty
                // string.
                return retValue.Trim();
            }

            // Trim only removes whitespace, so a summary ending in a separator keeps its final
            // semicolon, as in "SCL;".
            return retValue.Trim();
        }

        /// <summary>
        /// Shallow copy: the lists are shared with the original, so editing the clone's lists
        /// changes the original. A fresh AlertId keeps the two rules distinct.
        /// </summary>
        public object Clone()
        {
            // MemberwiseClone copies every field as is, including the list references and the
            // alert channel flags.
            SpotNotification notification = (SpotNotification)this.MemberwiseClone();
            // Without this reassignment the clone would carry the same AlertId as the original
            // rule.
            notification.alertId = Guid.NewGuid();
            return notification;
        }

        #endregion Methods
    }
}
