namespace LogOM.BE
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.Serialization;
    using LogOM.Common;

    /// <summary>
    /// A list of IOTA
    /// </summary>
    [Serializable]
    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class MissingIotas : List<MissingIota>
    {        
        /// <summary>
        /// Initializes a new instance of the <see cref="MissingIotas"/> class.
        /// </summary>
        public MissingIotas()
        {
        }

        /// <summary>
        /// Gets the missing iota by group reference.
        /// </summary>
        /// <param name="groupRef">The group ref.</param>
        /// <returns>An Iota</returns>
        public MissingIota GetByDxcc(string groupRef)
        {
            // Despite the method's name, it matches on IotaGroup, exactly and case-sensitively.
            foreach (MissingIota s in this)
            {
                if (s.IotaGroup == groupRef)
                {
                    return s;
                }
            }

            // A missing group throws instead of returning null.
            throw new Exception(Conf.errElementNotFound);
        }     
    }
}
