' Builds a printable sheet of QSL labels from the flagged rows of GridQsl and shows it in a print
' preview. Btnprint_Click reads the sheet geometry and creates mDoc. In economy mode it cuts the
' selection down to whole sheets. It then calls the SWL or OM creator. Each creator clones
' labelTemplate into a new UClabelCustom, fills slot 1 from a grid row, appends the label to
' mDoc.Etichette, registers its QSO id through AddNewQso and increments LabelCreate. The
' QSLprinted cell acts as the inclusion flag: creators read it, and economy trimming and
' GetExactNumberQso rewrite it. etichettePerFoglio, LabelCreate, q and listOfTag are shared state
' reset at the start of each print run.
Imports System.Drawing.Printing

Partial Public Class FormEtichette
    Inherits System.Windows.Forms.Form

    'classe personalizzata per stampa etichette qso
    '******************************************************

#Region "Dichiarazione Variabili"

#End Region

    '*****************procedura per la stampa delle qsl swl calls
    'verifica se la qsl è gia stata stampata
    ' in questo caso no la elabora
    'copia i dati letti da griglia nell'etichetta
    'aggiunge l'etichetta alla classe stampante di etichette
    Private Sub Elabora_SWL_CALLS()
        ' Any exception stops the loop and is shown to the user without being passed on, so labels
        ' already added stay in mDoc.
        Try
            Dim ClsLabel As UClabelCustom
            Dim Idqso As Integer = 0

            For row As Integer = 0 To GridQsl.RowCount - 1

                ' A row yields a label only when QSLprinted is True and swl is non-empty;
                ' Btnprint_Click may clear QSLprinted to leave a row out.
                If GridQsl.Rows(row).Cells("QSLprinted").Value = True And GridQsl.Rows(row).Cells("swl").Value <> String.Empty Then

                    ClsLabel = New UClabelCustom(False)                           'istanziazione dell'oggetto etichetta
                    ' Cloning must come before the assignments below, because CloneLabelCustom
                    ' overwrites every matched control's Text with the template's.
                    CloneLabelCustom(ClsLabel) 'eredita le proprietà per qsl confermate senza manager

                    ' Column 0 holds the QSO id; it is stored in LblUtc1.Tag so GetExactNumberQso
                    ' can map a label back to its grid row.
                    Idqso = GridQsl.Rows(row).Cells(0).Value

                    With ClsLabel

                        .LblQslMycall.Text = GridQsl.Rows(row).Cells("mycall").Value

                        ' Only slot 1 is used here, so slots 2 to 6 are blanked and hidden to keep
                        ' cloned template text off the label.
                        .Lblcomment2.Text = ""
                        .Lblcomment3.Text = ""
                        .Lblcomment4.Text = ""
                        .Lblcomment5.Text = ""
                        .Lblcomment6.Text = ""
                        .Lbldata2.Visible = False
                        .Lbldata3.Visible = False
                        .Lbldata4.Visible = False
                        .Lbldata5.Visible = False
                        .Lbldata6.Visible = False
                        .LblUtc2.Visible = False
                        .LblUtc3.Visible = False
                        .LblUtc4.Visible = False
                        .LblUtc5.Visible = False
                        .LblUtc6.Visible = False
                        .LblModo2.Visible = False
                        .LblModo3.Visible = False
                        .LblModo4.Visible = False
                        .LblModo5.Visible = False
                        .LblModo6.Visible = False
                        .LblBand2.Visible = False
                        .LblBand3.Visible = False
                        .LblBand4.Visible = False
                        .LblBand5.Visible = False
                        .LblBand6.Visible = False
                        .Lblrst2.Visible = False
                        .Lblrst3.Visible = False
                        .Lblrst4.Visible = False
                        .Lblrst5.Visible = False
                        .Lblrst6.Visible = False
                        .Lblqso2.Visible = False
                        .Lblqso3.Visible = False
                        .Lblqso4.Visible = False
                        .Lblqso5.Visible = False
                        .Lblqso6.Visible = False
                        .Lblcomment2.Visible = False
                        .Lblcomment3.Visible = False
                        .Lblcomment4.Visible = False
                        .Lblcomment5.Visible = False
                        .Lblcomment6.Visible = False

                        ' The listener's call goes in the addressee field, while column 3 of the
                        ' same row is printed in the comment as the station worked.
                        .LblQslYourcall.Text = GridQsl.Rows(row).Cells("swl").Value
                        .LblQslYourManager.Visible = False
                        .LblVia.Visible = False
                        ' CDate throws on a missing or non-date datautc, which ends the loop
                        ' through the Catch below.
                        .LblData1.Text = CDate(GridQsl.Rows(row).Cells("datautc").Value).ToString("dd-MM-yy")
                        .LblUtc1.Text = CDate(GridQsl.Rows(row).Cells("datautc").Value).ToString("HH:mm")
                        .LblUtc1.Tag = Idqso
                        .lblModo1.Text = GridQsl.Rows(row).Cells("modo").Value
                        .LblBand1.Text = GridQsl.Rows(row).Cells("banda").Value
                        .Lblrst1.Text = GridQsl.Rows(row).Cells("rst").Value
                        .Lblcomment1.Text = "Station Worked : " & GridQsl.Rows(row).Cells(3).Value
                        .LblPseTnx.Text = "Tnx Qsl"
                        .TxtQslConfirm.Text = "Cfm SWL HRD "

                    End With
                    ' The label must be in Etichette before AddNewQso runs, since AddNewQso
                    ' derives the current sheet from Etichette.Count.
                    mDoc.Etichette.Add(ClsLabel)
                    AddNewQso(Idqso, 0, 0, 0, 0, 0)
                    ' LabelCreate is the running label count that Btnprint_Click turns into a
                    ' sheet count.
                    LabelCreate += 1
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Files up to six QSO ids of the label just added under the sheet that label falls on. ParId1
    ''' is always added and the others only when greater than zero, so callers pass 0 for unused
    ''' slots.
    ''' </summary>
    Private Sub AddNewQso(ParId1 As Integer, ParId2 As Integer, ParId3 As Integer, ParId4 As Integer, ParId5 As Integer, ParId6 As Integer)

        ' This is the 1-based sheet number of the last label: with 12 labels per sheet and 13
        ' labels, (13 - 1) \ 12 + 1 = 2. etichettePerFoglio must already be non-zero.
        Dim sheets As Integer = (mDoc.Etichette.Count - 1) \ etichettePerFoglio + 1
        Dim FQ As ClassFogliQso = Nothing
        ' On the first call of a run the list is empty, so the first sheet entry is created
        ' without comparing counts.
        If mDoc.ListQsoSheet.Count = 0 Then
            FQ = New ClassFogliQso
            FQ.AddQso(ParId1)
            If ParId2 > 0 Then FQ.AddQso(ParId2)
            If ParId3 > 0 Then FQ.AddQso(ParId3)
            If ParId4 > 0 Then FQ.AddQso(ParId4)
            If ParId5 > 0 Then FQ.AddQso(ParId5)
            If ParId6 > 0 Then FQ.AddQso(ParId6)
            mDoc.ListQsoSheet.Add(FQ)
            Exit Sub
        End If
        ' The list grows by one entry only when a label opens a new sheet, so a count that lags
        ' sheets means this label started one.
        If mDoc.ListQsoSheet.Count = sheets Then
            mDoc.ListQsoSheet(sheets - 1).AddQso(ParId1)
            If ParId2 > 0 Then mDoc.ListQsoSheet(sheets - 1).AddQso(ParId2)
            If ParId3 > 0 Then mDoc.ListQsoSheet(sheets - 1).AddQso(ParId3)
            If ParId4 > 0 Then mDoc.ListQsoSheet(sheets - 1).AddQso(ParId4)
            If ParId5 > 0 Then mDoc.ListQsoSheet(sheets - 1).AddQso(ParId5)
            If ParId6 > 0 Then
                mDoc.ListQsoSheet(sheets - 1).AddQso(ParId6)
            End If
        Else         'nuovo foglio da creare
            FQ = New ClassFogliQso
            FQ.AddQso(ParId1)
            If ParId2 > 0 Then FQ.AddQso(ParId2)
            If ParId3 > 0 Then FQ.AddQso(ParId3)
            If ParId4 > 0 Then FQ.AddQso(ParId4)
            If ParId5 > 0 Then FQ.AddQso(ParId5)
            If ParId6 > 0 Then FQ.AddQso(ParId6)
            mDoc.ListQsoSheet.Add(FQ)
        End If


    End Sub

#Region "Stampa Etichette "
#Region "stampa etichette swl calls"
    'procedura per stampare le etichette per swl calls
    'le qsl sono confermate in automatico
    'elenco stampante etichette
    'creazione etichette swl
    Private Sub CreaEtichetteSwl()
        ' An error on any row ends the loop; it is reported and passed on to the caller.
        Try
            ' The wait cursor is reset by Btnprint_Click after this returns, including after the
            ' early exit below.
            Me.Cursor = Cursors.WaitCursor

            If mDoc Is Nothing Then
                Exit Sub
            End If

            Dim ClsLabel As UClabelCustom = Nothing
            Dim Stringa As String = String.Empty
            Dim Idqso As Integer = 0
            ' Rows are read from last to first, so labels and their sheet positions follow reverse
            ' grid order. The sheets that GetExactNumberQso keeps therefore start from the bottom
            ' of the grid.
            For cnt As Integer = GridQsl.RowCount - 1 To 0 Step -1
                ' DoEvents keeps the form repainting during long runs, but it also lets other UI
                ' events run while the grid is being read.
                Application.DoEvents()

                'verifica se la qsl è gia stata stampata
                ' in questo caso no la elabora
                If GridQsl.Rows(cnt).Cells("QSLprinted").Value = True Then
                    ClsLabel = New UClabelCustom(False)
                    Idqso = GridQsl.Rows(cnt).Cells(0).Value
                    ' Cloning comes first because it replaces each matched control's Text with the
                    ' template's.
                    CloneLabelCustom(ClsLabel)

                    'copia i dati letti da griglia nell'etichetta
                    With ClsLabel
                        'swl call (stazione confermata)
                        .LblQslYourcall.Text = GridQsl.Rows(cnt).Cells(3).Value
                        'manager serve solo se swl fornisce una via diversa da diretta
                        If GridQsl.Rows(cnt).Cells("qsl_manager").Value <> String.Empty Then
                            .LblQslYourManager.Text = GridQsl.Rows(cnt).Cells("qsl_manager").Value
                            .LblQslYourManager.Visible = True
                            .LblVia.Visible = True
                        Else
                            .LblQslYourManager.Visible = False
                            .LblVia.Visible = False
                        End If
                        .LblQslMycall.Text = GridQsl.Rows(cnt).Cells("mycall").Value
                        .Lbldata2.Visible = False
                        .Lbldata3.Visible = False
                        .Lbldata4.Visible = False
                        .Lbldata5.Visible = False
                        .Lbldata6.Visible = False

                        .LblUtc2.Visible = False
                        .LblUtc3.Visible = False
                        .LblUtc4.Visible = False
                        .LblUtc5.Visible = False
                        .LblUtc6.Visible = False

                        .LblModo2.Visible = False
                        .LblModo3.Visible = False
                        .LblModo4.Visible = False
                        .LblModo5.Visible = False
                        .LblModo6.Visible = False

                        .LblBand2.Visible = False
                        .LblBand3.Visible = False
                        .LblBand4.Visible = False
                        .LblBand5.Visible = False
                        .LblBand6.Visible = False
                        .Lblrst2.Visible = False
                        .Lblrst3.Visible = False
                        .Lblrst4.Visible = False
                        .Lblrst5.Visible = False
                        .Lblrst6.Visible = False
                        ' Unlike Elabora_SWL_CALLS, this also hides Lblqso1 and leaves Lblcomment2
                        ' visible to carry the optional comment.
                        .Lblqso1.Visible = False
                        .Lblqso2.Visible = False
                        .Lblqso3.Visible = False
                        .Lblqso4.Visible = False
                        .Lblqso5.Visible = False
                        .Lblqso6.Visible = False
                        .Lblcomment3.Visible = False
                        .Lblcomment4.Visible = False
                        .Lblcomment5.Visible = False
                        .Lblcomment6.Visible = False

                        .LblData1.Text = CDate(GridQsl.Rows(cnt).Cells("datautc").Value).ToString("dd-MM-yy")
                        .LblUtc1.Text = CDate(GridQsl.Rows(cnt).Cells("datautc").Value).ToString("HH:mm")
                        .LblUtc1.Tag = Idqso
                        .lblModo1.Text = GridQsl.Rows(cnt).Cells("modo").Value
                        .LblBand1.Text = GridQsl.Rows(cnt).Cells("banda").Value
                        .Lblrst1.Text = GridQsl.Rows(cnt).Cells("rst").Value
                        ' Column 4 is read here, against column 3 in Elabora_SWL_CALLS, for the
                        ' worked-station text.
                        .Lblcomment1.Text = "Station Worked : " & GridQsl.Rows(cnt).Cells(4).Value
                        .LblPseTnx.Text = "Pse Qsl"
                        ' When the box is unchecked, Lblcomment2 keeps whatever text it took from
                        ' the template.
                        If CheckComment.Checked = True Then
                            .Lblcomment2.Text = GridQsl.Rows(cnt).Cells("comment").Value
                        End If

                    End With

                    mDoc.Etichette.Add(ClsLabel)
                    AddNewQso(Idqso, 0, 0, 0, 0, 0)
                    LabelCreate += 1
                End If

            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            ' The rethrow reaches the outer Catch of Btnprint_Click, which drops it, so the count
            ' summary and preview are skipped.
            Throw
        End Try

    End Sub
#End Region

#Region "crea etichette"
    ''' <summary>
    ''' Makes PLabel look like labelTemplate: the same size, a stretched background, and for each
    ''' child whose Name matches a template child, that child's font, colour, position and text.
    ''' Children with no namesake are hidden, so the template decides which fields appear.
    ''' </summary>
    Private Sub CloneLabelCustom(ByRef PLabel As UClabelCustom)
        Dim trovato As Boolean

        PLabel.Height = labelTemplate.Height
        PLabel.Width = labelTemplate.Width

        PLabel.BackgroundImage = labelTemplate.BackgroundImage
        PLabel.BackgroundImageLayout = ImageLayout.Stretch

        For Each Lbl1 As Control In PLabel.Controls
            For Each lbl2 As Control In labelTemplate.Controls
                ' trovato is set False for each template control and stays True only through the
                ' Exit For on a match; with an empty template it never becomes True, so every
                ' child is hidden.
                trovato = False
                If Lbl1.Name = lbl2.Name Then
                    trovato = True
                    Lbl1.Font = lbl2.Font
                    Lbl1.ForeColor = lbl2.ForeColor
                    Lbl1.Location = lbl2.Location
                    Lbl1.Text = lbl2.Text
                    Exit For
                End If
            Next
            If trovato = False Then Lbl1.Visible = False
        Next
    End Sub

