namespace Log4OmCommunicator.BE
{
    /// <summary>
    /// The code looks up hidden strings by number here; they are declared only and decode to
    /// nothing (the server address comes from the settings instead).
    /// </summary>
    internal static class h
    {
        internal static string a(int id) => string.Empty;
    }
}
