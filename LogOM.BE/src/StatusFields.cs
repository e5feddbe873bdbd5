/*
 * Combines the QSL, eQSL and LoTW sent and received states of three modes, phone, digital and CW,
 * each kept in its own StatusItem. Every computed property folds some of those values down to the
 * lowest by the enum's underlying value, starting from Unworked, so a lower value outranks a
 * higher one and nothing above Unworked survives. The per-mode properties fold across the three
 * services, the per-service properties fold across the three modes, and Mixed builds a whole
 * StatusItem folded across modes. Merge folds another record into this one mode by mode and field
 * by field.
 */
using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class StatusFields
    {
        #region Fields (3) 

        /// <summary>
        /// Each mode's item starts with every field Unworked, so a new record reports itself as not
        /// worked.
        /// </summary>
        private StatusItem phone = new StatusItem();
        private StatusItem digital = new StatusItem();
        private StatusItem cw = new StatusItem();

        #endregion Fields 

        #region Constructors (1) 

        public StatusFields()
        {

        }
        #endregion Constructors 

        #region Properties (22) 

        [DataMember]
        public bool QslConfirmed
        {
            // Reads the cross-mode fold: true when the lowest QSL received value among the three
            // modes is at or below Bureau by underlying value.
            get { return (QslRcvdStatus <= ReceivedStatusEnum.Bureau) ? true : false; }
            // The empty private setter lets the computed value be listed as a data member while
            // discarding anything assigned, so after deserialization the getter still computes
            // from the three mode items.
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
            // True when either LoTW received or QSL received, each folded across modes, is at or
            // below Bureau; one of the two is enough.
            get 
            { return ((LotwRcvdStatus <= ReceivedStatusEnum.Bureau) || (QslRcvdStatus <= ReceivedStatusEnum.Bureau)) ? true : false; }
            private set { }
        }

        [DataMember]
        public ReceivedStatusEnum DigitalRcvdStatus
        {
            get {

                // Starts at Unworked and keeps the lower of the current value and each of the
                // digital item's QSL, eQSL and LoTW received states. For example, if QSL is
                // Unworked, eQSL is some value below it and LoTW is lower still, the result is the
                // LoTW value.
                ReceivedStatusEnum digitalRcvdStatus = ReceivedStatusEnum.Unworked;
                if (digitalRcvdStatus > digital.QslRcvdStatus)
                    digitalRcvdStatus = digital.QslRcvdStatus;
                if (digitalRcvdStatus > digital.EqslRcvdStatus)
                    digitalRcvdStatus = digital.EqslRcvdStatus;
                if (digitalRcvdStatus > digital.LotwRcvdStatus)
                    digitalRcvdStatus = digital.LotwRcvdStatus;
                return digitalRcvdStatus;
            }
            private set { }
        }
        [DataMember]
        public ReceivedStatusEnum PhoneRcvdStatus
        {
            get
            {

                // Same fold as the digital case, over the phone item's three received states.
                ReceivedStatusEnum phoneRcvdStatus = ReceivedStatusEnum.Unworked;
                if (phoneRcvdStatus > phone.QslRcvdStatus)
                    phoneRcvdStatus = phone.QslRcvdStatus;
                if (phoneRcvdStatus > phone.EqslRcvdStatus)
                    phoneRcvdStatus = phone.EqslRcvdStatus;
                if (phoneRcvdStatus > phone.LotwRcvdStatus)
                    phoneRcvdStatus = phone.LotwRcvdStatus;
                return phoneRcvdStatus;
            }
            private set { }
        }
        [DataMember]
        public ReceivedStatusEnum CWRcvdStatus
        {
            get
            {
                // Same fold over the CW item; this property and the phone and digital ones each
                // read only their own mode.
                ReceivedStatusEnum cwRcvdStatus = ReceivedStatusEnum.Unworked;
                if (cwRcvdStatus > cw.QslRcvdStatus)
                    cwRcvdStatus = cw.QslRcvdStatus;
                if (cwRcvdStatus > cw.EqslRcvdStatus)
                    cwRcvdStatus = cw.EqslRcvdStatus;
                if (cwRcvdStatus > cw.LotwRcvdStatus)
                    cwRcvdStatus = cw.LotwRcvdStatus;
                return cwRcvdStatus;
            }
            private set { }
        }
        [DataMember]
        public SentStatusEnum DigitalSentStatus
        {
            get
            {

                // The sent-side counterpart: the lowest of Unworked and the digital item's QSL,
                // eQSL and LoTW sent states by underlying value.
                SentStatusEnum digitalSentStatus = SentStatusEnum.Unworked;
                if (digitalSentStatus > digital.QslSentStatus)
                    digitalSentStatus = digital.QslSentStatus;
                if (digitalSentStatus > digital.EqslSentStatus)
                    digitalSentStatus = digital.EqslSentStatus;
                if (digitalSentStatus > digital.LotwSentStatus)
                    digitalSentStatus = digital.LotwSentStatus;
                return digitalSentStatus;
            }
            private set { }
        }

        [DataMember]
        public SentStatusEnum PhoneSentStatus
        {
            get
            {
                // Same sent-state fold over the phone item.
                SentStatusEnum phoneSentStatus = SentStatusEnum.Unworked;
                if (phoneSentStatus > phone.QslSentStatus)
                    phoneSentStatus = phone.QslSentStatus;
                if (phoneSentStatus > phone.EqslSentStatus)
                    phoneSentStatus = phone.EqslSentStatus;
                if (phoneSentStatus > phone.LotwSentStatus)
                    phoneSentStatus = phone.LotwSentStatus;
                return phoneSentStatus;
            }
            private set { }
        }
        [DataMember]
        public SentStatusEnum CWSentStatus
        {
            get
            {
                SentStatusEnum cwSentStatus = SentStatusEnum.Unworked;
                if (cwSentStatus > cw.QslSentStatus)
                    cwSentStatus = cw.QslSentStatus;
                if (cwSentStatus > cw.EqslSentStatus)
                    cwSentStatus = cw.EqslSentStatus;
                if (cwSentStatus > cw.LotwSentStatus)
                    cwSentStatus = cw.LotwSentStatus;
                return cwSentStatus;
            }
            private set { }
        }
        [DataMember]
        public ReceivedStatusEnum QslRcvdStatus
        {
            get
            {
                // Folds across modes instead of services, giving the lowest QSL received value
                // among digital, CW and phone, starting from Unworked. The local variable shares
                // the property's name and shadows it inside the getter.
                ReceivedStatusEnum QslRcvdStatus = ReceivedStatusEnum.Unworked;
                if (QslRcvdStatus > digital.QslRcvdStatus)
                    QslRcvdStatus = digital.QslRcvdStatus;
                if (QslRcvdStatus > cw.QslRcvdStatus)
                    QslRcvdStatus = cw.QslRcvdStatus;
                if (QslRcvdStatus > phone.QslRcvdStatus)
                    QslRcvdStatus = phone.QslRcvdStatus;
                return QslRcvdStatus;
            }
            private set { }
        }
        [DataMember]
        public ReceivedStatusEnum EqslRcvdStatus
        {
            get
            {

                // Same cross-mode fold for eQSL received.
                ReceivedStatusEnum eqslRcvdStatus = ReceivedStatusEnum.Unworked;
                if (eqslRcvdStatus > digital.EqslRcvdStatus)
                    eqslRcvdStatus = digital.EqslRcvdStatus;
                if (eqslRcvdStatus > cw.EqslRcvdStatus)
                    eqslRcvdStatus = cw.EqslRcvdStatus;
                if (eqslRcvdStatus > phone.EqslRcvdStatus)
                    eqslRcvdStatus = phone.EqslRcvdStatus;
                return eqslRcvdStatus;
            }
            private set { }
        }
        [DataMember]
        public ReceivedStatusEnum LotwRcvdStatus
        {
            get
            {

                // Same cross-mode fold for LoTW received; LotwConfirmed and LotwAndQslConfirmed
                // read this result.
                ReceivedStatusEnum lotwRcvdStatus = ReceivedStatusEnum.Unworked;
                if (lotwRcvdStatus > digital.LotwRcvdStatus)
                    lotwRcvdStatus = digital.LotwRcvdStatus;
                if (lotwRcvdStatus > cw.LotwRcvdStatus)
                    lotwRcvdStatus = cw.LotwRcvdStatus;
                if (lotwRcvdStatus > phone.LotwRcvdStatus)
                    lotwRcvdStatus = phone.LotwRcvdStatus;
                return lotwRcvdStatus;
            }
            private set { }
        }
        [DataMember]
        public ReceivedStatusEnum QslAndLotwRcvdStatus
        {
            get
            {

                // Folds six values, LoTW received and then QSL received for each of the three
                // modes, and leaves eQSL out. Because it keeps a minimum, the order of the six
                // checks doesn't change the result.
                ReceivedStatusEnum qslAndLotwRcvdStatus = ReceivedStatusEnum.Unworked;
                if (qslAndLotwRcvdStatus > digital.LotwRcvdStatus)
                    qslAndLotwRcvdStatus = digital.LotwRcvdStatus;
                if (qslAndLotwRcvdStatus > cw.LotwRcvdStatus)
                    qslAndLotwRcvdStatus = cw.LotwRcvdStatus;
                if (qslAndLotwRcvdStatus > phone.LotwRcvdStatus)
                    qslAndLotwRcvdStatus = phone.LotwRcvdStatus;
                if (qslAndLotwRcvdStatus > digital.QslRcvdStatus)
                    qslAndLotwRcvdStatus = digital.QslRcvdStatus;
                if (qslAndLotwRcvdStatus > cw.QslRcvdStatus)
                    qslAndLotwRcvdStatus = cw.QslRcvdStatus;
                if (qslAndLotwRcvdStatus > phone.QslRcvdStatus)
                    qslAndLotwRcvdStatus = phone.QslRcvdStatus;
                return qslAndLotwRcvdStatus;

            }
            private set { }
        }

        [DataMember]
        public SentStatusEnum QslSentStatus
        {
            get
            {

                // Cross-mode fold for QSL sent; the eQSL and LoTW sent properties below repeat it
                // for their own service.
                SentStatusEnum qslSentStatus = SentStatusEnum.Unworked;
                if (qslSentStatus > digital.QslSentStatus)
                    qslSentStatus = digital.QslSentStatus;
                if (qslSentStatus > cw.QslSentStatus)
                    qslSentStatus = cw.QslSentStatus;
                if (qslSentStatus > phone.QslSentStatus)
                    qslSentStatus = phone.QslSentStatus;
                return qslSentStatus;
            }
            private set { }
        }
        [DataMember]
        public SentStatusEnum EqslSentStatus
        {
            get
            {

                SentStatusEnum eqslSentStatus = SentStatusEnum.Unworked;
                if (eqslSentStatus > digital.EqslSentStatus)
                    eqslSentStatus = digital.EqslSentStatus;
                if (eqslSentStatus > cw.EqslSentStatus)
                    eqslSentStatus = cw.EqslSentStatus;
                if (eqslSentStatus > phone.EqslSentStatus)
                    eqslSentStatus = phone.EqslSentStatus;
                return eqslSentStatus;
            }
            private set { }
        }
        [DataMember]
        public SentStatusEnum LotwSentStatus
        {
            get
            {

                SentStatusEnum lotwSentStatus = SentStatusEnum.Unworked;
                if (lotwSentStatus > digital.LotwSentStatus)
                    lotwSentStatus = digital.LotwSentStatus;
                if (lotwSentStatus > cw.LotwSentStatus)
                    lotwSentStatus = cw.LotwSentStatus;
                if (lotwSentStatus > phone.LotwSentStatus)
                    lotwSentStatus = phone.LotwSentStatus;
                return lotwSentStatus;
            }
            private set { }
        }
        [DataMember]
        public StatusItem Mixed
        {
            get
            {
                // A fresh item is built on every read with all six fields Unworked, so each field
                // ends as the lowest of Unworked and that field in CW, phone and digital. Changing
                // the returned item never alters the stored mode items.
                StatusItem mixed = new StatusItem();

                // Each field is folded over CW, phone and digital in that order; since only a
                // lower value replaces the current one, the order does not change the outcome.
                if (cw.QslRcvdStatus < mixed.QslRcvdStatus)
                    mixed.QslRcvdStatus = cw.QslRcvdStatus;
                if (phone.QslRcvdStatus < mixed.QslRcvdStatus)
                    mixed.QslRcvdStatus = phone.QslRcvdStatus;
                if (digital.QslRcvdStatus < mixed.QslRcvdStatus)
                    mixed.QslRcvdStatus = digital.QslRcvdStatus;

                if (cw.EqslRcvdStatus < mixed.EqslRcvdStatus)
                    mixed.EqslRcvdStatus = cw.EqslRcvdStatus;
                if (phone.EqslRcvdStatus < mixed.EqslRcvdStatus)
                    mixed.EqslRcvdStatus = phone.EqslRcvdStatus;
                if (digital.EqslRcvdStatus < mixed.EqslRcvdStatus)
                    mixed.EqslRcvdStatus = digital.EqslRcvdStatus;

                if (cw.LotwRcvdStatus < mixed.LotwRcvdStatus)
                    mixed.LotwRcvdStatus = cw.LotwRcvdStatus;
                if (phone.LotwRcvdStatus < mixed.LotwRcvdStatus)
                    mixed.LotwRcvdStatus = phone.LotwRcvdStatus;
                if (digital.LotwRcvdStatus < mixed.LotwRcvdStatus)
                    mixed.LotwRcvdStatus = digital.LotwRcvdStatus;

                if (cw.QslSentStatus < mixed.QslSentStatus)
                    mixed.QslSentStatus = cw.QslSentStatus;
                if (phone.QslSentStatus < mixed.QslSentStatus)
                    mixed.QslSentStatus = phone.QslSentStatus;
                if (digital.QslSentStatus < mixed.QslSentStatus)
                    mixed.QslSentStatus = digital.QslSentStatus;

                if (cw.EqslSentStatus < mixed.EqslSentStatus)
                    mixed.EqslSentStatus = cw.EqslSentStatus;
                if (phone.EqslSentStatus < mixed.EqslSentStatus)
                    mixed.EqslSentStatus = phone.EqslSentStatus;
                if (digital.EqslSentStatus < mixed.EqslSentStatus)
                    mixed.EqslSentStatus = digital.EqslSentStatus;

                if (cw.LotwSentStatus < mixed.LotwSentStatus)
                    mixed.LotwSentStatus = cw.LotwSentStatus;
                if (phone.LotwSentStatus < mixed.LotwSentStatus)
                    mixed.LotwSentStatus = phone.LotwSentStatus;
                if (digital.LotwSentStatus < mixed.LotwSentStatus)
                    mixed.LotwSentStatus = digital.LotwSentStatus;

                return mixed;
            }
            private set { }
        }
        /// <summary>
        /// Cw, Digital and Phone are the only stored state here; every other property is computed
        /// from them on each read.
        /// </summary>
        [DataMember]
        public StatusItem Cw
        {
            // The setters replace a mode item outright; a null item would make the computed
            // properties and Merge throw when they read its fields.
            get { return cw; }
            set { cw = value; }
        }
        [DataMember]
        public StatusItem Digital
        {
            get { return digital; }
            set { digital = value; }
        }
        [DataMember]
        public StatusItem Phone
        {
            get { return phone; }
            set { phone = value; }
        }
        [DataMember]
        public bool Worked
        {
            get
            {
                // Only the folded QSL received and QSL sent states decide this, so eQSL and LoTW
                // states on their own leave it false. Mixed is rebuilt on each of the two reads.
                if ((Mixed.QslRcvdStatus == ReceivedStatusEnum.Unworked) && (Mixed.QslSentStatus == SentStatusEnum.Unworked))
                    return false;
                else
                    return true;
            }
            private set { }
        }
        #endregion Properties 
        #region Methods (1) 

        // Public Methods (1) 

        public void Merge(StatusFields inputFields)
        {
            // Each mode is merged into its own item by StatusItem.Merge, which keeps the lower
            // value per field; inputFields itself is left unchanged, and a null argument throws.
            this.phone.Merge(inputFields.phone);
            this.digital.Merge(inputFields.digital);
            this.cw.Merge(inputFields.cw);
        }

        #endregion Methods 

    }
}
