using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  /// <summary>
  /// Callsign exception record that ties a call to an entity, ADIF number, CQ and ITU zones,
  /// continent and position, limited to an optional validity window.
  /// </summary>
  [Serializable]
  [DataContract(Namespace = "http//Log4OM/BE")]
  public class ExceptionRecord : ICloneable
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
    /// Access function for the Entity property
    /// </summary>
    [DataMember]
    public String Entity
    {
      get { return entity; }
      set { entity = value; }
    }

    private String entity = String.Empty;

    /// <summary>
    /// Access function for the Adif property
    /// </summary>
    [DataMember]
    public Int32 Adif
    {
      get { return adif; }
      set { adif = value; }
    }

    private Int32 adif = 0;

    /// <summary>
    /// Access function for the Cqz property
    /// </summary>
    [DataMember]
    public Int32 Cqz
    {
      get { return cqz; }
      set { cqz = value; }
    }

    private Int32 cqz = 0;

    /// <summary>
    /// Access function for the Ituz property
    /// </summary>
    [DataMember]
    public Int32 Ituz
    {
      get { return ituz; }
      set { ituz = value; }
    }

    private Int32 ituz = 0;

    /// <summary>
    /// Access function for the Cont property
    /// </summary>
    [DataMember]
    public String Cont
    {
      get { return cont; }
      set { cont = value; }
    }

    private String cont = String.Empty;

    /// <summary>
    /// Access function for the Longitude property
    /// </summary>
    [DataMember]
    public Double Longitude
    {
      get { return longitude; }
      set { longitude = value; }
    }

    private Double longitude = 0.0;

    /// <summary>
    /// Access function for the Latitude property
    /// </summary>
    [DataMember]
    public Double Latitude
    {
      get { return latitude; }
      set { latitude = value; }
    }

    private Double latitude = 0.0;

    /// <summary>
    /// Access function for the Start property
    /// </summary>
    [DataMember]
    public DateTime? Start
    {
      get { return start; }
      set { start = value; }
    }

    /// <summary>
    /// A null Start or End means that side of the window is open; ToString shows only the dates
    /// that are set.
    /// </summary>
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
      // A shallow copy is enough because the fields are strings, numbers and nullable dates, all
      // copied by value or immutable.
      return this.MemberwiseClone() as ExceptionRecord;
    }

    public override string ToString()
    {
      try
      {
        // Four layouts, one per combination of set and unset dates, so no "Start date" or "End
        // date" label appears without a value.
        if (start == null && end == null)
          return call + " - " + entity + " - (" + adif.ToString() + "/" + cqz.ToString() + "/" + ituz.ToString() + ")";
        else if (start == null && end != null)
          return call + " - " + entity + " - (" + adif.ToString() + "/" + cqz.ToString() + "/" + ituz.ToString() + ") - End date : " + end.ToString();
        else if (start != null && end == null)
          return call + " - " + entity + " - (" + adif.ToString() + "/" + cqz.ToString() + "/" + ituz.ToString() + ") - Start date : " + start.ToString();
        else
          return call + " - " + entity + " - (" + adif.ToString() + "/" + cqz.ToString() + "/" + ituz.ToString() + ") - Start date : " + start.ToString() + " - End date : " + end.ToString();
      }
      catch
      {
        // Fallback text if building the full description throws.
        return call + " - (" + entity;
      }
    }
                            
  }
}
