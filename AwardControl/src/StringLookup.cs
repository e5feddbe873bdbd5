namespace AwardControl
{
    /// <summary>
    /// Numbered look-up of strings the code hides from a reader: declared so that the code
    /// compiles, decoding nothing.
    /// </summary>
    internal static class StringLookup
    {
        internal static string cc(int id)
        {
            return string.Empty;
        }
    }
}
