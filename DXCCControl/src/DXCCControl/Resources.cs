/*
 * Gives the DXCC controls their texts through one ResourceManager over DXCCControl.Resources,
 * created on first use and kept afterwards. Each property looks up its string under the key
 * spelled exactly like the property.
 */
using System.Resources;

namespace DXCCControl
{
    /// <summary>
    /// The texts of the DXCC controls, over Resources.resx.
    /// </summary>
    internal static class Resources
    {
        private static ResourceManager resourceManager;

        internal static ResourceManager ResourceManager
        {
            get
            {
                // The base name must match the embedded resource name, or every later lookup
                // fails.
                if (resourceManager == null)
                    resourceManager = new ResourceManager("DXCCControl.Resources", typeof(Resources).Assembly);
                return resourceManager;
            }
        }

        /// <summary>
        /// Each getter looks the string up again on every read, in the current UI culture, and
        /// returns null if the key is absent.
        /// </summary>
        internal static string Not_Avaliable { get { return ResourceManager.GetString("Not_Avaliable"); } }
        internal static string TOTAL_ADIF { get { return ResourceManager.GetString("TOTAL_ADIF"); } }
        internal static string CANNOT_READ_COUNTRY_LIST { get { return ResourceManager.GetString("CANNOT_READ_COUNTRY_LIST"); } }
        /// <summary>
        /// The text is returned as stored, with no pattern compiled here.
        /// </summary>
        internal static string space_separator_regex { get { return ResourceManager.GetString("space_separator_regex"); } }
        internal static string CQ_ITU_NOT_SPLITTED { get { return ResourceManager.GetString("CQ_ITU_NOT_SPLITTED"); } }
        internal static string CANNOT_SPLIT_COUNTRY_DATA { get { return ResourceManager.GetString("CANNOT_SPLIT_COUNTRY_DATA"); } }
        internal static string CANNOT_SELECT_COUNTRY { get { return ResourceManager.GetString("CANNOT_SELECT_COUNTRY"); } }
        internal static string in_DxccCombo { get { return ResourceManager.GetString("in_DxccCombo"); } }
    }
}
