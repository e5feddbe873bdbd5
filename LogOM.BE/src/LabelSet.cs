/*
 * Builds the data behind QSL label printing from a Log. FillLabelList walks every QSO and adds two
 * records for each: an operator record, with address details and a routing chosen by
 * FindQslBestRoute, and a QSO record flagged for printing. Those two lists and a label format are
 * shared state that the lookup methods read, so FillLabelList must run first for lookups to find
 * anything. Operator lookups search by 1-based position or exact callsign. QSO lookups return new
 * lists filtered by callsign and, for printing, by the Print and Printed flags.
 */
namespace LogOM.BE
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Runtime.Serialization;
    using LogOM.Common;

    /// <summary>
    /// A data set used in label printing form
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class LabelSet
    {        
        /// <summary>
        /// All three members start as empty objects, so lookups on a new set find nothing instead
        /// of throwing on null, and FillLabelList appends to them.
        /// </summary>
        private LabelFormat qslLabelFormat = new LabelFormat();        
        private QSODataList theQSODataList = new QSODataList();        
        private QSLOperators theQSLOperators = new QSLOperators();        

        /// <summary>
        /// Initializes a new instance of the <see cref="LabelSet"/> class.
        /// </summary>
        public LabelSet()
        {
        }     

        /// <summary>
        /// Fills the label list.
        /// </summary>
        /// <param name="theLog">The current Log file.</param>
        public void FillLabelList(Log theLog)
        {
            // The lists are never cleared, so calling this again appends every QSO a second time.
            // If one QSO throws, the entries added before it stay in the lists, and the exception
            // is logged and rethrown with its original stack trace.
            try
            {
                foreach (QSO theQSO in theLog)
                {
                    QSLOperator theQSLOperator = new QSLOperator();
                    theQSLOperator.Call = theQSO.Call;
                    theQSLOperator.Address = theQSO.Address;
                    theQSLOperator.Qslmsg = theQSO.Qslmsg;
                    theQSLOperator.Comment = theQSO.Comment;
                    theQSLOperator.QslVia = theQSO.QslVia;
                    theQSLOperator.OperatorName = theQSO.Name;
                    theQSLOperator.Country = theQSO.Country;
                    theQSLOperator.ShippingCountry = theQSO.Country;
                    string manager = string.Empty;
                    // An empty manager QSL-via text is passed, so the routing depends only on the
                    // QSO's own QSL-via words and its QslSentVia code. The out parameter receives
                    // any manager callsign found among those words.
                    theQSLOperator.Routing = FindQslBestRoute(theQSO.Call, theQSO.QslVia, string.Empty, theQSO.QslSentVia, out manager);
                    theQSLOperator.Manager = manager;
                    theQSLOperator.Dxcc = theQSO.Dxcc;
                    theQSLOperator.ShippingDxcc = theQSO.Dxcc;
                    theQSLOperator.QslRcvd = theQSO.QslRcvd;
                    theQSLOperator.EqslRcvd = theQSO.EqslQslRcvd;
                    theQSLOperator.LotwRcvd = theQSO.LotwQslRcvd;
                    this.theQSLOperators.AddOperator(theQSLOperator);
                    QSOData theQSOData = new QSOData();
                    theQSOData.Band = theQSO.Band;
                    theQSOData.Call = theQSO.Call;
                    theQSOData.QsoDate = theQSO.QsoDate;
                    theQSOData.Mode = theQSO.Mode;
                    // Every filled QSO starts as printable. GetPrintableQSLByCallsign also
                    // requires Printed to be false, and that member is not set here.
                    theQSOData.Print = true;
                    theQSOData.QslRcvd = theQSO.QslRcvd;
                    theQSOData.EqslRcvd = theQSO.EqslQslRcvd;
                    theQSOData.LotwRcvd = theQSO.LotwQslRcvd;
                    theQSOData.QsoId = theQSO.QsoId;
                    theQSOData.StationCallsign = theQSO.StationCallsign;
                    theQSOData.RstSent = theQSO.RstSent;
                    theQSOData.TimeOn = theQSO.TimeOn;
                    theQSOData.Comment = theQSO.Comment;
                    theQSOData.Notes = theQSO.Notes;
                    theQSOData.QslMsg = theQSO.Qslmsg;
                    this.theQSODataList.Add(theQSOData);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                throw;
            }
        }    

        /// <summary>
        /// Find the best Qsl route.
        /// </summary>
        /// <param name="qslVia">The qsl via.</param>
        /// <param name="manager">The manager route (if any).</param>
        /// <param name="managerQslVia">The manager qsl via.</param>
        /// <param name="qslSentVia">The qsl sent via.</param>
        /// <returns></returns>
        public QslRoute FindQslBestRoute(string stationCallsign, string qslVia, string managerQslVia, string qslSentVia, out string manager)
        {
            // Stays false unless a manager callsign is found or a manager QSL-via text is given.
            // It chooses between the plain routes and the manager routes below.
            bool isManaged = false;
            manager = string.Empty;

            try
            {
                // Both texts are upper-cased, and colon, slash, backslash, hyphen, underscore and
                // parentheses become spaces, so "via:buro" turns into "VIA BURO" for the substring
                // tests below. A null text throws here and is caught below.
                qslVia = qslVia.ToUpper().Replace(':', ' ').Replace('/', ' ').Replace('\\', ' ').Replace('-', ' ').Replace('_', ' ').Replace('(', ' ').Replace(')', ' ').Trim();
                managerQslVia = managerQslVia.ToUpper().Replace(':', ' ').Replace('/', ' ').Replace('\\', ' ').Replace('-', ' ').Replace('_', ' ').Replace('(', ' ').Replace(')', ' ').Trim();

                // The QSL-via text is searched for a manager callsign only when there is no
                // manager text. Each space-separated word goes to
                // Functions.SimplifiedExtractCallsign. The first word it accepts that differs from
                // the station's own callsign, compared trimmed and upper-cased, becomes the
                // manager.
                if (string.IsNullOrEmpty(managerQslVia))
                {
                    string[] addressItems = qslVia.Split(' ');

                    foreach (string item in addressItems)
                    {
                        string checkCall = string.Empty;
                        bool isCallsignAffix = Functions.SimplifiedExtractCallsign(item, out checkCall);

                        if (isCallsignAffix && stationCallsign.Trim().ToUpper() != checkCall.Trim().ToUpper())
                        {
                            manager = checkCall;                            
                            isManaged = true;
                            break;
                        }
                        else
                        {
                            // A word that is not a manager callsign leaves the QSO unmanaged unless a
                            // later word is one; the search stops at the first manager found.
                            isManaged = false;
                        }
                    }
                }
                else
                {
                    // A non-empty manager text alone marks the contact as managed. manager stays
                    // empty because no callsign is extracted in this case.
                    isManaged = true;
                }
            }
            catch
            {
                // Every exception in the block above happens before isManaged is set true, so a
                // failed parse is routed as unmanaged. A null qslVia becomes empty so the
                // substring tests below can run.
                qslVia = qslVia ?? string.Empty;
            }

            if (!isManaged)
            {
                // Bureau wording wins over direct wording when no refusal is present. Example:
                // "VIA BURO OR DIRECT" returns Bureau. "VIA BURO NO DIRECT" contains "NO D", skips
                // this test and returns Direct from the next one.
                if (qslVia.ToUpper().Contains("VIA B") || qslVia.ToUpper().Contains("VIA C") || qslVia.ToUpper().Contains("VIA E"))
                {
                    if (!qslVia.ToUpper().Contains("NO DIR") && !qslVia.ToUpper().Contains("NO D") && !qslVia.ToUpper().Contains("EQSL ONLY") && !qslVia.ToUpper().Contains("EML ONLY"))
                    {
                        return QslRoute.Bureau;
                    }
                }

                if (qslVia.ToUpper().Contains("DIRECT") || qslVia.ToUpper().Contains("DR") || qslVia.ToUpper().Contains("EQSL ONLY") || qslVia.ToUpper().Contains("EML ONLY"))
                {
                    return QslRoute.Direct;
                }

                // With no usable wording, the QSO's own sent-via code decides. Any other code,
                // null or empty included, falls back to Bureau.
                switch (qslSentVia)
                {
                    case "B":
                        return QslRoute.Bureau;
                    case "S":
                        return QslRoute.Direct;
                    case "I":
                        return QslRoute.NoSend;
                    case "M":
                        return QslRoute.Manager;
                    default:
                        return QslRoute.Bureau;
                }
            }
            else
            {               
                if (string.IsNullOrEmpty(managerQslVia))
                {
                    if (qslVia.ToUpper().Contains("VIA B") || qslVia.ToUpper().Contains("VIA C") || qslVia.ToUpper().Contains("VIA E"))
                    {
                        if (!qslVia.ToUpper().Contains("NO DIR") && !qslVia.ToUpper().Contains("NO D") && !qslVia.ToUpper().Contains("EQSL ONLY") && !qslVia.ToUpper().Contains("EML ONLY"))
                        {
                            return QslRoute.Manager;
                        }
                    }

                    if (qslVia.ToUpper().Contains("DIRECT") || qslVia.ToUpper().Contains("DR") || qslVia.ToUpper().Contains("EQSL ONLY") || qslVia.ToUpper().Contains("EML ONLY"))
                    {
                        return QslRoute.ManagerDirect;
                    }

                    switch (qslSentVia)
                    {
                        case "B":
                            return QslRoute.Manager;
                        case "S":
                            return QslRoute.ManagerDirect;
                        case "I":
                            return QslRoute.NoSend;
                        case "M":
                            return QslRoute.ManagerDirect;
                        default:
                            return QslRoute.Manager;
                    }
                }               

                // A manager text was given, so its wording, not the QSO's QSL-via text, decides
                // between Manager and ManagerDirect, with the same code fallback as above.
                if (managerQslVia.ToUpper().Contains("VIA B") || managerQslVia.ToUpper().Contains("VIA C") || managerQslVia.ToUpper().Contains("VIA E"))
                {
                    if (!managerQslVia.ToUpper().Contains("NO DIR") && !managerQslVia.ToUpper().Contains("NO D") && !managerQslVia.ToUpper().Contains("EQSL ONLY") && !managerQslVia.ToUpper().Contains("EML ONLY"))
                    {
                        return QslRoute.Manager;
                    }
                }

                if (managerQslVia.ToUpper().Contains("DIRECT") || managerQslVia.ToUpper().Contains("DR") || managerQslVia.ToUpper().Contains("EQSL ONLY") || managerQslVia.ToUpper().Contains("EML ONLY"))
                {
                    return QslRoute.ManagerDirect;
                }

                switch (qslSentVia)
                {
                    case "B":
                        return QslRoute.Manager;
                    case "S":
                        return QslRoute.ManagerDirect;
                    case "I":
                        return QslRoute.NoSend;
                    case "M":
                        return QslRoute.ManagerDirect;
                    default:
                        return QslRoute.Manager;
                }
            }
        }

        /// <summary>
        /// Gets the operator by index.
        /// </summary>
        /// <param name="index">The index of the QSLOperator list.</param>
        /// <returns>An operator</returns>
        public QSLOperator GetOperatorByIndex(int index)
        {
            // Positions are 1-based. Index 1 returns the first operator, while 0, negatives or
            // anything past the count throw with Conf.errElementNotFound.
            int i = 1;

            foreach (QSLOperator op in this.theQSLOperators)
            {
                if (i == index)
                {
                    return op;
                }

                i++;
            }

            throw new Exception(Conf.errElementNotFound);
        }

        /// <summary>
        /// Gets the operator by callsign.
        /// </summary>
        /// <param name="callsign">The callsign.</param>
        /// <returns>An operator</returns>
        public QSLOperator GetOperatorByCallsign(string callsign)
        {
            foreach (QSLOperator op in this.theQSLOperators)
            {
                // The callsign match is exact and case-sensitive. When nothing matches, a new
                // blank operator is returned and not added to the list, so callers never get null.
                if (op.Call == callsign)
                {
                    return op;
                }
            }

            return new QSLOperator();
        }

        /// <summary>
        /// Gets the QSL by callsign.
        /// </summary>
        /// <param name="call">The call.</param>
        /// <returns>A List of QSOData</returns>
        public QSODataList GetQSLByCallsign(string call)
        {
            // This local list shadows the field of the same name, which the loop reads through
            // this.theQSODataList.
            QSODataList theQSODataList = new QSODataList();

            foreach (QSOData qsoD in this.theQSODataList)
            {
                if (qsoD.Call == call)
                {
                    theQSODataList.Add(qsoD);
                }
            }
          
            return theQSODataList;
        }

        /// <summary>
        /// Gets the printable QSL by 'callsign'
        /// </summary>
        /// <param name="call">The callsign.</param>
        /// <returns>A List of print-enabled QSO</returns>
        public QSODataList GetPrintableQSLByCallsign(string call)
        {
            QSODataList theQSODataList = new QSODataList();

            foreach (QSOData qsoD in this.theQSODataList)
            {
                // Right after FillLabelList every entry has Print set, so this returns all of a
                // callsign's QSOs until Print is cleared or Printed is set on some.
                if (qsoD.Call == call && qsoD.Print && !qsoD.Printed)
                {
                    theQSODataList.Add(qsoD);
                }
            }

            return theQSODataList;
        }
        
        #region Getter/Setter        

        /// <summary>
        /// Gets or sets the TheQSLOperators list.
        /// </summary>
        /// <value>The TheQSLOperators list.</value>
        public QSLOperators TheQSLOperators
        {
            get { return this.theQSLOperators; }
            // Setting this replaces the list that FillLabelList appends to and that the operator
            // lookups search.
            set { this.theQSLOperators = value; }
        }

        /// <summary>
        /// Gets or sets the QSO data list ready to be printed.
        /// </summary>
        /// <value>The QSOD ata list.</value>
        public QSODataList TheQSODataList
        {
            get { return this.theQSODataList; }
            set { this.theQSODataList = value; }
        }

        /// <summary>
        /// Gets or sets the label format.
        /// </summary>
        /// <value>The label format.</value>
        public LabelFormat QslLabelFormat
        {
            get { return this.qslLabelFormat; }
            set { this.qslLabelFormat = value; }
        }        

        #endregion
    }
}
