using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace LogOM.BE
{
    /// <summary>
    /// An ordered list of search conditions with a name. Raw Query fragments start with "AND", so
    /// they are meant to be appended after a base condition.
    /// </summary>
    [Serializable, CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class QueryParameters : List<QueryParameter>
    {
        string searchSetName = string.Empty;

        public QueryParameters()
        { }

        [DataMember]
        public string SearchSetName
        {
            set
            {
                this.searchSetName = value;
            }
            get
            {
                return this.searchSetName;
            }
        }

        /// <summary>
        /// This returns a new list: a deep clone of this one, followed by the items of qps. The qps
        /// items are added by reference, not cloned, and their names are changed in place.
        /// </summary>
        public QueryParameters MergeParameters(QueryParameters qps)
        {
            QueryParameters cloneQp = this.Clone();
            try
            {
                // A subclass of QueryParameters is ignored because of the exact type check.
                if (qps != null && qps.GetType() == typeof(QueryParameters))
                {
                    // Parameters without a raw Query get the current millisecond (0 to 999)
                    // appended to their name. This keeps them apart from same-named parameters
                    // already present. For example, "CALL" becomes "CALL417". Query-only items
                    // keep their names.
                    int tick = DateTime.Now.Millisecond;
                    foreach (QueryParameter qp in qps)
                    {
                        if (String.IsNullOrEmpty(qp.Query))
                            qp.ParamName = qp.ParamName + tick.ToString();

                        cloneQp.Add(qp);
                    }
                }
            }
            catch { }

            return cloneQp;
        }

        public QueryParameters Clone()
        {
            QueryParameters qps = new QueryParameters();
            foreach (QueryParameter q in this)
                qps.Add((QueryParameter)q.Clone());

            qps.SearchSetName = this.SearchSetName;
            return qps;
        }

        /// <summary>
        /// Escapes a value for use inside a quoted SQL literal
        /// </summary>
        private static string EscapeSql(string value)
        {
            // Doubling single quotes keeps a value inside its '...' literal. For example, O'K
            // becomes O''K.
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Add search for Phone, CW and Digital
        /// </summary>
        public bool AddCombinedSearch(bool phone, bool cw, bool digital, List<string> modes)
        {
            QueryParameter qp = new QueryParameter();

            // Set once a term has been written; it controls the " OR " separators.
            bool termWritten = false;            

            qp.Query = " AND (";
            if (digital)
            {
                foreach (string m in modes)
                {
                    // Every mode outside the phone and CW sets counts as digital. This includes
                    // empty strings and modes whose case differs, such as "ssb".
                    if (m != "SSB" && m != "USB" && m != "LSB" && m != "CW" && m != "CWR" && m != "AM" && m != "FM")
                    {
                        if (termWritten)
                            qp.Query += " OR ";

                        qp.Query += "MODE='" + EscapeSql(m) + "'";
                        termWritten = true;

                    }
                }
            }
            
            if (phone)
            {
                if(termWritten)
                    qp.Query += " OR ";
                qp.Query += "MODE ='SSB' OR MODE= 'USB' OR MODE= 'LSB' OR MODE= 'AM' OR MODE= 'FM'";
                termWritten = true;
            }

            if (cw)
            {
                if (termWritten)
                    qp.Query += " OR ";
                qp.Query += "MODE='CW' OR MODE= 'CWR'";
            }

            // Digital alone with no digital mode in the list gets a term that matches nothing.
            if (!termWritten && !cw)
                qp.Query += "1=0";

            qp.Query += ")";

            // Nothing is added when all three flags are false.
            if (phone || digital || cw)
            {
                this.Add(qp);
                return true;
            }
            else
                return false;
        }

        /// <summary>
        /// Add search for Phone
        /// </summary>
        public void AddPhoneSearch()
        {
            QueryParameter qp = new QueryParameter();
            qp.Query = "AND (MODE ='SSB' OR MODE= 'USB' OR MODE= 'LSB' OR MODE= 'AM' OR MODE= 'FM')";
            this.Add(qp);
        }

        /// <summary>
        /// Add search for CW
        /// </summary>
        public void AddCWSearch()
        {
            // This is a parameter with a LIKE '%CW%' pattern, not a fixed list like the phone
            // search. It therefore also matches any mode containing CW, such as CWR.
            QueryParameter qp = new QueryParameter();
            qp.ParamName = "ActivatorCWSearch";
            qp.TableColumn = "MODE";
            qp.ParamOperator = "LIKE";
            qp.ParamValue = "%CW%";
            this.Add(qp);
        }

        /// <summary>
        /// Add search for Digital and the modes 
        /// </summary>
        public void AddDigitalSearch(List<string> modes)
        {
            // A null modes list is swallowed by the catch and nothing is added. If no mode counts
            // as digital, the fragment is " AND (1=0)", which matches no QSO.
            try
            {
                QueryParameter qp = new QueryParameter();
                qp.Query = " AND (";
                bool termWritten = false;
                foreach (string m in modes)
                {
                    if (m != "SSB" && m != "USB" && m != "LSB" && m != "CW" && m != "CWR" && m != "AM" && m != "FM")
                    {
                        if (termWritten)
                            qp.Query += " OR ";

                        qp.Query += "MODE='" + EscapeSql(m) + "'";
                        termWritten = true;

                    }
                }
                if (!termWritten)
                    qp.Query += "1=0";
                qp.Query += ")";
                this.Add(qp);
            }
            catch { }
        }

        /// <summary>
        /// Add search for ARRL not submitted
        /// </summary>
        public void ArrlNotSubmitted()
        {
            QueryParameter qp = new QueryParameter();
            qp.Query = "AND (AWARD_SUB_STATUS_ARRL IS NULL OR AWARD_SUB_STATUS_ARRL <> 'Y')";
            this.Add(qp);
        }

        /// <summary>
        /// Add search for ARRL submitted
        /// </summary>
        public void ArrlSubmitted()
        {
            QueryParameter qp = new QueryParameter();
            qp.Query = "AND (AWARD_SUB_STATUS_ARRL = 'Y')";
            this.Add(qp);
        }

        /// <summary>
        /// Add search for IOTA not submitted
        /// </summary>
        public void IotaNotSubmitted()
        {
            QueryParameter qp = new QueryParameter();
            qp.Query = "AND (AWARD_SUB_STATUS_IOTA IS NULL OR AWARD_SUB_STATUS_IOTA <> 'Y')";
            this.Add(qp);
        }

        /// <summary>
        /// Add search for IOTA submitted
        /// </summary>
        public void IotaSubmitted()
        {
            QueryParameter qp = new QueryParameter();
            qp.Query = "AND (AWARD_SUB_STATUS_IOTA = 'Y')";
            this.Add(qp);
        }

        /// <summary>
        /// Add search by code submitted
        /// </summary>
        public void AwardSubmitted(string awardCode)
        {
            QueryParameter qp = new QueryParameter();
            // The award code is matched as a substring of award_sub_list. A short code can
            // therefore match inside a longer one.
            qp.Query = "AND (award_sub_list LIKE '%" + EscapeSql(awardCode) + "%')";
            this.Add(qp);
        }

        /// <summary>
        /// Add search by code granted
        /// </summary>
        public void AwardGranted(string awardCode)
        {
            QueryParameter qp = new QueryParameter();
            qp.Query = "AND (award_granted_list LIKE '%" + EscapeSql(awardCode) + "%')";
            this.Add(qp);
        }
    }
}
