using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  /// <summary>
  /// Callsign tied to an optional date window; a null Start or End leaves that side open.
  /// </summary>
  [Serializable]
  [DataContract(Namespace = "http//Log4OM/BE")]
  public class InvalidOperation : ICloneable
  {
    /// <summary>
    /// Access function for the Call property
    /// </summary>
    [DataMember]
    public String Call
    {
      get { return call; }
      set { call = value; }
    }

    private String call = String.Empty;

    /// <summary>
    /// Access function for the Start property
    /// </summary>
    [DataMember]
    public DateTime? Start
    {
      get { return start; }
      set { start = value; }
    }

    private DateTime? start = null;

    /// <summary>
    /// Access function for the End property
    /// </summary>
    [DataMember]
    public DateTime? End
    {
      get { return end; }
      set { end = value; }
    }

    private DateTime? end = null;

    /// <summary>
    /// Implements the clone method
    /// </summary>
    /// <returns>Clone of the class</returns>
    public virtual object Clone()
    {
      // A shallow copy is enough because the fields are a string and nullable dates.
      return this.MemberwiseClone() as InvalidOperation;
    }

  }
}
