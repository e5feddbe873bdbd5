/*
 * A serializable cache entry that pairs a locator and a band with a System.Drawing.Image and the
 * time the entry was last updated.
 */
using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  [Serializable]
  [DataContract(Namespace = "http//Log4OM/BE")]
  public class ImageCache
  {
    
    [DataMember]
    public String Locator
    {
      get { return locator; }
      set { locator = value; }
    }

    private String locator = String.Empty;

    [DataMember]
    public String Band
    {
      get { return band; }
      set { band = value; }
    }

    private String band = String.Empty;

    [DataMember]
    public System.Drawing.Image ClusterImage
    {
      get { return clusterImage; }
      set { clusterImage = value; }
    }

    private System.Drawing.Image clusterImage;


    [DataMember]
    public DateTime LastUpdate
    {
      get { return lastUpdate; }
      set { lastUpdate = value; }
    }

    /// <summary>
    /// new DateTime() equals DateTime.MinValue, so an entry that was never updated carries the
    /// earliest possible time.
    /// </summary>
    private DateTime lastUpdate = new DateTime();

  }
}
