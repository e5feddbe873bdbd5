/*
 * Stores one mode's QSL, eQSL and LoTW sent and received states and derives worked and confirmed
 * flags from them. Merge and MixStatusItems both combine two items by keeping, per field, the
 * value with the lower underlying enum value; Merge writes into this item, while MixStatusItems
 * writes into a copy.
 */
using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class StatusItem
    {
        #region Fields (6)

        /// <summary>
        /// All six states start as Unworked, which Worked reads as not worked.
        /// </summary>
        private ReceivedStatusEnum qslRcvdStatus = ReceivedStatusEnum.Unworked;
        private ReceivedStatusEnum eqslRcvdStatus = ReceivedStatusEnum.Unworked;
        private ReceivedStatusEnum lotwRcvdStatus = ReceivedStatusEnum.Unworked;
        private SentStatusEnum qslSentStatus = SentStatusEnum.Unworked;
        private SentStatusEnum eqslSentStatus = SentStatusEnum.Unworked;
        private SentStatusEnum lotwSentStatus = SentStatusEnum.Unworked;

        #endregion Fields

        #region Constructors (1)

        public StatusItem()
        {

        }
        #endregion Constructors

        #region Properties (13)
        /// <summary>
        /// These six plain properties are the only stored state; the remaining properties are
        /// computed from the backing fields.
        /// </summary>
        [DataMember]
        public SentStatusEnum LotwSentStatus
        {
            get { return lotwSentStatus; }
            set { lotwSentStatus = value; }
        }
        [DataMember]
        public SentStatusEnum EqslSentStatus
        {
            get { return eqslSentStatus; }
            set { eqslSentStatus = value; }
        }
        [DataMember]
        public SentStatusEnum QslSentStatus
        {
            get { return qslSentStatus; }
            set { qslSentStatus = value; }
        }
        [DataMember]
        public ReceivedStatusEnum QslRcvdStatus
        {
            get { return qslRcvdStatus; }
            set { qslRcvdStatus = value; }
        }
        [DataMember]
        public ReceivedStatusEnum EqslRcvdStatus
        {
            get { return eqslRcvdStatus; }
            set { eqslRcvdStatus = value; }
        }
        [DataMember]
        public ReceivedStatusEnum LotwRcvdStatus
        {
            get { return lotwRcvdStatus; }
            set { lotwRcvdStatus = value; }
        }
        [DataMember]
        public bool Worked
        {
            get
            {
                {
                    // True as soon as any one of the six states, sent or received, differs from
                    // Unworked for any of the three services.
                    if (qslRcvdStatus == ReceivedStatusEnum.Unworked &&
                        eqslRcvdStatus == ReceivedStatusEnum.Unworked &&
                        lotwRcvdStatus == ReceivedStatusEnum.Unworked && 
                        qslSentStatus == SentStatusEnum.Unworked &&
                        eqslSentStatus == SentStatusEnum.Unworked &&
                        lotwSentStatus == SentStatusEnum.Unworked)
                        return false;
                    else
                        return true;
                }
            }
            // The empty setter discards assigned values, so deserialized flags never override what
            // the fields yield.
            private set { }
        }

        [DataMember]
        public bool QslConfirmed
        {
            // An underlying value at or below Bureau counts as confirmed.
            get { return (QslRcvdStatus <= ReceivedStatusEnum.Bureau) ? true : false; }
            private set { }
        }
        [DataMember]
        public bool EqslConfirmed
        {
            get { return (EqslRcvdStatus <= ReceivedStatusEnum.Bureau) ? true : false; }
            private set { }
        }
        [DataMember]
        public bool LotwConfirmed
        {
            get { return (LotwRcvdStatus <= ReceivedStatusEnum.Bureau) ? true : false; }
            private set { }
        }

        [DataMember]
        public bool LotwAndQslConfirmed
        {
            // Either LoTW received or QSL received at or below Bureau makes this true.
            get
            { return ((LotwRcvdStatus <= ReceivedStatusEnum.Bureau) || (QslRcvdStatus <= ReceivedStatusEnum.Bureau)) ? true : false; }
            private set { }
        }
        [DataMember]
        public ReceivedStatusEnum QslAndLotwRcvdStatus
        {
            get
            {
                // Lowest of Unworked, QSL received and LoTW received, with eQSL not considered. If
                // QSL is Unworked and LoTW is lower, the LoTW value is returned.
                ReceivedStatusEnum qslAndLotwStatus = ReceivedStatusEnum.Unworked;
                if (qslAndLotwStatus > qslRcvdStatus)
                    qslAndLotwStatus = qslRcvdStatus;
                if (qslAndLotwStatus > lotwRcvdStatus)
                    qslAndLotwStatus = lotwRcvdStatus;
                return qslAndLotwStatus;
            }
            private set { }
        }
        [DataMember]
        public SentStatusEnum QslAndLotwSentStatus
        {
            get
            {
                // Same fold on the sent side, over QSL sent and LoTW sent.
                SentStatusEnum qslAndLotwStatus = SentStatusEnum.Unworked;
                if (qslAndLotwStatus > qslSentStatus)
                    qslAndLotwStatus = qslSentStatus;
                if (qslAndLotwStatus > lotwSentStatus)
                    qslAndLotwStatus = lotwSentStatus;
                return qslAndLotwStatus;
            }
            private set { }
        }
        #endregion Properties 

        #region Methods (2)

        public void Merge(StatusItem newItem)
        {
            // Each field keeps the lower of its own value and newItem's, so merging can only move
            // a state down, never up. Merging the same item a second time changes nothing after
            // the first.
            if (newItem.qslRcvdStatus < this.qslRcvdStatus)
                this.qslRcvdStatus = newItem.qslRcvdStatus;

            if (newItem.eqslRcvdStatus < this.eqslRcvdStatus)
                this.eqslRcvdStatus = newItem.eqslRcvdStatus;

            if (newItem.lotwRcvdStatus < this.lotwRcvdStatus)
                this.lotwRcvdStatus = newItem.lotwRcvdStatus;


            if (newItem.qslSentStatus < this.qslSentStatus)
                this.qslSentStatus = newItem.qslSentStatus;

            if (newItem.eqslSentStatus < this.eqslSentStatus)
                this.eqslSentStatus = newItem.eqslSentStatus;

            if (newItem.lotwSentStatus < this.lotwSentStatus)
                this.lotwSentStatus = newItem.lotwSentStatus;

        }

        public StatusItem MixStatusItems(StatusItem newItem)
        {
            // MemberwiseClone copies all six enum fields, so the result starts as this item and is
            // then lowered field by field, leaving this and newItem unchanged. For example, with
            // this item's QSL received at Unworked and newItem's below it, result takes newItem's
            // value.
            StatusItem result = (StatusItem) this.MemberwiseClone();
            
            if (newItem.qslRcvdStatus < result.qslRcvdStatus)
                result.qslRcvdStatus = newItem.qslRcvdStatus;

            if (newItem.eqslRcvdStatus < result.eqslRcvdStatus)
                result.eqslRcvdStatus = newItem.eqslRcvdStatus;

            if (newItem.lotwRcvdStatus < result.lotwRcvdStatus)
                result.lotwRcvdStatus = newItem.lotwRcvdStatus;


            if (newItem.qslSentStatus < result.qslSentStatus)
                result.qslSentStatus = newItem.qslSentStatus;

            if (newItem.eqslSentStatus < result.eqslSentStatus)
                result.eqslSentStatus = newItem.eqslSentStatus;

            if (newItem.lotwSentStatus < result.lotwSentStatus)
                result.lotwSentStatus = newItem.lotwSentStatus;

            return result;
        }
       #endregion Methods 


    }
}
