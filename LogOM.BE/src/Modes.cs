using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace LogOM.BE
{
    /// <summary>
    /// Collection of Mode objects
    /// </summary>
    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class Modes : List<Mode>
    {
        /// <summary>
        /// Default constructor
        /// </summary>
        public Modes()
        {

        }

        /// <summary>
        /// The lookup is case-sensitive and exact.
        /// </summary>
        public Mode GetByModeName(string modeName)
        {
           foreach (Mode mode in this)
           {
              // When nothing matches, a new Mode is returned instead of null, so callers cannot
              // tell "not found" apart from a default mode.
              if (mode.RadioModeName == modeName)
                 return mode;
           }
           //If not found, return empty mode
           return new Mode();
        }

        #region Functions

        /// <summary>
        /// Returns the mode type for the mode name
        /// </summary>
        /// <param name="radioModeName"></param>
        /// <returns></returns>
        public BandPlanEmissionTypeEnum GetModeTypeByName(string radioModeName)
        {
            // A null name throws here. The comparison ignores case.
            if (radioModeName.ToUpper() == "CW")
                return BandPlanEmissionTypeEnum.CW;
            
            if (radioModeName.ToUpper() == "SSB" ||
                radioModeName.ToUpper() == "FM" ||
                radioModeName.ToUpper() == "PHONE" ||
                radioModeName.ToUpper() == "USB" ||
                radioModeName.ToUpper() == "LSB")
                return BandPlanEmissionTypeEnum.PHONE;
            
            // Any name that is not CW or phone counts as digital, including empty and unknown
            // names.
            return BandPlanEmissionTypeEnum.DIGITAL;
        }

        /// <summary>
        /// Returns true if the given emission type was worked.
        /// </summary>
        /// <param name="emissionType"></param>
        /// <returns></returns>
        public bool EmissionTypeWorked(BandPlanEmissionTypeEnum emissionType)
        {
            // This tests the mode type and the Worked flag.
            foreach (Mode mode in this)
            {
                if (mode.ModeType == emissionType && mode.Worked)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Returns true if a digital mode was worked.
        /// </summary>
        /// <returns></returns>
        public bool WorkedDigital()
        {
            foreach (Mode mode in this)
            {
                if (mode.IsDigital && mode.Worked)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Returns true if a phone mode was worked.
        /// </summary>
        /// <returns></returns>
        public bool WorkedPhone()
        {
            foreach (Mode mode in this)
            {
                if (mode.IsPhone && mode.Worked)
                    return true;
            }
            return false;
        }
        /// <summary>
        /// Returns true if a CW mode was worked.
        /// </summary>
        /// <returns></returns>
        public bool WorkedCW()
        {
            foreach (Mode mode in this)
            {
                if (mode.IsCW && mode.Worked)
                    return true;
            }
            return false;
        }

        public StatusFields WorkedStatus
        {
            get
            {
                // The result starts empty and merges each mode's status in turn, so an empty
                // collection gives a fresh StatusFields.
                StatusFields status = new StatusFields();
                foreach (Mode mode in this)
                {
                    status.Merge(mode.WorkedStatus);
                }
                return status;
            }
        }

        #endregion
    }
}
