namespace LogOM.BE
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.Serialization;
    using LogOM.Common;

    /// <summary>
    /// The current Log
    /// </summary>
    [Serializable]
    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class Log : List<QSO>
    {        
        private string logName = string.Empty;        
        private static Comparison<QSO> comparisonByDxcc;

        /// <summary>
        /// Initializes a new instance of the <see cref="Log"/> class.
        /// </summary>
        public Log()
        {
        }       

        #region Getter/Setter

        /// <summary>
        /// Gets or sets the name of the log.
        /// </summary>
        /// <value>The name of the log.</value>
        [DataMember]
        public string LogName
        {
            get { return this.logName; }
            set { this.logName = value; }
        }

        #endregion

        /// <summary>
        /// Remove the selected qso
        /// </summary>
        /// <param name="qsoId">The qso id.</param>
        public void Remove(long qsoId)
        {
            // Walks backwards so RemoveAt does not skip the next item; every entry with the id is
            // removed.
            for (int i = this.Count - 1; i >= 0; i--)
            {
                if (this[i].QsoId == qsoId)
                {
                    this.RemoveAt(i);
                }
            }
        }

        /// <summary>
        /// Gets the Qso by id.
        /// </summary>
        /// <param name="qsoId">The qso id.</param>
        /// <returns>Qso</returns>
        public QSO GetById(long qsoId)
        {
            foreach (QSO theQso in this)
            {
                if (theQso.QsoId == qsoId)
                {
                    return theQso;
                }
            }

            // A miss returns a new QSO flagged IsError instead of null, so callers must test
            // IsError.
            return new QSO() { IsError = true };
        }

        /// <summary>
        /// Merge with another Log
        /// </summary>
        /// <param name="newLog">The new log.</param>
        public void Merge(Log newLog)
        {
            foreach (QSO theQso in newLog)
            {
                // Each QSO is cloned, so the merged log does not share objects with the source.
                // Duplicates are not checked.
                this.Add((QSO)theQso.Clone());
            }
        }
        /// <summary>
        /// Find the QSO
        /// </summary>
        /// <param name="stationCallsign">The station callsign</param>
        /// <param name="call">The callsign.</param>
        /// <param name="date">The date.</param>
        /// <param name="time">The time.</param>
        /// <param name="band">The band.</param>
        /// <param name="mode">The mode.</param>
        /// <returns>The Qso, if not found IsError is set to true on the result Qso</returns>
        public QSO FindQSO(string stationCallsign, string call, string date, string time, string band, string mode)
        {
            foreach (QSO theQso in this)
            {
                // Every field must match exactly and case-sensitively, including the date and time
                // strings in their stored format.
                if (theQso.StationCallsign == stationCallsign && theQso.Call == call && theQso.QsoDate == date && theQso.TimeOn == time && theQso.Band == band && theQso.Mode == mode)
                {
                    return theQso;
                }
            }

            return new QSO() { IsError = true };
        }

        /// <summary>
        /// Checks if already worked.
        /// </summary>
        /// <param name="callsign">The callsign.</param>
        /// <param name="band">The band.</param>
        /// <returns>0 not worked, 1 worked on other band, 2 worked on the same band</returns>
        public int Worked(string callsign, string band)
        {
            try
            {
                bool alreadyWorked = false;

                // Both sides go through the same suffix stripping, so portable or mobile forms
                // match the base call.
                callsign = this.StripSuffix(callsign);

                foreach (QSO theQso in this)
                {
                    string loggedCall = this.StripSuffix(theQso.Call);
                    
                    if (loggedCall == callsign)
                    {
                        if (theQso.Band == band)
                        {
                            // A same-band match returns at once; other-band matches only set a
                            // flag, so 2 takes priority over 1.
                            return 2;
                        }
                        else
                        {
                            alreadyWorked = true;
                        }
                    }
                }

                if (alreadyWorked)
                {
                    return 1;
                }

                return 0;
            }
            catch 
            {
                // Any error, such as a null callsign, reports "not worked" rather than throwing.
                return 0;
            }
        }

        private string StripSuffix(string originalCall)
        {
            // The DXPED trim removes fewer characters than the suffix is long. For example,
            // "IK1ABCDXPED" loses 4 and becomes "IK1ABCD". The order matters because the first trim
            // feeds the later ones.
            if (originalCall.EndsWith("/P"))
            {
                originalCall = originalCall.Remove(originalCall.Length - 2, 2);
            }

            if (originalCall.EndsWith("/MM") || originalCall.EndsWith("/AM") || originalCall.EndsWith("/QRP"))
            {
                originalCall = originalCall.Remove(originalCall.LastIndexOf('/'));
            }

            if (originalCall.EndsWith("SOTA") || originalCall.EndsWith("POTA") || originalCall.EndsWith("SIOTA"))
            {
                originalCall = originalCall.Remove(originalCall.Length - (originalCall.EndsWith("SIOTA") ? 5 : 4)).TrimEnd('/');
            }

            if (originalCall.EndsWith("DXPED"))
            {
                originalCall = originalCall.Remove(originalCall.Length - 4, 4);
            }

            // The slash forms are removed anywhere in the call. "/M" is removed first, so "/MM"
            // first becomes "M".
            originalCall = originalCall.Replace("/M", "").Replace("/SOTA", "").Replace("/POTA", "").Replace("/SIOTA", "")
                .Replace("/MM", "")
                .Replace("/AM", "")
            .Replace("/QRP", "");

            return originalCall;
        }

        /// <summary>
        /// Determines whether [is duplicated] [the specified new qso].
        /// </summary>
        /// <param name="newQso">The new qso.</param>
        /// <returns>
        ///   <c>true</c> if [is duplicated] [the specified new qso]; otherwise, <c>false</c>.
        /// </returns>
        public bool IsDuplicated(QSO newQso)
        {
            foreach (QSO qso in this)
            {
                // TimeOn is not compared, so two QSOs with the same call on the same day, band and
                // mode count as duplicates.
                if (qso.Call == newQso.Call && qso.QsoDate == newQso.QsoDate && qso.QsoDateOff == newQso.QsoDateOff && qso.Mode == newQso.Mode && qso.Band == newQso.Band)
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Gets the QSO by a numeric key.
        /// </summary>
        /// <param name="index">The index.</param>
        /// <returns>A QSO</returns>
        public QSO GetByIndex(int index)
        {
            // The index is 1-based; a value out of range throws.
            int i = 1;

            foreach (QSO qso in this)
            {
                if (i == index)
                {
                    return qso;
                }

                i++;
            }

            throw new Exception(Conf.errElementNotFound);
        }

        /// <summary>
        /// Sort log records by country
        /// </summary>
        public void SortByCountry()
        {
            // The comparison delegate is built once and kept in a static field shared by all logs.
            if (comparisonByDxcc == null)
            {
                comparisonByDxcc = new Comparison<QSO>(SortByCountryCompare);
            }

            this.Sort(comparisonByDxcc);
        }

        /// <summary>
        /// Compares qso objects by the Dxcc prefixe property.
        /// </summary>
        /// <param name="a">The first QSO</param>
        /// <param name="b">The QSO to be compared</param>
        /// <returns>0 if objects equals, -1 if first object is greater than second, 1 if first object is lesser than second</returns>
        private static int SortByCountryCompare(QSO a, QSO b)
        {
            // Null DXCC values sort before all others, and two nulls are equal, which keeps the
            // ordering consistent.
            if (a.Dxcc == null && b.Dxcc == null)
            {
                return 0;
            }

            if (a.Dxcc == null)
            {
                return -1;
            }

            if (b.Dxcc == null)
            {
                return 1;
            }

            // Uses string CompareTo, which is culture-sensitive, not a numeric compare of the
            // DXCC.
            return a.Dxcc.CompareTo(b.Dxcc);
        }
    }
}
