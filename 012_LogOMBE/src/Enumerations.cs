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
        PHONE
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
        Both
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
        ManagerDirect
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
        Invalid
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
        Decimal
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
        OmniRig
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
        LOTW_QSL
    }

    [Serializable]
    public enum SentStatusEnum
    {
        Sent,
        Queued,
        Requested,
        NotSent,
        Unworked,
        Undefined
    }

    public enum QSLType
    {
        All,
        QSL,
        EQSL,
        LOTW,
        DXCC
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
        S2s
    }

    public enum QsoAction
    {
        Nothing,
        Insert,
        Update,
        Delete
    }

    public enum DataQuality
    {
        Undefined,
        Poor,
        Low,
        Medium,
        High,
        Excellent,
        Spot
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
        Sota
    }

    public enum DatabaseTypes
    {
        SqlLite,
        MySql
    }

    public enum SubmissionTypeEnum
    {
        ARRL,
        RSGB,
        SOTA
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
        SOTA
    }

    public enum SubmissionStatusEnum
    {
        NotSent,
        Submitted
    }

}
