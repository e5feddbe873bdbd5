/*
 * Collects QSL operators; AddOperator upper-cases and trims each call, then adds it unless that
 * call is already present.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml.Serialization;


namespace LogOM.BE
{
    /// <summary>
    /// List of QSL Managers
    /// </summary>
    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class QSLOperators : List<QSLOperator>
    {

        public QSLOperators()
        {
           
        }

        public void AddOperator(QSLOperator newOperator)
        {
            newOperator.Call = newOperator.Call.ToUpper().Trim();
            try
            {
                foreach (QSLOperator op in this)
                {
                    // Exact match on the normalised call, so " ab1c" and "AB1C" count as one.
                    if (op.Call == newOperator.Call)
                        return;
                }
                this.Add(newOperator);
            }
            catch { }
        }
    }
}
