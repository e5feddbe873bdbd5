namespace LogOM.BE
{
    using System;
    using System.Runtime.Serialization;

    /// <summary>
    /// An IOTA information
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class MissingIota
    {
        /// <summary>
        /// The string IotaGroup is the lookup key used by MissingIotas; Group holds the group
        /// object itself. The property named IotaGroup hides the type name of the same name inside
        /// this class.
        /// </summary>
        private string iotaGroup = string.Empty;        
        private IotaGroup group = new IotaGroup();        
        /// <summary>
        /// Per-mode status items start non-null and are serialized with the group.
        /// </summary>
        private StatusItem phone = new StatusItem();        
        private StatusItem cw = new StatusItem();        
        private StatusItem digital = new StatusItem();        
        private StatusItem mixed = new StatusItem();

        /// <summary>
        /// Initializes a new instance of the <see cref="MissingIota"/> class.
        /// </summary>
        public MissingIota()
        {
        }        

        #region Getter/Setter      

        /// <summary>
        /// Gets or sets the iota group.
        /// </summary>
        /// <value>The iota group.</value>
        [DataMember]
        public string IotaGroup
        {
            get { return this.iotaGroup; }
            set { this.iotaGroup = value; }
        }

        /// <summary>
        /// Gets or sets the group.
        /// </summary>
        /// <value>The group.</value>
        [DataMember]
        public IotaGroup Group
        {
            get { return this.group; }
            set { this.group = value; }
        }

        /// <summary>
        /// Gets or sets the mixed.
        /// </summary>
        /// <value>The mixed.</value>
        [DataMember]
        public StatusItem Mixed
        {
            get { return this.mixed; }
            set { this.mixed = value; }
        }

        /// <summary>
        /// Gets or sets the phone.
        /// </summary>
        /// <value>The phone.</value>
        [DataMember]
        public StatusItem Phone
        {
            get { return this.phone; }
            set { this.phone = value; }
        }

        /// <summary>
        /// Gets or sets the cw.
        /// </summary>
        /// <value>The cw.</value>
        [DataMember]
        public StatusItem Cw
        {
            get { return this.cw; }
            set { this.cw = value; }
        }

        /// <summary>
        /// Gets or sets the digital.
        /// </summary>
        /// <value>The digital.</value>
        [DataMember]
        public StatusItem Digital
        {
            get { return this.digital; }
            set { this.digital = value; }
        }

        #endregion     
    }
}
