using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
    /// <summary>
    /// Emission types
    /// </summary>
    [Serializable]
    public enum BandPlanEmissionTypeEnum
    {
        /// <summary>
        /// These enums have no DataContract attribute, so the data contract serializer ignores
        /// EnumMember and uses member names; renaming a member breaks stored data.
        /// </summary>
        [EnumMember]
        UNDEFINED,
        [EnumMember]
        CW,
        [EnumMember]
        DIGITAL,
        [EnumMember]
        PHONE,
        [EnumMember]
        Television,
        [EnumMember]
        DigitalCW,
        // Other names callers use for the same values.
        Cw = CW, CwOrBoth = CW,
        Digital = DIGITAL, Digi = DIGITAL, Data = DIGITAL, DataDigital = DIGITAL, DataOrBoth = DIGITAL,
        Phone = PHONE, SSB = PHONE, PhoneOrBoth = PHONE,
        NONE = UNDEFINED, Unknown = UNDEFINED
    };

    /// <summary>
    /// Modulation types
    /// </summary>
    [Serializable]
    public enum BandPlanModulationTypeEnum
    {
        [EnumMember]
        UNDEFINED,
        [EnumMember]
        USB,
        [EnumMember]
        LSB,
        [EnumMember]
        AM,
        [EnumMember]
        FM
    };

    /// <summary>
    /// Qsl sent status 
    /// </summary>
    [Serializable]
    public enum QslRequestLabelStatusEnum
    {
        Requested,
        No,
        Both,
        // Other names callers use for the same values.
        OnlyRequested = Requested, OnlyNotRequested = No, Any = Both
    }

    /// <summary>
    /// Qsl sending route
    /// </summary>
    [Serializable]
    public enum QslRoute
    {
        NoSend,
        Bureau,
        Direct,
        Manager,
        ManagerDirect,
        Auto,
        // Other names callers use for the same values.
        None = NoSend, Buro = Bureau
    }

    /// <summary>
    /// Received qsl status
    /// </summary>
    [Serializable]
    public enum ReceivedStatusEnum
    {
        Verified,
        Submitted,
        Confirmed,
        Requested,
        Worked,
        Unworked,
        Invalid,
        NotVerified,
        QslAndLotwRcvd,
        DoNotRequest,
        Eqsl,
        NotSent,
        NotSet,
        NeededForBand,
        NotQsoNotConfirmed,
        Empty,
        ConfirmedNoNeed,
        Unknown,
        // Ranks before Verified where callers keep the lowest status.
        CreditGranted = -1,
        // Other names callers use for the same values.
        Bureau = Confirmed, Complete = Confirmed, QslRcvd = Confirmed, QslReceived = Confirmed,
        Granted = CreditGranted, CreditSubmitted = Submitted, Waiting = Submitted,
        LotwRcvd = Verified, LotwReceived = Verified, QslAndLotwReceived = QslAndLotwRcvd,
        NoQsl = Worked, NotConfirmed = Worked, QslSent = Requested,
        None = Unworked, NotWorked = Unworked, Needed = Unworked, Reset = Unworked
    }

    /// <summary>
    /// Item type for the external data
    /// </summary>
    [Serializable]
    public enum ItemType
    {
        Undefined,
        String,
        Integer,
        Date,
        Time,
        Boolean,
        Decimal,
        DateTime,
        Numeric1,
        Numeric2,
        // Other names callers use for the same values.
        STRING = String, Text = String,
        NUMERIC = Integer, Int = Integer, Number = Integer, Numeric = Integer,
        DATE = Date, date = Date, TIME = Time,
        BOOLEAN = Boolean, Catcode = Boolean, FLOAT = Decimal
    }

    /// <summary>
    /// Search qsl archive parameters, All, True, False
    /// </summary>
    [Serializable]
    public enum SearchParameter
    {
        All,
        True,
        False
    }

    /// <summary>
    /// Type of cat software
    /// </summary>
    [Serializable]
    public enum CatSoftwareEnum
    {
        Hamlib,
        OmniRig,
        // Other names callers use for the same values.
        HAMLIB = Hamlib, HamLib = Hamlib
    }

    /// <summary>
    /// Cluster decoration datagrid Enum
    /// </summary>
    [Serializable]
    public enum ClusterVisualization
    {
        Country,
        QSL,
        EQSL,
        LOTW,
        LOTW_QSL,
        // Other names callers use for the same values.
        COUNTRIES_LOG = Country, ByCountry = Country, ByQSL = QSL, ByEqsl = EQSL, ByLotw = LOTW, ByQslLotw = LOTW_QSL
    }

    [Serializable]
    public enum SentStatusEnum
    {
        Sent,
        Queued,
        Requested,
        NotSent,
        Unworked,
        Undefined,
        Confirmed,
        // Other names callers use for the same values.
        AlreadySent = Sent, NotConfirmedSent = Requested, NotConfirmedNotSent = NotSent,
        Other = Unworked, Empty = Undefined
    }

    public enum QSLType
    {
        All,
        QSL,
        EQSL,
        LOTW,
        DXCC,
        // Paper QSL or LoTW.
        PQSL
    }

    /// <summary>
    /// Explicit values from -2 to 2 with Normal as 0, so a default-initialized field is Normal.
    /// </summary>
    public enum NotificationPriority
    {
        VeryLow = -2,
        Moderate = -1,
        Normal = 0,
        High = 1,
        Emergency = 2
    }

    public enum SotaStatEnum
    {
        Chaser,
        Activator,
        S2s,
        // Other names callers use for the same values.
        OwnActivationStat = Chaser, TotalSummits = Chaser, ActivationsStatOfAllOperators = Activator, MySummits = Activator,
        OwnHutActivationStat = S2s, Summits2Sota = S2s
    }

    public enum QsoAction
    {
        Nothing,
        Insert,
        Update,
        Delete,
        // Other names callers use for the same values.
        NoAction = Nothing, noaction = Nothing, insert = Insert, delete = Delete,
        update = Update, Updated = Update, Modify = Update, Modified = Update, Edited = Update
    }

    public enum DataQuality
    {
        Undefined,
        Poor,
        Low,
        Medium,
        High,
        Excellent,
        Spot,
        // Other names callers use for the same values.
        Weak = Low
    }

    [Serializable]
    public enum ConfigurationType
    {
        Undefined,
        Full,
        QSO,
        SmallQSO,
        SmallQSOWithContest,
        ContactedStationQSO,
        QSL,
        EQSL,
        LOTW,
        Labels,
        ExportCSV,
        Statistics,
        Submission,
        Sota,
        ExternalLookup,
        SubSetDX,
        SubSetLog,
        SMASP2plus,
        ChildRelationship,
        // Other names callers use for the same values.
        Fields = Full, CompleteGridConfiguration = Full, QslReceive = QSL, SotaQslGrid = Sota, SubmissionToUsHoD = Submission
    }

    public enum DatabaseTypes
    {
        SqlLite,
        MySql,
        // Other names callers use for the same values.
        SQLite = SqlLite, SqLite = SqlLite, MySqlCe = MySql
    }

    public enum SubmissionTypeEnum
    {
        ARRL,
        RSGB,
        SOTA,
        Awards,
        CQWAS,
        PAPER,
        Any,
        // Other names callers use for the same values.
        Arrl = ARRL, DXCC = ARRL, Country = ARRL, IOTA = RSGB, Iota = RSGB, Sota = SOTA
    }

    public enum AwardSponsorEnum
    {
        Undefined,
        Custom,
        ARRL,
        RSGB,
        ARRL_WAS,
        CQ_WAZ,
        ARRL_WAC,
        SOTA,
        // Other names callers use for the same values.
        Arrl = ARRL, Cqz = CQ_WAZ, CQMag = CQ_WAZ, Iaru = ARRL_WAC
    }

    public enum SubmissionStatusEnum
    {
        NotSent,
        Submitted,
        // Other names callers use for the same values.
        None = NotSent, NotUploaded = NotSent, Uploaded = Submitted, REQUESTED = Submitted
    }

}
