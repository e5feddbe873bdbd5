/*
 * Reads RSTControl's images by name from its assembly's embedded resources through one
 * ResourceManager created on first use; every property and method goes through Get, which casts
 * the result to Bitmap.
 */
using System.Drawing;
using System.Resources;

/// <summary>
/// The images of RSTControl's designers, over its own Properties.Resources.
/// </summary>
internal sealed class ImageResources
{
    private static ResourceManager resourceManager;

    internal static ResourceManager ResourceManager
    {
        get
        {
            if (resourceManager == null)
                resourceManager = new ResourceManager("RSTControl.Properties.Resources", typeof(ImageResources).Assembly);
            return resourceManager;
        }
    }

    /// <summary>
    /// Returns null when no resource has that name; a resource under that name that is not a Bitmap
    /// makes the cast throw InvalidCastException.
    /// </summary>
    private static Bitmap Get(string name) { return (Bitmap)ResourceManager.GetObject(name); }

    internal static Bitmap SelectAll { get { return Get("SelectAll"); } }
    internal static Bitmap NoSelected { get { return Get("NoSelected"); } }
    internal static Bitmap icon_locked { get { return Get("icon_locked"); } }
    internal static Bitmap Trashcan() { return Get("Trashcan"); }
    internal static Bitmap DatabaseAdd() { return Get("DatabaseAdd"); }
    internal static Bitmap Check() { return Get("Check"); }
    internal static Bitmap Test() { return Get("Test"); }
    internal static Bitmap Apply() { return Get("Apply"); }
}
