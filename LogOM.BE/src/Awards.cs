using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace LogOM.BE
{
	/// <summary>
	/// Class that define awards collection
	/// </summary>
	[Serializable, CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class Awards : List<Award>
	{
		//===========================================
		#region --- CTR ---

		public Awards()
		{
		}

		#endregion
		//===========================================
        #region --- METHODS ---

		/// <summary>
		/// Return a award by award code
		/// </summary>
        /// <returns>Award object or new Award object if code not found</returns>
		public Award GetByAwardCode(string awardCode)
		{
			// The search is a linear scan with an exact, case-sensitive match, and the first award
			// that matches is returned.
			foreach (Award TheAward in this)
            {
				if (TheAward.AwardCode == awardCode)
                {
					return TheAward;
                }
            }
			
			// Not found return blank award
			return new Award();
		}

        /// <summary>
        /// Return all the awards for a specific sponsor
        /// </summary>
        /// <returns>Awards object or blank Awards </returns>
        public Awards GetBySponsor(AwardSponsorEnum sponsor)
        {
            // An unknown sponsor gives an empty collection, never null. The awards in it are the
            // same instances as the ones in this list.
            Awards awards = new Awards();

            foreach (Award TheAward in this)
            {
                if (TheAward.AwardSponsor == sponsor)
                {
                    awards.Add(TheAward);
                }
            }

            return awards;
        }

        /// <summary>
        /// Get an award by alias (BLANK AWARD IF NOT FOUND)
        /// </summary>
        /// <returns>Award found or new Award() if not found</returns>
        public Award GetByAlias(string alias)
        {
            // A blank award whose code is empty, so its Valid property is false, is what a failed
            // lookup returns.
            Award award = new Award();

            try
            {
                List<String> aliases;

                foreach (Award anAward in this)
                {
                    // The alias list is trimmed and upper-cased as a whole and then split on
                    // commas, without trimming each part. For example, "A, B" gives "A" and " B",
                    // so the alias "B" does not match.
                    aliases = anAward.AwardAlias.Trim().ToUpper().Split(',').ToList();

                    if (aliases.Contains(alias.Trim().ToUpper()))
                    {
                        // There is no break, so when several awards share an alias the last one
                        // wins. The caller gets a clone, never the stored instance.
                        award = (Award)anAward.Clone();
                    }
                }
            }
            catch
            {
            }

            return award;
        }

		#endregion
	}
}
