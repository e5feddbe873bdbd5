/*
 * Loads bitmaps by name from the assembly's embedded resources, through one ResourceManager that
 * is created on first use and shared.
 */
using System.Drawing;
using System.Resources;

namespace StatisticControl.Properties
{
    /// <summary>
    /// The images the controls of this part show (Properties/Resources.resx).
    /// </summary>
    internal static class Resources
    {
        private static ResourceManager resourceManager;

        internal static ResourceManager ResourceManager
        {
            get
            {
                // Created on the first read and reused after that; the base name must match the
                // embedded resource's full name.
                if (resourceManager == null)
                    resourceManager = new ResourceManager("StatisticControl.Properties.Resources", typeof(Resources).Assembly);
                return resourceManager;
            }
        }

        /// <summary>
        /// Each read looks the name up again and casts the result to Bitmap; an unknown name yields
        /// null.
        /// </summary>
        internal static Bitmap key { get { return (Bitmap)ResourceManager.GetObject("key"); } }
        internal static Bitmap key_delete { get { return (Bitmap)ResourceManager.GetObject("key_delete"); } }
        internal static Bitmap page_white_link { get { return (Bitmap)ResourceManager.GetObject("page_white_link"); } }
    }
}
