/*
 * A list of cached images that can be looked up by band and locator.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  [Serializable]
  [CollectionDataContract(Namespace = "http//Log4OM/BE")]
  public class ImageCaches : List<ImageCache>
  {
    /// <summary>
    /// Scans the list and returns the first entry whose band and locator both match exactly and
    /// case-sensitively. It returns null when nothing matches or when the scan throws.
    /// </summary>
    public ImageCache GetImageFromCache(String band, String locator)
    {
      try
      {
        foreach (ImageCache imageCache in this)
        {
          if (band == imageCache.Band && locator == imageCache.Locator)
            return imageCache;
        }

        return null;
      }
      catch
      {
        return null;
      }
    }
  }
}
