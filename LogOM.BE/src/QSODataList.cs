/*
 * Gives a list of contact records its own data-contract collection type, in the same contract
 * namespace as the records.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;


namespace LogOM.BE
{
    [Serializable, CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class QSODataList : List<QSOData>
    {
        public QSODataList()
        { }
    }
}