#End Region
#End Region

    Private Sub Btnprint_Click(sender As Object, e As EventArgs) Handles Btnprint.Click
        Try
            Dim errormessage As String = String.Empty
            Dim sheets As Integer = 0
            Dim qsodaScartare As Integer = 0

            ' Per-run state shared with the creators and GetExactNumberQso is reset here;
            ' etichettePerFoglio must be set before any label is made because AddNewQso divides by
            ' it.
            listOfTag = New System.Collections.ArrayList
            q = 0
            etichettePerFoglio = NumCols.Value * NumRows.Value
            LabelCreate = 0
            ' This exit comes before the cursor and tab changes, so nothing needs restoring.
            If qsoList.Count = 0 Then
                MsgBox(BBL.GetResource("MsgNoQsoselected"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            TabControl1.Enabled = False

            ' The sheet geometry is taken straight from the form's numeric controls and handed to
            ' ClassLabelcustom as its page layout.
            Dim labelType As New ClassLabelcustom.Foglio With {
                .larghezzaEtichetta = NEtwidth.Value,
                .altezzaEtichetta = NEtHeight.Value,
                .margineAlto = Nsup.Value,
                .margineBasso = Ninf.Value,
                .margineDx = Ndx.Value,
                .margineSx = Nsx.Value,
                .spazioO = NspaceH.Value,
                .spazioV = NspaceV.Value,
                .colonne = NumCols.Value,
                .righe = NumRows.Value,
                .UsaBordo = CheckBordo.Checked
            }

            'dichiarazione della classe stampante
            '***********************************
            'se economy è selezionato devo escludere dall'invio alla stampante le qso eccedenti il numero esatto per foglio

            If CheckEconomy.Checked = True Then
                ' Economy without multicall trims the selection to whole sheets before any label
                ' exists. Example: 12 per sheet and 30 selected gives sheets = 2, and bottom rows
                ' are unflagged one by one until 30 - 6 = 24 remain.
                If CheckMulticall.Checked = False Then
                    sheets = QsoSelected \ etichettePerFoglio
                    If etichettePerFoglio * sheets < QsoSelected Then
                        For row As Integer = GridQsl.Rows.Count - 1 To 0 Step -1
                            GridQsl.Rows(row).Cells("QSLprinted").Value = False
                            qsodaScartare += 1
                            If (etichettePerFoglio * sheets) = QsoSelected - qsodaScartare Then Exit For
                        Next
                    End If
                    ' A selection smaller than one sheet gives sheets = 0, so rows are unflagged
                    ' until none remain and the run stops here.
                    If QsoSelected - qsodaScartare <= 0 Then
                        errormessage = BBL.GetResource("MsgQsoselected") & " : " & CStr(QsoSelected) & vbCr
                        errormessage &= BBL.GetResource("MsgQsoNotPrinted")
                        MsgBox(errormessage, MsgBoxStyle.Information)
                        TabControl1.Enabled = True
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                End If
            Else                 'stampa semplice            
                ' Plain mode rounds up: 30 selected at 12 per sheet gives 2 + 1 = 3 sheets. This
                ' figure is recomputed from LabelCreate once the labels exist.
                Dim RestQso As Integer = QsoSelected
                sheets = QsoSelected \ etichettePerFoglio
                If QsoSelected Mod etichettePerFoglio > 0 Then sheets += 1
            End If
            mDoc = New ClassLabelcustom(labelType)
            mDoc.PrinterSettings = stampante

            ' PaperSize takes hundredths of an inch, so dividing by 0.254 converts millimetres:
            ' 210 becomes 826.77, which CInt rounds to 827.
            mDoc.DefaultPageSettings.PaperSize = New PaperSize("Custom", CInt(Convert.ToDouble(SheetWidth.Value) / 0.254), CInt(Convert.ToDouble(SheetHeight.Value) / 0.254))
            ' Determines if this is an OM or SWL log
            If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
                ' Initializes the labels
                CreaEtichetteSwl()
            Else
                ' Initializes the labels
                CreaEtichetteOM()
            End If

            'fine ricerca
            'calcolo dei fogli di etichette
            If CheckEconomy.Checked = True Then
                ' Economy keeps only full sheets of created labels: 27 labels at 12 per sheet give
                ' sheets = 2, leaving 3 labels out.
                sheets = LabelCreate \ etichettePerFoglio
                If sheets < 1 Then
                    errormessage = BBL.GetResource("MsgQsoselected") & " : " & CStr(QsoSelected) & vbCr
                    errormessage &= BBL.GetResource("MsgQsoNotPrinted")
                    MsgBox(errormessage, MsgBoxStyle.Information)
                    If mDoc IsNot Nothing Then
                        mDoc.Dispose()
                    End If
                    TabControl1.Enabled = True
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
                ' GetExactNumberQso reflags the grid so that only QSOs on the kept sheets stay
                ' marked, and sets q to their count for the not-printed figure below.
                GetExactNumberQso(sheets)

                errormessage = BBL.GetResource("MsgQsoselected") & " : " & CStr(QsoSelected) & " Qso (" & CStr(sheets * etichettePerFoglio) & " Labels)" & vbCr
                errormessage &= BBL.GetResource("MsgPrintlabel1") & Space(1) & sheets & Space(1) & IIf(sheets > 1, BBL.GetResource("Str_Sheets"), BBL.GetResource("Str_Sheet")) & vbCr
                errormessage &= BBL.GetResource("MsgNotPrintedEconomy") & Space(1) & CStr(QsoSelected - q)

            Else

                ' Plain mode rounds up and never reports fewer than one sheet; with no labels, the
                ' preview is skipped because Etichette is empty.
                sheets = LabelCreate \ etichettePerFoglio
                If LabelCreate Mod etichettePerFoglio > 0 Then sheets += 1
                If sheets = 0 Then sheets = 1
                errormessage = BBL.GetResource("MsgQsoselected") & " : " & CStr(QsoSelected) & " Qso (" & CStr(LabelCreate) & " Labels)" & vbCr
                errormessage &= BBL.GetResource("MsgPrintlabel1") & Space(1) & CStr(sheets) & Space(1) & IIf(sheets > 1, BBL.GetResource("Str_Sheets"), BBL.GetResource("Str_Sheet")) & vbCr
            End If
            Me.Cursor = Cursors.Default
            ' The document receives the final sheet and label counts before the preview renders
            ' it.
            mDoc.sheets = sheets
            mDoc.NumEt = LabelCreate

            'e qui comincia la stampa
            'creazione documento

            If MsgBox(errormessage, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then

                Try
                    If mDoc.Etichette.Count > 0 Then
                        Using ppd As New PrintPreviewDialog

                            ppd.Document = mDoc
                            ppd.WindowState = FormWindowState.Maximized
                            ppd.ShowDialog()
                        End Using

                        ' Runs once the preview is closed, whether or not the user printed from
                        ' it. UpdateQSLbuffer asks the user before marking anything.
                        UpdateQSLbuffer()
                    End If

                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                End Try

            End If
            ' The document is disposed whether or not the user confirmed the summary.
            If mDoc IsNot Nothing Then mDoc.Dispose()
        Catch ex As Exception
        End Try
        ' These lines run after the outer Try, so the cursor and tab control are restored even
        ' when an error was dropped silently.
        Me.Cursor = Cursors.Default
        TabControl1.Enabled = True
    End Sub

#Region "funzione per creare etichette"

    'necessaria per il calcolo di quante etichette sono effettivamente create ma non stampate
    Private Sub GetExactNumberQso(Parfogli As Short)
        ' An error ends the method silently, leaving q, listOfTag and the grid flags as far as
        ' they had got.
        Try
            Dim LastCell As Short = 0
            Dim etichette As Short = mDoc.Etichette.Count
            ' This visits the slots of Parfogli full sheets in order, so LastCell = Count -
            ' etichette steps 0, 1, 2 and so on. Example: 2 sheets of 3 × 4 with 27 labels visits
            ' labels 0 to 23 and skips the last 3.
            For i As Short = 1 To Parfogli
                ' J is a Byte, so the column count has to stay within 0 to 255.
                For J As Byte = 1 To NumCols.Value
                    For l As Short = 1 To NumRows.Value
                        If etichette > 0 Then
                            LastCell = mDoc.Etichette.Count - etichette

                            For Each Lb As System.Windows.Forms.Control In mDoc.Etichette.Item(LastCell).Controls
                                ' Each visible LblUtc1 to LblUtc6 counts as one QSO on the label.
                                ' q counts them, and listOfTag collects their Tag, which the
                                ' creators here set to the QSO id on LblUtc1.
                                If Lb.Visible = True AndAlso Lb.GetType().ToString = "System.Windows.Forms.Label" AndAlso _
                                    (Lb.Name = "LblUtc1" Or Lb.Name = "LblUtc2" Or _
                                    Lb.Name = "LblUtc3" Or Lb.Name = "LblUtc4" Or _
                                    Lb.Name = "LblUtc5" Or Lb.Name = "LblUtc6") Then
                                    q += 1

                                    listOfTag.Add(Lb.Tag)
                                End If
                            Next
                            etichette -= 1
                        End If
                    Next
                Next
            Next
            Dim Idqso As Integer = 0

            ' A row stays flagged only if its id is on a kept label; every other row ends with
            ' QSLprinted False, so later steps that read the flag skip it.
            For Row As Integer = GridQsl.Rows.Count - 1 To 0 Step -1
                Idqso = GridQsl.Rows(Row).Cells(0).Value
                If listOfTag.Contains(Idqso) Then
                    GridQsl.Rows(Row).Cells("QSLprinted").Value = True
                Else
                    GridQsl.Rows(Row).Cells("QSLprinted").Value = False
                End If
            Next

        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "funzione per escludere dall'invio Qsl"
    'marca le qso o swl come inviate senza stampare le etichette sul foglio -999 preferenze
    Private Sub EscludiInvioQsl_Click(sender As Object, e As EventArgs) Handles EscludiInvioQsl.Click
        ' For each selected row, a plain QSO (empty swl) has its sent status set to "I" through
        ' BBL.UpdateQslRSent, while an SWL row is removed from the QSL buffer by id and call. In
        ' both cases the row then leaves the grid and is no longer offered for printing.
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim Idqso As Integer = 0

            For Each rowSel As DataGridViewRow In GridQsl.SelectedRows
                Application.DoEvents()
                If rowSel.Cells("swl").Value = "" Then
                    Idqso = rowSel.Cells("IDqso").Value
                    BBL.UpdateQslRSent(Idqso, "I")
                Else
                    BBL.DeleteSwlFromQslBuffer(rowSel.Cells(0).Value, rowSel.Cells("swl").Value)
                End If

                GridQsl.Rows.Remove(rowSel)

            Next
        Catch ex As Exception
        End Try
        ' This runs after the Try, so the cursor is reset even when a row fails and the loop stops
        ' silently.
        Me.Cursor = Cursors.Default
    End Sub
#End Region

End Class
