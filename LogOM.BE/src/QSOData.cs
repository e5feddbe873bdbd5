/*
 * Holds the fields of one logged contact as a flat record for data-contract serialization: an id,
 * station and contacted callsigns, date and time, band, mode, sent report, received statuses,
 * print flags and free text. Each field sits behind a property marked as a data member. No
 * property checks or converts anything in either direction, so values are stored and returned
 * exactly as set.
 */
using System;
using System.Runtime.Serialization;


namespace LogOM.BE
{
    [Serializable, DataContract(Namespace = "http//Log4OM/BE")]
    public class QSOData
    {
        /// <summary>
        /// Starts at 0, and nothing in this class assigns an id, so it stays 0 until a caller sets
        /// QsoId.
        /// </summary>
        Int64 qsoId = 0;
        bool singlePrint = false;
        bool printed = false;
        string stationCallsign = string.Empty;
        string call = string.Empty;
        /// <summary>
        /// Date and start time are plain strings. No format is parsed or checked here, so any text
        /// a caller sets is kept and serialized as is.
        /// </summary>
        string qsoDate = string.Empty;
        string timeOn = string.Empty;

        string mode = string.Empty;
        string band = string.Empty;
        string rstSent = string.Empty;
        /// <summary>
        /// The three received statuses are free strings, and this class enforces no set of allowed
        /// values on them.
        /// </summary>
        string qslRcvd = string.Empty;
        string eqslRcvd = string.Empty;
        string lotwRcvd = string.Empty;
        /// <summary>
        /// Print starts true, unlike SinglePrint and Printed, which start false. A freshly built
        /// record is therefore marked to print until a caller clears it.
        /// </summary>
        bool print = true;
        string comment = string.Empty;

        string qslMsg = string.Empty;
        string notes = string.Empty;

        /// <summary>
        /// Every string field gets an empty string rather than null from its initializer.
        /// DataContractSerializer creates objects without running constructors or field
        /// initializers, so on that path a member absent from the input comes back null or false
        /// instead of these defaults.
        /// </summary>
        public QSOData()
        { }

        [DataMember]
        public string EqslRcvd
        {
            get
            {
                return eqslRcvd;
            }
            set
            {
                eqslRcvd = value;
            }
        }

        [DataMember]
        public string LotwRcvd
        {
            get
            {
                return lotwRcvd;
            }
            set
            {
                lotwRcvd = value;
            }
        }


        [DataMember]
        public string StationCallsign
        {
            get
            {
                return stationCallsign;
            }
            set
            {
                stationCallsign = value;
            }
        }

        [DataMember]
        public Int64 QsoId
        {
            get
            {
                return qsoId;
            }
            set
            {
                qsoId = value;
            }
        }

        [DataMember]
        public bool SinglePrint
        {
            get
            {
                return singlePrint;
            }
            set
            {
                singlePrint = value;
            }
        }

        [DataMember]
        public string QslRcvd
        {
            get
            {
                return qslRcvd;
            }
            set
            {
                qslRcvd = value;
            }
        }

        [DataMember]
        public string RstSent
        {
            get
            {
                return rstSent;
            }
            set
            {
                rstSent = value;
            }
        }

        [DataMember]
        public string Band
        {
            get
            {
                return band;
            }
            set
            {
                band = value;
            }
        }

        [DataMember]
        public string Mode
        {
            get
            {
                return mode;
            }
            set
            {
                mode = value;
            }
        }

        [DataMember]
        public string TimeOn
        {
            get
            {
                return timeOn;
            }
            set
            {
                timeOn = value;
            }
        }

        [DataMember]
        public string QsoDate
        {
            get
            {
                return qsoDate;
            }
            set
            {
                qsoDate = value;
            }
        }

        [DataMember]
        public string Call
        {
            get
            {
                return call;
            }
            set
            {
                call = value;
            }
        }

        [DataMember]
        public bool Printed
        {
            get
            {
                return printed;
            }
            set
            {
                printed = value;
            }
        }

        [DataMember]
        public bool Print
        {
            get
            {
                return print;
            }
            set
            {
                print = value;
            }
        }

        [DataMember]
        public string Comment
        {
            get
            {
                return comment;
            }
            set
            {
                comment = value;
            }
        }

        [DataMember]
        public string QslMsg
        {
            get
            {
                return qslMsg;
            }
            set
            {
                qslMsg = value;
            }
        }

        [DataMember]
        public string Notes
        {
            get
            {
                return notes;
            }
            set
            {
                notes = value;
            }
        }
    }
}
