namespace LogOM.BE
{
    /// <summary>
    /// Award status (Digimode, mixed, cw, phone)
    /// </summary>
    public class MissingAward
    {        
        /// <summary>
        /// Key identifies the award entry; GetByKey matches it exactly.
        /// </summary>
        private string key = string.Empty;
        /// <summary>
        /// The four status items start non-null, so callers can read them without checks. The class
        /// has no serialization attributes, unlike its neighbours.
        /// </summary>
        private StatusItem phone = new StatusItem();        
        private StatusItem cw = new StatusItem();        
        private StatusItem digital = new StatusItem();        
        private StatusItem mixed = new StatusItem();

        /// <summary>
        /// Initializes a new instance of the <see cref="MissingAward"/> class.
        /// </summary>
        public MissingAward()
        {
        }      

        #region Getter/Setter      

        /// <summary>
        /// Gets or sets the key.
        /// </summary>
        public string Key
        {
            get { return this.key; }
            set { this.key = value; }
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
