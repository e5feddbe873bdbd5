namespace ClusterViewControl
{
    /// <summary>
    /// Codes and captions the cluster view compares with or shows.
    /// </summary>
    internal static class Constants
    {
        // ClusterItem.StationWorked as text.
        internal const string cls_CdUserNotWorked = "0";
        internal const string cls_CdUserWorked = "1";
        internal const string cls_CdUserWorkedOnBand = "2";
        // ClusterItem.LotwUser as text, upper-cased.
        internal const string cls_LotwUser = "TRUE";
        internal const string cls_SystemError = "System error";
        internal const string cls_openWSJTX = "WSJT-X connected";
        internal const string cls_closeWSJTX = "WSJT-X disconnected";
        internal const string spot_note = "Spot note";
        internal const string short_path = " SP";
        internal const string long_path = " LP";
    }
}
