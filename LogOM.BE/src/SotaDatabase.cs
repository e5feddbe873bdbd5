/*
 * Keeps a list of summits and answers queries on it. It filters by DXCC number, association,
 * region or summit code, lists distinct association and region names, and attaches DXCC numbers to
 * summits from an association table. Filters that return summits hand back clones made with
 * Summit.Clone, so callers can change results without touching the database. SetAssociations
 * instead edits the stored summits in place. The listing methods and SetAssociations catch
 * exceptions, and most of them log through LogWriter before returning an empty list or nothing.
 */
namespace LogOM.BE
{
    #region Using Directives

    using System;
    using System.Collections.Generic;
    using System.Runtime.Serialization;
    using LogOM.Common;

    #endregion Using Directives

    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class SotaDatabase : List<Summit>, ICloneable
    {
        #region Constructors

        public SotaDatabase()
        {
        }

        #endregion Constructors

        #region Methods

        /// <summary>
        /// Builds a new list of cloned summits, so adding or removing in the copy leaves this list
        /// alone; how deep each summit is copied depends on Summit.Clone.
        /// </summary>
        public virtual object Clone()
        {
            SotaDatabase clone = new SotaDatabase();
            foreach (Summit summit in this)
            {
                clone.Add((Summit)summit.Clone());
            }
            return clone;
        }

        /// <summary>
        /// Keeps summits whose Dxcc collection holds the number; summits with an empty Dxcc never
        /// match.
        /// </summary>
        public SotaDatabase GetByDxcc(int dxcc)
        {
            SotaDatabase retval = new SotaDatabase();
            foreach (Summit summit in this)
            {
                if (summit.Dxcc.Contains(dxcc))
                {
                    retval.Add((Summit)summit.Clone());
                }
            }
            return retval;
        }

        /// <summary>
        /// Substring match, ordinal and case-sensitive, so a short argument can match several
        /// associations; an empty string matches every summit and null throws.
        /// </summary>
        public SotaDatabase GetByAssociation(string Association)
        {
            SotaDatabase retval = new SotaDatabase();
            foreach (Summit summit in this)
            {
                if (summit.AssociationName.Contains(Association))
                {
                    retval.Add((Summit)summit.Clone());
                }
            }
            return retval;
        }

        public SotaDatabase GetBySummitCode(string summitCode)
        {
            // An empty code would make Contains true for every summit, so null or empty yields an
            // empty list instead.
            if (string.IsNullOrEmpty(summitCode))
            {
                return new SotaDatabase();
            }
            else
            {
                SotaDatabase retval = new SotaDatabase();
                foreach (Summit summit in this)
                {
                    // Substring match: a partial code returns every summit whose code contains it.
                    if (summit.SummitCode.Contains(summitCode))
                    {
                        retval.Add((Summit)summit.Clone());
                    }
                }
                return retval;
            }
        }

        /// <summary>
        /// Distinct association names in first-seen order; each List.Contains scans the list so
        /// far, so the cost grows with the square of the summit count.
        /// </summary>
        public List<string> GetAssociations()
        {
            try
            {
                List<string> associations = new List<string>();
                foreach (Summit summit in this)
                {
                    if (!associations.Contains(summit.AssociationName))
                    {
                        associations.Add(summit.AssociationName);
                    }
                }
                return associations;
            }
            catch (Exception e)
            {
                LogWriter.Write(e);
                return new List<string>();
            }
        }

        /// <summary>
        /// Distinct region names of summits whose association equals the argument exactly; on an
        /// exception it returns an empty list without logging.
        /// </summary>
        public List<string> GetRegions(string Association)
        {
            try
            {
                List<string> regions = new List<string>();
                foreach (Summit summit in this)
                {
                    if (summit.AssociationName == Association)
                    {
                        if (!regions.Contains(summit.RegionName))
                        {
                            regions.Add(summit.RegionName);
                        }
                    }
                }
                return regions;
            }
            catch
            {
                return new List<string>();
            }
        }

        public List<string> GetRegions()
        {
            try
            {
                List<string> regions = new List<string>();
                foreach (Summit summit in this)
                {
                    if (!regions.Contains(summit.RegionName))
                    {
                        regions.Add(summit.RegionName);
                    }
                }
                return regions;
            }
            catch (Exception e)
            {
                LogWriter.Write(e);
                return new List<string>();
            }
        }

        public List<Summit> GetSummit(string Association, string Region)
        {
            try
            {
                List<Summit> summits = new List<Summit>();
                foreach (Summit summit in this)
                {
                    // An empty Association returns every summit and ignores Region; otherwise the
                    // association must match exactly, and an empty Region means all of its
                    // regions.
                    if (string.IsNullOrEmpty(Association) || (summit.AssociationName == Association && (summit.RegionName == Region || string.IsNullOrEmpty(Region))))
                    {
                        summits.Add((Summit)summit.Clone());
                    }
                }
                return summits;
            }
            catch (Exception e)
            {
                LogWriter.Write(e);
                return new List<Summit>();
            }
        }

        /// <summary>
        /// For each summit, picks a table value by exact key first and, failing that, by the first
        /// key the association name starts with, in the dictionary's enumeration order. It then
        /// adds the numbers in that value to the summit's Dxcc.
        /// </summary>
        public void SetAssociations(Dictionary<string, string> associations)
        {
            try
            {
                string value = string.Empty;
                foreach (Summit item in this)
                {
                    // Reset for each summit so a match found for one summit does not carry over to
                    // the next.
                    value = string.Empty;

                    foreach (KeyValuePair<string, string> owner in associations)
                    {
                        if (item.AssociationName == owner.Key)
                        {
                            value = owner.Value;
                            break;
                        }
                    }

                    // The prefix pass runs only when no key matched exactly, so an exact key wins
                    // over a shorter key that is also a prefix.
                    if (string.IsNullOrEmpty(value))
                    {
                        foreach (KeyValuePair<string, string> owner in associations)
                        {
                            if (item.AssociationName.StartsWith(owner.Key))
                            {
                                value = owner.Value;
                                break;
                            }
                        }
                    }

                    if (!string.IsNullOrEmpty(value) && !string.IsNullOrEmpty(value))
                    {
                        // The value is a '|'-separated list: for "12|x|7", 12 and 7 are added and
                        // "x" is skipped by Functions.IsNumeric. The inner catch keeps one bad
                        // piece from stopping the rest.
                        string[] dxList = value.Split('|');
                        foreach (string dx in dxList)
                        {
                            try
                            {
                                if (Functions.IsNumeric(dx))
                                {
                                    item.Dxcc.Add(int.Parse(dx));
                                }
                            }
                            catch { }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                LogWriter.Write(e);
            }
        }

        #endregion Methods
    }
}
