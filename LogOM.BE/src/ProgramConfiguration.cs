/*
 * Holds program-wide settings (alert channel switches, update and browser options, an update
 * scheduler) together with the list of user configurations. Two ids point into that list: the
 * selected configuration and the running one. GetActualUserConfiguration resolves the selected id
 * and repairs it when it points nowhere, either by falling back to the first configuration or by
 * creating and adding a default one. The lookup and add methods clear the Dirty flag on the
 * configuration they return or store, and AddUserConfiguration replaces any entry with the same
 * id. RemoveUserConfiguration refuses to delete either the selected or the running configuration.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace LogOM.BE
{
    /// <summary>
    /// Configuration settings contains all UserConfiguration and Program global configuration
    /// </summary>
    [DataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class ProgramConfiguration
    {
        #region Private properties
        private bool checkForNewReleases = false;
        private bool reportUsageData = false;
        private bool autoUpdate = false;
        private bool emailAlertEnabled = false;
        private bool audioAlertEnabled = false;
        private bool pushAlertEnabled = false;
        private bool useExternalBrowser = false;
        /// <summary>
        /// Guid.Empty until assigned; GetActualUserConfiguration overwrites it when it matches no
        /// stored configuration.
        /// </summary>
        private Guid selectedUserConfigId = Guid.Empty;
        /// <summary>
        /// Read here only by RemoveUserConfiguration, which uses it to protect the running
        /// configuration from deletion.
        /// </summary>
        private Guid runningUserConfigId = Guid.Empty;
        /// <summary>
        /// Starts as an empty list, so lookups work before any configuration is loaded.
        /// </summary>
        private UserConfigurations configs = new UserConfigurations();
        private SchedulerList updateSchedulerList = new SchedulerList();
        private string currentVersion = string.Empty;
        #endregion

        /// <summary>
        /// Default constructor
        /// </summary>
        public ProgramConfiguration()
        {

        }

        #region Properties

        [DataMember]
        public string CurrentVersion
        {
            get { return currentVersion; }
            set { currentVersion = value; }
        }
        [DataMember]
        public bool UseExternalBrowser
        {
            get { return useExternalBrowser; }
            set { useExternalBrowser = value; }
        }
        [DataMember]
        public bool PushAlertEnabled
        {
            get { return pushAlertEnabled; }
            set { pushAlertEnabled = value; }
        }
        [DataMember]
        public bool AudioAlertEnabled
        {
            get { return audioAlertEnabled; }
            set { audioAlertEnabled = value; }
        }
        [DataMember]
        public bool EmailAlertEnabled
        {
            get { return emailAlertEnabled; }
            set { emailAlertEnabled = value; }
        }
        [DataMember]
        public bool AutoUpdate
        {
            get { return autoUpdate; }
            set { autoUpdate = value; }
        }
        [DataMember]
        public SchedulerList UpdateSchedulerList
        {
            get { return updateSchedulerList; }
            set { updateSchedulerList = value; }
        }
        [DataMember]
        public UserConfigurations Configs  
        {
            get { return configs; }
            set { configs = value; }
        }
        [DataMember]
        public Guid SelectedUserConfigId
        {
            get { return selectedUserConfigId; }
            set { selectedUserConfigId = value; }
        }
        [DataMember]
        public bool CheckForNewReleases
        {
            get { return checkForNewReleases; }
            set { checkForNewReleases = value; }
        }
        [DataMember]
        public bool ReportUsageData
        {
            get { return reportUsageData; }
            set { reportUsageData = value; }
        }
        [DataMember]
        public Guid RunningUserConfigId
        {
            get { return runningUserConfigId; }
            set { runningUserConfigId = value; }
        }

        #endregion

        #region Functions

        /// <summary>
        /// Never returns null. Resolution order is the configuration whose id equals the selected
        /// id, then the first in the list, then a newly created default.
        /// </summary>
        public UserConfiguration GetActualUserConfiguration()
        {
            foreach (UserConfiguration uc in configs)
            {
                if (uc.UserConfigId == selectedUserConfigId)
                {
                    uc.Dirty = false;
                    return uc;
                }
            }
            if (configs.Count > 0)
            {
                // Falling back updates selectedUserConfigId, so the next call finds the same
                // configuration in the first loop instead of falling back again.
                selectedUserConfigId = configs[0].UserConfigId;
                configs[0].Dirty = false;
                return configs[0];
            }
            else
            {
                // Something is wrong, no configurations found, create a default
                UserConfiguration uc = new UserConfiguration();
                // The new default is both added to configs and selected, so an empty list repairs
                // itself after one call.
                uc.UserConfigDescription = "Default Configuration";
                uc.Dirty = false;
                configs.Add(uc);
                selectedUserConfigId = uc.UserConfigId;
                return uc;
            }
        }

        /// <summary>
        /// Returns the a UserConfiguration with the requested ID
        /// </summary>
        /// <param name="selectedUserConfigId"></param>
        /// <returns></returns>
        public UserConfiguration GetUserConfiguration(Guid selectedUserConfigId)
        {
            foreach (UserConfiguration uc in configs)
            {
                if (uc.UserConfigId == selectedUserConfigId)
                {
                    uc.Dirty = false;
                    return uc;
                }
            }
            // Unlike GetActualUserConfiguration, this lookup leaves the selection unchanged and
            // returns null when no id matches.
            return null;
        }

        /// <summary>
        /// Add an config to the config list. Will replace any existing configuration with same id
        /// </summary>
        /// <param name="userConfig"></param>
        public void AddUserConfiguration(UserConfiguration userConfig)
        {
            // An existing entry with the same id is removed before adding, which keeps ids unique
            // and moves the stored entry to the end of the list. The break stops the enumeration
            // right after the list is modified.
            foreach (UserConfiguration config in configs)
            {
                if (config.UserConfigId == userConfig.UserConfigId)
                {
                    configs.Remove(config);
                    break;
                }
            }
            userConfig.Dirty = false;
            configs.Add(userConfig);
        }

        /// <summary>
        /// Remove a user configuration, but only if it is not the active user configuration
        /// </summary>
        /// <param name="requestedUserConfigId"></param>
        public bool RemoveUserConfiguration(Guid requestedUserConfigId)
        {
            // Either protected id returns false before any search, so the selected and running
            // configurations can never be removed here. An unknown id also returns false.
            if ((requestedUserConfigId == selectedUserConfigId) || (requestedUserConfigId == runningUserConfigId))
            {
                return false;
            }
            foreach (UserConfiguration config in configs)
            {
                if (config.UserConfigId == requestedUserConfigId)
                {
                    configs.Remove(config);
                    return true;
                }
            }
            return false;
        }

        #endregion
    }
}
