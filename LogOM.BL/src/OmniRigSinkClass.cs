/*
 * Receives OmniRig notifications through IOmniRigXEvents and turns them into this program's own
 * events. RigTypeChange refreshes the cached rig object on OmniRigManagement. ParamsChange reads
 * the selected rig's frequency and mode into a RadioInformations and raises
 * CatInformationsUpdatedEvent. StatusChange reports the connection state and counts not-responding
 * reports. StatusChange and ParamsChange share OmniRigManagement.failureCount: a not-responding
 * status raises it, a nonzero frequency read resets it, and once it reaches five while
 * CommConnectedEvent has a subscriber, OmniRig is stopped. Only the rig equal to
 * OmniRigManagement.SelectedRig is processed, and each handler logs and swallows its exceptions
 * instead of passing them back to its caller.
 */
using System;
using LogOM.BE;
using LogOM.Common;
using LogOM.Storage;
using OmniRig;

namespace LogOM.BL
{
    /// <summary>
    /// Implements IOmniRigXEvents so that its methods are called with a rig number; ParamsChange
    /// and StatusChange act only on rig numbers 1 and 2.
    /// </summary>
    public class OmniRigSinkClass : IOmniRigXEvents
    {
        #region Delegates

        /// <summary>
        /// connected tells whether the rig link is up; everywhere in this class timeout is passed
        /// as false.
        /// </summary>
        public delegate void CommConnectedHandler(bool connected, bool timeout);

        /// <summary>
        /// Receives a newly built RadioInformations whose Updated flag has been set to true.
        /// </summary>
        public delegate void CATInformationsUpdatedHandler(RadioInformations radioInformations);

        /// <summary>
        /// Receives the rig number whose type changed, after the matching cached rig on
        /// OmniRigManagement has been refreshed.
        /// </summary>
        public delegate void CATInformationsRigChangedHandler(int rigNumber);

        #endregion

        #region Events

        /// <summary>
        /// Raised with (true, false) when the selected rig comes online, or when a frequency read
        /// succeeds while CAT is not yet marked running. Raised with (false, false) for any status
        /// other than online or not responding. Whether it has a subscriber also decides whether
        /// StatusChange may stop OmniRig.
        /// </summary>
        public event CommConnectedHandler CommConnectedEvent;
        /// <summary>
        /// Raised by ParamsChange for the selected rig on every call, even when the frequency read
        /// returned zero.
        /// </summary>
        public event CATInformationsUpdatedHandler CatInformationsUpdatedEvent;
        public event CATInformationsRigChangedHandler CATInformationsRigChangedEvent;

        #endregion

        #region Methods

        /// <summary>
        /// Required by IOmniRigXEvents; this sink ignores custom command replies.
        /// </summary>
        public void CustomReply(int RigNumber, object Ob1, object Ob2)
        {
        }

        /// <summary>
        /// Fetches the rig object again from the OmniRig engine, so that OmniRigManagement.Rig1 or
        /// Rig2 reflects the new rig type, and then notifies subscribers. Any other rig number
        /// skips the refresh but still raises the event.
        /// </summary>
        public void RigTypeChange(int RigNumber)
        {
            try
            {
                if (RigNumber == 1)
                {
                    OmniRigManagement.Rig1 = OmniRigManagement.OmniRigEngine.Rig1;
                }
                if (RigNumber == 2)
                {
                    OmniRigManagement.Rig2 = OmniRigManagement.OmniRigEngine.Rig2;
                }
                // Checked before invoking, because raising an event that has no subscribers would
                // throw NullReferenceException.
                if (CATInformationsRigChangedEvent != null)
                {
                    CATInformationsRigChangedEvent(RigNumber);
                }
            }
            catch (Exception Ex)
            {
                // Errors are logged with the rig number and not rethrown, so a failure here never
                // propagates out of the callback.
                LogWriter.Write(ResourceStrings2.LoadString(-1311016253) + RigNumber, Ex);
            }
        }

        /// <summary>
        /// Required by the interface; visibility changes are ignored.
        /// </summary>
        public void VisibleChange()
        {
        }

