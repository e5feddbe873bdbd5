namespace LogOM.BL
{
    /// <summary>
    /// Operators that QueryParameter.ParamOperator takes.
    /// </summary>
    internal static class DataOperator
    {
        internal const string Like = "LIKE";
        internal new const string Equals = "=";
    }

    /// <summary>
    /// QSL_RCVD values that label printing selects on.
    /// </summary>
    public static class QslStatus
    {
        public const string NotSent = "N";
        public const string Requested = "R";
    }

    /// <summary>
    /// Map image chosen by UserConfiguration.PreferredImage.
    /// </summary>
    public enum ImageEnum
    {
        Equirectangular,
        Mercator,
        Custom
    }

    /// <summary>
    /// Result of an upload to LoTW.
    /// </summary>
    public enum UploadOutcome
    {
        UploadNotExecuted,
        UploadedSuccessfully,
        AlreadyUploaded
    }

    internal static class CharConstants
    {
        /// <summary>Separator between the parts of an address.</summary>
        internal const string msgeItemSeparator = ", ";
    }

    /// <summary>
    /// Date formats of the log's text fields (ADIF dates, and date and time joined).
    /// </summary>
    internal static class Globalization
    {
        internal static class DateFormat
        {
            internal const string ShortDate = "yyyyMMdd";
        }

        internal static class DateTimeFormat
        {
            internal const string CaseInsensitivePowerlogDateTimeFormat = "yyyyMMddHHmmss";
        }
    }
}
