/*
 * Holds one net-control log as a data contract object: its name, description, frequency, day and
 * time, a persistence flag, an identifier and the QSOs it gathers. Each field sits behind a plain
 * get/set property marked as a data member, so serialization writes and reads all eight of them.
 * No property checks or converts what it is given.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace LogOM.BE
{
    /// <summary>
    /// Structure for a log created/opened under Net Control 
    /// </summary>
    [DataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class NetControlLog
    {
        private bool persistent = false;
        private decimal frequency = 0;
        /// <summary>
        /// Guid.Empty marks a log that has no net-control identifier yet.
        /// </summary>
        private Guid netControlId = Guid.Empty;
        private string logName = string.Empty;
        private string netControlDesc = string.Empty;
        /// <summary>
        /// Day and Time are plain text that nothing here parses, so any format is stored as given.
        /// </summary>
        private string day = string.Empty;
        private string time = string.Empty;
        /// <summary>
        /// A new log starts with an empty QSO list, but the setter accepts null.
        /// </summary>
        private List<QSO> listOfQso = new List<QSO>();

        /// <summary>
        /// Default constructor
        /// </summary>
        public NetControlLog()
        {

        }

        #region Properties

        [DataMember]
        public List<QSO> ListOfQso
        {
            get { return listOfQso; }
            // The setter keeps the caller's list reference, so the log and the caller share one
            // list and changes through either show in both.
            set { listOfQso = value; }
        }
        [DataMember]
        public Guid NetControlId
        {
            get { return netControlId; }
            set { netControlId = value; }
        }
        [DataMember]
        public string LogName
        {
            get { return logName; }
            set { logName = value; }
        }
        [DataMember]
        public decimal Frequency
        {
            get { return frequency; }
            set { frequency = value; }
        }
        [DataMember]
        public bool Persistent
        {
            get { return persistent; }
            set { persistent = value; }
        }
        [DataMember]
        public string Time
        {
            get { return time; }
            set { time = value; }
        }
        [DataMember]
        public string Day
        {
            get { return day; }
            set { day = value; }
        }
        [DataMember]
        public string NetControlDesc
        {
            get { return netControlDesc; }
            set { netControlDesc = value; }
        }
        #endregion
    }
}
