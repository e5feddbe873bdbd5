/*
 * Holds one QSO record as a bag of string, int, bool and decimal fields, each exposed through a
 * plain get/set property, with most marked DataMember for data-contract serialization. CompareTo
 * gives a newest-first order from the digits of qsoDate followed by timeOn. LogInformations,
 * ShortLogInformations and ToCsv flatten a few fields into delimited text, and SetCountry copies
 * entity and zone data in from a Country. The submission and credit methods treat
 * submissionStatus, creditSubmitted and creditGranted as comma-separated lists: they split,
 * de-duplicate and rebuild them, and granting a credit also removes it from the submitted list.
 */
namespace LogOM.BE
{
    using System;
    using System.Runtime.Serialization;
    using System.Collections.Generic;

    /// <summary>
    /// Specifies a QSO
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]  
    public class QSO : ICloneable, IComparable
    {
        #region private attributes
        
        /// <summary>
        /// Every string field starts as string.Empty, so a fresh instance can be split,
        /// concatenated and compared without null checks. The property setters store whatever they
        /// are given, null included, and nothing later replaces a null with an empty string.
        /// </summary>
        private string address = string.Empty;
        private string age = string.Empty;
        private string antPath = string.Empty;
        private string band = string.Empty;
        private string bandRx = string.Empty;
        private string arrlCheck = string.Empty;
        private string theClass = string.Empty;
        private string call = string.Empty;
        private string cnty = string.Empty;
        private string comment = string.Empty;
        private string cont = string.Empty;
        private string contactedOp = string.Empty;
        private string contestId = string.Empty;
        private string country = string.Empty;
        private string dxcc = string.Empty;
        private string eqCall = string.Empty;
        private string email = string.Empty;
        private string eqslQslrdate = string.Empty;
        private string eqslQslsdate = string.Empty;
        private string eqslQslRcvd = string.Empty;
        private string eqslQslSent = string.Empty;
        private string freq = string.Empty;
        private string freqRx = string.Empty;
        private string gridsquare = string.Empty;
        private string iota = string.Empty;
        private string iotaIslandId = string.Empty;
        private string lat = string.Empty;
        private string lon = string.Empty;
        private string msShower = string.Empty;
        private string myLat = string.Empty;
        private string myLon = string.Empty;
        private string lotwQslrdate = string.Empty;
        private string lotwQslsdate = string.Empty;
        private string lotwQslRcvd = string.Empty;
        private string lotwQslSent = string.Empty;
        private string mode = string.Empty;
        private string myCity = string.Empty;
        private string myCnty = string.Empty;
        private string myCountry = string.Empty;
        private string myGridsquare = string.Empty;
        private string myIota = string.Empty;
        private string myIotaIslandId = string.Empty;
        private string myName = string.Empty;
        private string myPostalCode = string.Empty;
        private string myRig = string.Empty;
        private string mySig = string.Empty;
        private string mySigInfo = string.Empty;
        private string myState = string.Empty;
        private string myStreet = string.Empty;
        private string name = string.Empty;
        private string notes = string.Empty;
        private string pfx = string.Empty;
        private string theOperator = string.Empty;
        private string ownerCallsign = string.Empty;
        private string precedence = string.Empty;
        private string propMode = string.Empty;
        private string publicKey = string.Empty;
        private string programid = string.Empty;
        private string programversion = string.Empty;
        private string qslmsg = string.Empty;
        private string qslrdate = string.Empty;
        private string qslsdate = string.Empty;
        private string qslRcvd = string.Empty;
        private string qslRcvdVia = string.Empty;
        private string qslSent = string.Empty;
        private string qslSentVia = string.Empty;
        private string qslVia = string.Empty;
        private string qsoComplete = string.Empty;
        /// <summary>
        /// qsoDate and timeOn are joined as one digit string in CompareTo and in QsoDateTime, so
        /// both must hold digits only for ordering to work.
        /// </summary>
        private string qsoDate = string.Empty;
        private string qsoDateOff = string.Empty;
        private string qsoRandom = string.Empty;
        private string qth = string.Empty;
        private string rig = string.Empty;
        private string rstRcvd = string.Empty;
        private string rstSent = string.Empty;
        private string satMode = string.Empty;
        private string satName = string.Empty;
        private string sig = string.Empty;
        private string sigInfo = string.Empty;
        private string srx = string.Empty;
        private string srxString = string.Empty;
        private string state = string.Empty;
        private string stationCallsign = string.Empty;
        private string stx = string.Empty;
        private string stxString = string.Empty;
        private string swl = string.Empty;
        private string timeOff = string.Empty;
        private string timeOn = string.Empty;
        private string callsignUrl = string.Empty;
        private string homepageUrl = string.Empty;
        private string errorMessage = string.Empty;
        private string arrlSect = string.Empty;
        /// <summary>
        /// Comma-separated award codes. SetCreditSubmitted and RemoveCreditSubmitted rewrite the
        /// whole string with each entry trimmed and upper-cased, so " a, b" comes back as "A,B".
        /// </summary>
        private string creditSubmitted = string.Empty;
        /// <summary>
        /// Same comma-separated, upper-cased form as creditSubmitted. SetCreditGranted also removes
        /// a newly granted code from creditSubmitted.
        /// </summary>
        private string creditGranted = string.Empty;
        /// <summary>
        /// Comma-separated names of SubmissionTypeEnum values, produced with ToString(). Only
        /// SetSubmissionStatus builds it, and GetSubmissionStatus searches it.
        /// </summary>
        private string submissionStatus = string.Empty;
        private string myAntenna = string.Empty;
        /// <summary>
        /// Tags are not copied by Clone, which gives the copy its own empty list. The QsoTag
        /// property has no DataMember attribute, so data-contract serialization leaves this list
        /// out.
        /// </summary>
        private List<string> qsoTag = new List<string>();
        private string clubLogQsoUploadDate = string.Empty;
        private string clubLogQsoUploadStatus = string.Empty;
        private string awardSubmitted = string.Empty;
        private string awardGranted = string.Empty;
        private string fists = string.Empty;
        private string fistsCc = string.Empty;
        private string hrdlogQsoUploadDate = string.Empty;
        private string hrdlogQsoUploadStatus = string.Empty;
        private string myFists = string.Empty;
        private string mySotaRef = string.Empty;
        private string myUsacaCounties = string.Empty;
        private string myVuccGrids = string.Empty;
        private string qrzcomQsoUploadDate = string.Empty;
        private string qrzcomQsoUploadStatus = string.Empty;
        private string skcc = string.Empty;
        private string sotaRef = string.Empty;
        private string subMode = string.Empty;
        private string usacaCounties = string.Empty;
        private string vuccGrids = string.Empty;
        private string qsoAwards = string.Empty;

        private long qsoId;

        /// <summary>
        /// The int fields default to 0, so a stored zero looks the same as a value that was never
        /// set.
        /// </summary>
        private int aIndex;
        private int antAz;
        private int antEl;
        private int cqz;
        private int distance;
        private int forceInit;
        private int ituz;
        private int kIndex;
        private int maxBursts;
        private int myCqZone;
        private int myItuZone;
        private int nrBursts;
        private int nrPings;
        private int sfi;

        /// <summary>
        /// The bool fields all start false, whether they are written explicitly or, like qrp, left
        /// to the language default.
        /// </summary>
        private bool validatedCallsign = false;
        private bool manualDateTime = false;
        private bool mobile = false;
        private bool qrp;
        private bool portable = false;
        private bool contest = false;
        private bool isError = false;
        private bool dirty = false;
        /// <summary>
        /// Starts at the zero value of QsoAction until Action is assigned.
        /// </summary>
        private QsoAction action;
        private bool lotwUser = false;
        private bool eqslUser = false;
        private bool qslUser = false;

        private int tenTen;

        /// <summary>
        /// Power values default to 0m, with no separate marker for unknown.
        /// </summary>
        private decimal rxPwrDecimal;
        private decimal txPwrDecimal;

        #endregion

        /// <summary>
        /// Every default comes from the field and auto-property initializers. A
        /// DataContractSerializer does not run this constructor or those initializers when it
        /// deserializes. Members missing from the data, and every member without DataMember, come
        /// back at their type defaults, which is null for strings and lists.
        /// </summary>
        public QSO()
        { }

        /// <summary>
        /// Sorts newest first. If this record is earlier than obj, the method returns 1, so
        /// List.Sort places it after the later one. Equal keys give 0, and everything else gives
        /// -1.
        /// </summary>
        public int CompareTo(object obj)
        {
            // The cast sits outside the try, so a non-QSO argument throws InvalidCastException to
            // the caller. A null argument gives a null q, and the dereference inside the try is
            // caught, which returns -1.
            QSO q = (QSO)obj;

            // A parse failure returns -1. That happens when the text is empty or non-numeric, or
            // has more digits than fit in a long, which throws OverflowException. Two records that
            // both fail to parse therefore each report themselves as the greater one.
            try
            {
                // Each key is the date text followed directly by the time text, parsed as one
                // number. With qsoDate "12" and timeOn "34" against "12" and "35", the keys are
                // 1234 and 1235, so this returns 1. Keys only order correctly when every record
                // uses the same digit width for both parts.
                if (long.Parse(qsoDate + timeOn) < long.Parse(q.QsoDate + q.TimeOn))
                    return 1;
                // This parses both keys a second time. The earlier test has already handled the
                // "less than" case, so reaching here means equal or greater.
                if (long.Parse(qsoDate + timeOn) == long.Parse(q.QsoDate + q.TimeOn))
                    return 0;
                else
                    return -1;
            }
            catch
            { return -1; }
        }

        /// <summary>
        /// Builds a leading space, the call, the date wrapped in exclamation marks, and then time,
        /// band and mode separated by semicolons, e.g. " CALL !DATE!;TIME;BAND;MODE".
        /// </summary>
        public string LogInformations()
        {
            try
            {
                // Null fields concatenate as empty text, so a record with a null band still
                // produces the same shape with an empty slot.
                return " " + call + " !" + QsoDate + "!;" + timeOn + ";" + band + ";" + mode;
            }
            catch
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Same layout as LogInformations without the call: " !DATE!;TIME;BAND;MODE".
        /// </summary>
        public string ShortLogInformations()
        {
            try
            {
                return " !" + qsoDate + "!;" + timeOn + ";" + band + ";" + mode;
            }
            catch
            {
                return string.Empty;
            }
        }


        /// <summary>
        /// Eight semicolon-separated fields in fixed order: call, date, time-on, band, mode, then
        /// the paper, eQSL and LoTW received flags. No quoting is added, so a semicolon inside a
        /// field shifts the later columns.
        /// </summary>
        public string ToCsv()
        {
            try
            {
                return call + ";" + qsoDate + ";" + timeOn + ";" + band + ";" + mode + ";" + qslRcvd + ";" + eqslQslRcvd + ";" + lotwQslRcvd;
            }
            catch
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Copies DXCC, the CQ and ITU zones, the country name and the continent from the given
        /// Country. A null country leaves the record unchanged.
        /// </summary>
        public void SetCountry(Country country)
        {
            try
            {
                if (country != null)
                {
                    dxcc = country.Dxcc;
                    // The assignments run in order, so a CqZone that int.Parse rejects leaves dxcc
                    // already updated. In that case cqz, ituz, country and cont keep their old
                    // values, and the exception is swallowed. A bad ItuZone likewise stops after
                    // cqz.
                    cqz = int.Parse(country.CqZone);
                    ituz = int.Parse(country.ItuZone);
                    this.country = country.CountryName;
                    cont = country.Continent;
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// The setter replaces the list reference, and null is accepted. Callers that add tags
        /// through the getter modify this instance's list directly.
        /// </summary>
        public List<string> QsoTag
        {
            get { return qsoTag; }
            set { qsoTag = value; }
        }

        /// <summary>
        /// Raw access to the comma list used by Get/SetSubmissionStatus. Assigning here skips the
        /// de-duplication those methods apply.
        /// </summary>
        [DataMember]
        public string SubmissionStatus
        {
            get { return submissionStatus; }
            set { submissionStatus = value; }        
        }

        [DataMember]
        public string MyAntenna
        {
            get { return myAntenna; }
            set { myAntenna = value; }        
        }

        /// <summary>
        /// TenTen Number
        /// </summary>
        [DataMember]
        public int TenTen
        {
            get { return tenTen; }
            set { tenTen = value; }
        }

        /// <summary>
        /// Raw access that bypasses the trimming, upper-casing and de-duplication done by
        /// SetCreditGranted. GetCreditGranted(string) compares exact upper-case entries, so
        /// lower-case text stored here will not match.
        /// </summary>
        [DataMember]
        public string CreditGranted
        {
            get { return creditGranted; }
            set { creditGranted = value; }
        }

        /// <summary>
        /// Raw access that bypasses SetCreditSubmitted's normalisation. GetCreditSubmitted(string)
        /// matches exact upper-case entries only, so values stored here should already be trimmed
        /// and upper-cased.
        /// </summary>
        [DataMember]
        public string CreditSubmitted
        {
            get { return creditSubmitted; }
            set { creditSubmitted = value; }
        }        

        [DataMember]
        public string TheClass
        {
            get { return theClass; }
            set { theClass = value; }
        }

        [DataMember]
        public string ArrlCheck
        {
            get { return arrlCheck; }
            set { arrlCheck = value; }
        }

        [DataMember]
        public string ArrlSect
        {
            get { return arrlSect; }
            set { arrlSect = value; }
        }

        [DataMember]
        public string AntPath
        {
            get { return antPath; }
            set { antPath = value; }
        }

        /// <summary>
        /// Get/Set IsQsl Wanted
        /// </summary>
        [DataMember]
        public bool QslUser
        {
            get { return qslUser; }
            set { qslUser = value; }
        }

        /// <summary>
        /// Get/Set IsEqslAllowed
        /// </summary>
        [DataMember]
        public bool EqslUser
        {
            get { return eqslUser; }
            set { eqslUser = value; }
        }

        /// <summary>
        /// Get/Set IsLotwUser
        /// </summary>
        [DataMember]
        public bool LotwUser
        {
            get { return lotwUser; }
            set { lotwUser = value; }
        }


        /// <summary>
        /// Get/Set Action
        /// </summary>
        [DataMember]
        public QsoAction Action
        {
            get { return action; }
            set { action = value; }
        }

        /// <summary>
        /// Get/Set Dirty
        /// </summary>
        [DataMember]
        public bool Dirty
        {
            get { return dirty; }
            set { dirty = value; }
        }

        /// <summary>
        /// Get/Set ErrorMessage
        /// </summary>
        [DataMember]
        public string ErrorMessage
        {
            get { return errorMessage; }
            set { errorMessage = value; }
        }

        /// <summary>
        /// Get/Set Sfi
        /// </summary>
        [DataMember]
        public int Sfi
        {
            get { return sfi; }
            set { sfi = value; }
        }

        /// <summary>
        /// Get/Set Precedence
        /// </summary>
        [DataMember]
        public string Precedence
        {
            get { return precedence; }
            set { precedence = value; }
        }

        /// <summary>
        /// Get/Set Rig
        /// </summary>
        [DataMember]
        public string Rig
        {
            get { return rig; }
            set { rig = value; }
        }

        /// <summary>
        /// Get/Set QsoRandom
        /// </summary>
        [DataMember]
        public string QsoRandom
        {
            get { return qsoRandom; }
            set { qsoRandom = value; }
        }

        /// <summary>
        /// Get/Set PublicKey
        /// </summary>
        [DataMember]
        public string PublicKey
        {
            get { return publicKey; }
            set { publicKey = value; }
        }


        /// <summary>
        /// Get/Set PropMode
        /// </summary>
        [DataMember]
        public string PropMode
        {
            get { return propMode; }
            set { propMode = value; }
        }

        [DataMember]
        public int NrPings
        {
            get { return nrPings; }
            set { nrPings = value; }
        }

        [DataMember]
        public bool IsError
        {
            get { return isError; }
            set { isError = value; }
        }


        /// <summary>
        /// Get/Set Pfx
        /// </summary>
        [DataMember]
        public string Pfx
        {
            get { return pfx; }
            set { pfx = value; }
        }


        /// <summary>
        /// Get/Set NumBursts
        /// </summary>
        [DataMember]
        public int NrBursts
        {
            get { return nrBursts; }
            set { nrBursts = value; }
        }


        /// <summary>
        /// Get/Set CallsignUrl
        /// </summary>
        [DataMember]
        public string CallsignUrl
        {
            get { return callsignUrl; }
            set { callsignUrl = value; }
        }


        /// <summary>
        /// Get/Set HomepageUrl
        /// </summary>
        [DataMember]
        public string HomepageUrl
        {
            get { return homepageUrl; }
            set { homepageUrl = value; }
        }

        [DataMember]
        public long QsoId
        {
            get { return qsoId; }
            set { qsoId = value; }
        }

        [DataMember]
        public string Address
        {
            get { return address; }
            set { address = value; }
        }

        [DataMember]
        public string Age
        {
            get { return age; }
            set { age = value; }
        }

        /// <summary>
        /// A Index
        /// </summary>
        [DataMember]
        public int AIndex
        {
            get { return aIndex; }
            set { aIndex = value; }
        }


        /// <summary>
        /// Antenna Azimuth
        /// </summary>
        [DataMember]
        public int AntAz
        {
            get { return antAz; }
            set { antAz = value; }
        }


        /// <summary>
        /// Antenna Elevation
        /// </summary>
        [DataMember]
        public int AntEl
        {
            get { return antEl; }
            set { antEl = value; }
        }


        [DataMember]
        public string Band
        {
            get { return band; }
            set { band = value; }
        }


        [DataMember]
        public string BandRx
        {
            get { return bandRx; }
            set { bandRx = value; }
        }


        [DataMember]
        public string Call
        {
            get { return call; }
            set { call = value; }
        }


        [DataMember]
        public string Cnty
        {
            get { return cnty; }
            set { cnty = value; }
        }


        [DataMember]
        public string Comment
        {
            get { return comment; }
            set { comment = value; }
        }


        [DataMember]
        public string Cont
        {
            get { return cont; }
            set { cont = value; }
        }


        [DataMember]
        public string ContactedOp
        {
            get { return contactedOp; }
            set { contactedOp = value; }
        }


        [DataMember]
        public string ContestId
        {
            get { return contestId; }
            set { contestId = value; }
        }


        [DataMember]
        public string Country
        {
            get { return country; }
            set { country = value; }
        }


        [DataMember]
        public int Cqz
        {
            get { return cqz; }
            set { cqz = value; }
        }


        /// <summary>
        /// The same field is also read through the read-only DistanceKm property below.
        /// </summary>
        [DataMember]
        public int Distance
        {
            get { return distance; }
            set { distance = value; }
        }


        [DataMember]
        public string Dxcc
        {
            get { return dxcc; }
            set { dxcc = value; }
        }


        [DataMember]
        public string EqCall
        {
            get { return eqCall; }
            set { eqCall = value; }
        }


        [DataMember]
        public string Email
        {
            get { return email; }
            set { email = value; }
        }


        [DataMember]
        public string EqslQslrdate
        {
            get { return eqslQslrdate; }
            set { eqslQslrdate = value; }
        }


        [DataMember]
        public string EqslQslsdate
        {
            get { return eqslQslsdate; }
            set { eqslQslsdate = value; }
        }


        [DataMember]
        public string EqslQslRcvd
        {
            get { return eqslQslRcvd; }
            set { eqslQslRcvd = value; }
        }


        [DataMember]
        public string EqslQslSent
        {
            get { return eqslQslSent; }
            set { eqslQslSent = value; }
        }

        [DataMember]
        public int ForceInit
        {
            get { return forceInit; }
            set { forceInit = value; }
        }


        [DataMember]
        public string Freq
        {
            get { return freq; }
            set { freq = value; }
        }


        [DataMember]
        public string FreqRx
        {
            get { return freqRx; }
            set { freqRx = value; }
        }


        [DataMember]
        public string Gridsquare
        {
            get { return gridsquare; }
            set { gridsquare = value; }
        }


        [DataMember]
        public string Iota
        {
            get { return iota; }
            set { iota = value; }
        }


        [DataMember]
        public string IotaIslandId
        {
            get { return iotaIslandId; }
            set { iotaIslandId = value; }
        }


        [DataMember]
        public int Ituz
        {
            get { return ituz; }
            set { ituz = value; }
        }


        /// <summary>
        /// K Index
        /// </summary>
        [DataMember]
        public int KIndex
        {
            get { return kIndex; }
            set { kIndex = value; }
        }


        [DataMember]
        public string Lon
        {
            get { return lon; }
            set { lon = value; }
        }


        [DataMember]
        public string Lat
        {
            get { return lat; }
            set { lat = value; }
        }


        [DataMember]
        public string LotwQslrdate
        {
            get { return lotwQslrdate; }
            set { lotwQslrdate = value; }
        }


        [DataMember]
        public string LotwQslsdate
        {
            get { return lotwQslsdate; }
            set { lotwQslsdate = value; }
        }


        [DataMember]
        public string LotwQslRcvd
        {
            get { return lotwQslRcvd; }
            set { lotwQslRcvd = value; }
        }


        [DataMember]
        public string LotwQslSent
        {
            get { return lotwQslSent; }
            set { lotwQslSent = value; }
        }

        /// <summary>
        /// Maximum Bursts
        /// </summary>
        [DataMember]
        public int MaxBursts
        {
            get { return maxBursts; }
            set { maxBursts = value; }
        }

        [DataMember]
        public string MsShower
        {
            get { return msShower; }
            set { msShower = value; }
        }

        [DataMember]
        public string Mode
        {
            get { return mode; }
            set { mode = value; }
        }


        [DataMember]
        public string MyCity
        {
            get { return myCity; }
            set { myCity = value; }
        }


        [DataMember]
        public string MyCnty
        {
            get { return myCnty; }
            set { myCnty = value; }
        }


        [DataMember]
        public string MyCountry
        {
            get { return myCountry; }
            set { myCountry = value; }
        }


        [DataMember]
        public int MyCqZone
        {
            get { return myCqZone; }
            set { myCqZone = value; }
        }


        [DataMember]
        public string MyGridsquare
        {
            get { return myGridsquare; }
            set { myGridsquare = value; }
        }


        [DataMember]
        public string MyIota
        {
            get { return myIota; }
            set { myIota = value; }
        }


        [DataMember]
        public string MyIotaIslandId
        {
            get { return myIotaIslandId; }
            set { myIotaIslandId = value; }
        }


        [DataMember]
        public int MyItuZone
        {
            get { return myItuZone; }
            set { myItuZone = value; }
        }


        [DataMember]
        public string MyLat
        {
            get { return myLat; }
            set { myLat = value; }
        }


        [DataMember]
        public string MyLon
        {
            get { return myLon; }
            set { myLon = value; }
        }


        [DataMember]
        public string MyName
        {
            get { return myName; }
            set { myName = value; }
        }


        [DataMember]
        public string MyPostalCode
        {
            get { return myPostalCode; }
            set { myPostalCode = value; }
        }


        [DataMember]
        public string MyRig
        {
            get { return myRig; }
            set { myRig = value; }
        }


        [DataMember]
        public string MySig
        {
            get { return mySig; }
            set { mySig = value; }
        }


        [DataMember]
        public string MySigInfo
        {
            get { return mySigInfo; }
            set { mySigInfo = value; }
        }


        [DataMember]
        public string MyState
        {
            get { return myState; }
            set { myState = value; }
        }


        [DataMember]
        public string MyStreet
        {
            get { return myStreet; }
            set { myStreet = value; }
        }


        [DataMember]
        public string Name
        {
            get { return name; }
            set { name = value; }
        }


        [DataMember]
        public string Notes
        {
            get { return notes; }
            set { notes = value; }
        }


        [DataMember]
        public string TheOperator
        {
            get { return theOperator; }
            set { theOperator = value; }
        }


        [DataMember]
        public string OwnerCallsign
        {
            get { return ownerCallsign; }
            set { ownerCallsign = value; }
        }


        [DataMember]
        public string Programid
        {
            get { return programid; }
            set { programid = value; }
        }


        [DataMember]
        public string Programversion
        {
            get { return programversion; }
            set { programversion = value; }
        }


        [DataMember]
        public string Qslmsg
        {
            get { return qslmsg; }
            set { qslmsg = value; }
        }


        [DataMember]
        public string Qslrdate
        {
            get { return qslrdate; }
            set { qslrdate = value; }
        }


        [DataMember]
        public string Qslsdate
        {
            get { return qslsdate; }
            set { qslsdate = value; }
        }


        [DataMember]
        public string QslRcvd
        {
            get { return qslRcvd; }
            set { qslRcvd = value; }
        }


        [DataMember]
        public string QslRcvdVia
        {
            get { return qslRcvdVia; }
            set { qslRcvdVia = value; }
        }


        [DataMember]
        public string QslSent
        {
            get { return qslSent; }
            set { qslSent = value; }
        }


        [DataMember]
        public string QslSentVia
        {
            get { return qslSentVia; }
            set { qslSentVia = value; }
        }


        [DataMember]
        public string QslVia
        {
            get { return qslVia; }
            set { qslVia = value; }
        }


        [DataMember]
        public string QsoComplete
        {
            get { return qsoComplete; }
            set { qsoComplete = value; }
        }


        /// <summary>
        /// No format check is made here. CompareTo and QsoDateTime both rely on this text being
        /// digits that can be joined with TimeOn.
        /// </summary>
        [DataMember]
        public string QsoDate
        {
            get { return qsoDate; }
            set { qsoDate = value; }
        }


        [DataMember]
        public string QsoDateOff
        {
            get { return qsoDateOff; }
            set { qsoDateOff = value; }
        }


        [DataMember]
        public string Qth
        {
            get { return qth; }
            set { qth = value; }
        }


        [DataMember]
        public string RstRcvd
        {
            get { return rstRcvd; }
            set { rstRcvd = value; }
        }


        [DataMember]
        public string RstSent
        {
            get { return rstSent; }
            set { rstSent = value; }
        }


        [DataMember]
        public string SatMode
        {
            get { return satMode; }
            set { satMode = value; }
        }


        [DataMember]
        public string SatName
        {
            get { return satName; }
            set { satName = value; }
        }


        [DataMember]
        public string Sig
        {
            get { return sig; }
            set { sig = value; }
        }


        [DataMember]
        public string SigInfo
        {
            get { return sigInfo; }
            set { sigInfo = value; }
        }


        [DataMember]
        public string Srx
        {
            get { return srx; }
            set { srx = value; }
        }


        [DataMember]
        public string SrxString
        {
            get { return srxString; }
            set { srxString = value; }
        }


        [DataMember]
        public string State
        {
            get { return state; }
            set { state = value; }
        }


        [DataMember]
        public string StationCallsign
        {
            get { return stationCallsign; }
            set { stationCallsign = value; }
        }


        [DataMember]
        public string Stx
        {
            get { return stx; }
            set { stx = value; }
        }


        [DataMember]
        public string StxString
        {
            get { return stxString; }
            set { stxString = value; }
        }


        [DataMember]
        public string Swl
        {
            get { return swl; }
            set { swl = value; }
        }


        [DataMember]
        public string TimeOff
        {
            get { return timeOff; }
            set { timeOff = value; }
        }


        /// <summary>
        /// Stored as text and joined after QsoDate for sorting. A time with a different digit count
        /// from other records changes the size of the combined number, not just its last digits.
        /// </summary>
        [DataMember]
        public string TimeOn
        {
            get { return timeOn; }
            set { timeOn = value; }
        }


        [DataMember]
        public bool ValidatedCallsign
        {
            get { return validatedCallsign; }
            set { validatedCallsign = value; }
        }


        [DataMember]
        public bool ManualDateTime
        {
            get { return manualDateTime; }
            set { manualDateTime = value; }
        }


        [DataMember]
        public bool Mobile
        {
            get { return mobile; }
            set { mobile = value; }
        }


        [DataMember]
        public bool Portable
        {
            get { return portable; }
            set { portable = value; }
        }


        [DataMember]
        public bool Qrp
        {
            get { return qrp; }
            set { qrp = value; }
        }


        [DataMember]
        public bool Contest
        {
            get { return contest; }
            set { contest = value; }
        }

        [DataMember]
        public string VuccGrids
        {
            get { return vuccGrids; }
            set { vuccGrids = value; }
        }

        [DataMember]
        public string UsacaCounties
        {
            get { return usacaCounties; }
            set { usacaCounties = value; }
        }

        [DataMember]
        public decimal TxPwrDecimal
        {
            get { return txPwrDecimal; }
            set { txPwrDecimal = value; }
        }

        [DataMember]
        public string SubMode
        {
            get { return subMode; }
            set { subMode = value; }
        }

        [DataMember]
        public string SotaRef
        {
            get { return sotaRef; }
            set { sotaRef = value; }
        }

        [DataMember]
        public string Skcc
        {
            get { return skcc; }
            set { skcc = value; }
        }

        [DataMember]
        public decimal RxPwrDecimal
        {
            get { return rxPwrDecimal; }
            set { rxPwrDecimal = value; }
        }

        /// <summary>
        /// QRZ.com Upload Status
        /// </summary>
        [DataMember]
        public string QrzcomQsoUploadStatus
        {
            get { return qrzcomQsoUploadStatus; }
            set { qrzcomQsoUploadStatus = value; }
        }

        /// <summary>
        /// QRZ.com Upload Date
        /// </summary>
        [DataMember]
        public string QrzcomQsoUploadDate
        {
            get { return qrzcomQsoUploadDate; }
            set { qrzcomQsoUploadDate = value; }
        }

        [DataMember]
        public string MyVuccGrids
        {
            get { return myVuccGrids; }
            set { myVuccGrids = value; }
        }

        [DataMember]
        public string MyUsacaCounties
        {
            get { return myUsacaCounties; }
            set { myUsacaCounties = value; }
        }

        [DataMember]
        public string MySotaRef
        {
            get { return mySotaRef; }
            set { mySotaRef = value; }
        }

        [DataMember]
        public string MyFists
        {
            get { return myFists; }
            set { myFists = value; }
        }

        [DataMember]
        public string HrdlogQsoUploadStatus
        {
            get { return hrdlogQsoUploadStatus; }
            set { hrdlogQsoUploadStatus = value; }
        }

        [DataMember]
        public string HrdlogQsoUploadDate
        {
            get { return hrdlogQsoUploadDate; }
            set { hrdlogQsoUploadDate = value; }
        }

        [DataMember]
        public string FistsCc
        {
            get { return fistsCc; }
            set { fistsCc = value; }
        }

        [DataMember]
        public string Fists
        {
            get { return fists; }
            set { fists = value; }
        }

        [DataMember]
        public string AwardGranted
        {
            get { return awardGranted; }
            set { awardGranted = value; }
        }

        [DataMember]
        public string AwardSubmitted
        {
            get { return awardSubmitted; }
            set { awardSubmitted = value; }
        }

        [DataMember]
        public string ClubLogQsoUploadStatus
        {
            get { return clubLogQsoUploadStatus; }
            set { clubLogQsoUploadStatus = value; }
        }

        [DataMember]
        public string ClubLogQsoUploadDate
        {
            get { return clubLogQsoUploadDate; }
            set { clubLogQsoUploadDate = value; }
        }


        [DataMember]
        public string QsoAwards
        {
            get { return qsoAwards; }
            set { qsoAwards = value; }
        }

        // Columns of the default grid view (ViewConfigurations.Init) that the grid reads by name.
        // Other names of data held above:
        public DateTime QsoDateTime { get { return LogOM.Common.Functions.ConvertDateTime(qsoDate + timeOn); } }
        /// <summary>
        /// Each alias reads its backing field on every call and has no setter, so changes go
        /// through the original property, e.g. Entity follows Dxcc and Locator follows Gridsquare.
        /// None carries DataMember, so data-contract output does not repeat them.
        /// </summary>
        public string Entity { get { return dxcc; } }
        public string Locator { get { return gridsquare; } }
        public string ExchangeRcvd { get { return srxString; } }
        public string ExchangeSent { get { return stxString; } }
        public int DistanceKm { get { return distance; } }
        public int StationCqZone { get { return myCqZone; } }
        public string NumberRcvd { get { return srx; } }
        public string City { get { return qth; } }
        public string Prefix { get { return pfx; } }
        public string MyCityIntl { get { return myCity; } }
        public string EqslRdates { get { return eqslQslrdate; } }
        public string GuestOp { get { return theOperator; } }
        // Data the log table does not hold:
        public string RecA { get; set; } = string.Empty;
        /// <summary>
        /// Like RecA, these auto-properties have their own hidden backing fields and no DataMember
        /// attribute, so data-contract serialization skips them. They are still copied by Clone
        /// through MemberwiseClone.
        /// </summary>
        public string RecB { get; set; } = string.Empty;
        public string RecC { get; set; } = string.Empty;
        public bool RadioInterfaced { get; set; }
        public string ModeRx { get; set; } = string.Empty;
        public string SubModeRx { get; set; } = string.Empty;
        public int Altitude { get; set; }
        public string PropModeRx { get; set; } = string.Empty;
        public string ContactedEntity { get; set; } = string.Empty;
        public string Qualif { get; set; } = string.Empty;
        public string Xchg1 { get; set; } = string.Empty;
        public string UserDef1Name { get; set; } = string.Empty;
        public string UserDef1Type { get; set; } = string.Empty;
        public string UserDef2Name { get; set; } = string.Empty;
        public string UserDef2Type { get; set; } = string.Empty;
        public string QslRcvdIntl { get; set; } = string.Empty;
        public bool SilentKey { get; set; }
        public int MyDxcc { get; set; }

        #region ICloneable Members
        /// <summary>
        /// Clone method that create a copy of current object
        /// </summary>
        /// <returns>Cloned object</returns>
        public virtual object Clone()
        {
            // MemberwiseClone makes a shallow copy: every field, auto-property backing field
            // included, is copied by value or by reference. Strings are immutable, so sharing them
            // is harmless.
            QSO q = MemberwiseClone() as QSO;
            if (q != null)
                q.QsoTag = new List<string>();
            return q;
        }
        #endregion

        #region Submission

        /// <summary>
        /// Reports Submitted when the sponsor's enum name occurs anywhere in submissionStatus, and
        /// NotSent otherwise. A null submissionStatus is caught and also gives NotSent.
        /// </summary>
        public SubmissionStatusEnum GetSubmissionStatus(SubmissionTypeEnum awardSponsor)
        {
            try
            {
                // This is a substring search over the whole comma list rather than a comparison of
                // separate entries. Any stored entry that contains the sponsor name counts as a
                // match.
                if (submissionStatus.Contains(awardSponsor.ToString()))
                    return SubmissionStatusEnum.Submitted;
                else
                    return SubmissionStatusEnum.NotSent;
            }
            catch
            {
                return SubmissionStatusEnum.NotSent;
            }
        }

        /// <summary>
        /// Submitted adds the sponsor name to the list if it is missing, and any other status
        /// removes it. The method has no try, so a null submissionStatus throws
        /// NullReferenceException to the caller.
        /// </summary>
        public void SetSubmissionStatus(SubmissionTypeEnum awardSponsor, SubmissionStatusEnum status)
        {
            if (status == SubmissionStatusEnum.Submitted)
            {
                // RemoveEmptyEntries drops blank items, so "A,,B" splits into A and B. Adding C
                // then rebuilds the string as "A,B,C".
                List<string> keys = new List<string>(submissionStatus.Split(new char[] {','}, StringSplitOptions.RemoveEmptyEntries));
                foreach (string key in keys)
                {
                    // When the name is already present, the method returns before the rebuild, so
                    // the stored text, stray empty entries included, stays exactly as it was.
                    if (key == awardSponsor.ToString())
                        return;
                }
                keys.Add(awardSponsor.ToString());
                submissionStatus = string.Empty;
                // Despite its name, first turns true once an entry has been written. From then on
                // a comma is put before each later entry, so no leading or trailing comma appears.
                bool first = false;
                foreach (string key in keys)
                {
                    if (first)
                        submissionStatus += ",";
                    submissionStatus += key;
                    first = true;
                }
            }
            else
            {
                // The string is always rebuilt, even when the sponsor is not in the list, so
                // removing an absent name still collapses empty entries, e.g. "A,,B" becomes
                // "A,B".
                List<string> keys = new List<string>(submissionStatus.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
                submissionStatus = string.Empty;
                bool first = false;
                foreach (string key in keys)
                {
                    // Every entry equal to the sponsor name is dropped, so duplicates placed there
                    // through the raw setter are removed together: "A,B,A" minus A gives "B".
                    if (key != awardSponsor.ToString())
                    {
                        if (first)
                            submissionStatus += ",";    
                        submissionStatus += key;
                        first = true;
                    }
                }
            }
        }

        /// <summary>
        /// Applies SetCreditSubmitted to each award in turn, which drops duplicates within the list
        /// as well. A null list throws before any change is made.
        /// </summary>
        public void SetCreditSubmitted(List<string> awards)
        {
            foreach (string award in awards)
            {
                SetCreditSubmitted(award);
            }
        }

        /// <summary>
        /// Adds one award code if no existing entry matches it after trimming and case folding. The
        /// list is then rewritten with every entry trimmed and upper-cased, and any exception is
        /// swallowed.
        /// </summary>
        public void SetCreditSubmitted(string award)
        {
            try
            {
                // Empty items are dropped by the split, so an empty creditSubmitted gives an empty
                // list and the new award becomes the only entry.
                List<string> values = new List<string>(creditSubmitted.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
                foreach (string value in values)
                {
                    // The match ignores case and surrounding spaces, so " waz" and "WAZ" count as
                    // the same code. A match returns at once and leaves the stored text untouched.
                    if (value.Trim().ToUpper() == award.Trim().ToUpper())
                        return;
                }
                // The award is added as given, and the rebuild loop below normalises it together
                // with the older entries. Starting from "a, b" and adding "c" gives "A,B,C".
                values.Add(award);
                creditSubmitted = string.Empty;
                bool first = false;
                foreach (string value in values)
                {
                    if (first)
                        creditSubmitted += ",";
                    // Each entry is re-trimmed and upper-cased here, so a single successful add
                    // also normalises entries written earlier through the raw CreditSubmitted
                    // setter.
                    creditSubmitted += value.Trim().ToUpper();
                    first = true;
                }
            }
            catch { }
        }

        /// <summary>
        /// Returns the stored codes split on commas, with empty items removed but without trimming.
        /// A null creditSubmitted is caught and gives an empty list.
        /// </summary>
        public List<string> GetCreditSubmitted()
        {
            try
            {
                // Entries keep any spaces they were stored with, so " b" from the raw setter comes
                // back with its space. Entries written by SetCreditSubmitted are already trimmed.
                return new List<string>(creditSubmitted.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries));    
            }
            catch
            {
                return new List<string>();
            }
            
        }

        /// <summary>
        /// Collects the stored codes that belong to the sponsor's awards. A code is kept when an
        /// award's code contains it, ignoring case and outer spaces. On any exception the codes
        /// gathered so far are returned.
        /// </summary>
        public List<string> GetCreditSubmitted(AwardSponsorEnum sponsor, Awards awardList)
        {
            List<string> submitted = new List<string>();
            try
            {
                List<string> values = new List<string>(creditSubmitted.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
                // GetBySponsor is called on the given list, so a null awardList ends in the catch
                // and returns an empty list.
                Awards awards = awardList.GetBySponsor(sponsor);
                foreach (Award award in awards)
                {
                    foreach (string value in values)
                    {
                        // This is a containment test, not equality: stored "AB" matches an award
                        // coded "ABC". A stored code is added once for every award it matches, so
                        // the result can hold the same code more than once.
                        if (award.AwardCode.Trim().ToUpper().Contains(value.Trim().ToUpper()))
                            submitted.Add(value.Trim().ToUpper());
                    }
                }
                return submitted;
            }
            catch { return submitted;  }
            
        }
        /// <summary>
        /// True when the trimmed, upper-cased award equals a stored entry exactly. Stored entries
        /// are not trimmed or upper-cased here, so the test relies on the normalised form that
        /// SetCreditSubmitted writes. A null award is caught and gives false.
        /// </summary>
        public bool GetCreditSubmitted(string award)
        {
            try
            {
                List<string> values = new List<string>(creditSubmitted.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
                // List.Contains uses ordinal equality, so " waz" becomes "WAZ" and matches a
                // stored "WAZ", but a stored "waz" set through the raw property would not match.
                if (values.Contains(award.Trim().ToUpper()))
                    return true;
                else
                    return false;
            }
            catch 
            {
                return false; 
            }
        }

        /// <summary>
        /// Removes every entry matching the award, ignoring case and surrounding spaces, and
        /// rewrites the rest trimmed and upper-cased. Removing an absent code still normalises the
        /// list, e.g. "a,b" becomes "A,B". It expects a non-null award.
        /// </summary>
        public void RemoveCreditSubmitted(string award)
        {
            try
            {
                List<string> values = new List<string>(creditSubmitted.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
                // The stored text is cleared before the loop and rebuilt only from the entries
                // that are kept. An exception part-way leaves just the entries written before it.
                creditSubmitted = string.Empty;
                bool first = false;
                foreach (string value in values)
                {
                    // Every entry that matches is skipped, so duplicates of the same code are all
                    // removed.
                    if (value.Trim().ToUpper() != award.Trim().ToUpper())
                    {
                        if (first)
                            creditSubmitted += ",";
                        creditSubmitted += value.Trim().ToUpper();
                        first = true;    
                    }
                    
                }
            }
            catch { }
        }

        /// <summary>
        /// Splits creditGranted on commas with empty items dropped and no trimming. A null field is
        /// caught and gives an empty list.
        /// </summary>
        public List<string> GetCreditGranted()
        {
            try
            {
                return new List<string>(creditGranted.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
            }
            catch
            {
                return new List<string>();
            }
        }

        /// <summary>
        /// Exact ordinal match of the trimmed, upper-cased award against the raw entries, as in
        /// GetCreditSubmitted(string). Null input returns false.
        /// </summary>
        public bool GetCreditGranted(string award)
        {
            try
            {
                List<string> values = new List<string>(creditGranted.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
                // A stored "DXCC" matches an argument of " dxcc ", while a lower-case entry
                // written through the CreditGranted setter does not.
                if (values.Contains(award.Trim().ToUpper()))
                    return true;
                else
                    return false;
            }
            catch
            {
                return false; 
            }
        }


        /// <summary>
        /// Granted counterpart of the sponsor filter: a stored code is kept for each of the
        /// sponsor's awards whose code contains it, so codes can repeat. Exceptions return what was
        /// gathered so far.
        /// </summary>
        public List<string> GetCreditGranted(AwardSponsorEnum sponsor, Awards awardList)
        {
            List<string> granted = new List<string>();
            try
            {
                List<string> values = new List<string>(creditGranted.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
                Awards awards = awardList.GetBySponsor(sponsor);
                foreach (Award award in awards)
                {
                    foreach (string value in values)
                    {
                        // The containment test is case-insensitive and ignores outer spaces, e.g.
                        // stored "ab" is kept for an award coded "ABC" and reported as "AB".
                        if (award.AwardCode.Trim().ToUpper().Contains(value.Trim().ToUpper()))
                            granted.Add(value.Trim().ToUpper());
                    }
                }
                return granted;
            }
            catch
            {
                return granted;
            }

        }

        /// <summary>
        /// Adds a code to creditGranted with the same duplicate check and upper-case rebuild as
        /// SetCreditSubmitted, then takes the same code off the submitted list.
        /// </summary>
        public void SetCreditGranted(string award)
        {
            try
            {
                List<string> values = new List<string>(creditGranted.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
                foreach (string value in values)
                {
                    // An award that is already granted returns here, so RemoveCreditSubmitted is
                    // not reached and any matching submitted entry stays in place.
                    if (value.Trim().ToUpper() == award.Trim().ToUpper())
                        return;
                }
                values.Add(award);
                creditGranted = string.Empty;
                bool first = false;
                foreach (string value in values)
                {
                    if (first)
                        creditGranted += ",";
                    creditGranted += value.Trim().ToUpper();
                    first = true;
                }
                // Runs only after a new code has been added, moving it from submitted to granted.
                // Because RemoveCreditSubmitted also rewrites creditSubmitted, the remaining
                // submitted entries come out upper-cased.
                RemoveCreditSubmitted(award);
            }
            catch { }
        }

        /// <summary>
        /// Removes every granted entry matching the award, ignoring case and outer spaces, and
        /// rewrites the rest trimmed and upper-cased. The submitted list is not touched, so a
        /// removed grant does not return to submitted.
        /// </summary>
        public void RemoveCreditGranted(string award)
        {
            try
            {
                List<string> values = new List<string>(creditGranted.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
                creditGranted = string.Empty;
                bool first = false;
                foreach (string value in values)
                {
                    if (value.Trim().ToUpper() != award.Trim().ToUpper())
                    {
                        if (first)
                            creditGranted += ",";
                        creditGranted += value.Trim().ToUpper();
                        first = true;
                    }

                }
            }
            catch { }

           
        }

        /// <summary>
        /// Applies SetCreditGranted to each award, so each newly granted code is also removed from
        /// creditSubmitted. A null list throws before any change is made.
        /// </summary>
        public void SetCreditGranted(List<string> awards)
        {
            foreach (string award in awards)
            {
                SetCreditGranted(award);
            }
        }

        #endregion

    }
}
