/*
 * Pairs a locator string with a band, a mode, three received flags and four integer corner values.
 * Every member is a serializable data member with a plain getter and setter and no logic.
 */
namespace LogOM.BE
{
    using System;
    using System.Runtime.Serialization;

    /// <summary>
    /// A Locator information
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class LocatorEntity
    {
        private string locator = string.Empty;        
        /// <summary>
        /// LocatorEntities.GetLocatorsFiltered matches Band and Mode by exact, case-sensitive
        /// equality, so they must be stored in the same form the filter is given.
        /// </summary>
        private string band = string.Empty;        
        private string mode = string.Empty;        
        /// <summary>
        /// The three received flags are independent. Nothing here derives one from another or from
        /// the locator.
        /// </summary>
        private bool qslRcvd = false;        
        private bool eqslRcvd = false;        
        private bool lotwRcvd = false;        
        /// <summary>
        /// The four corner values start at 0, and this class neither checks them nor links them to
        /// each other or to the locator.
        /// </summary>
        private int topLeft = 0;        
        private int topRight = 0;        
        private int bottomLeft = 0;        
        private int bottomRight = 0;

        public LocatorEntity()
        {
        }

        #region Getter/Setter        

        [DataMember]
        public int BottomRight
        {
            get { return this.bottomRight; }
            set { this.bottomRight = value; }
        }

        [DataMember]
        public int BottomLeft
        {
            get { return this.bottomLeft; }
            set { this.bottomLeft = value; }
        }

        [DataMember]
        public int TopRight
        {
            get { return this.topRight; }
            set { this.topRight = value; }
        }

        [DataMember]
        public int TopLeft
        {
            get { return this.topLeft; }
            set { this.topLeft = value; }
        }

        [DataMember]
        public string Mode
        {
            get { return this.mode; }
            set { this.mode = value; }
        }

        [DataMember]
        public bool LotwRcvd
        {
            get { return this.lotwRcvd; }
            set { this.lotwRcvd = value; }
        }

        [DataMember]
        public bool EqslRcvd
        {
            get { return this.eqslRcvd; }
            set { this.eqslRcvd = value; }
        }

        [DataMember]
        public bool QslRcvd
        {
            get { return this.qslRcvd; }
            set { this.qslRcvd = value; }
        }

        [DataMember]
        public string Band
        {
            get { return this.band; }
            set { this.band = value; }
        }

        [DataMember]
        public string Locator
        {
            get { return this.locator; }
            set { this.locator = value; }
        }

        #endregion
    }
}
