/*
 * Gives typed access to the keyer window's button images: one ResourceManager, built on first use,
 * reads each bitmap by name from the assembly's embedded resources.
 */
using System.Drawing;
using System.Resources;

namespace LogOM.WinKeyer.Properties
{
    /// <summary>
    /// The button images of the keyer window, over Properties/Resources.resx.
    /// </summary>
    internal static class Resources
    {
        private static ResourceManager resourceManager;

        internal static ResourceManager ResourceManager
        {
            get
            {
                // The manager is created once and reused; if the base name does not match the
                // embedded resource name, every lookup throws MissingManifestResourceException.
                if (resourceManager == null)
                    resourceManager = new ResourceManager("LogOM.WinKeyer.Properties.Resources", typeof(Resources).Assembly);
                return resourceManager;
            }
        }

        /// <summary>
        /// Each getter does a fresh lookup on every call; GetObject returns null for an unknown
        /// name, so the getter then returns a null Bitmap.
        /// </summary>
        internal static Bitmap SendCw { get { return (Bitmap)ResourceManager.GetObject("SendCw"); } }
        internal static Bitmap ClearBuffer { get { return (Bitmap)ResourceManager.GetObject("ClearBuffer"); } }
        internal static Bitmap OpenFile { get { return (Bitmap)ResourceManager.GetObject("OpenFile"); } }
        internal static Bitmap SaveFile { get { return (Bitmap)ResourceManager.GetObject("SaveFile"); } }
        internal static Bitmap RefreshList { get { return (Bitmap)ResourceManager.GetObject("RefreshList"); } }
        internal static Bitmap Disconnect { get { return (Bitmap)ResourceManager.GetObject("Disconnect"); } }
        internal static Bitmap Connect { get { return (Bitmap)ResourceManager.GetObject("Connect"); } }
    }
}
