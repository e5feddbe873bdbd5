/*
 * Holds an ordered set of spot notification rules plus an email list, and decides whether an
 * incoming cluster spot should raise an alert. FireNotification walks the rules in list order and
 * stops at the first enabled rule whose filters all pass. It hands back that rule's audio, email
 * and push flags and a clone of the rule, and never consults the later rules. A rule is abandoned
 * with continue as soon as any filter or any "new" check fails, so a spot that fails one rule can
 * still match the next. NotificationExists, EditNotification and RemoveNotification all find rules
 * by AlertId.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.Serialization;

namespace LogOM.BE
{
    /// <summary>
    /// Alert list of spot notifications
    /// </summary>
    [DataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class NotificationList : List<SpotNotification>, ICloneable
    {
        /// <summary>
        /// Starts empty rather than null, and Clone copies it along with the rules.
        /// </summary>
        private string emailList = string.Empty;

        /// <summary>
        /// Default constructor
        /// </summary>
        public NotificationList()
        {

        }

        #region Properties

        [DataMember]
        public string EmailList
        {
            get { return emailList; }
            set { emailList = value; }
        }

        #endregion

        /// <summary>
        /// Fire alert if the filter criterias are fullfilled
        /// </summary>
        /// <param name="ci"></param>
        ///<param name="scl"></param>
        /// <param name="audible"></param>
        /// <param name="email"></param>
        /// <param name="push"></param>
        /// <param name="spotNotification"></param>
        /// <param name="iotaStatistics"></param>
        /// <returns></returns>
        public bool FireNotification(ClusterItem ci, out bool audible, out bool email, out bool push, out SpotNotification spotNotification, Scl scl, IotaStatistics iotaStatistics)
        {
           try
            {
                // Rule order sets precedence: the first enabled rule that survives every check
                // below is the one reported.
                foreach (SpotNotification an in this)
                {
                    if (an.Enabled)
                    {
                        // An empty DxCallsign matches every spot. Otherwise this is a
                        // case-sensitive substring test, so a rule for "K1" also matches "K1ABC"
                        // and "VK1XX".
                        if (string.IsNullOrEmpty(an.DxCallsign) || (ci.Callsign.Contains(an.DxCallsign)))
                        {
                            // A null or empty band list places no restriction on band; otherwise
                            // the spot's band must be in the list.
                            if (an.DxBandList == null || an.DxBandList.Count == 0 || (an.DxBandList.Contains(ci.Band)))
                            {
                                // The continent check is also a substring test, not an equality
                                // test.
                                if (string.IsNullOrEmpty(an.DxContinent) || (ci.Continent.Contains(an.DxContinent)))
                                {
                                    // An empty DXCC list accepts every entity.
                                    if (an.DxDxccList.Count == 0 || (an.DxDxccList.Contains(ci.Dxcc)))
                                    {
                                        // A null or empty mode list accepts every emission type.
                                        if (an.ModeList == null || an.ModeList.Count == 0 || an.ModeList.Contains(ci.EmissionType))
                                        {
                                            // The lookup uses the spotted callsign, not the rule's
                                            // one, which may be empty or only part of a call.
                                            SCLItems sclitems = scl.GetActualByCallsign(ci.Callsign);
                                            // With the Scl flag set, the spotted callsign must
                                            // have at least one current SCL entry. The entries are
                                            // fetched even when the flag is off, because the IOTA
                                            // fallback below reads them.
                                            if (!an.Scl || sclitems.Count != 0)
                                            {
                                                // With the Lotw flag set, only spots from stations
                                                // marked as LoTW users pass.
                                                if (!an.Lotw || ci.LotwUser)
                                                {
                                                    // workedBefore becomes true when there is an IOTA
                                                    // reference to check. At this point that happens
                                                    // only when the rule asks for IOTA and the spot
                                                    // already carries one.
                                                    bool workedBefore = false;
                                                    if ((an.Iota) && (ci.Iota))
                                                        workedBefore = true;
                                                    // Read after Iota, which fills the name from the notes.
                                                    string iotaName = ci.IotaName;

                                                    // When the rule wants IOTA but the spot has none,
                                                    // the first SCL entry with a non-empty Iota supplies
                                                    // the reference name. If no entry has one, the rule
                                                    // cannot be judged and is skipped.
                                                    if (an.Iota && (!ci.Iota) && (!workedBefore))
                                                    {
                                                        foreach (SCLItem item in sclitems)
                                                        {
                                                            if (!string.IsNullOrEmpty(item.Iota))
                                                            {
                                                                workedBefore = true;
                                                                iotaName = item.Iota;
                                                                break;
                                                            }
                                                        }
                                                        if (!workedBefore)
                                                            continue;
                                                    }

                                                    // If the rule does not ask for IOTA, workedBefore
                                                    // stays false and every IOTA check below is
                                                    // bypassed.
                                                    if (workedBefore)
                                                    {
                                                        IotaStatistic iota = iotaStatistics.GetIotaStatistic(iotaName);
                                                        // A statistic with an empty Iota is treated as an
                                                        // unknown reference, so the rule is skipped rather
                                                        // than fired.
                                                        if (string.IsNullOrEmpty(iota.Iota))
                                                            continue;

                                                        // IotaFilterType picks what counts as already having
                                                        // the island: worked for Country, the matching
                                                        // confirmation for EQSL, LOTW and QSL, and either
                                                        // LoTW or QSL for LOTW_QSL. Each IotaNew flag that
                                                        // is set skips the rule when that level is already
                                                        // reached overall, on the spot's band, on its
                                                        // emission type, or on that emission type within the
                                                        // band. A continue inside this switch continues the
                                                        // foreach, so the next rule is tried. A filter value
                                                        // not listed here applies no check.
                                                        switch (an.IotaFilterType)
                                                        {
                                                            case ClusterVisualization.Country:
                                                                if ((an.IotaNewOne) && (iota.WorkedStatus.Worked))
                                                                    continue;
                                                                if ((an.IotaNewBand) && (iota.BandWorked(ci.Band)))
                                                                    continue;
                                                                if ((an.IotaNewMode) && (iota.ModeWorked(ci.EmissionType)))
                                                                    continue;
                                                                // For band-on-mode, the band entry is fetched and
                                                                // asked whether the spot's emission type was worked
                                                                // on it.
                                                                if ((an.IotaNewBandOnMode) && (iota.GetBand(ci.Band).EmissionTypeWorked(ci.EmissionType)))
                                                                    continue;
                                                                break;

                                                            case ClusterVisualization.EQSL:
                                                                if ((an.IotaNewOne) && (iota.WorkedStatus.EqslConfirmed))
                                                                    continue;
                                                                if ((an.IotaNewBand) && (iota.TheBands.GetBand(ci.Band).WorkedStatus.EqslConfirmed))
                                                                    continue;
                                                                if ((an.IotaNewMode) && (iota.GetModes(ci.EmissionType).WorkedStatus.EqslConfirmed))
                                                                    continue;
                                                                if ((an.IotaNewBandOnMode) && (iota.TheBands.GetBand(ci.Band).GetModes(ci.EmissionType).WorkedStatus.EqslConfirmed))
                                                                    continue;
                                                                break;

                                                            case ClusterVisualization.LOTW:
                                                                if ((an.IotaNewOne) && (iota.WorkedStatus.LotwConfirmed))
                                                                    continue;
                                                                if ((an.IotaNewBand) && (iota.TheBands.GetBand(ci.Band).WorkedStatus.LotwConfirmed))
                                                                    continue;
                                                                if ((an.IotaNewMode) && (iota.GetModes(ci.EmissionType).WorkedStatus.LotwConfirmed))
                                                                    continue;
                                                                if ((an.IotaNewBandOnMode) && (iota.TheBands.GetBand(ci.Band).GetModes(ci.EmissionType).WorkedStatus.LotwConfirmed))
                                                                    continue;
                                                                break;
                                                            case ClusterVisualization.QSL:
                                                                if ((an.IotaNewOne) && (iota.WorkedStatus.QslConfirmed))
                                                                    continue;
                                                                if ((an.IotaNewBand) && (iota.TheBands.GetBand(ci.Band).WorkedStatus.QslConfirmed))
                                                                    continue;
                                                                if ((an.IotaNewMode) && (iota.GetModes(ci.EmissionType).WorkedStatus.QslConfirmed))
                                                                    continue;
                                                                if ((an.IotaNewBandOnMode) && (iota.TheBands.GetBand(ci.Band).GetModes(ci.EmissionType).WorkedStatus.QslConfirmed))
                                                                    continue;
                                                                break;

                                                            // Either a LoTW or a paper QSL confirmation counts,
                                                            // so the rule survives only when neither exists at
                                                            // the tested level.
                                                            case ClusterVisualization.LOTW_QSL:
                                                                if ((an.IotaNewOne) && ((iota.WorkedStatus.LotwConfirmed) || (iota.WorkedStatus.QslConfirmed)))
                                                                    continue;
                                                                if ((an.IotaNewBand) && ((iota.TheBands.GetBand(ci.Band).WorkedStatus.QslConfirmed) || (iota.TheBands.GetBand(ci.Band).WorkedStatus.LotwConfirmed)))
                                                                    continue;
                                                                if ((an.IotaNewMode) && ((iota.GetModes(ci.EmissionType).WorkedStatus.QslConfirmed) || (iota.GetModes(ci.EmissionType).WorkedStatus.LotwConfirmed)))
                                                                    continue;
                                                                if ((an.IotaNewBandOnMode) && ((iota.TheBands.GetBand(ci.Band).GetModes(ci.EmissionType).WorkedStatus.QslConfirmed) || (iota.TheBands.GetBand(ci.Band).GetModes(ci.EmissionType).WorkedStatus.LotwConfirmed)))
                                                                    continue;
                                                                break;
                                                        }
                                                    }

                                                    // The spotter callsign uses a substring test like
                                                    // the DX callsign, but the spotter continent must
                                                    // match exactly.
                                                    if (string.IsNullOrEmpty(an.SpotterCallsign) || (ci.Reporter.Contains(an.SpotterCallsign)))
                                                    {
                                                        if (string.IsNullOrEmpty(an.SpotterContinent) || (ci.ReporterContinent == an.SpotterContinent))
                                                        {
                                                            // FilterType applies the same levels to the spotted
                                                            // entity, using flags already computed on the
                                                            // ClusterItem. For example, with FilterType QSL and
                                                            // NewBand set, the rule fires only if
                                                            // ci.QslConfirmedOnBand is false. When several New
                                                            // flags are set, each of them must find nothing yet.
                                                            switch (an.FilterType)
                                                            {
                                                                case ClusterVisualization.Country:
                                                                    if ((an.NewOne) && (ci.CountryWorked))
                                                                        continue;
                                                                    if ((an.NewBand) && (ci.CountryBandWorked))
                                                                        continue;
                                                                    if ((an.NewMode) && (ci.CountryModeWorked))
                                                                        continue;
                                                                   if ((an.NewBandOnMode) && (ci.CountryModeOnBandWorked))
                                                                        continue;
                                                                    break;
                                                                case ClusterVisualization.EQSL:
                                                                    if ((an.NewOne) && (ci.EqslConfirmed))
                                                                        continue;
                                                                    if ((an.NewBand) && (ci.EqslConfirmedOnBand))
                                                                        continue;
                                                                    if ((an.NewMode) && (ci.EqslConfirmedOnMode))
                                                                        continue;
                                                                    if ((an.NewBandOnMode) && (ci.EqslConfirmedModeOnBand))
                                                                        continue;
                                                                    break;
                                                                case ClusterVisualization.LOTW:
                                                                    if ((an.NewOne) && (ci.LotwConfirmed))
                                                                        continue;
                                                                    if ((an.NewBand) && (ci.LotwConfirmedOnBand))
                                                                        continue;
                                                                    if ((an.NewMode) && (ci.LotwConfirmedOnMode))
                                                                        continue;
                                                                    if ((an.NewBandOnMode) && (ci.LotwConfirmedModeOnBand))
                                                                        continue;
                                                                    break;
                                                                case ClusterVisualization.QSL:
                                                                    if ((an.NewOne) && (ci.QslConfirmed))
                                                                        continue;
                                                                    if ((an.NewBand) && (ci.QslConfirmedOnBand))
                                                                        continue;
                                                                    if ((an.NewMode) && (ci.QslConfirmedOnMode))
                                                                        continue;
                                                                    if ((an.NewBandOnMode) && (ci.QslConfirmedModeOnBand))
                                                                        continue;
                                                                    break;
                                                                case ClusterVisualization.LOTW_QSL:
                                                                    if ((an.NewOne) && ((ci.LotwConfirmed) || (ci.QslConfirmed)))
                                                                        continue;
                                                                    if ((an.NewBand) && ((ci.LotwConfirmedOnBand) || (ci.QslConfirmedOnBand)))
                                                                        continue;
                                                                    if ((an.NewMode) && ((ci.LotwConfirmedOnMode) || (ci.QslConfirmedOnMode)))
                                                                        continue;
                                                                    if ((an.NewBandOnMode) && ((ci.LotwConfirmedModeOnBand) || (ci.QslConfirmedModeOnBand)))
                                                                        continue;
                                                                    break;
                                                            }
                                                            // Reaching here means every filter passed. The
                                                            // outputs are set only at this point, so a rule that
                                                            // does not fire never leaks its flags.
                                                            audible = an.AudioAlert;
                                                            email = an.EmailAlert;
                                                            push = an.PushAlert;
                                                            // The caller gets the result of Clone, not the
                                                            // stored rule instance.
                                                            spotNotification = (SpotNotification)an.Clone();
                                                            return true;
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }

                // When no rule fires, all three flags are false and spotNotification is a fresh
                // default instance rather than null.
                audible = false;
                email = false;
                push = false;
                spotNotification = new SpotNotification();
                return false;
            }
            catch
            {
                // The outputs are reset and the exception is rethrown, so a failure inside any
                // filter reaches the caller instead of looking like a non-match.
                audible = false;
                email = false;
                push = false;
                spotNotification = new SpotNotification();
                throw;
            }
        }

        /// <summary>
        /// Returns true if a notification with the given id exists
        /// </summary>
        /// <param name="alertId"></param>
        public bool NotificationExists(Guid alertId)
        {
            // Linear scan by AlertId that returns true on the first match.
            foreach (SpotNotification item in this)
            {
                if (item.AlertId==alertId)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Add or Replace notification
        /// </summary>
        /// <param name="newNotification"></param>
        public void EditNotification(SpotNotification newNotification)
        {
            // Only the first rule with the same AlertId is replaced. The break is required because
            // removing from a List while enumerating it would make the next iteration throw.
            foreach (SpotNotification item in this)
            {
                if (item.AlertId == newNotification.AlertId)
                {
                    this.Remove(item);
                    break;
                }
            }
            // The new rule is appended whether or not an old one was removed, so an edited rule
            // moves to the end and FireNotification checks it last.
            this.Add(newNotification);
        }

        /// <summary>
        /// Removes at most one rule with the given AlertId; an unknown id leaves the list
        /// unchanged.
        /// </summary>
        public void RemoveNotification(Guid alertId)
        {
            foreach (SpotNotification item in this)
            {
                if (item.AlertId == alertId)
                {
                    this.Remove(item);
                    break;
                }
            }
        }


        #region ICloneable Members

        public object Clone()
        {
            // The copy is a new list holding the same elements, so adding or removing rules on
            // either list does not affect the other. AddRange does not call Clone on the elements.
            NotificationList clone = new NotificationList();
            clone.AddRange(this);
            clone.EmailList = this.EmailList;
            return clone;
        }

        #endregion
    }
}
