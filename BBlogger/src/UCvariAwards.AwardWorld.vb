' Fills the award reference textboxes and the DataGridAwd reference table for the contact held in
' nQso, country by country. Each *Informations method gets a postal number from GetZipCode and
' asks varAward for the matching references. It writes them into the UCaward controls in FlowAW
' whose Type matches an award, and hands one reference back through its ByRef S. Polish lookups
' open a FormResult dialog when one postal number or grid row maps to two PGA codes, and use the
' code the user picks. FindRefOnGrid moves the grid cursor to a reference, and the search button
' and Enter key run the begin or contains search according to findBegin and findInto. All but the
' two search handlers swallow exceptions in an empty Catch, so a failure ends the method silently,
' keeping whatever textboxes were already filled.
Option Explicit On
Imports BBlogger.ClassAward
Imports BBlogger.ClassAward.CUSTOMERaward
Imports System.ComponentModel

Partial Public Class UCvariAwards
    Inherits System.Windows.Forms.UserControl

#Region "AWARD ITALIA"

    ''' <summary>
    ''' Loads the grid for the selected Polish award before the postal lookup, so the grid changes
    ''' even when no postal number is found. When GetZipCode returns 0 or less, no textbox and not S
    ''' is touched.
    ''' </summary>
    Private Sub PolandInformations(ByRef S As String)
        Try
            'pulizia variabili
            Dim pga, Pgareference, ReferenceVoivodato, ReferenceEuaCC, PolandRef As String
            ' Each reference starts empty. If no record matches, or the dialog pick matches
            ' nothing, the loop below writes empty strings and so clears those textboxes.
            pga = String.Empty
            Pgareference = String.Empty
            ReferenceVoivodato = String.Empty
            ReferenceEuaCC = String.Empty
            PolandRef = String.Empty
            'reset griglia
            Select Case varAward.AwardName
                'premio polska
            Case CUSTOMERaward.POLSKA : DataGridAwd.DataSource = varAward.GetDataTablePOLSKA()
                'premio WLKP => SP-Powiat
            Case CUSTOMERaward.SP_POWIAT : DataGridAwd.DataSource = varAward.GetDataTablePOWIAT()
                'premio PGA
            Case CUSTOMERaward.PGA : DataGridAwd.DataSource = varAward.GetDataTablePGA()
                'premio EURA
            Case CUSTOMERaward.EURA : DataGridAwd.DataSource = varAward.GetDataTableEURA(nQso.CODEDXCC, nQso.WPX)
            End Select
            Dim ParZipPoland As Integer = GetZipCode()
            If ParZipPoland > 0 Then
                ' Each entry is a "|"-separated record with at least ten fields. Field 4 is the
                ' PGA, 6 a possible second PGA, 0 and 3 the voivodeship, 1 and 2 the powiat, 8 the
                ' EURA reference and 9 the EUCC reference.
                Dim DatiPolonia As ArrayList = varAward.GetZipInfoPolonia(ParZipPoland) 'gestione pga doppia
                Dim ArrayRiga() As String = Nothing
                ' Several records for one postal number: the user picks a PGA in the dialog, and
                ' the first record whose field 4 equals it supplies every reference.
                If DatiPolonia.Count > 1 Then
                    'ricerca multipla
                    Dim fr As New FormResult
                    Try
                        fr.LblHeader.Text = "Multi PGA Results for > " & nQso.CALLSIGN
                        fr.LoadResultPgaDoppi(DatiPolonia)
                        fr.ShowDialog()
                        ' The dialog's result is read as "|"-separated, and only its first field,
                        ' the chosen PGA code, is compared.
                        Dim pgaCampionato As String = fr.result.Split("|")(0)
                        For i As Int16 = 0 To DatiPolonia.Count - 1
                            If DatiPolonia(i).ToString.Split("|")(4) = pgaCampionato Then
                                ArrayRiga = DatiPolonia(i).ToString.Split("|")
                                pga = ArrayRiga(4)
                                Pgareference = "[" & ArrayRiga(1) & "] " & ArrayRiga(2)
                                ReferenceVoivodato = "[" & ArrayRiga(0) & "] " & ArrayRiga(3)
                                ReferenceEuaCC = ArrayRiga(8)
                                PolandRef = ArrayRiga(9)
                                Exit For
                            End If
                        Next
                    Finally
                        fr.Dispose()
                    End Try
                Else
                    ' With zero records nothing is set here, so S becomes empty and the five
                    ' textboxes are cleared below.
                    If DatiPolonia.Count = 1 Then
                        ArrayRiga = DatiPolonia(0).ToString.Split("|")
                        ' A 4-character field 6 marks a record that carries a second PGA, so the
                        ' user must choose between field 4 and field 6.
                        If ArrayRiga(6).Length = 4 Then
                            Dim fr As New FormResult
                            Try
                                fr.LblHeader.Text = "Multi PGA Results for > " & nQso.CALLSIGN
                                fr.LoadResultPgaDuplicati(DatiPolonia)
                                fr.ShowDialog()
                                Dim pgaCampionato As String = fr.result.Split("|")(0)
                                ' The pick decides only the PGA value. For example, choosing the
                                ' code held in field 6 sets pga from field 6, while both
                                ' references still come from fields 0 to 3.
                                If DatiPolonia(0).ToString.Split("|")(4) = pgaCampionato Then
                                    pga = ArrayRiga(4)
                                    Pgareference = "[" & ArrayRiga(1) & "] " & ArrayRiga(2)
                                    ReferenceVoivodato = "[" & ArrayRiga(0) & "] " & ArrayRiga(3)
                                    ReferenceEuaCC = ArrayRiga(8)
                                    PolandRef = ArrayRiga(9)
                                ElseIf DatiPolonia(0).ToString.Split("|")(6) = pgaCampionato Then
                                    pga = ArrayRiga(6)
                                    Pgareference = "[" & ArrayRiga(1) & "] " & ArrayRiga(2)
                                    ReferenceVoivodato = "[" & ArrayRiga(0) & "] " & ArrayRiga(3)
                                    ReferenceEuaCC = ArrayRiga(8)
                                    PolandRef = ArrayRiga(9)
                                End If
                            Finally
                                fr.Dispose()
                            End Try
                        Else
                            ' A single record with no second PGA is used directly, with no dialog.
                            pga = ArrayRiga(4)
                            Pgareference = "[" & ArrayRiga(1) & "] " & ArrayRiga(2)
                            ReferenceVoivodato = "[" & ArrayRiga(0) & "] " & ArrayRiga(3)
                            ReferenceEuaCC = ArrayRiga(8)
                            PolandRef = ArrayRiga(9)
                        End If
                    End If
                End If
                ' S receives the PGA even when the selected award is POLSKA, SP_POWIAT or EURA.
                S = pga
                'aggiornamento textbox su form
                For Each uc As UCaward In FlowAW.Controls
                    ' Five award types are refreshed here: PGA, POLSKA, SP_POWIAT, EURA and EUCC.
                    ' A control of any other Type keeps its text.
                    If uc.Type = CUSTOMERaward.PGA Then uc.TxtRefAW.Text = pga
                    If uc.Type = CUSTOMERaward.POLSKA Then uc.TxtRefAW.Text = ReferenceVoivodato
                    If uc.Type = CUSTOMERaward.SP_POWIAT Then uc.TxtRefAW.Text = Pgareference
                    If uc.Type = CUSTOMERaward.EURA Then uc.TxtRefAW.Text = ReferenceEuaCC
                    If uc.Type = CUSTOMERaward.EUCC Then uc.TxtRefAW.Text = PolandRef
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the PGA of the grid row the user selected and refreshes four textboxes; unlike
    ''' PolandInformations it does not touch EUCC. With no selected row, SelectedRows(0) throws and
    ''' the method ends silently.
    ''' </summary>
    Private Sub PGAdoppioClick()
        Try
            Dim pga, ReferenceItaly, ReferenceVoivodato, ReferenceEuaCC, ReferenziaPoland As String
            pga = String.Empty
            ReferenceItaly = String.Empty
            ReferenceVoivodato = String.Empty
            ReferenceEuaCC = String.Empty
            ReferenziaPoland = String.Empty
            Dim arrayInforReferenza() As String = Nothing
            ' Appending an empty string turns a Nothing cell into text before Length is read. A
            ' 4-character column 2 means the row holds a second PGA, and that opens the choice
            ' dialog.
            If (DataGridAwd.SelectedRows(0).Cells(2).Value & "").ToString.Length = 4 Then
                Dim FF As New FormResult
                Try
                    FF.LblHeader.Text = "Multi PGA Results for > " & nQso.CALLSIGN
                    FF.LoadResultPgaDoppiaRiga(DataGridAwd.SelectedRows(0))
                    FF.ShowDialog()
                    ReferenziaPoland = FF.result.Split("|")(0)
                    ' The pick is compared with column 0 (first PGA) and then column 2 (second
                    ' PGA). If neither matches, every reference stays empty and the textboxes are
                    ' cleared.
                    If DataGridAwd.SelectedRows(0).Cells(0).Value = ReferenziaPoland Then
                        ' The filter is built as SQL-like text, with single quotes doubled so a
                        ' quote inside the code stays inside the literal. Only the first returned
                        ' record is used.
                        arrayInforReferenza = varAward.GetInfoPoloniaFromPGA(" pga1='" & Replace(ReferenziaPoland, "'", "''") & "'")(0).ToString.Split("|")
                        pga = arrayInforReferenza(4)
                        ReferenceItaly = "[" & arrayInforReferenza(1) & "] " & arrayInforReferenza(2)
                        ReferenceVoivodato = "[" & arrayInforReferenza(0) & "] " & arrayInforReferenza(3)
                        ReferenceEuaCC = arrayInforReferenza(8)
                    ElseIf DataGridAwd.SelectedRows(0).Cells(2).Value = ReferenziaPoland Then
                        ' Looked up by the second PGA, so the PGA value comes from field 6 instead
                        ' of field 4.
                        arrayInforReferenza = varAward.GetInfoPoloniaFromPGA(" pga2='" & Replace(ReferenziaPoland, "'", "''") & "'")(0).ToString.Split("|")
                        pga = arrayInforReferenza(6)
                        ReferenceItaly = "[" & arrayInforReferenza(1) & "] " & arrayInforReferenza(2)
                        ReferenceVoivodato = "[" & arrayInforReferenza(0) & "] " & arrayInforReferenza(3)
                        ReferenceEuaCC = arrayInforReferenza(8)
                    End If
                Finally
                    FF.Dispose()
                End Try
            Else
                ' Rows without a second PGA are looked up by column 0 alone.
                ReferenziaPoland = DataGridAwd.SelectedRows(0).Cells(0).Value
                arrayInforReferenza = varAward.GetInfoPoloniaFromPGA(" pga1='" & Replace(ReferenziaPoland, "'", "''") & "'")(0).ToString.Split("|")
                pga = arrayInforReferenza(4)
                ReferenceItaly = "[" & arrayInforReferenza(1) & "] " & arrayInforReferenza(2)
                ReferenceVoivodato = "[" & arrayInforReferenza(0) & "] " & arrayInforReferenza(3)
                ReferenceEuaCC = arrayInforReferenza(8)
            End If
            'aggiornamento textbox su form
            For Each uc As UCaward In FlowAW.Controls
                ' ReferenziaPoland holds the looked-up code, not an EUCC value, and no EUCC
                ' textbox is written here.
                If uc.Type = CUSTOMERaward.PGA Then uc.TxtRefAW.Text = pga
                If uc.Type = CUSTOMERaward.POLSKA Then uc.TxtRefAW.Text = ReferenceVoivodato
                If uc.Type = CUSTOMERaward.SP_POWIAT Then uc.TxtRefAW.Text = ReferenceItaly
                If uc.Type = CUSTOMERaward.EURA Then uc.TxtRefAW.Text = ReferenceEuaCC
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup as the single-PGA branch of PGAdoppioClick, but driven by a PGA code passed in,
    ''' with no dialog and matching only pga1. An empty result makes the (0) index throw, and the
    ''' method then ends silently.
    ''' </summary>
    Private Sub GetPolandAwardFromPGA(ByVal ParPga As String)
        Try
            Dim pga, ReferenceItaly, ReferenceVoivodato, ReferenceEuaCC As String
            pga = String.Empty
            ReferenceItaly = String.Empty
            ReferenceVoivodato = String.Empty
            ReferenceEuaCC = String.Empty
            Dim arrayInforReferenza() As String = Nothing
            ' Quotes in ParPga are doubled so the value cannot end the quoted literal in the
            ' filter.
            arrayInforReferenza = varAward.GetInfoPoloniaFromPGA(" pga1='" & Replace(ParPga, "'", "''") & "'")(0).ToString.Split("|")
            pga = arrayInforReferenza(4)
            ReferenceItaly = "[" & arrayInforReferenza(1) & "] " & arrayInforReferenza(2)
            ReferenceVoivodato = "[" & arrayInforReferenza(0) & "] " & arrayInforReferenza(3)
            ReferenceEuaCC = arrayInforReferenza(8)
            'aggiornamento textbox su form
            For Each uc As UCaward In FlowAW.Controls
                If uc.Type = CUSTOMERaward.PGA Then uc.TxtRefAW.Text = pga
                If uc.Type = CUSTOMERaward.POLSKA Then uc.TxtRefAW.Text = ReferenceVoivodato
                If uc.Type = CUSTOMERaward.SP_POWIAT Then uc.TxtRefAW.Text = ReferenceItaly
                If uc.Type = CUSTOMERaward.EURA Then uc.TxtRefAW.Text = ReferenceEuaCC
            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region
#Region "AWARD WORLD"

    ''' <summary>
    ''' The WALA grid is reloaded after the postal step even when GetZipCode returns 0 or less; in
    ''' that case S and the textboxes stay unchanged.
    ''' </summary>
    Private Sub WalaInformations(ByRef S As String)
        Try
            Dim ParZipItaly As Integer = GetZipCode()
            If ParZipItaly > 0 Then
                'popolo textbox WANCA e WALA
                For Each uc As UCaward In FlowAW.Controls
                    ' Both lookups also take the contact's DXCC code and UTC date, and the postal
                    ' number is passed as text.
                    If uc.Type = CUSTOMERaward.WANCA Then uc.TxtRefAW.Text = varAward.GetReferenceWALA_WANCA(nQso.CODEDXCC, nQso.DATAUTC_ON, CStr(ParZipItaly), tipoAward.WANCA)
                    If uc.Type = CUSTOMERaward.WALA Then
                        uc.TxtRefAW.Text = varAward.GetReferenceWALA_WANCA(nQso.CODEDXCC, nQso.DATAUTC_ON, CStr(ParZipItaly), tipoAward.WALA)
                        ' S takes the WALA textbox's text as written, brackets included. This
                        ' differs from WancaInformations, which extracts only the bracketed code.
                        S = uc.TxtRefAW.Text
                    End If
                Next
            End If
            'reset griglia
            DataGridAwd.DataSource = varAward.GetDataTableWALA(nQso.CODEDXCC, nQso.DATAUTC_ON)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WancaInformations(ByRef S As String)
        Try
            ' The grid is loaded first, so the three island cases below still show the WANCA
            ' table.
            DataGridAwd.DataSource = varAward.GetDataTableWANCA(nQso.CODEDXCC, nQso.DATAUTC_ON)
            'caso isole speciali
            'JAN MAYEN
            If nQso.CODEDXCC = 118 Then
                For Each uc As UCaward In FlowAW.Controls
                    ' The island cases fill only the WANCA box and exit. They leave S unchanged
                    ' and skip the postal lookup entirely.
                    If uc.Type = CUSTOMERaward.WANCA Then uc.TxtRefAW.Text = "[P-03] JAN MAYEN ISLAND" : Exit For
                Next
                Exit Sub
            End If
            'SVALBARD 
            If nQso.CODEDXCC = 259 Then
                For Each uc As UCaward In FlowAW.Controls
                    If uc.Type = CUSTOMERaward.WANCA Then uc.TxtRefAW.Text = "[P-04] SPITSBERGEN (SVALBARD)" : Exit For
                Next
                Exit Sub
            End If
            'BOUVET
            If nQso.CODEDXCC = 24 Then
                For Each uc As UCaward In FlowAW.Controls
                    If uc.Type = CUSTOMERaward.WANCA Then uc.TxtRefAW.Text = "[P-02] BOUVET ISLAND" : Exit For
                Next
                Exit Sub
            End If
            Dim ParZipItaly As Integer = GetZipCode()
            If ParZipItaly > 0 Then
                For Each uc As UCaward In FlowAW.Controls
                    If uc.Type = CUSTOMERaward.WALA Then uc.TxtRefAW.Text = varAward.GetReferenceWALA_WANCA(nQso.CODEDXCC, nQso.DATAUTC_ON, CStr(ParZipItaly), tipoAward.WALA)
                    If uc.Type = CUSTOMERaward.WANCA Then
                        uc.TxtRefAW.Text = varAward.GetReferenceWALA_WANCA(nQso.CODEDXCC, nQso.DATAUTC_ON, CStr(ParZipItaly), tipoAward.WANCA)
                        If uc.TxtRefAW.Text.Contains("[") AndAlso uc.TxtRefAW.Text.Contains("]") Then
                            'estrazione codice zona
                            Dim ss As Integer = uc.TxtRefAW.Text.IndexOf("[") + 1
                            ' Takes the text between the first "[" and the first "]". For "[P-03]
                            ' JAN MAYEN ISLAND" the start is 1 and the length is 5 - 1 = 4, giving
                            ' "P-03". Text without both brackets leaves S unchanged.
                            Dim L As Integer = uc.TxtRefAW.Text.IndexOf("]") - ss
                            S = uc.TxtRefAW.Text.Substring(ss, L)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The WABP lookup runs only for a positive postal number. The grid and S depend on which award
    ''' is selected, so a selected award other than WABP or EUCC leaves S untouched.
    ''' </summary>
    Private Sub BelgiumInformations(ByRef S As String)
        Try
            Dim eucc As String = ""
            Dim wabp As String = ""
            Dim ParZipBelgio As Integer = GetZipCode()
            If ParZipBelgio > 0 Then
                wabp = varAward.GetWABPfromZipCode(CStr(ParZipBelgio))
                'popolo textbox WABP e EUCC
                For Each uc As UCaward In FlowAW.Controls
                    If uc.Type = CUSTOMERaward.WABP Then uc.TxtRefAW.Text = wabp
                    If uc.Type = CUSTOMERaward.EUCC Then
                        'formulazione riferimento EUCC
                        If wabp.IndexOf("]") > 0 Then eucc = "EUCC-BE-" & wabp.Substring(1, wabp.IndexOf("]") - 1)
                        ' The EUCC code is the text between the leading "[" and the first "]" of
                        ' the WABP reference: "[AB] Name" has "]" at index 3, giving Substring(1,
                        ' 2) = "AB" and "EUCC-BE-AB". An empty WABP, or one with "]" at index 0,
                        ' writes an empty EUCC.
                        uc.TxtRefAW.Text = eucc
                    End If
                Next
            End If
            'reset griglia
            Select Case varAward.AwardName
            ' S is empty when the postal step was skipped, because wabp and eucc start as "".
            Case CUSTOMERaward.WABP : DataGridAwd.DataSource = varAward.GetDataTableWABP() : S = wabp
            Case CUSTOMERaward.EUCC : S = eucc
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the Belgian method, S and the textboxes are set whatever award is selected, and the
    ''' CCA grid is always loaded.
    ''' </summary>
    Private Sub CroaziaInformations(ByRef S As String)
        Try
            Dim referenceAward As New ArrayList
            Dim ParZipCroazia As Integer = GetZipCode()
            If ParZipCroazia > 0 Then
                ' varAward fills referenceAward in place. The code reads index 0 as CCA, 1 as EURA
                ' and 2 as EUCC.
                varAward.GetCROAZIA_AW(CStr(ParZipCroazia), referenceAward)
                If referenceAward.Count > 1 Then 'trovato riferimento EUCC
                    S = CStr(referenceAward(0))
                    For Each uc As UCaward In FlowAW.Controls
                        ' CDM is written as the fixed text "CROATIA" rather than taken from the
                        ' lookup.
                        If uc.Type = CUSTOMERaward.CCA Then uc.TxtRefAW.Text = CStr(referenceAward(0))
                        If uc.Type = CUSTOMERaward.EURA Then uc.TxtRefAW.Text = CStr(referenceAward(1))
                        If uc.Type = CUSTOMERaward.EUCC Then uc.TxtRefAW.Text = CStr(referenceAward(2))
                        If uc.Type = CUSTOMERaward.CDM Then uc.TxtRefAW.Text = "CROATIA"
                    Next
                End If
            End If
            ' Loaded even when the postal lookup was skipped or found nothing.
            DataGridAwd.DataSource = varAward.GetDataTableCCA()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The lookup list holds EURA at index 0 and EUCC at index 1. S always receives the EURA
    ''' reference.
    ''' </summary>
    Private Sub BulgariaInformations(ByRef S As String)
        Try
            Dim referenceAward As New ArrayList
            Dim ParZipBulgaria As Integer = GetZipCode()
            If ParZipBulgaria > 0 Then
                varAward.GetBULGARIA_AW(CStr(ParZipBulgaria), referenceAward)
                If referenceAward.Count > 1 Then 'trovato riferimento EUCC
                    S = CStr(referenceAward(0))
                    For Each uc As UCaward In FlowAW.Controls
                        ' With one entry or none, the Count > 1 check skips both textboxes and S.
                        If uc.Type = CUSTOMERaward.EURA Then uc.TxtRefAW.Text = CStr(referenceAward(0))
                        If uc.Type = CUSTOMERaward.EUCC Then uc.TxtRefAW.Text = CStr(referenceAward(1))
                    Next
                End If
            End If
            ' Only the EURA award loads a grid here; with any other award selected, the grid keeps
            ' its previous source.
            Select Case varAward.AwardName
            Case CUSTOMERaward.EURA : DataGridAwd.DataSource = varAward.GetDataTableEURA_Bulgaria()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The lookup list holds WAHUC at index 0, EURA at 1 and EUCC at 2. S always gets the WAHUC
    ''' reference, whichever of the two grids is loaded.
    ''' </summary>
    Private Sub UngheriaInformations(ByRef S As String)
        Try
            Dim referenceAward As New ArrayList
            Dim ParZip As Integer = GetZipCode()
            If ParZip > 0 Then
                varAward.GetUngheria_Aw(CStr(ParZip), referenceAward)
                If referenceAward.Count > 1 Then 'trovato riferimento EUCC
                    S = CStr(referenceAward(0))
                    For Each uc As UCaward In FlowAW.Controls
                        If uc.Type = CUSTOMERaward.WAHUC Then uc.TxtRefAW.Text = CStr(referenceAward(0))
                        If uc.Type = CUSTOMERaward.EURA Then uc.TxtRefAW.Text = CStr(referenceAward(1))
                        If uc.Type = CUSTOMERaward.EUCC Then uc.TxtRefAW.Text = CStr(referenceAward(2))
                    Next
                End If
            End If
            'reset griglia
            Select Case varAward.AwardName
            ' Other award names leave the grid as it was.
            Case CUSTOMERaward.EURA : DataGridAwd.DataSource = varAward.GetDataTableEURA_Hungary()
            Case CUSTOMERaward.WAHUC : DataGridAwd.DataSource = varAward.GetDataTableWAHUC()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the Bulgarian and Hungarian methods, S here follows the selected award: EURA gives
    ''' index 0, EUCC gives index 1, and any other award leaves S untouched.
    ''' </summary>
    Private Sub PortugalInformations(ByRef S As String)
        Try
            Dim referenceAward As New ArrayList
            Dim ParZip As Integer = GetZipCode()
            If ParZip > 0 Then
                varAward.GetPortugal_Aw(CStr(ParZip), referenceAward)
                If referenceAward.Count > 1 Then 'trovato riferimento EUCC
                    For Each uc As UCaward In FlowAW.Controls
                        If uc.Type = CUSTOMERaward.EURA Then uc.TxtRefAW.Text = CStr(referenceAward(0))
                        If uc.Type = CUSTOMERaward.EUCC Then uc.TxtRefAW.Text = CStr(referenceAward(1))
                    Next
                End If
            End If
            'reset griglia
            Select Case varAward.AwardName
            Case CUSTOMERaward.EURA
                DataGridAwd.DataSource = varAward.GetDataTableEURA_Portugal()
                ' The Count check is repeated because referenceAward stays empty when the postal
                ' step is skipped or finds nothing.
                If referenceAward.Count > 1 Then S = CStr(referenceAward(0))
            Case CUSTOMERaward.EUCC : If referenceAward.Count > 1 Then S = CStr(referenceAward(1))
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The county text returned for the postal number feeds both the ROMANIA box and the derived
    ''' EUCC code. S gets whichever one matches the selected award.
    ''' </summary>
    Private Sub RomaniaInformations(ByRef S As String)
        Try
            Dim ParZip As Integer = GetZipCode()
            Dim ReferenceRomaniaCodeZone As String = ""
            Dim ReferenceEUCC As String = ""
            If ParZip > 0 Then
                ReferenceRomaniaCodeZone = varAward.GetCountyRomania_FromZip(ParZip.ToString)
                For Each uc As UCaward In FlowAW.Controls
                    If uc.Type = CUSTOMERaward.ROMANIA Then
                        uc.TxtRefAW.Text = ReferenceRomaniaCodeZone
                        ' Runs once for each ROMANIA box, after its text has been set.
                        FindFor_Iota_Eura_WFF_WCA()
                    End If
                    If uc.Type = CUSTOMERaward.EUCC Then
                        ' The EUCC suffix is the county text before the first "-", trimmed: "XX -
                        ' Name" gives "EUCC-RO-XX". A county without "-" leaves the EUCC
                        ' reference empty.
                        If ReferenceRomaniaCodeZone.IndexOf("-") >= 0 Then ReferenceEUCC = "EUCC-RO-" & ReferenceRomaniaCodeZone.Substring(0, ReferenceRomaniaCodeZone.IndexOf("-")).Trim
                        uc.TxtRefAW.Text = ReferenceEUCC
                    End If
                Next
            End If
            'reset griglia
            Select Case varAward.AwardName
            ' The ROMANIA grid is filtered by the contact's WPX prefix.
            Case CUSTOMERaward.ROMANIA : DataGridAwd.DataSource = varAward.GetDataTableROMANIA(nQso.WPX) : S = ReferenceRomaniaCodeZone
            Case CUSTOMERaward.EUCC : S = ReferenceEUCC
            End Select
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "RICERCHE GENERICHE AWARD"

    ''' <summary>
    ''' Searches in passes and stops at the first hit; each hit selects column 0 of the matching
    ''' row. Ref is used as a Like pattern, so "?", "*", "#" and "[" in it act as wildcards. A
    ''' Nothing cell value throws and ends the search silently.
    ''' </summary>
    Private Sub FindRefOnGrid(ByVal Ref As String)
        Try
            ' With no data source or an empty Ref, the grid cursor is left where it was.
            If DataGridAwd.DataSource Is Nothing Or Ref = String.Empty Then Exit Sub
            Dim tr As Boolean = False
            'ricerca esatta
            For i As Integer = 0 To DataGridAwd.Rows.Count - 1
                ' Like is case-sensitive under the default binary comparison, so this pass needs
                ' the case to match exactly.
                If DataGridAwd.Rows(i).Cells(0).Value.ToString Like Ref & "*" Then
                    DataGridAwd.CurrentCell = DataGridAwd(0, i) : tr = True : Exit For
                End If
            Next
            If Not tr Then
                For i As Integer = 0 To DataGridAwd.Rows.Count - 1
                    ' Second pass: upper-cases the cell, so it finds rows whose text differs from
                    ' an upper-case Ref only in case.
                    If DataGridAwd.Rows(i).Cells(0).Value.ToString.ToUpper Like Ref & "*" Then
                        DataGridAwd.CurrentCell = DataGridAwd(0, i) : tr = True : Exit For
                    End If
                Next
            End If
            If Not tr Then
                'ricerca esatta nella colonna reference
                For i As Integer = 0 To DataGridAwd.Rows.Count - 1
                    ' Third pass: matches on column 1, but still selects column 0 of that row.
                    If DataGridAwd.Rows(i).Cells(1).Value.ToString Like Ref & "*" Then
                        DataGridAwd.CurrentCell = DataGridAwd(0, i) : tr = True : Exit For
                    End If
                Next
            End If
            'caso specifico
            If Not tr And nQso.CODEDXCC = 275 Then
                ' For DXCC 275, falls back to matching only the first two characters of Ref. A Ref
                ' shorter than two characters throws here and ends the method.
                For i As Int16 = 0 To DataGridAwd.Rows.Count - 1
                    If DataGridAwd.Rows(i).Cells(0).Value.ToString.StartsWith(Ref.Substring(0, 2)) Then
                        DataGridAwd.CurrentCell = DataGridAwd(0, i) : tr = True : Exit For
                    End If
                Next
            End If
            ' For DXCC 503 or 504 the fallback prefix is three characters long.
            If Not tr And (nQso.CODEDXCC = 503 Or nQso.CODEDXCC = 504) Then
                For i As Int16 = 0 To DataGridAwd.Rows.Count - 1
                    If DataGridAwd.Rows(i).Cells(0).Value.ToString.StartsWith(Ref.Substring(0, 3)) Then
                        DataGridAwd.CurrentCell = DataGridAwd(0, i) : tr = True : Exit For
                    End If
                Next
            End If
            'aggiorna referenza
            If tr And nQso.CODEDXCC = 239 Then
                ' For DXCC 239, a found row also copies its column 2 into the first EURA textbox.
                For Each uc As UCaward In FlowAW.Controls
                    If uc.Type = CUSTOMERaward.EURA Then uc.TxtRefAW.Text = DataGridAwd.CurrentRow.Cells(2).Value.ToString : Exit For
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fixes the grid to read-only, single full-row selection, with columns filling the width and
    ''' rows sized to their displayed cells.
    ''' </summary>
    Private Sub SetGridStyleAward()
        Try
            With DataGridAwd
                .AutoSizeRowsMode = Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
                .ColumnHeadersBorderStyle = Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
                .CellBorderStyle = Windows.Forms.DataGridViewCellBorderStyle.[Single]
                .SelectionMode = Windows.Forms.DataGridViewSelectionMode.FullRowSelect
                .AllowUserToResizeColumns = True
                .RowHeadersVisible = False
                .ReadOnly = True
                .RowHeadersVisible = False
                .MultiSelect = False
                ' Row cells use BBL.MyFont as regular and column headers use it bold.
                .RowsDefaultCellStyle.Font = New Font(BBL.MyFont, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font(BBL.MyFont, FontStyle.Bold)
                .ColumnHeadersHeightSizeMode = Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs the begin search while findBegin is False. Once it is True, the contains search runs
    ''' while findInto is False, and when both flags are True the click does nothing.
    ''' </summary>
    Private Sub BtnSerachName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSerachName.Click
        If findBegin = False Then Call CercaInGrigliaBegin() : Exit Sub
        If findInto = False Then Call CercaInGrigliaInto()
    End Sub

    Private Sub textSearchName_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles textSearchName.KeyDown
        ' Pressing Enter in the search box follows the same two-step order as the search button.
        If e.KeyCode = Keys.Enter Then
            If findBegin = False Then Call CercaInGrigliaBegin() : Exit Sub
            If findInto = False Then Call CercaInGrigliaInto()
        End If
    End Sub
#End Region

End Class
