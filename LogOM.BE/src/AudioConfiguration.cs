using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace LogOM.BE
{
	/// <summary>
    /// Class used to define the audio configuration of Log4OM Voice Keyer
	/// </summary>
    [Serializable, DataContractAttribute(Namespace = "http//Log4OM/BE")]
	public class AudioConfiguration : System.ICloneable 
	{
		//===========================================
		#region --- CTR ---

		/// <summary>
		/// Constructor
		/// </summary>
		public AudioConfiguration()
        {
		}

		#endregion
		//===========================================
		#region --- GET/SET ---

		#region Private Variables
        private string micInFromRadio = string.Empty;
        /// <summary>
        /// Device names default to empty and the matching ids default to -1, so a configuration
        /// that has never been set up holds no device name and no device id.
        /// </summary>
        private string speakerToRadio = string.Empty;
        private string callsignRecDevice = string.Empty;
        private string callsignPlayDevice = string.Empty;
        private int callsignPlayDeviceId = -1;
        private int micInFromRadioId = -1;
        private int speakerToRadioId = -1;
        private int callsignRecDeviceId = -1;
        /// <summary>
        /// The dictionary is created with the object, but the serializer or a caller can replace it
        /// through the setter, so it may be null after assignment.
        /// </summary>
        private Dictionary<int, string> audioFileDictionary = new Dictionary<int, string>();
		#endregion

		#region Public Properties
        
		/// <summary>
        /// Stored audio file dictionary
		/// </summary>
        [DataMember]
        public Dictionary<int, string> AudioFileDictionary
        {
            get { return this.audioFileDictionary; }
            set { this.audioFileDictionary = value; }
        }
        /// <summary>
        /// Sound card UID used to playback callsign
        /// </summary>
        [DataMember]
        public int CallsignPlayDeviceId
        {
            get { return this.callsignPlayDeviceId; }
            set { this.callsignPlayDeviceId = value; }
        }
        /// <summary>
        /// Sound card used to playback messages on TX
        /// </summary>
        [DataMember]
        public string CallsignPlayDevice
        {
            get { return this.callsignPlayDevice; }
            set { this.callsignPlayDevice = value; }
        }
        /// <summary>
        /// Sound card UID to record callsign
        /// </summary>
        [DataMember]
        public int CallsignRecDeviceId
        {
            get { return this.callsignRecDeviceId; }
            set { this.callsignRecDeviceId = value; }
        }
        /// <summary>
        /// Sound card UID used to playback on TX
        /// </summary>
        [DataMember]
        public int SpeakerToRadioId
        {
            get { return this.speakerToRadioId; }
            set { this.speakerToRadioId = value; }
        }
        /// <summary>
        /// Sound card UID to capture on RX
        /// </summary>
        [DataMember]
        public int MicInFromRadioId
        {
            get { return this.micInFromRadioId; }
            set { this.micInFromRadioId = value; }
        }
        /// <summary>
        /// Sound card used to record new callsign
        /// </summary>
        [DataMember]
        public string CallsignRecDevice
        {
            get { return this.callsignRecDevice; }
            set { this.callsignRecDevice = value; }
        }
        /// <summary>
        /// Sound card used to playback on TX
        /// </summary>
        [DataMember]
        public string SpeakerToRadio
        {
            get { return this.speakerToRadio; }
            set { this.speakerToRadio = value; }
        }
        /// <summary>
        /// Sound card used to capture on RX
        /// </summary>
        [DataMember]
        public string MicInFromRadio
        {
            get { return this.micInFromRadio; }
            set { this.micInFromRadio = value; }
        }
		#endregion

		#endregion
		//===========================================
		#region --- METHODS ---

		public object Clone() 
		{
            // MemberwiseClone copies the device names and ids and would share the dictionary
            // reference with the source.
            AudioConfiguration cloned = (AudioConfiguration)this.MemberwiseClone();
            // The clone gets its own copy of the dictionary, so stored audio files are carried
            // over without sharing the source's dictionary.
            cloned.audioFileDictionary = this.audioFileDictionary == null
                ? new Dictionary<int, string>()
                : new Dictionary<int, string>(this.audioFileDictionary);

            return cloned;
		}

		#endregion
	}
}
