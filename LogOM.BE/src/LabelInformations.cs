/*
 * Serializable list of label field descriptions that adds nothing to List beyond its data
 * contract.
 */
namespace LogOM.BE
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.Serialization;

    /// <summary>
    /// Collection of LabelInformation
    /// </summary>
    [Serializable]
    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class LabelInformations : List<LabelInformation>
    {
        public LabelInformations()
        {
        }        
    }
}
