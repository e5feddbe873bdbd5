/*
 * Keeps two lists of callsign entries, each valid between a start and an end date, and answers
 * lookups on them by callsign or by day. Each lookup walks one list and sets the Valid flag on
 * every entry it inspects, by testing whether the day falls between StartDate and EndDate
 * inclusive. It returns a new SCLItems that holds those same entry objects rather than copies.
 * Because the flag lives on shared entries, the most recent lookup decides what SCLItems.GetActive
 * returns, and a later lookup on the same entries overwrites it.
 */
namespace LogOM.BE
{
    #region Using Directives

    using System;
    using System.Collections.Generic;
    using System.Runtime.Serialization;

    #endregion Using Directives

    [DataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class Scl
    {
        #region Private members

        /// <summary>
        /// Stored and returned as given; nothing in Scl parses or compares it.
        /// </summary>
        private string lastUpdate = String.Empty;
        /// <summary>
        /// Searched by the GetByCallsign overloads; entries are handed out by reference, so changes
        /// made through a result show up in this list.
        /// </summary>
        private SCLItems items = new SCLItems();
        /// <summary>
        /// Searched by GetActualByCallsign and GetActual, separately from items; nothing here fills
        /// one list from the other.
        /// </summary>
        private SCLItems actualItems = new SCLItems();

        #endregion Private members

        #region Constructors

        public Scl()
        {
        }

        #endregion Constructors

        #region Properties

        [DataMember]
        public SCLItems ActualItems
        {
            get { return this.actualItems; }
            set { this.actualItems = value; }
        }

        [DataMember]
        public string LastUpdate
        {
            get { return this.lastUpdate; }
            set { this.lastUpdate = value; }
        }

        [DataMember]
        public SCLItems Items
        {
            get { return this.items; }
            set { this.items = value; }
        }

        #endregion Properties

        #region Methods

        /// <summary>
        /// Matches Callsign with ordinal, case-sensitive equality and keeps every match, valid or
        /// not, marking each. The test uses date.Date, midnight of the given day, so the time in
        /// date is ignored but the time in StartDate is not: an entry whose StartDate carries a
        /// time after midnight fails on its own first day. An entry left with both dates at
        /// MinValue comes out invalid for any later day, since its EndDate is never at or after it.
        /// </summary>
        public SCLItems GetByCallsign(string callsign, DateTime date)
        {
            SCLItems retValue = new SCLItems();

            for (int i = 0; i < this.items.Count; i++)
            {
                if (callsign == this.items[i].Callsign)
                {
                    if (this.items[i].StartDate <= date.Date && this.items[i].EndDate >= date.Date)
                    {
                        this.items[i].Valid = true;
                    }
                    else
                    {
                        this.items[i].Valid = false;
                    }
                    retValue.Add(this.items[i]);
                }
            }

            return retValue;
        }

        /// <summary>
        /// Same matching as the dated overload, but the day comes from DateTime.UtcNow, so the
        /// current UTC day decides Valid, not the local day.
        /// </summary>
        public SCLItems GetByCallsign(string callsign)
        {
            SCLItems retValue = new SCLItems();

            for (int i = 0; i < this.items.Count; i++)
            {
                if (callsign == this.items[i].Callsign)
                {
                    if (this.items[i].StartDate <= DateTime.UtcNow.Date && this.items[i].EndDate >= DateTime.UtcNow.Date)
                    {
                        this.items[i].Valid = true;
                    }
                    else
                    {
                        this.items[i].Valid = false;
                    }
                    retValue.Add(this.items[i]);
                }
            }

            return retValue;
        }

        /// <summary>
        /// Counterpart of the dated GetByCallsign over actualItems: every entry with the callsign
        /// is returned, with Valid set for that day.
        /// </summary>
        public SCLItems GetActualByCallsign(string callsign, DateTime date)
        {
            SCLItems retValue = new SCLItems();

            for (int i = 0; i < this.actualItems.Count; i++)
            {
                if (callsign == this.actualItems[i].Callsign)
                {
                    if (this.actualItems[i].StartDate <= date.Date && this.actualItems[i].EndDate >= date.Date)
                    {
                        this.actualItems[i].Valid = true;
                    }
                    else
                    {
                        this.actualItems[i].Valid = false;
                    }
                    retValue.Add(this.actualItems[i]);
                }
            }

            return retValue;
        }

        /// <summary>
        /// Checks actualItems against the current UTC day; an unmatched callsign gives an empty
        /// collection, not null.
        /// </summary>
        public SCLItems GetActualByCallsign(string callsign)
        {
            SCLItems retValue = new SCLItems();

            for (int i = 0; i < this.actualItems.Count; i++)
            {
                if (callsign == this.actualItems[i].Callsign)
                {
                    if (this.actualItems[i].StartDate <= DateTime.UtcNow.Date && this.actualItems[i].EndDate >= DateTime.UtcNow.Date)
                    {
                        this.actualItems[i].Valid = true;
                    }
                    else
                    {
                        this.actualItems[i].Valid = false;
                    }
                    retValue.Add(this.actualItems[i]);
                }
            }

            return retValue;
        }

        /// <summary>
        /// Unlike the callsign lookups, returns only the entries in range for the current UTC day
        /// and sets Valid only on those. Entries out of range are skipped, and their flag stays as
        /// an earlier lookup left it.
        /// </summary>
        public SCLItems GetActual()
        {
            SCLItems retValue = new SCLItems();

            for (int i = 0; i < this.actualItems.Count; i++)
            {
                if (this.actualItems[i].StartDate <= DateTime.UtcNow.Date && this.actualItems[i].EndDate >= DateTime.UtcNow.Date)
                {
                    this.actualItems[i].Valid = true;
                    retValue.Add(this.actualItems[i]);
                }
            }

            return retValue;
        }

        #endregion Methods
    }

    /// <summary>
    /// One entry: callsign, DXCC, IOTA, QSL information and the inclusive date range that Scl tests
    /// to set Valid.
    /// </summary>
    [DataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class SCLItem : ICloneable
    {
        #region Private members

        private string callsign = string.Empty;
        private string dxcc = string.Empty;
        private string iota = string.Empty;
        private DateTime startDate = DateTime.MinValue;
        private DateTime endDate = DateTime.MinValue;
        private string qslInfo = string.Empty;
        private bool valid;

        #endregion Private members

        #region Constructors

        public SCLItem()
        {
        }

        #endregion Constructors

        #region Properties

        /// <summary>
        /// Has no DataMember, so it is not part of the data contract; only the Scl lookups write
        /// it, and it starts false.
        /// </summary>
        public bool Valid
        {
            get { return valid; }
            set { valid = value; }
        }

        [DataMember]
        public string Callsign
        {
            get { return this.callsign; }
            set { this.callsign = value; }
        }

        [DataMember]
        public string Dxcc
        {
            get { return this.dxcc; }
            set { this.dxcc = value; }
        }

        [DataMember]
        public string Iota
        {
            get { return this.iota; }
            set { this.iota = value; }
        }

        [DataMember]
        public string QslInfo
        {
            get { return this.qslInfo; }
            set { this.qslInfo = value; }
        }

        [DataMember]
        public DateTime StartDate
        {
            get { return this.startDate; }
            set { this.startDate = value; }
        }

        [DataMember]
        public DateTime EndDate
        {
            get { return this.endDate; }
            set { this.endDate = value; }
        }

        #endregion Properties

        #region Methods

        /// <summary>
        /// A memberwise copy is complete here because every field is a string, a DateTime or a
        /// bool; Valid is copied as well.
        /// </summary>
        public virtual object Clone()
        {
            return MemberwiseClone() as SCLItem;
        }

        public override string ToString()
        {
            // If building the full text throws, falls back to callsign and DXCC only, so ToString
            // does not pass the exception on.
            try
            {
                return callsign + " - " + dxcc + " - " + iota + " - " + qslInfo + " - " + startDate.ToShortDateString() + " - " + endDate.ToShortDateString();
            }
            catch
            {
                return callsign + " - " + dxcc;
            }
        }

        #endregion Methods
    }

    /// <summary>
    /// Result type of the Scl lookups; the entries inside are shared with the list they came from.
    /// </summary>
    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class SCLItems : List<SCLItem>
    {
        #region Constructors

        public SCLItems()
        {
        }

        #endregion Constructors

        #region Methods

        /// <summary>
        /// Returns the first entry whose Valid flag is set, or null if none is set. The flag only
        /// means something after an Scl lookup has marked these entries.
        /// </summary>
        public SCLItem GetActive()
        {
            for (int i = 0; i < Count; i++)
            {
                if (this[i].Valid)
                {
                    return this[i];
                }
            }
            return null;
        }

        #endregion Methods
    }
}
