using System;
using System.Runtime.Serialization;
using System.Windows.Forms;

namespace LogOM.BE
{
    /// <summary>
    /// BandPlan info (startValue,endValue, EmissionType, ModulationType)
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class BandPlanRange : ICloneable
    {
        #region Private fields

        /// <summary>
        /// Range bounds. Nothing in this class keeps Start at or below End, and it does not check
        /// that they match the band named in Band.
        /// </summary>
        decimal start;
        decimal end;
        string band = String.Empty;
        /// <summary>
        /// Only stored and serialized here; nothing in this class reads it.
        /// </summary>
        bool bandUpperLimit;
        BandPlanEmissionTypeEnum emissionType;
        BandPlanModulationTypeEnum modulationType;

        #endregion

        #region Constructor(s)

        /// <summary>
        /// Empty Constructor
        /// </summary>
        public BandPlanRange()
        {
        }

        #endregion

        #region ICloneable

        public object Clone()
        {
            // MemberwiseClone gives a shallow copy. Every field here is a value type, an enum or a
            // string, so the copy shares nothing that can be changed in place.
            return this.MemberwiseClone() as BandPlanRange;
        }

        #endregion

        #region Public Properties for Serialization

        /// <summary>
        /// Band band upper limit.
        /// </summary>
        [DataMember]
        public bool BandUpperLimit
        {
            get { return bandUpperLimit; }
            set { bandUpperLimit = value; }
        }

        /// <summary>
        /// Emission type of the range.
        /// </summary>
        [DataMember]
        public BandPlanEmissionTypeEnum EmissionType
        {
            get { return emissionType; }
            set { emissionType = value; }
        }

        /// <summary>
        /// Modulation type of the range.
        /// </summary>
        [DataMember]
        public BandPlanModulationTypeEnum ModulationType
        {
            get { return modulationType; }
            set { modulationType = value; }
        }

        /// <summary>
        /// Band name.
        /// </summary>
        [DataMember]
        public string Band
        {
            // Free text matched by equality elsewhere, so it must be spelled exactly as the band
            // names in the band list.
            get { return band; }
            set { band = value; }
        }

        /// <summary>
        /// Range start point
        /// </summary>
        [DataMember]
        public decimal Start
        {
            get { return start; }
            set { start = value; }
        }

        /// <summary>
        /// Range end point
        /// </summary>
        [DataMember]
        public decimal End
        {
            get { return end; }
            set { end = value; }
        }
        #endregion
    }
}
