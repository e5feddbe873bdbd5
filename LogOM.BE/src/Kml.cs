using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  /// <summary>
  /// Map export data: a locator and the log attached to it.
  /// </summary>
  [Serializable]
  [DataContract(Namespace = "http//Log4OM/BE")]
  public class Kml
  {
    public Kml(String providedlocator)
    {
      // Normalised to trimmed upper case like the setter; a null value is kept as is.
      locator = providedlocator == null ? null : providedlocator.Trim().ToUpper();
    }

    [DataMember]
    public String Locator
    {
      get { return locator; }
      // Normalised to trimmed upper case; a null value throws.
      set { locator = value.Trim().ToUpper(); }
    }

    [DataMember]
    public Log AttachedLog
    {
      get { return attachedLog; }
      set { attachedLog = value; }
    }

    private String locator = String.Empty;
    private Log attachedLog = new Log();

  }
}
