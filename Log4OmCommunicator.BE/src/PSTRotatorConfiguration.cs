using System;
using System.Runtime.Serialization;

namespace Log4OmCommunicator.BE
{
    /// <summary>
    /// A class used to save parameters for PST Rotator.
    /// </summary>
    [Serializable]
    [DataContract (Namespace = "http//Log4OmCommunicator/BE")]
    public class PSTRotatorConfiguration : ICloneable
    {
        #region Private Members

        /// <summary>
        /// The rotator features are all off by default, so a new configuration sends nothing until
        /// they are enabled.
        /// </summary>
        private bool runPstRotator = false;
        /// <summary>
        /// Radio number sent to the rotator. It starts at 1, not 0.
        /// </summary>
        private Int32 pstRotatorRadio = 1;
        private bool pstRotatorAzimuth = false;
        private bool pstRotatorCallsign = false;
        private bool pstRotatorFrequency = false;
        /// <summary>
        /// Default TCP port for the rotator link. Nothing here checks its range.
        /// </summary>
        private Int32 portPstRotator = 12040;

        #endregion

        #region Constructor

        #endregion

        #region Properties

        /// <summary>
        /// Gets or sets the PST rotator radio.
        /// </summary>
        /// <value>
        /// The PST rotator radio.
        /// </value>
        [DataMember]
        public Int32 PstRotatorRadio
        {
            get { return pstRotatorRadio; }
            set { pstRotatorRadio = value; }
        }
        
        /// <summary>
        /// Gets or sets a value indicating whether [PST rotator frequency].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [PST rotator frequency]; otherwise, <c>false</c>.
        /// </value>
        [DataMember]
        public bool PstRotatorFrequency
        {
            get { return pstRotatorFrequency; }
            set { pstRotatorFrequency = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether [PST rotator callsign].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [PST rotator callsign]; otherwise, <c>false</c>.
        /// </value>
        [DataMember]
        public bool PstRotatorCallsign
        {
            get { return pstRotatorCallsign; }
            set { pstRotatorCallsign = value; }
        }

        
        /// <summary>
        /// Gets or sets a value indicating whether [PST rotator azimuth].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [PST rotator azimuth]; otherwise, <c>false</c>.
        /// </value>
        [DataMember]
        public bool PstRotatorAzimuth
        {
            get { return pstRotatorAzimuth; }
            set { pstRotatorAzimuth = value; }
        }

        /// <summary>
        /// Gets or sets the port PST rotator.
        /// </summary>
        /// <value>
        /// The port PST rotator.
        /// </value>
        [DataMember]
        public Int32 PortPstRotator
        {
            get { return portPstRotator; }
            set { portPstRotator = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether [run PST rotator].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [run PST rotator]; otherwise, <c>false</c>.
        /// </value>
        [DataMember]
        public bool RunPstRotator
        {
            get { return runPstRotator; }
            set { runPstRotator = value; }
        }

        #endregion

        #region Public Members

        /// <summary>
        /// Creates a new object that is a copy of the current instance.
        /// </summary>
        /// <returns>
        /// A new object that is a copy of this instance.
        /// </returns>
        public object Clone ()
        {
            // Every field is a value type, so this shallow copy is fully independent of the
            // original.
            return this.MemberwiseClone () as PSTRotatorConfiguration;
        }

        #endregion

    }
}
