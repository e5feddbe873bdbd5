Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class ResourceGE
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("BBlogger.ResourceGE", GetType(ResourceGE).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property _String() As String
            Get
                Return ResourceManager.GetString("String", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AbbonamentoQRZ() As String
            Get
                Return ResourceManager.GetString("AbbonamentoQRZ", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Btnannulla() As String
            Get
                Return ResourceManager.GetString("Btnannulla", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BtnSaveNoClr() As String
            Get
                Return ResourceManager.GetString("BtnSaveNoClr", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CheckDBRun() As String
            Get
                Return ResourceManager.GetString("CheckDBRun", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EmailInviataErrore() As String
            Get
                Return ResourceManager.GetString("EmailInviataErrore", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EmailInviataOK() As String
            Get
                Return ResourceManager.GetString("EmailInviataOK", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EnableInternet() As String
            Get
                Return ResourceManager.GetString("EnableInternet", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrNoDB() As String
            Get
                Return ResourceManager.GetString("ErrNoDB", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErroreInvioUDP() As String
            Get
                Return ResourceManager.GetString("ErroreInvioUDP", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorUpload() As String
            Get
                Return ResourceManager.GetString("ErrorUpload", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FiltroCampi() As String
            Get
                Return ResourceManager.GetString("FiltroCampi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Formato() As String
            Get
                Return ResourceManager.GetString("Formato", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FormLogColumns() As String
            Get
                Return ResourceManager.GetString("FormLogColumns", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GMailTips() As String
            Get
                Return ResourceManager.GetString("GMailTips", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Lingua() As String
            Get
                Return ResourceManager.GetString("Lingua", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LoTWNoTQ8() As String
            Get
                Return ResourceManager.GetString("LoTWNoTQ8", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LoTWTqslExe() As String
            Get
                Return ResourceManager.GetString("LoTWTqslExe", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ManagerSuQRZ() As String
            Get
                Return ResourceManager.GetString("ManagerSuQRZ", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ManagerSuQrzNoCall() As String
            Get
                Return ResourceManager.GetString("ManagerSuQrzNoCall", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MenuStampe() As String
            Get
                Return ResourceManager.GetString("MenuStampe", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg1importadif() As String
            Get
                Return ResourceManager.GetString("Msg1importadif", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg2importadif() As String
            Get
                Return ResourceManager.GetString("Msg2importadif", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg3importadif() As String
            Get
                Return ResourceManager.GetString("Msg3importadif", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgAddNewDxcc() As String
            Get
                Return ResourceManager.GetString("MsgAddNewDxcc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgCallFieldEmpty() As String
            Get
                Return ResourceManager.GetString("MsgCallFieldEmpty", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgCreateNewLog() As String
            Get
                Return ResourceManager.GetString("MsgCreateNewLog", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgDataNonValidaaward() As String
            Get
                Return ResourceManager.GetString("MsgDataNonValidaaward", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgDataNOsaved() As String
            Get
                Return ResourceManager.GetString("MsgDataNOsaved", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgDatasavedOK() As String
            Get
                Return ResourceManager.GetString("MsgDatasavedOK", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgDeleteLog() As String
            Get
                Return ResourceManager.GetString("MsgDeleteLog", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgDeleteQslImage() As String
            Get
                Return ResourceManager.GetString("MsgDeleteQslImage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgDeleteQso() As String
            Get
                Return ResourceManager.GetString("MsgDeleteQso", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgDeleteQsos() As String
            Get
                Return ResourceManager.GetString("MsgDeleteQsos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msgdeluser() As String
            Get
                Return ResourceManager.GetString("Msgdeluser", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgdeluserConfirm() As String
            Get
                Return ResourceManager.GetString("MsgdeluserConfirm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgExportSuccess() As String
            Get
                Return ResourceManager.GetString("MsgExportSuccess", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msgfilecontiene() As String
            Get
                Return ResourceManager.GetString("Msgfilecontiene", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgInsertRef() As String
            Get
                Return ResourceManager.GetString("MsgInsertRef", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgLogCreateok() As String
            Get
                Return ResourceManager.GetString("MsgLogCreateok", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgLogDuplicate() As String
            Get
                Return ResourceManager.GetString("MsgLogDuplicate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgLogUpdatecomment() As String
            Get
                Return ResourceManager.GetString("MsgLogUpdatecomment", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgLogUpdateOk() As String
            Get
                Return ResourceManager.GetString("MsgLogUpdateOk", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgMancaCall() As String
            Get
                Return ResourceManager.GetString("MsgMancaCall", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgNoFileName() As String
            Get
                Return ResourceManager.GetString("MsgNoFileName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgNofiltered() As String
            Get
                Return ResourceManager.GetString("MsgNofiltered", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgNoInternet() As String
            Get
                Return ResourceManager.GetString("MsgNoInternet", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgNoQsoselected() As String
            Get
                Return ResourceManager.GetString("MsgNoQsoselected", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgNoRete() As String
            Get
                Return ResourceManager.GetString("MsgNoRete", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgNotPrintedEconomy() As String
            Get
                Return ResourceManager.GetString("MsgNotPrintedEconomy", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgNoValidAdif() As String
            Get
                Return ResourceManager.GetString("MsgNoValidAdif", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgPrintlabel1() As String
            Get
                Return ResourceManager.GetString("MsgPrintlabel1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgQsoNotPrinted() As String
            Get
                Return ResourceManager.GetString("MsgQsoNotPrinted", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgQsoselected() As String
            Get
                Return ResourceManager.GetString("MsgQsoselected", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgStampeqsl() As String
            Get
                Return ResourceManager.GetString("MsgStampeqsl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgUpdateqslprinted() As String
            Get
                Return ResourceManager.GetString("MsgUpdateqslprinted", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NoCAT() As String
            Get
                Return ResourceManager.GetString("NoCAT", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NomeLogFiltrato() As String
            Get
                Return ResourceManager.GetString("NomeLogFiltrato", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NoMyWWL() As String
            Get
                Return ResourceManager.GetString("NoMyWWL", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NuovoAward() As String
            Get
                Return ResourceManager.GetString("NuovoAward", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OptNoCallbook() As String
            Get
                Return ResourceManager.GetString("OptNoCallbook", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OptQrz() As String
            Get
                Return ResourceManager.GetString("OptQrz", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OptWorld() As String
            Get
                Return ResourceManager.GetString("OptWorld", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestDelay() As String
            Get
                Return ResourceManager.GetString("QARTestDelay", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestEliminaQSO() As String
            Get
                Return ResourceManager.GetString("QARTestEliminaQSO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestEQsl() As String
            Get
                Return ResourceManager.GetString("QARTestEQsl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestErrCreaTable() As String
            Get
                Return ResourceManager.GetString("QARTestErrCreaTable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestErrDB() As String
            Get
                Return ResourceManager.GetString("QARTestErrDB", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestErrWrite() As String
            Get
                Return ResourceManager.GetString("QARTestErrWrite", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestFermaTutto() As String
            Get
                Return ResourceManager.GetString("QARTestFermaTutto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestFindCallbook() As String
            Get
                Return ResourceManager.GetString("QARTestFindCallbook", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestInizio() As String
            Get
                Return ResourceManager.GetString("QARTestInizio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestLoadFull() As String
            Get
                Return ResourceManager.GetString("QARTestLoadFull", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestNoSalvato() As String
            Get
                Return ResourceManager.GetString("QARTestNoSalvato", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestPort() As String
            Get
                Return ResourceManager.GetString("QARTestPort", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestRx() As String
            Get
                Return ResourceManager.GetString("QARTestRx", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestSalva() As String
            Get
                Return ResourceManager.GetString("QARTestSalva", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestSalvaContestName() As String
            Get
                Return ResourceManager.GetString("QARTestSalvaContestName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestSalvatoDaVerificare() As String
            Get
                Return ResourceManager.GetString("QARTestSalvatoDaVerificare", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestSendOnLine() As String
            Get
                Return ResourceManager.GetString("QARTestSendOnLine", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestStart() As String
            Get
                Return ResourceManager.GetString("QARTestStart", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestStarted() As String
            Get
                Return ResourceManager.GetString("QARTestStarted", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestStop() As String
            Get
                Return ResourceManager.GetString("QARTestStop", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestStopped() As String
            Get
                Return ResourceManager.GetString("QARTestStopped", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QARTestSvuotaBuffer() As String
            Get
                Return ResourceManager.GetString("QARTestSvuotaBuffer", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLBufferTool() As String
            Get
                Return ResourceManager.GetString("QSLBufferTool", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLByEmailErrCorpo() As String
            Get
                Return ResourceManager.GetString("QSLByEmailErrCorpo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLByEmailErrDest() As String
            Get
                Return ResourceManager.GetString("QSLByEmailErrDest", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLByEmailQslSentOK() As String
            Get
                Return ResourceManager.GetString("QSLByEmailQslSentOK", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLEmailCaricaImmagine() As String
            Get
                Return ResourceManager.GetString("QSLEmailCaricaImmagine", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLEmailInvia() As String
            Get
                Return ResourceManager.GetString("QSLEmailInvia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLEmailInviataMaErrDB() As String
            Get
                Return ResourceManager.GetString("QSLEmailInviataMaErrDB", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLEmailSalvaQSL() As String
            Get
                Return ResourceManager.GetString("QSLEmailSalvaQSL", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLEmailVisualizza() As String
            Get
                Return ResourceManager.GetString("QSLEmailVisualizza", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QslImage1() As String
            Get
                Return ResourceManager.GetString("QslImage1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QslImageDel() As String
            Get
                Return ResourceManager.GetString("QslImageDel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QslImageLoad() As String
            Get
                Return ResourceManager.GetString("QslImageLoad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QslImageNr() As String
            Get
                Return ResourceManager.GetString("QslImageNr", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QslImagePrint() As String
            Get
                Return ResourceManager.GetString("QslImagePrint", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLImgeFile() As String
            Get
                Return ResourceManager.GetString("QSLImgeFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLImgeFile1() As String
            Get
                Return ResourceManager.GetString("QSLImgeFile1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLInviaA() As String
            Get
                Return ResourceManager.GetString("QSLInviaA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLInviaPerEmail() As String
            Get
                Return ResourceManager.GetString("QSLInviaPerEmail", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLInviataIl() As String
            Get
                Return ResourceManager.GetString("QSLInviataIl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLMyCall() As String
            Get
                Return ResourceManager.GetString("QSLMyCall", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLMyData() As String
            Get
                Return ResourceManager.GetString("QSLMyData", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLNoteCorpo() As String
            Get
                Return ResourceManager.GetString("QSLNoteCorpo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLNoteQSO() As String
            Get
                Return ResourceManager.GetString("QSLNoteQSO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLSalva() As String
            Get
                Return ResourceManager.GetString("QSLSalva", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLSalvata() As String
            Get
                Return ResourceManager.GetString("QSLSalvata", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QSLSelezionaTitolo() As String
            Get
                Return ResourceManager.GetString("QSLSelezionaTitolo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Rotore() As String
            Get
                Return ResourceManager.GetString("Rotore", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Salvato() As String
            Get
                Return ResourceManager.GetString("Salvato", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SetYToQslS() As String
            Get
                Return ResourceManager.GetString("SetYToQslS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SetYToQslS1() As String
            Get
                Return ResourceManager.GetString("SetYToQslS1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Str_accreditate() As String
            Get
                Return ResourceManager.GetString("Str_accreditate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Str_Collegati() As String
            Get
                Return ResourceManager.GetString("Str_Collegati", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Str_Confermati() As String
            Get
                Return ResourceManager.GetString("Str_Confermati", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Str_nonaccreditate() As String
            Get
                Return ResourceManager.GetString("Str_nonaccreditate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Str_nonaccreditati() As String
            Get
                Return ResourceManager.GetString("Str_nonaccreditati", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Str_noncollegati() As String
            Get
                Return ResourceManager.GetString("Str_noncollegati", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Str_NonConfermati() As String
            Get
                Return ResourceManager.GetString("Str_NonConfermati", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Str_RefCollegate() As String
            Get
                Return ResourceManager.GetString("Str_RefCollegate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Str_RefConfermate() As String
            Get
                Return ResourceManager.GetString("Str_RefConfermate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Str_RefNonCollegate() As String
            Get
                Return ResourceManager.GetString("Str_RefNonCollegate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Str_RefNonConfermate() As String
            Get
                Return ResourceManager.GetString("Str_RefNonConfermate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Str_Sheet() As String
            Get
                Return ResourceManager.GetString("Str_Sheet", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Str_Sheets() As String
            Get
                Return ResourceManager.GetString("Str_Sheets", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Str_WichLog() As String
            Get
                Return ResourceManager.GetString("Str_WichLog", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrAccreditare() As String
            Get
                Return ResourceManager.GetString("StrAccreditare", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrAggFilecompletato() As String
            Get
                Return ResourceManager.GetString("StrAggFilecompletato", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Straggiunte() As String
            Get
                Return ResourceManager.GetString("Straggiunte", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrDownIncorso() As String
            Get
                Return ResourceManager.GetString("StrDownIncorso", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrDownloadCompl() As String
            Get
                Return ResourceManager.GetString("StrDownloadCompl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrEliminaRef() As String
            Get
                Return ResourceManager.GetString("StrEliminaRef", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrIncorrectcode() As String
            Get
                Return ResourceManager.GetString("StrIncorrectcode", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String1() As String
            Get
                Return ResourceManager.GetString("String1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String10() As String
            Get
                Return ResourceManager.GetString("String10", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String100() As String
            Get
                Return ResourceManager.GetString("String100", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String101() As String
            Get
                Return ResourceManager.GetString("String101", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String102() As String
            Get
                Return ResourceManager.GetString("String102", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String103() As String
            Get
                Return ResourceManager.GetString("String103", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String104() As String
            Get
                Return ResourceManager.GetString("String104", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String105() As String
            Get
                Return ResourceManager.GetString("String105", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String106() As String
            Get
                Return ResourceManager.GetString("String106", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String107() As String
            Get
                Return ResourceManager.GetString("String107", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String108() As String
            Get
                Return ResourceManager.GetString("String108", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String109() As String
            Get
                Return ResourceManager.GetString("String109", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String11() As String
            Get
                Return ResourceManager.GetString("String11", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String110() As String
            Get
                Return ResourceManager.GetString("String110", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String111() As String
            Get
                Return ResourceManager.GetString("String111", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String112() As String
            Get
                Return ResourceManager.GetString("String112", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String113() As String
            Get
                Return ResourceManager.GetString("String113", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String114() As String
            Get
                Return ResourceManager.GetString("String114", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String115() As String
            Get
                Return ResourceManager.GetString("String115", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String116() As String
            Get
                Return ResourceManager.GetString("String116", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String117() As String
            Get
                Return ResourceManager.GetString("String117", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String118() As String
            Get
                Return ResourceManager.GetString("String118", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String119() As String
            Get
                Return ResourceManager.GetString("String119", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String12() As String
            Get
                Return ResourceManager.GetString("String12", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String120() As String
            Get
                Return ResourceManager.GetString("String120", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String121() As String
            Get
                Return ResourceManager.GetString("String121", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String122() As String
            Get
                Return ResourceManager.GetString("String122", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String123() As String
            Get
                Return ResourceManager.GetString("String123", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String124() As String
            Get
                Return ResourceManager.GetString("String124", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String125() As String
            Get
                Return ResourceManager.GetString("String125", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String126() As String
            Get
                Return ResourceManager.GetString("String126", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String127() As String
            Get
                Return ResourceManager.GetString("String127", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String128() As String
            Get
                Return ResourceManager.GetString("String128", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String129() As String
            Get
                Return ResourceManager.GetString("String129", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String13() As String
            Get
                Return ResourceManager.GetString("String13", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String130() As String
            Get
                Return ResourceManager.GetString("String130", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String131() As String
            Get
                Return ResourceManager.GetString("String131", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String132() As String
            Get
                Return ResourceManager.GetString("String132", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String133() As String
            Get
                Return ResourceManager.GetString("String133", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String134() As String
            Get
                Return ResourceManager.GetString("String134", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String135() As String
            Get
                Return ResourceManager.GetString("String135", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String136() As String
            Get
                Return ResourceManager.GetString("String136", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String137() As String
            Get
                Return ResourceManager.GetString("String137", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String138() As String
            Get
                Return ResourceManager.GetString("String138", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String139() As String
            Get
                Return ResourceManager.GetString("String139", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String14() As String
            Get
                Return ResourceManager.GetString("String14", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String140() As String
            Get
                Return ResourceManager.GetString("String140", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String141() As String
            Get
                Return ResourceManager.GetString("String141", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String142() As String
            Get
                Return ResourceManager.GetString("String142", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String143() As String
            Get
                Return ResourceManager.GetString("String143", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String144() As String
            Get
                Return ResourceManager.GetString("String144", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String145() As String
            Get
                Return ResourceManager.GetString("String145", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String146() As String
            Get
                Return ResourceManager.GetString("String146", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String147() As String
            Get
                Return ResourceManager.GetString("String147", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String148() As String
            Get
                Return ResourceManager.GetString("String148", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String149() As String
            Get
                Return ResourceManager.GetString("String149", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String15() As String
            Get
                Return ResourceManager.GetString("String15", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String150() As String
            Get
                Return ResourceManager.GetString("String150", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String151() As String
            Get
                Return ResourceManager.GetString("String151", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String152() As String
            Get
                Return ResourceManager.GetString("String152", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String153() As String
            Get
                Return ResourceManager.GetString("String153", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String154() As String
            Get
                Return ResourceManager.GetString("String154", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String155() As String
            Get
                Return ResourceManager.GetString("String155", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String156() As String
            Get
                Return ResourceManager.GetString("String156", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String157() As String
            Get
                Return ResourceManager.GetString("String157", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String158() As String
            Get
                Return ResourceManager.GetString("String158", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String159() As String
            Get
                Return ResourceManager.GetString("String159", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String16() As String
            Get
                Return ResourceManager.GetString("String16", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String160() As String
            Get
                Return ResourceManager.GetString("String160", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String161() As String
            Get
                Return ResourceManager.GetString("String161", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String162() As String
            Get
                Return ResourceManager.GetString("String162", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String163() As String
            Get
                Return ResourceManager.GetString("String163", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String164() As String
            Get
                Return ResourceManager.GetString("String164", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String165() As String
            Get
                Return ResourceManager.GetString("String165", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String166() As String
            Get
                Return ResourceManager.GetString("String166", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String167() As String
            Get
                Return ResourceManager.GetString("String167", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String168() As String
            Get
                Return ResourceManager.GetString("String168", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String169() As String
            Get
                Return ResourceManager.GetString("String169", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String17() As String
            Get
                Return ResourceManager.GetString("String17", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String170() As String
            Get
                Return ResourceManager.GetString("String170", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String171() As String
            Get
                Return ResourceManager.GetString("String171", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String172() As String
            Get
                Return ResourceManager.GetString("String172", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String173() As String
            Get
                Return ResourceManager.GetString("String173", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String174() As String
            Get
                Return ResourceManager.GetString("String174", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String175() As String
            Get
                Return ResourceManager.GetString("String175", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String176() As String
            Get
                Return ResourceManager.GetString("String176", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String177() As String
            Get
                Return ResourceManager.GetString("String177", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String178() As String
            Get
                Return ResourceManager.GetString("String178", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String179() As String
            Get
                Return ResourceManager.GetString("String179", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String18() As String
            Get
                Return ResourceManager.GetString("String18", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String180() As String
            Get
                Return ResourceManager.GetString("String180", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String181() As String
            Get
                Return ResourceManager.GetString("String181", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String182() As String
            Get
                Return ResourceManager.GetString("String182", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String183() As String
            Get
                Return ResourceManager.GetString("String183", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String184() As String
            Get
                Return ResourceManager.GetString("String184", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String185() As String
            Get
                Return ResourceManager.GetString("String185", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String186() As String
            Get
                Return ResourceManager.GetString("String186", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String187() As String
            Get
                Return ResourceManager.GetString("String187", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String188() As String
            Get
                Return ResourceManager.GetString("String188", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String189() As String
            Get
                Return ResourceManager.GetString("String189", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String19() As String
            Get
                Return ResourceManager.GetString("String19", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String190() As String
            Get
                Return ResourceManager.GetString("String190", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String191() As String
            Get
                Return ResourceManager.GetString("String191", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String192() As String
            Get
                Return ResourceManager.GetString("String192", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String193() As String
            Get
                Return ResourceManager.GetString("String193", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String194() As String
            Get
                Return ResourceManager.GetString("String194", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String195() As String
            Get
                Return ResourceManager.GetString("String195", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String196() As String
            Get
                Return ResourceManager.GetString("String196", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String197() As String
            Get
                Return ResourceManager.GetString("String197", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String198() As String
            Get
                Return ResourceManager.GetString("String198", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String199() As String
            Get
                Return ResourceManager.GetString("String199", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String2() As String
            Get
                Return ResourceManager.GetString("String2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String20() As String
            Get
                Return ResourceManager.GetString("String20", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String200() As String
            Get
                Return ResourceManager.GetString("String200", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String201() As String
            Get
                Return ResourceManager.GetString("String201", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String202() As String
            Get
                Return ResourceManager.GetString("String202", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String203() As String
            Get
                Return ResourceManager.GetString("String203", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String204() As String
            Get
                Return ResourceManager.GetString("String204", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String205() As String
            Get
                Return ResourceManager.GetString("String205", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String206() As String
            Get
                Return ResourceManager.GetString("String206", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String207() As String
            Get
                Return ResourceManager.GetString("String207", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String208() As String
            Get
                Return ResourceManager.GetString("String208", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String209() As String
            Get
                Return ResourceManager.GetString("String209", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String21() As String
            Get
                Return ResourceManager.GetString("String21", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String210() As String
            Get
                Return ResourceManager.GetString("String210", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String211() As String
            Get
                Return ResourceManager.GetString("String211", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String212() As String
            Get
                Return ResourceManager.GetString("String212", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String213() As String
            Get
                Return ResourceManager.GetString("String213", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String214() As String
            Get
                Return ResourceManager.GetString("String214", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String215() As String
            Get
                Return ResourceManager.GetString("String215", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String216() As String
            Get
                Return ResourceManager.GetString("String216", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String217() As String
            Get
                Return ResourceManager.GetString("String217", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String218() As String
            Get
                Return ResourceManager.GetString("String218", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String219() As String
            Get
                Return ResourceManager.GetString("String219", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String22() As String
            Get
                Return ResourceManager.GetString("String22", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String220() As String
            Get
                Return ResourceManager.GetString("String220", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String221() As String
            Get
                Return ResourceManager.GetString("String221", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String222() As String
            Get
                Return ResourceManager.GetString("String222", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String223() As String
            Get
                Return ResourceManager.GetString("String223", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String224() As String
            Get
                Return ResourceManager.GetString("String224", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String225() As String
            Get
                Return ResourceManager.GetString("String225", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String226() As String
            Get
                Return ResourceManager.GetString("String226", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String227() As String
            Get
                Return ResourceManager.GetString("String227", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String228() As String
            Get
                Return ResourceManager.GetString("String228", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String229() As String
            Get
                Return ResourceManager.GetString("String229", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String23() As String
            Get
                Return ResourceManager.GetString("String23", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String230() As String
            Get
                Return ResourceManager.GetString("String230", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String231() As String
            Get
                Return ResourceManager.GetString("String231", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String232() As String
            Get
                Return ResourceManager.GetString("String232", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String233() As String
            Get
                Return ResourceManager.GetString("String233", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String234() As String
            Get
                Return ResourceManager.GetString("String234", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String235() As String
            Get
                Return ResourceManager.GetString("String235", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String236() As String
            Get
                Return ResourceManager.GetString("String236", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String237() As String
            Get
                Return ResourceManager.GetString("String237", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String24() As String
            Get
                Return ResourceManager.GetString("String24", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String25() As String
            Get
                Return ResourceManager.GetString("String25", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String26() As String
            Get
                Return ResourceManager.GetString("String26", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String27() As String
            Get
                Return ResourceManager.GetString("String27", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String28() As String
            Get
                Return ResourceManager.GetString("String28", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String29() As String
            Get
                Return ResourceManager.GetString("String29", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String3() As String
            Get
                Return ResourceManager.GetString("String3", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String30() As String
            Get
                Return ResourceManager.GetString("String30", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String31() As String
            Get
                Return ResourceManager.GetString("String31", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String32() As String
            Get
                Return ResourceManager.GetString("String32", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String33() As String
            Get
                Return ResourceManager.GetString("String33", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String34() As String
            Get
                Return ResourceManager.GetString("String34", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String35() As String
            Get
                Return ResourceManager.GetString("String35", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String36() As String
            Get
                Return ResourceManager.GetString("String36", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String37() As String
            Get
                Return ResourceManager.GetString("String37", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String38() As String
            Get
                Return ResourceManager.GetString("String38", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String39() As String
            Get
                Return ResourceManager.GetString("String39", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String4() As String
            Get
                Return ResourceManager.GetString("String4", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String40() As String
            Get
                Return ResourceManager.GetString("String40", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String41() As String
            Get
                Return ResourceManager.GetString("String41", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String42() As String
            Get
                Return ResourceManager.GetString("String42", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String43() As String
            Get
                Return ResourceManager.GetString("String43", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String44() As String
            Get
                Return ResourceManager.GetString("String44", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String45() As String
            Get
                Return ResourceManager.GetString("String45", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String46() As String
            Get
                Return ResourceManager.GetString("String46", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String47() As String
            Get
                Return ResourceManager.GetString("String47", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String48() As String
            Get
                Return ResourceManager.GetString("String48", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String49() As String
            Get
                Return ResourceManager.GetString("String49", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String5() As String
            Get
                Return ResourceManager.GetString("String5", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String50() As String
            Get
                Return ResourceManager.GetString("String50", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String51() As String
            Get
                Return ResourceManager.GetString("String51", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String52() As String
            Get
                Return ResourceManager.GetString("String52", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String53() As String
            Get
                Return ResourceManager.GetString("String53", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String54() As String
            Get
                Return ResourceManager.GetString("String54", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String55() As String
            Get
                Return ResourceManager.GetString("String55", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String56() As String
            Get
                Return ResourceManager.GetString("String56", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String57() As String
            Get
                Return ResourceManager.GetString("String57", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String58() As String
            Get
                Return ResourceManager.GetString("String58", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String59() As String
            Get
                Return ResourceManager.GetString("String59", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String6() As String
            Get
                Return ResourceManager.GetString("String6", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String60() As String
            Get
                Return ResourceManager.GetString("String60", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String61() As String
            Get
                Return ResourceManager.GetString("String61", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String62() As String
            Get
                Return ResourceManager.GetString("String62", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String63() As String
            Get
                Return ResourceManager.GetString("String63", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String64() As String
            Get
                Return ResourceManager.GetString("String64", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String65() As String
            Get
                Return ResourceManager.GetString("String65", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String66() As String
            Get
                Return ResourceManager.GetString("String66", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String67() As String
            Get
                Return ResourceManager.GetString("String67", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String68() As String
            Get
                Return ResourceManager.GetString("String68", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String69() As String
            Get
                Return ResourceManager.GetString("String69", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String7() As String
            Get
                Return ResourceManager.GetString("String7", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String70() As String
            Get
                Return ResourceManager.GetString("String70", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String71() As String
            Get
                Return ResourceManager.GetString("String71", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String72() As String
            Get
                Return ResourceManager.GetString("String72", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String73() As String
            Get
                Return ResourceManager.GetString("String73", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String74() As String
            Get
                Return ResourceManager.GetString("String74", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String75() As String
            Get
                Return ResourceManager.GetString("String75", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String76() As String
            Get
                Return ResourceManager.GetString("String76", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String77() As String
            Get
                Return ResourceManager.GetString("String77", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String78() As String
            Get
                Return ResourceManager.GetString("String78", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String79() As String
            Get
                Return ResourceManager.GetString("String79", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String8() As String
            Get
                Return ResourceManager.GetString("String8", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String80() As String
            Get
                Return ResourceManager.GetString("String80", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String81() As String
            Get
                Return ResourceManager.GetString("String81", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String82() As String
            Get
                Return ResourceManager.GetString("String82", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String83() As String
            Get
                Return ResourceManager.GetString("String83", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String84() As String
            Get
                Return ResourceManager.GetString("String84", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String85() As String
            Get
                Return ResourceManager.GetString("String85", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String86() As String
            Get
                Return ResourceManager.GetString("String86", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String87() As String
            Get
                Return ResourceManager.GetString("String87", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String88() As String
            Get
                Return ResourceManager.GetString("String88", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String89() As String
            Get
                Return ResourceManager.GetString("String89", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String9() As String
            Get
                Return ResourceManager.GetString("String9", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String90() As String
            Get
                Return ResourceManager.GetString("String90", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String91() As String
            Get
                Return ResourceManager.GetString("String91", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String92() As String
            Get
                Return ResourceManager.GetString("String92", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String93() As String
            Get
                Return ResourceManager.GetString("String93", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String94() As String
            Get
                Return ResourceManager.GetString("String94", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String95() As String
            Get
                Return ResourceManager.GetString("String95", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String96() As String
            Get
                Return ResourceManager.GetString("String96", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String97() As String
            Get
                Return ResourceManager.GetString("String97", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String98() As String
            Get
                Return ResourceManager.GetString("String98", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String99() As String
            Get
                Return ResourceManager.GetString("String99", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StringErroriAdif() As String
            Get
                Return ResourceManager.GetString("StringErroriAdif", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StringFineProcesso() As String
            Get
                Return ResourceManager.GetString("StringFineProcesso", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StringFound() As String
            Get
                Return ResourceManager.GetString("StringFound", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StringModifica() As String
            Get
                Return ResourceManager.GetString("StringModifica", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StringNessunqso() As String
            Get
                Return ResourceManager.GetString("StringNessunqso", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StringNoFound() As String
            Get
                Return ResourceManager.GetString("StringNoFound", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StringQsoaggiornati() As String
            Get
                Return ResourceManager.GetString("StringQsoaggiornati", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StringQsoesportati() As String
            Get
                Return ResourceManager.GetString("StringQsoesportati", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StringQsoimportati() As String
            Get
                Return ResourceManager.GetString("StringQsoimportati", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StringReloadRef() As String
            Get
                Return ResourceManager.GetString("StringReloadRef", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StringSuccesso() As String
            Get
                Return ResourceManager.GetString("StringSuccesso", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StringWait() As String
            Get
                Return ResourceManager.GetString("StringWait", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrNomanager() As String
            Get
                Return ResourceManager.GetString("StrNomanager", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrNoselBand() As String
            Get
                Return ResourceManager.GetString("StrNoselBand", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrNoselCont() As String
            Get
                Return ResourceManager.GetString("StrNoselCont", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrNoselMode() As String
            Get
                Return ResourceManager.GetString("StrNoselMode", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrSalvare() As String
            Get
                Return ResourceManager.GetString("StrSalvare", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrTotNuoveRef() As String
            Get
                Return ResourceManager.GetString("StrTotNuoveRef", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TabBackup() As String
            Get
                Return ResourceManager.GetString("TabBackup", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TabOpzCallbk() As String
            Get
                Return ResourceManager.GetString("TabOpzCallbk", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TabUpdateOnline() As String
            Get
                Return ResourceManager.GetString("TabUpdateOnline", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TroppiQSO() As String
            Get
                Return ResourceManager.GetString("TroppiQSO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UpdateAggiorna() As String
            Get
                Return ResourceManager.GetString("UpdateAggiorna", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UpdateCerca() As String
            Get
                Return ResourceManager.GetString("UpdateCerca", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UpdateChiudi() As String
            Get
                Return ResourceManager.GetString("UpdateChiudi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UpdateIntervallo() As String
            Get
                Return ResourceManager.GetString("UpdateIntervallo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UpdateIntervallo2() As String
            Get
                Return ResourceManager.GetString("UpdateIntervallo2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UpdateNoUpdate() As String
            Get
                Return ResourceManager.GetString("UpdateNoUpdate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UpdatePosponi() As String
            Get
                Return ResourceManager.GetString("UpdatePosponi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UpdatePreview() As String
            Get
                Return ResourceManager.GetString("UpdatePreview", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UpdateRelease() As String
            Get
                Return ResourceManager.GetString("UpdateRelease", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UpdateUltimoControllo() As String
            Get
                Return ResourceManager.GetString("UpdateUltimoControllo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WsjtxAttenzione() As String
            Get
                Return ResourceManager.GetString("WsjtxAttenzione", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WsjtxErroreFile() As String
            Get
                Return ResourceManager.GetString("WsjtxErroreFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WsjtxErroreIP() As String
            Get
                Return ResourceManager.GetString("WsjtxErroreIP", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WsjtxErrorePorta() As String
            Get
                Return ResourceManager.GetString("WsjtxErrorePorta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WsjtxModoADIF() As String
            Get
                Return ResourceManager.GetString("WsjtxModoADIF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WsjtxModoUDP() As String
            Get
                Return ResourceManager.GetString("WsjtxModoUDP", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WsjtxMsgID() As String
            Get
                Return ResourceManager.GetString("WsjtxMsgID", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WsjtxMsgID12() As String
            Get
                Return ResourceManager.GetString("WsjtxMsgID12", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WsjtxNonUDPInGeneric() As String
            Get
                Return ResourceManager.GetString("WsjtxNonUDPInGeneric", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WsjtxPercorso() As String
            Get
                Return ResourceManager.GetString("WsjtxPercorso", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WsjtxPorta() As String
            Get
                Return ResourceManager.GetString("WsjtxPorta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WsjtxSalva() As String
            Get
                Return ResourceManager.GetString("WsjtxSalva", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WsjtxSalvare() As String
            Get
                Return ResourceManager.GetString("WsjtxSalvare", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WsjtxSelezionaModo() As String
            Get
                Return ResourceManager.GetString("WsjtxSelezionaModo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WsjtxSelezionaPrg() As String
            Get
                Return ResourceManager.GetString("WsjtxSelezionaPrg", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WsjtxSelLog() As String
            Get
                Return ResourceManager.GetString("WsjtxSelLog", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WsjtxSetup() As String
            Get
                Return ResourceManager.GetString("WsjtxSetup", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WsjtxVerificaQSO() As String
            Get
                Return ResourceManager.GetString("WsjtxVerificaQSO", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
