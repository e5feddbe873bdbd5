/*
 * Describes one summit with its code, names, position, altitude, scoring points, validity window,
 * an integer list exposed as Dxcc and a stored worked flag. All of these are plain get/set
 * properties, with a shallow Clone and a ToString that returns the summit code.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace LogOM.BE
{
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class Summit : ICloneable
    {
        #region Fields (13) 

        private int altitude;
        private decimal latitude;
        private decimal longitude;
        private decimal points;
        private decimal bonusPoints;
        private bool worked;
        /// <summary>
        /// String fields start empty rather than null, so ToString and callers can read them on a
        /// new instance.
        /// </summary>
        private string summitCode = string.Empty;
        private string associationName = string.Empty;
        private string regionName = string.Empty;
        private string summitName = string.Empty;
        /// <summary>
        /// Until set, the validity window defaults to the widest DateTime range, from MinValue to
        /// MaxValue.
        /// </summary>
        private DateTime validFrom = DateTime.MinValue;
        private DateTime validTo = DateTime.MaxValue;
        /// <summary>
        /// The list is created once per instance; the setter swaps in whatever list it is given,
        /// null included.
        /// </summary>
        private List<int> dxcc = new List<int>();

        #endregion Fields 

        #region Constructors (1) 

        public Summit()
        {

        }
        #endregion Constructors 
        #region Properties (13) 

        [DataMember]
        public List<int> Dxcc
        {
            get { return dxcc; }
            set { dxcc = value; }
        }
        [DataMember]
        public bool Worked
        {
            // Unlike the computed flags in the status classes, this is just a stored value that
            // callers set.
            get { return worked; }
            set { worked = value; }
        }
        [DataMember]
        public DateTime ValidTo
        {
            get { return validTo; }
            set { validTo = value; }
        }
        [DataMember]
        public DateTime ValidFrom
        {
            get { return validFrom; }
            set { validFrom = value; }
        }
        [DataMember]
        public decimal BonusPoints
        {
            get { return bonusPoints; }
            set { bonusPoints = value; }
        }
        [DataMember]
        public decimal Points
        {
            get { return points; }
            set { points = value; }
        }
        [DataMember]
        public decimal Longitude
        {
            get { return longitude; }
            set { longitude = value; }
        }
        [DataMember]
        public decimal Latitude
        {
            get { return latitude; }
            set { latitude = value; }
        }
        [DataMember]
        public int Altitude
        {
            get { return altitude; }
            set { altitude = value; }
        }
        [DataMember]
        public string SummitName
        {
            get { return summitName; }
            set { summitName = value; }
        }
        [DataMember]
        public string RegionName
        {
            get { return regionName; }
            set { regionName = value; }
        }
        [DataMember]
        public string AssociationName
        {
            get { return associationName; }
            set { associationName = value; }
        }
        [DataMember]
        public string SummitCode
        {
            get { return summitCode; }
            set { summitCode = value; }
        }
        #endregion Properties
        public virtual object Clone()
        {
            // The copy is shallow: value fields are copied and strings are shared, but the clone
            // and the original also share one Dxcc list, so adding to one shows in the other.
            return MemberwiseClone() as Summit;
        }
        #region Methods (1) 

        // Public Methods (1) 

        public override string ToString()
        {
            // Returns SummitCode; if the setter was given null, this throws.
            return this.SummitCode.ToString();
        }
        #endregion Methods 

    }
}
