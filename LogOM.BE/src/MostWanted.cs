/*
 * Stores a most-wanted ranking: each MostWantedRank ties an entity number to a rank and an
 * emission type, and MostWantedRanking is the list of those entries plus a LastUpdate time.
 * GetByDxcc scans the list and returns the first entry whose Dxcc matches. It never returns null:
 * when nothing matches, or the scan fails, it returns a default rank instead.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace LogOM.BE
{
    /// <summary>
    /// Structure for a single MostWanted Ranking
    /// </summary>
    [DataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class MostWantedRank
    {
        private int dxcc;
        private int ranking;
        private BandPlanEmissionTypeEnum emission;

        /// <summary>
        /// Default constructor
        /// </summary>
        public MostWantedRank()
        {

        }

        [DataMember]
        public BandPlanEmissionTypeEnum Emission
        {
            get { return emission; }
            set { emission = value; }
        }

        [DataMember]
        public int Dxcc
        {
            get { return dxcc; }
            set { dxcc = value; }
        }
        
        [DataMember]
        public int Ranking
        {
            get { return ranking; }
            set { ranking = value; }
        }
        
    }

    /// <summary>
    /// structure for a complete ranking
    /// </summary>
    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class MostWantedRanking : List<MostWantedRank>
    {
        /// <summary>
        /// Set to the local time at construction, so a new ranking counts as just updated until a
        /// stored value replaces it.
        /// </summary>
        private DateTime lastUpdate = DateTime.Now;

        /// <summary>
        /// Default constructor
        /// </summary>
        public MostWantedRanking()
        {

        }

        [DataMember]
        public DateTime LastUpdate
        {
            get { return lastUpdate; }
            set { lastUpdate = value; }
        }

        /// <summary>
        /// Returns the correct mostWantedRank for the selected DXCC entity
        /// </summary>
        /// <param name="dxcc"></param>
        /// <returns></returns>
        public MostWantedRank GetByDxcc(int dxcc)
        {
            try
            {
                foreach (MostWantedRank mostWantedRank in this)
                {
                    // Only the first matching entry is returned, and the emission type is not
                    // compared.
                    if (mostWantedRank.Dxcc == dxcc)
                        return mostWantedRank;
                }

                // The default rank has Dxcc 0 and Ranking 0, so a caller can detect a miss by
                // comparing Dxcc with the requested number.
                return new MostWantedRank();
            }
            catch
            {
                return new MostWantedRank();
            }
        }
    }
}
