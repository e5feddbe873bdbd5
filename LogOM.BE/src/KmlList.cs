namespace LogOM.BE
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.Serialization;
    using LogOM.Common;

    /// <summary>
    /// The Kml detail list
    /// </summary>
    [Serializable]
    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class KmlList : List<Kml>
    {
        /// <summary>
        /// Built from the locator dictionary passed to the constructor; the setter can replace it,
        /// and the list contents are not kept in step with it.
        /// </summary>
        private AwardStatistics stats;        

        /// <summary>
        /// Initializes a new instance of the <see cref="KmlList"/> class.
        /// </summary>
        /// <param name="locators">The locators.</param>
        public KmlList(Dictionary<string, string> locators)
        {
            this.stats = new AwardStatistics(locators);
        }      

        /// <summary>
        /// Gets or sets the stats.
        /// </summary>
        /// <value>The stats.</value>
        public AwardStatistics Stats
        {
            get { return this.stats; }
            set { this.stats = value; }
        }

        /// <summary>
        /// Gets the kml info by locator.
        /// </summary>
        /// <param name="locator">The locator.</param>
        /// <returns></returns>
        public Kml GetByLocator(string locator)
        {
            // Linear scan that returns the first match, so duplicate locators after the first are
            // never returned.
            foreach (Kml kml in this)
            {
                // The argument is trimmed and upper-cased like the stored locators; a null locator
                // throws here.
                if (kml.Locator == locator.Trim().ToUpper())
                {
                    return kml;
                }
            }

            // Returns null when nothing matches, not an empty Kml, so callers must check for it.
            return null;
        }
    }
}
