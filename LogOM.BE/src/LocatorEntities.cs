namespace LogOM.BE
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.Serialization;

    /// <summary>
    /// A list of VUCC locators
    /// </summary>
    [Serializable]
    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class LocatorEntities : List<LocatorEntity>
    {        
        /// <summary>
        /// Initializes a new instance of the <see cref="LocatorEntities"/> class.
        /// </summary>
        public LocatorEntities()
        {
        }

        /// <summary>
        /// Gets the LocatorsEntities filtered by band and mode
        /// </summary>
        /// <param name="band">qso band (if empty all bands are selected)</param>
        /// <param name="mode">qso mode (if empty all modes are selected)</param>
        /// <returns>A List of filtered locators</returns>
        public LocatorEntities GetLocatorsFiltered(string band, string mode)
        {
            // Returns a new list that shares the same entity objects, so edits to an item show in
            // both lists.
            LocatorEntities newLocators = new LocatorEntities();

            try
            {
                for (int i = 0; i < this.Count; i++)
                {
                    // An empty or null band or mode acts as a wildcard; both must match when both
                    // are given.
                    if (string.IsNullOrEmpty(band) || this[i].Band == band)
                    {
                        if (string.IsNullOrEmpty(mode) || this[i].Mode == mode)
                        {
                            newLocators.Add(this[i]);
                        }
                    }
                }
            }
            catch
            {
                // Any failure during filtering gives an empty list rather than a partial one.
                return new LocatorEntities();
            }

            return newLocators;
        }
    }
}
