namespace LogOM.BE {
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Resources;
    using System.Runtime.Serialization;
    using System.Text;
    
    
    /// <summary>
    /// Classe atta a memorizzare le impostazioni dell'utente
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class UserConfiguration : System.ICloneable {
        
        // Stato di cambiamento config
        private bool dirty;
        
        // Immmagine preferita
        private int preferredImage;
        
        // Sceglie se effettuare il lookup real-time del QSO, ossia fare la lookup man mano che si inseriscono i dati di callsign
        private bool realtimeQsoLookup;
        
        // Sceglie se attivare la normalizzazione del case dei caratteri nelle callsign e negli altri campi stringa (eccetto Rig)
        private bool normalizeCharacterCasing;
        
        // Sceglie se stoppare il timer quando si lascia il log form
        private bool stopTimerWhenLeaving;
        
        // Potenza di trasmissione (campo opzionale)
        [OptionalField()]
        public int Tx_pwr;
        
        // Sceglie se avvisare quando si lascia il log form con dati non salvati
        private bool alertWhenLeavingUnsavedQso;
        
        // Sceglie se visualizzare il calcolo della distanza in miglia
        private bool distanceInMiles;
        
        // Stabilisce se abilitare il controllo country real-time o meno
        private bool realTimeCountryChecks = true;
        
        // Regione IARU di appartenenza
        private int iaruRegion = 1;
        
        // ITU zone della stazione
        private int my_itu_zone;
        
        // CQ zone della stazione
        private int my_cq_zone;
        
        // Potenza di trasmissione
        private decimal tx_pwr_decimal;
        
        // Stabilisce se abilitare la lookup a ClubLog
        private bool useClubLogLookup = true;
        
        // Stabilisce se abilitare la lookup a SCL
        private bool useSclLookup = true;
        
        // Sorgente preferita QSL
        private int externalSource;
        
        // Stabilisce se copiare informazioni quali: WWFF, POTA, NOTES e COMMENT da ultimo QSO con stesso call
        private bool usePreviousQsoInformations;
        
        // Upload automatico qrz.com dopo OK QSO
        private bool qrzcomAutoUpload;
        
        // Upload automatico eqsl.cc dopo OK QSO
        private bool eqslAutomaticUpload;
        
        // Prendi informazioni da ultimo Download quando si rileggono i dati da eqsl.cc
        private bool eqslGetFromLastDownload;
        
        // Upload automatico hrdlog.net dopo OK QSO
        private bool hrdAutoUpload;
        
        // Annuncio automatico su hrdlog.net
        private bool hrdAutoAnnounce;
        
        // Upload automatico clublog.org dopo OK QSO
        private bool clublogAutomaticUpload;
        
        // Upload automatico hamqth.com dopo OK QSO
        private bool hamQthAutomaticUpload;
        
        // Avvisa alla ricezione di QSL
        private bool alertQSL;
        
        // Avvisa alla ricezione di eQSL
        private bool alertEQSL;
        
        // Avvisa alla ricezione di LOTW
        private bool alertLOTW;
        
        // Avvisa lotw user
        private bool alertLOTWuser;
        
        // Avvisa quando la banda non è stata ancora lavorata
        private bool alertUnworkedBands;
        
        // Abilita o disabilita la contest mode - identifica lo stato della contest a QSO Log Time
        private bool contestMode;
        
        // Abilita o disabilita la contest fixed mode (3 casi)
        private bool contestModeFixed;
        
        // Non cancella i file dopo il backup secondario
        private bool noDeleteOnSecondaryBackup;
        
        // Indica la variabile da modificare ad ogni qso in modalità contest 
        private int contestVariableNumber;
        
        // Indica il software CAT selezionato
        private CatSoftwareEnum selectedCat;
        
        // Stato dei segnali DTR,RTS, x CAT locale 
        private bool lastDTR;
        /// <summary>
        /// Saved together with LastDTR so the local CAT line states can be restored on the next
        /// session.
        /// </summary>
        private bool lastRTS;
        
        // Ultimo ritardo di polling
        private int lastPollingDelay;
        
        // Toglie/mette in stand-by il tasto PTT
        private bool fixedPTTButton;
        
        // Cambia la mode dopo spot su clusterview
        private bool catChangeModeOnSpot;
        
        // Cambia la mode in Digitale dopo spot su clusterview
        private bool catChangeToDigitalOnSpot;
        
        // CAT automaticamente all'avvio
        private bool runCATatStartup;
        
        // Gestione manuale del tempo
        private bool manualTime;
        
        // Forza il recupero di end-time dal CAT
        private bool useRealEndTime;
        
        // Aggiunta del tempo
        private bool addTime;
        
        // Richiesta dello stato etichetta richiesta qsl sul call
        private QslRequestLabelStatusEnum qslRequestLabelStatus;
        
        // Tipo di visualizzazione dei point sul cluster view
        private ClusterVisualization clusterVisualizationBy;
        
        // Avvia cluster all'avvio
        private bool runClusterAtStartup;
        
        // Nasconde i Country inseriti in precedenza dalla lista
        private bool clusterRemoveWorkedCountries;
        
        // Nasconde/Mostra bande lavorate non confermate da QSO
        private bool clusterKeepUnworkedBands;
        
        // Nasconde/Mostra stazioni che trasmettono non utenti di lotw
        private bool clusterLotwUsers;
        
        // Evidenzia entities nella medesima banda + mode
        private bool clusterModeOnBand;
        
        // filtra per modo di emissione
        private bool clusterLinkToMode;
        
        // filtra per banda
        private bool clusterLinkToBand;
        
        // Identificativo univoco usato per identificare la coppia UserConfig - Stazione
        private System.Guid userConfigId = System.Guid.NewGuid();
        
        // Descrizione della configurazione utente
        private string userConfigDescription = string.Empty;
        
        // Ultimo modo selezionato
        private string mode = string.Empty;
        
        // Ultima banda selezionata
        private string band = string.Empty;
        
        // Immagine attualmente in uso
        private string customImage = string.Empty;
        
        // Selezione delle bande per statistica
        private System.Collections.Generic.List<string> selectedStatisticBand = new System.Collections.Generic.List<string>();
        
        // Configurazione CAT WCF
        private WCFConfiguration wcfConfiguration = new WCFConfiguration();
        
        // Forme Position e Size
        private WindowPositions formPositions = new WindowPositions();
        
        // Configurations for QSO Audio
        private AudioConfiguration audioConfig = new AudioConfiguration();
        
        // Configurazioni per DB
        private DatabaseConfiguration dbConfiguration = new DatabaseConfiguration();
        
        // Configurazioni per il lancio di applicazioni esterne
        private ExternalStartConfigurations startConfigurations = new ExternalStartConfigurations();
        
        // Configurazioni per la cluster view
        private ClusterViewConfigurations clusterConfig = new ClusterViewConfigurations();
        
        // Lista degli utenti utilizzatori di questa configurazione
        private NotificationList userNotificationList = new NotificationList();
        
        // WinKeyer Configuration
        private WinKeyerConfiguration wkConfiguration = new WinKeyerConfiguration();
        
        /// <summary>
        /// il colore usato quando si sente un utente Country not worked
        /// </summary>
        private Color colorUnworked = Color.Red;
        
        /// <summary>
        /// Text colour drawn over colorUnworked. It defaults to black so it stays readable on the
        /// red background.
        /// </summary>
        private Color foreColorUnworked = Color.Black;
        
        /// <summary>
        /// il colore usato quando si sente un utente Band not worked
        /// </summary>
        private Color colorBandNotWorked = Color.LightGreen;
        
        /// <summary>
        /// Text colour paired with colorBandNotWorked.
        /// </summary>
        private Color foreColorBandNotWorked = Color.Black;
        
        /// <summary>
        /// il colore usato quando si sente un utente Country fully worked
        /// </summary>
        private Color colorWorked = Color.White;
        
        /// <summary>
        /// Text colour paired with colorWorked.
        /// </summary>
        private Color foreColorWorked = Color.Black;
        
        /// <summary>
        /// il colore usato quando si sente un utente Band Worked but not country
        /// </summary>
        private Color colorUserWorkedOnBand = Color.LightGray;
        
        /// <summary>
        /// Text colour paired with colorUserWorkedOnBand.
        /// </summary>
        private Color foreColorUserWorkedOnBand = Color.Black;
        
        /// <summary>
        /// il colore usato quando si sente un utente già lavorato
        /// </summary>
        private Color colorUserWorked = Color.LightGray;
        
        /// <summary>
        /// Text colour paired with colorUserWorked.
        /// </summary>
        private Color foreColorUserWorked = Color.Black;
        
        /// <summary>
        /// il colore usato quando si sente un utente non ancora lavorato
        /// </summary>
        private Color colorUserNotWorked = Color.White;
        
        /// <summary>
        /// Text colour paired with colorUserNotWorked.
        /// </summary>
        private Color foreColorUserNotWorked = Color.Black;
        
        /// <summary>
        /// il colore usato quando si sente una entità ripetuta sotto stessa mode -> spotted 2^ volta
        /// </summary>
        private Color colorHighlighted = Color.Orange;
        
        /// <summary>
        /// Text colour paired with colorHighlighted. It defaults to black over orange.
        /// </summary>
        private Color foreColorHighlighted = Color.Black;
        
        // Proprietario stazione
        private string owner_Callsign = string.Empty;
        
        // Callsign della stazione
        private string station_callsign = string.Empty;
        
        // Nome dell'operatore
        private string theOperator = string.Empty;
        
        // Della stazione - lotw
        private string my_iota = string.Empty;
        
        // Della stazione - lotw
        private string my_iota_island_id = string.Empty;
        
        // Della stazione - eqsl
        private string my_name = string.Empty;
        
        // Della stazione - eqsl
        private string my_postal_code = string.Empty;
        
        // Della stazione - lotw
        private string my_rig = string.Empty;
        
        // Della stazione - lotw
        private string my_sig = string.Empty;
        
        // Della stazione - lotw
        private string my_sig_info = string.Empty;
        
        // Della stazione - eqsl
        private string my_state = string.Empty;
        
        // Della stazione - eqsl
        private string my_street = string.Empty;
        
        // Della stazione - eqsl
        private string my_city = string.Empty;
        
        // Della stazione - eqsl
        private string my_country = string.Empty;
        
        // Della stazione - eqsl
        private string my_gridsquare = string.Empty;
        
        // Della stazione - eqsl
        private string my_cnty = string.Empty;
        
        // Della stazione - lotw
        private string my_antenna = string.Empty;
        
        // Della stazione - lotw
        private string myFists = string.Empty;
        
        // Della stazione - lotw
        private string mySotaRef = string.Empty;
        
        // Della stazione - lotw
        private string myUsacaCounties = string.Empty;
        
        // Della stazione - lotw
        private string myVuccGrids = string.Empty;
        
        // Records - QRZ.COM - Utente
        private string qrzComUser = string.Empty;
        
        // Records - QRZ.COM - Password
        private string qrzComPassword = string.Empty;
        
        // Records - HamQTh - Password
        private string hamQthPassword = string.Empty;
        
        // Records - HamQth - Utente
        private string hamQthUser = string.Empty;
        
        // Session ID - HamQTh
        private string hamQthSessionId = string.Empty;
        
        // Session ID - QRZ
        private string qrzComSessionId = string.Empty;
        
        // key upload qrz
        private string qrzcomApiKey = string.Empty;
        
        // Records - QSL - Default
        private string qslSent = h.a(633244765);
        
        // Records - QSL - Default
        private string lotwQslSent = h.a(633244765);
        
        // Records - QSL - Default
        private string eqslQslSent = h.a(633244765);
        
        // Records - QSL - Default
        private string qslRcvd = h.a(633244765);
        
        // Records - QSL - Default
        private string lotwQslRcvd = h.a(633244765);
        
        // Records - QSL - Default
        private string eqslQslRcvd = h.a(633244765);
        
        // Records - QSL - Sent Via - Default
        private string qslSentVia = h.a(633245413);
        
        // Remarks - Messaggio standard di RTX QSL
        private string qslMsg = string.Empty;
        
        // Records - eQSL.cc - Utente
        private string eqslUserId = string.Empty;
        
        // Records - eQSL.cc - Password
        private string eqslPassword = string.Empty;
        
        // Records - eQSL.cc - Utenza
        private string eqslHome = string.Empty;
        
        // Data ultimo download eQSL.cc
        private System.DateTime eqslLastDownload = System.DateTime.MinValue;
        
        // Records - LOTW - Utente
        private string lotwUserId = string.Empty;
        
        // Records - LOTW - Password
        private string lotwPassword = string.Empty;
        
        // Percorso assoluto dell'eseguibile
        private string lotwExecutablePath = string.Empty;
        
        // Percorso temporaneo per le operazioni di TQSL
        private string lotwTemporaryPath = string.Empty;
        
        // Percorso di memorizzazione associato con la Station Location in TQSL
        private string lotwStationId = string.Empty;
        
        // Records - LOTW - TQSL password
        private string lotwTQSLPassword = string.Empty;
        
        // Records - LOTW - Nominativo
        private string lotwOwnCall = string.Empty;
        
        // LOTW - Last download
        private System.DateTime lotwLastDownload = System.DateTime.MinValue;
        
        // hrdlog.net username
        private string hrdLogUser = string.Empty;
        
        // hrdlog.net pwd
        private string hrdUploadCode = string.Empty;
        
        // clublog email
        private string clublogEmail = string.Empty;
        
        // clublog password
        private string clublogPassword = string.Empty;
        
        // clublog callsign
        private string clublogCallsign = string.Empty;
        
        // hamqth utente
        private string hamQthUserUpload = string.Empty;
        
        // hamqth password
        private string hamQthPasswordUpload = string.Empty;
        
        // hamqth callsign
        private string hamQthCallsignUpload = string.Empty;
        
        // Records - Contest - Id
        private string contestId = string.Empty;
        
        // TabLogBook - Contesting - fixed String
        private string contestFixedString = string.Empty;
        
        // TabLogBook - Contesting - fixed string - prefix
        private string contestFixedPrefix = string.Empty;
        
        // TabLogBook - Contesting - fixed string - suffix
        private string contestFixedSuffix = string.Empty;
        
        // Selezione delle banda per statistica
        private List<string> selectedClusterBand = new List<string>();
        
        // Filtro per mode
        private List<BandPlanEmissionTypeEnum> modeFilters = new List<BandPlanEmissionTypeEnum>();
        
        // Telnet address
        private string telnetAddress = string.Empty;
        
        // Auto-login su cluster
        private bool clusterAutoLogin = true;
        
        // Sola filtrazione spot da continente
        private string clusterSpotterContinent = string.Empty;
        
        // Ultima banda memorizzata
        private string clusterBand = string.Empty;
        
        // Backup Folder
        private string backupFolder = string.Empty;
        
        // Cartella di back-up secondaria
        private string alternativeBackupFolder = string.Empty;
        
        // Ritenzione dei backup su disco
        private int backupRotation = 6;
        /// <summary>
        /// Like the other initializers, these defaults hold only for a profile built with the
        /// constructor. Data-contract and binary deserialization do not run field initializers, so
        /// a member missing from stored data comes back false, zero or null.
        /// </summary>
        private bool clusterUngroup = true;
        /// <summary>
        /// Backup on close is on by default for a newly built profile.
        /// </summary>
        private bool automaticBackupOnClose = true;
        /// <summary>
        /// Comment parsing on cluster spots is on by default for a newly built profile.
        /// </summary>
        private bool automaticCommentParsing = true;
        
        // CAT Last Selected rig
        private string lastRig = string.Empty;
        
        // PTT Last Selected rig
        private string lastPttRig = string.Empty;
        
        // PTT Last Selected rig mode
        private string lastPttRigMode = string.Empty;
        
        // CAT Communication ComPort
        private string lastComPort = string.Empty;
        
        // CAT Communication StopBits
        private string lastStopBits = string.Empty;
        
        // CAT Communication BaudRate
        private string lastBaudRate = string.Empty;
        
        // CAT Communication NetRigctl Address
        private string lastRigDaemonAddress = string.Empty;
        
        // CAT Communication NetRigctl Port
        private string lastRigDaemonPort = string.Empty;
        
        // CAT Communication Flow control
        private string lastDataCarrierDetect = string.Empty;
        
        // CAT Communication Flow control
        private string lastCIVForced = string.Empty;
        
        // CAT Communication Other params
        private string lastRigParameters = string.Empty;
        
        // Numero massimo di QSO visualizzabili nella grid
        private int maximumViewableQsoNumber = 5000;
        
        // Dimensione per lettera dell'etichetta di QSL manager
        private int labelFontSize = 5;
        
        // Dimensione per lettera di indirizzo dell'etichetta di QSL manager
        private int labelAddressFontSize = 5;
        
        // Numero di QSO da caricare sulla medesima etichetta
        private int qsoPerLabel = 3;
        
        /// <summary>
        /// Costruttore Sistema
        /// </summary>
        public UserConfiguration() {
        }
        
        /// <summary>
        /// proprietà per l'evidenziazione delle entities nella medesima banda e mode
        /// </summary>
        [DataMemberAttribute()]
        public bool ClusterModeOnBand {
            get {
                return this.clusterModeOnBand;
            }
            set {
                this.clusterModeOnBand = value;
            }
        }
        
        /// <summary>
        /// proprietà per lo stato delle stazioni trovate
        /// </summary>
        [DataMemberAttribute()]
        public Color ColorUserWorkedOnBand {
            get {
                return this.colorUserWorkedOnBand;
            }
            set {
                this.colorUserWorkedOnBand = value;
            }
        }
        
        /// <summary>
        /// proprietà per lo stato delle stazioni trovate
        /// </summary>
        [DataMemberAttribute()]
        public Color ColorWorked {
            get {
                return this.colorWorked;
            }
            set {
                this.colorWorked = value;
            }
        }
        
        /// <summary>
        /// proprietà per lo stato delle stazioni trovate
        /// </summary>
        [DataMemberAttribute()]
        public Color ColorBandNotWorked {
            get {
                return this.colorBandNotWorked;
            }
            set {
                this.colorBandNotWorked = value;
            }
        }
        
        /// <summary>
        /// proprietà per lo stato delle stazioni trovate
        /// </summary>
        [DataMemberAttribute()]
        public Color ColorUnworked {
            get {
                return this.colorUnworked;
            }
            set {
                this.colorUnworked = value;
            }
        }
        
        /// <summary>
        /// proprietà per lo stato delle stazioni trovate
        /// </summary>
        [DataMemberAttribute()]
        public Color ColorHighlighted {
            get {
                return this.colorHighlighted;
            }
            set {
                this.colorHighlighted = value;
            }
        }
        
        /// <summary>
        /// proprietà per lo stato delle stazioni trovate
        /// </summary>
        [DataMemberAttribute()]
        public Color ForeColorUnworked {
            get {
                return this.foreColorUnworked;
            }
            set {
                this.foreColorUnworked = value;
            }
        }
        
        /// <summary>
        /// proprietà per lo stato delle stazioni trovate
        /// </summary>
        [DataMemberAttribute()]
        public Color ForeColorBandNotWorked {
            get {
                return this.foreColorBandNotWorked;
            }
            set {
                this.foreColorBandNotWorked = value;
            }
        }
        
        /// <summary>
        /// proprietà per lo stato delle stazioni trovate
        /// </summary>
        [DataMemberAttribute()]
        public Color ForeColorWorked {
            get {
                return this.foreColorWorked;
            }
            set {
                this.foreColorWorked = value;
            }
        }
        
        /// <summary>
        /// proprietà per lo stato delle stazioni trovate
        /// </summary>
        [DataMemberAttribute()]
        public Color ForeColorUserWorkedOnBand {
            get {
                return this.foreColorUserWorkedOnBand;
            }
            set {
                this.foreColorUserWorkedOnBand = value;
            }
        }
        
        /// <summary>
        /// proprietà per lo stato delle stazioni trovate
        /// </summary>
        [DataMemberAttribute()]
        public Color ForeColorHighlighted {
            get {
                return this.foreColorHighlighted;
            }
            set {
                this.foreColorHighlighted = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il campo relativo al country subdivision della propria stazione
        /// </summary>
        [DataMemberAttribute()]
        public string My_cnty {
            get {
                return this.my_cnty;
            }
            set {
                this.my_cnty = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la potenza inserita dall'utente
        /// </summary>
        [DataMemberAttribute()]
        public decimal Tx_pwr_decimal {
            get {
                return this.tx_pwr_decimal;
            }
            set {
                this.tx_pwr_decimal = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa delle grid inseribili su logbook of the world qsl cards
        /// </summary>
        [DataMemberAttribute()]
        public string MyVuccGrids {
            get {
                return this.myVuccGrids;
            }
            set {
                this.myVuccGrids = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa delle contee inseribili su logbook of the world qsl cards
        /// </summary>
        [DataMemberAttribute()]
        public string MyUsacaCounties {
            get {
                return this.myUsacaCounties;
            }
            set {
                this.myUsacaCounties = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa del riferimento SOTA
        /// </summary>
        [DataMemberAttribute()]
        public string MySotaRef {
            get {
                return this.mySotaRef;
            }
            set {
                this.mySotaRef = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa del riferimento FISTS
        /// </summary>
        [DataMemberAttribute()]
        public string MyFists {
            get {
                return this.myFists;
            }
            set {
                this.myFists = value;
            }
        }
        
        /// <summary>
        /// Proprietà per l'avviso all'uscita con QSO non salvato
        /// </summary>
        [DataMemberAttribute()]
        public bool AlertWhenLeavingUnsavedQso {
            get {
                return this.alertWhenLeavingUnsavedQso;
            }
            set {
                this.alertWhenLeavingUnsavedQso = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato realtimeCharacterCasing
        /// </summary>
        [DataMemberAttribute()]
        public bool NormalizeCharacterCasing {
            get {
                return this.normalizeCharacterCasing;
            }
            set {
                this.normalizeCharacterCasing = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato delle notify
        /// </summary>
        [DataMemberAttribute()]
        public NotificationList UserNotificationList {
            // Returned and replaced by reference. Clone shares this list between the source and
            // the copy.
            get {
                return this.userNotificationList;
            }
            set {
                this.userNotificationList = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato realtimeStopTimerWhenLeaving
        /// </summary>
        [DataMemberAttribute()]
        public bool StopTimerWhenLeaving {
            get {
                return this.stopTimerWhenLeaving;
            }
            set {
                this.stopTimerWhenLeaving = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato di hamQthAutoUploadLogs
        /// </summary>
        [DataMemberAttribute()]
        public bool HamQthAutomaticUpload {
            get {
                return this.hamQthAutomaticUpload;
            }
            set {
                this.hamQthAutomaticUpload = value;
            }
        }
        
        /// <summary>
        /// Proprietà per hamQTh Callsign utilizzato da utente
        /// </summary>
        [DataMemberAttribute()]
        public string HamQthCallsignUpload {
            get {
                return this.hamQthCallsignUpload;
            }
            set {
                this.hamQthCallsignUpload = value;
            }
        }
        
        /// <summary>
        /// Proprietà per Password HamQTh
        /// </summary>
        [DataMemberAttribute()]
        public string HamQthPasswordUpload {
            // This upload password is stored as given, unlike HamQthPassword, which is
            // Base64-encoded.
            get {
                return this.hamQthPasswordUpload;
            }
            set {
                this.hamQthPasswordUpload = value;
            }
        }
        
        /// <summary>
        /// Proprietà per hamqth user
        /// </summary>
        [DataMemberAttribute()]
        public string HamQthUserUpload {
            get {
                return this.hamQthUserUpload;
            }
            set {
                this.hamQthUserUpload = value;
            }
        }
        
        /// <summary>
        /// Proprietà per i campi della cluster View di cui mostrare informazione
        /// </summary>
        [DataMemberAttribute()]
        public ClusterViewConfigurations ClusterConfig {
            // Returned by reference and shared with any clone of this profile.
            get {
                return this.clusterConfig;
            }
            set {
                this.clusterConfig = value;
            }
        }
        
        /// <summary>
        /// Proprietà per calcolo in miglia
        /// </summary>
        [DataMemberAttribute()]
        public bool DistanceInMiles {
            get {
                return this.distanceInMiles;
            }
            set {
                this.distanceInMiles = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato realtimeQsoLookup
        /// </summary>
        [DataMemberAttribute()]
        public bool RealtimeQsoLookup {
            get {
                return this.realtimeQsoLookup;
            }
            set {
                this.realtimeQsoLookup = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il controllo country da abilitare in Realtime, oppure no
        /// </summary>
        [DataMemberAttribute()]
        public bool RealTimeCountryChecks {
            get {
                return this.realTimeCountryChecks;
            }
            set {
                this.realTimeCountryChecks = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato realtimeQsoLookupSCL
        /// </summary>
        [DataMemberAttribute()]
        public bool UseSclLookup {
            get {
                return this.useSclLookup;
            }
            set {
                this.useSclLookup = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato realtimeQsoLookupClublog
        /// </summary>
        [DataMemberAttribute()]
        public bool UseClubLogLookup {
            get {
                return this.useClubLogLookup;
            }
            set {
                this.useClubLogLookup = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato di autopopFromPreviousQso
        /// </summary>
        [DataMemberAttribute()]
        public bool UsePreviousQsoInformations {
            get {
                return this.usePreviousQsoInformations;
            }
            set {
                this.usePreviousQsoInformations = value;
            }
        }
        
        /// <summary>
        /// Proprietà per le bande selezionate per le statistiche
        /// </summary>
        [DataMemberAttribute()]
        public List<string> SelectedStatisticBand {
            // The list itself is returned, so callers edit it in place. It is shared with any
            // clone, and setting null is accepted.
            get {
                return this.selectedStatisticBand;
            }
            set {
                this.selectedStatisticBand = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato di cambiamento dei parametri
        /// </summary>
        [DataMemberAttribute()]
        public bool Dirty {
            // This flag is serialized too, so a profile saved while dirty reloads as dirty. Only
            // Clone resets it.
            get {
                return this.dirty;
            }
            set {
                this.dirty = value;
            }
        }
        
        /// <summary>
        /// proprietà per id univoco della personalizzazione utente
        /// </summary>
        [DataMemberAttribute()]
        public System.Guid UserConfigId {
            // The setter is open so deserialization can restore a saved id. Clone assigns a new
            // one instead.
            get {
                return this.userConfigId;
            }
            set {
                this.userConfigId = value;
            }
        }
        
        /// <summary>
        /// proprietà per la descrizione fornita dall'utente per la sua personalizzazione
        /// </summary>
        [DataMemberAttribute()]
        public string UserConfigDescription {
            get {
                return this.userConfigDescription;
            }
            set {
                this.userConfigDescription = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il campo antenna
        /// </summary>
        [DataMemberAttribute()]
        public string My_antenna {
            get {
                return this.my_antenna;
            }
            set {
                this.my_antenna = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il campo gridsquare relativo alla propria stazione
        /// </summary>
        [DataMemberAttribute()]
        public string My_gridsquare {
            get {
                return this.my_gridsquare;
            }
            set {
                this.my_gridsquare = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il campo città relativo alla propria stazione
        /// </summary>
        [DataMemberAttribute()]
        public string My_city {
            get {
                return this.my_city;
            }
            set {
                this.my_city = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il campo nazione della propria stazione
        /// </summary>
        [DataMemberAttribute()]
        public string My_country {
            get {
                return this.my_country;
            }
            set {
                this.my_country = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il campo iota relativo alla propria stazione
        /// </summary>
        [DataMemberAttribute()]
        public string My_iota {
            get {
                return this.my_iota;
            }
            set {
                this.my_iota = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il campo iota id relativo alla propria stazione
        /// </summary>
        [DataMemberAttribute()]
        public string My_iota_island_id {
            get {
                return this.my_iota_island_id;
            }
            set {
                this.my_iota_island_id = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il campo relativo alla ITU zone della propria stazione
        /// </summary>
        [DataMemberAttribute()]
        public int My_itu_zone {
            get {
                return this.my_itu_zone;
            }
            set {
                this.my_itu_zone = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il campo relativo alla CQ zone della propria stazione
        /// </summary>
        [DataMemberAttribute()]
        public int My_cq_zone {
            get {
                return this.my_cq_zone;
            }
            set {
                this.my_cq_zone = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il campo relativo alla nome utente della propria stazione
        /// </summary>
        [DataMemberAttribute()]
        public string My_name {
            get {
                return this.my_name;
            }
            set {
                this.my_name = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il campo relativo al CAP della propria stazione
        /// </summary>
        [DataMemberAttribute()]
        public string My_postal_code {
            get {
                return this.my_postal_code;
            }
            set {
                this.my_postal_code = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il campo relativo all'apparato della propria stazione
        /// </summary>
        [DataMemberAttribute()]
        public string My_rig {
            get {
                return this.my_rig;
            }
            set {
                this.my_rig = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il campo relativo al sig della propria stazione
        /// </summary>
        [DataMemberAttribute()]
        public string My_sig {
            get {
                return this.my_sig;
            }
            set {
                this.my_sig = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il campo relativo al sig info della propria stazione
        /// </summary>
        [DataMemberAttribute()]
        public string My_sig_info {
            get {
                return this.my_sig_info;
            }
            set {
                this.my_sig_info = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il campo provincia della propria stazione
        /// </summary>
        [DataMemberAttribute()]
        public string My_state {
            get {
                return this.my_state;
            }
            set {
                this.my_state = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il campo indirizzo della propria stazione
        /// </summary>
        [DataMemberAttribute()]
        public string My_street {
            get {
                return this.my_street;
            }
            set {
                this.my_street = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il campo operatore della propria stazione
        /// </summary>
        [DataMemberAttribute()]
        public string TheOperator {
            get {
                return this.theOperator;
            }
            set {
                this.theOperator = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa identificativa della propria stazione
        /// </summary>
        [DataMemberAttribute()]
        public string Station_callsign {
            get {
                return this.station_callsign;
            }
            set {
                this.station_callsign = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa identificativa del proprietario della stazione
        /// </summary>
        [DataMemberAttribute()]
        public string Owner_Callsign {
            get {
                return this.owner_Callsign;
            }
            set {
                this.owner_Callsign = value;
            }
        }
        
        /// <summary>
        /// Proprietà per l'analisi della commenti delle stazioni su cluster
        /// </summary>
        [DataMemberAttribute()]
        public bool AutomaticCommentParsing {
            get {
                return this.automaticCommentParsing;
            }
            set {
                this.automaticCommentParsing = value;
            }
        }
        
        /// <summary>
        /// Proprietà per l'attivazione filtro banda con cluster
        /// </summary>
        [DataMemberAttribute()]
        public bool ClusterLinkToBand {
            get {
                return this.clusterLinkToBand;
            }
            set {
                this.clusterLinkToBand = value;
            }
        }
        
        /// <summary>
        /// Proprietà per l'attivazione filtro modo di emissione con cluster
        /// </summary>
        [DataMemberAttribute()]
        public bool ClusterLinkToMode {
            get {
                return this.clusterLinkToMode;
            }
            set {
                this.clusterLinkToMode = value;
            }
        }
        
        /// <summary>
        /// Proprietà per l'ultima banda scelta per la visualizzazione nella cluster view
        /// </summary>
        [DataMemberAttribute()]
        public string ClusterBand {
            get {
                return this.clusterBand;
            }
            set {
                this.clusterBand = value;
            }
        }
        
        /// <summary>
        /// Proprietà per l'ultima solo continenti scelti per la visualizzazione nella cluster view
        /// </summary>
        [DataMemberAttribute()]
        public string ClusterSpotterContinent {
            get {
                return this.clusterSpotterContinent;
            }
            set {
                this.clusterSpotterContinent = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato di eliminazione dei non-utenti LotW su cluster
        /// </summary>
        [DataMemberAttribute()]
        public bool ClusterLotwUsers {
            get {
                return this.clusterLotwUsers;
            }
            set {
                this.clusterLotwUsers = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato di eliminazione degli spot riguardanti le bande non confermate da qsos
        /// </summary>
        [DataMemberAttribute()]
        public bool ClusterKeepUnworkedBands {
            get {
                return this.clusterKeepUnworkedBands;
            }
            set {
                this.clusterKeepUnworkedBands = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato di eliminazione dei paesi già confermati dalla cluster view
        /// </summary>
        [DataMemberAttribute()]
        public bool ClusterRemoveWorkedCountries {
            get {
                return this.clusterRemoveWorkedCountries;
            }
            set {
                this.clusterRemoveWorkedCountries = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il raggruppamento degli spot nella cluster view
        /// </summary>
        [DataMemberAttribute()]
        public bool ClusterUngroup {
            get {
                return this.clusterUngroup;
            }
            set {
                this.clusterUngroup = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato di cambiamento in modo digitale dopo uno spot su cluster
        /// </summary>
        [DataMemberAttribute()]
        public bool CatChangeToDigitalOnSpot {
            get {
                return this.catChangeToDigitalOnSpot;
            }
            set {
                this.catChangeToDigitalOnSpot = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la selezione del CAT controller (pollmonitor CAT engine)
        /// </summary>
        [DataMemberAttribute()]
        public CatSoftwareEnum SelectedCat {
            get {
                return this.selectedCat;
            }
            set {
                this.selectedCat = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato di addTime
        /// </summary>
        [DataMemberAttribute()]
        public bool AddTime {
            get {
                return this.addTime;
            }
            set {
                this.addTime = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato di cluserAutoLogin
        /// </summary>
        [DataMemberAttribute()]
        public bool ClusterAutoLogin {
            get {
                return this.clusterAutoLogin;
            }
            set {
                this.clusterAutoLogin = value;
            }
        }
        
        /// <summary>
        /// Proprietà per posizione e dimensione delle finestre
        /// </summary>
        [DataMemberAttribute()]
        public WindowPositions FormPositions {
            // Returned by reference and shared with any clone of this profile.
            get {
                return this.formPositions;
            }
            set {
                this.formPositions = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il numero massimo di QSO visualizzabili nella grid
        /// </summary>
        [DataMemberAttribute()]
        public int MaximumViewableQsoNumber {
            // The default is 5000. The setter stores any value, including zero or negative.
            get {
                return this.maximumViewableQsoNumber;
            }
            set {
                this.maximumViewableQsoNumber = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato di manualTime
        /// </summary>
        [DataMemberAttribute()]
        public bool ManualTime {
            get {
                return this.manualTime;
            }
            set {
                this.manualTime = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato di usaFineQso
        /// </summary>
        [DataMemberAttribute()]
        public bool UseRealEndTime {
            get {
                return this.useRealEndTime;
            }
            set {
                this.useRealEndTime = value;
            }
        }
        
        /// <summary>
        /// proprietà per audio config
        /// </summary>
        [DataMemberAttribute()]
        public AudioConfiguration AudioConfig {
            // Clone gives the copy its own clone of this object.
            get {
                return this.audioConfig;
            }
            set {
                this.audioConfig = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il numero di QSO per Etichetta di QSL manager
        /// </summary>
        [DataMemberAttribute()]
        public int QsoPerLabel {
            // The default is 3 QSOs per label. There is no range check.
            get {
                return this.qsoPerLabel;
            }
            set {
                this.qsoPerLabel = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la dimensione dell'indirizzo utilizzata sull'etichetta di QSL manager
        /// </summary>
        [DataMemberAttribute()]
        public int LabelAddressFontSize {
            get {
                return this.labelAddressFontSize;
            }
            set {
                this.labelAddressFontSize = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la dimensione del carattere utilizzata sull'etichetta di QSL manager
        /// </summary>
        [DataMemberAttribute()]
        public int LabelFontSize {
            get {
                return this.labelFontSize;
            }
            set {
                this.labelFontSize = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la richiesta dell'etichetta di QSL su di un call
        /// </summary>
        [DataMemberAttribute()]
        public QslRequestLabelStatusEnum QslRequestLabelStatus {
            get {
                return this.qslRequestLabelStatus;
            }
            set {
                this.qslRequestLabelStatus = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato di fixedPTTButton
        /// </summary>
        [DataMemberAttribute()]
        public bool FixedPTTButton {
            get {
                return this.fixedPTTButton;
            }
            set {
                this.fixedPTTButton = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato di abilitazione del salvataggio automatico al momento della uscita
        /// </summary>
        [DataMemberAttribute()]
        public bool AutomaticBackupOnClose {
            get {
                return this.automaticBackupOnClose;
            }
            set {
                this.automaticBackupOnClose = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il filtro del modo di emissione nella cluster view
        /// </summary>
        [DataMemberAttribute()]
        public List<BandPlanEmissionTypeEnum> ModeFilters {
            // The list itself is returned and shared with any clone. Setting null is accepted.
            get {
                return this.modeFilters;
            }
            set {
                this.modeFilters = value;
            }
        }
        
        /// <summary>
        /// proprietà ultimo modo PTT selezionato
        /// </summary>
        [DataMemberAttribute()]
        public string LastPttRigMode {
            get {
                return this.lastPttRigMode;
            }
            set {
                this.lastPttRigMode = value;
            }
        }
        
        /// <summary>
        /// proprietà ultimo transceiver PTT selezionato
        /// </summary>
        [DataMemberAttribute()]
        public string LastPttRig {
            get {
                return this.lastPttRig;
            }
            set {
                this.lastPttRig = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il filtro delle bande nella cluster view
        /// </summary>
        [DataMemberAttribute()]
        public List<string> SelectedClusterBand {
            // The list itself is returned and shared with any clone. Setting null is accepted.
            get {
                return this.selectedClusterBand;
            }
            set {
                this.selectedClusterBand = value;
            }
        }
        
        /// <summary>
        /// Proprietà per l'indirizzo Telnet del cluster
        /// </summary>
        [DataMemberAttribute()]
        public string TelnetAddress {
            get {
                return this.telnetAddress;
            }
            set {
                this.telnetAddress = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il tipo di ordinamento nella Cluster View
        /// </summary>
        [DataMemberAttribute()]
        public ClusterVisualization ClusterVisualizationBy {
            get {
                return this.clusterVisualizationBy;
            }
            set {
                this.clusterVisualizationBy = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la configurazione WCF CAT
        /// </summary>
        [DataMemberAttribute()]
        public WCFConfiguration WcfConfiguration {
            // Clone gives the copy its own clone of this object.
            get {
                return this.wcfConfiguration;
            }
            set {
                this.wcfConfiguration = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato dei alertUnworkedBands
        /// </summary>
        [DataMemberAttribute()]
        public bool AlertUnworkedBands {
            get {
                return this.alertUnworkedBands;
            }
            set {
                this.alertUnworkedBands = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato dei alertLOTWuser
        /// </summary>
        [DataMemberAttribute()]
        public bool AlertLOTWuser {
            get {
                return this.alertLOTWuser;
            }
            set {
                this.alertLOTWuser = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato dei alertLOTW
        /// </summary>
        [DataMemberAttribute()]
        public bool AlertLOTW {
            get {
                return this.alertLOTW;
            }
            set {
                this.alertLOTW = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato di alertEQSL
        /// </summary>
        [DataMemberAttribute()]
        public bool AlertEQSL {
            get {
                return this.alertEQSL;
            }
            set {
                this.alertEQSL = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato dei alertQSL
        /// </summary>
        [DataMemberAttribute()]
        public bool AlertQSL {
            get {
                return this.alertQSL;
            }
            set {
                this.alertQSL = value;
            }
        }
        
        /// <summary>
        /// Proprietà per let email Clublog
        /// </summary>
        [DataMemberAttribute()]
        public string ClublogEmail {
            // Kept as given, with no encoding.
            get {
                return this.clublogEmail;
            }
            set {
                this.clublogEmail = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la password Clublog
        /// </summary>
        [DataMemberAttribute()]
        public string ClublogPassword {
            // Unlike QrzComPassword, HamQthPassword, EqslPassword and LotwPassword, this password
            // is stored and returned as given, with no Base64 step.
            get {
                return this.clublogPassword;
            }
            set {
                this.clublogPassword = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il callsign Clublog
        /// </summary>
        [DataMemberAttribute()]
        public string ClublogCallsign {
            get {
                return this.clublogCallsign;
            }
            set {
                this.clublogCallsign = value;
            }
        }
        
        /// <summary>
        /// Proprietà per l'upload automatico su clublog
        /// </summary>
        [DataMemberAttribute()]
        public bool ClublogAutomaticUpload {
            get {
                return this.clublogAutomaticUpload;
            }
            set {
                this.clublogAutomaticUpload = value;
            }
        }
        
        /// <summary>
        /// Database configuration data
        /// </summary>
        [DataMemberAttribute()]
        public DatabaseConfiguration DbConfiguration {
            get {
                // Clone gives the copy its own clone of this object.
                return this.dbConfiguration;
            }
            set {
                this.dbConfiguration = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato runCATatStartup
        /// </summary>
        [DataMemberAttribute()]
        public bool RunCATatStartup {
            get {
                return this.runCATatStartup;
            }
            set {
                this.runCATatStartup = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato runClusterAtStartup
        /// </summary>
        [DataMemberAttribute()]
        public bool RunClusterAtStartup {
            get {
                return this.runClusterAtStartup;
            }
            set {
                this.runClusterAtStartup = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato hrdAutoAnnounce
        /// </summary>
        [DataMemberAttribute()]
        public bool HrdAutoAnnounce {
            get {
                return this.hrdAutoAnnounce;
            }
            set {
                this.hrdAutoAnnounce = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la regione IARU di appartenenza
        /// </summary>
        [DataMemberAttribute()]
        public int IaruRegion {
            // The default region is 1. The setter does not check that the value is a valid IARU
            // region.
            get {
                return this.iaruRegion;
            }
            set {
                this.iaruRegion = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il messaggio standard di QSL
        /// </summary>
        [DataMemberAttribute()]
        public string QslMsg {
            get {
                return this.qslMsg;
            }
            set {
                this.qslMsg = value;
            }
        }
        
        /// <summary>
        /// Proprietà per LOTW TQSL PASSWORD
        /// </summary>
        [DataMemberAttribute()]
        public string LotwTQSLPassword {
            // Unlike the other passwords, the TQSL password is kept and returned exactly as given,
            // with no Base64 step.
            get {
                return this.lotwTQSLPassword;
            }
            set {
                this.lotwTQSLPassword = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato catChangeModeOnSpot
        /// </summary>
        [DataMemberAttribute()]
        public bool CatChangeModeOnSpot {
            get {
                return this.catChangeModeOnSpot;
            }
            set {
                this.catChangeModeOnSpot = value;
            }
        }
        
        /// <summary>
        /// proprietà ultimi parametri di rig remoto
        /// </summary>
        [DataMemberAttribute()]
        public string LastRigParameters {
            get {
                return this.lastRigParameters;
            }
            set {
                this.lastRigParameters = value;
            }
        }
        
        /// <summary>
        /// proprietà ultimo ritardo di polling
        /// </summary>
        [DataMemberAttribute()]
        public int LastPollingDelay {
            get {
                return this.lastPollingDelay;
            }
            set {
                this.lastPollingDelay = value;
            }
        }
        
        /// <summary>
        /// proprietà segnale RTS prelevato da Com
        /// </summary>
        [DataMemberAttribute()]
        public bool LastRTS {
            get {
                return this.lastRTS;
            }
            set {
                this.lastRTS = value;
            }
        }
        
        /// <summary>
        /// proprietà segnale DTR prelevato da Com
        /// </summary>
        [DataMemberAttribute()]
        public bool LastDTR {
            get {
                return this.lastDTR;
            }
            set {
                this.lastDTR = value;
            }
        }
        
        /// <summary>
        /// proprietà ultimo CIV prelevato da Com
        /// </summary>
        [DataMemberAttribute()]
        public string LastCIVForced {
            get {
                return this.lastCIVForced;
            }
            set {
                this.lastCIVForced = value;
            }
        }
        
        /// <summary>
        /// proprietà ultimo control flow prelevato da Com
        /// </summary>
        [DataMemberAttribute()]
        public string LastDataCarrierDetect {
            get {
                return this.lastDataCarrierDetect;
            }
            set {
                this.lastDataCarrierDetect = value;
            }
        }
        
        /// <summary>
        /// proprietà ultima porta rig Net Remoto
        /// </summary>
        [DataMemberAttribute()]
        public string LastRigDaemonPort {
            get {
                return this.lastRigDaemonPort;
            }
            set {
                this.lastRigDaemonPort = value;
            }
        }
        
        /// <summary>
        /// proprietà ultimo indirizzo rig Net Remoto
        /// </summary>
        [DataMemberAttribute()]
        public string LastRigDaemonAddress {
            get {
                return this.lastRigDaemonAddress;
            }
            set {
                this.lastRigDaemonAddress = value;
            }
        }
        
        /// <summary>
        /// proprietà ultimo baud rate prelevato da Com
        /// </summary>
        [DataMemberAttribute()]
        public string LastBaudRate {
            get {
                return this.lastBaudRate;
            }
            set {
                this.lastBaudRate = value;
            }
        }
        
        /// <summary>
        /// proprietà ultimo bit stop prelevato da Com
        /// </summary>
        [DataMemberAttribute()]
        public string LastStopBits {
            get {
                return this.lastStopBits;
            }
            set {
                this.lastStopBits = value;
            }
        }
        
        /// <summary>
        /// proprietà ultimo rig prelevato da Com
        /// </summary>
        [DataMemberAttribute()]
        public string LastRig {
            get {
                return this.lastRig;
            }
            set {
                this.lastRig = value;
            }
        }
        
        /// <summary>
        /// proprietà ultima porta com prelevata da Com
        /// </summary>
        [DataMemberAttribute()]
        public string LastComPort {
            get {
                return this.lastComPort;
            }
            set {
                this.lastComPort = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la ritenzione dei backup su disco
        /// </summary>
        [DataMemberAttribute()]
        public int BackupRotation {
            // The default retention is 6. The setter does not check the range, so zero or negative
            // values are stored as given.
            get {
                return this.backupRotation;
            }
            set {
                this.backupRotation = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la cartella di backup, ossia il percorso
        /// </summary>
        [DataMemberAttribute()]
        public string BackupFolder {
            get {
                return this.backupFolder;
            }
            set {
                this.backupFolder = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la mancata cancellazione dopo il backup secondario
        /// </summary>
        [DataMemberAttribute()]
        public bool NoDeleteOnSecondaryBackup {
            get {
                return this.noDeleteOnSecondaryBackup;
            }
            set {
                this.noDeleteOnSecondaryBackup = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la cartella di backup secondario, ossia percorso
        /// </summary>
        [DataMemberAttribute()]
        public string AlternativeBackupFolder {
            get {
                return this.alternativeBackupFolder;
            }
            set {
                this.alternativeBackupFolder = value;
            }
        }
        
        /// <summary>
        /// proprietà hrd code
        /// </summary>
        [DataMemberAttribute()]
        public string HrdUploadCode {
            // Stored as given, with no encoding.
            get {
                return this.hrdUploadCode;
            }
            set {
                this.hrdUploadCode = value;
            }
        }
        
        /// <summary>
        /// proprietà hrd log user
        /// </summary>
        [DataMemberAttribute()]
        public string HrdLogUser {
            get {
                return this.hrdLogUser;
            }
            set {
                this.hrdLogUser = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato di hrdAutoUpload
        /// </summary>
        [DataMemberAttribute()]
        public bool HrdAutoUpload {
            get {
                return this.hrdAutoUpload;
            }
            set {
                this.hrdAutoUpload = value;
            }
        }
        
        /// <summary>
        /// Proprietà per inviare sempre la stessa QSL RCVD per eQSL
        /// </summary>
        [DataMemberAttribute()]
        public string EqslQslRcvd {
            get {
                return this.eqslQslRcvd;
            }
            set {
                this.eqslQslRcvd = value;
            }
        }
        
        /// <summary>
        /// Proprietà per EQSL automatic upload
        /// </summary>
        [DataMemberAttribute()]
        public bool EqslAutomaticUpload {
            get {
                return this.eqslAutomaticUpload;
            }
            set {
                this.eqslAutomaticUpload = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la data dell'ultimo download eQSL
        /// </summary>
        [DataMemberAttribute()]
        public System.DateTime EqslLastDownload {
            // DateTime.MinValue marks "never downloaded" for a newly built profile.
            get {
                return this.eqslLastDownload;
            }
            set {
                this.eqslLastDownload = value;
            }
        }
        
        /// <summary>
        /// Proprietà per leggere i dati eQSL a partire dall'ultimo download
        /// </summary>
        [DataMemberAttribute()]
        public bool EqslGetFromLastDownload {
            get {
                return this.eqslGetFromLastDownload;
            }
            set {
                this.eqslGetFromLastDownload = value;
            }
        }
        
        /// <summary>
        /// Proprietà per inviare sempre la stessa QSL RCVD per lotw
        /// </summary>
        [DataMemberAttribute()]
        public string LotwQslRcvd {
            get {
                return this.lotwQslRcvd;
            }
            set {
                this.lotwQslRcvd = value;
            }
        }
        
        /// <summary>
        /// Proprietà per inviare sempre la stessa QSL RCVD
        /// </summary>
        [DataMemberAttribute()]
        public string QslRcvd {
            get {
                return this.qslRcvd;
            }
            set {
                this.qslRcvd = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la variabile sulla quale effettuare incremento automatico in modalità contest
        /// </summary>
        [DataMemberAttribute()]
        public int ContestVariableNumber {
            get {
                return this.contestVariableNumber;
            }
            set {
                this.contestVariableNumber = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa fissa post-suffisso da applicare ai progressivi in Contest
        /// </summary>
        [DataMemberAttribute()]
        public string ContestFixedSuffix {
            get {
                return this.contestFixedSuffix;
            }
            set {
                this.contestFixedSuffix = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa fissa pre-prefisso da applicare ai progressivi in Contest
        /// </summary>
        [DataMemberAttribute()]
        public string ContestFixedPrefix {
            get {
                return this.contestFixedPrefix;
            }
            set {
                this.contestFixedPrefix = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa fissa da applicare ai progressivi in Contest
        /// </summary>
        [DataMemberAttribute()]
        public string ContestFixedString {
            get {
                return this.contestFixedString;
            }
            set {
                this.contestFixedString = value;
            }
        }
        
        /// <summary>
        /// Proprietà per individuare la modalit fixed input contemporaneo campo
        /// </summary>
        [DataMemberAttribute()]
        public bool ContestModeFixed {
            get {
                return this.contestModeFixed;
            }
            set {
                this.contestModeFixed = value;
            }
        }
        
        /// <summary>
        /// Proprietà per l'ID della contest da utilizzare
        /// </summary>
        [DataMemberAttribute()]
        public string ContestId {
            get {
                return this.contestId;
            }
            set {
                this.contestId = value;
            }
        }
        
        /// <summary>
        /// Proprietà per individuare la modalit contest
        /// </summary>
        [DataMemberAttribute()]
        public bool ContestMode {
            get {
                return this.contestMode;
            }
            set {
                this.contestMode = value;
            }
        }
        
        /// <summary>
        /// Proprietà per trasmettere sempre la stessa QSL SENT
        /// </summary>
        [DataMemberAttribute()]
        public string QslSent {
            get {
                return this.qslSent;
            }
            set {
                this.qslSent = value;
            }
        }
        
        /// <summary>
        /// Proprietà per inviare sempre lo stesso QSL SENT VIA
        /// </summary>
        [DataMemberAttribute()]
        public string QslSentVia {
            get {
                return this.qslSentVia;
            }
            set {
                this.qslSentVia = value;
            }
        }
        
        /// <summary>
        /// Proprietà per inviare sempre la stessa QSLSent
        /// </summary>
        [DataMemberAttribute()]
        public string LotwQslSent {
            get {
                return this.lotwQslSent;
            }
            set {
                this.lotwQslSent = value;
            }
        }
        
        /// <summary>
        /// Proprietà per inviare sempre la stessa QSLSent
        /// </summary>
        [DataMemberAttribute()]
        public string EqslQslSent {
            get {
                return this.eqslQslSent;
            }
            set {
                this.eqslQslSent = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il session id di qrz.com
        /// </summary>
        [DataMemberAttribute()]
        public string QrzComSessionId {
            // Serialized with the rest of the profile, so a saved session id is reloaded with it.
            get {
                return this.qrzComSessionId;
            }
            set {
                this.qrzComSessionId = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il session id di HamQTh
        /// </summary>
        [DataMemberAttribute()]
        public string HamQthSessionId {
            // Serialized with the rest of the profile, so a saved session id is reloaded with it.
            get {
                return this.hamQthSessionId;
            }
            set {
                this.hamQthSessionId = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa password di qrz.com
        /// </summary>
        [DataMemberAttribute()]
        public string QrzComPassword {
            get {
                System.Text.UTF8Encoding encoder = new System.Text.UTF8Encoding();
                System.Text.Decoder utf8Decode = encoder.GetDecoder();
                
                try {
                    
                    // The field holds Base64 of the UTF-8 bytes. For example, "abc" is stored as
                    // "YWJj". An empty field decodes to no bytes, so the result is an empty
                    // string. Text that is not valid Base64 throws and ends in the catch, which
                    // also returns an empty string.
                    byte[] todecode_byte = Convert.FromBase64String(this.qrzComPassword);
                    
                    // The char count is taken first, so the array matches the decoded length
                    // exactly. Multi-byte UTF-8 sequences give fewer chars than bytes.
                    int charCount = utf8Decode.GetCharCount(todecode_byte, 0, todecode_byte.Length);
                    
                    char[] decoded_char = new char[charCount];
                    
                    utf8Decode.GetChars(todecode_byte, 0, todecode_byte.Length, decoded_char, 0);
                    
                    return new String(decoded_char);
                } catch {
                    // Any decoding failure reads as "no password" instead of throwing to the
                    // caller.
                    return string.Empty;
                }
            }
            // The setter stores the Base64 form, not the plain text. The getter reverses it, so a
            // value read back equals the value written.
            set {
                try {
                    // A null value throws here. The catch then stores an empty string, so a null
                    // password reads back as empty.
                    byte[] encoded = new byte[value.Length];
                    
                    //Fill encoded with the bytes in the passed String
                    encoded = System.Text.Encoding.UTF8.GetBytes(value);
                    
                    // This field is what gets serialized, so saved data holds the Base64 text.
                    // Base64 is an encoding that anyone can reverse.
                    this.qrzComPassword = System.Convert.ToBase64String(encoded);
                } catch {
                    // Any failure while encoding leaves the password empty, never partly written.
                    this.qrzComPassword = string.Empty;
                }
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa utente di qrz.com
        /// </summary>
        [DataMemberAttribute()]
        public string QrzComUser {
            get {
                return this.qrzComUser;
            }
            set {
                this.qrzComUser = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la api key di upload log di qrz.com
        /// </summary>
        [DataMemberAttribute()]
        public string QrzcomApiKey {
            // The API key is stored as given, with no encoding.
            get {
                return this.qrzcomApiKey;
            }
            set {
                this.qrzcomApiKey = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stato di autoUploadLogs
        /// </summary>
        [DataMemberAttribute()]
        public bool QrzcomAutoUpload {
            get {
                return this.qrzcomAutoUpload;
            }
            set {
                this.qrzcomAutoUpload = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la sorgente preferita tra ClubLog, eQSL e LoTW
        /// </summary>
        [DataMemberAttribute()]
        public int ExternalSource {
            get {
                return this.externalSource;
            }
            set {
                this.externalSource = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa utente di HamQTh
        /// </summary>
        [DataMemberAttribute()]
        public string HamQthUser {
            get {
                return this.hamQthUser;
            }
            set {
                this.hamQthUser = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa password di HamQTh
        /// </summary>
        [DataMemberAttribute()]
        public string HamQthPassword {
            get {
                System.Text.UTF8Encoding encoder = new System.Text.UTF8Encoding();
                System.Text.Decoder utf8Decode = encoder.GetDecoder();
                
                try {
                    
                    // Same scheme as QrzComPassword: Base64 of UTF-8 bytes. An empty field gives
                    // an empty string, and malformed Base64 falls into the catch.
                    byte[] todecode_byte = Convert.FromBase64String(this.hamQthPassword);
                    
                    // Counting chars before allocating sizes the array to the decoded text, not to
                    // the byte length.
                    int charCount = utf8Decode.GetCharCount(todecode_byte, 0, todecode_byte.Length);
                    
                    char[] decoded_char = new char[charCount];
                    
                    utf8Decode.GetChars(todecode_byte, 0, todecode_byte.Length, decoded_char, 0);
                    
                    return new String(decoded_char);
                } catch {
                    // A stored value that cannot be decoded reads back as an empty password.
                    return string.Empty;
                }
            }
            // Stores Base64 of the UTF-8 bytes. For example, "pw" becomes "cHc=".
            set {
                try {
                    // A null value throws here and the catch stores an empty string.
                    byte[] encoded = new byte[value.Length];
                    
                    //Fill encoded with the bytes in the passed String
                    encoded = System.Text.Encoding.UTF8.GetBytes(value);
                    
                    this.hamQthPassword = System.Convert.ToBase64String(encoded);
                } catch {
                    // On any failure the stored password becomes empty.
                    this.hamQthPassword = string.Empty;
                }
            }
        }
        
        /// <summary>
        /// Proprietà per immagine custom
        /// </summary>
        [DataMemberAttribute()]
        public string CustomImage {
            get {
                return this.customImage;
            }
            set {
                this.customImage = value;
            }
        }
        
        /// <summary>
        /// Proprietà per immagine preferita
        /// </summary>
        [DataMemberAttribute()]
        public int PreferredImage {
            get {
                return this.preferredImage;
            }
            set {
                this.preferredImage = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa dell'ultima banda scelta
        /// </summary>
        [DataMemberAttribute()]
        public string Band {
            get {
                return this.band;
            }
            set {
                this.band = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa del modo
        /// </summary>
        [DataMemberAttribute()]
        public string Mode {
            get {
                return this.mode;
            }
            set {
                this.mode = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa utenza di eqsl.cc
        /// </summary>
        [DataMemberAttribute()]
        public string EqslHome {
            get {
                return this.eqslHome;
            }
            set {
                this.eqslHome = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa password di eqsl.cc
        /// </summary>
        [DataMemberAttribute()]
        public string EqslPassword {
            get {
                System.Text.UTF8Encoding encoder = new System.Text.UTF8Encoding();
                System.Text.Decoder utf8Decode = encoder.GetDecoder();
                
                try {
                    
                    // Same Base64-of-UTF-8 scheme as the other passwords. Empty or malformed
                    // content reads back as an empty string.
                    byte[] todecode_byte = Convert.FromBase64String(this.eqslPassword);
                    
                    // The char count is taken first so multi-byte characters fit exactly.
                    int charCount = utf8Decode.GetCharCount(todecode_byte, 0, todecode_byte.Length);
                    
                    char[] decoded_char = new char[charCount];
                    
                    utf8Decode.GetChars(todecode_byte, 0, todecode_byte.Length, decoded_char, 0);
                    
                    return new String(decoded_char);
                } catch {
                    // Decoding failures read as "no password" instead of raising.
                    return string.Empty;
                }
            }
            // Stores the Base64 form, and only the getter returns the plain text.
            set {
                try {
                    // A null value throws here, leaving the stored password empty through the
                    // catch.
                    byte[] encoded = new byte[value.Length];
                    
                    //Fill encoded with the bytes in the passed String
                    encoded = System.Text.Encoding.UTF8.GetBytes(value);
                    
                    this.eqslPassword = System.Convert.ToBase64String(encoded);
                } catch {
                    // Any failure clears the stored password.
                    this.eqslPassword = string.Empty;
                }
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa utente di eqsl.cc
        /// </summary>
        [DataMemberAttribute()]
        public string EqslUserId {
            get {
                return this.eqslUserId;
            }
            set {
                this.eqslUserId = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa password di logbook of the world
        /// </summary>
        [DataMemberAttribute()]
        public string LotwPassword {
            get {
                System.Text.UTF8Encoding encoder = new System.Text.UTF8Encoding();
                System.Text.Decoder utf8Decode = encoder.GetDecoder();
                
                try {
                    
                    // Same Base64-of-UTF-8 scheme as the other passwords. An empty field or
                    // invalid Base64 yields an empty string.
                    byte[] todecode_byte = Convert.FromBase64String(this.lotwPassword);
                    
                    // The char count is computed before allocating, so the array length matches
                    // the decoded text.
                    int charCount = utf8Decode.GetCharCount(todecode_byte, 0, todecode_byte.Length);
                    
                    char[] decoded_char = new char[charCount];
                    
                    utf8Decode.GetChars(todecode_byte, 0, todecode_byte.Length, decoded_char, 0);
                    
                    return new String(decoded_char);
                } catch {
                    // A value that cannot be decoded reads back as empty.
                    return string.Empty;
                }
            }
            // Stores Base64 of the UTF-8 bytes. For example, "abc" becomes "YWJj".
            set {
                try {
                    // A null value throws here and ends with an empty stored password.
                    byte[] encoded = new byte[value.Length];
                    
                    //Fill encoded with the bytes in the passed String
                    encoded = System.Text.Encoding.UTF8.GetBytes(value);
                    
                    this.lotwPassword = System.Convert.ToBase64String(encoded);
                } catch {
                    // Any failure clears the stored password.
                    this.lotwPassword = string.Empty;
                }
            }
        }
        
        /// <summary>
        /// Proprietà per la stringa utente di logbook of the world qsl
        /// </summary>
        [DataMemberAttribute()]
        public string LotwUserId {
            get {
                return this.lotwUserId;
            }
            set {
                this.lotwUserId = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il percorso in cui effettuare le operazioni di crittografia in tqsl
        /// </summary>
        [DataMemberAttribute()]
        public string LotwTemporaryPath {
            get {
                return this.lotwTemporaryPath;
            }
            set {
                this.lotwTemporaryPath = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il percorso dell'eseguibile tqsl
        /// </summary>
        [DataMemberAttribute()]
        public string LotwExecutablePath {
            get {
                return this.lotwExecutablePath;
            }
            set {
                this.lotwExecutablePath = value;
            }
        }
        
        /// <summary>
        /// Proprietà per lo stationLocation id da utilizzare per l'upload su lotw
        /// </summary>
        [DataMemberAttribute()]
        public string LotwStationId {
            get {
                return this.lotwStationId;
            }
            set {
                this.lotwStationId = value;
            }
        }
        
        /// <summary>
        /// Proprietà per il callsign conosciuto da logbook of the world
        /// </summary>
        [DataMemberAttribute()]
        public string LotwOwnCall {
            get {
                return this.lotwOwnCall;
            }
            set {
                this.lotwOwnCall = value;
            }
        }
        
        /// <summary>
        /// Proprietà per la data dell'ultimo download su logbook of the world
        /// </summary>
        [DataMemberAttribute()]
        public System.DateTime LotwLastDownload {
            // DateTime.MinValue marks "never downloaded" for a newly built profile.
            get {
                return this.lotwLastDownload;
            }
            set {
                this.lotwLastDownload = value;
            }
        }
        
        /// <summary>
        /// Proprietà per le applicazioni ad avvio progrmmato
        /// </summary>
        [DataMemberAttribute()]
        public ExternalStartConfigurations StartConfigurations {
            // Returned by reference and shared with any clone of this profile.
            get {
                return this.startConfigurations;
            }
            set {
                this.startConfigurations = value;
            }
        }
        
        /// <summary>
        /// proprietà per lo stato delle stazioni trovate
        /// </summary>
        [DataMemberAttribute()]
        public Color ColorUserWorked {
            get {
                return this.colorUserWorked;
            }
            set {
                this.colorUserWorked = value;
            }
        }
        
        /// <summary>
        /// proprietà per lo stato delle stazioni trovate
        /// </summary>
        [DataMemberAttribute()]
        public Color ForeColorUserWorked {
            get {
                return this.foreColorUserWorked;
            }
            set {
                this.foreColorUserWorked = value;
            }
        }
        
        /// <summary>
        /// proprietà per lo stato delle stazioni trovate
        /// </summary>
        [DataMemberAttribute()]
        public Color ColorUserNotWorked {
            get {
                return this.colorUserNotWorked;
            }
            set {
                this.colorUserNotWorked = value;
            }
        }
        
        /// <summary>
        /// proprietà per lo stato delle stazioni trovate
        /// </summary>
        [DataMemberAttribute()]
        public Color ForeColorUserNotWorked {
            get {
                return this.foreColorUserNotWorked;
            }
            set {
                this.foreColorUserNotWorked = value;
            }
        }
        
        /// <summary>
        /// proprietà per WinKeyer configurazioni (COM, profili messaggi, configurazioni broadcaast)
        /// </summary>
        [DataMemberAttribute()]
        public WinKeyerConfiguration WkConfiguration {
            // Clone gives the copy its own clone of this object.
            get {
                return this.wkConfiguration;
            }
            set {
                this.wkConfiguration = value;
            }
        }
        
        /// <summary>
        /// Override del clone per avere come prima cosa un nuovo GUID di appartenenza
        /// </summary>
        public object Clone() {
            
            // MemberwiseClone makes a shallow copy. Value fields, strings and Color structs are
            // copied outright. The lists, FormPositions, StartConfigurations, ClusterConfig and
            // UserNotificationList stay shared with the source, so changing them through either
            // profile changes both.
            UserConfiguration cloned = this.MemberwiseClone() as UserConfiguration;
            // The copy gets a fresh identity before anything else. Two profiles holding the same
            // UserConfigId would be taken for the same UserConfig-station pair.
            cloned.UserConfigId = System.Guid.NewGuid();
            // A new copy starts with no pending changes, whatever the state of the source.
            cloned.dirty = false;
            // These four sub-configurations are cloned so the copy can edit them without touching
            // the source. Every other reference member is still shared.
            cloned.dbConfiguration = (DatabaseConfiguration)(this.dbConfiguration.Clone());
            cloned.wcfConfiguration = (WCFConfiguration)(this.wcfConfiguration.Clone());
            cloned.audioConfig = ((AudioConfiguration)(this.audioConfig.Clone()));
            cloned.wkConfiguration = ((WinKeyerConfiguration)(this.wkConfiguration.Clone()));
            return cloned;
        }
    }
}
