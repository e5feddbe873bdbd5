namespace LogOM.BE
{
    using System;
    using System.Collections.Generic;
    using LogOM.Common;

    /// <summary>
    /// List of country (Dxcc) status information
    /// </summary>
    public class MissingCountries : List<MissingCountry>
    {        
        /// <summary>
        /// Initializes a new instance of the <see cref="MissingCountries"/> class.
        /// </summary>
        public MissingCountries()
        {
        }

        /// <summary>
        /// Gets the country by dxcc.
        /// </summary>
        /// <param name="dxcc">The dxcc.</param>
        /// <returns>A Country</returns>
        public MissingCountry GetByDxcc(string dxcc)
        {
            // Exact string match on the DXCC; the first match wins.
            foreach (MissingCountry s in this)
            {
                if (s.Dxcc == dxcc)
                {
                    return s;
                }
            }

            // A missing DXCC throws instead of returning null.
            throw new Exception(Conf.errElementNotFound);
        }
    }
}
