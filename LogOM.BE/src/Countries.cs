/*
 * Holds the country table and resolves callsigns, Dxcc values, names and prefixes to entries in
 * it. SearchCallsign normalizes the callsign through Functions.SimplifiedExtractCallsign and then
 * tries each country's PrefixList as a regular expression in up to three passes, skipping
 * countries whose StartDate/EndDate window excludes the QSO date. The first match in list order
 * wins, so the order of CountryList decides between overlapping patterns. Lookups return clones,
 * and a miss returns a new empty Country whose Valid is false rather than null. Country carries
 * the per-entry data and orders by name, which GetFromDxccList relies on when sorting.
 */
using System;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Globalization;
using LogOM.Common;

namespace LogOM.BE
{
    /// <summary>
    /// Root object of the serialized country table; LastUpdate is carried as an opaque string and
    /// is not interpreted anywhere in this class.
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class Countries : ICloneable
	{

		/// <summary>
		/// Return a copy of this class
		/// </summary>
		/// <returns></returns>
		public object Clone()
		{
			// LastUpdate is copied and each Country is cloned, so editing entries in the copy
			// leaves this table untouched; the cloned countries get fresh empty CountryTag lists,
			// as Country.Clone does.
			LogOM.BE.Countries CloneVal = new LogOM.BE.Countries();

			CloneVal.lastUpdate = this.lastUpdate;
            for (int i = 0; i < countryList.Count; i++)
				CloneVal.countryList.Add((Country)countryList[i].Clone());

			return CloneVal;
		}

        private string lastUpdate = string.Empty;
        [DataMember()]
        public string LastUpdate
        {
            get { return lastUpdate; }
            set { lastUpdate = value; }
        }

        /// <summary>
        /// Every lookup below walks this list from the start and stops at the first hit, so entry
        /// order decides which of two matching countries is returned.
        /// </summary>
        private List<Country> countryList = new List<Country>();
        [DataMember()]
        public List<Country> CountryList
        {
            get { return countryList; }
            set { countryList = value; }
        }

        /// <summary>
        /// Uses today's UTC date in the same yyyy-MM-dd form the other overload parses, so only
        /// countries whose date window covers today can match.
        /// </summary>
        public Country SearchCallsign(string callsign)
        {
            return SearchCallsign(callsign, DateTime.UtcNow.ToString("yyyy-MM-dd"));
        }

        /// <summary>
        /// qsoDate is parsed as yyyy-MM-dd in the invariant culture. Any exception, such as a null
        /// callsign or a PrefixList that is not a valid regular expression, ends the whole search
        /// and returns an empty Country, even if a later entry would have matched.
        /// </summary>
        public Country SearchCallsign(string callsign, string qsoDate)
        {
            try
            {
				string theCallsign = callsign.Trim().Replace("=/\\+\\>\\<\\!", string.Empty);
                string cleanedCallsign, strippedCallsign;

                DateTime searchDate = DateTime.Now;
				// The format has no time part, so searchDate is midnight of the QSO day; a country
				// whose EndDate is that same day is still accepted because the two values compare
				// equal.
				DateTime.TryParseExact(qsoDate, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, out searchDate);

                cleanedCallsign = string.Empty;
                strippedCallsign = string.Empty;

                // cleanedCallsign feeds the first and third passes and strippedCallsign the
                // second; their exact forms come from Functions.SimplifiedExtractCallsign.
                Functions.SimplifiedExtractCallsign(theCallsign, out cleanedCallsign, out strippedCallsign);

                Regex re = null;
                Match ma = null;
                foreach (Country country in countryList)
                {
                    // Date window: an EndDate before the QSO date or a StartDate after it skips
                    // the country. An EndDate that does not parse counts as open-ended (MaxValue)
                    // and an unparsable StartDate as already started (MinValue), so a bad date
                    // never excludes an entry.
                    if (!string.IsNullOrEmpty(country.EndDate))
                    {
                        DateTime countryEndDate;
                        if (!DateTime.TryParse(country.EndDate, out countryEndDate))
                        {
                            countryEndDate = DateTime.MaxValue;
                        }
                        if (countryEndDate < searchDate)
                        {
                            continue;
                        }
                    }
                    if (!string.IsNullOrEmpty(country.StartDate))
                    {
                        DateTime countryStartDate;
                        if (!DateTime.TryParse(country.StartDate, out countryStartDate))
                        {
                            countryStartDate = DateTime.MinValue;
                        }
                        if (countryStartDate > searchDate)
                        {
                            continue;
                        }
                    }

                    string sPrefixList = country.PrefixList;
					// The {{p}} placeholder becomes (...?.?), a group taking two to four arbitrary
					// characters; for example a pattern ^AB{{p}}$ becomes ^AB(...?.?)$, which
					// matches ABCD but not ABC.
					sPrefixList = sPrefixList.Replace("{{p}}", "(...?.?)");
                    re = new Regex(sPrefixList, RegexOptions.IgnoreCase | RegexOptions.Singleline | RegexOptions.CultureInvariant);
                    ma = re.Match(cleanedCallsign);
                    if (ma.Success)
					{
                        // A clone is returned so callers cannot alter the table's own entry.
                        return (Country)country.Clone();
                    }
                }

                // Second pass, run only when extraction produced a stripped form; unlike the first
                // pass, {{p}} is left as written in the pattern.
                if (strippedCallsign.Length > 0)
                {
                    foreach (Country country in countryList)
                    {
                        if (!string.IsNullOrEmpty(country.EndDate))
                        {
                            DateTime countryEndDate;
                            if (!DateTime.TryParse(country.EndDate, out countryEndDate))
                            {
                                countryEndDate = DateTime.MaxValue;
                            }
                            if (countryEndDate < searchDate)
                            {
                                continue;
                            }
                        }
                        if (!string.IsNullOrEmpty(country.StartDate))
                        {
                            DateTime countryStartDate;
                            if (!DateTime.TryParse(country.StartDate, out countryStartDate))
                            {
                                countryStartDate = DateTime.MinValue;
                            }
                            if (countryStartDate > searchDate)
                            {
                                continue;
                            }
                        }

                        string sPrefixList = country.PrefixList;
                        re = new Regex(sPrefixList, RegexOptions.IgnoreCase | RegexOptions.Singleline | RegexOptions.CultureInvariant);
                        ma = re.Match(strippedCallsign);
                        if (ma.Success)
                            return (Country)country.Clone();
						if (sPrefixList.Contains("\\S*"))
						{
							ma = re.Match(strippedCallsign + "/");
							if (ma.Success)
	                            return (Country)country.Clone();
						}
                    }
                }

                // Third pass, reached only when the first two found nothing: the cleaned callsign
                // against each pattern with {{p}} left unexpanded.
                foreach (Country country in countryList)
                {
                    if (!string.IsNullOrEmpty(country.EndDate))
                    {
                        DateTime countryEndDate;
                        if (!DateTime.TryParse(country.EndDate, out countryEndDate))
                        {
                            countryEndDate = DateTime.MaxValue;
                        }
                        if (countryEndDate < searchDate)
                        {
                            continue;
                        }
                    }
                    if (!string.IsNullOrEmpty(country.StartDate))
                    {
                        DateTime countryStartDate;
                        if (!DateTime.TryParse(country.StartDate, out countryStartDate))
                        {
                            countryStartDate = DateTime.MinValue;
                        }
                        if (countryStartDate > searchDate)
                        {
                            continue;
                        }
                    }

                    string sPrefixList = country.PrefixList;
                    re = new Regex(sPrefixList, RegexOptions.IgnoreCase | RegexOptions.Singleline | RegexOptions.CultureInvariant);
                    ma = re.Match(cleanedCallsign);
                    if (ma.Success)
                        return (Country)country.Clone();
                }

                // No pass matched; an empty Country with Valid false signals an unknown callsign.
                return new Country();
		 	}
		 	catch 
		 	{
                return new Country();
		 	}
		}

        /// <summary>
        /// Returns clones of the entries with Active set; LastUpdate is not copied and stays empty
        /// in the result, and any exception yields an empty table.
        /// </summary>
        public Countries Valid()
        {
            try
            {
                Countries retInfo = new Countries();
                foreach (Country country in countryList)
                {
                    if (country.Active)
                    {
                        retInfo.countryList.Add((Country)country.Clone());
                    }
                }
                return retInfo;
            }
            catch
            {
                return new Countries();
            }
        }

        /// <summary>
        /// Exact, case-sensitive string comparison on Dxcc; the first match is cloned, and a miss
        /// yields an empty Country.
        /// </summary>
        public Country GetByDxcc(string dxcc)
        {
            foreach (Country country in countryList)
            {
                if (country.Dxcc == dxcc)
                {
                    return (Country)country.Clone();
                }
            }
            return new Country();
        }

        /// <summary>
        /// Each number is turned into its decimal string, e.g. 5 becomes "5", and looked up with
        /// GetByDxcc; numbers with no entry are skipped because their empty Country is not Valid,
        /// and a number listed twice adds its country twice. An exception stops the loop, but
        /// whatever was collected is still sorted and returned.
        /// </summary>
        public Countries GetFromDxccList(List<int> dxccList)
        {
            Countries retVal = new Countries();
            try
            {
                foreach (int dxcc in dxccList)
                {
                    Country gotNewOne = this.GetByDxcc(dxcc.ToString());
                    if (gotNewOne.Valid)
                    {
                        retVal.countryList.Add(gotNewOne);
                    }
                }
            }
            catch {}
            // Sort uses Country.CompareTo, so the result is ordered by CountryName.
            retVal.countryList.Sort();
            return retVal;
        }

		/// <summary>
		/// Matches the start of the name with StartsWith, which compares using the current culture;
		/// the first entry in list order wins, and an empty argument matches the first entry.
		/// </summary>
		public Country GetByCountryName(string countryName)
		{
			foreach (Country country in countryList) 
			{
				if (country.CountryName.StartsWith(countryName))
				{
					return (Country)country.Clone();
				}
			}
			return new Country();
		}

		public Country GetByPrefix(string prefix)
		{
			foreach (Country country in countryList) 
			{
				// ArrlPrefix is a comma-separated list; each item has every '/' and '#' removed
				// before an exact, case-sensitive comparison, so an item AB/# is found by AB.
				// Surrounding spaces are not trimmed, so an item " AB" does not match AB.
				string[] prefixes = country.ArrlPrefix.Split(new char[] {','}); 
				foreach (string itemPrefix in prefixes)
				{
					string thePrefix = itemPrefix.Replace("/",string.Empty).Replace("#", string.Empty);
					if (thePrefix == prefix)
					{
						return (Country)country.Clone();
					}
				}
			}
			return new Country();
		}
	}

