/*
 * A serializable list of geomagnetic readings that also carries an UpdateTime, which stays
 * DateTime.MinValue until assigned.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  [Serializable]
  [CollectionDataContract(Namespace = "http//Log4OM/BE")]
  public class GeomagneticDataSeries : List<GeomagneticData>
  {
    [DataMember]
    public DateTime UpdateTime
    {
      get { return updateTime; }
      set { updateTime = value; }
    }

    DateTime updateTime = DateTime.MinValue;

  }
}
