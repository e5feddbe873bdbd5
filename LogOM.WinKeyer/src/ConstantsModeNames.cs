namespace LogOM.WinKeyer
{
    /// <summary>
    /// Radio mode names the keyer window treats as phone modes.
    /// </summary>
    public static class ConstantsModeNames
    {
        public const string LSB = "LSB";
        public const string USB = "USB";
        public const string FM = "FM";
    }
}
