/*
 * Holds serializable lists of callsign records: exception records, zone exceptions and invalid
 * operations, each in a plain and an Actual variant, plus a last-update string. Every lookup scans
 * one list in order for an exact callsign match and keeps the first record whose Start/End window,
 * where set, contains the check date. A date string goes through Functions.ConvertDate and
 * DateTime.Parse, falling back to the current UTC time when empty or unparsable. Exception-record
 * lookups return null, zone lookups 0 and invalid-operation lookups false when nothing applies;
 * the found flag separately reports whether the callsign is listed at all.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using LogOM.Common;

namespace LogOM.BE
{
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class Clublog
    {
        #region Public Properties Serialization
        /// <summary>
        /// The plain and the Actual lists are kept apart; only methods with Actual in their name
        /// read the Actual ones.
        /// </summary>
        String lastUpdate = String.Empty;
        List<ZoneException> zoneExceptions = new List<ZoneException>();
        List<ZoneException> actualZoneExceptions = new List<ZoneException>();
        List<InvalidOperation> invalidOperations = new List<InvalidOperation>();
        List<ExceptionRecord> exceptions = new List<ExceptionRecord>();
        List<ExceptionRecord> actualExceptions = new List<ExceptionRecord>();

        [DataMember]
        public List<ExceptionRecord> Exceptions
        {
            get { return exceptions; }
            set { exceptions = value; }
        }

        [DataMember]
        public List<ExceptionRecord> ActualExceptions
        {
            get { return actualExceptions; }
            set { actualExceptions = value; }
        }

        [DataMember]
        public List<InvalidOperation> InvalidOperations
        {
            get { return invalidOperations; }
            set { invalidOperations = value; }
        }

        [DataMember]
        public List<ZoneException> ZoneExceptions
        {
            get { return zoneExceptions; }
            set { zoneExceptions = value; }
        }

        [DataMember]
        public List<ZoneException> ActualZoneExceptions
        {
            get { return actualZoneExceptions; }
            set { actualZoneExceptions = value; }
        }

        [DataMember]
        public String LastUpdate
        {
            get { return lastUpdate; }
            set { lastUpdate = value; }
        }
        #endregion

        #region Public Methods
        public ExceptionRecord GetExceptionRecord(string callsign, out Boolean found)
        {
            found = false;
            // Today's UTC date is turned into a yyyy/MM/dd string and handed to the string
            // overload, which parses it back through Functions.ConvertDate and sets found itself.
            return GetExceptionRecord(callsign, DateTime.UtcNow.ToString("yyyy/MM/dd"), out found);
        }

        public ExceptionRecord GetExceptionRecord(string callsign, string qsoDate, out Boolean found)
        {
            // Stays the current UTC time when qsoDate is empty or when conversion or parsing
            // throws, since the catch swallows the error.
            DateTime date = DateTime.UtcNow;
            found = false;

            if (!String.IsNullOrEmpty(qsoDate))
            {
                try
                {
                    date = DateTime.Parse(Functions.ConvertDate(qsoDate));
                }
                catch 
                {
                }
            }

            for (int i = 0; i < exceptions.Count; i++) 
            {
                 if (exceptions[i].Call == callsign)
                 {
                     // found is set as soon as the callsign matches, before the window is checked,
                     // so found true with a null result means the callsign is listed but none of
                     // its records covers the date.
                     found = true;
                     // Bounds are inclusive: a date equal to Start or End still matches, and an
                     // unset bound leaves that side open. The first fitting record in list order
                     // is returned and later ones are not looked at.
                     if (exceptions[i].Start != null && exceptions[i].Start > date)
                         continue;
                     if (exceptions[i].End != null && exceptions[i].End < date)
                         continue;

                     return exceptions[i];
                 }
            }

            return null;
        }

        /// <summary>
        /// Same search as the string overload but with an already parsed date, so nothing falls
        /// back to the current time.
        /// </summary>
        public ExceptionRecord GetExceptionRecord(string callsign, DateTime checkDate, out Boolean found)
        {
            found = false;

                for (int i = 0; i < exceptions.Count; i++) 
                {
                    if (exceptions[i].Call == callsign)
                    {
                        found = true;
                        if (exceptions[i].Start != null && exceptions[i].Start > checkDate)
                            continue;
                        if (exceptions[i].End != null && exceptions[i].End < checkDate)
                            continue;


                        return exceptions[i];
                    }
                }

            return null;
        }

        public ExceptionRecord GetActualExceptionRecord(string callsign, out Boolean found)
        {
            found = false;
            for (int i = 0; i < actualExceptions.Count; i++)
            {
                if (actualExceptions[i].Call == callsign)
                {
                    found = true;
                    // DateTime.UtcNow is read afresh for each comparison rather than once per
                    // call.
                    if (actualExceptions[i].Start != null && actualExceptions[i].Start > DateTime.UtcNow)
                        continue;
                    if (actualExceptions[i].End != null && actualExceptions[i].End < DateTime.UtcNow)
                        continue;

                    return actualExceptions[i];
                }
            }
            return null;
        }

        /// <summary>
        /// Returns every record for the callsign regardless of its Start and End, in list order; an
        /// empty list, never null, when none match.
        /// </summary>
        public List<ExceptionRecord> GetExceptionByCallsign(string callsign)
        {
            List<ExceptionRecord> records = new List<ExceptionRecord>();
            for (int i = 0; i < exceptions.Count; i++)
            {
                if (exceptions[i].Call == callsign)
                {
                    records.Add(exceptions[i]);
                }
            }

            return records;
        }

        /// <summary>
        /// Same as GetExceptionByCallsign but over the Actual exception list.
        /// </summary>
        public List<ExceptionRecord> GetActualExceptionByCallsign(string callsign)
        {
            List<ExceptionRecord> records = new List<ExceptionRecord>();
            for (int i = 0; i < actualExceptions.Count; i++)
            {
                if (actualExceptions[i].Call == callsign)
                {
                    records.Add(actualExceptions[i]);
                }
            }

            return records;
        }

        /// <summary>
        /// Returns the Zone of the first record for the callsign whose window covers the QSO date;
        /// 0 means no record applies, so a stored zone of 0 cannot be told apart from no match.
        /// </summary>
        public int GetZoneException(string callsign, string qsoDate)
        {
            DateTime date = DateTime.UtcNow;
            if (!String.IsNullOrEmpty(qsoDate))
            {
                try
                {
                    date = DateTime.Parse(Functions.ConvertDate(qsoDate));
                }
                catch
                {
                }
            }

            for (int i = 0; i < zoneExceptions.Count; i++)
            {
                if (zoneExceptions[i].Call == callsign)
                {
                    if (zoneExceptions[i].Start != null && zoneExceptions[i].Start > date)
                        continue;
                    if (zoneExceptions[i].End != null && zoneExceptions[i].End < date)
                        continue;

                    return zoneExceptions[i].Zone;
                }
            }

            return 0;
        }

        /// <summary>
        /// Same as GetZoneException with a date string, reading actualZoneExceptions instead.
        /// </summary>
        public int GetActualZoneException(string callsign, string qsoDate)
        {
            DateTime date = DateTime.UtcNow;
            if (!String.IsNullOrEmpty(qsoDate))
            {
                try
                {
                    date = DateTime.Parse(Functions.ConvertDate(qsoDate));
                }
                catch
                {
                }
            }

            for (int i = 0; i < actualZoneExceptions.Count; i++)
            {
                if (actualZoneExceptions[i].Call == callsign)
                {
                    if (actualZoneExceptions[i].Start != null && actualZoneExceptions[i].Start > date)
                        continue;
                    if (actualZoneExceptions[i].End != null && actualZoneExceptions[i].End < date)
                        continue;

                    return actualZoneExceptions[i].Zone;
                }
            }

            return 0;
        }

        /// <summary>
        /// Takes a parsed date, so there is no fallback to the current time; returns 0 when no
        /// record applies.
        /// </summary>
        public int GetZoneException(string callsign, DateTime checkDate)
        {
            for (int i = 0; i < zoneExceptions.Count; i++)
            {
                if (zoneExceptions[i].Call == callsign)
                {
                    if (zoneExceptions[i].Start != null && zoneExceptions[i].Start > checkDate)
                        continue;
                    if (zoneExceptions[i].End != null && zoneExceptions[i].End < checkDate)
                        continue;

                    return zoneExceptions[i].Zone;
                }
            }
            return 0;
        }

        /// <summary>
        /// Checks the Actual zone list against the current UTC time; 0 when no record applies.
        /// </summary>
        public int GetActualZoneException(string callsign)
        {
            for (int i = 0; i < actualZoneExceptions.Count; i++)
            {
                if (actualZoneExceptions[i].Call == callsign)
                {
                    if (actualZoneExceptions[i].Start != null && actualZoneExceptions[i].Start > DateTime.UtcNow)
                        continue;
                    if (actualZoneExceptions[i].End != null && actualZoneExceptions[i].End < DateTime.UtcNow)
                        continue;

                    return actualZoneExceptions[i].Zone;
                }
            }
            return 0;
        }

        /// <summary>
        /// With the default empty qsoDate the check runs against the current UTC time. True as soon
        /// as any record for the callsign covers the date; a listed callsign whose windows all miss
        /// gives plain false, with no found flag.
        /// </summary>
        public bool GetInvalidOperation(string callsign, string qsoDate = "")
        {
            DateTime date = DateTime.UtcNow;
            if (!String.IsNullOrEmpty(qsoDate))
            {
                try
                {
                    date = DateTime.Parse(Functions.ConvertDate(qsoDate));
                }
                catch
                {
                }
            }

            for (int i = 0; i < invalidOperations.Count; i++)
            {
                if (invalidOperations[i].Call == callsign)
                {
                    if (invalidOperations[i].Start != null && invalidOperations[i].Start > date)
                        continue;
                    if (invalidOperations[i].End != null && invalidOperations[i].End < date)
                        continue;

                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// DateTime overload of the same check, with no parsing or fallback.
        /// </summary>
        public bool GetInvalidOperation(string callsign, DateTime checkDate)
        {
            for (int i = 0; i < invalidOperations.Count; i++)
            {
                if (invalidOperations[i].Call == callsign)
                {
                    if (invalidOperations[i].Start != null && invalidOperations[i].Start > checkDate)
                        continue;
                    if (invalidOperations[i].End != null && invalidOperations[i].End < checkDate)
                        continue;

                    return true;
                }
            }
            return false;
        }

        #endregion
    }

}