    /// <summary>
    /// Describing the format of a country object
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class Country : ICloneable, IComparable
	{
        #region public methods

        /// <summary>
        /// Compare two countries
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public int CompareTo(object obj)
        {
            // The cast throws for any object that is not a Country; names are ordered with
            // string.Compare, which uses the current culture.
            Country c = (Country)obj;
            if (countryName == c.countryName)
            {
                return 0;
            }
            return string.Compare(countryName, c.countryName);	
        }

		/// <summary>
		/// Returns a copy of this Country.
		/// </summary>
		/// <returns></returns>
		public virtual object Clone()
		{ 
			// MemberwiseClone shares reference fields, so CountryTag is replaced with a new empty
			// list to keep the clone's tags apart from the original; the existing tags are not
			// carried over.
			Country thisClone = this.MemberwiseClone() as Country;
			thisClone.countryTag = new List<string>();
			return thisClone;
		}

		/// <summary>
		/// Return a string representing this instance
		/// </summary>
		/// <returns></returns>
		public override string ToString()
		{
			return countryName;
		}

        #endregion

        #region properties

        /// <summary>
        /// Has no DataMember attribute, so DataContractSerializer leaves it out when the table is
        /// serialized.
        /// </summary>
        private List<string> countryTag = new List<string>();
        /// <summary>
        /// List of country tags
        /// </summary>
        public List<string> CountryTag
        {
            get { return countryTag; }
            set { countryTag = value; }
        }

        /// <summary>
        /// Dates are kept as text and parsed only inside Countries.SearchCallsign with
        /// DateTime.TryParse; an empty value means no limit on that side.
        /// </summary>
        private string endDate = string.Empty;
        [DataMember()]
        public string EndDate
        {
            get { return endDate ; }
            set { endDate  = value; }
        }

        /// <summary>
        /// True exactly when CountryName is non-empty, which is how every lookup's empty "not
        /// found" Country is told apart from a real entry; XmlIgnore keeps XmlSerializer from
        /// writing it.
        /// </summary>
        [DataMember()]
        [XmlIgnore]
        public bool Valid
        {
            get { return (this.CountryName.Length > 0); }
            // The value is always computed from CountryName, so a stored value is ignored.
            private set { }
        }

        private string startDate = string.Empty;
        [DataMember()]
        public string StartDate
        {
            get { return startDate ; }
            set { startDate  = value; }
        }

        /// <summary>
        /// Defaults to true; Countries.Valid and CountryStatistics.GetActive keep only entries with
        /// this set.
        /// </summary>
        private bool active = true;
        [DataMember()]
        public bool Active
        {
            get { return active ; }
            set { active  = value; }
        }

        private string status = string.Empty;
        [DataMember()]
        public string Status
        {
            get { return status ; }
            set { status  = value; }
        }

        /// <summary>
        /// A regular expression, possibly containing the {{p}} placeholder that SearchCallsign
        /// expands in its first pass.
        /// </summary>
        private string prefixList  = string.Empty;
        [DataMember()]
        public string PrefixList 
		{
            get { return prefixList ; }
            set { prefixList = value; }
        }

        private string longitude =  string.Empty;
        [DataMember()]
        public string Longitude 
		{
            get { return longitude ; }
            set { longitude = value ; }
        }

        private string latitude = string.Empty;
        [DataMember()]
        public string Latitude 
		{
            get { return latitude ; }
            set { latitude = value; }
        }

        private string ituZone = string.Empty;
        [DataMember()]
        public string ItuZone 
		{
            get { return ituZone ; }
            set { ituZone = value; }
        }

        private string dxcc = string.Empty;
        [DataMember()]
        public string Dxcc 
		{
            get { return dxcc ; }
            set { dxcc = value; }
        }

        private string cqZone = string.Empty;
        [DataMember()]
        public string CqZone 
		{
            get { return cqZone ; }
            set { cqZone = value; }
        }
		
		        /// <summary>
		        /// CountryName drives ToString, CompareTo, Valid and the name-based lookups in
		        /// Countries and CountryStatistics.
		        /// </summary>
		        private string countryName = string.Empty;
        [DataMember()]
        public string CountryName 
		{
            get { return countryName ; }
            set { countryName = value; }
        }

        private string continent = string.Empty;
        [DataMember()]
        public string Continent 
		{
            get { return continent ; }
            set { continent = value; }
        }

        private string comment = string.Empty;
        [DataMember()]
        public string Comment 
		{
            get { return comment ; }
            set { comment = value; }
        }

        /// <summary>
        /// Used by GetByPrefix, not by callsign matching, which works from PrefixList.
        /// </summary>
        private string arrlPrefix = string.Empty;
        [DataMember()]
        public string ArrlPrefix 
		{
            get { return arrlPrefix ; }
            set { arrlPrefix = value; }
        }

        #endregion
    }
}
