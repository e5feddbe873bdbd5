/*
 * A serializable list of external start configurations. Clone copies each element through the
 * element's own Clone, so the returned list holds new element objects instead of references to the
 * originals.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  [Serializable]
  [CollectionDataContract(Namespace = "http//Log4OM/BE")]
  public class ExternalStartConfigurations : List<ExternalStartConfiguration>, ICloneable
  {
    /// <summary>
    /// Implements the clone method
    /// </summary>
    /// <returns>Clone of the class</returns>
    public object Clone()
    {
      try
      {
        ExternalStartConfigurations clone = new ExternalStartConfigurations();
        foreach (ExternalStartConfiguration colConf in this)
        {
          clone.Add((ExternalStartConfiguration)colConf.Clone());
        }
        return clone;
      }
      catch
      {
        // If any element fails to clone, an empty list comes back instead of a partly filled copy.
        return new ExternalStartConfigurations();
      }
      
    }
  }
}
