/*
 * Represents one search condition: either a column, operator and value triple, or a ready-made
 * query fragment held in Query. ToString joins the triple with spaces and trims the result. When a
 * value is assigned, the ParamValue setter turns the keywords TODAY and YESTERDAY into eight-digit
 * year-month-day dates.
 */
using System;
using System.Runtime.Serialization;


namespace LogOM.BE
{
    [Serializable, DataContract(Namespace = "http//Log4OM/BE")]
    public class QueryParameter : ICloneable
    {
        string tableColumn = string.Empty;
        string query = string.Empty;
        string paramName = string.Empty;
        string paramValue = string.Empty;
        string paramOperator = string.Empty;

        public QueryParameter()
        { }

        /// <summary>
        /// Assigns through the properties, so a Value of "today" is already turned into a date
        /// here.
        /// </summary>
        public QueryParameter(string Name, string Column, string Operator, string Value)
        {
            ParamName = Name;
            TableColumn = Column;
            ParamOperator = Operator;
            ParamValue = Value;
        }

        /// <summary>
        /// Sets only Query; with the triple left empty, ToString returns an empty string.
        /// </summary>
        public QueryParameter(string Query)
        {
            this.query = Query;
        }

        #region ICloneable Members

        public object Clone()
        {
            // Every field is an immutable string, so the shallow copy shares nothing that a caller
            // can change.
            return this.MemberwiseClone() as QueryParameter;
        }

        #endregion

        /// <summary>
        /// Override of ToString();
        /// </summary>
        /// <returns>returns column, operator and value</returns>
        public override string ToString()
        {
            // Reads the raw column, not the lower-cased TableColumn. Column MODE, operator LIKE
            // and value %CW% give "MODE LIKE %CW%". An empty operator leaves two inner spaces,
            // which Trim does not remove.
            return (tableColumn + " " + paramOperator + " " + paramValue).Trim();
        }

        [DataMember]
        public string ParamOperator
        {
            get
            {
                return paramOperator;
            }
            set
            {
                paramOperator = value;
            }
        }

        [DataMember]
        public string ParamValue
        {
            get
            {
                return paramValue;
            }
            set
            {
                // The keyword test ignores case and uses the local current day at the moment of
                // assignment, so the stored date stays fixed if the object is kept past midnight.
                // A null value throws NullReferenceException from ToUpper.
                switch (value.ToUpper())
                {
                    case "TODAY":
                        paramValue = DateTime.Today.ToString("yyyyMMdd");
                        break;
                    case "YESTERDAY":
                        paramValue = DateTime.Today.AddDays(-1).ToString("yyyyMMdd");
                        break;
                    default:
                        paramValue = value;
                        break;
                }
               
            }
        }


        [DataMember]
        public string ParamName
        {
            get
            {
                return paramName;
            }
            set
            {
                paramName = value;
            }
        }

        [DataMember]
        public string TableColumn
        {
            get
            {
                // Lower-cases on every read while the field keeps the text as given, so a column
                // set as MODE reads back as mode.
                return tableColumn.ToLower();
            }
            set
            {
                tableColumn = value;
            }
        }

        [DataMember]
        public string Query
        {
            get
            {
                return query;
            }
            set
            {
                query = value;
            }
        }
    }
}
