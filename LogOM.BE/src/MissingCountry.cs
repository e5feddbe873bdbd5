namespace LogOM.BE
{
    /// <summary>
    /// Country (Dxcc) status
    /// </summary>
    public class MissingCountry
    {        
        /// <summary>
        /// The DXCC is held as a string, so it is compared as text, not as a number.
        /// </summary>
        private string dxcc = string.Empty;        
        private string countryName = string.Empty;        
        /// <summary>
        /// Each mode group has its own status item, created non-null. This class carries no
        /// DataContract attributes, so it is not part of the serialized contract.
        /// </summary>
        private StatusItem phone = new StatusItem();        
        private StatusItem cw = new StatusItem();        
        private StatusItem digital = new StatusItem();        
        private StatusItem mixed = new StatusItem();

        /// <summary>
        /// Initializes a new instance of the <see cref="MissingCountry"/> class.
        /// </summary>
        public MissingCountry()
        {
        }

        #region Getter/Setter      

        /// <summary>
        /// Gets or sets the name of the country.
        /// </summary>
        /// <value>The name of the country.</value>
        public string CountryName
        {
            get { return this.countryName; }
            set { this.countryName = value; }
        }

        /// <summary>
        /// Gets or sets the dxcc.
        /// </summary>
        /// <value>The dxcc.</value>
        public string Dxcc
        {
            get { return this.dxcc; }
            set { this.dxcc = value; }
        }

        /// <summary>
        /// Gets or sets the mixed.
        /// </summary>
        /// <value>The mixed.</value>
        public StatusItem Mixed
        {
            get { return this.mixed; }
            set { this.mixed = value; }
        }

        /// <summary>
        /// Gets or sets the phone.
        /// </summary>
        /// <value>The phone.</value>
        public StatusItem Phone
        {
            get { return this.phone; }
            set { this.phone = value; }
        }

        /// <summary>
        /// Gets or sets the cw.
        /// </summary>
        /// <value>The cw.</value>
        public StatusItem Cw
        {
            get { return this.cw; }
            set { this.cw = value; }
        }

        /// <summary>
        /// Gets or sets the digital.
        /// </summary>
        /// <value>The digital.</value>
        public StatusItem Digital
        {
            get { return this.digital; }
            set { this.digital = value; }
        }

        #endregion       
    }
}
