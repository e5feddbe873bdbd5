/*
 * Builds one worked-status statistic for each IOTA group and updates those statistics as QSOs are
 * recorded. The constructor seeds the list from an IotaDatabase, creating one entry per group
 * keyed by its GrpRef. AddIotaBand finds the entry for a QSO's reference, then the band, then the
 * mode, and creates the band or mode when it is missing. SetStatus then updates the phone, CW or
 * digital status item of that mode. Afterwards the mode's status is merged into the band, and the
 * band's status into the group entry.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  /// <summary>
  /// Defines the list of the Iota Statistics
  /// </summary>
  [Serializable]
  [CollectionDataContract(Namespace = "http//Log4OM/BE")]
  public class IotaStatistics : List<IotaStatistic>
  {
    /// <summary>
    /// Implements the class constructor
    /// </summary>
    /// <param name="iotaDatabase">Iota database holding the groups 
    /// <see cref="IotaGroups"/></param>
    public IotaStatistics(IotaDatabase iotaDatabase)
      : base()
    {
      // Entries follow the order of the database's groups, and each one starts with an empty band
      // list.
      foreach (IotaGroup group in iotaDatabase.Groups)
      {
        IotaStatistic stats = new IotaStatistic();
        // Iota is copied from GrpRef because AddIotaBand matches entries on Iota, not on Group.
        stats.Iota = group.GrpRef;
        stats.Group = group;
        this.Add(stats);
      }
    }

    /// <summary>
    /// Retrieve the iota information statistics
    /// </summary>
    /// <param name="iota">Iota value</param>
    /// <returns>Returns the iota information</returns>
    public IotaStatistic GetIotaStatistic(String iota)
    {
      // Returns the first entry whose group GrpRef matches. An unknown reference yields a new
      // statistic that is not part of the list, never null.
      foreach (IotaStatistic stats in this)
      {
        if (stats.Group.GrpRef == iota)
          return stats;
      }
      return new IotaStatistic();
    }

    /// <summary>
    /// Add a iota band for iota qso
    /// </summary>
    /// <param name="newBand">New band of the qso</param>
    public void AddIotaBand(String newBand, String newMode, String qslRcvd, String qslSent, String iota, String iotaIslandId, SubmissionStatusEnum submissionStatus, IotaDatabase iotaDB)
    {
      // Only the first entry whose Iota equals the reference is updated, because every branch
      // below returns. If nothing matches, the QSO is dropped without error.
      for (int i = 0; i < this.Count; i++)
      {
        if (this[i].Iota == iota)
        {
          #region find iota statistic
          foreach (Band band in this[i].TheBands)
          {
            
            // Band and mode names are compared case-sensitively here, unlike
            // IotaStatistic.BandWorked and GetBand, which compare uppercased names.
            if (band.BandName == newBand)
            {
              #region find band stats
              foreach (Mode m in band.TheModes)
              {
                if (m.RadioModeName == newMode)
                {
                  // The three flag checks are independent, so every category the mode reports gets
                  // its status item updated.
                  if (m.IsPhone)
                    SetStatus(qslRcvd, qslSent, submissionStatus, m.WorkedStatus.Phone);
                  if (m.IsCW)
                    SetStatus(qslRcvd, qslSent, submissionStatus, m.WorkedStatus.Cw);
                  if (m.IsDigital)
                    SetStatus(qslRcvd, qslSent, submissionStatus, m.WorkedStatus.Digital);
                  // The merges run in this order so the group entry receives the band status after
                  // the band has absorbed this mode's updated status.
                  band.WorkedStatus.Merge(m.WorkedStatus);
                  this[i].WorkedStatus.Merge(band.WorkedStatus);
                  return;
                }
              }

              // The band exists but the mode does not. A new Mode built from the name gets its
              // status set before it is added and merged.
              Mode newModeWorked = new Mode(newMode);
              if (newModeWorked.IsPhone)
                SetStatus(qslRcvd, qslSent, submissionStatus, newModeWorked.WorkedStatus.Phone);
              if (newModeWorked.IsCW)
                SetStatus(qslRcvd, qslSent, submissionStatus, newModeWorked.WorkedStatus.Cw);
              if (newModeWorked.IsDigital)
                SetStatus(qslRcvd, qslSent, submissionStatus, newModeWorked.WorkedStatus.Digital);
              band.TheModes.Add(newModeWorked);
              band.WorkedStatus.Merge(newModeWorked.WorkedStatus);
              this[i].WorkedStatus.Merge(band.WorkedStatus);
              return;

              #endregion
            }
          }

          #region band not found

          // No band of this name exists for the reference yet, so a new band holding a single new
          // mode is created.
          Band newBandStatistic = new Band();
          newBandStatistic.BandName = newBand;
          Mode newModeStatistics = new Mode(newMode);
          if (newModeStatistics.IsPhone)
            SetStatus(qslRcvd, qslSent, submissionStatus, newModeStatistics.WorkedStatus.Phone);
          if (newModeStatistics.IsCW)
            SetStatus(qslRcvd, qslSent, submissionStatus, newModeStatistics.WorkedStatus.Cw);
          if (newModeStatistics.IsDigital)
            SetStatus(qslRcvd, qslSent, submissionStatus, newModeStatistics.WorkedStatus.Digital);
          newBandStatistic.TheModes.Add(newModeStatistics);
          this[i].TheBands.Add(newBandStatistic);
          newBandStatistic.WorkedStatus.Merge(newModeStatistics.WorkedStatus);
          this[i].WorkedStatus.Merge(newBandStatistic.WorkedStatus);

          #endregion

          return;

          #endregion
        }
      }
    }

    /// <summary>
    /// Updates one status item's QslRcvdStatus and QslSentStatus from single-letter flags. Each
    /// case replaces the current value only when the candidate enum value is smaller, so a status
    /// can only move downward in enum order. For example, a candidate that is not below the stored
    /// value leaves the field unchanged.
    /// </summary>
    private static void SetStatus(String qslRcvd, String qslSent, SubmissionStatusEnum submissionStatus, StatusItem newStatus)
    {
      switch (qslRcvd)
      {
        case "Y":
          ReceivedStatusEnum newReceivedStatus = ReceivedStatusEnum.Verified;
          if (newReceivedStatus < newStatus.QslRcvdStatus)
            newStatus.QslRcvdStatus = newReceivedStatus;
          break;
        // C maps to Confirmed, or to Submitted when submissionStatus is Submitted, before the same
        // smaller-only comparison is applied.
        case "C":
          ReceivedStatusEnum updatedReceivedStatus = ReceivedStatusEnum.Confirmed;
          if (submissionStatus == SubmissionStatusEnum.Submitted)
            updatedReceivedStatus = ReceivedStatusEnum.Submitted;
          if (updatedReceivedStatus < newStatus.QslRcvdStatus)
            newStatus.QslRcvdStatus = updatedReceivedStatus;
          break;
        case "R":
          ReceivedStatusEnum newRequestStatus = ReceivedStatusEnum.Requested;
          if (newRequestStatus < newStatus.QslRcvdStatus)
            newStatus.QslRcvdStatus = newRequestStatus;
          break;
        // An empty received flag counts as Worked.
        case "":
          ReceivedStatusEnum notReceivedStatus = ReceivedStatusEnum.Worked;
          if (notReceivedStatus < newStatus.QslRcvdStatus)
            newStatus.QslRcvdStatus = notReceivedStatus;
          break;
        case "I":
          ReceivedStatusEnum invalidStatus = ReceivedStatusEnum.Invalid;
          if (invalidStatus < newStatus.QslRcvdStatus)
            newStatus.QslRcvdStatus = invalidStatus;
          break;
        // Any other received flag, including null, leaves QslRcvdStatus untouched.
        default:
          break;
      }

      switch (qslSent)
      {
        case "Y":
          SentStatusEnum newSentStatus = SentStatusEnum.Sent;
          if (newSentStatus < newStatus.QslSentStatus)
            newStatus.QslSentStatus = newSentStatus;
          break;
        case "Q":
          SentStatusEnum queuedStatus = SentStatusEnum.Queued;
          if (queuedStatus < newStatus.QslSentStatus)
            newStatus.QslSentStatus = queuedStatus;
          break;
        case "R":
          SentStatusEnum requestedSentStatus = SentStatusEnum.Requested;
          if (requestedSentStatus < newStatus.QslSentStatus)
            newStatus.QslSentStatus = requestedSentStatus;
          break;
        // An empty sent flag counts as NotSent.
        case "":
          SentStatusEnum newSentNotSend = SentStatusEnum.NotSent;
          if (newSentNotSend < newStatus.QslSentStatus)
            newStatus.QslSentStatus = newSentNotSend;
          break;
        // Unlike the received switch, an unrecognised or null sent flag still applies Undefined
        // under the smaller-only rule.
        default:
          SentStatusEnum undefinedSendStatus = SentStatusEnum.Undefined;
          if (undefinedSendStatus < newStatus.QslSentStatus)
            newStatus.QslSentStatus = undefinedSendStatus;
          return;
      }
    }
  }
}
