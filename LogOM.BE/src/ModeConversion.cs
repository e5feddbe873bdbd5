namespace LogOM.BE
{
    using System;
    using System.Runtime.Serialization;

    /// <summary>
    /// Qso modes conversion
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class ModeConversion : ICloneable
    {        
        /// <summary>
        /// Holds one mode under several naming schemes: V2 has a single mode, while V3 splits it
        /// into mode and submode.
        /// </summary>
        private string mode = string.Empty;        
        private string modeV2 = string.Empty;        
        private string modeV3 = string.Empty;        
        private string subModeV3 = string.Empty;

        /// <summary>
        /// Initializes a new instance of the <see cref="ModeConversion"/> class.
        /// </summary>
        public ModeConversion()
        {
        }      

        #region Getter/Setter

        /// <summary>
        /// Gets or sets the mode.
        /// </summary>
        /// <value>The mode.</value>
        [DataMember]
        public string Mode
        {
            get { return this.mode; }
            set { this.mode = value; }
        }

        /// <summary>
        /// Gets or sets the mode V2.
        /// </summary>
        /// <value>The mode V2.</value>
        [DataMember]
        public string ModeV2
        {
            get { return this.modeV2; }
            set { this.modeV2 = value; }
        }

        /// <summary>
        /// Gets or sets the mode V3.
        /// </summary>
        /// <value>The mode V3.</value>
        [DataMember]
        public string ModeV3
        {
            get { return this.modeV3; }
            set { this.modeV3 = value; }
        }

        /// <summary>
        /// Gets or sets the sub mode V3.
        /// </summary>
        /// <value>The sub mode V3.</value>
        [DataMember]
        public string SubModeV3
        {
            get { return this.subModeV3; }
            set { this.subModeV3 = value; }
        }        

        #endregion

        #region ICloneable Members

        /// <summary>
        /// Clone this instance.
        /// </summary>
        /// <returns>a Cloned ModeConversion.</returns>
        public object Clone()
        {
            // A shallow copy is enough because all fields are strings.
            return (ModeConversion)this.MemberwiseClone();
        }

        #endregion
    }
}
