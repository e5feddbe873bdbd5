/*
 * Keeps a list of spotted stations labelled with a band, where AddClusterItem replaces an entry
 * with the same callsign rather than adding a second one. The GetFiltered overloads build new
 * lists of cloned items, so callers can change the results without touching stored entries.
 * RemoveObsolete prunes entries by received time, and Clone returns a sorted deep copy.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using LogOM.Common;

namespace LogOM.BE
{
    [CollectionDataContract(Namespace="http//Log4OM/BE")]
    [Serializable()]
    public class SuperClusterItems : List<SuperClusterItem>, ICloneable
    {
        #region Attributes

        private string band = string.Empty;

        #endregion

        #region Properties

        [DataMember]
        public string Band
        {
            get { return band; }
            set { band = value; }
        }

        #endregion

        #region Constructors

        public SuperClusterItems()
        { }

        #endregion

        #region Public Methods

        /// <summary>
        /// Callsigns match with case-sensitive ordinal equality. A match is replaced by a clone of
        /// scl, but a new callsign appends scl itself, so only new entries stay shared with the
        /// caller's instance.
        /// </summary>
        public void AddClusterItem(SuperClusterItem scl)
        {
            for (int i = 0; i < this.Count; i++)
            {
                if (this[i].Callsign == scl.Callsign)
                {
                    this[i] = (SuperClusterItem)scl.Clone();
                    return;
                }
            }

            this.Add(scl);
        }

        /// <summary>
        /// An item is kept only if its band is in allowedBands, its callsign starts with callsign
        /// and its country contains country; an empty text filter matches everything. Its emission
        /// type must also be listed, and UNDEFINED in the list acts as a wildcard. With worked
        /// true, an item whose country is worked is dropped unless KeepUnworkedBand is set and that
        /// band is still unworked for the country. A non-empty band must match exactly, and lotw
        /// requires LotwUser.
        /// </summary>
        public SuperClusterItems GetFiltered(List<BandPlanEmissionTypeEnum> emissionType, bool worked, bool KeepUnworkedBand, string band, bool lotw,List<string> allowedBands, string callsign, string country)
        {
            SuperClusterItems filItems = new SuperClusterItems();

            // The result is labelled with the band argument, not with this list's own Band.
            filItems.Band = band;

            foreach (SuperClusterItem scl in this)
            {
                if (allowedBands.Contains(scl.Band))
                {
                    if (string.IsNullOrEmpty(callsign) || scl.Callsign.StartsWith(callsign))
                    {
                        if (string.IsNullOrEmpty(country) || scl.Country.Contains(country))
                        {
                            // An exception from the emission check onward skips only that item.
                            // Exceptions from the earlier band, callsign and country checks escape
                            // the method.
                            try
                            {
                                if (emissionType.Contains(BandPlanEmissionTypeEnum.UNDEFINED) || emissionType.Contains(scl.EmissionType))
                                {
                                    if (worked && scl.CountryWorked)
                                    {
                                        if (KeepUnworkedBand)
                                        {
                                            if (scl.CountryBandWorked)
                                                continue;
                                        }
                                        else
                                            continue;
                                    }

                                    if (!string.IsNullOrEmpty(band) && scl.Band != band)
                                        continue;

                                    if (lotw && !scl.LotwUser)
                                        continue;


                                    filItems.Add((SuperClusterItem)scl.Clone());
                                }
                            }
                            catch { }
                        }
                    }
                }
            }

            return filItems;
        }

        public SuperClusterItems GetFiltered(List<string> allowedBands)
        {
            SuperClusterItems filItems = new SuperClusterItems();

            // Unlike the other overload, this one copies this list's own Band label.
            filItems.Band = band;

            foreach (SuperClusterItem scl in this)
            {
                try
                {
                    if (allowedBands.Contains(scl.Band))
                    {
                        filItems.Add((SuperClusterItem)scl.Clone());
                    }
                }
                catch { }
            }

            return filItems;
        }


        /// <summary>
        /// Returns the stored instance, not a clone, so changes made through it alter the list.
        /// Returns null when no callsign matches exactly.
        /// </summary>
        public SuperClusterItem GetByCallsign(string callsign)
        {
            foreach (SuperClusterItem scl in this)
            {
                if (scl.Callsign == callsign)
                    return scl;
            }

            return null;
        }

        /// <summary>
        /// Removes items received more than minutes ago by the local clock (DateTime.Now). For
        /// example, minutes 30 at 12:00 removes anything received before 11:30. Walking backwards
        /// keeps RemoveAt from shifting entries not yet visited, and the empty catch ends pruning
        /// at the first exception, keeping the items not yet checked.
        /// </summary>
        public void RemoveObsolete(int minutes)
        {
            try
            {
                for (int i = this.Count - 1; i >= 0; i--)
                {
                    if (this[i].ReceivedDateTime < DateTime.Now.AddMinutes(minutes * -1))
                    {
                        this.RemoveAt(i);
                    }
                }
            }
            catch { }
        }

        /// <summary>
        /// Each item is cloned, and the copy is sorted by CompareTo, newest LastQSO first. Band is
        /// not copied, so the clone's Band is empty, and any exception yields an empty list.
        /// </summary>
        public object Clone()
        {
            SuperClusterItems ss;
            try
            {
                ss = new SuperClusterItems();
                foreach (SuperClusterItem scl in this)
                {
                    ss.Add((SuperClusterItem)scl.Clone());
                }
                ss.Sort();
                return ss;
            }
            catch
            {
                return new SuperClusterItems();
            }
        }
        #endregion
    }
}
