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
    internal class ResourcePL {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal ResourcePL() {
        }
        
        /// <summary>
        ///   Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("BackupRestore.ResourcePL", typeof(ResourcePL).Assembly);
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
        ///   Ricerca una stringa tabela {0} localizzata.
        /// </summary>
        internal static string Backup1 {
            get {
                return ResourceManager.GetString("Backup1", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa plik localizzata.
        /// </summary>
        internal static string Backup10 {
            get {
                return ResourceManager.GetString("Backup10", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Przetwarzanie bazy danych przebiegło pomyślnie. Możesz wyjść localizzata.
        /// </summary>
        internal static string Backup11 {
            get {
                return ResourceManager.GetString("Backup11", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Przetwarzanie zakończone pomyślnie, pamieć kopii zapasowej jest w formacie {0} localizzata.
        /// </summary>
        internal static string Backup12 {
            get {
                return ResourceManager.GetString("Backup12", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Przetwarzanie przerwane z błędami, kopia zapasowa bazy danych nie została utworzony, patrz plik .log localizzata.
        /// </summary>
        internal static string Backup13 {
            get {
                return ResourceManager.GetString("Backup13", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Trwa Przetwarzanie bazy danych localizzata.
        /// </summary>
        internal static string Backup14 {
            get {
                return ResourceManager.GetString("Backup14", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Zamknięto przetwarzanie w wyniku interwencji użytkownika localizzata.
        /// </summary>
        internal static string Backup15 {
            get {
                return ResourceManager.GetString("Backup15", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Rozpoczynam przetwarzanie localizzata.
        /// </summary>
        internal static string Backup16 {
            get {
                return ResourceManager.GetString("Backup16", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Aby aktywować przycisk Start poczekaj 1 minutę localizzata.
        /// </summary>
        internal static string Backup17 {
            get {
                return ResourceManager.GetString("Backup17", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Nie udało się znaleźć ścieżki interfejsu localizzata.
        /// </summary>
        internal static string Backup2 {
            get {
                return ResourceManager.GetString("Backup2", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Ścieżka bazy danych jest ZŁA! localizzata.
        /// </summary>
        internal static string Backup3 {
            get {
                return ResourceManager.GetString("Backup3", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Ścieżka kopii ZŁA! localizzata.
        /// </summary>
        internal static string Backup4 {
            get {
                return ResourceManager.GetString("Backup4", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Tabela:klucz localizzata.
        /// </summary>
        internal static string Backup5 {
            get {
                return ResourceManager.GetString("Backup5", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Klucz podstawowy nie zaczyna się od ADIF localizzata.
        /// </summary>
        internal static string Backup6 {
            get {
                return ResourceManager.GetString("Backup6", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa semafor kopii zapasowej localizzata.
        /// </summary>
        internal static string Backup7 {
            get {
                return ResourceManager.GetString("Backup7", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Przetwarzanie przerwane z błędami, należy wybrać inną ścieżkę localizzata.
        /// </summary>
        internal static string Backup8 {
            get {
                return ResourceManager.GetString("Backup8", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Dokonaj poprawek i ponów próbę localizzata.
        /// </summary>
        internal static string Backup9 {
            get {
                return ResourceManager.GetString("Backup9", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa &lt;Przenieś obrazy QSL localizzata.
        /// </summary>
        internal static string ElaborabtnMove {
            get {
                return ResourceManager.GetString("ElaborabtnMove", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Napraw bazę danych localizzata.
        /// </summary>
        internal static string ElaborabtnRecovery {
            get {
                return ResourceManager.GetString("ElaborabtnRecovery", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Uaktualnij ścieżkę bazy danych localizzata.
        /// </summary>
        internal static string ElaborabtnSelezionaDati {
            get {
                return ResourceManager.GetString("ElaborabtnSelezionaDati", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Twoja bieżąca ścieżka danych jest: localizzata.
        /// </summary>
        internal static string ElaboraCartellaAttuale {
            get {
                return ResourceManager.GetString("ElaboraCartellaAttuale", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Zamknij localizzata.
        /// </summary>
        internal static string ElaboraChiudere {
            get {
                return ResourceManager.GetString("ElaboraChiudere", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Zamknięto przetwarzanie w wyniku interwencji użytkownika localizzata.
        /// </summary>
        internal static string ElaboraChiudiBBLogger {
            get {
                return ResourceManager.GetString("ElaboraChiudiBBLogger", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Czy potwierdzasz ścieżkę bazy danych? localizzata.
        /// </summary>
        internal static string ElaboraConfermaPercorsoDati {
            get {
                return ResourceManager.GetString("ElaboraConfermaPercorsoDati", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Czy potwierdzasz przywracanie domyślnego rozmiaru i położenia okien? localizzata.
        /// </summary>
        internal static string ElaboraConfermaResetWinPos {
            get {
                return ResourceManager.GetString("ElaboraConfermaResetWinPos", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Stworzyć bazę danych jeśli nie istnieje localizzata.
        /// </summary>
        internal static string ElaboraCreaDB {
            get {
                return ResourceManager.GetString("ElaboraCreaDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Baza danych stowrzona jest w formacie .l64 localizzata.
        /// </summary>
        internal static string ElaboraEsisteDB {
            get {
                return ResourceManager.GetString("ElaboraEsisteDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Ścieżka zawiera już COLLECTION_JPG localizzata.
        /// </summary>
        internal static string ElaboraEsisteQSLImage {
            get {
                return ResourceManager.GetString("ElaboraEsisteQSLImage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Wprowadzona ścieżk NIE zawiera bazy danych. Czy jesteś pewien że tak jest? localizzata.
        /// </summary>
        internal static string ElaboraNoDatabase {
            get {
                return ResourceManager.GetString("ElaboraNoDatabase", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Czy potwierdzasz używanie tej samej bazy danych? localizzata.
        /// </summary>
        internal static string ElaboraNoDB {
            get {
                return ResourceManager.GetString("ElaboraNoDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Drugi przypadek, wybrana ścieżka NIE zawiera kopii zapasowej, katalog wydaje się być pusty localizzata.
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
        ///   Ricerca una stringa Czy chcesz przywrócić położenie i rozmiar okien? localizzata.
        /// </summary>
        internal static string ElaboraResetWinPos {
            get {
                return ResourceManager.GetString("ElaboraResetWinPos", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Wykonano przywrócenie ustawień przy następnym uruchomieniu localizzata.
        /// </summary>
        internal static string ElaboraResetWinPosOk {
            get {
                return ResourceManager.GetString("ElaboraResetWinPosOk", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Wybierz ścieżkę bazy danych o nazwie localizzata.
        /// </summary>
        internal static string ElaboraSelezionaCartellaDati {
            get {
                return ResourceManager.GetString("ElaboraSelezionaCartellaDati", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Nie wybrałeś/aś swojej bazy danych, domyślny folder: &lt;{0}&gt; localizzata.
        /// </summary>
        internal static string ElaboraSelezionaDB {
            get {
                return ResourceManager.GetString("ElaboraSelezionaDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Poczekaj na uruchomienie loggera localizzata.
        /// </summary>
        internal static string ElaboraStartBBLogger {
            get {
                return ResourceManager.GetString("ElaboraStartBBLogger", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Scieżka i plik bazy danych localizzata.
        /// </summary>
        internal static string labelPathDB {
            get {
                return ResourceManager.GetString("labelPathDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Zachowaj lokalne kopie zapasowe źródła danych logowaniaistorii localizzata.
        /// </summary>
        internal static string lblTieniBackup {
            get {
                return ResourceManager.GetString("lblTieniBackup", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Wyczyść stare pliki kopii zapasowej (.JSON) localizzata.
        /// </summary>
        internal static string lblTieniBackup2 {
            get {
                return ResourceManager.GetString("lblTieniBackup2", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Scieżka nie istnieje localizzata.
        /// </summary>
        internal static string NoFolderDB {
            get {
                return ResourceManager.GetString("NoFolderDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Nie znaleziono ścieżki danych. localizzata.
        /// </summary>
        internal static string NoFolderRoot {
            get {
                return ResourceManager.GetString("NoFolderRoot", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Scieżka do obrazów baz danych localizzata.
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
        ///   Ricerca una stringa Czy na pewno chcesz usunąć plik: localizzata.
        /// </summary>
        internal static string Restore1 {
            get {
                return ResourceManager.GetString("Restore1", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Pamiętaj aby przywrócić kopię zapasową twoich ustawień i zmiennych rejestru localizzata.
        /// </summary>
        internal static string Restore2 {
            get {
                return ResourceManager.GetString("Restore2", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Instalacja loggera localizzata.
        /// </summary>
        internal static string Restore3 {
            get {
                return ResourceManager.GetString("Restore3", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Instalacja programu localizzata.
        /// </summary>
        internal static string Restore4 {
            get {
                return ResourceManager.GetString("Restore4", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Rozpakowuję plik localizzata.
        /// </summary>
        internal static string Restore5 {
            get {
                return ResourceManager.GetString("Restore5", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Logger pod ścieżka {0} nie znaleziony localizzata.
        /// </summary>
        internal static string RestoreConfiguration {
            get {
                return ResourceManager.GetString("RestoreConfiguration", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Baza danych localizzata.
        /// </summary>
        internal static string RestoreDB {
            get {
                return ResourceManager.GetString("RestoreDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Wybierz plik do przywrócenia localizzata.
        /// </summary>
        internal static string RestoreNoSel {
            get {
                return ResourceManager.GetString("RestoreNoSel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Wybierz folder bazy danych localizzata.
        /// </summary>
        internal static string SelFolderDB {
            get {
                return ResourceManager.GetString("SelFolderDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Wybierz ścieżkę obrazióKS localizzata.
        /// </summary>
        internal static string SelFolderQslImage {
            get {
                return ResourceManager.GetString("SelFolderQslImage", resourceCulture);
            }
        }
    }
}
