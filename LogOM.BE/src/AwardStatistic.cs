/*
 * Holds the tally for one award key: the key, a description, the bands worked for it (each with
 * its modes) and a combined worked status. Only the two-argument constructor upper-cases and trims
 * the key. The Key setter stores values as given, so the normalizing lookups in AwardStatistics
 * only match keys kept in that form.
 */
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using LogOM.Common;

namespace LogOM.BE
{
	/// <summary>
    /// This class store award statistics such as worked DXCC country summary
	/// </summary>
    [Serializable, DataContractAttribute(Namespace = "http//Log4OM/BE")]
	public class AwardStatistic : ICloneable, IComparable
	{
		//===========================================
		#region --- CTR ---

		public AwardStatistic()
		{
		}

        public AwardStatistic(string externalkey, string externaldescription)
        {
            // Normalizing here lets a key passed as " dl " match later searches for "DL"; a null
            // key throws at this call.
            this.key = externalkey.ToUpper().Trim();
            this.description = externaldescription;
        }

		#endregion
		//===========================================
		#region --- GET/SET ---

		#region Private Variables
        private bool valid; // #Added 080124
		private string key = string.Empty;
		private string description = string.Empty;
        private Bands theBands = new Bands();
        private StatusFields workedStatus = new StatusFields();
		#endregion

		#region Public Properties
        [DataMember]
        public bool Valid // #Added 080124
        {
            get { return this.valid; }
            set { this.valid = value; }
        }
        [DataMember]
		public string Description
		{
			get { return this.description; }
			set { this.description = value; }
		}
        [DataMember]
		public Bands TheBands
		{
			get { return this.theBands; }
			set { this.theBands = value; }
		}
        [DataMember]
		public string Key
		{
			get { return this.key; }
			set { this.key = value; }
		}
        [DataMember]
        public bool Worked
        {
            // An entry counts as worked as soon as one band has been added, whatever that band's
            // QSL status is.
            get { return this.theBands.Count > 0; }
        }
        [DataMember]
        public StatusFields WorkedStatus
        {
            get { return this.workedStatus; }
            set { this.workedStatus = value; }
        }

		#endregion
		
		#endregion
		//===========================================
		#region --- METHODS ---

		public virtual object Clone() 
		{
            // MemberwiseClone is shallow: the clone shares the same Bands and StatusFields
            // instances with the original, so a band changed through one is changed in both.
            return (AwardStatistic)this.MemberwiseClone();
		}

        /// <summary>
        /// Compare statistics for sorting
        /// </summary>
        public int CompareTo(object obj)
        {
            AwardStatistic AS = (AwardStatistic)obj;

            if (obj is AwardStatistic)
            {
                // Sorting orders entries by Key using the string's culture-sensitive comparison.
                return this.Key.CompareTo(((AwardStatistic)obj).Key);
            }
            else
            {
                throw new System.ArgumentException("object is not an AwardStatistic");
            }
        }

        public override string ToString()
        {
            return this.Description;
        }

        /// <summary>
        /// Return true if band was found
        /// </summary>
        public bool BandWorked(string band)
        {
            foreach (Band TheBand in TheBands)
            {
                // Band names are compared upper-cased on both sides, so "20m" matches a stored
                // "20M".
                if (TheBand.BandName.ToUpper() == band.ToUpper())
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Uses the same case-insensitive search as BandWorked but returns the first matching band
        /// itself, so edits to it change this entry. When nothing matches, it returns a new empty
        /// Band that is not in TheBands and has an empty BandName.
        /// </summary>
        public Band GetBand(string band)
        {
            foreach (Band TheBand in this.theBands)
            {
                if (TheBand.BandName.ToUpper() == band.ToUpper())
                {
                    return TheBand;
                }
            }

            // Not found return blank band
            return new Band();
        }

		#endregion
	}
}
