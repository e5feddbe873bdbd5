/*
 * Aggregates QSOs into per-key award statistics: each AwardStatistic entry holds bands, each band
 * holds modes, and each level carries a StatusFields summary. The constructor seeds entries from a
 * key-to-description dictionary. AddKeyBand then records one QSO per call: it creates the entry,
 * band or mode when missing, scores the mode through CalculateStatus and merges the result upward
 * from mode to band to entry. GetKey, the Worked overloads and GetWorkedCount read the list back
 * with linear searches that stop at the first matching key. None of these methods remove entries.
 */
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
                // Keys are normalized the same way AddKeyBand normalizes its key, so seeded
                // entries are found by it later. Two dictionary keys that differ only in case or
                // outer spaces become two entries with the same Key, and every search here stops
                // at the first of them.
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
                        // keyList is optional. When it is given and contains the normalized key,
                        // the existing entry is flagged Valid. This method never clears the flag,
                        // and an entry created further down by this method keeps Valid false.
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
                                            // An existing mode, found by exact case-sensitive
                                            // equality of both band name and mode name, has its
                                            // status updated in place. Because CalculateStatus
                                            // only writes lower values, repeated QSOs can move a
                                            // stored field in one direction only.
                                            AwardStatistics.CalculateStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, TheMode.WorkedStatus.Phone);
                                        }

                                        // These checks are independent, not else-if. A mode
                                        // flagging several categories updates each from the same
                                        // QSO fields. A mode flagging none gets no status change,
                                        // but its status is still merged into the band and entry
                                        // below.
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
                                    // Reached when the band matched but no mode name did. The mode
                                    // is built with Mode(newMode), scored, added to the band and
                                    // merged upward in the same mode-band-entry order. The method
                                    // then returns without looking at the remaining bands.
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
                        // Reached when the key exists but none of its bands has exactly this name,
                        // so "20m" and "20M" become separate bands here. The new band gets a
                        // single mode and is attached to the entry, which makes the entry's Worked
                        // true.
                        newBnd.BandName = newBand;

                        // Add Mode to Band
                        Mode newMo = new Mode(newMode);

                        // Mode already worked
                        if (newMo.IsPhone)
                        {
                            // Status is computed on the fresh mode before any merge, so the band
                            // and entry summaries reflect this QSO as soon as the method returns.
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
                    // Every found key returns inside the loop, so this block runs only for keys
                    // missing from the list. The key is already normalized, and the fixed
                    // description marks entries that were not seeded by the constructor's
                    // dictionary.
                    newKeyToAdd.Key = key;
                    newKeyToAdd.Description = "New Description";

                    // Add new band
                    Band newBnd = new Band();
                    newBnd.BandName = newBand;

                    // Add Mode to Band
                    Mode newMo = new Mode();
                    newMo.RadioModeName = newMode;

                    // Update all worked status fields for the mode just added

                    // Mode already worked
                    if (newMo.IsPhone)
                    {
                        // As in the other paths, the mode is scored, nested in the band and the
                        // band in the entry. Statuses are merged from mode to band to entry before
                        // the entry is appended to the list.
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
                // Any exception is logged with every argument and swallowed, so the caller gets no
                // signal, and changes made before the failure stay in the list. A null key, for
                // example, fails at the normalization step and is logged with empty text in place
                // of the key.
                LogWriter.Write("newBand: " + newBand + "; newMode: " + newMode + "; qslRcvd: " + qslRcvd + "; eqslRcvd: " + eqslRcvd + "; lotwRcvd: " + lotwRcvd + "; qslSent: " + qslSent + "; eqslSent: " + eqslSent + "; lotwSent: " + lotwSent + "; key: " + key + "; qslSubmissionStatus: " + qslSubmissionStatus.ToString(), e);
            }              
        }

        /// <summary>
        /// Folds one QSO's six QSL fields into one StatusItem. Each field text maps to an enum
        /// value, and that value is written only when it is lower than the stored one. Across many
        /// QSOs, each field therefore keeps the lowest underlying enum value proposed, so the order
        /// of the enum declarations decides which status wins.
        /// </summary>
        private static void CalculateStatus(string qslRcvd, string eqslRcvd, string lotwRcvd, string qslSent, string eqslSent, string lotwSent, SubmissionStatusEnum qslSubmissionStatus, StatusItem status)
        {
            // QSL Received Status
            switch (qslRcvd)
            {
                case "V":

                    // Adjust received status
                    ReceivedStatusEnum verified = ReceivedStatusEnum.Verified;
                    if (verified < status.QslRcvdStatus)
                    {
                        status.QslRcvdStatus = verified;
                    }

                    break;

                // Only the paper QSL field consults qslSubmissionStatus. A "Y" with Submitted
                // proposes Submitted instead of Confirmed, while a "Y" in the eQSL field of the
                // same call still proposes Confirmed.
                case "Y":

                    // Adjust received status
                    ReceivedStatusEnum confirmed = ReceivedStatusEnum.Confirmed;

                    // Upload as XQSLSENT
                    if (qslSubmissionStatus == SubmissionStatusEnum.Submitted)
                    {
                        confirmed = ReceivedStatusEnum.Submitted;
                    }

                    if (confirmed < status.QslRcvdStatus)
                    {
                        status.QslRcvdStatus = confirmed;
                    }

                    break;

                case "R":

                    // Adjust received status
                    ReceivedStatusEnum requested = ReceivedStatusEnum.Requested;
                    if (requested < status.QslRcvdStatus)
                    {
                        status.QslRcvdStatus = requested;
                    }
                    break;

                case "N":
                case "":

                    // Adjust received status
                    ReceivedStatusEnum worked = ReceivedStatusEnum.Worked;
                    if (worked < status.QslRcvdStatus)
                    {
                        status.QslRcvdStatus = worked;
                    }

                    break;

                case "I":

                    // Adjust received status
                    ReceivedStatusEnum invalid = ReceivedStatusEnum.Invalid;
                    if (invalid < status.QslRcvdStatus)
                    {
                        status.QslRcvdStatus = invalid;
                    }

                    break;
            }

            // eQSL Received Status
            switch (eqslRcvd)
            {
                case "V":

                    // Adjust received status
                    ReceivedStatusEnum verified = ReceivedStatusEnum.Verified;
                    if (verified < status.EqslRcvdStatus)
                    {
                        status.EqslRcvdStatus = verified;
                    }

                    break;

                case "Y":

                    // Adjust received status
                    ReceivedStatusEnum confirmed = ReceivedStatusEnum.Confirmed;
                    if (confirmed < status.EqslRcvdStatus)
                    {
                        status.EqslRcvdStatus = confirmed;
                    }

                    break;

                case "R":

                    // Adjust received status
                    ReceivedStatusEnum requested = ReceivedStatusEnum.Requested;
                    if (requested < status.EqslRcvdStatus)
                    {
                        status.EqslRcvdStatus = requested;
                    }

                    break;

                case "N":
                case "":

                    // Adjust received status
                    ReceivedStatusEnum worked = ReceivedStatusEnum.Worked;
                    if (worked < status.EqslRcvdStatus)
                    {
                        status.EqslRcvdStatus = worked;
                    }

                    break;

                case "I":

                    // Adjust received status
                    ReceivedStatusEnum invalid = ReceivedStatusEnum.Invalid;
                    if (invalid < status.EqslRcvdStatus)
                    {
                        status.EqslRcvdStatus = invalid;
                    }

                    break;
            }

            // LOTW Received Status
            switch (lotwRcvd)
            {
                case "V":

                    // Adjust received status
                    ReceivedStatusEnum verified = ReceivedStatusEnum.Verified;
                    if (verified < status.LotwRcvdStatus)
                    {
                        status.LotwRcvdStatus = verified;
                    }

                    break;

                // For LoTW, "Y" proposes Verified, the same value as "V", whereas the QSL and eQSL
                // switches map "Y" to Confirmed.
                case "Y":

                    // Adjust received status
                    ReceivedStatusEnum lotwConfirmed = ReceivedStatusEnum.Verified;
                    if (lotwConfirmed < status.LotwRcvdStatus)
                    {
                        status.LotwRcvdStatus = lotwConfirmed;
                    }

                    break;

                case "R":

                    // Adjust received status
                    ReceivedStatusEnum requested = ReceivedStatusEnum.Requested;
                    if (requested < status.LotwRcvdStatus)
                    {
                        status.LotwRcvdStatus = requested;
                    }

                    break;

                case "N":
                case "":

                    // Adjust received status
                    ReceivedStatusEnum worked = ReceivedStatusEnum.Worked;
                    if (worked < status.LotwRcvdStatus)
                    {
                        status.LotwRcvdStatus = worked;
                    }
                    break;

                case "I":

                    // Adjust received status
                    ReceivedStatusEnum invalid = ReceivedStatusEnum.Invalid;
                    if (invalid < status.LotwRcvdStatus)
                    {
                        status.LotwRcvdStatus = invalid;
                    }

                    break;
            }

            // QSL Sent status
            switch (qslSent)
            {
                // Sent codes map Y to Sent, Q to Queued, R to Requested and N to NotSent. Unlike
                // the received switches these have a default, so empty, null or unknown text
                // proposes Undefined, which still replaces the stored value only if it is lower.
                case "Y":

                    // Adjust sent status
                    SentStatusEnum sent = SentStatusEnum.Sent;
                    if (sent < status.QslSentStatus)
                    {
                        status.QslSentStatus = sent;
                    }

                    break;

                case "Q":

                    // Adjust sent status
                    SentStatusEnum queued = SentStatusEnum.Queued;
                    if (queued < status.QslSentStatus)
                    {
                        status.QslSentStatus = queued;
                    }

                    break;

                case "R":

                    // Adjust sent status
                    SentStatusEnum requested = SentStatusEnum.Requested;
                    if (requested < status.QslSentStatus)
                    {
                        status.QslSentStatus = requested;
                    }

                    break;

                case "N":

                    // Adjust sent status
                    SentStatusEnum notSent = SentStatusEnum.NotSent;
                    if (notSent < status.QslSentStatus)
                    {
                        status.QslSentStatus = notSent;
                    }

                    break;

                default:

                    // Unknown status
                    SentStatusEnum undefined = SentStatusEnum.Undefined;
                    if (undefined < status.QslSentStatus)
                    {
                        status.QslSentStatus = undefined;
                    }

                    break;
            }

            // eQSl Sent status
            switch (eqslSent)
            {
                case "Y":

                    // Adjust sent status
                    SentStatusEnum sent = SentStatusEnum.Sent;
                    if (sent < status.EqslSentStatus)
                    {
                        status.EqslSentStatus = sent;
                    }
                    break;

                case "Q":

                    // Adjust sent status
                    SentStatusEnum queued = SentStatusEnum.Queued;
                    if (queued < status.EqslSentStatus)
                    {
                        status.EqslSentStatus = queued;
                    }

                    break;

                case "R":

                    // Adjust sent status
                    SentStatusEnum requested = SentStatusEnum.Requested;
                    if (requested < status.EqslSentStatus)
                    {
                        status.EqslSentStatus = requested;
                    }

                    break;

                case "N":

                    // Adjust sent status
                    SentStatusEnum notSent = SentStatusEnum.NotSent;
                    if (notSent < status.EqslSentStatus)
                    {
                        status.EqslSentStatus = notSent;
                    }

                    break;

                default:

                    // Unknown status
                    SentStatusEnum undefined = SentStatusEnum.Undefined;
                    if (undefined < status.EqslSentStatus)
                    {
                        status.EqslSentStatus = undefined;
                    }

                    break;
            }

            // LOTW Sent status
            switch (lotwSent)
            {
                case "Y":

                    // Adjust sent status
                    SentStatusEnum sent = SentStatusEnum.Sent;
                    if (sent < status.LotwSentStatus)
                    {
                        status.LotwSentStatus = sent;
                    }
                    break;

                case "Q":

                    // Adjust sent status
                    SentStatusEnum queued = SentStatusEnum.Queued;
                    if (queued < status.LotwSentStatus)
                    {
                        status.LotwSentStatus = queued;
                    }
                    break;

                case "R":

                    // Adjust sent status
                    SentStatusEnum requested = SentStatusEnum.Requested;
                    if (requested < status.LotwSentStatus)
                    {
                        status.LotwSentStatus = requested;
                    }
                    break;

                case "N":

                    // Adjust sent status
                    SentStatusEnum notSent = SentStatusEnum.NotSent;
                    if (notSent < status.LotwSentStatus)
                    {
                        status.LotwSentStatus = notSent;
                    }
                    break; 
                    
                default:

                    // Unknown status
                    SentStatusEnum undefined = SentStatusEnum.Undefined;
                    if (undefined < status.LotwSentStatus)
                    {
                        status.LotwSentStatus = undefined;
                    }

                    break;
            }
        }

        /// <summary>
        /// Compares Key with the argument exactly, without the upper-casing and trimming AddKeyBand
        /// applies, so callers must pass the normalized form. A miss returns a new empty
        /// AwardStatistic that is not added to the list, with an empty Key and Worked false.
        /// </summary>
        public AwardStatistic GetKey(string key)
        {
            foreach (AwardStatistic TheKey in this)
            {
                if (TheKey.Key == key)
                {
                    return TheKey;
                }
            }

            // Not found return blank item
            return new AwardStatistic();
        }

        /// <summary>
        /// Also an exact, unnormalized key comparison. The first matching entry decides, and it
        /// counts as worked when it holds at least one band.
        /// </summary>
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
            // Normalizes the key and compares band names case-insensitively. Only the first entry
            // with the key is examined; a later entry with the same Key is never reached.
            foreach (AwardStatistic TheKey in this)
            {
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
                    // The answer comes from the entry's combined WorkedStatus for the category,
                    // not from its band list. Any emission type other than CW, DIGITAL and PHONE,
                    // such as UNDEFINED, gives false.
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

            // keyWorked is set from the entry before the band search, so it reports the entry's
            // own Worked state even when the band is missing. For example, an entry holding only
            // "20M" queried with "40m" returns false with keyWorked true, and an unknown key
            // leaves both false.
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
            // Counts entries with at least one band, so seeded keys never touched by AddKeyBand
            // are excluded. For example, three seeded keys of which one was later worked give 1.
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
