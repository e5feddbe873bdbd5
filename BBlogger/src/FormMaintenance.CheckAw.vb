' Assigns award references to QSOs in the current log. The button handler builds a query for
' record ids, limited to the log's callsign and log name, and optionally to a date range and an
' award-specific SQL fragment. It then passes the query to a BBL method that does the work, shows
' that method's result lines in ListResult, and raises ReloadLog when the returned total is
' positive. The wait form and the disabled TabControl1 mark the run and are undone at the end.
' Expeditioner logs are ignored, and in no-callbook mode only some award choices are accepted.
Partial Public Class FormMaintenance
    Inherits System.Windows.Forms.Form

#Region "Variabili XX"

#End Region

#Region "  Table 1 "
    ' Table 109 : Checks for the Award
    Private Sub BtnCheckAw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCheckAw.Click
        ' For expeditioner logs the handler does nothing, so all processing below happens only for
        ' other log types.
        If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.EXPEDITIONER Then
        Else   ' SRLOG 
            ' In no-callbook mode only the award names listed here may go on. Any other selection
            ' shows the warning and exits before the wait form opens or the tab control is
            ' disabled, so there is no UI state to restore on this path.
            If OptNoCallbook.Checked And Not ComboAw.Text = "VINTAGE COUNTRIES 1937" And Not ComboAw.Text = "CCC" And _
                Not ComboAw.Text = "LOCAL CASTLE AWARD > WCA" And Not ComboAw.Text = "CDM" And Not ComboAw.Text = "ASC AWARD" And _
                Not ComboAw.Text = "QTH > DCI" And Not ComboAw.Text = "C19D" And Not ComboAw.Text = "COMMENT -> DCI/DAI/DMI/WAIP/IIA/DLI" And _
                Not ComboAw.Text = "COMMENT -> WWFF" And Not ComboAw.Text = "RAAG GREECE" And Not ComboAw.Text = "DAI -> DAIN REFERENCE" And _
                Not ComboAw.Text = "DCI -> DCIN REFERENCE" And Not ComboAw.Text = "TRA" And Not ComboAw.Text = "WABRA" And _
                Not ComboAw.Text = "WACE" And Not ComboAw.Text = "WAU" And Not ComboAw.Text = "MIA>IOCA>IIA>DIE>DIFM" And _
                Not ComboAw.Text = "SONDER DOK" And Not ComboAw.Text = "TURKISH DISTRICTS" And Not ComboAw.Text = "ASC AWARD" And _
                Not ComboAw.Text = "CANADAWARD" And
                            Not ComboAw.Text = "COMMENT -> IOTA" And Not ComboAw.Text = "LIGHTHOUSE -> WAIL" Then
                MsgBox(BBL.GetResource("String198"), MsgBoxStyle.Exclamation)  'Attenzione - Non è possibile effettuare le ricerche per award in modalità 'NO CALLBOOK'
                Exit Sub
            End If
            '-------------------------------------------------
            Dim LogFileResult As New ArrayList
            ' These defaults, CUSTOMIZE and an empty fragment, reach SetAutoReference unchanged
            ' when the combo text matches no case in the Select below, so the query then has no
            ' award restriction.
            Dim AwCustom As ClassAward.CUSTOMERaward = ClassAward.CUSTOMERaward.CUSTOMIZE
            Dim StrCustom As String = String.Empty
            Dim strFilterDate As String = ""
            If CheckDate.Checked = True Then
                ' The date fragment is prefixed with AND because it is appended after the logname
                ' condition of the base query.
                strFilterDate = " AND " & QueryDateFilter(MinDate.Value, MaxDate.Value)
            End If

            Dim sel As String = String.Empty
            Dim TotAw As Integer = 0
            ListResult.Items.Clear()
            ' This wait line is only temporary: the list is cleared again after the award fragment
            ' is chosen, before the query is built.
            ListResult.Items.Add(CStr(Now()) & " " & BBL.GetResource("StringWait"))
            Dim frmwaiting As New FormWaiting
            frmwaiting.PB1.Style = ProgressBarStyle.Marquee
            frmwaiting.Show()
            ' Disabling the tabs during processing keeps the user away from the other maintenance
            ' functions until the run finishes. They are enabled again at the end.
            TabControl1.Enabled = False
            '-----------------
            Select Case ComboAw.Text
                Case "WAIP"
                    AwCustom = ClassAward.CUSTOMERaward.WAIP
                    StrCustom = " AND CODEDXCC IN (248,225)"
                Case "WAS/USA CA"
                    AwCustom = ClassAward.CUSTOMERaward.COUNTY
                    StrCustom = " AND CODEDXCC IN (291,110,6)"
                Case "POLSKA/SP_POWIAT/PGA"
                    AwCustom = ClassAward.CUSTOMERaward.POLSKA
                    StrCustom = " AND (CODEDXCC=269)"
                Case "RUSSIA/RDA"
                    AwCustom = ClassAward.CUSTOMERaward.OBLAST
                    StrCustom = " AND CODEDXCC IN (54,15,13,126,151,61)"
                Case "C19D"
                    AwCustom = ClassAward.CUSTOMERaward.C19D
                    StrCustom = " AND (CODEDXCC=144)"
                Case "TRA"
                    AwCustom = ClassAward.CUSTOMERaward.TRA
                    StrCustom = " AND (CODEDXCC=100)"
                Case "WACE"
                    AwCustom = ClassAward.CUSTOMERaward.WACE
                    StrCustom = " AND CODEDXCC IN (112,47,217,125)"
                Case "WABRA"
                    AwCustom = ClassAward.CUSTOMERaward.WABRA
                    StrCustom = " AND (CODEDXCC=108)"
                Case "WAU"
                    AwCustom = ClassAward.CUSTOMERaward.WAU
                    StrCustom = " AND (CODEDXCC=288)"
                Case "DDFM/DPF"
                    AwCustom = ClassAward.CUSTOMERaward.DDFM
                    StrCustom = " AND CODEDXCC IN (214,227)"
                Case "CCC"
                    AwCustom = ClassAward.CUSTOMERaward.CCC
                    ' The IN list is built over several concatenations. The closing parenthesis is
                    ' only in the last piece, so edits to the middle pieces must leave the commas
                    ' and that parenthesis intact.
                    StrCustom = " and CODEDXCC IN (1,4,11,12,13,16,31,33,34,35,38,46,48,60,62,"
                    StrCustom &= "64,65,66,69,77,82,83,89,90,94,95,96,97,98,106,114,122,129,133,141,"
                    StrCustom &= "142,147,150,153,157,158,159,160,163,165,170,171,172,181,185,188,"
                    StrCustom &= "189,190,191,201,205,207,211,223,233,234,235,238,240,241,247,249,"
                    StrCustom &= "250,252,257,265,270,274,279,282,283,286,294,299,301,303,305,315,"
                    StrCustom &= "324,345,372,379,381,402,406,422,424,430,432,440,450,452,458,462,"
                    StrCustom &= "464,468,470,482,490,507,513)"
                Case "CDM"
                    AwCustom = ClassAward.CUSTOMERaward.CDM
                    StrCustom = " and CODEDXCC IN (7,21,32,40,45,180,214,215,225,227,233,236,248,"
                    StrCustom &= "257,260,281,283,296,336,354,384,390,400,436,446,474,478,497,499,501,510,514)"
                Case "SWISS H26"
                    AwCustom = ClassAward.CUSTOMERaward.H26
                    StrCustom = " AND (CODEDXCC=287)"
                Case "TPEA"
                    AwCustom = ClassAward.CUSTOMERaward.TPEA
                    StrCustom = " AND CODEDXCC IN (281,29,32,21)"
                Case "CANADAWARD"
                    AwCustom = ClassAward.CUSTOMERaward.CANADAWARD
                    StrCustom = " AND (CODEDXCC=1)"
                Case "MIA>IOCA>IIA>DIE>DIFM"
                    AwCustom = ClassAward.CUSTOMERaward.MIA
                    ' This case has no DXCC restriction. The parentheses group the five non-empty
                    ' tests, so the result reads "... AND logname=x AND (MIA<>'' OR ... OR
                    ' DIE<>'')" and the ORs do not escape the preceding AND conditions.
                    StrCustom = " AND (MIA <>'' OR IOCA <>''"
                    StrCustom &= " OR DIFM <>'' OR IIA <>'' OR DIE<>'') "
                Case "SONDER DOK"
                    AwCustom = ClassAward.CUSTOMERaward.DOK
                    StrCustom = " AND (CODEDXCC=230)"
                Case "NORWAY WALA/WANCA"
                    AwCustom = ClassAward.CUSTOMERaward.WALA
                    StrCustom = " AND CODEDXCC IN (13,24,118,266,599)"
                Case "SWEDEN WASA/SCA"
                    AwCustom = ClassAward.CUSTOMERaward.WASA
                    StrCustom = " AND (CODEDXCC=284)"
                Case "COMMENT -> DCI/DAI/DMI/WAIP/IIA/DLI"
                    AwCustom = ClassAward.CUSTOMERaward.DAI
                    StrCustom = " AND CODEDXCC IN (248,225)"
                    StrCustom &= " AND COMMENT <> ''"
                Case "COMMENT -> IOTA"
                    AwCustom = ClassAward.CUSTOMERaward.IOTA
                    ' Appending to the still-empty StrCustom works the same as assigning it. Only
                    ' rows with a non-empty comment are selected, whatever their country code.
                    StrCustom &= " AND COMMENT <> ''"
                Case "COMMENT -> WWFF"
                    AwCustom = ClassAward.CUSTOMERaward.WFF
                    StrCustom &= " AND COMMENT <> ''"
                Case "EURA"
                    AwCustom = ClassAward.CUSTOMERaward.EURA
                    StrCustom = " AND CODEDXCC IN (281,29,32,21,5,10,12,13,21,29,32,33,36,40,41,45,52,"
                    StrCustom &= "63,64,65,69,79,81,85,89,91,96,97,99,106,114,122,124,131,141,145,146,149,"
                    StrCustom &= "162,167,169,172,175,180,205,206,209,212,213,214,215,221,222,223,224,227,"
                    StrCustom &= "230,235,236,237,238,239,240,241,245,249,250,254,255,256,257,263,265,269,"
                    StrCustom &= "272,274,275,276,277,279,281,283,284,294,298,453,499,503,504,508,509,512,513,"
                    StrCustom &= "516,84,248,225)"
                Case "EUCC"
                    AwCustom = ClassAward.CUSTOMERaward.EUCC
                    StrCustom = " AND CODEDXCC IN (281,29,32,21,5,10,12,13,21,29,32,33,36,40,41,45,52,"
                    StrCustom &= "63,64,65,69,79,81,85,89,91,96,97,99,106,114,122,124,131,141,145,146,149,"
                    StrCustom &= "162,167,169,172,175,180,205,206,209,212,213,214,215,221,222,223,224,227,"
                    StrCustom &= "230,235,236,237,238,239,240,241,245,249,250,254,255,256,257,263,265,269,"
                    StrCustom &= "272,274,275,276,277,279,281,283,284,294,298,453,499,503,504,508,509,512,513,"
                    ' EUCC uses the same code list as EURA and differs only by the extra lower
                    ' bound on datautc.
                    StrCustom &= "516,84,248,225) AND datautc >= #1/1/2014#"
                Case "RAAG GREECE"
                    AwCustom = ClassAward.CUSTOMERaward.RAAG
                    StrCustom = " AND CODEDXCC IN (236,40,45)"
                Case "WABP"
                    AwCustom = ClassAward.CUSTOMERaward.WABP
                    StrCustom = " AND CODEDXCC=209"
                Case "CCA"
                    AwCustom = ClassAward.CUSTOMERaward.CCA
                    StrCustom = " AND CODEDXCC=497"
                Case "WAHUC"
                    AwCustom = ClassAward.CUSTOMERaward.WAHUC
                    StrCustom = " AND CODEDXCC=239"
                Case "ROMANIAN COUNTIES"
                    AwCustom = ClassAward.CUSTOMERaward.ROMANIA
                    StrCustom = " AND CODEDXCC=275"
                Case "TURKISH DISTRICTS"
                    AwCustom = ClassAward.CUSTOMERaward.ATDA
                    StrCustom = " AND CODEDXCC=390"
                Case "DAI -> DAIN REFERENCE"
                    AwCustom = ClassAward.CUSTOMERaward.DAIN
                    StrCustom = " AND DAI<>''"
                Case "DCI -> DCIN REFERENCE"
                    AwCustom = ClassAward.CUSTOMERaward.DCIN
                    StrCustom = " AND DCI<>''"
                Case "SLOVAKIA DISTRICTS"
                    AwCustom = ClassAward.CUSTOMERaward.SLOVENSKO
                    StrCustom = " AND CODEDXCC=504"
                Case "CZECH COUNTIES"
                    AwCustom = ClassAward.CUSTOMERaward.OK_COUNTIES_AWARD
                    StrCustom = " AND CODEDXCC=503"
                Case "ASC AWARD"
                    AwCustom = ClassAward.CUSTOMERaward.ASC_AWARD
                    StrCustom = " AND CODEDXCC IN (248,225)"

                Case "QTH > DCI"
                    AwCustom = ClassAward.CUSTOMERaward.DCI
                    StrCustom = " AND CODEDXCC IN (248,225)"
                    StrCustom &= " AND QTH <> ''"
                Case "ZIPCODE -> LDK"
                    AwCustom = ClassAward.CUSTOMERaward.LDK
                    ' For LDK the country restriction and a lower date bound are combined in one
                    ' fragment. They are also added to any user date filter, so both limits apply.
                    StrCustom = " AND CODEDXCC=230 AND datautc >= #1/1/2004#"
                Case "LIGHTHOUSE -> WAIL"
                    AwCustom = ClassAward.CUSTOMERaward.WAIL
                    ' len(LIGHTHOUSES)>2 skips rows whose lighthouse field has two characters or
                    ' fewer, for example an empty field or a two-character value.
                    StrCustom = " AND CODEDXCC IN (248,225) and len(LIGHTHOUSES)>2"
            End Select
            ListResult.Items.Clear()
            ' The base query returns only record ids. Both values pass through CTsql before being
            ' placed in the SQL text.
            sel = "SELECT id FROM mylog WHERE mycall=" & CTsql(VistaLogOM.MYCALL) & " AND"
            sel &= " logname=" & CTsql(VistaLogOM.LOGNAME)
            ' The vintage award ignores both the date checkbox and any award fragment. It always
            ' uses the fixed range from 1/1/2012 inclusive to 1/1/2013 exclusive.
            If ComboAw.Text = "VINTAGE COUNTRIES 1937" Then
                sel = sel & " AND datautc >= #1/1/2012# And datautc < #1/1/2013#"
            Else
                ' The user date filter comes first and the award fragment second. Since both start
                ' with AND, their order does not change the result.
                sel = sel & strFilterDate
                sel = sel & StrCustom
            End If

            ' The three comment awards, vintage, castle and QTH each go to a dedicated BBL method,
            ' and every other choice goes to the generic SetAutoReference. Each method receives
            ' the finished query and LogFileResult, fills the list with report lines, and returns
            ' the total used below. The castle and vintage choices set no case above, and the QTH
            ' method does not receive AwCustom, so for these the query text is the only
            ' award-specific input.
            Select Case ComboAw.Text
                Case "COMMENT -> DCI/DAI/DMI/WAIP/IIA/DLI", "COMMENT -> IOTA", "COMMENT -> WWFF"
                    TotAw = BBL.SetAutoReferenceFromComment(AwCustom, LogFileResult, sel)
                Case "VINTAGE COUNTRIES 1937"
                    TotAw = BBL.SetAutoReferenceVintage(LogFileResult, sel)
                Case "LOCAL CASTLE AWARD > WCA"
                    TotAw = BBL.SetAutoReference_CASTLE_WCA(LogFileResult, sel)
                Case "QTH > DCI"
                    TotAw = BBL.SetAutoReferenceDCIFromQTH(LogFileResult, sel)
                Case Else
                    TotAw = BBL.SetAutoReference(AwCustom, LogFileResult, sel)
            End Select
            ListResult.Items.Add(CStr(Now()) & Space(1) & BBL.GetResource("StringFineProcesso"))
            ' The report lines are copied into the list after the end-of-process message, in the
            ' order the BBL method added them.
            For i As Int16 = 0 To CShort(LogFileResult.Count - 1)
                ListResult.Items.Add(LogFileResult(i))
            Next
            ' The reload is requested when at least one QSO was updated.
            If TotAw > 0 Then
                ' Raising ReloadLog lets subscribers refresh their view of the log. It is skipped
                ' when the total is zero, so a run that changed nothing does not trigger a reload.
                RaiseEvent ReloadLog()
            End If
            ' Closing the wait form and re-enabling the tabs reverses the setup done before
            ' processing began.
            frmwaiting.Close()
            LogFileResult = Nothing
            AwCustom = ClassAward.CUSTOMERaward.CUSTOMIZE

            TabControl1.Enabled = True
        End If
    End Sub

#End Region


End Class
