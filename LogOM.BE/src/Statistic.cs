/*
 * Holds worked-status data for one country: the country, the bands it has been worked on and a
 * StatusFields record, with band lookup by name and ordering by country name so lists of these
 * records sort alphabetically.
 */
using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class Statistic : ICloneable, IComparable
    {
        #region Fields (3) 

        private Country theCountry = new Country();
        private Bands theBands = new Bands();
        private StatusFields workedStatus = new StatusFields();

        #endregion Fields 

        #region Constructors (1) 

        public Statistic()
        {
        }

        #endregion Constructors 

        #region Properties (4) 

        [DataMember]
        public Bands TheBands
        {
            get { return theBands; }
            set { theBands = value; }
        }
        [DataMember]
        public Country TheCountry
        {
            get { return theCountry; }
            set { theCountry = value; }
        }
        [DataMember]
        public bool Worked
        {
            // Derived only from the band list, this is true once the list holds at least one
            // entry; the empty setter discards any assigned value, including one read back during
            // deserialization.
            get { return theBands.Count > 0; }
            private set { }
        }
        [DataMember]
        public StatusFields WorkedStatus
        {
            get { return workedStatus; }
            set { workedStatus = value; }
        }

        #endregion Properties 

        #region Methods (5) 

        // Public Methods (5) 

        public virtual object Clone()
        {
            // MemberwiseClone is shallow, so the copy shares the same Country, Bands and
            // StatusFields objects with the original.
            return MemberwiseClone() as Statistic;
        }

        public int CompareTo(object obj)
        {
            // A null obj passes this cast but fails the type check below and raises
            // ArgumentException.
            Statistic other = (Statistic)obj;
            if (obj is Statistic)
            {
                return theCountry.CountryName.CompareTo(((Statistic)obj).TheCountry.CountryName);
            }
            else
            {
                throw new ArgumentException("Object is not a Statistic");
            }
        }

        public bool BandWorked(string band)
        {
            foreach (Band b in TheBands)
            {
                // Both names are upper-cased before comparing, so "20m" matches "20M"; a null band
                // argument throws here.
                if (b.BandName.ToUpper() == band.ToUpper())
                {
                    return true;
                }
            }

            return false;
        }

        public Band GetBand(string band)
        {
            foreach (Band b in theBands)
            {
                if (b.BandName.ToUpper() == band.ToUpper())
                {
                    return b;
                }
            }

            // When no name matches, a fresh Band is returned rather than null, so callers never
            // receive null from this method.
            return new Band();
        }

        public override string ToString()
        {
            return TheCountry.CountryName;
        }

        #endregion Methods 
    }
}
