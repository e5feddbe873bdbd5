' Builds the ADIF COMMENT field that carries one award reference for a QSO, resets a QSOLOG record
' to empty defaults taken from the active log, and writes QSL status, comment and eQSL date
' changes to the log database. The ADIF helper maps an award type to the matching field of the
' QSO's REF_AWD structure, or for custom awards to the QSO's REF_MyAWD list, and returns an empty
' string when nothing applies. The update routines build SQL text and pass it to ExecSqlOnDBLog.
' UpdateDateQsl first reads the eqsl row for the QSO and then chooses between an UPDATE and an
' INSERT. ClearQSO writes 1 January 1900 for dates that are not set, and UpdateDateQsl treats any
' stored year below 1901 as not set.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Math
Imports BBlogger.ClassQRZ

Partial Public Class ClassBBlogger

#Region "ADIF"

    ''' <summary>
    ''' Returns a complete ADIF field of the form &lt;COMMENT:n&gt;text for the award ParAward, or
    ''' an empty string when the QSO has no reference for that award. ParMyAward is read only when
    ''' ParAward is CUSTOMIZE, where it names the user-defined award to look up.
    ''' </summary>
    Private Function GetTextForAdifCommentAward(ParAward As ClassAward.tipoAward, Qso As QSOLOG, ParMyAward As String) As String

        ' Stays empty when no reference is found or when anything inside the Try throws, so
        ' callers can append the result to an ADIF record without checking it.
        Dim Result As String = ""
        Try

            Dim Riferimento As String = String.Empty, RiferimentoAward As String = String.Empty, RiferimentoComplessivo As String = String.Empty

            ' Picks the prefix written before the reference. It is the enum member name plus a
            ' dash (CCC gives "CCC-"), except for CUSTOMIZE, DAI, DCI and EURA, which get no
            ' prefix here.
            Select Case ParAward
                Case Is = ClassAward.tipoAward.CUSTOMIZE, ClassAward.tipoAward.DAI, ClassAward.tipoAward.DCI, ClassAward.tipoAward.EURA
                    RiferimentoAward = ""
                Case Else
                    RiferimentoAward = ParAward.ToString & "-"
            End Select
            ' Copies the reference for the chosen award out of the QSO. Any enum member not listed
            ' below leaves Riferimento empty, so no COMMENT field is produced for it.
            Select Case ParAward
                Case Is = ClassAward.tipoAward.CCC
                    Riferimento = Qso.REF_AWD.CCC
                Case Is = ClassAward.tipoAward.C19D
                    Riferimento = Qso.REF_AWD.C19D
                Case Is = ClassAward.tipoAward.CORA
                    Riferimento = Qso.REF_AWD.CORA
                Case Is = ClassAward.tipoAward.DAI
                    Riferimento = Qso.REF_AWD.DAI
                Case Is = ClassAward.tipoAward.DCI
                    Riferimento = Qso.REF_AWD.DCI
                Case Is = ClassAward.tipoAward.DCIN
                    Riferimento = Qso.REF_AWD.DCIN
                Case Is = ClassAward.tipoAward.DCS
                    Riferimento = Qso.REF_AWD.DCS
                Case Is = ClassAward.tipoAward.DDFM
                    Riferimento = Qso.REF_AWD.DDFM
                Case Is = ClassAward.tipoAward.DPF
                    Riferimento = Qso.REF_AWD.DPF
                Case Is = ClassAward.tipoAward.DOK
                    Riferimento = Qso.REF_AWD.DOK
                Case Is = ClassAward.tipoAward.H26
                    Riferimento = Qso.REF_AWD.H26
                Case Is = ClassAward.tipoAward.IIA
                    Riferimento = Qso.REF_AWD.IIA
                Case Is = ClassAward.tipoAward.IIA_NEW
                    ' The "IIA-" text is added here instead of through the prefix, and IIA_NEW is
                    ' left out of the prefixed case further down, so it appears exactly once. An
                    ' empty IIA_NEW reference stays empty, so the output never holds "IIA-" on its
                    ' own.
                    If Qso.REF_AWD.IIA_NEW <> String.Empty Then Riferimento = "IIA-" & Qso.REF_AWD.IIA_NEW
                Case Is = ClassAward.tipoAward.IOTA
                    ' IOTA is the one award read from Qso.IOTA_REF instead of from the REF_AWD
                    ' structure.
                    Riferimento = Qso.IOTA_REF
                Case Is = ClassAward.tipoAward.IOCA
                    Riferimento = Qso.REF_AWD.IOCA
                Case Is = ClassAward.tipoAward.JCC
                    Riferimento = Qso.REF_AWD.JCC
                Case Is = ClassAward.tipoAward.JCG
                    Riferimento = Qso.REF_AWD.JCG
                Case Is = ClassAward.tipoAward.MIA
                    Riferimento = Qso.REF_AWD.MIA
                Case Is = ClassAward.tipoAward.RUSSIA
                    ' The RUSSIA award reads the OBLAST field, and its prefix is still the member
                    ' name, giving "RUSSIA-" followed by the oblast value.
                    Riferimento = Qso.REF_AWD.OBLAST
                Case Is = ClassAward.tipoAward.POLSKA
                    Riferimento = Qso.REF_AWD.POLSKA
                Case Is = ClassAward.tipoAward.RDA
                    Riferimento = Qso.REF_AWD.RDA
                Case Is = ClassAward.tipoAward.SPPA
                    ' SPPA reads the SP_POWIAT field, and its prefix is "SPPA-".
                    Riferimento = Qso.REF_AWD.SP_POWIAT
                Case Is = ClassAward.tipoAward.TRA
                    Riferimento = Qso.REF_AWD.TRA
                Case Is = ClassAward.tipoAward.WACE
                    Riferimento = Qso.REF_AWD.WACE
                Case Is = ClassAward.tipoAward.WABRA
                    Riferimento = Qso.REF_AWD.WABRA
                Case Is = ClassAward.tipoAward.WAU
                    Riferimento = Qso.REF_AWD.WAU
                Case Is = ClassAward.tipoAward.URDA
                    Riferimento = Qso.REF_AWD.URDA
                Case Is = ClassAward.tipoAward.CDM
                    Riferimento = Qso.REF_AWD.CDM
                Case Is = ClassAward.tipoAward.IOSA
                    Riferimento = Qso.REF_AWD.IOSA
                Case Is = ClassAward.tipoAward.LIGHTHOUSES
                    Riferimento = Qso.REF_AWD.LIGHTHOUSES
                Case Is = ClassAward.tipoAward.DLI
                    Riferimento = Qso.REF_AWD.DLI
                Case Is = ClassAward.tipoAward.WAIP
                    Riferimento = Qso.REF_AWD.WAIP
                Case Is = ClassAward.tipoAward.WAJA
                    Riferimento = Qso.REF_AWD.WAJA
                Case Is = ClassAward.tipoAward.WASL
                    Riferimento = Qso.REF_AWD.WASL
                Case ClassAward.tipoAward.TPEA
                    Riferimento = Qso.REF_AWD.TPEA
                Case ClassAward.tipoAward.DFCF
                    Riferimento = Qso.REF_AWD.DFCF
                Case ClassAward.tipoAward.BCA
                    Riferimento = Qso.REF_AWD.BCA
                Case ClassAward.tipoAward.DCE
                    Riferimento = Qso.REF_AWD.DCE
                Case ClassAward.tipoAward.DIE
                    Riferimento = Qso.REF_AWD.DIE
                Case ClassAward.tipoAward.DME
                    Riferimento = Qso.REF_AWD.DME
                Case ClassAward.tipoAward.DIEI
                    Riferimento = Qso.REF_AWD.DIEI
                Case ClassAward.tipoAward.DIA
                    Riferimento = Qso.REF_AWD.DIA
                Case ClassAward.tipoAward.GIA
                    Riferimento = Qso.REF_AWD.GIA
                Case ClassAward.tipoAward.DIFM
                    Riferimento = Qso.REF_AWD.DIFM
                Case ClassAward.tipoAward.CANADAWARD
                    Riferimento = Qso.REF_AWD.CANADAWARD
                Case ClassAward.tipoAward.CISA
                    Riferimento = Qso.REF_AWD.CISA
                Case ClassAward.tipoAward.USISL
                    Riferimento = Qso.REF_AWD.USISL
                Case ClassAward.tipoAward.CASHOTA
                    Riferimento = Qso.REF_AWD.CASHOTA
                Case ClassAward.tipoAward.GCOTA
                    Riferimento = Qso.REF_AWD.GCOTA
                Case ClassAward.tipoAward.COTA_RUSSIA
                    Riferimento = Qso.REF_AWD.COTA_RUSSIA
                Case ClassAward.tipoAward.WFF
                    Riferimento = Qso.REF_AWD.WFF
                Case ClassAward.tipoAward.WALA
                    Riferimento = Qso.REF_AWD.WALA
                Case ClassAward.tipoAward.WANCA
                    Riferimento = Qso.REF_AWD.WANCA
                Case ClassAward.tipoAward.HOLYLAND
                    Riferimento = Qso.REF_AWD.HOLYLAND
                Case ClassAward.tipoAward.WASA
                    Riferimento = Qso.REF_AWD.WASA
                Case ClassAward.tipoAward.SCA
                    Riferimento = Qso.REF_AWD.SCA
                Case ClassAward.tipoAward.IFFA
                    Riferimento = Qso.REF_AWD.IFFA
                Case ClassAward.tipoAward.DMI
                    Riferimento = Qso.REF_AWD.DMI
                Case ClassAward.tipoAward.EURA
                    Riferimento = Qso.REF_AWD.EURA
                Case ClassAward.tipoAward.RAAG
                    Riferimento = Qso.REF_AWD.RAAG
                Case ClassAward.tipoAward.CCA
                    Riferimento = Qso.REF_AWD.CCA
                Case ClassAward.tipoAward.WAHUC
                    Riferimento = Qso.REF_AWD.WAHUC
                Case ClassAward.tipoAward.WLOTA
                    Riferimento = Qso.REF_AWD.WLOTA
                Case ClassAward.tipoAward.SCOTIA
                    Riferimento = Qso.REF_AWD.SCOTIA
                Case ClassAward.tipoAward.SOTA
                    Riferimento = Qso.REF_AWD.SOTA
                Case ClassAward.tipoAward.JIA
                    Riferimento = Qso.REF_AWD.JIA
                Case ClassAward.tipoAward.RRA
                    Riferimento = Qso.REF_AWD.RRA
                Case ClassAward.tipoAward.PIP_PORTUGAL
                    Riferimento = Qso.REF_AWD.PIP_PORTUGAL
                Case ClassAward.tipoAward.DIP
                    Riferimento = Qso.REF_AWD.DIP
                Case ClassAward.tipoAward.DIFO
                    Riferimento = Qso.REF_AWD.DIFO
                Case ClassAward.tipoAward.SPIA
                    Riferimento = Qso.REF_AWD.SPIA
                Case ClassAward.tipoAward.ATDA
                    Riferimento = Qso.REF_AWD.ATDA
                Case ClassAward.tipoAward.ROMANIA
                    Riferimento = Qso.REF_AWD.ROMANIA
                Case ClassAward.tipoAward.DAV
                    Riferimento = Qso.REF_AWD.DAV
                Case ClassAward.tipoAward.WVA
                    Riferimento = Qso.REF_AWD.WVA
                Case ClassAward.tipoAward.DAS
                    Riferimento = Qso.REF_AWD.DAS
                Case ClassAward.tipoAward.DAIN
                    Riferimento = Qso.REF_AWD.DAIN
                Case ClassAward.tipoAward.PGA
                    Riferimento = Qso.REF_AWD.PGA
                Case ClassAward.tipoAward.GIOTA
                    Riferimento = Qso.REF_AWD.GIOTA
                Case ClassAward.tipoAward.DVGE
                    Riferimento = Qso.REF_AWD.DVGE
                Case ClassAward.tipoAward.WCA
                    Riferimento = Qso.REF_AWD.WCA
                Case ClassAward.tipoAward.OK_COUNTIES_AWARD
                    Riferimento = Qso.REF_AWD.OK_COUNTIES_AWARD
                Case ClassAward.tipoAward.SLOVENSKO
                    Riferimento = Qso.REF_AWD.SLOVENSKO
                Case ClassAward.tipoAward.COTA_9A
                    Riferimento = Qso.REF_AWD.COTA_9A
                Case ClassAward.tipoAward.CCA_OK
                    Riferimento = Qso.REF_AWD.CCA_OK
                Case ClassAward.tipoAward.SCA_OM
                    Riferimento = Qso.REF_AWD.SCA_OM
                Case ClassAward.tipoAward.S5_WCA
                    Riferimento = Qso.REF_AWD.S5_WCA
                Case ClassAward.tipoAward.ZWP
                    Riferimento = Qso.REF_AWD.ZWP
                Case ClassAward.tipoAward.RHO
                    Riferimento = Qso.REF_AWD.RHO
                Case ClassAward.tipoAward.COTA_YL
                    Riferimento = Qso.REF_AWD.COTA_YL
                Case ClassAward.tipoAward.DCFP
                    Riferimento = Qso.REF_AWD.DCFP
                Case ClassAward.tipoAward.DMHP
                    Riferimento = Qso.REF_AWD.DMHP
                Case ClassAward.tipoAward.IDES
                    Riferimento = Qso.REF_AWD.IDES
                Case ClassAward.tipoAward.ASC_AWARD
                    Riferimento = Qso.REF_AWD.ASC_AWARD
                Case ClassAward.tipoAward.LDK
                    Riferimento = Qso.REF_AWD.LDK
                Case ClassAward.tipoAward.DMF
                    Riferimento = Qso.REF_AWD.DMF
                Case ClassAward.tipoAward.DPI
                    Riferimento = Qso.REF_AWD.DPI
                Case ClassAward.tipoAward.WHSA
                    Riferimento = Qso.REF_AWD.WHSA
                Case ClassAward.tipoAward.WAIL
                    Riferimento = Qso.REF_AWD.WAIL
                Case ClassAward.tipoAward.DIA_IT
                    Riferimento = Qso.REF_AWD.DIA_IT
                Case ClassAward.tipoAward.DVR
                    Riferimento = Qso.REF_AWD.DVR
                Case ClassAward.tipoAward.DEE
                    Riferimento = Qso.REF_AWD.DEE
                Case ClassAward.tipoAward.EUCC
                    Riferimento = Qso.REF_AWD.EUCC
                ' These national flora and fauna awards all share the single WFF field of REF_AWD.
                ' Only WFF itself is in the no-prefix list, so each of these members gets its own
                ' name as the prefix; FFF gives "FFF-" plus the WFF value, and _9AFF gives
                ' "_9AFF-" because ToString returns the member name exactly as declared.
                Case ClassAward.tipoAward.FFF, ClassAward.tipoAward.YOFF, ClassAward.tipoAward.DLFF, ClassAward.tipoAward.GFF, ClassAward.tipoAward.LZFF, ClassAward.tipoAward.RFFA, ClassAward.tipoAward.MFF, ClassAward.tipoAward.URFF, ClassAward.tipoAward.UNFF, ClassAward.tipoAward.EAFF, ClassAward.tipoAward.LYFF, ClassAward.tipoAward.DPRN, ClassAward.tipoAward.SPFF, ClassAward.tipoAward.HAFF, ClassAward.tipoAward.GMFF, ClassAward.tipoAward.SVFF, ClassAward.tipoAward.ONFF, ClassAward.tipoAward.EWFF, ClassAward.tipoAward._9AFF, ClassAward.tipoAward.EIFF, ClassAward.tipoAward.SMFF, ClassAward.tipoAward.OEFF, ClassAward.tipoAward.Z3FF, ClassAward.tipoAward.E7WFF, ClassAward.tipoAward.EXFFA, ClassAward.tipoAward.OHFF, ClassAward.tipoAward.KFF
                    Riferimento = Qso.REF_AWD.WFF
                Case ClassAward.tipoAward.CUSTOMIZE
                    ' Called before the loop below reads Qso.REF_MyAWD, so the lookup works on the
                    ' list this call leaves on the QSO.
                    GetDataMyAwardsQSo(Qso)
                    ' For custom awards the prefix is the user's award name, not the enum name
                    ' CUSTOMIZE that the first Select produced.
                    RiferimentoAward = ParMyAward & "-"
                    For Each MyC As MY_AWARD In Qso.REF_MyAWD
                        ' Takes the first entry whose AWD_NAME matches exactly. If no entry
                        ' matches, the reference stays empty and the function returns an empty
                        ' string.
                        If MyC.AWD_NAME = ParMyAward Then Riferimento = MyC.AWD_REF : Exit For
                    Next
            End Select
            ' A COMMENT field is produced only when a reference was found; an empty reference
            ' skips all formatting.
            If Riferimento <> String.Empty Then

                Select Case ParAward
                    ' These awards are written without a prefix. IFFA and WFF did get a prefix
                    ' from the first Select, but it is dropped here, so only their bare reference
                    ' is output.
                    Case Is = ClassAward.tipoAward.DAI, ClassAward.tipoAward.DCI, ClassAward.tipoAward.EURA, ClassAward.tipoAward.IFFA, ClassAward.tipoAward.WFF, ClassAward.tipoAward.IIA_NEW
                        RiferimentoComplessivo = Riferimento
                    Case Else
                        RiferimentoComplessivo = RiferimentoAward & Riferimento
                End Select
                ' ADIF fields declare their data length in characters. For award CCC with
                ' reference "ABC", the text is "CCC-ABC", its Length is 7, and the result is
                ' "<COMMENT:7>CCC-ABC".
                Result = "<COMMENT:" & RiferimentoComplessivo.Length & ">" & RiferimentoComplessivo
            End If
        Catch ex As Exception

        End Try

        ' An empty string here means either no reference or an exception inside the Try; the
        ' caller cannot tell which.
        Return Result

    End Function

#End Region

#Region "QSO"

    ''' <summary>
    ''' Resetto la struttura del Qso
    ''' </summary>
    Public Sub ClearQSO(ByRef ParQso As QSOLOG, ParLog As VISTALOG)

        ' Resets every field of the QSO to its empty state and fills in the identity fields from
        ' the active log, so the record is ready for a new contact. ParQso is passed ByRef, so the
        ' caller's own variable is changed even if QSOLOG is a value type.
        ParQso.ID = 0
        ' Station callsign, log name, locator and log type come from ParLog; the operator defaults
        ' to the log's own callsign.
        ParQso.MYCALL = ParLog.MYCALL
        ParQso.LOGNAME = ParLog.LOGNAME
        ParQso.MyLocator = ParLog.LOCATOR
        ParQso.Operatore = ParLog.MYCALL
        ParQso.CALLSIGN = String.Empty
        ParQso.CALLSIGN2 = String.Empty
        ' 1 January 1900 is the "no date" value. UpdateDateQsl treats any year below 1901 as
        ' unset, so these dates must stay before 1901.
        ParQso.DATAUTC_ON = New DateTime(1900, 1, 1)
        ParQso.DATAUTC_OFF = New DateTime(1900, 1, 1)
        ParQso.MODO = String.Empty
        ParQso.BANDA = String.Empty
        ParQso.QTH = String.Empty
        ParQso.DXCC = String.Empty
        ParQso.CODEDXCC = 0
        ParQso.WAC = String.Empty
        ParQso.WAZ = 0
        ParQso.ITU = 0
        ParQso.NAMEOM = String.Empty
        ParQso.WPX = String.Empty
        ' The sent QSL status starts from QslsDefault, not a fixed letter, while the received and
        ' electronic QSL flags all start at "N".
        ParQso.QSLs = QslsDefault
        ParQso.QSLr = "N"
        ParQso.DateQSLr = New DateTime(1900, 1, 1)
        ParQso.DateQSLs = New DateTime(1900, 1, 1)
        ParQso.eQslr = "N"
        ParQso.eQsls = "N"
        ParQso.LotwQslr = "N"
        ParQso.LotwQsls = "N"
        ParQso.ClubLogQslr = "N"
        ParQso.RSTr = String.Empty
        ParQso.RSTs = String.Empty
        ParQso.Hrdnet = "N"
        ParQso.ENZOLOG = "N"
        ParQso.CLUBLOG = "N"
        ParQso.EURA = String.Empty
        ParQso.ID_PFX = String.Empty
        ParQso.LOCATOR = String.Empty
        ParQso.QSL_MANAGER = String.Empty
        ParQso.COMMENT = String.Empty
        ParQso.PROPAGAZIONE = String.Empty
        ParQso.QRB = 0
        ParQso.FREQ = String.Empty
        ParQso.PWR = String.Empty
        ParQso.SATNAME = String.Empty
        ParQso.SATMODE = String.Empty
        ParQso.ISLAND_ID = String.Empty
        ' The log type is copied from the log as well, so QSOs created through this routine carry
        ' the type of the log they belong to.
        ParQso.TIPO_LOG = ParLog.TIPOLOG
        ParQso.IOTA_REF = String.Empty
        ParQso.IOTA_GROUP = String.Empty

        ' The custom award list is created only when it is missing. An existing list is kept
        ' together with any entries it already holds.
        If ParQso.REF_MyAWD Is Nothing Then
            ParQso.REF_MyAWD = New List(Of MY_AWARD)
        End If

        ' Each award reference is cleared one field at a time. A new field added to REF_AWD must
        ' also be cleared here, or the previous QSO's value carries over into the next record.
        ParQso.REF_AWD.CCA = String.Empty
        ParQso.REF_AWD.COUNTY = String.Empty
        ParQso.REF_AWD.CORA = String.Empty
        ParQso.REF_AWD.DAI = String.Empty
        ParQso.REF_AWD.DDFM = String.Empty
        ParQso.REF_AWD.DLI = String.Empty
        ParQso.REF_AWD.DOK = String.Empty
        ParQso.REF_AWD.DPF = String.Empty
        ParQso.REF_AWD.H26 = String.Empty
        ParQso.REF_AWD.IIA = String.Empty
        ParQso.REF_AWD.IOCA = String.Empty
        ParQso.REF_AWD.JCC = String.Empty
        ParQso.REF_AWD.JCG = String.Empty
        ParQso.REF_AWD.MIA = String.Empty
        ParQso.REF_AWD.OBLAST = String.Empty
        ParQso.REF_AWD.RDA = String.Empty
        ParQso.REF_AWD.WAIP = String.Empty
        ParQso.REF_AWD.WAJA = String.Empty
        ParQso.REF_AWD.WAS = String.Empty
        ParQso.REF_AWD.WAU = String.Empty
        ParQso.REF_AWD.URDA = String.Empty
        ParQso.REF_AWD.DCI = String.Empty
        ParQso.REF_AWD.POLSKA = String.Empty
        ParQso.REF_AWD.SP_POWIAT = String.Empty
        ParQso.REF_AWD.C19D = String.Empty
        ParQso.REF_AWD.TRA = String.Empty
        ParQso.REF_AWD.WACE = String.Empty
        ParQso.REF_AWD.WABRA = String.Empty
        ParQso.REF_AWD.WAHUC = String.Empty
        ParQso.REF_AWD.CCC = String.Empty
        ParQso.REF_AWD.CDM = String.Empty
        ParQso.REF_AWD.IOSA = String.Empty
        ParQso.REF_AWD.LIGHTHOUSES = String.Empty
        ParQso.REF_AWD.TPEA = String.Empty
        ParQso.REF_AWD.WASL = String.Empty
        ParQso.REF_AWD.DCS = String.Empty
        ParQso.REF_AWD.DCIN = String.Empty
        ParQso.REF_AWD.BCA = String.Empty

        ParQso.REF_AWD.DCE = String.Empty
        ParQso.REF_AWD.DIE = String.Empty
        ParQso.REF_AWD.DME = String.Empty
        ParQso.REF_AWD.DFCF = String.Empty
        ParQso.REF_AWD.DIEI = String.Empty
        ParQso.REF_AWD.DIA = String.Empty
        ParQso.REF_AWD.GIA = String.Empty
        ParQso.REF_AWD.DIFM = String.Empty
        ParQso.REF_AWD.CANADAWARD = String.Empty
        ParQso.REF_AWD.CISA = String.Empty
        ParQso.REF_AWD.USISL = String.Empty
        ParQso.REF_AWD.GCOTA = String.Empty
        ParQso.REF_AWD.CASHOTA = String.Empty
        ParQso.REF_AWD.COTA_RUSSIA = String.Empty
        ParQso.REF_AWD.WABP = String.Empty
        ParQso.REF_AWD.RAAG = String.Empty
        ParQso.REF_AWD.WAB_SQ = String.Empty
        ParQso.REF_AWD.WAB_LARGE_SQ = String.Empty
        ParQso.REF_AWD.WAB_ISLANDS = String.Empty
        ParQso.REF_AWD.WAB_BOOK_NR = String.Empty
        ParQso.REF_AWD.WAB_CHANNEL_ISL = String.Empty
        ParQso.REF_AWD.WAB_OVERSEAS_BH = String.Empty
        ParQso.REF_AWD.WAB_DX = String.Empty
        ParQso.REF_AWD.WFF = String.Empty
        ParQso.REF_AWD.WALA = String.Empty
        ParQso.REF_AWD.WANCA = String.Empty
        ParQso.REF_AWD.HOLYLAND = String.Empty
        ParQso.REF_AWD.WASA = String.Empty
        ParQso.REF_AWD.SCA = String.Empty
        ParQso.REF_AWD.IFFA = String.Empty
        ParQso.REF_AWD.DMI = String.Empty
        ParQso.REF_AWD.EURA = String.Empty
        ParQso.REF_AWD.WLOTA = String.Empty
        ParQso.REF_AWD.SCOTIA = String.Empty
        ParQso.REF_AWD.SOTA = String.Empty
        ParQso.REF_AWD.JIA = String.Empty
        ParQso.REF_AWD.RRA = String.Empty
        ParQso.REF_AWD.PIP_PORTUGAL = String.Empty
        ParQso.REF_AWD.DIP = String.Empty
        ParQso.REF_AWD.DIFO = String.Empty
        ParQso.REF_AWD.SPIA = String.Empty
        ParQso.REF_AWD.ATDA = String.Empty
        ParQso.REF_AWD.ROMANIA = String.Empty
        ParQso.REF_AWD.DAV = String.Empty
        ParQso.REF_AWD.WVA = String.Empty
        ParQso.REF_AWD.DAS = String.Empty
        ParQso.REF_AWD.DAIN = String.Empty
        ParQso.REF_AWD.PGA = String.Empty
        ParQso.REF_AWD.GIOTA = String.Empty
        ParQso.REF_AWD.DVGE = String.Empty
        ParQso.REF_AWD.WCA = String.Empty
        ParQso.REF_AWD.OK_COUNTIES_AWARD = String.Empty
        ParQso.REF_AWD.SLOVENSKO = String.Empty
        ParQso.REF_AWD.COTA_9A = String.Empty
        ParQso.REF_AWD.CCA_OK = String.Empty
        ParQso.REF_AWD.SCA_OM = String.Empty
        ParQso.REF_AWD.S5_WCA = String.Empty
        ParQso.REF_AWD.ZWP = String.Empty
        ParQso.REF_AWD.RHO = String.Empty
        ParQso.REF_AWD.COTA_YL = String.Empty
        ParQso.REF_AWD.DCFP = String.Empty
        ParQso.REF_AWD.DMHP = String.Empty
        ParQso.REF_AWD.IDES = String.Empty
        ParQso.REF_AWD.ASC_AWARD = String.Empty
        ParQso.REF_AWD.IIA_NEW = String.Empty
        ParQso.REF_AWD.LDK = String.Empty
        ParQso.REF_AWD.DMF = String.Empty
        ParQso.REF_AWD.DPI = String.Empty
        ParQso.REF_AWD.WHSA = String.Empty
        ParQso.REF_AWD.WAIL = String.Empty
        ParQso.REF_AWD.DIA_IT = String.Empty

        ParQso.REF_AWD.DVR = String.Empty
        ParQso.REF_AWD.DEE = String.Empty
        ParQso.REF_AWD.EUCC = String.Empty
    End Sub

    Public Sub UpdateQslRx(IdQso As Integer, Value As String)

        ' Formats the value through CTsql and concatenates the numeric ID into the WHERE clause;
        ' only the mylog row with that ID is changed.
        Dim MySql As String = "UPDATE mylog SET QSLr=" & CTsql(Value) & " WHERE ID=" & IdQso & ""
        ExecSqlOnDBLog(MySql)

    End Sub

    Public Sub DeleteSwlFromQslBuffer(IdQso As Integer, ParSwl As String)

        ' Removes only the buffer row for this QSO that belongs to the given SWL. The station's
        ' own row, which has an empty swl, is handled by UpdateQslRSent.
        Dim MySql As String = "DELETE FROM qslbuffer WHERE IDQSO=" & IdQso & " and swl=" & CTsql(ParSwl) & ""
        ExecSqlOnDBLog(MySql)

    End Sub

    Public Sub UpdateComment(IdQso As Integer, Value As String)

        Try

            Dim MySql As String = ""

            ' Doubles each single quote so that the comment stays inside one SQL string literal;
            ' for example, it's becomes it''s. Any exception is swallowed, so the caller gets no
            ' sign of a failed write.
            MySql = "UPDATE mylog SET comment='" & Replace(Value, "'", "''") & "' WHERE ID=" & IdQso & ""
            ExecSqlOnDBLog(MySql)

        Catch ex As Exception

        End Try

    End Sub

    Public Sub UpdateQslRSent(IdQso As Integer, Value As String)

        Try

            Dim MySql As String = ""
            'Se lo stato è diventato stampato (I) vuol dire che lo pulisco dal qslbuffer
            If Value = "I" Then
                ' Only the row whose swl is empty is deleted, so buffered SWL cards for the same
                ' QSO stay queued.
                MySql = "DELETE FROM qslbuffer WHERE IDQSO=" & IdQso & " and swl=''"
                ExecSqlOnDBLog(MySql)
            End If

            ' Runs after the buffer clean-up. If the delete throws, control jumps to the Catch and
            ' the QSLs column is not updated.
            MySql = "UPDATE mylog SET QSLs='" & Replace(Value, "'", "''") & "' WHERE ID=" & IdQso & ""

            ExecSqlOnDBLog(MySql)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Funzione per la modifica dell' eQSL inviato/ricevuto
    ''' </summary>
    Public Function UpdateDateQsl(ParId As Integer, IsSent As Boolean, ParDate As Date, Optional ByRef Solo1900 As Boolean = False) As SqlState

        ' Starts as success and changes only to the result of the write or to ExecSqlError in the
        ' Catch. If the read does not return ExecSqlOK, nothing is written and this value is
        ' returned unchanged.
        Dim Result As SqlState = SqlState.ExecSqlOK
        Dim myRead As OleDbDataReader = Nothing
        Try

            ' The eqsl table holds at most the sent and received dates for a QSO, keyed by eid.
            ' Reading the row first decides between an UPDATE and an INSERT.
            Dim SqlCmd As String = "SELECT idc, dateqsls, dateqslr FROM eqsl WHERE eid=" & ParId
            If OpenReaderOnDataBase(SqlCmd, myRead) = SqlState.ExecSqlOK Then
                Dim dataRecord As DateTime

                ' An existing row is updated. IsSent selects the dateqsls column, or dateqslr when
                ' False.
                If myRead.HasRows Then 'Already exist
                    myRead.Read()

                    If IsSent = True Then
                        ' Without Solo1900 the stored date is overwritten whatever it holds.
                        If Solo1900 = False Then
                            SqlCmd = "UPDATE eqsl SET dateqsls=" & DTsql(ParDate) & " where eid=" & ParId & ""
                        Else
                            ' Starts from the unset value, so a NULL column or a value that is not
                            ' a DateTime counts as unset and gets overwritten.
                            dataRecord = New DateTime(1900, 1, 1)
                            If Not myRead.IsDBNull(myRead.GetOrdinal("dateqsls")) Then
                                Dim Data As Object = myRead.GetValue(myRead.GetOrdinal("dateqsls"))
                                If TypeOf Data Is DateTime Then
                                    dataRecord = CType(Data, DateTime)
                                End If
                            End If

                            ' With Solo1900 only an unset date, any year before 1901, is replaced.
                            ' A real stored date, such as one in 2020, is kept, and the UPDATE is
                            ' not built.
                            If dataRecord.Year < 1901 Then
                                SqlCmd = "UPDATE eqsl SET dateqsls=" & DTsql(ParDate) & " where eid=" & ParId & ""
                                ' Clearing the ByRef flag tells the caller a date was written.
                                ' When it stays True, the existing date was kept.
                                Solo1900 = False
                            End If
                        End If
                    Else
                        If Solo1900 = False Then
                            SqlCmd = "UPDATE eqsl SET dateqslr=" & DTsql(ParDate) & " where eid=" & ParId & ""
                        Else
                            dataRecord = New DateTime(1900, 1, 1)
                            If Not myRead.IsDBNull(myRead.GetOrdinal("dateqslr")) Then
                                Dim Data As Object = myRead.GetValue(myRead.GetOrdinal("dateqslr"))
                                If TypeOf Data Is DateTime Then
                                    dataRecord = CType(Data, DateTime)
                                End If
                            End If

                            If dataRecord.Year < 1901 Then
                                SqlCmd = "UPDATE eqsl SET dateqslr=" & DTsql(ParDate) & " where eid=" & ParId & ""
                                Solo1900 = False
                            End If
                        End If
                    End If
                Else
                    ' No row exists yet, so a new one is inserted holding only the id and the one
                    ' requested date. Solo1900 is not changed on this path.
                    If IsSent = True Then
                        SqlCmd = "INSERT INTO eqsl (eid,dateqsls) values (" & ParId & "," & DTsql(ParDate) & ")"
                    Else
                        SqlCmd = "INSERT INTO eqsl (eid,dateqslr) values (" & ParId & "," & DTsql(ParDate) & ")"
                    End If

                End If
                ' The reader is closed before the chosen statement runs, and then CloseDBLog is
                ' called once the write has finished.
                myRead.Close()
                ' The method returns whatever state ExecSqlOnDBLog reports for the UPDATE or
                ' INSERT.
                Result = ExecSqlOnDBLog(SqlCmd)
                CloseDBLog()
            End If

        Catch ex As Exception
            ' Any exception while reading or writing returns ExecSqlError after closing the
            ' reader, if it is still open, and the log database.
            Result = SqlState.ExecSqlError
            If myRead IsNot Nothing AndAlso Not myRead.IsClosed Then myRead.Close()
            CloseDBLog()
        End Try

        Return Result

    End Function

#End Region

End Class