        /// <summary>
        /// Builds a RadioInformations for the selected rig from a fresh frequency read and the
        /// rig's current mode, then raises CatInformationsUpdatedEvent. StatusChange calls it with
        /// 0 to poll the rig again. The rig 1 and rig 2 branches differ only in which cached rig
        /// and which log keys they use, so a change to one branch must also be made to the other.
        /// </summary>
        public void ParamsChange(int RigNumber, int Params)
        {
            try
            {
                decimal CurrentFreq;

                if (RigNumber == 1)
                {
                    // Notifications for a rig that is not selected stop here, and no event is
                    // raised for them.
                    if (OmniRigManagement.SelectedRig == RigNumber)
                    {
                        RadioInformations currentRadioInformation = new RadioInformations();
                        CurrentFreq = OmniRigManagement.ReadRigFrequency(RigNumber);

                        // A nonzero reading counts as proof that the rig answers: it clears the
                        // shared not-responding counter and, if CAT is not yet marked running,
                        // reports the link as connected. A zero reading leaves both alone, but the
                        // update below is still raised, carrying frequency 0.
                        if (CurrentFreq != 0)
                        {
                            OmniRigManagement.failureCount = 0;
                            if (!Storage.Storage.CATRunning)
                            {
                                if (CommConnectedEvent != null)
                                {
                                    CommConnectedEvent(true, false);
                                }
                            }
                        }

                        // Divides the raw reading by 1000, so 14074000 becomes 14074. Decimal
                        // division keeps any remainder as a fraction, so 14074500 becomes 14074.5.
                        currentRadioInformation.Frequency = CurrentFreq / 1000;

                        if (Storage.Storage.DebugMode)
                        {
                            LogWriter.Write(ResourceStrings2.LoadString(-1311016286) + CurrentFreq, LogWriter.Log4OmLogLevel.Debug);
                        }

                        // Maps the OmniRig mode to a display string and a log string. Both CW
                        // variants share one log key, and the DIG and SSB variants share another.
                        // A mode that is not listed leaves Mode and ModeForLog as
                        // RadioInformations initialises them.
                        switch (OmniRigManagement.Rig1.Mode)
                        {
                            case RigParamX.PM_AM:
                                currentRadioInformation.Mode = ResourceStrings2.LoadString(-1311017326);
                                currentRadioInformation.ModeForLog = ResourceStrings2.LoadString(-1310994008);
                                break;
                            case RigParamX.PM_CW_L:
                                currentRadioInformation.Mode = ResourceStrings2.LoadString(-1311017314);
                                currentRadioInformation.ModeForLog = ResourceStrings2.LoadString(-1311009519);
                                break;
                            case RigParamX.PM_CW_U:
                                currentRadioInformation.Mode = ResourceStrings2.LoadString(-1311018648);
                                currentRadioInformation.ModeForLog = ResourceStrings2.LoadString(-1311009519);
                                break;
                            case RigParamX.PM_DIG_L:
                                currentRadioInformation.Mode = ResourceStrings2.LoadString(-1311018630);
                                currentRadioInformation.ModeForLog = ResourceStrings2.LoadString(-1310994382);
                                break;
                            case RigParamX.PM_DIG_U:
                                currentRadioInformation.Mode = ResourceStrings2.LoadString(-1311018683);
                                currentRadioInformation.ModeForLog = ResourceStrings2.LoadString(-1310994382);
                                break;
                            case RigParamX.PM_FM:
                                currentRadioInformation.Mode = ResourceStrings2.LoadString(-1311018668);
                                currentRadioInformation.ModeForLog = ResourceStrings2.LoadString(-1310993999);
                                break;
                            case RigParamX.PM_SSB_L:
                                currentRadioInformation.Mode = ResourceStrings2.LoadString(-1311018720);
                                currentRadioInformation.ModeForLog = ResourceStrings2.LoadString(-1310994382);
                                break;
                            case RigParamX.PM_SSB_U:
                                currentRadioInformation.Mode = ResourceStrings2.LoadString(-1311018701);
                                currentRadioInformation.ModeForLog = ResourceStrings2.LoadString(-1310994382);
                                break;
                        }

                        if (Storage.Storage.DebugMode)
                        {
                            LogWriter.Write(ResourceStrings2.LoadString(-1311016302) + currentRadioInformation.Mode + ResourceStrings2.LoadString(-1311001887) + currentRadioInformation.ModeForLog,
                                LogWriter.Log4OmLogLevel.Debug);
                        }

                        // Set on every record raised from this method, whatever the frequency or
                        // mode.
                        currentRadioInformation.Updated = true;

                        if (CatInformationsUpdatedEvent != null)
                        {
                            CatInformationsUpdatedEvent(currentRadioInformation);
                        }
                    }
                }
                else if (RigNumber == 2)
                {
                    // Same selection check as for rig 1: rig 2 is processed only while it is the
                    // selected rig.
                    if (OmniRigManagement.SelectedRig == RigNumber)
                    {
                        RadioInformations currentRadioInformation = new RadioInformations();

                        CurrentFreq = OmniRigManagement.ReadRigFrequency(RigNumber);

                        if (CurrentFreq != 0)
                        {
                            OmniRigManagement.failureCount = 0;
                            if (!Storage.Storage.CATRunning)
                            {
                                if (CommConnectedEvent != null)
                                {
                                    CommConnectedEvent(true, false);
                                }
                            }
                        }

                        currentRadioInformation.Frequency = CurrentFreq / 1000;

                        if (Storage.Storage.DebugMode)
                        {
                            LogWriter.Write(ResourceStrings2.LoadString(-1311029950) + CurrentFreq, LogWriter.Log4OmLogLevel.Debug);
                        }

                        // Unlike the rig 1 branch, this branch also logs the divided frequency at
                        // Verbose level when DebugMode is on.
                        if (Storage.Storage.DebugMode)
                        {
                            LogWriter.Write(ResourceStrings2.LoadString(-1311018750) + currentRadioInformation.Frequency, LogWriter.Log4OmLogLevel.Verbose);
                        }

                        // Same mapping as for rig 1, but read from the cached Rig2.
                        switch (OmniRigManagement.Rig2.Mode)
                        {
                            case RigParamX.PM_AM:
                                currentRadioInformation.Mode = ResourceStrings2.LoadString(-1311017326);
                                currentRadioInformation.ModeForLog = ResourceStrings2.LoadString(-1310994008);
                                break;
                            case RigParamX.PM_CW_L:
                                currentRadioInformation.Mode = ResourceStrings2.LoadString(-1311017314);
                                currentRadioInformation.ModeForLog = ResourceStrings2.LoadString(-1311009519);
                                break;
                            case RigParamX.PM_CW_U:
                                currentRadioInformation.Mode = ResourceStrings2.LoadString(-1311018648);
                                currentRadioInformation.ModeForLog = ResourceStrings2.LoadString(-1311009519);
                                break;
                            case RigParamX.PM_DIG_L:
                                currentRadioInformation.Mode = ResourceStrings2.LoadString(-1311018630);
                                currentRadioInformation.ModeForLog = ResourceStrings2.LoadString(-1310994382);
                                break;
                            case RigParamX.PM_DIG_U:
                                currentRadioInformation.Mode = ResourceStrings2.LoadString(-1311018683);
                                currentRadioInformation.ModeForLog = ResourceStrings2.LoadString(-1310994382);
                                break;
                            case RigParamX.PM_FM:
                                currentRadioInformation.Mode = ResourceStrings2.LoadString(-1311018668);
                                currentRadioInformation.ModeForLog = ResourceStrings2.LoadString(-1310993999);
                                break;
                            case RigParamX.PM_SSB_L:
                                currentRadioInformation.Mode = ResourceStrings2.LoadString(-1311018720);
                                currentRadioInformation.ModeForLog = ResourceStrings2.LoadString(-1310994382);
                                break;
                            case RigParamX.PM_SSB_U:
                                currentRadioInformation.Mode = ResourceStrings2.LoadString(-1311018701);
                                currentRadioInformation.ModeForLog = ResourceStrings2.LoadString(-1310994382);
                                break;
                        }

                        if (Storage.Storage.DebugMode)
                        {
                            LogWriter.Write(ResourceStrings2.LoadString(-1311029966) + currentRadioInformation.Mode + ResourceStrings2.LoadString(-1311001887) + currentRadioInformation.ModeForLog,
                                LogWriter.Log4OmLogLevel.Debug);
                        }

                        currentRadioInformation.Updated = true;
                        if (CatInformationsUpdatedEvent != null)
                        {
                            CatInformationsUpdatedEvent(currentRadioInformation);
                        }
                    }
                }
            }
            catch (Exception Ex)
            {
                // Any failure ends here, including one raised by the frequency read, and is logged
                // with the rig number.
                LogWriter.Write(ResourceStrings2.LoadString(-1311029790) + RigNumber, Ex);
            }
        }

