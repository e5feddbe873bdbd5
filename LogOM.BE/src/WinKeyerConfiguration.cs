using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Xml.Serialization;

namespace LogOM.BE
{
    /// <summary>
    /// Contains the Winkeyer configuration
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class WinKeyerConfiguration : ICloneable
    {
        /// <summary>
        /// Defaults for a new configuration; loaded objects keep only stored values, as field
        /// initializers don't run on deserialization.
        /// </summary>
        private bool autoConnect = false;
        private bool keepOnTop = false;
        private string comPort = string.Empty;
        /// <summary>
        /// Held separately from the WK_Speed register byte; nothing here keeps the two in step.
        /// </summary>
        private double wordsPerMinute = 18;
        private byte wK_ModeReg = 0x46;
        private byte wK_Speed = 10;
        private byte wK_Sidetone = 5;
        /// <summary>
        /// Byte registers accept 0 to 255; the narrower ranges in the summaries below are not
        /// enforced here.
        /// </summary>
        private byte wK_Weight = (byte)50;
        private byte wK_LeadIn = 0x00;
        private byte wK_Tail = 0x00;
        private byte wK_WpmMin = (byte)5;
        /// <summary>
        /// Nothing here checks that WK_WpmMin stays below WK_WpmMax.
        /// </summary>
        private byte wK_WpmMax = (byte)20;
        private byte wK_X2mode = 0x00;
        private byte wK_Kcomp = 0x00;
        private byte wK_Farns = 0x00;
        private byte wK_SampAdj = (byte)50;
        private byte wK_DitDahRatio = (byte)50;
        private byte wK_PinCfg = 0x06;
        private byte wK_X1mode = 0xFF;
        /// <summary>
        /// Can become null if a stored document omits the member, since initializers are skipped
        /// then.
        /// </summary>
        private List<string> wkMacros = new List<string>();

        public WinKeyerConfiguration()
        { }

        /// <summary>
        /// The clone gets its own copy of the WkMacros list, so editing macros on one leaves the
        /// other alone.
        /// </summary>
        public object Clone()
        {
            WinKeyerConfiguration cloned = (WinKeyerConfiguration)this.MemberwiseClone();
            cloned.wkMacros = this.wkMacros == null ? null : new List<string>(this.wkMacros);
            return cloned;
        }

        /// <summary>
        /// Flag to keep the box on top 
        /// </summary>
        [DataMember]
        public bool KeepOnTop
        {
            get { return keepOnTop; }
            set { keepOnTop = value; }
        }

        /// <summary>
        /// The macros inserted
        /// </summary>
        [DataMember]
        public List<string> WkMacros
        {
            get { return wkMacros; }
            set { wkMacros = value; }
        }

        /// <summary>
        /// Set the speed of the Winkeyer
        /// </summary>
        [DataMember]
        public double WordsPerMinute
        {
            get { return wordsPerMinute; }
            set { wordsPerMinute = value; }
        }

        /// <summary>
        /// Autoconnect flag to start the Winkeyer when the application starts
        /// </summary>
        [DataMember]
        public bool AutoConnect
        {
            get { return autoConnect; }
            set { autoConnect = value; }
        }

        /// <summary>
        /// The com port number
        /// </summary>
        [DataMember]
        public string ComPort
        {
            get { return comPort; }
            set { comPort = value; }
        }

        /// <summary>
        /// Mode register of the WinKeyer
        /// </summary>
        [DataMember]
        public byte WK_ModeReg
        {
            get { return wK_ModeReg; }
            set { wK_ModeReg = value; }
        }

        /// <summary>
        /// Speed of the Winkeyer
        /// </summary>
        [DataMember]
        public byte WK_Speed
        {
            get { return wK_Speed; }
            set { wK_Speed = value; }
        }

        /// <summary>
        /// Sidetone register (from 0 to 10)
        /// </summary>
        [DataMember]
        public byte WK_Sidetone
        {
            get { return wK_Sidetone; }
            set { wK_Sidetone = value; }
        }

        /// <summary>
        /// Weight register (from 10 to 90)
        /// </summary>
        [DataMember]
        public byte WK_Weight
        {
            get { return wK_Weight; }
            set { wK_Weight = value; }
        }

        /// <summary>
        /// LeadIn register (from 0 to 250)
        /// </summary>
        [DataMember]
        public byte WK_LeadIn
        {
            get { return wK_LeadIn; }
            set { wK_LeadIn = value; }
        }

        /// <summary>
        /// Tail register (from 0 to 250)
        /// </summary>
        [DataMember]
        public byte WK_Tail
        {
            get { return wK_Tail; }
            set { wK_Tail = value; }
        }

        /// <summary>
        /// Min WPM register
        /// </summary>
        [DataMember]
        public byte WK_WpmMin
        {
            get { return wK_WpmMin; }
            set { wK_WpmMin = value; }
        }

        /// <summary>
        /// MAx WPM register
        /// </summary>
        [DataMember]
        public byte WK_WpmMax
        {
            get { return wK_WpmMax; }
            set { wK_WpmMax = value; }
        }

        /// <summary>
        /// X2 register
        /// </summary>
        [DataMember]
        public byte WK_X2mode
        {
            get { return wK_X2mode; }
            set { wK_X2mode = value; }
        }

        /// <summary>
        /// Keying compensation register
        /// </summary>
        [DataMember]
        public byte WK_Kcomp
        {
            get { return wK_Kcomp; }
            set { wK_Kcomp = value; }
        }

        /// <summary>
        /// Farnsworth register
        /// </summary>
        [DataMember]
        public byte WK_Farns
        {
            get { return wK_Farns; }
            set { wK_Farns = value; }
        }

        /// <summary>
        /// Time constant averaging adjustment
        /// </summary>
        [DataMember]
        public byte WK_SampAdj
        {
            get { return wK_SampAdj; }
            set { wK_SampAdj = value; }
        }

        /// <summary>
        /// Ratio between the dit and dah
        /// </summary>
        [DataMember]
        public byte WK_DitDahRatio
        {
            get { return wK_DitDahRatio; }
            set { wK_DitDahRatio = value; }
        }

        /// <summary>
        /// Configuration Pin of the keyer
        /// </summary>
        [DataMember]
        public byte WK_PinCfg
        {
            get { return wK_PinCfg; }
            set { wK_PinCfg = value; }
        }

        /// <summary>
        /// X1 winkeyer mode
        /// </summary>
        [DataMember]
        public byte WK_X1mode
        {
            get { return wK_X1mode; }
            set { wK_X1mode = value; }
        }

    }
}
