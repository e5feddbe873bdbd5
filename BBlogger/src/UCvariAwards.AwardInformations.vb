' Per-country routines that look up award references for the current QSO from a zip code (obtained
' through GetZipCode) using varAward, write each reference into the matching UCaward box inside
' FlowAW, and bind DataGridAwd to the reference table of the award named by varAward.AwardName.
' Most routines hand the reference of that award back through the ByRef S, and only when one was
' found, so the caller's existing text survives a failed lookup. When a lookup yields several
' candidates, some routines show a FormResult dialog and take its result as the user's choice. All
' of them share varAward, nQso, FlowAW and DataGridAwd, and each swallows any exception, so a
' failure part-way leaves whatever boxes, grid and S were already set.
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
Imports System.Runtime.InteropServices

Partial Public Class UCvariAwards
    Inherits System.Windows.Forms.UserControl

#Region "AWARDs"
    ''' <summary>
    ''' GetLettoniaEUCCfromZipCode is expected to return exactly two entries, index 0 the EURA and
    ''' index 1 the EUCC reference; any other count leaves both empty, so no box is touched, the
    ''' grid is still bound and S keeps its value.
    ''' </summary>
    Private Sub LettoniaInformations(ByRef S As String)
        Try
            ' A zip code of zero or less skips the lookup entirely, but the grid is still bound
            ' below.
            Dim zipCode As Integer = GetZipCode()
            'controllo se ho uno ZIP code. Se si verifico se ho un riferimento di EUCC o EURA del LETTONIA e lo attribuisco alla rispettiva casella libera
            Dim EUCCreference As String = String.Empty
            Dim EURAreference As String = String.Empty
            Dim listRef As ArrayList = Nothing
            If zipCode > 0 Then
                listRef = varAward.GetLettoniaEUCCfromZipCode(zipCode.ToString)
                If listRef.Count = 2 Then
                    EUCCreference = listRef(1)
                    EURAreference = listRef(0)

                    ' The loop casts every control in FlowAW to UCaward; a control of another type
                    ' throws InvalidCastException, which the outer Catch absorbs, ending the
                    ' routine before the grid is bound.
                    For Each UC As UCaward In FlowAW.Controls
                        If UC.Type = ClassAward.CUSTOMERaward.EUCC Then UC.TxtRefAW.Text = EUCCreference
                        If UC.Type = ClassAward.CUSTOMERaward.EURA Then UC.TxtRefAW.Text = EURAreference
                    Next
                End If

            End If

            ' The same GetDataTableEURA_Lettonia call serves both awards: False selects the EURA
            ' table, True the EUCC table.
            Select Case varAward.AwardName
                Case ClassAward.CUSTOMERaward.EURA
                    If EURAreference <> "" Then S = EURAreference
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_Lettonia(False)
                Case ClassAward.CUSTOMERaward.EUCC
                    If EUCCreference <> "" Then S = EUCCreference
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_Lettonia(True)
            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Swedish SCA and WASA references are each looked up only when a box of that type exists in
    ''' FlowAW, so without a WASA box WASAreference stays empty and no EUCC reference can be
    ''' derived.
    ''' </summary>
    Private Sub SveziaInformations(ByRef S As String)
        Try
            Dim EUCCreference As String = ""
            Dim WASAreference As String = ""
            Dim SCAreference As String = ""
            Dim zipCode As Integer = GetZipCode()
            'controllo se ho uno ZIP code. Se si verifico se ho un riferimento di EUCC o WASA o SCA di Svezia e lo attribuisco alla rispettiva casella libera
            If zipCode > 0 Then
                For Each UC As UCaward In FlowAW.Controls
                    If UC.Type = ClassAward.CUSTOMERaward.SCA Then
                        SCAreference = varAward.GetReferenceOfSweden(zipCode, ClassAward.tipoAward.SCA)
                        UC.TxtRefAW.Text = SCAreference
                    End If
                    If UC.Type = ClassAward.CUSTOMERaward.WASA Then
                        WASAreference = varAward.GetReferenceOfSweden(zipCode, ClassAward.tipoAward.WASA)
                        UC.TxtRefAW.Text = WASAreference
                    End If
                Next
                ' A second pass is needed because the EUCC reference is built from WASAreference,
                ' which the first pass may only fill after it has already visited the EUCC box.
                For Each UC As UCaward In FlowAW.Controls
                    If UC.Type = ClassAward.CUSTOMERaward.EUCC And WASAreference <> "" Then
                        ' Keeps the WASA text up to its first "-": "AB-12" gives IndexOf 2,
                        ' Substring(0, 2) = "AB", so "EUCC-SE-AB". A WASA value without "-" gives
                        ' Substring(0, -1), which throws and ends the routine before the grid is
                        ' bound.
                        EUCCreference = "EUCC-SE-" & WASAreference.Substring(0, WASAreference.IndexOf("-"))
                        UC.TxtRefAW.Text = EUCCreference
                    End If
                Next

            End If

            Select Case varAward.AwardName
                Case ClassAward.CUSTOMERaward.WASA
                    DataGridAwd.DataSource = varAward.GetDataTableWASA()
                    If WASAreference <> "" Then S = WASAreference
                Case ClassAward.CUSTOMERaward.SCA
                    DataGridAwd.DataSource = varAward.GetDataTableSCA()
                    If SCAreference <> "" Then S = SCAreference
                ' The EUCC case binds no table, so the grid keeps whatever DataSource it already
                ' had.
                Case ClassAward.CUSTOMERaward.EUCC
                    If EUCCreference <> "" Then S = EUCCreference
            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' GetSLOVAKIA_FromZipCode should return three entries in the order district, EURA, EUCC.
    ''' </summary>
    Private Sub SLOVAKIAInformations(ByRef S As String)
        Try
            Dim zipCode As Integer = GetZipCode()
            'controllo se ho uno ZIP code. Se si verifico se ho un riferimento di EUCC o EURA di Slovacchia e lo attribuisco alla rispettiva casella libera
            'rif='RI','RI-XX','EUCC-SK-99'
            Dim EUCCreference As String = ""
            Dim EURAreference As String = ""
            Dim DistrictReference As String = ""
            Dim ListReference As ArrayList = Nothing
            If zipCode > 0 Then
                ListReference = varAward.GetSLOVAKIA_FromZipCode(zipCode.ToString)
                If ListReference.Count = 3 Then
                    'campo (0) è il district
                    'campo (1) è EURA
                    'campo (2) è EUCC
                    DistrictReference = ListReference(0)
                    EURAreference = ListReference(1)
                    EUCCreference = ListReference(2)
                End If
                ' Unlike the other countries, this loop runs whenever a zip code exists, even if
                ' the list did not have three entries; in that case the SLOVENSKO, EURA and EUCC
                ' boxes are overwritten with empty strings.
                For Each UC As UCaward In FlowAW.Controls
                    If UC.Type = ClassAward.CUSTOMERaward.SLOVENSKO Then
                        UC.TxtRefAW.Text = DistrictReference
                    End If
                    If UC.Type = ClassAward.CUSTOMERaward.EURA Then
                        UC.TxtRefAW.Text = EURAreference
                    End If

                    If UC.Type = ClassAward.CUSTOMERaward.EUCC Then
                        UC.TxtRefAW.Text = EUCCreference
                    End If
                Next

            End If

            Select Case varAward.AwardName
                Case ClassAward.CUSTOMERaward.SLOVENSKO
                    DataGridAwd.DataSource = varAward.GetDataTable_SLOVAKIA_DISTRICT()
                    If DistrictReference <> "" Then S = DistrictReference
                Case ClassAward.CUSTOMERaward.EURA
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_SLOVAKIA
                    If EURAreference <> "" Then S = EURAreference
                ' No table is bound for EUCC, so the grid is left as it was.
                Case ClassAward.CUSTOMERaward.EUCC
                    If EUCCreference <> "" Then S = EUCCreference
            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The Czech lookup takes the zip code as an integer, not a string, and returns OK counties,
    ''' EURA and EUCC in that order; the boxes are written only when exactly three entries come
    ''' back.
    ''' </summary>
    Private Sub CzechInformations(ByRef S As String)
        Try
            Dim zipCode As Integer = GetZipCode()
            Dim listRef As ArrayList = Nothing
            'controllo se ho uno ZIP code. Se si verifico se ho un riferimento di EUCC o EURA della Repubblica Ceca e lo attribuisco alla rispettiva casella libera
            'rif: 'OK-EULO-7300', 'EUCC-CZ-05', 'EURA-004'
            Dim EUCCreference As String = String.Empty
            Dim EURAreference As String = String.Empty
            Dim RefOkCounties As String = String.Empty
            If zipCode > 0 Then
                listRef = varAward.GetCzechCountyfromZipCode(zipCode)
                If listRef.Count = 3 Then
                    RefOkCounties = listRef(0)
                    EURAreference = listRef(1)
                    EUCCreference = listRef(2)
                    For Each UC As UCaward In FlowAW.Controls
                        If UC.Type = ClassAward.CUSTOMERaward.OK_COUNTIES_AWARD Then UC.TxtRefAW.Text = RefOkCounties
                        If UC.Type = ClassAward.CUSTOMERaward.EURA Then UC.TxtRefAW.Text = EURAreference
                        If UC.Type = ClassAward.CUSTOMERaward.EUCC Then UC.TxtRefAW.Text = EUCCreference
                    Next
                End If
            End If

            Select Case varAward.AwardName
                Case ClassAward.CUSTOMERaward.OK_COUNTIES_AWARD
                    DataGridAwd.DataSource = varAward.GetDataTable_Czech_Counties
                    If RefOkCounties <> "" Then S = RefOkCounties
                Case ClassAward.CUSTOMERaward.EURA
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_Czech
                    If EURAreference <> "" Then S = EURAreference
                Case ClassAward.CUSTOMERaward.EUCC
                    If EUCCreference <> "" Then S = EUCCreference
            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Spain only fills the TPEA and EUCC boxes, and only when they are still empty, so a reference
    ''' typed by the user is never replaced; this routine neither binds the grid nor assigns S.
    ''' </summary>
    Private Sub SpainInformations(ByRef S As String)
        Try
            Dim zipCode As Integer = GetZipCode()
            Dim TPEAreference As String = ""
            'controllo se ho uno ZIP code. Se si verifico se ho un riferimento di EUCC o TPEA di Spagna e lo attribuisco alla rispettiva casella libera
            'TPEA: /EA5 EUCC: EUCC-ES-05
            If zipCode > 0 Then
                TPEAreference = varAward.GetTPEA(zipCode.ToString)
                If TPEAreference <> "" Then
                    For Each UC As UCaward In FlowAW.Controls
                        If UC.Type = ClassAward.CUSTOMERaward.TPEA And UC.TxtRefAW.Text = "" Then UC.TxtRefAW.Text = TPEAreference
                        ' Takes the characters between the first one and the first "]": "[05]xyz"
                        ' gives IndexOf 3, Substring(1, 2) = "05", so "EUCC-ES-05". A TPEA value
                        ' without "]" makes the length -2 and throws, leaving any boxes already
                        ' visited filled.
                        If UC.Type = ClassAward.CUSTOMERaward.EUCC And UC.TxtRefAW.Text = "" Then UC.TxtRefAW.Text = "EUCC-ES-" & TPEAreference.Substring(1, TPEAreference.IndexOf("]") - 1)
                    Next
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' France looks up the DDFM reference from zip code and DXCC code, then derives the DPF
    ''' reference from that DDFM value; GetFrance_DPF is called even when DDFM came back empty.
    ''' </summary>
    Private Sub FranceInformations(ByRef S As String)
        Try
            Dim zipCode As Integer = GetZipCode()
            Dim DPFreference As String = ""
            Dim DDFMreference As String = ""
            'controllo se ho uno ZIP code. Se si verifico se ho un riferimento di EUCC e FRANCE e lo attribuisco alla rispettiva casella libera
            'DPF: FR-76 EUCC: EUCC-FR-31 DDFM [31]
            If zipCode > 0 Then
                DDFMreference = varAward.GetFrance_DDFM(zipCode.ToString, nQso.CODEDXCC)
                DPFreference = varAward.GetFrance_DPF(DDFMreference)
                If DDFMreference <> "" Then
                    For Each UC As UCaward In FlowAW.Controls
                        ' Same bracket extraction as Spain: "[31]" gives "EUCC-FR-31". A DDFM
                        ' value without "]" throws here and stops the loop.
                        If UC.Type = ClassAward.CUSTOMERaward.EUCC Then UC.TxtRefAW.Text = "EUCC-FR-" & DDFMreference.Substring(1, DDFMreference.IndexOf("]") - 1)
                        If UC.Type = ClassAward.CUSTOMERaward.DDFM Then UC.TxtRefAW.Text = DDFMreference
                        If UC.Type = ClassAward.CUSTOMERaward.DPF Then UC.TxtRefAW.Text = DPFreference
                    Next
                End If
            End If

            ' Only DDFM binds a table; DPF sets S but leaves the grid as it was, and an EUCC award
            ' gets neither a table nor S here.
            Select Case varAward.AwardName
                Case ClassAward.CUSTOMERaward.DDFM
                    DataGridAwd.DataSource = varAward.GetDataTableDDFM(nQso.CODEDXCC)
                    If DDFMreference <> "" Then S = DDFMreference
                Case ClassAward.CUSTOMERaward.DPF
                    If DPFreference <> "" Then S = DPFreference
            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The Italian province lookup uses the zip code, the QSO date, the DXCC code and the QTH, and
    ''' may return several provinces for one zip code.
    ''' </summary>
    Private Sub ItalyInformations(ByRef S As String)
        Try
            Dim zipcode As Integer = GetZipCode()
            Dim listresult As ArrayList = Nothing
            Dim EUCCreference As String = ""
            Dim EURAreference As String = ""
            Dim WAIPreference As String = ""

            If zipcode > 0 Then
                listresult = varAward.GetItalianProvince(zipcode.ToString, nQso.DATAUTC_ON.Date, nQso.CODEDXCC, nQso.QTH)

                ' With several candidates the user picks one in FormResult; an empty result means
                ' no choice was made, so EUCC and EURA stay empty and the boxes below are cleared.
                If listresult.Count > 1 Then
                    Dim Risultato As New FormResult
                    Risultato.LblHeader.Text = "Multi WAIP Results for > " & nQso.CALLSIGN
                    Risultato.LoadResult(listresult, "PROVINCIES")
                    Risultato.ShowDialog()
                    WAIPreference = Risultato.result
                    If WAIPreference <> "" Then
                        ' The EUCC suffix is the two characters after the first: "[RM]" gives
                        ' "EUCC-IT-RM". A WAIP value shorter than three characters throws here.
                        EUCCreference = "EUCC-IT-" & WAIPreference.Substring(1, 2)
                        EURAreference = varAward.GetItalianEURAFromWaip(WAIPreference, nQso.WPX)
                    End If
                    Risultato.Dispose()
                ElseIf listresult.Count = 1 Then
                    WAIPreference = listresult(0)
                    EUCCreference = "EUCC-IT-" & WAIPreference.Substring(1, 2)
                    EURAreference = varAward.GetItalianEURAFromWaip(WAIPreference, nQso.WPX)
                End If

                ' Runs whenever a zip code exists, so with no province found all three boxes are
                ' overwritten with empty strings.
                For Each UC As UCaward In FlowAW.Controls
                    If UC.Type = ClassAward.CUSTOMERaward.WAIP Then UC.TxtRefAW.Text = WAIPreference
                    If UC.Type = ClassAward.CUSTOMERaward.EUCC Then UC.TxtRefAW.Text = EUCCreference
                    If UC.Type = ClassAward.CUSTOMERaward.EURA Then UC.TxtRefAW.Text = EURAreference
                Next

            End If

            Select Case varAward.AwardName
                Case ClassAward.CUSTOMERaward.WAIP
                    DataGridAwd.DataSource = varAward.GetDataTableWaip(nQso.CODEDXCC)
                    If WAIPreference <> "" Then S = WAIPreference
                Case ClassAward.CUSTOMERaward.EUCC
                    DataGridAwd.DataSource = varAward.GetDataTableEUCC(nQso.CODEDXCC)
                    If EUCCreference <> "" Then S = EUCCreference
                Case ClassAward.CUSTOMERaward.EURA
                    ' For CODEDXCC 225 with no EURA reference found, the fixed "EURA-018" is used
                    ' so S still receives a value.
                    If nQso.CODEDXCC = 225 And EURAreference = "" Then EURAreference = "EURA-018"
                    DataGridAwd.DataSource = varAward.GetDataTableEURA(nQso.CODEDXCC, nQso.WPX)
                    If EURAreference <> "" Then S = EURAreference
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Austrian results are "|"-separated strings; field 0 is the EUCC and field 2 the EURA
    ''' reference, and field 1 is not used here.
    ''' </summary>
    Private Sub AustriaInformations(ByRef S As String)
        Try
            Dim EUCCreference As String = String.Empty
            Dim EURAreference As String = String.Empty
            Dim zipcode As Integer = GetZipCode()
            Dim listresult As ArrayList = Nothing
            If zipcode > 0 Then
                listresult = varAward.GetAUSTRIA_EUCC(zipcode)
                If listresult.Count > 1 Then
                    Dim Risultato As New FormResult
                    Risultato.LblHeader.Text = "Multi EUCC Results for > " & nQso.CALLSIGN
                    Risultato.LoadResultAustriaEuccEura(listresult)
                    Risultato.ShowDialog()
                    ' Appending "" turns a Nothing result into an empty string so Contains can be
                    ' called; a result with fewer than three fields throws on index 2 and is
                    ' caught.
                    If (Risultato.result & "").Contains("|") Then
                        EUCCreference = Risultato.result.Split("|")(0)
                        EURAreference = Risultato.result.Split("|")(2)
                    End If
                    Risultato.Dispose()

                ElseIf listresult.Count = 1 AndAlso listresult(0).ToString.Contains("|") Then
                    EUCCreference = listresult(0).ToString.Split("|")(0)
                    EURAreference = listresult(0).ToString.Split("|")(2)
                End If
                For Each UC As UCaward In FlowAW.Controls
                    If UC.Type = ClassAward.CUSTOMERaward.EUCC Then UC.TxtRefAW.Text = EUCCreference
                    If UC.Type = ClassAward.CUSTOMERaward.EURA Then UC.TxtRefAW.Text = EURAreference
                Next
            End If

            Select Case varAward.AwardName
                Case ClassAward.CUSTOMERaward.EURA
                    If EURAreference <> "" Then S = EURAreference
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_Austria(False)
                Case ClassAward.CUSTOMERaward.EUCC
                    If EUCCreference <> "" Then S = EUCCreference
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_Austria(True)
            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Ukrainian results have the form "URDA|WAU" and are split at the first "|". The WAU reference
    ''' is used only to filter the URDA table, and S is never assigned.
    ''' </summary>
    Private Sub UkrainaInformations(ByRef S As String)
        Try
            Dim WAUreference As String = String.Empty
            Dim URDAreference As String = String.Empty
            Dim zipcode As Integer = GetZipCode()
            Dim listresult As ArrayList = Nothing
            If zipcode > 0 Then
                listresult = varAward.GetZipInfoUkraine(zipcode)
                If listresult.Count > 1 Then
                    Dim Risultato As New FormResult
                    Risultato.LblHeader.Text = "Multi URDA Results for > " & nQso.CALLSIGN
                    Dim listtemp As New ArrayList
                    ' Empty entries are dropped before the dialog is filled. A Byte counter limits
                    ' this loop to 256 entries; a larger list overflows the loop bound and the
                    ' routine exits through the Catch.
                    For C As Byte = 0 To listresult.Count - 1
                        If listresult(C) <> "" Then listtemp.Add(listresult(C))
                    Next
                    Risultato.LoadResult(listtemp, "URDA")
                    Risultato.ShowDialog()
                    If (Risultato.result & "").Contains("|") Then
                        URDAreference = Risultato.result.ToString.Substring(0, Risultato.result.ToString.IndexOf("|"))
                        WAUreference = Risultato.result.ToString.Substring(Risultato.result.ToString.IndexOf("|") + 1)
                    End If
                    Risultato.Dispose()

                ElseIf listresult.Count = 1 Then
                    ' A single entry without "|" makes IndexOf return -1 and Substring throw, so
                    ' neither reference is set and the grid is not bound.
                    URDAreference = listresult(0).ToString.Substring(0, listresult(0).ToString.IndexOf("|"))
                    WAUreference = listresult(0).ToString.Substring(listresult(0).ToString.IndexOf("|") + 1)
                End If
            Else
                ' With no zip code, the WAU value already typed in the first WAU box is used, so
                ' the grid can still be filtered; with a zip code but no result, WAU stays empty.
                For Each UC As UCaward In FlowAW.Controls
                    If UC.Type = ClassAward.CUSTOMERaward.WAU Then
                        WAUreference = UC.TxtRefAW.Text
                        Exit For
                    End If
                Next
            End If
            If URDAreference <> "" Then
                For Each UC As UCaward In FlowAW.Controls
                    ' Only the first URDA box is written; the WAU box is never updated by this
                    ' routine.
                    If UC.Type = ClassAward.CUSTOMERaward.URDA Then UC.TxtRefAW.Text = URDAreference : Exit For
                Next
            End If

            DataGridAwd.DataSource = varAward.GetDataTableURDA(nQso.DATAUTC_ON, WAUreference)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' S is passed ByVal, so nothing assigned here reaches the caller. A non-empty S is treated as
    ''' a reference whose first two characters name the state whose table is shown.
    ''' </summary>
    Private Sub USAinformations(ByVal S As String)
        Try
            Dim refWAS As String = ""
            Dim countyRef As String = ""

            'serve per estrarre la prime 2 lettere per trovare il WAS che mi serve per selezionare la tabella da visualizzare nella grid
            If S.Length >= 2 Then
                refWAS = S.Substring(0, 2)
            Else
                For Each UC As UCaward In FlowAW.Controls
                    If UC.Type = ClassAward.CUSTOMERaward.WAS Then
                        ' Otherwise the state comes from characters 1 and 2 of the WAS box, and
                        ' only when its text is longer than two characters.
                        If UC.TxtRefAW.Text.Length > 2 Then refWAS = UC.TxtRefAW.Text.Substring(1, 2)
                        Exit For
                    End If
                Next
            End If

            ' Only an empty S triggers the zip-code lookup; refWAS is reset so the state found
            ' from the zip code takes precedence over the box.
            If S = "" Then
                Dim refCOUNTERS As New ArrayList
                Dim subdxccInfo As New ClassAward.SUBdxcc
                Dim refEUCC As New ArrayList
                Dim renZIP As Integer = GetZipCode()
                refWAS = ""
                If renZIP > 0 Then
                    Dim pReplacedZIP As String = renZIP.ToString
                    ' An integer drops leading zeros, so the zip code is padded back to five
                    ' digits: 1234 becomes "01234".
                    If pReplacedZIP.Length < 5 Then pReplacedZIP = New String("0"c, 5 - pReplacedZIP.Length) & pReplacedZIP
                    ' The results are read from subdxccInfo after this call: its county list, WAS
                    ' reference and CQ/ITU zones.
                    varAward.GetDXCC_SubDivision(nQso, pReplacedZIP, subdxccInfo)
                    If subdxccInfo.COUNTY.Count > 1 Then
                        Dim Risultato As New FormResult
                        Risultato.LblHeader.Text = "Multi USA COUNTIES Results for > " & nQso.CALLSIGN
                        Dim listtemp As New ArrayList
                        For C As Byte = 0 To subdxccInfo.COUNTY.Count - 1
                            If subdxccInfo.COUNTY(C) <> "" Then listtemp.Add(subdxccInfo.COUNTY(C))
                        Next
                        Risultato.LoadResult(listtemp, "COUNTIES")
                        Risultato.ShowDialog()
                        countyRef = Risultato.result
                        Risultato.Dispose()

                    ElseIf subdxccInfo.COUNTY.Count = 1 Then
                        countyRef = subdxccInfo.COUNTY(0) & ""
                    End If

                    ' A WAS value such as "[NY]" yields "NY" for the table selection; an empty or
                    ' missing WAS leaves refWAS empty.
                    If subdxccInfo.WAS & "" <> "" Then refWAS = subdxccInfo.WAS.Substring(1, 2)
                    ' The county and WAS boxes are written only when a county was found, so a zip
                    ' code without a county leaves them unchanged.
                    If countyRef <> "" Then
                        For Each UC As UCaward In FlowAW.Controls
                            If UC.Type = ClassAward.CUSTOMERaward.COUNTY Then
                                UC.TxtRefAW.Text = countyRef
                            ElseIf UC.Type = ClassAward.CUSTOMERaward.WAS Then
                                UC.TxtRefAW.Text = subdxccInfo.WAS & ""
                            End If
                        Next
                    End If
                    ' Both zones must be positive before they are copied into nQso; raising
                    ' upDateQso then passes the updated QSO to any listeners.
                    If subdxccInfo.CQ_ZONE > 0 AndAlso subdxccInfo.ITU_ZONE > 0 Then
                        nQso.WAZ = subdxccInfo.CQ_ZONE
                        nQso.ITU = subdxccInfo.ITU_ZONE
                        RaiseEvent upDateQso(nQso)
                    End If
                End If
            End If

            DataGridAwd.DataSource = varAward.GetDataTableUSA(refWAS)

            ' When the table has five columns, the last three are hidden so only the first two
            ' show; FindRefOnGrid then locates the chosen county.
            If DataGridAwd.Columns.Count = 5 Then DataGridAwd.Columns(2).Visible = False : DataGridAwd.Columns(3).Visible = False : DataGridAwd.Columns(4).Visible = False
            If countyRef <> "" Then FindRefOnGrid(countyRef)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The H26 table is bound before the lookup, so it is shown even when there is no zip code or
    ''' the lookup fails.
    ''' </summary>
    Private Sub SwisseInformations(ByRef S As String)
        Try
            Dim RefH26 As String = String.Empty

            DataGridAwd.DataSource = varAward.GetDataTableH26

            Dim countyRef As String = ""
            Dim listresult As New ArrayList
            Dim renZIP As Integer = GetZipCode()
            If renZIP > 0 Then
                listresult = varAward.GetSwisseCantoni(renZIP)
                If listresult.Count > 1 Then
                    Dim Risultato As New FormResult
                    Risultato.LblHeader.Text = "Multi H26 Results for > " & nQso.CALLSIGN
                    Risultato.LoadResult(listresult, "CANTONS")
                    Risultato.ShowDialog()
                    countyRef = Risultato.result
                    Risultato.Dispose()
                ElseIf listresult.Count = 1 Then
                    countyRef = listresult(0)
                End If
                ' Only the first H26 box is written, and S is set there even when no canton was
                ' found, which replaces the caller's S with an empty string; without an H26 box S
                ' is untouched.
                For Each UC As UCaward In FlowAW.Controls
                    If UC.Type = ClassAward.CUSTOMERaward.H26 Then
                        UC.TxtRefAW.Text = countyRef
                        S = countyRef
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Germany gets its LDK and EUCC references from Get_LDK_EUCC_DISTRICT, which writes them into
    ''' nQso.REF_AWD rather than returning them.
    ''' </summary>
    Private Sub GERMANY_LDK_EUCC(ByRef S As String)
        Try
            Dim pointerInizio As Int16 = 0
            Dim pointerFine As Int16 = 0
            Dim countyRef As String = ""
            Dim refeucc As String = ""
            Dim renZIP As Integer = GetZipCode()

            If renZIP > 0 Then
                varAward.Get_LDK_EUCC_DISTRICT(renZIP, nQso)
                countyRef = nQso.REF_AWD.LDK
                refeucc = nQso.REF_AWD.EUCC
                ' Both branches fill the same two boxes; the boxes are written only when the
                ' current award is LDK or EUCC.
                If varAward.AwardName = ClassAward.CUSTOMERaward.LDK Then
                    For Each UC As UCaward In FlowAW.Controls
                        If UC.Type = ClassAward.CUSTOMERaward.EUCC Then UC.TxtRefAW.Text = refeucc
                        If UC.Type = ClassAward.CUSTOMERaward.LDK Then UC.TxtRefAW.Text = countyRef
                    Next
                ElseIf varAward.AwardName = ClassAward.CUSTOMERaward.EUCC Then
                    For Each UC As UCaward In FlowAW.Controls
                        If UC.Type = ClassAward.CUSTOMERaward.EUCC Then UC.TxtRefAW.Text = refeucc
                        If UC.Type = ClassAward.CUSTOMERaward.LDK Then UC.TxtRefAW.Text = countyRef
                    Next
                End If

            End If

            Select Case varAward.AwardName
                Case ClassAward.CUSTOMERaward.LDK
                    If countyRef <> "" Then
                        ' S receives the text between "[" and "]": "Name [ABC]" gives start 6,
                        ' length 9 - 6 = 3, so "ABC". Without "[" the start falls to 0 and the
                        ' text up to "]" is taken.
                        pointerInizio = countyRef.IndexOf("[") + 1
                        pointerFine = countyRef.IndexOf("]") - pointerInizio
                        S = countyRef.Substring(pointerInizio, pointerFine)
                    End If
                    DataGridAwd.DataSource = varAward.GetDataTableLDK()
                Case ClassAward.CUSTOMERaward.EUCC
                    ' For EUCC, S is always overwritten, even with an empty string when no zip
                    ' code or reference was found.
                    S = refeucc
                    DataGridAwd.DataSource = varAward.GetDataTableEUCC(nQso.CODEDXCC)
            End Select

        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
