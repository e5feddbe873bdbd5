namespace My.Resources {
    /// <summary>
    ///   Classe di risorse fortemente tipizzata per la ricerca di stringhe localizzate e così via.
    /// </summary>
    // Questa classe è stata generata automaticamente dalla classe StronglyTypedResourceBuilder
    // tramite uno strumento quale ResGen o Visual Studio.
    // Per aggiungere o rimuovere un membro, modificare il file con estensione ResX ed eseguire nuovamente ResGen
    // con l'opzione /str oppure ricompilare il progetto VS.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class ResourceIT {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal ResourceIT() {
        }
        
        /// <summary>
        ///   Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("BackupRestore.ResourceIT", typeof(ResourceIT).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Esegue l'override della proprietà CurrentUICulture del thread corrente per tutte le
        ///   ricerche di risorse eseguite utilizzando questa classe di risorse fortemente tipizzata.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa table {0} localizzata.
        /// </summary>
        internal static string Backup1 {
            get {
                return ResourceManager.GetString("Backup1", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa file localizzata.
        /// </summary>
        internal static string Backup10 {
            get {
                return ResourceManager.GetString("Backup10", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Elaborazione del database avvenuta con successo. è possibile uscire. localizzata.
        /// </summary>
        internal static string Backup11 {
            get {
                return ResourceManager.GetString("Backup11", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Elaborazione terminata correttamente, il tuo backup è nel formato {0} localizzata.
        /// </summary>
        internal static string Backup12 {
            get {
                return ResourceManager.GetString("Backup12", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Elaborazione terminata con errori, file di backup non creato, vedi File .log localizzata.
        /// </summary>
        internal static string Backup13 {
            get {
                return ResourceManager.GetString("Backup13", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Elaborazione database in corso localizzata.
        /// </summary>
        internal static string Backup14 {
            get {
                return ResourceManager.GetString("Backup14", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Elaborazione interrotta dall&apos;utente localizzata.
        /// </summary>
        internal static string Backup15 {
            get {
                return ResourceManager.GetString("Backup15", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Inizio Elaborazione localizzata.
        /// </summary>
        internal static string Backup16 {
            get {
                return ResourceManager.GetString("Backup16", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Per abilitare il pulsante di start attendere 1 minuto localizzata.
        /// </summary>
        internal static string Backup17 {
            get {
                return ResourceManager.GetString("Backup17", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Path di partenza non trovato localizzata.
        /// </summary>
        internal static string Backup2 {
            get {
                return ResourceManager.GetString("Backup2", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Percorso del database ERRATO! localizzata.
        /// </summary>
        internal static string Backup3 {
            get {
                return ResourceManager.GetString("Backup3", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Percorso per il backup del database ERRATO! localizzata.
        /// </summary>
        internal static string Backup4 {
            get {
                return ResourceManager.GetString("Backup4", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Tabella:chiave localizzata.
        /// </summary>
        internal static string Backup5 {
            get {
                return ResourceManager.GetString("Backup5", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa PrimaryKey che non inizia con ADIF localizzata.
        /// </summary>
        internal static string Backup6 {
            get {
                return ResourceManager.GetString("Backup6", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Backup4log localizzata.
        /// </summary>
        internal static string Backup7 {
            get {
                return ResourceManager.GetString("Backup7", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Avvenuto con errore controllare il LOG localizzata.
        /// </summary>
        internal static string Backup8 {
            get {
                return ResourceManager.GetString("Backup8", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Correggere le anomalie e riprovare localizzata.
        /// </summary>
        internal static string Backup9 {
            get {
                return ResourceManager.GetString("Backup9", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa &lt;Sposta QSL Images localizzata.
        /// </summary>
        internal static string ElaborabtnMove {
            get {
                return ResourceManager.GetString("ElaborabtnMove", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Ripara database localizzata.
        /// </summary>
        internal static string ElaborabtnRecovery {
            get {
                return ResourceManager.GetString("ElaborabtnRecovery", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Aggiorna percorso database localizzata.
        /// </summary>
        internal static string ElaborabtnSelezionaDati {
            get {
                return ResourceManager.GetString("ElaborabtnSelezionaDati", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Il tuo percorso della struttura dati corrente è localizzata.
        /// </summary>
        internal static string ElaboraCartellaAttuale {
            get {
                return ResourceManager.GetString("ElaboraCartellaAttuale", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Chiudi localizzata.
        /// </summary>
        internal static string ElaboraChiudere {
            get {
                return ResourceManager.GetString("ElaboraChiudere", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Elaborazione interrotta dall&apos;utente localizzata.
        /// </summary>
        internal static string ElaboraChiudiBBLogger {
            get {
                return ResourceManager.GetString("ElaboraChiudiBBLogger", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Confermi il percorso dati corrente localizzata.
        /// </summary>
        internal static string ElaboraConfermaPercorsoDati {
            get {
                return ResourceManager.GetString("ElaboraConfermaPercorsoDati", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Confermi il reset delle dimensioni e posizioni delle finestre ? localizzata.
        /// </summary>
        internal static string ElaboraConfermaResetWinPos {
            get {
                return ResourceManager.GetString("ElaboraConfermaResetWinPos", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Crei il database se non esiste localizzata.
        /// </summary>
        internal static string ElaboraCreaDB {
            get {
                return ResourceManager.GetString("ElaboraCreaDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Il database è sempre di tipo .l64 localizzata.
        /// </summary>
        internal static string ElaboraEsisteDB {
            get {
                return ResourceManager.GetString("ElaboraEsisteDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Il percorso contiene già una COLLECTION_JPG localizzata.
        /// </summary>
        internal static string ElaboraEsisteQSLImage {
            get {
                return ResourceManager.GetString("ElaboraEsisteQSLImage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Il percorso che hai inserito NON contiene il tuo database, sei sicuro che sia
        ///   corretto ? localizzata.
        /// </summary>
        internal static string ElaboraNoDatabase {
            get {
                return ResourceManager.GetString("ElaboraNoDatabase", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Confermi di voler usare l&apos;attuale database? localizzata.
        /// </summary>
        internal static string ElaboraNoDB {
            get {
                return ResourceManager.GetString("ElaboraNoDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Attenzione, il percorso NON contiene il file generato dal BackupRestore,
        ///la cartella sembra vuota localizzata.
        /// </summary>
        internal static string ElaboraNuovaCartellaDati {
            get {
                return ResourceManager.GetString("ElaboraNuovaCartellaDati", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa OK localizzata.
        /// </summary>
        internal static string ElaboraOK {
            get {
                return ResourceManager.GetString("ElaboraOK", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Vuoi ripristinare le posizioni e dimensioni delle finestre? localizzata.
        /// </summary>
        internal static string ElaboraResetWinPos {
            get {
                return ResourceManager.GetString("ElaboraResetWinPos", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Ripristino effettuato alla prossima partenza localizzata.
        /// </summary>
        internal static string ElaboraResetWinPosOk {
            get {
                return ResourceManager.GetString("ElaboraResetWinPosOk", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Seleziona il percorso del database da utilizzare localizzata.
        /// </summary>
        internal static string ElaboraSelezionaCartellaDati {
            get {
                return ResourceManager.GetString("ElaboraSelezionaCartellaDati", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Non hai selezionato il tuo database, il percorso automatico è: &lt;{0}&gt; localizzata.
        /// </summary>
        internal static string ElaboraSelezionaDB {
            get {
                return ResourceManager.GetString("ElaboraSelezionaDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Attendere lo start del logger localizzata.
        /// </summary>
        internal static string ElaboraStartBBLogger {
            get {
                return ResourceManager.GetString("ElaboraStartBBLogger", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Path e nome del file database localizzata.
        /// </summary>
        internal static string labelPathDB {
            get {
                return ResourceManager.GetString("labelPathDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa lblTieniBackup localizzata.
        /// </summary>
        internal static string lblTieniBackup {
            get {
                return ResourceManager.GetString("lblTieniBackup", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa &lt;Cancella vecchi files di Backup localizzata.
        /// </summary>
        internal static string lblTieniBackup2 {
            get {
                return ResourceManager.GetString("lblTieniBackup2", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa il percorso database non esiste localizzata.
        /// </summary>
        internal static string NoFolderDB {
            get {
                return ResourceManager.GetString("NoFolderDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Non trovo il percorso della struttura dati localizzata.
        /// </summary>
        internal static string NoFolderRoot {
            get {
                return ResourceManager.GetString("NoFolderRoot", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Path immagini localizzata.
        /// </summary>
        internal static string optQslImage {
            get {
                return ResourceManager.GetString("optQslImage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa BackupRestore localizzata.
        /// </summary>
        internal static string Programma {
            get {
                return ResourceManager.GetString("Programma", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Sei sicuro di volere cancellare il file localizzata.
        /// </summary>
        internal static string Restore1 {
            get {
                return ResourceManager.GetString("Restore1", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Ricordarsi di ripristinare il backup dei tuoi settings e dati di registro localizzata.
        /// </summary>
        internal static string Restore2 {
            get {
                return ResourceManager.GetString("Restore2", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Installazione del logger localizzata.
        /// </summary>
        internal static string Restore3 {
            get {
                return ResourceManager.GetString("Restore3", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Installazione del programma localizzata.
        /// </summary>
        internal static string Restore4 {
            get {
                return ResourceManager.GetString("Restore4", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Estrazione del file localizzata.
        /// </summary>
        internal static string Restore5 {
            get {
                return ResourceManager.GetString("Restore5", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Logger a path {0} not found localizzata.
        /// </summary>
        internal static string RestoreConfiguration {
            get {
                return ResourceManager.GetString("RestoreConfiguration", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Database localizzata.
        /// </summary>
        internal static string RestoreDB {
            get {
                return ResourceManager.GetString("RestoreDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Selezionare il file da ripristinare localizzata.
        /// </summary>
        internal static string RestoreNoSel {
            get {
                return ResourceManager.GetString("RestoreNoSel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Seleziona il database localizzata.
        /// </summary>
        internal static string SelFolderDB {
            get {
                return ResourceManager.GetString("SelFolderDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Seleziona il percorso delle immagini localizzata.
        /// </summary>
        internal static string SelFolderQslImage {
            get {
                return ResourceManager.GetString("SelFolderQslImage", resourceCulture);
            }
        }
    }
}
