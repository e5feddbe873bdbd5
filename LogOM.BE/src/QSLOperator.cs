/*
 * Holds one QSL manager record as a data contract object: operator and manager names, addresses,
 * via text, routing, message, comment and note, received markers, country and DXCC, and shipping
 * country and DXCC. Every field is text except the two flags and the route, and each sits behind a
 * plain get/set data member with no checks. CompareTo orders records by ShippingDxcc read as an
 * integer, highest first, with non-numeric values after all numeric ones. Sorting a list of these
 * therefore puts the highest shipping DXCC at the front.
 */
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace LogOM.BE
{
    /// <summary>
    /// One single QSL Manager
    /// </summary>
    [DataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class QSLOperator : IComparable
    {
        #region Private properties

        private bool requestQSL = false;
        private bool validated = false;
        private string operatorName = string.Empty;
        private string call = string.Empty;
        private string address = string.Empty;
        private string manager = String.Empty;
        /// <summary>
        /// A new manager routes through the bureau until another route is set.
        /// </summary>
        private QslRoute routing = QslRoute.Bureau;
        private string qslmsg = string.Empty;
        private string comment = string.Empty;
        private string note = string.Empty;
        private string qslVia = string.Empty;
        private string managerName = string.Empty;
        private string managerAddress = string.Empty;
        private string managerVia = string.Empty;
        private string country = string.Empty;
        /// <summary>
        /// Dxcc and Country are stored as text, and CompareTo does not use them because it looks
        /// only at the shipping DXCC.
        /// </summary>
        private string dxcc = string.Empty;
        private string qslRcvd = string.Empty;
        private string eqslRcvd = string.Empty;
        private string lotwRcvd = string.Empty;
        private string shippingCountry = string.Empty;
        /// <summary>
        /// ShippingDxcc is kept as text and parsed as a number only when comparing.
        /// </summary>
        private string shippingDxcc = string.Empty;
        #endregion

        /// <summary>
        /// Default constructor
        /// </summary>
        public QSLOperator()
        {

        }

        #region Methods

        /// <summary>
        /// The order is descending: a lower ShippingDxcc sorts after a higher one.
        /// </summary>
        public int CompareTo(object obj)
        {
            // An argument that is not a QSLOperator throws before the try block, so that exception
            // reaches the caller.
            QSLOperator qm = (QSLOperator)obj;
            try
            {
                // Text that is not numeric, or is empty, sorts after every numeric value, and such
                // values are equal to each other.
                int mine, theirs;
                // A failed parse leaves 0 in the out value, but the check below returns before
                // that 0 can be compared. A null string also fails to parse instead of throwing.
                bool mineOk = int.TryParse(this.shippingDxcc, out mine);
                bool theirsOk = int.TryParse(qm.ShippingDxcc, out theirs);
                // bool.CompareTo puts true after false. With this record at "abc" and the other at
                // "5", theirsOk.CompareTo(mineOk) compares true with false and gives 1, so this
                // record sorts after. With both values non-numeric it gives 0.
                if (!mineOk || !theirsOk)
                    return theirsOk.CompareTo(mineOk);
                // The result is the reverse of the usual integer order: with 100 here and 200 in
                // the other record it is 1, so 100 sorts after 200.
                if (mine < theirs)
                    return 1;
                // Two equal numbers, such as "7" and "007", compare as 0 because both parse to 7.
                if (mine == theirs)
                    return 0;
                else
                    return -1;
            }
            catch
            {
                // Any other failure, such as a null argument, falls back to -1.
                return -1;
            }
        }

        #endregion

        #region Properties

        /// <summary>
        /// The three received markers are free text, and nothing here limits them to set values.
        /// </summary>
        [DataMember]
        public string LotwRcvd
        {
            get { return lotwRcvd; }
            set { lotwRcvd = value; }
        }
        [DataMember]
        public string EqslRcvd
        {
            get { return eqslRcvd; }
            set { eqslRcvd = value; }
        }
        [DataMember]
        public string QslRcvd
        {
            get { return qslRcvd; }
            set { qslRcvd = value; }
        }
        [DataMember]
        public string Dxcc
        {
            get { return dxcc; }
            set { dxcc = value; }
        }
        [DataMember]
        public string Country
        {
            get { return country; }
            set { country = value; }
        }
        [DataMember]
        public string OperatorName
        {
            get { return operatorName; }
            set { operatorName = value; }
        }
        [DataMember]
        public string ManagerName
        {
            get { return managerName; }
            set { managerName = value; }
        }
        [DataMember]
        public bool RequestQSL
        {
            get { return requestQSL; }
            set { requestQSL = value; }
        }
        [DataMember]
        public bool Validated
        {
            get { return validated; }
            set { validated = value; }
        }
        [DataMember]
        public string ManagerAddress
        {
            get { return managerAddress; }
            set { managerAddress = value; }
        }
        [DataMember]
        public string ManagerVia
        {
            get { return managerVia; }
            set { managerVia = value; }
        }
        [DataMember]
        public string QslVia
        {
            get { return qslVia; }
            set { qslVia = value; }
        }
        [DataMember]
        public string Qslmsg
        {
            get { return qslmsg; }
            set { qslmsg = value; }
        }
        [DataMember]
        public string Comment
        {
            get { return comment; }
            set { comment = value; }
        }
        [DataMember]
        public string Note
        {
            get { return note; }
            set { note = value; }
        }
        [DataMember]
        public QslRoute Routing
        {
            get { return routing; }
            set { routing = value; }
        }
        [DataMember]
        public string Manager
        {
            get { return manager; }
            set { manager = value; }
        }
        [DataMember]
        public string Address
        {
            get { return address; }
            set { address = value; }
        }
        [DataMember]
        public string Call
        {
            get { return call; }
            set { call = value; }
        }
        /// <summary>
        /// Any text is accepted, null included. TryParse also allows surrounding spaces, so " 12 "
        /// compares the same as "12".
        /// </summary>
        [DataMember]
        public string ShippingDxcc
        {
            get { return shippingDxcc; }
            set { shippingDxcc = value; }
        }
        [DataMember]
        public string ShippingCountry
        {
            get { return shippingCountry; }
            set { shippingCountry = value; }
        }
        #endregion

    }
}
