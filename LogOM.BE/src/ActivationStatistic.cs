using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace LogOM.BE
{
    /// <summary>
    /// Reference items
    /// </summary>
    [Serializable()]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class ActivationStatistic : ICloneable, IComparable
    {
        /// <summary>
        /// A fresh statistic has an empty activation, no bands and empty status until filled by the
        /// owning collection.
        /// </summary>
        private QsoActivation theActivation = new QsoActivation();
        private Bands theBands = new Bands();
        private StatusFields workedStatus = new StatusFields();

        /// <summary>
        /// Object constructor
        /// </summary>
        public ActivationStatistic()
        {
        }

        /// <summary>
        /// Define the object Clone method
        /// </summary>
        /// <returns>The new object inizialized</returns>
        public virtual object Clone()
        {
            // MemberwiseClone is shallow: the clone shares the same activation, bands list and
            // status objects, so changing a band on the clone changes it on the original too.
            return MemberwiseClone() as ActivationStatistic;
        }

        /// <summary>
        /// Compare this object with the provided object
        /// </summary>
        /// <param name="obj">Object to compare</param>
        /// <returns>
        ///     0 - items are equals
        ///     1 - this object is greater than the other
        ///    -1  - this object is minor than the other
        /// </returns>
        public int CompareTo(object obj)
        {
            // This cast throws InvalidCastException for a non-null object of another type before
            // the type check below is reached, and a null obj passes the cast but fails the check.
            ActivationStatistic other = (ActivationStatistic)obj;

            if (obj is ActivationStatistic)
            {
                // Ordering is by activation code only, using the default culture-sensitive string
                // comparison, so two statistics with the same code compare as equal.
                return TheActivation.ActivationCode.CompareTo((obj as ActivationStatistic).TheActivation.ActivationCode);
            }
            else
            {
                throw new ArgumentException("Object is not a Statistic");
            }
        }

        /// <summary>
        /// Define the object ToString method
        /// </summary>
        /// <returns>A string with the activation code</returns>
        public override string ToString()
        {
            return TheActivation.ActivationCode;
        }

        /// <summary>
        /// Check if the specific band is in the Bands list
        /// </summary>
        /// <param name="band">Band to check</param>
        /// <returns>True if the band is found</returns>
        public bool BandWorked(string band)
        {
            foreach (Band bb in TheBands)
            {
                // The comparison is case-insensitive, and a null band argument throws.
                if (bb.BandName.ToUpper() == band.ToUpper())
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Retrieve the band as object
        /// </summary>
        /// <param name="band">band to retrieve</param>
        /// <returns>The band object. If the band is not found a new object is returned.</returns>
        public Band GetBand(string band)
        {
            foreach (Band bb in theBands)
            {
                if (bb.BandName.ToUpper() == band.ToUpper())
                {
                    return bb;
                }
            }

            // The returned empty band is not added to the list, so changes made to it are not
            // kept.
            return new Band();
        }

        /// <summary>
        /// The bands list
        /// </summary>
        [DataMemberAttribute]
        public Bands TheBands { get { return theBands; } set { theBands = value; } }

        /// <summary>
        /// The activation object
        /// </summary>
        [DataMemberAttribute]
        public QsoActivation TheActivation { get { return theActivation; } set { theActivation = value; } }

        /// <summary>
        /// Check if the reference has almost one band in the band list
        /// </summary>
        [DataMemberAttribute]
        public bool Worked { get { return theBands.Count > 0; } private set { } }

        /// <summary>
        /// This is the status merged from every band and mode recorded for the reference.
        /// </summary>
        [DataMemberAttribute]
        public StatusFields WorkedStatus { get { return workedStatus; } set { workedStatus = value; } }
    }
}
