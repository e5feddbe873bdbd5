/*
 * A serializable IOTA subgroup with an id, a name and its own list of islands. ToString shows the
 * name.
 */
using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  [Serializable]
  [DataContract(Namespace = "http//Log4OM/BE")]
  public class IotaSubGroup
  {
    [DataMember]
    public String SubGroupId
    {
      get { return subGroupId; }
      set { subGroupId = value; }
    }

    private String subGroupId = String.Empty;

    /// <summary>
    /// Access function for the SubGroupName property
    /// </summary>
    [DataMember]
    public String SubGroupName
    {
      get { return subGroupName; }
      set { subGroupName = value; }
    }

    private String subGroupName = String.Empty;

    /// <summary>
    /// Access function for the SubGroupIslands property
    /// </summary>
    [DataMember]
    public IotaIslands SubGroupIslands
    {
      get { return subGroupIslands; }
      set { subGroupIslands = value; }
    }

    /// <summary>
    /// Initialised as an empty list, so a new subgroup has a list to add islands to instead of
    /// null.
    /// </summary>
    private IotaIslands subGroupIslands = new IotaIslands();

    /// <summary>
    /// Display text is the subgroup name only, so two subgroups with the same name look alike in
    /// lists.
    /// </summary>
    public override string ToString()
    {
      return subGroupName;
    }
  }
}
