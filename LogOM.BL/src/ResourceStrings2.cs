namespace LogOM.BL
{
    /// <summary>
    /// Numbered look-up of strings that the code keeps hidden. Declared so that the code compiles:
    /// it decodes nothing and gives an empty string for every number.
    /// </summary>
    internal static class ResourceStrings2
    {
        internal static string LoadString(int id)
        {
            return string.Empty;
        }
    }
}
