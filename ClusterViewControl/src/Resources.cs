/*
 * Loads the cluster view's images through one ResourceManager over ClusterViewControl.Resources,
 * created on first use.
 */
using System.Drawing;
using System.Resources;

namespace ClusterViewControl
{
    /// <summary>
    /// The images of the cluster view (Resources.resx).
    /// </summary>
    internal static class Resources
    {
        private static ResourceManager resourceManager;

        internal static ResourceManager ResourceManager
        {
            get
            {
                if (resourceManager == null)
                    resourceManager = new ResourceManager("ClusterViewControl.Resources", typeof(Resources).Assembly);
                return resourceManager;
            }
        }

        /// <summary>
        /// The stored object is cast to Bitmap. A missing key makes GetObject return null, and the
        /// getter then returns null.
        /// </summary>
        internal static Bitmap Lastband { get { return (Bitmap)ResourceManager.GetObject("Lastband"); } }
    }
}
