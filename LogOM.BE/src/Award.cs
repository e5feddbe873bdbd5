using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace LogOM.BE
{
	[Serializable, DataContractAttribute(Namespace = "http//Log4OM/BE")]
	public class Award : ICloneable
	{
		//===========================================
		#region --- CTR ---

		public Award()
		{
		}

		/// <summary>
		/// Returns only the award name, so display lists show an empty entry for an award that has
		/// no name.
		/// </summary>
		public override string ToString()
		{
			return this.awardName;
		}

		#endregion
		//===========================================
		#region --- GET/SET ---

		#region Private Variables
        private string awardAlias = string.Empty;
        private string adifValue = string.Empty;
        private bool autonomousAward;
        private string band = string.Empty;
        private string awardName = string.Empty;
        private string awardCode = string.Empty;
        private AwardSponsorEnum awardSponsor;
        /// <summary>
        /// Every new award starts with its own QueryParameters instance. The Clone method below
        /// shares that instance between the copies.
        /// </summary>
        private QueryParameters awardSearchParameters = new QueryParameters();
		#endregion

		#region Public Properties

        /// <summary>
        /// Aliases in double format
        /// </summary>
        [DataMember]
        public string AwardAlias
        {
            get { return this.awardAlias; }
            set { this.awardAlias = value; }
        }
        /// <summary>
        /// The name used for exporting in ADIF Format
        /// </summary>
        [DataMember]
        public string AdifValue
        {
            get { return this.adifValue; }
            set { this.adifValue = value; }
        }
        /// <summary>
        /// Indicate the award was created by user and is not controlled by any sponsor
        /// </summary>
        [DataMember]
        public bool AutonomousAward
        {
            get { return this.autonomousAward; }
            set { this.autonomousAward = value; }
        }
        /// <summary>
        /// Band
        /// </summary>
        [DataMember]
        public string Band
        {
            get { return this.band; }
            set { this.band = value; }
        }
        /// <summary>
        /// Award code based on unique key
        /// </summary>
        [DataMember]
        public string AwardCode
        {
            get { return this.awardCode; }
            set { this.awardCode = value; }
        }
        /// <summary>
        /// Award search parameters
        /// </summary>
        [DataMember]
        public QueryParameters AwardSearchParameters
        {
            get { return this.awardSearchParameters; }
            set { this.awardSearchParameters = value; }
        }
        /// <summary>
        /// Award sponsor 
        /// </summary>
        [DataMember]
        public AwardSponsorEnum AwardSponsor
        {
            get { return this.awardSponsor; }
            set { this.awardSponsor = value; }
        }
        /// <summary>
        /// Award name 
        /// </summary>
        [DataMember]
        public string AwardName
        {
            get { return this.awardName; }
            set { this.awardName = value; }
        }
        /// <summary>
        /// return true if award is valid for any purpose
        /// </summary>
        [DataMember]
        public bool Valid
        {
            // An award counts as valid only when it has a non-empty code. Assigning null to
            // AwardCode makes this getter throw.
            get { return this.awardCode.Length > 0; }
        }

		#endregion

		#endregion 
		//===========================================
		#region --- METHODS ---

		public virtual object Clone() 
		{
            // This is a shallow copy, so the clone and the source share the same
            // AwardSearchParameters object, and a change made through one shows in the other.
            return (Award)this.MemberwiseClone();
		}


		#endregion
	}
}
