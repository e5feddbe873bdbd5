/*
 * Holds A and K index values for middle latitude, high latitude and the Planeraty pair, together
 * with the date of the information, as a serializable data contract. Every index starts at -1 and
 * the date starts at DateTime.MinValue until assigned.
 */
using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  [Serializable]
  [DataContract(Namespace = "http//Log4OM/BE")]
  public class GeomagneticData
  {
    [DataMember]
    public DateTime InformationsData
    {
      get { return informationsData; }
      set { informationsData = value; }
    }

    /// <summary>
    /// DateTime.MinValue stands for an information date that has not been set.
    /// </summary>
    DateTime informationsData = DateTime.MinValue;

    [DataMember]
    public int AIndexMiddleLatitude
    {
      get { return aIndexMiddleLatitude; }
      set { aIndexMiddleLatitude = value; }
    }

    /// <summary>
    /// -1 marks an index that was never assigned, so it stays distinct from a real reading of 0.
    /// The same default applies to the other five indexes below.
    /// </summary>
    int aIndexMiddleLatitude = -1;

    [DataMember]
    public int KIndexMiddleLatitude
    {
      get { return kIndexMiddleLatitude; }
      set { kIndexMiddleLatitude = value; }
    }

    int kIndexMiddleLatitude = -1;

    [DataMember]
    public int AIndexHighLatitude
    {
      get { return aIndexHighLatitude; }
      set { aIndexHighLatitude = value; }
    }

    int aIndexHighLatitude = -1;

    [DataMember]
    public int KIndexHighLatitude
    {
      get { return kIndexHighLatitude; }
      set { kIndexHighLatitude = value; }
    }

    int kIndexHighLatitude = -1;



    [DataMember]
    public int AIndexPlaneraty
    {
      get { return aIndexPlaneraty; }
      set { aIndexPlaneraty = value; }
    }

    int aIndexPlaneraty = -1;

    [DataMember]
    public int KIndexPlaneraty
    {
      get { return kIndexPlaneraty; }
      set { kIndexPlaneraty = value; }
    }

    int kIndexPlaneraty = -1;
  }
}