        /// <summary>
        /// Turns the selected rig's status into connection events and manages the shared failure
        /// counter. Only rigs 1 and 2 are handled, and only while selected; the two branches mirror
        /// each other.
        /// </summary>
        public void StatusChange(int RigNumber)
        {
            try
            {
                if (RigNumber == 1)
                {
                    if (OmniRigManagement.SelectedRig == RigNumber)
                    {
                        switch (OmniRigManagement.Rig1.Status)
                        {
                            // Online: logged at Information level and reported as connected.
                            case RigStatusX.ST_ONLINE:
                                LogWriter.Write(ResourceStrings2.LoadString(-1311029764)+RigNumber, LogWriter.Log4OmLogLevel.Information);

                                if (CommConnectedEvent != null)
                                {
                                    CommConnectedEvent(true, false);
                                }
                                break;
                            // Each not-responding report adds one to the shared counter, and
                            // logging starts from the second report. ParamsChange then polls the
                            // rig again; if that read returns a nonzero frequency, the counter is
                            // reset to 0 before the check below, so only failed reads in a row
                            // build up. Example: four reports with zero reads leave the count at
                            // 4, and a fifth makes it 5 and triggers the stop.
                            case RigStatusX.ST_NOTRESPONDING:
                                OmniRigManagement.failureCount++;
                                if (OmniRigManagement.failureCount > 1)
                                {
                                    LogWriter.Write(ResourceStrings2.LoadString(-1311029855) + RigNumber + ResourceStrings2.LoadString(-1311007729) +
                                                    OmniRigManagement.failureCount + ResourceStrings2.LoadString(-1311005961), LogWriter.Log4OmLogLevel.Information);
                                }
                                ParamsChange(RigNumber, 0);

                                // The stop happens only when CommConnectedEvent has a subscriber.
                                // The counter is cleared before StopOmniRig(true) is called, so
                                // counting starts again from zero.
                                if (OmniRigManagement.failureCount >= 5 && CommConnectedEvent != null)
                                {
                                    LogWriter.Write(ResourceStrings2.LoadString(-1311029855) + RigNumber + ResourceStrings2.LoadString(-1311029870), LogWriter.Log4OmLogLevel.Error);
                                    OmniRigManagement.failureCount = 0;
                                    OmniRigManagement.StopOmniRig(true);
                                }

                                break;
                            // Any other status is reported as disconnected.
                            default:
                                if (CommConnectedEvent != null)
                                {
                                    CommConnectedEvent(false, false);
                                }
                                break;
                        }
                    }
                }
                else if (RigNumber == 2)
                {
                    if (OmniRigManagement.SelectedRig == RigNumber)
                    {
                        // Same handling as for rig 1, but reading Rig2.Status.
                        switch (OmniRigManagement.Rig2.Status)
                        {
                            case RigStatusX.ST_ONLINE:
                                LogWriter.Write(ResourceStrings2.LoadString(-1311029764) + RigNumber, LogWriter.Log4OmLogLevel.Information);

                                if (CommConnectedEvent != null)
                                {
                                    CommConnectedEvent(true, false);
                                }
                                break;
                            case RigStatusX.ST_NOTRESPONDING:
                                OmniRigManagement.failureCount++;
                                if (OmniRigManagement.failureCount > 1)
                                {
                                    LogWriter.Write(ResourceStrings2.LoadString(-1311029855) + RigNumber + ResourceStrings2.LoadString(-1311007729) +
                                                    OmniRigManagement.failureCount + ResourceStrings2.LoadString(-1311005961), LogWriter.Log4OmLogLevel.Information);
                                }
                                ParamsChange(RigNumber, 0);

                                if (OmniRigManagement.failureCount >= 5 && CommConnectedEvent != null)
                                {
                                    LogWriter.Write(ResourceStrings2.LoadString(-1311029855) + RigNumber + ResourceStrings2.LoadString(-1311029870), LogWriter.Log4OmLogLevel.Error);
                                    OmniRigManagement.failureCount = 0;
                                    OmniRigManagement.StopOmniRig(true);
                                }

                                break;
                            default:
                                if (CommConnectedEvent != null)
                                {
                                    CommConnectedEvent(false, false);
                                }
                                break;
                        }
                    }
                }
            }
            catch (Exception Ex)
            {
                // Logged with the rig number and swallowed, as in the other handlers.
                LogWriter.Write(ResourceStrings2.LoadString(-1311030172) + RigNumber, Ex);
            }
        }

        #endregion
    }
}
