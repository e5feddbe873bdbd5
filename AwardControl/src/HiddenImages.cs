using System.Drawing;

namespace AwardControl
{
    /// <summary>
    /// Look-up of images the code hides from a reader (FormSotaImport's backgrounds): declared so
    /// that the code compiles, decoding nothing.
    /// </summary>
    internal static class e
    {
        internal static Image at()
        {
            return null;
        }

        internal static Image av()
        {
            return null;
        }
    }
}
