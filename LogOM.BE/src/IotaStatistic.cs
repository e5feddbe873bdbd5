using System;
using System.Linq;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  /// <summary>
  /// Defines the structure on the IotaStatistic
  /// </summary>
  [Serializable]
  [DataContract(Namespace = "http//Log4OM/BE")]
  public class IotaStatistic : IComparable
  {
    /// <summary>
    /// Access function for the iota property
    /// </summary>
    [DataMember]
    public String Iota
    {
      get { return iota; }
      set { iota = value; }
    }

    private String iota = String.Empty;

    /// <summary>
    /// Access function for the iotaIslandId property
    /// </summary>
    [DataMember]
    public String IotaIslandId
    {
      get { return iotaIslandId; }
      set { iotaIslandId = value; }
    }

    private String iotaIslandId = String.Empty;


    /// <summary>
    /// Access function for the WorkedStatus property
    /// </summary>
    [DataMember]
    public StatusFields WorkedStatus
    {
      get { return workedStatus; }
      set { workedStatus = value; }
    }

    private StatusFields workedStatus = new StatusFields();

    /// <summary>
    /// Access function for the Group property
    /// </summary>
    [DataMember]
    public IotaGroup Group
    {
      get { return group; }
      set { group = value; }
    }

    private IotaGroup group = new IotaGroup();

    /// <summary>
    /// Access function for the TheBands property
    /// </summary>
    [DataMember]
    public Bands TheBands
    {
      get { return theBands; }
      set { theBands = value; }
    }

    private Bands theBands = new Bands();


    /// <summary>
    /// Orders by the Iota reference using ordinal-aware string CompareTo.
    /// </summary>
    public int CompareTo(object obj)
    {
      // This cast throws InvalidCastException for a non-IotaStatistic argument before the type
      // test below runs.
      IotaStatistic statsToCompare = (IotaStatistic)obj;
      if (obj is IotaStatistic)
      {
        return (iota.CompareTo(((IotaStatistic)obj).Iota));
      }

      throw new ArgumentException("Bad object type");
    }

    /// <summary>
    /// Throws if Group has been set to null.
    /// </summary>
    public override string ToString()
    {
      return Group.GrpRef;
    }

    /// <summary>
    /// Verify if a band was worked
    /// </summary>
    /// <param name="band">band to verify</param>
    /// <returns>True if a band was worked</returns>
    public Boolean BandWorked(String band)
    {
      // Band names match case-insensitively; a null band argument throws.
      foreach (Band bands in TheBands)
      {
        if (bands.BandName.ToUpper() == band.ToUpper())
          return true;
      }
      return false;
    }

    /// <summary>
    /// Verify if a mode was worked
    /// </summary>
    /// <param name="emissionType">emissionType to verify</param>
    /// <returns>True if a mode was worked</returns>
    public Boolean ModeWorked(BandPlanEmissionTypeEnum emissionType)
    {
      foreach (Band bands in TheBands)
      {
        if (bands.TheModes.EmissionTypeWorked(emissionType))
          return true;
      }
      return false;
    }

    /// <summary>
    /// Returns the band information
    /// </summary>
    /// <param name="band">Band value</param>
    /// <returns>Band information</returns>
    public Band GetBand(String band)
    {
      // An unknown band returns a new empty Band, never null.
      foreach (Band bands in this.theBands)
      {
        if (bands.BandName.ToUpper() == band.ToUpper())
          return bands;
      }
      return new Band();
    }

    /// <summary>
    /// Return the modes list
    /// </summary>
    public Modes GetModes()
    {
      // Collects the distinct modes across all bands; Contains relies on Mode equality, which may
      // be reference equality.
      Modes modes = new Modes();
      foreach (Band bands in this.TheBands)
      {
        foreach (Mode mode in bands.TheModes)
        {
          if (!modes.Contains(mode))
            modes.Add(mode);
        }
      }
      return modes;
    }

    /// <summary>
    /// Return the modes list
    /// </summary>
    public Modes GetModes(BandPlanEmissionTypeEnum emissionType)
    {
      // Same as GetModes but keeps only modes of the given emission type.
      Modes modes = new Modes();
      foreach (Band bands in this.TheBands)
      {
        foreach (Mode mode in bands.TheModes)
        {
          if (!modes.Contains(mode) && mode.ModeType == emissionType)
            modes.Add(mode);
        }
      }
      return modes;
    }
  }
}
