/*
 * Sends PTT, frequency and mode commands to Hamlib when the configured CAT software is HAMLIB, and
 * to OmniRig for any other value. The choice is read once from the user configuration when the
 * static field is initialised, so later configuration changes do not affect it.
 */
using LogOM.Storage;
using LogOM.Common;
using LogOM.BE;

namespace LogOM.BL
{
    public static class CatManagementHub
    {
        #region Private Attributes
        /// <summary>
        /// Set during type initialisation, and nothing here reassigns it.
        /// </summary>
        private static CatSoftwareEnum _catSoftware = Storage.Storage.TheUserConfiguration.SelectedCat;
        #endregion

        #region Public Methods
        public static void SetPTT(bool on)
        {
            if (_catSoftware == CatSoftwareEnum.HAMLIB)
            {
                HamlibManagement.SetPTT(on);
            }
            else
            {
                OmniRigManagement.SetRigTransmit(on);
            }
        }

        public static void SetFrequency(string frequency)
        {
            if (_catSoftware == CatSoftwareEnum.HAMLIB)
            {
                HamlibManagement.SetFrequency(frequency);
            }
            else
            {
                OmniRigManagement.SetRigFrequency(frequency);
            }
        }

        public static void SetMode(BandPlanModulationTypeEnum modulationType, BandPlanEmissionTypeEnum emissionType)
        {
            if (_catSoftware == CatSoftwareEnum.HAMLIB)
            {
                string mode;
                // Hamlib receives DigitalCW emission as the string "CW". Otherwise it receives the
                // modulation type's enum member name. OmniRig instead gets both enum values
                // unchanged.
                if (emissionType == BandPlanEmissionTypeEnum.DigitalCW)
                {
                    mode = "CW";
                }
                else
                {
                    mode = modulationType.ToString();
                }
                HamlibManagement.SetMode(mode);
            }
            else
            {
                OmniRigManagement.SetRigMode(modulationType, emissionType);
            }
        }
        #endregion
    }
}
