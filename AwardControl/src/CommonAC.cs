namespace AwardControl
{
    /// <summary>
    /// Column names of the activations grid and the marks its band cells show.
    /// </summary>
    internal static class CommonAC
    {
        internal const string FieldAcCodeName = "Code";
        internal const string FieldAcName = "Name";
        internal const string FieldGroupName = "Group";
        internal const string FieldSubGroupName = "Subgroup";
        internal const string FieldDxccName = "DXCC";
        internal const string FieldFromName = "From";
        internal const string FieldToName = "To";
        internal const string FieldScoreName = "Score";
        internal const string FieldBonusScoreName = "Bonus";
        internal const string FieldHaveName = "W";
        internal const string FieldConfirmedName = "C";
    }

    /// <summary>
    /// Parameter names, operator and conditions of the WAZ award's QSO searches.
    /// </summary>
    internal static class Token
    {
        internal const string DXCC = "@DXCC";
        internal const string BAND = "@BAND";
        internal const string CQZONE = "@CQZ";
        internal const string EQUALS = "=";
        internal const string CONFIRMED = "QSL_RCVD = 'Y'";
        internal const string LOTWCONFIRMED = "LOTW_QSL_RCVD = 'Y'";
    }
}
