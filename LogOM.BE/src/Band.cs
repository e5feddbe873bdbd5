/*
 * Describes one band worked for an award entry: its name, the modes used on it and a StatusFields
 * summary that AwardStatistics fills by merging mode statuses. The methods search or filter the
 * mode list, and Worked is derived from that list rather than stored.
 */
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace LogOM.BE
{
	/// <summary>
	/// This class store information about the band
	/// </summary>
	[Serializable, DataContractAttribute(Namespace = "http//Log4OM/BE")]
	public class Band
	{
		//===========================================
		#region --- CTR ---

		public Band()
		{
		}

		#endregion
		//===========================================
		#region --- GET/SET ---

		#region Private Variables
        private string bandName = string.Empty;
		private Modes theModes = new Modes();
        private StatusFields workedStatus = new StatusFields();
		#endregion

		#region Public Properties
        [DataMember]
		public Modes TheModes
		{
			get { return this.theModes; }
			set { this.theModes = value; }
		}


        [DataMember]
		public string BandName
		{
			get { return this.bandName; }
			set { this.bandName = value; }
		}
        [DataMember]
        public bool Worked
        {
            get { return this.TheModes.Count > 0; }
            // The setter exists only so Worked can carry a DataMember. Assigned values, including
            // deserialized ones, are discarded, and Worked is always recomputed from TheModes.
            private set { }
        }
        [DataMember]
        public StatusFields WorkedStatus
        {
            get { return this.workedStatus; }
            set { this.workedStatus = value; }
        }
		#endregion

		#endregion

        public string GetModeNames()
        {
            string mode = string.Empty;

            foreach (Mode TheMode in this.theModes)
            {
                mode += TheMode.RadioModeName + ",";
            }

            // Each name gets a trailing comma and Trim only strips whitespace, so modes SSB and CW
            // give "SSB,CW," and a band without modes gives an empty string.
            return mode.Trim();
        }

        public Mode GetMode(string radioMode)
        {
            foreach (Mode TheMode in this.TheModes)
            {
                // Names are compared upper-cased and trimmed on both sides. A miss returns a new
                // Mode that is not attached to the band.
                if (TheMode.RadioModeName.ToUpper().Trim() == radioMode.ToUpper().Trim())
                {
                    return TheMode;
                }
            }

            // Not found return blank mode
            return new Mode();
        }

        public Modes GetModes(BandPlanEmissionTypeEnum emissionType)
        {
            Modes modes = new Modes();

            foreach (Mode TheMode in this.TheModes)
            {
                // Modes already in the result, as judged by Contains, are skipped, so a repeated
                // entry appears only once.
                if (TheMode.ModeType == emissionType && !modes.Contains(TheMode))
                {
                    modes.Add(TheMode);
                }
            }

            return modes;
        }

        public bool EmissionTypeWorked(BandPlanEmissionTypeEnum emissionType)
        {
            foreach (Mode TheMode in this.theModes)
            {
                // Both conditions are required: a mode of the requested type whose own Worked flag
                // is false does not count.
                if (TheMode.ModeType == emissionType && TheMode.Worked)
                {
                    return true;
                }
            }

            return false;
        }
	}
}
