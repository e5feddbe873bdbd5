using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using LogOM.Common;

namespace LogOM.BE
{
	/// <summary>
    /// Class that define statistics for a specific 
	/// </summary>
    [Serializable, CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class AwardStatistics : List<AwardStatistic>
	{
		//===========================================
		#region --- CTR ---

		public AwardStatistics(Dictionary<string, string> keys)
		{
            // For each key received add an element to list
            foreach (KeyValuePair<string, string> kvp in keys)
            {
                // AwardStatistic element
                AwardStatistic element = new AwardStatistic();

                // Set key and description
                element.Key = kvp.Key.ToUpper().Trim();
                // The key is normalised here the same way as in AddKeyBand, so the keys passed to
                // this constructor will match later updates.
                element.Description = kvp.Value;

                // Add to object list
                this.Add(element);
            }
		}

		#endregion
		//===========================================
		#region --- METHODS ---

        public void AddKeyBand(string newBand, string newMode, string qslRcvd, string eqslRcvd, string lotwRcvd, string qslSent, string eqslSent, string lotwSent, string key, SubmissionStatusEnum qslSubmissionStatus, Dictionary<string, string> keyList = null)
        {
            // Loop through list of AwardStats to find key
            try
            {
                // Standardize key
                key = key.ToUpper().Trim();

                // If key already exists
                for (int i = 0; i < this.Count; i++)
                {
                    // If key is found
                    if (this[i].Key == key)
                    {
                        // The keyList argument can only set Valid to true, never back to false,
                        // and it is checked only when the key already exists. A newly added key
                        // keeps Valid false.
                        if (keyList != null)
                        {
                            if (keyList.ContainsKey(key))
                            {
                                this[i].Valid = true;
                            }
                        }

                        // For each band if key found
                        foreach (Band TheBand in this[i].TheBands)
                        {
                            // If band is worked
                            if (TheBand.BandName == newBand)
                            {
                                // For each mode
                                foreach (Mode TheMode in TheBand.TheModes)
                                {
                                    // If mode worked
                                    if (TheMode.RadioModeName == newMode)
                                    {
                                        // Update mode worked status

                                        if (TheMode.IsPhone)
                                        {
                                            // A mode can be phone, CW and digital at once, and
                                            // each category it belongs to is updated separately.
                                            AwardStatistics.CalculateStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, TheMode.WorkedStatus.Phone);
                                        }

                                        if (TheMode.IsCW)
                                        {
                                            AwardStatistics.CalculateStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, TheMode.WorkedStatus.Cw);
                                        }

                                        if (TheMode.IsDigital)
                                        {
                                            AwardStatistics.CalculateStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, TheMode.WorkedStatus.Digital);
                                        }

                                        // Merge status with band plan
                                        TheBand.WorkedStatus.Merge(TheMode.WorkedStatus);

                                        // Merge status with specific entity
                                        this[i].WorkedStatus.Merge(TheBand.WorkedStatus);

                                        // End method
                                        return;
                                    }
                                }

                                // Add new mode
                                Mode newMod = new Mode(newMode);

                                // Mode already worked
                                if (newMod.IsPhone)
                                {
                                    AwardStatistics.CalculateStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, newMod.WorkedStatus.Phone);
                                }

                                if (newMod.IsCW)
                                {
                                    AwardStatistics.CalculateStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, newMod.WorkedStatus.Cw);
                                }

                                if (newMod.IsDigital)
                                {
                                    AwardStatistics.CalculateStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, newMod.WorkedStatus.Digital);
                                }
                                
                                // Add mode to band
                                TheBand.TheModes.Add(newMod);

                                // Merge status with band plan
                                TheBand.WorkedStatus.Merge(newMod.WorkedStatus);

                                // Merge status with specific entity
                                this[i].WorkedStatus.Merge(TheBand.WorkedStatus);

                                // End method
                                return;
                            }
                        }

                        // Add new band for item found
                        Band newBnd = new Band();
                        // Bands are compared case-sensitively in this method, unlike the lookups
                        // elsewhere, so "20m" and "20M" end up as two separate bands.
                        newBnd.BandName = newBand;

