/*
 * Records a zone number that applies to one call sign, with optional Start and End dates that both
 * default to null, and can copy itself through Clone.
 */
using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
    /// <summary>
    /// this class contains the zone exception for a specific contact
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class ZoneException : ICloneable
    {
        private int zone;
        private string call = string.Empty;
        private DateTime? start = null;
        private DateTime? end = null;

        public ZoneException()
        { 
        }

        [DataMember]
        public DateTime? End
        {
            get { return end; }
            set { end = value; }
        }
        [DataMember]
        public DateTime? Start
        {
            get { return start; }
            set { start = value; }
        }
        [DataMember]
        public int Zone
        {
            get { return zone; }
            set { zone = value; }
        }
        [DataMember]
        public string Call
        {
            get { return call; }
            set { call = value; }
        }

        public virtual object Clone()
        {
            // Every field is a value type, a nullable DateTime or an immutable string, so the
            // memberwise copy shares nothing mutable with the original, and the cast cannot fail.
            return this.MemberwiseClone() as ZoneException;

        }
    }
}
