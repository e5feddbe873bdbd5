namespace My.Resources {
    using System.Globalization;
    
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal class ResourceFR {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        internal ResourceFR() {
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("BackupRestore.ResourceFR", typeof(ResourceFR).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        internal static string Backup1 {
            get {
                return ResourceManager.GetString("Backup1", resourceCulture);
            }
        }
        
        internal static string Backup10 {
            get {
                return ResourceManager.GetString("Backup10", resourceCulture);
            }
        }
        
        internal static string Backup11 {
            get {
                return ResourceManager.GetString("Backup11", resourceCulture);
            }
        }
        
        internal static string Backup12 {
            get {
                return ResourceManager.GetString("Backup12", resourceCulture);
            }
        }
        
        internal static string Backup13 {
            get {
                return ResourceManager.GetString("Backup13", resourceCulture);
            }
        }
        
        internal static string Backup14 {
            get {
                return ResourceManager.GetString("Backup14", resourceCulture);
            }
        }
        
        internal static string Backup15 {
            get {
                return ResourceManager.GetString("Backup15", resourceCulture);
            }
        }
        
        internal static string Backup16 {
            get {
                return ResourceManager.GetString("Backup16", resourceCulture);
            }
        }
        
        internal static string Backup17 {
            get {
                return ResourceManager.GetString("Backup17", resourceCulture);
            }
        }
        
        internal static string Backup2 {
            get {
                return ResourceManager.GetString("Backup2", resourceCulture);
            }
        }
        
        internal static string Backup3 {
            get {
                return ResourceManager.GetString("Backup3", resourceCulture);
            }
        }
        
        internal static string Backup4 {
            get {
                return ResourceManager.GetString("Backup4", resourceCulture);
            }
        }
        
        internal static string Backup5 {
            get {
                return ResourceManager.GetString("Backup5", resourceCulture);
            }
        }
        
        internal static string Backup6 {
            get {
                return ResourceManager.GetString("Backup6", resourceCulture);
            }
        }
        
        internal static string Backup7 {
            get {
                return ResourceManager.GetString("Backup7", resourceCulture);
            }
        }
        
        internal static string Backup8 {
            get {
                return ResourceManager.GetString("Backup8", resourceCulture);
            }
        }
        
        internal static string Backup9 {
            get {
                return ResourceManager.GetString("Backup9", resourceCulture);
            }
        }
        
        internal static string ElaborabtnMove {
            get {
                return ResourceManager.GetString("ElaborabtnMove", resourceCulture);
            }
        }
        
        internal static string ElaborabtnRecovery {
            get {
                return ResourceManager.GetString("ElaborabtnRecovery", resourceCulture);
            }
        }
        
        internal static string ElaborabtnSelezionaDati {
            get {
                return ResourceManager.GetString("ElaborabtnSelezionaDati", resourceCulture);
            }
        }
        
        internal static string ElaboraCartellaAttuale {
            get {
                return ResourceManager.GetString("ElaboraCartellaAttuale", resourceCulture);
            }
        }
        
        internal static string ElaboraChiudere {
            get {
                return ResourceManager.GetString("ElaboraChiudere", resourceCulture);
            }
        }
        
        internal static string ElaboraChiudiBBLogger {
            get {
                return ResourceManager.GetString("ElaboraChiudiBBLogger", resourceCulture);
            }
        }
        
        internal static string ElaboraConfermaPercorsoDati {
            get {
                return ResourceManager.GetString("ElaboraConfermaPercorsoDati", resourceCulture);
            }
        }
        
        internal static string ElaboraConfermaResetWinPos {
            get {
                return ResourceManager.GetString("ElaboraConfermaResetWinPos", resourceCulture);
            }
        }
        
        internal static string ElaboraCreaDB {
            get {
                return ResourceManager.GetString("ElaboraCreaDB", resourceCulture);
            }
        }
        
        internal static string ElaboraEsisteDB {
            get {
                return ResourceManager.GetString("ElaboraEsisteDB", resourceCulture);
            }
        }
        
        internal static string ElaboraEsisteQSLImage {
            get {
                return ResourceManager.GetString("ElaboraEsisteQSLImage", resourceCulture);
            }
        }
        
        internal static string ElaboraNoDatabase {
            get {
                return ResourceManager.GetString("ElaboraNoDatabase", resourceCulture);
            }
        }

        internal static string ElaboraNoDB
        {
          get
          {
            return ResourceManager.GetString(nameof (ElaboraNoDB), resourceCulture);
          }
        }

        internal static string ElaboraNuovaCartellaDati {
            get {
                return ResourceManager.GetString("ElaboraNuovaCartellaDati", resourceCulture);
            }
        }
        
        internal static string ElaboraOK {
            get {
                return ResourceManager.GetString("ElaboraOK", resourceCulture);
            }
        }
        
        internal static string ElaboraResetWinPos {
            get {
                return ResourceManager.GetString("ElaboraResetWinPos", resourceCulture);
            }
        }
        
        internal static string ElaboraResetWinPosOk {
            get {
                return ResourceManager.GetString("ElaboraResetWinPosOk", resourceCulture);
            }
        }
        
        internal static string ElaboraSelezionaCartellaDati {
            get {
                return ResourceManager.GetString("ElaboraSelezionaCartellaDati", resourceCulture);
            }
        }
        
        internal static string ElaboraSelezionaDB {
            get {
                return ResourceManager.GetString("ElaboraSelezionaDB", resourceCulture);
            }
        }
        
        internal static string ElaboraStartBBLogger {
            get {
                return ResourceManager.GetString("ElaboraStartBBLogger", resourceCulture);
            }
        }
        
        internal static string labelPathDB {
            get {
                return ResourceManager.GetString("labelPathDB", resourceCulture);
            }
        }
        
        internal static string lblTieniBackup {
            get {
                return ResourceManager.GetString("lblTieniBackup", resourceCulture);
            }
        }
        
        internal static string lblTieniBackup2 {
            get {
                return ResourceManager.GetString("lblTieniBackup2", resourceCulture);
            }
        }
        
        internal static string NoFolderDB {
            get {
                return ResourceManager.GetString("NoFolderDB", resourceCulture);
            }
        }
        
        internal static string NoFolderRoot {
            get {
                return ResourceManager.GetString("NoFolderRoot", resourceCulture);
            }
        }
        
        internal static string optQslImage {
            get {
                return ResourceManager.GetString("optQslImage", resourceCulture);
            }
        }
        
        internal static string Programma {
            get {
                return ResourceManager.GetString("Programma", resourceCulture);
            }
        }
        
        internal static string Restore1 {
            get {
                return ResourceManager.GetString("Restore1", resourceCulture);
            }
        }
        
        internal static string Restore2 {
            get {
                return ResourceManager.GetString("Restore2", resourceCulture);
            }
        }
        
        internal static string Restore3 {
            get {
                return ResourceManager.GetString("Restore3", resourceCulture);
            }
        }
        
        internal static string Restore4 {
            get {
                return ResourceManager.GetString("Restore4", resourceCulture);
            }
        }
        
        internal static string Restore5 {
            get {
                return ResourceManager.GetString("Restore5", resourceCulture);
            }
        }
        
        internal static string RestoreConfiguration {
            get {
                return ResourceManager.GetString("RestoreConfiguration", resourceCulture);
            }
        }
        
        internal static string RestoreDB {
            get {
                return ResourceManager.GetString("RestoreDB", resourceCulture);
            }
        }
        
        internal static string RestoreNoSel {
            get {
                return ResourceManager.GetString("RestoreNoSel", resourceCulture);
            }
        }
        
        internal static string SelFolderDB {
            get {
                return ResourceManager.GetString("SelFolderDB", resourceCulture);
            }
        }
        
        internal static string SelFolderQslImage {
            get {
                return ResourceManager.GetString("SelFolderQslImage", resourceCulture);
            }
        }
    }
}
