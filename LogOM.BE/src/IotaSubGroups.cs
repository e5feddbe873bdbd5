/*
 * A serializable list of IotaSubGroup entries with no added behaviour.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  [Serializable]
  [CollectionDataContract(Namespace = "http//Log4OM/BE")]
  public class IotaSubGroups : List<IotaSubGroup>
  {

  }
}
