using System;
using System.Linq;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  /// <summary>
  /// Island award reference data: version details and the full list of groups.
  /// </summary>
  [Serializable]
  [DataContract(Namespace = "http//Log4OM/BE")]
  public class IotaDatabase
  {
    /// <summary>
    /// Access function for the Version property
    /// </summary>
    [DataMember]
    public String Version
    {
      get { return version; }
      set { version = value; }
    }

    private String version = String.Empty;

    /// <summary>
    /// Access function for the Copyright property
    /// </summary>
    [DataMember]
    public String Copyright
    {
      get { return copyright; }
      set { copyright = value; }
    }

    private String copyright = String.Empty;

    /// <summary>
    /// Access function for the CreationDate property
    /// </summary>
    [DataMember]
    public String CreationDate
    {
      get { return creationDate; }
      set { creationDate = value; }
    }

    private String creationDate = String.Empty;

    /// <summary>
    /// Access function for the Groups property
    /// </summary>
    [DataMember]
    public IotaGroups Groups
    {
      get { return groups; }
      set { groups = value; }
    }

    /// <summary>
    /// Groups starts as an empty list, so lookups work before any data is loaded.
    /// </summary>
    private IotaGroups groups = new IotaGroups();

    /// <summary>
    /// Returns the iota group from Iota reference (iota group)
    /// </summary>
    /// <param name="grpRef">Iota reference (iota group)</param>
    /// <returns>Return the iota group</returns>
    public IotaGroup GetByIotaGroup(String grpRef)
    {
      // Exact, case-sensitive match on the group reference; the first match wins.
      for (int i = 0; i < groups.Count; i++)
      {
        if (groups[i].GrpRef == grpRef)
        {
          return groups[i];
        }
      }
      // An unknown reference returns a new empty group, never null, so callers must test GrpRef to
      // spot a miss.
      return new IotaGroup();
    }
  }
}
