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
    internal class ResourceSP {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal ResourceSP() {
        }
        
        /// <summary>
        ///   Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("BackupRestore.ResourceSP", typeof(ResourceSP).Assembly);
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
        ///   Ricerca una stringa archivo localizzata.
        /// </summary>
        internal static string Backup10 {
            get {
                return ResourceManager.GetString("Backup10", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Procesamiento terminado con éxito Se puede salir localizzata.
        /// </summary>
        internal static string Backup11 {
            get {
                return ResourceManager.GetString("Backup11", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Procesamiento terminado con éxito su backup es en {0} formato localizzata.
        /// </summary>
        internal static string Backup12 {
            get {
                return ResourceManager.GetString("Backup12", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Procesamiento terminado con errores archivo de copia no creada, ver LOG localizzata.
        /// </summary>
        internal static string Backup13 {
            get {
                return ResourceManager.GetString("Backup13", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa  En el procesamiento de la base de datos localizzata.
        /// </summary>
        internal static string Backup14 {
            get {
                return ResourceManager.GetString("Backup14", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Procesamiento interrumpido por el usuario localizzata.
        /// </summary>
        internal static string Backup15 {
            get {
                return ResourceManager.GetString("Backup15", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa  Inicio del procesamiento localizzata.
        /// </summary>
        internal static string Backup16 {
            get {
                return ResourceManager.GetString("Backup16", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Para actuvar el boton de inicio espere 1 minuto localizzata.
        /// </summary>
        internal static string Backup17 {
            get {
                return ResourceManager.GetString("Backup17", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Ruta de partida no encontrada localizzata.
        /// </summary>
        internal static string Backup2 {
            get {
                return ResourceManager.GetString("Backup2", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa La ruta de su base de datos es INCORRECTA! localizzata.
        /// </summary>
        internal static string Backup3 {
            get {
                return ResourceManager.GetString("Backup3", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa La ruta de su backup es INCORRECTA! localizzata.
        /// </summary>
        internal static string Backup4 {
            get {
                return ResourceManager.GetString("Backup4", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Tabla: clave localizzata.
        /// </summary>
        internal static string Backup5 {
            get {
                return ResourceManager.GetString("Backup5", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa La clave primaria no comienza con ADIF localizzata.
        /// </summary>
        internal static string Backup6 {
            get {
                return ResourceManager.GetString("Backup6", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa  Copia de seguridad semaforo localizzata.
        /// </summary>
        internal static string Backup7 {
            get {
                return ResourceManager.GetString("Backup7", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Procesamiento terminado con errores Seleccione una ruta diferente localizzata.
        /// </summary>
        internal static string Backup8 {
            get {
                return ResourceManager.GetString("Backup8", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Corrija las anomalías e intentelo de nuevo localizzata.
        /// </summary>
        internal static string Backup9 {
            get {
                return ResourceManager.GetString("Backup9", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa &lt;Mover QSL Image localizzata.
        /// </summary>
        internal static string ElaborabtnMove {
            get {
                return ResourceManager.GetString("ElaborabtnMove", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Arreglar archivo base de datos localizzata.
        /// </summary>
        internal static string ElaborabtnRecovery {
            get {
                return ResourceManager.GetString("ElaborabtnRecovery", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Actualizar ruta base de datos localizzata.
        /// </summary>
        internal static string ElaborabtnSelezionaDati {
            get {
                return ResourceManager.GetString("ElaborabtnSelezionaDati", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Su a ruta de datos actual es localizzata.
        /// </summary>
        internal static string ElaboraCartellaAttuale {
            get {
                return ResourceManager.GetString("ElaboraCartellaAttuale", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Cerrar localizzata.
        /// </summary>
        internal static string ElaboraChiudere {
            get {
                return ResourceManager.GetString("ElaboraChiudere", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Procesamiento interrumpido por el usuario localizzata.
        /// </summary>
        internal static string ElaboraChiudiBBLogger {
            get {
                return ResourceManager.GetString("ElaboraChiudiBBLogger", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa ¿Confirma la ruta de datos actual? localizzata.
        /// </summary>
        internal static string ElaboraConfermaPercorsoDati {
            get {
                return ResourceManager.GetString("ElaboraConfermaPercorsoDati", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa ¿Confirma restablecer el tamaño y la posición de las ventanas localizzata.
        /// </summary>
        internal static string ElaboraConfermaResetWinPos {
            get {
                return ResourceManager.GetString("ElaboraConfermaResetWinPos", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Crear base de datos si no existe localizzata.
        /// </summary>
        internal static string ElaboraCreaDB {
            get {
                return ResourceManager.GetString("ElaboraCreaDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa La base de datos es siempre en .l64 localizzata.
        /// </summary>
        internal static string ElaboraEsisteDB {
            get {
                return ResourceManager.GetString("ElaboraEsisteDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa La ruta de imágenes contiene ya un COLLECTION_JPG localizzata.
        /// </summary>
        internal static string ElaboraEsisteQSLImage {
            get {
                return ResourceManager.GetString("ElaboraEsisteQSLImage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa La ruta seleccionada NO contiene su base de datos ¿Está seguro que es correcta?. localizzata.
        /// </summary>
        internal static string ElaboraNoDatabase {
            get {
                return ResourceManager.GetString("ElaboraNoDatabase", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa ¿Confirma usar la base de datos actual? localizzata.
        /// </summary>
        internal static string ElaboraNoDB {
            get {
                return ResourceManager.GetString("ElaboraNoDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Atención, la ruta NO contiene el archivo que contiene su backup. Parece ser vacío localizzata.
        /// </summary>
        internal static string ElaboraNuovaCartellaDati {
            get {
                return ResourceManager.GetString("ElaboraNuovaCartellaDati", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa ACEPTAR localizzata.
        /// </summary>
        internal static string ElaboraOK {
            get {
                return ResourceManager.GetString("ElaboraOK", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa ¿Desea restaurar las posiciones y tamaños de las ventanas? localizzata.
        /// </summary>
        internal static string ElaboraResetWinPos {
            get {
                return ResourceManager.GetString("ElaboraResetWinPos", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa La restauración se llevará a cabo en el próximo inicio localizzata.
        /// </summary>
        internal static string ElaboraResetWinPosOk {
            get {
                return ResourceManager.GetString("ElaboraResetWinPosOk", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Seleccione la ruta de los datos localizzata.
        /// </summary>
        internal static string ElaboraSelezionaCartellaDati {
            get {
                return ResourceManager.GetString("ElaboraSelezionaCartellaDati", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa No seleccionó su base de datos, la ruta por defecto es: &lt;{0}&gt; localizzata.
        /// </summary>
        internal static string ElaboraSelezionaDB {
            get {
                return ResourceManager.GetString("ElaboraSelezionaDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Espere el inicio del logger localizzata.
        /// </summary>
        internal static string ElaboraStartBBLogger {
            get {
                return ResourceManager.GetString("ElaboraStartBBLogger", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Ruta y nombre base de datos localizzata.
        /// </summary>
        internal static string labelPathDB {
            get {
                return ResourceManager.GetString("labelPathDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Mantenga copias de respaldo locales de orígenes de datos de registrohistorial localizzata.
        /// </summary>
        internal static string lblTieniBackup {
            get {
                return ResourceManager.GetString("lblTieniBackup", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa lblTieniBackup2 localizzata.
        /// </summary>
        internal static string lblTieniBackup2 {
            get {
                return ResourceManager.GetString("lblTieniBackup2", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa la ruta no existe localizzata.
        /// </summary>
        internal static string NoFolderDB {
            get {
                return ResourceManager.GetString("NoFolderDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa No encuentro la ruta de datos localizzata.
        /// </summary>
        internal static string NoFolderRoot {
            get {
                return ResourceManager.GetString("NoFolderRoot", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Ruta de las imágenes localizzata.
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
        ///   Ricerca una stringa ¿Está seguro de que desea eliminar el archivo localizzata.
        /// </summary>
        internal static string Restore1 {
            get {
                return ResourceManager.GetString("Restore1", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Recuerde restaurar la copia de seguridad de sus configuraciones y registro variables localizzata.
        /// </summary>
        internal static string Restore2 {
            get {
                return ResourceManager.GetString("Restore2", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Instalación del logger localizzata.
        /// </summary>
        internal static string Restore3 {
            get {
                return ResourceManager.GetString("Restore3", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Instalación del programa localizzata.
        /// </summary>
        internal static string Restore4 {
            get {
                return ResourceManager.GetString("Restore4", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Extracción de archivo localizzata.
        /// </summary>
        internal static string Restore5 {
            get {
                return ResourceManager.GetString("Restore5", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa La ruta {0} NO se encuentra el logger localizzata.
        /// </summary>
        internal static string RestoreConfiguration {
            get {
                return ResourceManager.GetString("RestoreConfiguration", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Base de datos. localizzata.
        /// </summary>
        internal static string RestoreDB {
            get {
                return ResourceManager.GetString("RestoreDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Seleccione el archivo que desea recuperar localizzata.
        /// </summary>
        internal static string RestoreNoSel {
            get {
                return ResourceManager.GetString("RestoreNoSel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Seleccione la carpeta de la base de datos localizzata.
        /// </summary>
        internal static string SelFolderDB {
            get {
                return ResourceManager.GetString("SelFolderDB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Ricerca una stringa Seleccione la carpeta de imágenes localizzata.
        /// </summary>
        internal static string SelFolderQslImage {
            get {
                return ResourceManager.GetString("SelFolderQslImage", resourceCulture);
            }
        }
    }
}
