using LogOM.Common;

namespace Log4OM
{
    /// <summary>
    /// Operator and column names of the count-box filters in FormShowContacts, for the
    /// LogOM.BE.QueryParameter (name, column, operator, value) they build.
    /// </summary>
    public static class QPConditionEnum
    {
        public const string EQUALS = "=";
    }

    public static class EnrichedQSOPropertyName
    {
        public const string QslRcvd = Constants.FIELD_QSLR;
        public const string QslSent = Constants.FIELD_QSLS;
        public const string EqslQslRcvd = Constants.FIELD_EQSL_QSL_RCVD;
        public const string EqslQslSent = Constants.FIELD_EQSL_QSL_SENT;
        public const string LotwQslRcvd = Constants.FIELD_LOTW_QSL_RCVD;
        public const string LotwQslSent = Constants.FIELD_LOTW_QSL_SENT;
    }
}

namespace StatisticControl
{
    /// <summary>
    /// Column and operator of the selection rules Log4OMStatisticControl passes to the log grid.
    /// </summary>
    internal static class QueryColumnDefinition
    {
        internal const string DXCC = Constants.FIELD_DXCC;
        internal const string Band = Constants.FIELD_BAND;
        internal const string Mode = Constants.FIELD_MODE;
    }

    internal static class QueryOperator
    {
        internal const string IsEqualTo = "=";
    }
}
