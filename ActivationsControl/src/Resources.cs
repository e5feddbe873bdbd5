/*
 * Exposes embedded resources through two static wrappers: the bitmaps come from a ResourceManager
 * built on first access, and the three label captions come from one built when the type
 * initializes.
 */
using System.Drawing;
using System.Resources;

namespace ActivationsControl
{
    /// <summary>
    /// The images of the activation control, over Resources.resx.
    /// </summary>
    internal static class Resources
    {
        private static ResourceManager resourceManager;

        internal static ResourceManager ResourceManager
        {
            get
            {
                if (resourceManager == null)
                    resourceManager = new ResourceManager("ActivationsControl.Resources", typeof(Resources).Assembly);
                return resourceManager;
            }
        }

        /// <summary>
        /// Each read fetches the bitmap again from the manager; a missing key returns null, which
        /// the cast passes through as a null Bitmap.
        /// </summary>
        internal static Bitmap add { get { return (Bitmap)ResourceManager.GetObject("add"); } }
        internal static Bitmap delete { get { return (Bitmap)ResourceManager.GetObject("delete"); } }
    }
}

namespace LogOM.Resources
{
    /// <summary>
    /// The captions of the activation control's reference labels, over SqlExpressions.resx.
    /// </summary>
    internal static class SqlExpressions
    {
        private static readonly ResourceManager resourceManager = new ResourceManager("LogOM.Resources.SqlExpressions", typeof(SqlExpressions).Assembly);

        /// <summary>
        /// GetString uses the current UI culture and returns null when the key is absent.
        /// </summary>
        internal static string IndividualReferenceDescriptionLabel { get { return resourceManager.GetString("IndividualReferenceDescriptionLabel"); } }
        internal static string IndividualReferenceGroupLabel { get { return resourceManager.GetString("IndividualReferenceGroupLabel"); } }
        internal static string IndividualReferenceSubGroupLabel { get { return resourceManager.GetString("IndividualReferenceSubGroupLabel"); } }
    }
}