                        // Add Mode to Band
                        Mode newMo = new Mode(newMode);

                        // Mode already worked
                        if (newMo.IsPhone)
                        {
                            AwardStatistics.CalculateStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, newMo.WorkedStatus.Phone);
                        }

                        if (newMo.IsCW)
                        {
                            AwardStatistics.CalculateStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, newMo.WorkedStatus.Cw);
                        }

                        if (newMo.IsDigital)
                        {
                            AwardStatistics.CalculateStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, newMo.WorkedStatus.Digital);
                        }

                        // Add mode to band
                        newBnd.TheModes.Add(newMo);

                        // Add band to item
                        this[i].TheBands.Add(newBnd);

                        // Merge status with band plan
                        newBnd.WorkedStatus.Merge(newMo.WorkedStatus);

                        // Merge status with specific entity
                        this[i].WorkedStatus.Merge(newBnd.WorkedStatus);

                        // End method
                        return;
                    }
                }

                // Add new key if not found
                if (true)
                {
                    // Locals
                    AwardStatistic newKeyToAdd = new AwardStatistic();
                    // The key was normalised at the top of this method, so it matches the keys set
                    // in the constructor.
                    newKeyToAdd.Key = key;
                    // A key that is not in the constructor's dictionary gets a placeholder
                    // description.
                    newKeyToAdd.Description = "New Description";

                    // Add new band
                    Band newBnd = new Band();
                    newBnd.BandName = newBand;

                    // Add Mode to Band
                    Mode newMo = new Mode();
                    // The name is assigned directly instead of going through the Mode(string)
                    // constructor used in the other branches.
                    newMo.RadioModeName = newMode;

                    // Update all worked status fields for the mode just added

                    // Mode already worked
                    if (newMo.IsPhone)
                    {
                        AwardStatistics.CalculateStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, newMo.WorkedStatus.Phone);
                    }

                    if (newMo.IsCW)
                    {
                        AwardStatistics.CalculateStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, newMo.WorkedStatus.Cw);
                    }

                    if (newMo.IsDigital)
                    {
                        AwardStatistics.CalculateStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, newMo.WorkedStatus.Digital);
                    }

                    // Add worked mode to AwardStatistic
                    newBnd.TheModes.Add(newMo);

                    // Add worked band to AwardStatistic
                    newKeyToAdd.TheBands.Add(newBnd);

                    // Merge status with band plan
                    newBnd.WorkedStatus.Merge(newMo.WorkedStatus);

                    // Merge status with specific entity
                    newKeyToAdd.WorkedStatus.Merge(newBnd.WorkedStatus);

                    // Add to object
                    this.Add(newKeyToAdd);
                }
            }
            catch (Exception e)
            {
                // Any failure is only logged and the update is dropped, so the statistics may not
                // include this contact. A null band or mode, for example, gives an exception that
                // is only logged.
                LogWriter.Write("newBand: " + newBand + "; newMode: " + newMode + "; qslRcvd: " + qslRcvd + "; eqslRcvd: " + eqslRcvd + "; lotwRcvd: " + lotwRcvd + "; qslSent: " + qslSent + "; eqslSent: " + eqslSent + "; lotwSent: " + lotwSent + "; key: " + key + "; qslSubmissionStatus: " + qslSubmissionStatus.ToString(), e);
            }              
        }

        /// <summary>
        /// Each status field keeps the lowest enum value it has seen across contacts. A contact can
        /// only move a field to a smaller value, so the result does not depend on the order the
        /// contacts arrive in.
        /// </summary>
        private static void CalculateStatus(string qslRcvd, string eqslRcvd, string lotwRcvd, string qslSent, string eqslSent, string lotwSent, SubmissionStatusEnum qslSubmissionStatus, StatusItem status)
        {
            // QSL Received Status
            switch (qslRcvd)
            {
                case "V":

                    // Adjust received status
                    ReceivedStatusEnum received1 = ReceivedStatusEnum.Verified;
                    if (received1 < status.QslRcvdStatus)
                    {
                        status.QslRcvdStatus = received1;
                    }

                    break;

                case "Y":

                    // Adjust received status
                    ReceivedStatusEnum received2 = ReceivedStatusEnum.Confirmed;

                    // Upload as XQSLSENT
                    if (qslSubmissionStatus == SubmissionStatusEnum.Submitted)
                    {
                        // A confirmed paper QSL whose submission status is Submitted is recorded
                        // as Submitted instead of Confirmed.
                        received2 = ReceivedStatusEnum.Submitted;
                    }

                    if (received2 < status.QslRcvdStatus)
                    {
                        status.QslRcvdStatus = received2;
                    }

                    break;

                case "R":

                    // Adjust received status
                    ReceivedStatusEnum received3 = ReceivedStatusEnum.Requested;
                    if (received3 < status.QslRcvdStatus)
                    {
                        status.QslRcvdStatus = received3;
                    }
                    break;

                case "N":
                // "N" and the empty string both count as merely worked. A null value or any other
                // code matches no case and leaves the status unchanged.
                case "":

                    // Adjust received status
                    ReceivedStatusEnum received4 = ReceivedStatusEnum.Worked;
                    if (received4 < status.QslRcvdStatus)
                    {
                        status.QslRcvdStatus = received4;
                    }

                    break;

                case "I":

                    // Adjust received status
                    ReceivedStatusEnum received5 = ReceivedStatusEnum.Invalid;
                    if (received5 < status.QslRcvdStatus)
                    {
                        status.QslRcvdStatus = received5;
                    }

                    break;
            }

            // eQSL Received Status
            switch (eqslRcvd)
            {
                case "V":

                    // Adjust received status
                    ReceivedStatusEnum eqslReceived1 = ReceivedStatusEnum.Verified;
                    if (eqslReceived1 < status.EqslRcvdStatus)
                    {
                        status.EqslRcvdStatus = eqslReceived1;
                    }

                    break;

                case "Y":

                    // Adjust received status
                    ReceivedStatusEnum eqslReceived2 = ReceivedStatusEnum.Confirmed;
                    if (eqslReceived2 < status.EqslRcvdStatus)
                    {
                        status.EqslRcvdStatus = eqslReceived2;
                    }

                    break;

                case "R":

                    // Adjust received status
                    ReceivedStatusEnum eqslReceived3 = ReceivedStatusEnum.Requested;
                    if (eqslReceived3 < status.EqslRcvdStatus)
                    {
                        status.EqslRcvdStatus = eqslReceived3;
                    }

                    break;

                case "N":
                case "":

                    // Adjust received status
                    ReceivedStatusEnum eqslReceived4 = ReceivedStatusEnum.Worked;
                    if (eqslReceived4 < status.EqslRcvdStatus)
                    {
                        status.EqslRcvdStatus = eqslReceived4;
                    }

                    break;

                case "I":

                    // Adjust received status
                    ReceivedStatusEnum eqslReceived5 = ReceivedStatusEnum.Invalid;
                    if (eqslReceived5 < status.EqslRcvdStatus)
                    {
                        status.EqslRcvdStatus = eqslReceived5;
                    }

                    break;
            }

            // LOTW Received Status
            switch (lotwRcvd)
            {
                case "V":

                    // Adjust received status
                    ReceivedStatusEnum lotwReceived1 = ReceivedStatusEnum.Verified;
                    if (lotwReceived1 < status.LotwRcvdStatus)
                    {
                        status.LotwRcvdStatus = lotwReceived1;
                    }

                    break;

                case "Y":

                    // Adjust received status
                    ReceivedStatusEnum lotwReceived2 = ReceivedStatusEnum.Verified;
                    if (lotwReceived2 < status.LotwRcvdStatus)
                    {
                        status.LotwRcvdStatus = lotwReceived2;
                    }

                    break;

                case "R":

                    // Adjust received status
                    ReceivedStatusEnum lotwReceived3 = ReceivedStatusEnum.Requested;
                    if (lotwReceived3 < status.LotwRcvdStatus)
                    {
                        status.LotwRcvdStatus = lotwReceived3;
                    }

                    break;

                case "N":
                case "":

                    // Adjust received status
                    ReceivedStatusEnum lotwReceived4 = ReceivedStatusEnum.Worked;
                    if (lotwReceived4 < status.LotwRcvdStatus)
                    {
                        status.LotwRcvdStatus = lotwReceived4;
                    }
                    break;

                case "I":

                    // Adjust received status
                    ReceivedStatusEnum lotwReceived5 = ReceivedStatusEnum.Invalid;
                    if (lotwReceived5 < status.LotwRcvdStatus)
                    {
                        status.LotwRcvdStatus = lotwReceived5;
                    }

                    break;
            }

            // QSL Sent status
            switch (qslSent)
            {
                case "Y":

                    // Adjust sent status
                    SentStatusEnum sent1 = SentStatusEnum.Sent;
                    if (sent1 < status.QslSentStatus)
                    {
                        status.QslSentStatus = sent1;
                    }

                    break;

                case "Q":

                    // Adjust sent status
                    SentStatusEnum sent2 = SentStatusEnum.Queued;
                    if (sent2 < status.QslSentStatus)
                    {
                        status.QslSentStatus = sent2;
                    }

                    break;

                case "R":

                    // Adjust sent status
                    SentStatusEnum sent3 = SentStatusEnum.Requested;
                    if (sent3 < status.QslSentStatus)
                    {
                        status.QslSentStatus = sent3;
                    }

                    break;

                case "N":

                    // Adjust sent status
                    SentStatusEnum sent4 = SentStatusEnum.NotSent;
                    if (sent4 < status.QslSentStatus)
                    {
                        status.QslSentStatus = sent4;
                    }

                    break;

                // An unknown sent code, null included, maps to Undefined. Because of the
                // lower-is-kept rule, Undefined wins only if it sorts below the current value.
                default:

                    // Unknown status
                    SentStatusEnum sent5 = SentStatusEnum.Undefined;
                    if (sent5 < status.QslSentStatus)
                    {
                        status.QslSentStatus = sent5;
                    }

                    break;
            }

            // eQSl Sent status
            switch (eqslSent)
            {
                case "Y":

                    // Adjust sent status
                    SentStatusEnum eqslSent1 = SentStatusEnum.Sent;
                    if (eqslSent1 < status.EqslSentStatus)
                    {
                        status.EqslSentStatus = eqslSent1;
                    }
                    break;

                case "Q":

                    // Adjust sent status
                    SentStatusEnum eqslSent2 = SentStatusEnum.Queued;
                    if (eqslSent2 < status.EqslSentStatus)
                    {
                        status.EqslSentStatus = eqslSent2;
                    }

                    break;

                case "R":

                    // Adjust sent status
                    SentStatusEnum eqslSent3 = SentStatusEnum.Requested;
                    if (eqslSent3 < status.EqslSentStatus)
                    {
                        status.EqslSentStatus = eqslSent3;
                    }

                    break;

                case "N":

                    // Adjust sent status
                    SentStatusEnum eqslSent4 = SentStatusEnum.NotSent;
                    if (eqslSent4 < status.EqslSentStatus)
                    {
                        status.EqslSentStatus = eqslSent4;
                    }

                    break;

                default:

                    // Unknown status
                    SentStatusEnum eqslSent5 = SentStatusEnum.Undefined;
                    if (eqslSent5 < status.EqslSentStatus)
                    {
                        status.EqslSentStatus = eqslSent5;
                    }

                    break;
            }

            // LOTW Sent status
            switch (lotwSent)
            {
                case "Y":

                    // Adjust sent status
                    SentStatusEnum lotwSent1 = SentStatusEnum.Sent;
                    if (lotwSent1 < status.LotwSentStatus)
                    {
                        status.LotwSentStatus = lotwSent1;
                    }
                    break;

                case "Q":

                    // Adjust sent status
                    SentStatusEnum lotwSent2 = SentStatusEnum.Queued;
                    if (lotwSent2 < status.LotwSentStatus)
                    {
                        status.LotwSentStatus = lotwSent2;
                    }
                    break;

                case "R":

                    // Adjust sent status
                    SentStatusEnum lotwSent3 = SentStatusEnum.Requested;
                    if (lotwSent3 < status.LotwSentStatus)
                    {
                        status.LotwSentStatus = lotwSent3;
                    }
                    break;

                case "N":

                    // Adjust sent status
                    SentStatusEnum lotwSent4 = SentStatusEnum.NotSent;
                    if (lotwSent4 < status.LotwSentStatus)
                    {
                        status.LotwSentStatus = lotwSent4;
                    }
                    break; 
                    
                default:

                    // Unknown status
                    SentStatusEnum lotwSent5 = SentStatusEnum.Undefined;
                    if (lotwSent5 < status.LotwSentStatus)
                    {
                        status.LotwSentStatus = lotwSent5;
                    }

                    break;
            }
        }

        public AwardStatistic GetKey(string key)
        {
            foreach (AwardStatistic TheKey in this)
            {
                // This is an exact match, so the caller must pass a key that is already
                // upper-cased and trimmed. The other Worked overloads normalise the key
                // themselves.
                if (TheKey.Key == key)
                {
                    return TheKey;
                }
            }

            // Not found return blank item
            return new AwardStatistic();
        }

        public bool Worked(string key)
        {
            foreach (AwardStatistic TheKey in this)
            {
                if (TheKey.Key == key)
                {
                    return TheKey.Worked;
                }
            }

            // Not found return false
            return false;
        }

        /// <summary>
        /// Return true if a band was worked for a specific entity
        /// </summary>
        public bool Worked(string key, string band)
        {
            foreach (AwardStatistic TheKey in this)
            {
                // The key is normalised on every pass through the loop. Band names are matched
                // ignoring case.
                if (TheKey.Key == key.ToUpper().Trim())
                {
                    foreach (Band TheBand in TheKey.TheBands)
                    {
                        if (TheBand.BandName.ToUpper() == band.ToUpper())
                        {
                            return true;
                        }
                    }

                    // Not found return false
                    return false;
                }
            }

            // Not found return false
            return false;
        }

        /// <summary>
        /// Return true if a specific emission type was worked for an entity
        /// </summary>
        /// <param name="key"></param>
        /// <param name="mode"></param>
        public bool Worked(string key, BandPlanEmissionTypeEnum mode)
        {
            foreach (AwardStatistic TheKey in this)
            {
                if (TheKey.Key == key.ToUpper().Trim())
                {
                    switch (mode)
                    {
                        case BandPlanEmissionTypeEnum.CW:

                            // Mode CW
                            if (TheKey.WorkedStatus.Cw.Worked)
                            {
                                return true;
                            }
                            else
                            {
                                return false;
                            }

                        case BandPlanEmissionTypeEnum.DIGITAL:

                            // Mode DIGITAL
                            if (TheKey.WorkedStatus.Digital.Worked)
                            {
                                return true;
                            }
                            else
                            {
                                return false;
                            }

                        case BandPlanEmissionTypeEnum.PHONE:

                            // Mode PHONE
                            if (TheKey.WorkedStatus.Phone.Worked)
                            {
                                return true;
                            }
                            else
                            {
                                return false;
                            }

                        // Only CW, digital and phone are tracked. Any other emission type reports
                        // not worked.
                        default:

                            // Non accepted mode
                            return false;
                    }
                }
            }

            // Not found return false
            return false;
        }

        /// <summary>
        /// Return true and keyWorked to true if a band was worked for a specific entity
        /// </summary>
        public bool Worked(string key, string band, out bool keyWorked)
        {
            // Initialize key as not worked
            keyWorked = false;

            foreach (AwardStatistic TheKey in this)
            {
                if (TheKey.Key == key.ToUpper().Trim())
                {
                    // Key was found set Worked as true
                    keyWorked = TheKey.Worked;

                    foreach (Band TheBand in TheKey.TheBands)
                    {
                        if (TheBand.BandName.ToUpper() == band.ToUpper())
                        {
                            return true;
                        }
                    }

                    // Band not found return false
                    return false;
                }
            }

            // Not found return false
            return false;
        }

        /// <summary>
        /// Return counted worked
        /// </summary>
        public int GetWorkedCount()
        {
            // Counts only the entities that have at least one band. Keys created by the
            // constructor with no contacts are not counted.
            int counted = 0;

            foreach (AwardStatistic statistic in this)
            {
                if (statistic.Worked)
                {
                    counted++;
                }
            }

            return counted;
        }

		#endregion
	}
}
