/*
 * Builds per-reference statistics for one activation program and folds logged QSOs into them. The
 * constructor seeds one entry per program item. AddReference then looks for an entry by code, a
 * band by name and a mode by name, and creates whichever level is missing. It records the QSO's
 * QSL codes in that mode's status for each emission category the mode belongs to. It then merges
 * the mode status into its band and the band status into the entry. AddStatusField does the
 * per-field recording, and the Worked overloads, GetReference and GetWorkedCount read the result
 * back.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using LogOM.Common;

namespace LogOM.BE
{
    /// <summary>
    /// Reference items
    /// </summary>
    [Serializable()]
    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class ActivationStatistics : List<ActivationStatistic>
    {
        /// <summary>
        /// Copy of the program passed to the constructor. AddReference reads its program code and
        /// custom award flag when it has to create an entry for a code the program does not list.
        /// It stays null if the constructor failed before the clone.
        /// </summary>
        private QsoActivationProgram Program;

        public ActivationStatistics(QsoActivationProgram program)
        {
            // Any exception is swallowed. A failure part-way leaves the list holding only the
            // entries added before it, and a null program leaves both the list empty and Program
            // null.
            try
            {
                Program = (QsoActivationProgram)program.Clone();

                // One entry per program item, in the program's order, each holding its own clone
                // of the item so later changes to the statistic do not touch the program.
                // Duplicate codes give duplicate entries, and every lookup below stops at the
                // first of them.
                foreach (QsoActivation reference in program.QsoActivationItems)
                {
                    ActivationStatistic activityStat = new ActivationStatistic();
                    activityStat.TheActivation = (QsoActivation)reference.Clone();
                    this.Add(activityStat);
                }
            }

            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Add a new reference to statistic list
        /// </summary>
        /// <param name="qso">QSO object</param>
        /// <param name="reference">Reference code to add</param>
        public void AddReference(QSO qso, string reference)
        {
            try
            {
                // Blank or null references are ignored without touching any statistic.
                if (string.IsNullOrWhiteSpace(reference)) return;
                
                Mode mode;

                bool exist = false;
                // Only the stored code is upper-cased, so the reference must already be upper case
                // to match. A lower-case "ab-01" never equals a stored "AB-01" and falls through
                // to the creation branch. Every matching path returns, so only the first matching
                // entry is updated.
                for (int k = 0; k < this.Count; k++)
                {
                    if (this[k].TheActivation.ActivationCode.ToUpper() == reference)
                    {
                        exist = true;
                        
                        foreach (Band band in this[k].TheBands)
                        {
                            // Band names are compared exactly here, case included, unlike the
                            // case-insensitive band checks in the Worked overloads.
                            if (band.BandName == qso.Band)
                            {
                                // Mode names are matched exactly against the QSO's mode. On a
                                // match the existing mode's status is updated in place and the
                                // method returns, leaving other modes and bands untouched.
                                foreach (Mode itemMode in band.TheModes)
                                {
                                    if (itemMode.RadioModeName == qso.Mode)
                                    {
                                        // The three category checks are independent, so a mode
                                        // flagged for more than one category has the same QSL
                                        // codes recorded in each.
                                        if (itemMode.IsPhone)
                                        {
                                            AddStatusField(qso.QslRcvd, qso.EqslQslRcvd, qso.LotwQslRcvd, qso.QslSent, qso.EqslQslSent, qso.LotwQslSent, itemMode.WorkedStatus.Phone);
                                        }

                                        if (itemMode.IsCW)
                                        {
                                            AddStatusField(qso.QslRcvd, qso.EqslQslRcvd, qso.LotwQslRcvd, qso.QslSent, qso.EqslQslSent, qso.LotwQslSent, itemMode.WorkedStatus.Cw);
                                        }

                                        if (itemMode.IsDigital)
                                        {
                                            AddStatusField(qso.QslRcvd, qso.EqslQslRcvd, qso.LotwQslRcvd, qso.QslSent, qso.EqslQslSent, qso.LotwQslSent, itemMode.WorkedStatus.Digital);
                                        }

                                        // The band must absorb the mode's updated status before
                                        // the entry merges the band; in the other order the entry
                                        // would miss this QSO's change.
                                        band.WorkedStatus.Merge(itemMode.WorkedStatus);
                                        this[k].WorkedStatus.Merge(band.WorkedStatus);

                                        return;
                                    }
                                }

                                // The band exists but has no mode of this name, so a new mode is
                                // created from the QSO's mode name, filled in and attached before
                                // the merges.
                                mode = new Mode(qso.Mode);
                                if (mode.IsPhone)
                                {
                                    AddStatusField(qso.QslRcvd, qso.EqslQslRcvd, qso.LotwQslRcvd, qso.QslSent, qso.EqslQslSent, qso.LotwQslSent, mode.WorkedStatus.Phone);
                                }

                                if (mode.IsCW)
                                {
                                    AddStatusField(qso.QslRcvd, qso.EqslQslRcvd, qso.LotwQslRcvd, qso.QslSent, qso.EqslQslSent, qso.LotwQslSent, mode.WorkedStatus.Cw);
                                }

                                if (mode.IsDigital)
                                {
                                    AddStatusField(qso.QslRcvd, qso.EqslQslRcvd, qso.LotwQslRcvd, qso.QslSent, qso.EqslQslSent, qso.LotwQslSent, mode.WorkedStatus.Digital);
                                }

                                band.TheModes.Add(mode);
                                band.WorkedStatus.Merge(mode.WorkedStatus);
                                this[k].WorkedStatus.Merge(band.WorkedStatus);
                                
                                return;
                            }
                        }

                        // The entry exists but has no band of this name, so a new band holding a
                        // single new mode is built. Adding the band to the list before merging
                        // makes no difference, because the list holds the same band object that
                        // the merges then update.
                        Band b = new Band();
                        b.BandName = qso.Band;

                        mode = new Mode(qso.Mode);
                        if (mode.IsPhone)
                        {
                            AddStatusField(qso.QslRcvd, qso.EqslQslRcvd, qso.LotwQslRcvd, qso.QslSent, qso.EqslQslSent, qso.LotwQslSent, mode.WorkedStatus.Phone);
                        }

                        if (mode.IsCW)
                        {
                            AddStatusField(qso.QslRcvd, qso.EqslQslRcvd, qso.LotwQslRcvd, qso.QslSent, qso.EqslQslSent, qso.LotwQslSent, mode.WorkedStatus.Cw);
                        }

                        if (mode.IsDigital)
                        {
                            AddStatusField(qso.QslRcvd, qso.EqslQslRcvd, qso.LotwQslRcvd, qso.QslSent, qso.EqslQslSent, qso.LotwQslSent, mode.WorkedStatus.Digital);
                        }
                        
                        b.TheModes.Add(mode);

                        this[k].TheBands.Add(b);
                        b.WorkedStatus.Merge(mode.WorkedStatus);
                        this[k].WorkedStatus.Merge(b.WorkedStatus);

                        return;
                    }
                }

                // Reaching here means no entry matched, because each matching path above returned.
                if (!exist)
                {
                    // The new entry is marked as not belonging to the program: the placeholder
                    // description and Valid set to false set it apart from the entries seeded by
                    // the constructor. The program code and custom award flag are copied from
                    // Program; the activation code itself is not assigned here.
                    ActivationStatistic activityStat = new ActivationStatistic();

                    // New activity on statistic
                    activityStat.TheActivation = new QsoActivation();
                    activityStat.TheActivation.ActivationProgramCode = Program.ActivationProgramCode;
                    activityStat.TheActivation.CustomAward = Program.CustomAward;
                    activityStat.TheActivation.ActivationCodeDescription = "__MISSINGACT__";
                    activityStat.TheActivation.Valid = false;

                    Band b = new Band();
                    b.BandName = qso.Band;

                    mode = new Mode();
                    mode.RadioModeName = qso.Mode;

                    if (mode.IsPhone)
                    {
                        AddStatusField(qso.QslRcvd, qso.EqslQslRcvd, qso.LotwQslRcvd, qso.QslSent, qso.EqslQslSent, qso.LotwQslSent, mode.WorkedStatus.Phone);
                    }

                    if (mode.IsCW)
                    {
                        AddStatusField(qso.QslRcvd, qso.EqslQslRcvd, qso.LotwQslRcvd, qso.QslSent, qso.EqslQslSent, qso.LotwQslSent, mode.WorkedStatus.Cw);
                    }

                    if (mode.IsDigital)
                    {
                        AddStatusField(qso.QslRcvd, qso.EqslQslRcvd, qso.LotwQslRcvd, qso.QslSent, qso.EqslQslSent, qso.LotwQslSent, mode.WorkedStatus.Digital);
                    }
                    
                    b.TheModes.Add(mode);

                    activityStat.TheBands.Add(b);
                    b.WorkedStatus.Merge(mode.WorkedStatus);
                    activityStat.WorkedStatus.Merge(b.WorkedStatus);
                    // The new entry goes to the end of the list, after the program's own items.
                    this.Add(activityStat);
                }
            }

            catch (Exception err)
            {
                // Any error, such as a null Program when a new entry has to be created, is logged
                // with the QSO's band, mode, all six QSL fields and the reference. It is not
                // rethrown, so the caller cannot tell that the QSO was skipped.
                LogWriter.Write("QSO Band => " + qso.Band + " Mode => " + qso.Mode + " QslRcvd => " + qso.QslRcvd + " EqslQslRcvd => " + qso.EqslQslRcvd + " LotwQslRcvd => " + qso.LotwQslRcvd + " QslSent => " + qso.QslSent + " EqslQslSent => " + qso.EqslQslSent + " LotwQslSent => " + qso.LotwQslSent + " Ref => " + reference, err);
            }
        }

        /// <summary>
        /// Records one QSO's six QSL codes into a status item, one field each. A field only moves
        /// to a status that compares lower than its current value in the enum's order, so across
        /// many QSOs each field keeps the lowest status seen. For example, if a field holds
        /// Requested and a later QSO brings a code mapped to Confirmed, the field changes only if
        /// Confirmed is declared below Requested. Calls made in any order give the same final
        /// result.
        /// </summary>
        private static void AddStatusField(string qslRcvd, string eqslRcvd, string lotwRcvd, string qslSent, string eqslSent, string lotwSent, StatusItem statusItem)
        {
            // Received codes map "C" to Verified, "Y" to Confirmed, "R" to Requested, "N" and
            // empty to Worked and "I" to Invalid. Any other code, including null, which a string
            // switch sends to default, leaves the field unchanged.
            switch (qslRcvd)
            {
                case "C":
                    // Verified
                    if (ReceivedStatusEnum.Verified < statusItem.QslRcvdStatus)
                    {
                        statusItem.QslRcvdStatus = ReceivedStatusEnum.Verified;
                    }
                    break;
                case "Y":
                    // Confirmed
                    if (ReceivedStatusEnum.Confirmed < statusItem.QslRcvdStatus)
                    {
                        statusItem.QslRcvdStatus = ReceivedStatusEnum.Confirmed;
                    }
                    break;
                case "R":
                    // Requested
                    if (ReceivedStatusEnum.Requested < statusItem.QslRcvdStatus)
                    {
                        statusItem.QslRcvdStatus = ReceivedStatusEnum.Requested;
                    }
                    break;
                case "N":
                case "":
                    // Worked
                    if (ReceivedStatusEnum.Worked < statusItem.QslRcvdStatus)
                    {
                        statusItem.QslRcvdStatus = ReceivedStatusEnum.Worked;
                    }
                    break;
                case "I":
                    // Invalid
                    if (ReceivedStatusEnum.Invalid < statusItem.QslRcvdStatus)
                    {
                        statusItem.QslRcvdStatus = ReceivedStatusEnum.Invalid;
                    }
                    break;
                default:
                    break;
            }

            switch (eqslRcvd)
            {
                case "C":
                    // Verified
                    if (ReceivedStatusEnum.Verified < statusItem.EqslRcvdStatus)
                    {
                        statusItem.EqslRcvdStatus = ReceivedStatusEnum.Verified;
                    }
                    break;
                case "Y":
                    // Confirmed
                    if (ReceivedStatusEnum.Confirmed < statusItem.EqslRcvdStatus)
                    {
                        statusItem.EqslRcvdStatus = ReceivedStatusEnum.Confirmed;
                    }
                    break;
                case "R":
                    // Requested
                    if (ReceivedStatusEnum.Requested < statusItem.EqslRcvdStatus)
                    {
                        statusItem.EqslRcvdStatus = ReceivedStatusEnum.Requested;
                    }
                    break;
                case "N":
                case "":
                    // Worked
                    if (ReceivedStatusEnum.Worked < statusItem.EqslRcvdStatus)
                    {
                        statusItem.EqslRcvdStatus = ReceivedStatusEnum.Worked;
                    }
                    break;
                case "I":
                    // Invalid
                    if (ReceivedStatusEnum.Invalid < statusItem.EqslRcvdStatus)
                    {
                        statusItem.EqslRcvdStatus = ReceivedStatusEnum.Invalid;
                    }
                    break;
                default:
                    break;
            }

            // For LoTW both "C" and "Y" map to Verified, so a LoTW "Y" counts as Verified where
            // the paper and eQSL fields record Confirmed.
            switch (lotwRcvd)
            {
                case "C":
                    // Verified
                    if (ReceivedStatusEnum.Verified < statusItem.LotwRcvdStatus)
                    {
                        statusItem.LotwRcvdStatus = ReceivedStatusEnum.Verified;
                    }
                    break;
                case "Y":
                    // Verified
                    if (ReceivedStatusEnum.Verified < statusItem.LotwRcvdStatus)
                    {
                        statusItem.LotwRcvdStatus = ReceivedStatusEnum.Verified;
                    }
                    break;
                case "R":
                    // Requested
                    if (ReceivedStatusEnum.Requested < statusItem.LotwRcvdStatus)
                    {
                        statusItem.LotwRcvdStatus = ReceivedStatusEnum.Requested;
                    }
                    break;
                case "N":
                case "":
                    // Worked
                    if (ReceivedStatusEnum.Worked < statusItem.LotwRcvdStatus)
                    {
                        statusItem.LotwRcvdStatus = ReceivedStatusEnum.Worked;
                    }
                    break;
                case "I":
                    // Invalid
                    if (ReceivedStatusEnum.Invalid < statusItem.LotwRcvdStatus)
                    {
                        statusItem.LotwRcvdStatus = ReceivedStatusEnum.Invalid;
                    }
                    break;
                default:
                    break;
            }

            // Sent codes map "Y" to Sent, "Q" to Queued, "R" to Requested and "N" to NotSent.
            // Unlike the received fields, any other code, including empty and null, falls to
            // Undefined and can still lower the field.
            switch (qslSent)
            {
                case "Y":
                    // Sent
                    if (SentStatusEnum.Sent < statusItem.QslSentStatus)
                    {
                        statusItem.QslSentStatus = SentStatusEnum.Sent;
                    }
                    break;
                case "Q":
                    // Queued
                    if (SentStatusEnum.Queued < statusItem.QslSentStatus)
                    {
                        statusItem.QslSentStatus = SentStatusEnum.Queued;
                    }
                    break;
                case "R":
                    // Requested
                    if (SentStatusEnum.Requested < statusItem.QslSentStatus)
                    {
                        statusItem.QslSentStatus = SentStatusEnum.Requested;
                    }
                    break;
                case "N":
                    // Not Sent
                    if (SentStatusEnum.NotSent < statusItem.QslSentStatus)
                    {
                        statusItem.QslSentStatus = SentStatusEnum.NotSent;
                    }
                    break;
                default:
                    if (SentStatusEnum.Undefined < statusItem.QslSentStatus)
                    {
                        statusItem.QslSentStatus = SentStatusEnum.Undefined;
                    }
                    break;
            }

            switch (eqslSent)
            {
                case "Y":
                    // Sent
                    if (SentStatusEnum.Sent < statusItem.EqslSentStatus)
                    {
                        statusItem.EqslSentStatus = SentStatusEnum.Sent;
                    }
                    break;
                case "Q":
                    // Queued
                    if (SentStatusEnum.Queued < statusItem.EqslSentStatus)
                    {
                        statusItem.EqslSentStatus = SentStatusEnum.Queued;
                    }
                    break;
                case "R":
                    // Requested
                    if (SentStatusEnum.Requested < statusItem.EqslSentStatus)
                    {
                        statusItem.EqslSentStatus = SentStatusEnum.Requested;
                    }
                    break;
                case "N":
                    // Not Sent
                    if (SentStatusEnum.NotSent < statusItem.EqslSentStatus)
                    {
                        statusItem.EqslSentStatus = SentStatusEnum.NotSent;
                    }
                    break;
                default:
                    if (SentStatusEnum.Undefined < statusItem.EqslSentStatus)
                    {
                        statusItem.EqslSentStatus = SentStatusEnum.Undefined;
                    }
                    break;
            }

            switch (lotwSent)
            {
                case "Y":
                    // Sent
                    if (SentStatusEnum.Sent < statusItem.LotwSentStatus)
                    {
                        statusItem.LotwSentStatus = SentStatusEnum.Sent;
                    }
                    break;
                case "Q":
                    // Queued
                    if (SentStatusEnum.Queued < statusItem.LotwSentStatus)
                    {
                        statusItem.LotwSentStatus = SentStatusEnum.Queued;
                    }
                    break;
                case "R":
                    // Requested
                    if (SentStatusEnum.Requested < statusItem.LotwSentStatus)
                    {
                        statusItem.LotwSentStatus = SentStatusEnum.Requested;
                    }
                    break;
                case "N":
                    // Not Sent
                    if (SentStatusEnum.NotSent < statusItem.LotwSentStatus)
                    {
                        statusItem.LotwSentStatus = SentStatusEnum.NotSent;
                    }
                    break;
                default:
                    if (SentStatusEnum.Undefined < statusItem.LotwSentStatus)
                    {
                        statusItem.LotwSentStatus = SentStatusEnum.Undefined;
                    }
                    break;
            }
        }

        /// <summary>
        /// Check if a reference is in the actual statistic
        /// </summary>
        /// <param name="reference">The reference code to check</param>
        /// <returns>The statistic of the reference, or a new empty statistic if the reference is not present</returns>
        public ActivationStatistic GetReference(string reference)
        {
            // Code comparison here and in the Worked overloads is exact and case-sensitive, and
            // the first matching entry wins.
            foreach (ActivationStatistic rItem in this)
            {
                if (rItem.TheActivation.ActivationCode == reference)
                {
                    return rItem;
                }
            }

            // The empty statistic returned for a missing code is not added to the list, so changes
            // made to it are not kept.
            return new ActivationStatistic();
        }

        /// <summary>
        /// Check if a reference is almost one time worked
        /// </summary>
        /// <param name="reference">The reference code to check</param>
        /// <returns>True if the reference is worked otherwise False</returns>
        public bool Worked(string reference)
        {
            foreach (ActivationStatistic rItem in this)
            {
                if (rItem.TheActivation.ActivationCode == reference)
                {
                    // An entry counts as worked once it has at least one band, whatever its QSL
                    // statuses.
                    return rItem.Worked;
                }
            }

            return false;
        }

        /// <summary>
        /// Check if a reference is on specific band
        /// </summary>
        /// <param name="reference">The reference code to check</param>
        /// <param name="band">The band to check</param>
        /// <returns>True if the reference is on the band otherwise False</returns>
        public bool Worked(string reference, string band)
        {
            foreach (ActivationStatistic rItem in this)
            {
                if (rItem.TheActivation.ActivationCode == reference)
                {
                    foreach (Band rBand in rItem.TheBands)
                    {
                        // Band names are compared ignoring case here, so "20m" matches a stored
                        // "20M". A found code with no matching band returns false at once, without
                        // checking later entries with the same code.
                        if (rBand.BandName.ToUpper() == band.ToUpper())
                        {
                            return true;
                        }
                    }

                    return false;
                }
            }
            return false;
        }

        /// <summary>
        /// Check if a reference is on specific mode (Phone, CW or Digital)
        /// </summary>
        /// <param name="reference">The reference code to check</param>
        /// <param name="mode">The band mode to check</param>
        /// <returns>True if the reference is on the band mode otherwise False</returns>
        public bool Worked(string reference, BandPlanEmissionTypeEnum mode)
        {
            foreach (ActivationStatistic rItem in this)
            {
                if (rItem.TheActivation.ActivationCode == reference)
                {
                    // Reads the Worked flag of the matching category in the entry's merged status,
                    // which AddReference built up from all of the entry's bands and modes. Any
                    // other emission type gives false.
                    switch (mode)
                    {
                        case BandPlanEmissionTypeEnum.CW:
                            if (rItem.WorkedStatus.Cw.Worked) return true;
                            return false;

                        case BandPlanEmissionTypeEnum.DIGITAL:
                            if (rItem.WorkedStatus.Digital.Worked) return true;
                            return false;

                        case BandPlanEmissionTypeEnum.PHONE:
                            if (rItem.WorkedStatus.Phone.Worked) return true;
                            return false;

                        default:
                            return false;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Check if a reference is worked on a specific band
        /// </summary>
        /// <param name="reference">The reference code to check</param>
        /// <param name="band">The band to check</param>
        /// <param name="referenceWorked">Return True if the reference is worked</param>
        /// <returns>True if the reference is on the band otherwise False</returns>
        public bool Worked(string reference, string band, out bool referenceWorked)
        {
            // referenceWorked starts false and stays false when the code is absent. When the code
            // is found it is set before the band search, so it can be true while the method
            // returns false for a band not yet worked.
            referenceWorked = false;
            foreach (ActivationStatistic rItem in this)
            {
                if (rItem.TheActivation.ActivationCode == reference)
                {
                    referenceWorked = rItem.Worked;

                    foreach (Band rBand in rItem.TheBands)
                    {
                        if (rBand.BandName.ToUpper() == band.ToUpper())
                        {
                            return true;
                        }
                    }

                    return false;
                }
            }
            return false;
        }

        /// <summary>
        /// Return the total worked reference count
        /// </summary>
        /// <returns>references worked</returns>
        public int GetWorkedCount()
        {
            // Counts entries that have at least one band. The placeholder entries that
            // AddReference creates for unlisted codes always carry a band, so they are counted
            // too.
            int total = 0;

            foreach (ActivationStatistic rItem in this)
            {
                if (rItem.Worked)
                {
                    total++;
                }
            }

            return total;
        }
    }
}
