using System.Drawing;
using System.Resources;

namespace DataGridViewCustom
{
    /// <summary>
    /// The images of the grid's buttons, over ButtonImages.resx.
    /// </summary>
    internal static class ButtonImages
    {
        private static readonly ResourceManager resourceManager = new ResourceManager("DataGridViewCustom.ButtonImages", typeof(ButtonImages).Assembly);

        private static Bitmap Get(string name) { return (Bitmap)resourceManager.GetObject(name); }

        internal static Bitmap gridxe2 { get { return Get("gridxe2"); } }
        internal static Bitmap atgrid_3_1 { get { return Get("atgrid_3_1"); } }
        internal static Bitmap no_entry { get { return Get("no_entry"); } }
        internal static Bitmap pack_of_media_frequently_ask_questions_1 { get { return Get("pack_of_media_frequently_ask_questions_1"); } }
        internal static Bitmap database_plus_1_1 { get { return Get("database_plus_1_1"); } }
        internal static Bitmap gearsave2 { get { return Get("gearsave2"); } }
        internal static Bitmap database_minus_1_1 { get { return Get("database_minus_1_1"); } }
        internal static Bitmap pack_of_media_file_undelete_1 { get { return Get("pack_of_media_file_undelete_1"); } }
        internal static Bitmap icon_close { get { return Get("icon_close"); } }
        internal static Bitmap icon_ok { get { return Get("icon_ok"); } }
        internal static Bitmap GetDetachImage() { return Get("detach"); }
    }

    /// <summary>
    /// Numbered look-up of hidden strings: declared only so the code compiles; it decodes nothing.
    /// </summary>
    internal static class ResourceStrings
    {
        internal static string GetString(int id) { return string.Empty; }
    }

    /// <summary>
    /// Numbered messages hidden by the code: declared only so the code compiles; no text in their place.
    /// </summary>
    internal static class Messages
    {
        internal static readonly string M48174 = string.Empty;
        internal static readonly string M48077 = string.Empty;
    }
}

namespace LogOM.Resources
{
    /// <summary>
    /// Texts of the grid's forms.
    /// </summary>
    internal static class Resource
    {
        internal const string UI___Error = "Error";
    }
}
