using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  /// <summary>
  /// One island; the flags mark whether it sits in a subgroup or is excluded from its group.
  /// </summary>
  [Serializable]
  [DataContract(Namespace = "http//Log4OM/BE")]
  public class IotaIsland
  {
    /// <summary>
    /// Access function for the IslandId property
    /// </summary>
    [DataMember]
    public String IslandId
    {
      get { return islandId; }
      set { islandId = value; }
    }

    private String islandId = String.Empty;
    
    /// <summary>
    /// Access function for the IslandName property
    /// </summary>
    [DataMember]
    public String IslandName
    {
      get { return islandName; }
      set { islandName = value; }
    }

    private String islandName = String.Empty;
    
    /// <summary>
    /// Access function for the IsComment property
    /// </summary>
    [DataMember]
    public String IsComment
    {
      get { return isComment; }
      set { isComment = value; }
    }

    private String isComment = String.Empty;

    /// <summary>
    /// Access function for the IsSubGroupIsland property
    /// </summary>
    [DataMember]
    public Boolean IsSubGroupIsland
    {
      get { return isSubGroupIsland; }
      set { isSubGroupIsland = value; }
    }

    private Boolean isSubGroupIsland;

    /// <summary>
    /// Access function for the IsExcluded property
    /// </summary>
    [DataMember]
    public Boolean IsExcluded
    {
      get { return isExcluded; }
      set { isExcluded = value; }
    }

    private Boolean isExcluded;

    /// <summary>
    /// Access function for the SubGroup property
    /// </summary>
    [DataMember]
    public String SubGroup
    {
      get { return subGroup; }
      set { subGroup = value; }
    }

    private String subGroup = String.Empty;
    /// <summary>
    /// Shows as the island name when bound to a list or combo box.
    /// </summary>
    public override string ToString()
    {
      return islandName;
    }
  }
}
