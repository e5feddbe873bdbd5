using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  /// <summary>
  /// One award group with its prefixes, entity details, status, and both included and excluded
  /// islands and subgroups.
  /// </summary>
  [Serializable]
  [DataContract(Namespace = "http//Log4OM/BE")]
  public class IotaGroup
  {
    /// <summary>
    /// Access function for the GrpRef property
    /// </summary>
    [DataMember]
    public String GrpRef
    {
      get { return grpRef; }
      set { grpRef = value; }
    }

    /// <summary>
    /// Every string starts empty and every list starts allocated, so a new group never holds nulls.
    /// </summary>
    private String grpRef = String.Empty;

    /// <summary>
    /// Access function for the GrpName property
    /// </summary>
    [DataMember]
    public String GrpName
    {
      get { return grpName; }
      set { grpName = value; }
    }

    private String grpName = String.Empty;

    /// <summary>
    /// Access function for the GrpComment property
    /// </summary>
    [DataMember]
    public String GrpComment
    {
      get { return grpComment; }
      set { grpComment = value; }
    }

    private String grpComment = String.Empty;

    /// <summary>
    /// Access function for the Prefixes property
    /// </summary>
    [DataMember]
    public String Prefixes
    {
      get { return prefixes; }
      set { prefixes = value; }
    }

    private String prefixes = String.Empty;

    /// <summary>
    /// Access function for the PcCredited property
    /// </summary>
    [DataMember]
    public String PcCredited
    {
      get { return pcCredited; }
      set { pcCredited = value; }
    }

    private String pcCredited = String.Empty;

    /// <summary>
    /// Access function for the DxccId property
    /// </summary>
    [DataMember]
    public String DxccId
    {
      get { return dxccId; }
      set { dxccId = value; }
    }

    private String dxccId = String.Empty;

    /// <summary>
    /// Access function for the Dxcc property
    /// </summary>
    [DataMember]
    public String Dxcc
    {
      get { return dxcc; }
      set { dxcc = value; }
    }

    private String dxcc = String.Empty;

    /// <summary>
    /// Access function for the Region property
    /// </summary>
    [DataMember]
    public String Region
    {
      get { return region; }
      set { region = value; }
    }

    private String region = String.Empty;

    /// <summary>
    /// Access function for the Status property
    /// </summary>
    [DataMember]
    public String Status
    {
      get { return status; }
      set { status = value; }
    }

    private String status = String.Empty;

    /// <summary>
    /// Access function for the Islands property
    /// </summary>
    [DataMember]
    public IotaIslands Islands
    {
      get { return islands; }
      set { islands = value; }
    }

    private IotaIslands islands = new IotaIslands();

    /// <summary>
    /// Access function for the IslandsSubGroups property
    /// </summary>
    [DataMember]
    public IotaSubGroups IslandsSubGroups
    {
      get { return islandsSubGroups; }
      set { islandsSubGroups = value; }
    }

    private IotaSubGroups islandsSubGroups = new IotaSubGroups();

    /// <summary>
    /// Access function for the ExcludedIslands property
    /// </summary>
    [DataMember]
    public IotaIslands ExcludedIslands
    {
      get { return excludedIslands; }
      set { excludedIslands = value; }
    }

    private IotaIslands excludedIslands = new IotaIslands();

    /// <summary>
    /// Access function for the ExcludedIslandsSubGroups property
    /// </summary>
    [DataMember]
    public IotaSubGroups ExcludedIslandsSubGroups
    {
      get { return excludedIslandsSubGroups; }
      set { excludedIslandsSubGroups = value; }
    }

    private IotaSubGroups excludedIslandsSubGroups = new IotaSubGroups();

    /// <summary>
    /// Shows as its group reference when bound to a list or combo box.
    /// </summary>
    public override string ToString()
    {
      return grpRef;
    }
  }
}
