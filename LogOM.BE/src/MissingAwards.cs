namespace LogOM.BE
{
    using System;
    using System.Collections.Generic;
    using LogOM.Common;

    /// <summary>
    /// A list of Awards
    /// </summary>
    public class MissingAwards : List<MissingAward>
    {        
        /// <summary>
        /// Initializes a new instance of the <see cref="MissingAwards"/> class.
        /// </summary>
        public MissingAwards()
        {
        }

        /// <summary>
        /// Gets the awards by key.
        /// </summary>
        /// <param name="key">The Key.</param>
        /// <returns>
        /// A Award
        /// </returns>
        public MissingAward GetByKey(string key)
        {
            // Returns the first entry with the key, compared exactly and case-sensitively.
            foreach (MissingAward s in this)
            {
                if (s.Key == key)
                {
                    return s;
                }
            }

            // A missing key throws instead of returning null, so callers must catch or check
            // first.
            throw new Exception(Conf.errElementNotFound);
        }
    }
}
