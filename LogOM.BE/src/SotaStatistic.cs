/*
 * Tracks, per summit, which bands and modes have been worked and the status reached, for
 * activator, chaser or summit-to-summit statistics. SotaStatistics starts with one SotaStatistic
 * for each summit, each holding a clone of it, and AddSotaBand folds in one contact at a time. For
 * each contact it finds the summit's entry, finds or creates the band and mode, moves the mode's
 * status through SetStatus, and merges the mode's status into the band's and the band's into the
 * summit's. SotaStatistic then answers queries about what has been worked.
 */
namespace LogOM.BE
{
    #region Using Directives

    using System;
    using System.Collections.Generic;
    using System.Runtime.Serialization;
    using LogOM.Common;

    #endregion Using Directives

    /// <summary>
    /// Worked state of one summit: its bands with their modes, and an overall status that
    /// AddSotaBand merges from them.
    /// </summary>
    [DataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class SotaStatistic : IComparable
    {
        #region Private members

        private Summit sota = new Summit();
        private StatusFields workedStatus = new StatusFields();
        private Bands theBands = new Bands();

        #endregion Private members

        #region Constructors

        public SotaStatistic()
        {
        }

        #endregion Constructors

        #region Properties

        [DataMember]
        public Bands TheBands
        {
            get { return this.theBands; }
            set { this.theBands = value; }
        }

        [DataMember]
        public Summit Sota
        {
            get { return this.sota; }
            set { this.sota = value; }
        }

        [DataMember]
        public StatusFields WorkedStatus
        {
            get { return this.workedStatus; }
            set { this.workedStatus = value; }
        }

        #endregion Properties

        #region Methods

        /// <summary>
        /// Orders by SummitCode with string.CompareTo, which is culture-sensitive, so sorting a
        /// SotaStatistics lists summits by their codes.
        /// </summary>
        public int CompareTo(object obj)
        {
            SotaStatistic s = (SotaStatistic)obj;
            if (obj is SotaStatistic)
            {
                return this.sota.SummitCode.CompareTo((obj as SotaStatistic).Sota.SummitCode);
            }
            else
            {
                throw new ArgumentException("Object is not a SotaStatistic");
            }
        }

        public override string ToString()
        {
            return this.sota.SummitCode;
        }

        /// <summary>
        /// Compares names after ToUpper, so names that differ only in case match. A band counts as
        /// worked as soon as it is in TheBands, whatever its status.
        /// </summary>
        public bool BandWorked(string band)
        {
            foreach (Band tband in this.TheBands)
            {
                if (tband.BandName.ToUpper() == band.ToUpper())
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// True if any band's modes report the emission type through Modes.EmissionTypeWorked.
        /// </summary>
        public bool ModeWorked(BandPlanEmissionTypeEnum emissionType)
        {
            foreach (Band tband in this.TheBands)
            {
                if (tband.TheModes.EmissionTypeWorked(emissionType))
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// When no band matches, returns a new Band that is not added to TheBands, so changes made
        /// to it are not kept.
        /// </summary>
        public Band GetBand(string band)
        {
            foreach (Band tband in this.theBands)
            {
                if (tband.BandName.ToUpper() == band.ToUpper())
                {
                    return tband;
                }
            }
            return new Band();
        }

        /// <summary>
        /// Collects modes from all bands without repeats. List.Contains judges repeats by Mode's
        /// Equals, so the same mode on two bands appears once only if Mode treats those instances
        /// as equal.
        /// </summary>
        public Modes GetModes()
        {
            Modes modes = new Modes();
            foreach (Band band in TheBands)
            {
                foreach (Mode mode in band.TheModes)
                {
                    if (!modes.Contains(mode))
                    {
                        modes.Add(mode);
                    }
                }
            }
            return modes;
        }

        /// <summary>
        /// Like GetModes() but keeps only modes whose ModeType equals the given emission type.
        /// </summary>
        public Modes GetModes(BandPlanEmissionTypeEnum emissionType)
        {
            Modes modes = new Modes();
            foreach (Band band in TheBands)
            {
                foreach (Mode mode in band.TheModes)
                {
                    if (!modes.Contains(mode) && mode.ModeType == emissionType)
                    {
                        modes.Add(mode);
                    }
                }
            }
            return modes;
        }

        #endregion Methods
    }

    /// <summary>
    /// Built from a SotaDatabase with each summit cloned, so updating statistics never changes the
    /// database's summits.
    /// </summary>
    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class SotaStatistics : List<SotaStatistic>
    {
        #region Constructors

        public SotaStatistics(SotaDatabase sotaDatabase)
        {
            foreach (Summit summit in sotaDatabase)
            {
                SotaStatistic SotaStatistic = new SotaStatistic();
                SotaStatistic.Sota = (Summit)summit.Clone();
                this.Add(SotaStatistic);
            }
        }

        #endregion Constructors

        #region Methods

        /// <summary>
        /// Exact, case-sensitive match on SummitCode; when nothing matches it returns a new
        /// SotaStatistic that is not in the list, not null.
        /// </summary>
        public SotaStatistic GetSotaStatistic(string sc)
        {
            foreach (SotaStatistic entityStat in this)
            {
                if (entityStat.Sota.SummitCode == sc)
                {
                    return entityStat;
                }
            }
            return new SotaStatistic();
        }

        /// <summary>
        /// Records one contact. The summit code comes from mySc for activations and from sc for
        /// chaser and summit-to-summit; any other sotaStat leaves it empty. Only the first
        /// statistic with that code is updated, and if none has it nothing happens. Band and mode
        /// names are compared exactly and with case, unlike BandWorked. Exceptions are logged and
        /// not rethrown.
        /// </summary>
        public void AddSotaBand(string newBand, string newMode, string qslRcvd, string qslSent, string sc, string mySc, SubmissionStatusEnum submissionStatus, SotaDatabase sotaDB, SotaStatEnum sotaStat)
        {
            try
            {
                string summitCode = string.Empty;

                switch(sotaStat)
                {
                    case SotaStatEnum.Activator:
                        summitCode = mySc;
                        break;
                    case SotaStatEnum.Chaser:
                        summitCode = sc;
                        break;
                    case SotaStatEnum.S2s:
                        summitCode = sc;
                        break;
                }

                for (int i = 0; i < this.Count; i++)
                {
                    if (this[i].Sota.SummitCode == summitCode)
                    {
                        foreach (Band band in this[i].TheBands)
                        {
                            if (band.BandName == newBand)
                            {
                                foreach (Mode modex in band.TheModes)
                                {
                                    if (modex.RadioModeName == newMode)
                                    {
                                        // The three flags are tested separately, so a mode that
                                        // reports more than one kind updates each matching status.
                                        if (modex.IsPhone)
                                        {
                                            SetStatus(qslRcvd, qslSent, submissionStatus, modex.WorkedStatus.Phone);
                                        }
                                        if (modex.IsCW)
                                        {
                                            SetStatus(qslRcvd, qslSent, submissionStatus, modex.WorkedStatus.Cw);
                                        }
                                        if (modex.IsDigital)
                                        {
                                            SetStatus(qslRcvd, qslSent, submissionStatus, modex.WorkedStatus.Digital);
                                        }
                                        // The mode's status is merged into the band, then the
                                        // band's into the summit's, so each level is refreshed
                                        // from the level below it.
                                        band.WorkedStatus.Merge(modex.WorkedStatus);
                                        this[i].WorkedStatus.Merge(band.WorkedStatus);
                                        // Returning here ends the search: a contact is applied to
                                        // one mode of one band of one summit.
                                        return;
                                    }
                                }
                                // The band exists but the mode does not: a new Mode is built from
                                // its name and its status set before it is added and merged.
                                Mode newModex = new Mode(newMode);
                                if (newModex.IsPhone)
                                {
                                    SetStatus(qslRcvd, qslSent, submissionStatus, newModex.WorkedStatus.Phone);
                                }
                                if (newModex.IsCW)
                                {
                                    SetStatus(qslRcvd, qslSent, submissionStatus, newModex.WorkedStatus.Cw);
                                }
                                if (newModex.IsDigital)
                                {
                                    SetStatus(qslRcvd, qslSent, submissionStatus, newModex.WorkedStatus.Digital);
                                }
                                band.TheModes.Add(newModex);
                                band.WorkedStatus.Merge(newModex.WorkedStatus);
                                this[i].WorkedStatus.Merge(band.WorkedStatus);
                                return;
                            }
                        }
                        // The summit has no such band yet, so band and mode are created together,
                        // attached, then merged upward as in the other branches.
                        Band newBandx = new Band();
                        newBandx.BandName = newBand;
                        Mode newMode1 = new Mode(newMode);
                        if (newMode1.IsPhone)
                        {
                            SetStatus(qslRcvd, qslSent, submissionStatus, newMode1.WorkedStatus.Phone);
                        }
                        if (newMode1.IsCW)
                        {
                            SetStatus(qslRcvd, qslSent, submissionStatus, newMode1.WorkedStatus.Cw);
                        }
                        if (newMode1.IsDigital)
                        {
                            SetStatus(qslRcvd, qslSent, submissionStatus, newMode1.WorkedStatus.Digital);
                        }
                        newBandx.TheModes.Add(newMode1);
                        this[i].TheBands.Add(newBandx);
                        newBandx.WorkedStatus.Merge(newMode1.WorkedStatus);
                        this[i].WorkedStatus.Merge(newBandx.WorkedStatus);
                        return;
                    }
                }
            }
            catch (Exception e)
            {
                LogWriter.Write(e);
            }
        }

        /// <summary>
        /// Moves a status only toward smaller enum values: a candidate is stored only when it is
        /// less than the current value, so the smallest value seen wins whatever order the contacts
        /// arrive in. For example, if the current received status is Requested and "Y" arrives, it
        /// becomes Verified only when Verified is declared with a smaller value.
        /// </summary>
        private static void SetStatus(string aReceivedStatus, string bSentStatus, SubmissionStatusEnum submissionStatus, StatusItem workedStatus)
        {
            switch (aReceivedStatus)
            {
                case "Y":
                    ReceivedStatusEnum verified = ReceivedStatusEnum.Verified;
                    if (verified < workedStatus.QslRcvdStatus)
                    {
                        workedStatus.QslRcvdStatus = verified;
                    }
                    break;
                // "C" counts as Submitted rather than Confirmed when the contact's submission
                // status is Submitted.
                case "C":
                    ReceivedStatusEnum confirmed = ReceivedStatusEnum.Confirmed;
                    if (submissionStatus == SubmissionStatusEnum.Submitted)
                    {
                        confirmed = ReceivedStatusEnum.Submitted;
                    }
                    if (confirmed < workedStatus.QslRcvdStatus)
                    {
                        workedStatus.QslRcvdStatus = confirmed;
                    }
                    break;
                case "R":
                    ReceivedStatusEnum requested = ReceivedStatusEnum.Requested;
                    if (requested < workedStatus.QslRcvdStatus)
                    {
                        workedStatus.QslRcvdStatus = requested;
                    }
                    break;
                // An empty received flag means worked only. A null flag matches no case and leaves
                // the received status unchanged, as does any code not listed.
                case "":
                    ReceivedStatusEnum worked = ReceivedStatusEnum.Worked;
                    if (worked < workedStatus.QslRcvdStatus)
                    {
                        workedStatus.QslRcvdStatus = worked;
                    }
                    break;
                case "N":
                    ReceivedStatusEnum invalid = ReceivedStatusEnum.Invalid;
                    if (invalid < workedStatus.QslRcvdStatus)
                    {
                        workedStatus.QslRcvdStatus = invalid;
                    }
                    break;
            }
            switch (bSentStatus)
            {
                case "Y":
                    SentStatusEnum sent = SentStatusEnum.Sent;
                    if (sent < workedStatus.QslSentStatus)
                    {
                        workedStatus.QslSentStatus = sent;
                    }
                    break;
                case "Q":
                    SentStatusEnum queued = SentStatusEnum.Queued;
                    if (queued < workedStatus.QslSentStatus)
                    {
                        workedStatus.QslSentStatus = queued;
                    }
                    break;
                case "R":
                    SentStatusEnum requestedx = SentStatusEnum.Requested;
                    if (requestedx < workedStatus.QslSentStatus)
                    {
                        workedStatus.QslSentStatus = requestedx;
                    }
                    break;
                case "":
                    SentStatusEnum notSent = SentStatusEnum.NotSent;
                    if (notSent < workedStatus.QslSentStatus)
                    {
                        workedStatus.QslSentStatus = notSent;
                    }
                    break;
                // Unlike the received side, any sent code not listed, null included, falls to
                // Undefined, still under the smaller-value rule.
                default:
                    SentStatusEnum undefined = SentStatusEnum.Undefined;
                    if (undefined < workedStatus.QslSentStatus)
                    {
                        workedStatus.QslSentStatus = undefined;
                    }
                    break;
            }
        }

        #endregion Methods
    }
}
