namespace LogOM.BE
{
    /// <summary>
    /// Messages of the BE collections.
    /// </summary>
    internal static class Conf
    {
        public const string errElementNotFound = "Element not found";
    }

    /// <summary>
    /// Numbered look-up of hidden strings: declared only so the code compiles; it decodes nothing.
    /// </summary>
    internal static class h
    {
        public static string a(int id)
        {
            return string.Empty;
        }
    }
}
