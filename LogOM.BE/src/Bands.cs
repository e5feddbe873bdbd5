/*
 * A serializable list of Band objects with two lookups: finding a band by exact name, which yields
 * a new default Band rather than null on a miss, and collecting each Mode of every band once.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace LogOM.BE
{
    #region Bands

    [Serializable]
    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class Bands : List<Band>
    {
        #region Public Properties

        public Band GetBand(string band)
        {
            foreach (Band bandBE in this)
            {
                if (band == bandBE.BandName)
                    return bandBE;
            }
            return new Band();
        }

        public Modes GetAllModes()
        {
            Modes modes = new Modes();
            foreach (Band b in this)
            {
                foreach (Mode m in b.TheModes)
                {
                    // Duplicates are judged by Mode's own equality, and the first occurrence order
                    // is kept.
                    if (!modes.Contains(m))
                    {
                        modes.Add(m);
                    }
                }
            }
            return modes;
        }

        #endregion
    }
    #endregion
}
