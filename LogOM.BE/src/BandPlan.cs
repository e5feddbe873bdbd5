/*
 * Maps a frequency to a band name, a modulation type and an emission type by scanning an ordered
 * list of BandPlanRange entries. Each range either includes its End (BandUpperLimit true) or stops
 * just below it, and every lookup scans the list linearly. GetBand, GetModulationType and
 * GetEmissionType return on the first matching range. GetBandFullInfo and GetBandInfo keep
 * overwriting their outputs and so report the last matching range; with overlapping ranges the two
 * styles can answer differently, so range order matters.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace LogOM.BE
{
    [Serializable, CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class BandPlan : List<BandPlanRange>, ICloneable
	{
        #region CTR
		public BandPlan()
        {  
		}
        #endregion

        public object Clone()
        {
            // The copy holds the result of each range's own Clone rather than the same range
            // objects. Adding or removing ranges in one list leaves the other unchanged.
            BandPlan cloned = new BandPlan();
            foreach (BandPlanRange TheRange in this)
            {
                cloned.Add((BandPlanRange)TheRange.Clone());
            }

            return cloned;
        }
        
        #region METHODS
        public void GetBandFullInfo(decimal frequency, out string band, out BandPlanModulationTypeEnum modulation, out BandPlanEmissionTypeEnum emission)
        {
            // Outputs start at empty and UNDEFINED, so a frequency outside every range returns
            // those values.
            band = string.Empty;
            modulation = BandPlanModulationTypeEnum.UNDEFINED;
            emission = BandPlanEmissionTypeEnum.UNDEFINED;

            // For each band plan item
            foreach (BandPlanRange TheRange in this)
            {
                // There is no break on a match, so a later overlapping range overwrites the
                // outputs. Example: for a range from 14000 to 14350, a frequency of 14350 matches
                // nothing when BandUpperLimit is false, but matches when it is set.
                if (TheRange.BandUpperLimit)
                {
                    // Upper limit
                    if (TheRange.Start <= frequency && frequency <= TheRange.End)
                    {
                        band = TheRange.Band;
                        modulation = TheRange.ModulationType;
                        emission = TheRange.EmissionType;
                    }
                }
                else
                {
                    // No upper limit
                    if (TheRange.Start <= frequency && frequency < TheRange.End)
                    {
                        band = TheRange.Band;
                        modulation = TheRange.ModulationType;
                        emission = TheRange.EmissionType;
                    }
                }

                
            }
        }

        public void GetBandInfo(decimal frequency, out BandPlanModulationTypeEnum modulation, out BandPlanEmissionTypeEnum emission)
        {
            modulation = BandPlanModulationTypeEnum.UNDEFINED;
            emission = BandPlanEmissionTypeEnum.UNDEFINED;

            // For each band plan item
            foreach (BandPlanRange TheRange in this)
            {
                if (TheRange.BandUpperLimit)
                {
                    // Upper limit
                    if (TheRange.Start <= frequency && frequency <= TheRange.End)
                    {
                        modulation = TheRange.ModulationType;
                        emission = TheRange.EmissionType;
                    }
                }
                else
                {
                    // No upper limit
                    if (TheRange.Start <= frequency && frequency < TheRange.End)
                    {
                        modulation = TheRange.ModulationType;
                        emission = TheRange.EmissionType;
                    }
                }


            }
        }

        /// <summary>
        /// Returns the smallest Start among ranges whose Band equals the name exactly, compared
        /// case-sensitively. Zero doubles as "none found yet", so an unknown band returns 0, and
        /// ranges of one band starting at 7000 and 7100 give 7000. Any exception also yields 0.
        /// </summary>
        public decimal GetBandLowerFreq(string band)
        {
            try
            {
                // Locals
                decimal min = new decimal(0);

                foreach (BandPlanRange TheRange in this)
                {
                    if (TheRange.Band == band)
                    {
                        if (TheRange.Start <= min || min == new decimal(0))
                        {
                            min = TheRange.Start;
                        }
                    }
                }

                return min;
            }
            catch
            {
                return new decimal(0);
            }
        }

        public string GetBand(decimal frequency)
        {
            // For each frequency range in bandwidth
            foreach (BandPlanRange TheRange in this)
            {
                // Returns the band of the first range containing the frequency, using the same
                // inclusive or exclusive End rule. No match gives an empty string.
                if (TheRange.BandUpperLimit)
                {
                    // Use upper band param
                    if (TheRange.Start <= frequency && frequency <= TheRange.End)
                    {
                        return TheRange.Band;
                    }
                }
                else
                {
                    // Not using upper band limit
                    if (TheRange.Start <= frequency && frequency < TheRange.End)
                    {
                        return TheRange.Band;
                    }
                }
            }

            // Not found return empty
            return string.Empty;
        }

        /// <summary>
        /// Uses the same first-match scan as GetBand and returns UNDEFINED when no range contains
        /// the frequency.
        /// </summary>
        public BandPlanModulationTypeEnum GetModulationType(decimal frequency)
        {
            // For each frequency range in bandwidth
            foreach (BandPlanRange TheRange in this)
            {
                if (TheRange.BandUpperLimit)
                {
                    // Use upper band param
                    if (TheRange.Start <= frequency && frequency <= TheRange.End)
                    {
                        return TheRange.ModulationType;
                    }
                }
                else
                {
                    // Not using upper band limit
                    if (TheRange.Start <= frequency && frequency < TheRange.End)
                    {
                        return TheRange.ModulationType;
                    }
                }
            }

            // Not found
            return BandPlanModulationTypeEnum.UNDEFINED;
        }

        /// <summary>
        /// Uses the same first-match scan as GetBand and returns UNDEFINED when no range contains
        /// the frequency.
        /// </summary>
        public BandPlanEmissionTypeEnum GetEmissionType(decimal frequency)
        {
            // For each frequency range in bandwidth
            foreach (BandPlanRange TheRange in this)
            {
                if (TheRange.BandUpperLimit)
                {
                    // Use upper band param
                    if (TheRange.Start <= frequency && frequency <= TheRange.End)
                    {
                        return TheRange.EmissionType;
                    }
                }
                else
                {
                    // Not using upper band limit
                    if (TheRange.Start <= frequency && frequency < TheRange.End)
                    {
                        return TheRange.EmissionType;
                    }
                }
            }

            // Not found
            return BandPlanEmissionTypeEnum.UNDEFINED;
        }
        #endregion
	}
}
