/*
 * Lazily builds one ResourceManager over the assembly's embedded
 * "IOTAControl.Properties.Resources" and reads the control's image from it as a Bitmap.
 */
using System.Drawing;
using System.Resources;

namespace IOTAControl.Properties
{
    /// <summary>
    /// The images of the IOTA control, over Properties/Resources.resx.
    /// </summary>
    internal static class Resources
    {
        private static ResourceManager resourceManager;

        internal static ResourceManager ResourceManager
        {
            get
            {
                if (resourceManager == null)
                    resourceManager = new ResourceManager("IOTAControl.Properties.Resources", typeof(Resources).Assembly);
                return resourceManager;
            }
        }

        /// <summary>
        /// Each read fetches the resource again; a missing name yields null, and a non-bitmap
        /// object throws on the cast.
        /// </summary>
        internal static Bitmap IOTAControl { get { return (Bitmap)ResourceManager.GetObject("IOTAControl"); } }
    }
}
