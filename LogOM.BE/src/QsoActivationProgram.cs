/*
 * Defines an award program: its code and description, the Dxcc list, allowed bands, CW, phone and
 * digital flags, validity window, regular-expression filters, activator calls, author, link and
 * its list of QsoActivation items. Setting ActivationProgramCode or CustomAward writes the same
 * value into every item already in QsoActivationItems, so the program and those items report
 * matching RealProgramCode values. GetByCode looks up an item by code and contact date and returns
 * a copy, and Clone gives a shallow copy of the whole program.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using LogOM;

namespace LogOM.BE
{
    [Serializable, DataContract(Namespace = "http//Log4OM/BE")]
    public partial class QsoActivationProgram : ICloneable
    {
        bool activationByCalls = false;

        string activationProgramCode = string.Empty;
        string activationProgramDescription = string.Empty;
        List<string> dxccList = new List<string>();
        /// <summary>
        /// Starts true here, while a new QsoActivation starts false. A new program therefore
        /// reports a RealProgramCode with the suffix until CustomAward is set false.
        /// </summary>
        bool customAward = true;

        /// <summary>
        /// Added to the code of a custom award in RealProgramCode.
        /// </summary>
        public const string CustomAwardSuffix = "_CUSTOM";
        RegularExpressionFilters regExpSearch = new RegularExpressionFilters();
        List<string> validBands = new List<string>();

        bool isCw = true;
        bool isPhone = true;
        bool isDigital = true;

        DateTime validFrom = DateTime.MinValue;
        DateTime validTo = DateTime.MaxValue;

        /// <summary>
        /// Items are kept in insertion order, and GetByCode returns the first match. If two entries
        /// for one code have overlapping windows, the earlier one wins.
        /// </summary>
        List<QsoActivation> qsoActivationItems = new List<QsoActivation>();

        /// <summary>
        /// Takes the local clock time at construction; a caller can overwrite it through
        /// LastUpdate.
        /// </summary>
        DateTime lastUpdate = DateTime.Now;
        string filePath = string.Empty;

        List<string> activatorCalls = new List<string>();
        string programUrl = string.Empty;

        string author = string.Empty;

        public QsoActivationProgram()
        {

        }

        /// <summary>
        /// Get QsoActivation object by code at qsoDate
        /// </summary>
        public QsoActivation GetByCode(string code, DateTime qsoDate)
        {
            // Matching ignores case by upper-casing both codes, and the date test includes both
            // ends of the item's window. Example: code "abc" matches an item coded "ABC" whose
            // window runs from MinValue to MaxValue. The match is returned as a clone, so edits to
            // the result's scalar fields do not reach the stored item. A null code, or an item
            // with a null ActivationCode, throws NullReferenceException.
            foreach (QsoActivation qso in qsoActivationItems)
                if (code.ToUpper() == qso.ActivationCode.ToUpper() && qsoDate >= qso.ValidFrom && qsoDate <= qso.ValidTo)
                    return (QsoActivation)qso.Clone();

            // Returns null rather than throwing when no item matches both code and date, so
            // callers must check the result.
            return null;
        }

        /// <summary>
        /// Override of ToString
        /// </summary>
        /// <returns>the code and code description</returns>
        public override string ToString()
        {
            return this.activationProgramCode + " - " + this.activationProgramDescription;
        }

        /// <summary>
        /// The ActivationProgramCode in combination with the suffix used for CustomAwards
        /// </summary>
        public string RealProgramCode
        {
            // Example: code ABC with customAward true gives ABC_CUSTOM. Not a data member, so it
            // is rebuilt on each read and never serialized.
            get
            {
                if (this.customAward)
                    return this.activationProgramCode + CustomAwardSuffix;
                else
                    return activationProgramCode;
            }
        }


        /// <summary>
        /// XmlIgnore keeps it out of XmlSerializer output, and without DataMember it is also absent
        /// from the data contract, so it lives only in memory.
        /// </summary>
        [XmlIgnore]
        public string FilePath
        {
            get
            {
                return filePath;
            }
            set
            {
                filePath = value;
            }
        }
       
        [DataMember]
        public DateTime LastUpdate
        {
            get
            {
                return this.lastUpdate;
            }
            set
            {
                this.lastUpdate = value;
            }
        }

        [DataMember]
        public string ProgramUrl
        {
            get
            {
                return programUrl;
            }
            set
            {
                programUrl = value;
            }
        }

        [DataMember]
        public string ActivationProgramCode
        {
            set
            {
                this.activationProgramCode = value;

                // The null check covers a list that has not been assigned or was set to null. Only
                // items present at this moment get the new code; items added later keep their own
                // value, so assign QsoActivationItems first when the two must agree.
                if (this.qsoActivationItems != null)
                {
                    foreach (QsoActivation qsoAct in this.qsoActivationItems)
                    {
                        qsoAct.ActivationProgramCode = value;
                    }
                }
            }
            get
            {
                return this.activationProgramCode;
            }
        }

        [DataMember]
        public List<string> ValidBands
        {
            set
            {
                this.validBands = value;
            }
            get
            {
                return this.validBands;
            }
        }

        [DataMember]
        public RegularExpressionFilters RegExpSearch
        {
            set
            {
                this.regExpSearch = value;
            }
            get
            {
                return this.regExpSearch;
            }
        }

        [DataMember]
        public bool CustomAward
        {
            set
            {
                this.customAward = value;

                // Propagates like ActivationProgramCode: each item currently in the list gets the
                // flag, which changes its RealProgramCode.
                if (this.qsoActivationItems != null)
                {
                    foreach (QsoActivation qsoAct in this.qsoActivationItems)
                    {
                        qsoAct.CustomAward = value;
                    }
                }
            }
            get
            {
                return this.customAward;
            }
        }

        [DataMember]
        public string ActivationProgramDescription
        {
            set
            {
                this.activationProgramDescription = value;
            }
            get
            {
                return this.activationProgramDescription;
            }
        }

        [DataMember]
        public List<string> DxccList
        {
            set
            {
                this.dxccList = value;
            }
            get
            {
                return this.dxccList;
            }
        }

        [DataMember]
        public bool IsPhone
        {
            get
            {
                return this.isPhone;
            }
            set
            {
                this.isPhone = value;
            }
        }

        [DataMember]
        public bool IsCw
        {
            get
            {
                return this.isCw;
            }
            set
            {
                this.isCw = value;
            }
        }

        [DataMember]
        public bool IsDigital
        {
            get
            {
                return this.isDigital;
            }
            set
            {
                this.isDigital = value;
            }
        }

        [DataMember]
        public DateTime ValidFrom
        {
            set
            {
                this.validFrom = value;
            }
            get
            {
                return this.validFrom;
            }
        }

        [DataMember]
        public DateTime ValidTo
        {
            set
            {
                this.validTo = value;
            }
            get
            {
                return this.validTo;
            }
        }

        [DataMember]
        public List<QsoActivation> QsoActivationItems
        {
            set
            {
                // Replacing the list does not push ActivationProgramCode or CustomAward into the
                // new items; they keep whatever they already hold.
                this.qsoActivationItems = value;
            }
            get
            {
                return this.qsoActivationItems;
            }
        }

        [DataMember]
        public List<string> ActivatorCalls
        {
            set
            {
                this.activatorCalls = value;
            }
            get
            {
                return this.activatorCalls;
            }

        }

        /// <summary>
        /// Program author
        /// </summary>
        [DataMember]
        public string Author
        {
            set
            {
                this.author = value;
            }
            get
            {
                return this.author;
            }

        }

        /// <summary>
        /// True when activation program is by activator call
        /// </summary>
        [DataMember]
        public bool ActivationByCalls
        {
            set
            {
                this.activationByCalls = value;
            }
            get
            {
                return this.activationByCalls;
            }
        }


        #region ICloneable Members

        public object Clone()
        {
            // MemberwiseClone is shallow: the copy shares the item list, the filter collection and
            // all string lists with this program. An item added through either one shows up in
            // both.
            return (QsoActivationProgram)this.MemberwiseClone();
        }


        #endregion

    }
}
