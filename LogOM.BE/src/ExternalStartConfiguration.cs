using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  /// <summary>
  /// One external program to launch, with its arguments, a delay and a flag choosing whether it
  /// runs before the other startup work.
  /// </summary>
  [Serializable]
  [DataContract(Namespace = "http//Log4OM/BE")]
  public class ExternalStartConfiguration : ICloneable
  {
    /// <summary>
    /// Access function for the Id property
    /// </summary>
    [DataMember]
    public Int32 Id
    {
      get { return id; }
      set { id = value; }
    }

    private Int32 id;

    /// <summary>
    /// Access function for the Enabled property
    /// </summary>
    [DataMember]
    public Boolean Enabled
    {
      get { return enabled; }
      set { enabled = value; }
    }

    private Boolean enabled;

    /// <summary>
    /// Access function for the FileName property
    /// </summary>
    [DataMember]
    public String FileName
    {
      get { return fileName; }
      set { fileName = value; }
    }

    private String fileName = String.Empty;


    /// <summary>
    /// Access function for the Parameters property
    /// </summary>
    [DataMember]
    public String Parameters
    {
      get { return parameters; }
      set { parameters = value; }
    }

    private String parameters = String.Empty;

    /// <summary>
    /// Access function for the Delay property
    /// </summary>
    [DataMember]
    public Int32 Delay
    {
      get { return delay; }
      set { delay = value; }
    }

    /// <summary>
    /// Delay has no unit fixed in this class and starts at zero.
    /// </summary>
    private Int32 delay;


    /// <summary>
    /// Access function for the ExecuteBefore property
    /// </summary>
    [DataMember]
    public Boolean ExecuteBefore
    {
      get { return executeBefore; }
      set { executeBefore = value; }
    }

    private Boolean executeBefore;

    /// <summary>
    /// Implements the clone method
    /// </summary>
    /// <returns>Clone of the class</returns>
    public object Clone()
    {
      // A shallow copy is enough because every field is a value type or an immutable string.
      return this.MemberwiseClone() as ExternalStartConfiguration;
    }
  }
}
