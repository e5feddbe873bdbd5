/*
 * Wraps a list of parameter sets in its own data-contract collection type, so several searches
 * serialize together.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace LogOM.BE
{
    [Serializable, CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class QueryParametersSet : List<QueryParameters>
    {
        public QueryParametersSet()
        { }
    }
}
