/*
 * Serves the award controls' Background image from the embedded AwardControl.Properties.Resources
 * set; the ResourceManager is built on first use and reused afterwards, and each Background read
 * calls GetObject again and casts the result to Bitmap.
 */
using System.Drawing;
using System.Resources;

namespace AwardControl.Properties
{
    /// <summary>
    /// The images of the award controls (Properties/Resources.resx).
    /// </summary>
    internal static class Resources
    {
        private static ResourceManager resourceManager;

        internal static ResourceManager ResourceManager
        {
            get
            {
                if (resourceManager == null)
                    resourceManager = new ResourceManager("AwardControl.Properties.Resources", typeof(Resources).Assembly);
                return resourceManager;
            }
        }

        internal static Bitmap Background { get { return (Bitmap)ResourceManager.GetObject("Background"); } }
    }
}
