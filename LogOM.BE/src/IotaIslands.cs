/*
 * A serializable list of IotaIsland entries with no added behaviour.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  [Serializable]
  [CollectionDataContract(Namespace = "http//Log4OM/BE")]
  public class IotaIslands : List<IotaIsland>
  {

  }
}
