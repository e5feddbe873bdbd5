using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  /// <summary>
  /// Links a local QSO id to an HrdLog id and keeps the call, date and start time exactly as first
  /// supplied.
  /// </summary>
  [Serializable]
  [DataContract(Namespace = "http//Log4OM/BE")]
  public class HrdLogQSO
  {
    /// <summary>
    /// Access function for the QsoId property
    /// </summary>
    [DataMember]
    public long QsoId
    {
      get { return qsoId; }
      set { qsoId = value; }
    }

    private long qsoId;

    /// <summary>
    /// Access function for the HrdLogId property
    /// </summary>
    [DataMember]
    public long HrdLogId
    {
      get { return hrdLogId; }
      set { hrdLogId = value; }
    }

    private long hrdLogId;

    /// <summary>
    /// Access function for the Original Call property
    /// </summary>
    [DataMember]
    public String OriginalCall
    {
      get { return originalCall; }
      set { originalCall = value; }
    }

    private String originalCall = String.Empty;

    /// <summary>
    /// Access function for the Original QsoDate property
    /// </summary>
    [DataMember]
    public String OriginalQsoDate
    {
      get { return originalQsoDate; }
      set { originalQsoDate = value; }
    }

    /// <summary>
    /// Date and time are kept as raw strings, not parsed values, so they keep their original form.
    /// </summary>
    private String originalQsoDate = String.Empty;

    /// <summary>
    /// Access function for the Original TimeOn property
    /// </summary>
    [DataMember]
    public String OriginalTimeOn
    {
      get { return originalTimeOn; }
      set { originalTimeOn = value; }
    }

    private String originalTimeOn = String.Empty;

  }
}
