namespace LogOM.BE
{
    using System;
    using System.Runtime.Serialization;

    /// <summary>
    /// Qso radio mode
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class Mode
    {        
        private string radioModeName = string.Empty;        
        private StatusFields workedStatus = new StatusFields();

        /// <summary>
        /// Initializes a new instance of the <see cref="Mode"/> class.
        /// </summary>
        /// <param name="mode">The mode.</param>
        public Mode(string mode)
        {
            this.radioModeName = mode;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Mode"/> class.
        /// </summary>
        public Mode()
        {
        }                

        #region Getter/Setter      

        /// <summary>
        /// Gets the type of the mode.
        /// </summary>
        /// <value>The type of the mode.</value>
        [DataMember]
        public BandPlanEmissionTypeEnum ModeType
        {
            private set { }

            get
            {
                // Phone is checked before Digital because the two sets are disjoint; CW is only
                // reached when the mode is neither.
                if (this.IsPhone)
                {
                    return BandPlanEmissionTypeEnum.PHONE;
                }
                else if (this.IsDigital)
                {
                    return BandPlanEmissionTypeEnum.DIGITAL;
                }
                else if (this.IsCW)
                {
                    return BandPlanEmissionTypeEnum.CW;
                }
                // Reached when the mode is none of the three, which with the rules below needs CW
                // to fail both earlier tests.
                return BandPlanEmissionTypeEnum.UNDEFINED;
            }
        }

        /// <summary>
        /// Gets a value indicating whether [is digital].
        /// </summary>
        /// <value><c>true</c> if [is digital]; otherwise, <c>false</c>.</value>
        [DataMember]
        public bool IsDigital
        {
            private set { }

            get 
            {
                // Anything not in the phone list and not CW counts as digital, including an empty
                // or unknown name. Comparisons are case-sensitive, so "ssb" is digital.
                if (this.radioModeName != "AM" && this.radioModeName != "SSB" && this.radioModeName != "FM" && this.radioModeName != "USB" && this.radioModeName != "LSB" && this.radioModeName != "CW")
                {
                    return true;
                }

                return false;
            }
        }

        /// <summary>
        /// Gets a value indicating whether this instance is CW.
        /// </summary>
        /// <value><c>true</c> if this instance is CW; otherwise, <c>false</c>.</value>
        [DataMember]
        public bool IsCW
        {
            private set { }

            get
            {
                if (this.radioModeName == "CW")
                {
                    return true;
                }

                return false;
            }
        }

        /// <summary>
        /// Gets a value indicating whether this instance is phone.
        /// </summary>
        /// <value><c>true</c> if this instance is phone; otherwise, <c>false</c>.</value>
        [DataMember]
        public bool IsPhone
        {
            private set { }

            get 
            {
                // Only these five exact upper-case names count as phone.
                if (this.radioModeName == "AM" || this.radioModeName == "SSB" || this.radioModeName == "FM" || this.radioModeName == "USB" || this.radioModeName == "LSB")
                {
                    return true;
                }

                return false;
            }
        }

        /// <summary>
        /// Gets or sets the name of the radio mode.
        /// </summary>
        /// <value>The name of the radio mode.</value>
        [DataMember]
        public string RadioModeName
        {
            get { return this.radioModeName; }
            set { this.radioModeName = value; }
        }

        /// <summary>
        /// Gets a value indicating whether this <see cref="Mode"/> is worked.
        /// </summary>
        /// <value><c>true</c> if worked; otherwise, <c>false</c>.</value>
        [DataMember]
        public bool Worked
        {
            private set { }

            // Worked only means a mode name is set; it does not look at WorkedStatus.
            get { return !string.IsNullOrEmpty(this.RadioModeName); }
        }

        /// <summary>
        /// Gets or sets the worked status.
        /// </summary>
        /// <value>The worked status.</value>
        [DataMember]
        public StatusFields WorkedStatus
        {
            get { return this.workedStatus; }
            set { this.workedStatus = value; }
        }

        #endregion        
    }
}
