' Fills the award grid for the IOTA and DXCC views. The four IOTA loops each walk a QSO table and
' pick rows by a different confirmation status. Each one skips a reference that is already listed
' in the shared ParTabella (column R), adds a grid row and updates counters in the shared ParBand,
' so a reference added by one loop is skipped by any later loop that gets the same ParTabella. The
' DXCC path works in order: GetTotalDXCCtable builds the query with GetQueryDXCC, lays out the
' grid with one row per entity, fills it, sorts it by prefix and writes the summary.
Imports BBlogger
Imports System.ComponentModel

Namespace Global.BBlogger
Partial Public Class FormGestioneAward
  Inherits System.Windows.Forms.Form




  ''' <summary>
  ''' Takes rows whose aIOTA_REF is "A", from ParDateVal onward, and lists each reference once.
  ''' Confirmed QSOs count in TotQslY and TotQslAcc and get a cyan callsign cell. Others count in
  ''' TotQslN, are tagged N and turn OrangeRed. Any exception is swallowed: rows added before the
  ''' failure stay in the grid, and the remaining rows are not processed.
  ''' </summary>
  Private Sub LoopIOTAtableCredited(ByRef ParTable As DataTable, ByRef ParBand As ClassAward.BandeOM, _
                                    ByVal ParDateVal As Date, ByRef ParTabella As DataTable)
    Try
      Dim StrRec As String = ""
      Dim btrovato As Boolean = False

      ' A Nothing table adds no rows and leaves ParBand's counters unchanged.
      If ParTable Is Nothing Then Exit Sub

      For Each myrow As DataRow In ParTable.Rows
        ' Appending "" makes a null column compare as an empty string, so such a row is simply not
        ' selected.
        If myrow("aIOTA_REF") & "" = "A" Then
          ' Lets the form repaint and handle input during a long scan; event handlers can run in
          ' the middle of the loop.
          Application.DoEvents()
          btrovato = False

          ' Builds a DataTable filter on column R, with the reference passed through CTsql.
          StrRec = "R=" & CTsql(myrow("IOTA_REF").ToString) & ""

          ' A non-empty match means the reference is already listed, which keeps each reference to
          ' one grid row per ParTabella.
          If Not ParTabella.Select(StrRec).Length = 0 Then
            btrovato = True
          End If

          If btrovato = False Then
            ' The cutoff is inclusive. data1 supplies the shown date, and data2 supplies the time
            ' as HH:mm.
            If CDate(myrow("data1")) >= ParDateVal Then
              Dim nRow As New DataGridViewRow
              ' CreateCells copies the grid's current column layout; the fixed indexes 0 to 8 that
              ' follow assume that at least nine columns exist in this order.
              nRow.CreateCells(gAW.GridAward)
              nRow.Cells(0).Value = myrow("id").ToString
              nRow.Cells(1).Value = CDate(myrow("data1")).ToString("dd-MM-yyyy")
              nRow.Cells(2).Value = CDate(myrow("data2")).ToString("HH:mm")
              nRow.Cells(3).Value = myrow("callsign").ToString
              ' Tag is set to Y only for confirmed QSOs. Otherwise it stays Nothing until the else
              ' branch sets it to N.
              If QsoIsConfirmed(myrow) Then
                nRow.Cells(3).Tag = "Y"
              End If

              nRow.Cells(4).Value = myrow("banda").ToString
              nRow.Cells(5).Value = myrow("modo").ToString
              nRow.Cells(6).Value = myrow("IOTA_REF").ToString
              ' The upper-cased reference name is also the test for whether the row is shown (see
              ' the check below).
              nRow.Cells(7).Value = AW.GetCustomerReferenceName(myrow("IOTA_REF").ToString, MyAward, myrow("codedxcc"), "").ToUpper
              nRow.Cells(8).Value = AW.GetIotaIslandNameFromID(NTV(myrow("ISLAND_ID"), "")).ToUpper

              ' A row whose reference has no name is neither shown, recorded in ParTabella nor
              ' counted. A later QSO with the same reference is therefore looked up again.
              If Not nRow.Cells(7).Value.ToString = "" Then
                gAW.GridAward.Rows.Add(nRow)

                Dim nuovaRiga As DataRow
                nuovaRiga = ParTabella.NewRow
                nuovaRiga("R") = myrow("IOTA_REF").ToString
                ParTabella.Rows.Add(nuovaRiga)
                ' A Tag still Nothing compares unequal to "Y", so an unconfirmed row falls to the
                ' else branch.
                If nRow.Cells(3).Tag = "Y" Then
                  ParBand.TotQslY += 1
                  nRow.Cells(3).Style.BackColor = Color.Cyan
                  ParBand.TotQslAcc += 1
                Else
                  ParBand.TotQslN += 1
                  nRow.Cells(3).Tag = "N"
                  nRow.Cells(3).Style.BackColor = Color.OrangeRed
                End If

              End If

            End If
          End If
        End If
      Next
    Catch ex As Exception

    End Try
  End Sub

  ''' <summary>
  ''' Takes rows whose qslr is Y or D, from ParDateVal onward, and lists each reference once. Every
  ''' added row gets the caller's Parcolor on its callsign cell. QsoIsConfirmed then decides the
  ''' counters: confirmed rows add to TotQslY and NAAcc, and the rest are tagged N and add to
  ''' TotQslN. Exceptions are swallowed, as in the loop above.
  ''' </summary>
  Private Sub LoopIOTAtable_YD(ByRef ParTable As DataTable, ByRef ParBand As ClassAward.BandeOM, _
                               ByVal ParDateVal As Date, ByRef ParTabella As DataTable, ByVal Parcolor As Color)
    Try
      Dim StrRec As String = ""
      Dim btrovato As Boolean = False

      If ParTable Is Nothing Then Exit Sub
      btrovato = False
      For Each myrow As DataRow In ParTable.Rows
        ' Appending "" turns a null qslr into an empty string, which matches neither value.
        If myrow("qslr") & "" = "Y" Or myrow("qslr") & "" = "D" Then
          Application.DoEvents()
          btrovato = False
          StrRec = "R=" & CTsql(myrow("IOTA_REF").ToString) & ""

          If Not ParTabella.Select(StrRec).Length = 0 Then
            btrovato = True
          End If

          If btrovato = False Then
            If CDate(myrow("data1")) >= ParDateVal Then
              Dim nRow As New DataGridViewRow
              nRow.CreateCells(gAW.GridAward)
              nRow.Cells(0).Value = myrow("id").ToString
              nRow.Cells(1).Value = CDate(myrow("data1")).ToString("dd-MM-yyyy")
              nRow.Cells(2).Value = CDate(myrow("data2")).ToString("HH:mm")
              nRow.Cells(3).Value = myrow("callsign").ToString
              If QsoIsConfirmed(myrow) Then
                nRow.Cells(3).Tag = "Y"
              End If

              nRow.Cells(4).Value = myrow("banda").ToString
              nRow.Cells(5).Value = myrow("modo").ToString
              nRow.Cells(6).Value = myrow("IOTA_REF").ToString
              nRow.Cells(7).Value = AW.GetCustomerReferenceName(myrow("IOTA_REF").ToString, MyAward, myrow("codedxcc"), "").ToUpper
              nRow.Cells(8).Value = AW.GetIotaIslandNameFromID(NTV(myrow("ISLAND_ID"), "")).ToUpper
              ' The colour is set whatever the confirmation result, so a row chosen here but not
              ' confirmed by QsoIsConfirmed still shows Parcolor.
              nRow.Cells(3).Style.BackColor = Parcolor

              If Not nRow.Cells(7).Value.ToString = "" Then

                gAW.GridAward.Rows.Add(nRow)

                Dim nuovaRiga As DataRow
                nuovaRiga = ParTabella.NewRow
                nuovaRiga("R") = myrow("IOTA_REF").ToString
                ParTabella.Rows.Add(nuovaRiga)
                ' This loop counts NAAcc where LoopIOTAtableCredited counts TotQslAcc.
                If nRow.Cells(3).Tag = "Y" Then
                  ParBand.TotQslY += 1
                  ParBand.NAAcc += 1
                Else
                  nRow.Cells(3).Tag = "N"
                  ParBand.TotQslN += 1
                End If

              End If
            End If
          End If
        End If
      Next
    Catch ex As Exception

    End Try
  End Sub

  ''' <summary>
  ''' Takes rows flagged "Y" in either the ClubLog or the LoTW QSL column, from ParDateVal onward,
  ''' and lists each reference once. Added rows get a yellow callsign cell and are counted as in
  ''' LoopIOTAtable_YD. ParTable must contain both flag columns; if one is missing, the exception is
  ''' swallowed and the grid keeps only the rows added so far.
  ''' </summary>
  Private Sub LoopIOTAtable_ClubLog_LoTW(ByRef ParTable As DataTable, ByRef ParBand As ClassAward.BandeOM, _
                               ByVal ParDateVal As Date, ByRef ParTabella As DataTable)
    Try
      Dim StrRec As String = ""
      Dim btrovato As Boolean = False

      If ParTable Is Nothing Then Exit Sub
      btrovato = False
      For Each myrow As DataRow In ParTable.Rows
        ' Either flag alone is enough to select the row; a null flag compares as an empty string.
        If (myrow("clublogqslr") & "" = "Y") Or (myrow("lotwqslr") & "" = "Y") Then
          Application.DoEvents()
          btrovato = False
          StrRec = "R=" & CTsql(myrow("IOTA_REF").ToString) & ""

          If Not ParTabella.Select(StrRec).Length = 0 Then
            btrovato = True
          End If

          If btrovato = False Then
            If CDate(myrow("data1")) >= ParDateVal Then
              Dim nRow As New DataGridViewRow
              nRow.CreateCells(gAW.GridAward)
              nRow.Cells(0).Value = myrow("id").ToString
              nRow.Cells(1).Value = CDate(myrow("data1")).ToString("dd-MM-yyyy")
              nRow.Cells(2).Value = CDate(myrow("data2")).ToString("HH:mm")
              nRow.Cells(3).Value = myrow("callsign").ToString
              If QsoIsConfirmed(myrow) Then
                nRow.Cells(3).Tag = "Y"
              End If

              nRow.Cells(4).Value = myrow("banda").ToString
              nRow.Cells(5).Value = myrow("modo").ToString
              nRow.Cells(6).Value = myrow("IOTA_REF").ToString
              nRow.Cells(7).Value = AW.GetCustomerReferenceName(myrow("IOTA_REF").ToString, MyAward, myrow("codedxcc"), "").ToUpper
              nRow.Cells(8).Value = AW.GetIotaIslandNameFromID(NTV(myrow("ISLAND_ID"), "")).ToUpper
              nRow.Cells(3).Style.BackColor = Color.Yellow

              If Not nRow.Cells(7).Value.ToString = "" Then

                gAW.GridAward.Rows.Add(nRow)

                Dim nuovaRiga As DataRow
                nuovaRiga = ParTabella.NewRow
                nuovaRiga("R") = myrow("IOTA_REF").ToString
                ParTabella.Rows.Add(nuovaRiga)
                If nRow.Cells(3).Tag = "Y" Then
                  ParBand.TotQslY += 1
                  ParBand.NAAcc += 1
                Else
                  nRow.Cells(3).Tag = "N"
                  ParBand.TotQslN += 1
                End If

              End If
            End If
          End If
        End If
      Next
    Catch ex As Exception

    End Try
  End Sub

  ''' <summary>
  ''' Takes rows whose qslr is N or I, from ParDateVal onward, and lists each reference once. Unlike
  ''' the other loops it never calls QsoIsConfirmed: every added row is tagged N, coloured OrangeRed
  ''' and counted only in TotQslN.
  ''' </summary>
  Private Sub LoopIOTAtable_N(ByRef ParTable As DataTable, ByRef ParBand As ClassAward.BandeOM, _
                               ByVal ParDateVal As Date, ByRef ParTabella As DataTable)
    Try
      Dim btrovato As Boolean = False
      Dim StrRec As String = ""
      If ParTable Is Nothing Then Exit Sub

      For Each myrow As DataRow In ParTable.Rows
        If myrow("qslr") & "" = "N" Or myrow("qslr") & "" = "I" Then
          Application.DoEvents()
          btrovato = False
          StrRec = "R=" & CTsql(myrow("IOTA_REF").ToString) & ""

          If Not ParTabella.Select(StrRec).Length = 0 Then
            btrovato = True
          End If

          If btrovato = False Then
            If CDate(myrow("data1")) >= ParDateVal Then
              Dim nRow As New DataGridViewRow
              nRow.CreateCells(gAW.GridAward)
              nRow.Cells(0).Value = myrow("id").ToString
              nRow.Cells(1).Value = CDate(myrow("data1")).ToString("dd-MM-yyyy")
              nRow.Cells(2).Value = CDate(myrow("data2")).ToString("HH:mm")
              nRow.Cells(3).Value = myrow("callsign").ToString
              ' The tag is fixed here because rows in this loop are treated as unconfirmed without
              ' checking.
              nRow.Cells(3).Tag = "N"
              nRow.Cells(4).Value = myrow("banda").ToString
              nRow.Cells(5).Value = myrow("modo").ToString
              nRow.Cells(6).Value = myrow("IOTA_REF").ToString
              nRow.Cells(7).Value = AW.GetCustomerReferenceName(myrow("IOTA_REF").ToString, MyAward, myrow("codedxcc"), "").ToUpper
              nRow.Cells(8).Value = AW.GetIotaIslandNameFromID(NTV(myrow("ISLAND_ID"), "")).ToUpper
              nRow.Cells(3).Style.BackColor = Color.OrangeRed
              If Not nRow.Cells(7).Value.ToString = "" Then
                gAW.GridAward.Rows.Add(nRow)

                Dim nuovaRiga As DataRow
                nuovaRiga = ParTabella.NewRow
                nuovaRiga("R") = myrow("IOTA_REF").ToString
                ParTabella.Rows.Add(nuovaRiga)
                ParBand.TotQslN += 1

              End If
            End If
          End If

        End If
      Next
    Catch ex As Exception

    End Try
  End Sub


  ''' <summary>
  ''' Builds the band-matrix layout: 30 ID columns, then CODEDXCC, FLAG, ENTITY and PFX, then 30
  ''' band columns listed in the same band order as the ID columns. It then adds one blank row per
  ''' entity from GetDXCCCountry and fills in its name, prefix, code and, optionally, its flag.
  ''' </summary>
  Private Sub CreaColonnedxccBand()
    '''''''  Crea l'aspetto della griglia per il DXCC_MIXED
    Dim Elenco As New ArrayList
    Dim StrCountry As String = String.Empty
    Dim StrPfx As String = String.Empty
    Dim vDxcc As Short = 0

    With gAW.GridAward
      .CellBorderStyle = DataGridViewCellBorderStyle.Sunken
      .GridColor = Color.Navy

      .Columns.Add("ID2190", "ID2190")
      .Columns.Add("ID630", "ID630")
      .Columns.Add("ID560", "ID560")
      .Columns.Add("ID160", "ID160")
      .Columns.Add("ID80", "ID80")
      .Columns.Add("ID60", "ID60")
      .Columns.Add("ID40", "ID40")
      .Columns.Add("ID30", "ID30")
      .Columns.Add("ID20", "ID20")
      .Columns.Add("ID17", "ID17")
      .Columns.Add("ID15", "ID15")
      .Columns.Add("ID12", "ID12")
      .Columns.Add("ID10", "ID10")
      .Columns.Add("ID8", "ID8")
      .Columns.Add("ID6", "ID6")
      .Columns.Add("ID4", "ID4")
      .Columns.Add("ID2", "ID2")
      .Columns.Add("ID125", "ID125")
      .Columns.Add("ID700", "ID700")
      .Columns.Add("ID330", "ID330")
      .Columns.Add("ID230", "ID230")
      .Columns.Add("ID130", "ID130")
      .Columns.Add("ID900", "ID900")
      .Columns.Add("ID600", "ID600")
      .Columns.Add("ID300", "ID300")
      .Columns.Add("ID1200", "ID1200")

      .Columns.Add("ID6000", "ID6000")
      .Columns.Add("ID4000", "ID4000")
      .Columns.Add("ID2000", "ID2000")
      .Columns.Add("ID1000", "ID1000")

      .Columns.Add("CODEDXCC", "CODEDXCC")
      .Columns.Add("FLAG", "FLAG")
      ' ImageColumnDXCC appends the replacement column at the end. FLAG is the last column at this
      ' moment, so it keeps index 31, which the hiding loops below rely on.
      ImageColumnDXCC("FLAG")

      .Columns.Add("ENTITY", "ENTITY")
      .Columns.Add("pfx", "PFX")

      .Columns.Add("_2190M", "2190 Mt")
      .Columns.Add("_630M", "630 Mt")
      .Columns.Add("_560M", "560 Mt")
      .Columns.Add("_160M", "160 Mt")
      .Columns.Add("_80M", "80 Mt")
      .Columns.Add("_60M", "60 Mt")
      .Columns.Add("_40M", "40 Mt")
      .Columns.Add("_30M", "30 Mt")
      .Columns.Add("_20M", "20 Mt")
      .Columns.Add("_17M", "17 Mt")
      .Columns.Add("_15M", "15 Mt")
      .Columns.Add("_12M", "12 Mt")
      .Columns.Add("_10M", "10 Mt")
      .Columns.Add("_8M", "8 Mt")
      .Columns.Add("_6M", "6 Mt")
      .Columns.Add("_4M", "4 Mt")
      .Columns.Add("_2M", "2 Mt")
      .Columns.Add("_125CM", "1.25 Mt")
      .Columns.Add("_70CM", "70 Cm")
      .Columns.Add("_33CM", "33 Cm")
      .Columns.Add("_23CM", "23 Cm")
      .Columns.Add("_13CM", "13 Cm")
      .Columns.Add("_9CM", "9 Cm")
      .Columns.Add("_6CM", "6 Cm")
      .Columns.Add("_3CM", "3 Cm")
      .Columns.Add("_12MM", "1.25 Cm")

      .Columns.Add("_6MM", "6 Mm")
      .Columns.Add("_4MM", "4 Mm")
      .Columns.Add("_2MM", "2 Mm")
      .Columns.Add("_1MM", "1 Mm")

      ' Indexes 0 to 31 are the 30 ID columns, CODEDXCC and FLAG. The next loop hides indexes 34
      ' to 63, the 30 band columns, which leaves ENTITY (32) and PFX (33) as the only visible
      ' columns at this point.
      For I As Short = 0 To 31
        .Columns.Item(I).Visible = False
      Next
      For I As Short = 34 To 63
        .Columns.Item(I).Visible = False
      Next
    End With

    ' FLAG was hidden with the others above, so its visibility is set again from the checkbox.
    gAW.GridAward.Columns("FLAG").Visible = CheckFlags.Checked


    Dim StrFilter As String = GetContinentCriteryDxcc()
    ' Fills Elenco with one string per entity, split on "|" into code, country, prefix and a
    ' fourth field. The filter combines the continent criterion with the CheckDeleted option.
    ModuleGlobal.BBL.ObjDxcc.GetDXCCCountry(CheckDeleted.Checked, StrFilter, Elenco)
    gAW.GridAward.Rows.Add(Elenco.Count)

    gAW.GridAward.Columns("ENTITY").HeaderText = "ENTITY (" & Elenco.Count & ")"
    ' The Short counter limits the loop to 32767 entities.
    For I As Short = 0 To Elenco.Count - 1
      Application.DoEvents()

      Dim aridx() As String

      aridx = Elenco.Item(I).ToString.Split("|")
      StrCountry = aridx(1)
      StrPfx = aridx(2)
      ' The code text is converted to Short implicitly, so the first field must be numeric.
      vDxcc = aridx(0)

      gAW.GridAward.Rows(I).Cells("ENTITY").Value = StrCountry
      ' Entities whose fourth field contains "*" are shown in red; the colour is set explicitly
      ' either way.
      If aridx(3).ToString.Contains("*") Then
        gAW.GridAward.Rows(I).Cells("ENTITY").Style.ForeColor = Color.Red
      Else
        gAW.GridAward.Rows(I).Cells("ENTITY").Style.ForeColor = Color.Black
      End If
      gAW.GridAward.Rows(I).Cells("pfx").Value = StrPfx

      gAW.GridAward.Rows(I).Cells("CODEDXCC").Value = vDxcc
      If CheckFlags.Checked Then
        ' The flag is loaded by "_" plus the code; code 15, for example, gives "_15".
        gAW.GridAward.Rows(I).Cells("FLAG").Value = ModuleGlobal.BBL.LoadFlagCountry("_" & vDxcc)
      End If

    Next
  End Sub

  ''' <summary>
  ''' Builds the mode layout: hidden id and codedxcc columns, then the flag, entity, prefix,
  ''' callsign and band columns. It then seeds one row per entity with the same steps as
  ''' CreaColonnedxccBand.
  ''' </summary>
  Private Sub CreaColonneDXccMode()
    '''''''''''''''''  Crea L'aspetto della griglia per il DXCC_MODE
    With gAW.GridAward

      .CellBorderStyle = DataGridViewCellBorderStyle.Sunken
      .GridColor = Color.Navy

      .Columns.Add("id", "ID")
      .Columns.Add("codedxcc", "CODEDXCC")

      .Columns.Add("flag", "FLAG")
      ' FLAG is the last column when it is replaced, so it stays third, before entity.
      ImageColumnDXCC("FLAG")

      .Columns.Add("entity", "ENTITY")
      .Columns.Add("pfx", "PFX")
      .Columns.Add("callsign", "CALLSIGN")
      .Columns.Add("banda", "BAND")

      .Columns.Item(0).Visible = False
      .Columns.Item(1).Visible = False

    End With
    gAW.GridAward.Columns("FLAG").Visible = CheckFlags.Checked

    Dim Elenco As New ArrayList
    Dim StrFilter As String = GetContinentCriteryDxcc()

    ModuleGlobal.BBL.ObjDxcc.GetDXCCCountry(CheckDeleted.Checked, StrFilter, Elenco)

    gAW.GridAward.Rows.Add(Elenco.Count)

    Dim StrCountry As String = String.Empty
    Dim StrPfx As String = String.Empty
    Dim vDxcc As Short = 0
    gAW.GridAward.Columns("entity").HeaderText = "ENTITY (" & Elenco.Count & ")"
    For I As Short = 0 To Elenco.Count - 1
      Application.DoEvents()
      Dim aridx() As String

      aridx = Elenco.Item(I).ToString.Split("|")
      StrCountry = aridx(1)
      StrPfx = aridx(2)
      vDxcc = aridx(0)

      gAW.GridAward.Rows(I).Cells("ENTITY").Value = StrCountry
      If aridx(3).ToString.Contains("*") Then
        gAW.GridAward.Rows(I).Cells("ENTITY").Style.ForeColor = Color.Red
      Else
        gAW.GridAward.Rows(I).Cells("ENTITY").Style.ForeColor = Color.Black
      End If
      gAW.GridAward.Rows(I).Cells("pfx").Value = StrPfx

      gAW.GridAward.Rows(I).Cells("CODEDXCC").Value = vDxcc
      If CheckFlags.Checked Then gAW.GridAward.Rows(I).Cells("FLAG").Value = ModuleGlobal.BBL.LoadFlagCountry("_" & vDxcc)

    Next
  End Sub

  ''' <summary>
  ''' Swaps the named text column for a read-only image column with a blank header, zoomed to fit,
  ''' under the same name. The new column is appended at the end, so the position is kept only when
  ''' the replaced column was last, which holds for both callers.
  ''' </summary>
  Private Sub ImageColumnDXCC(ByVal strColumnName As String)
    Dim myImageCol As DataGridViewImageColumn = New DataGridViewImageColumn()
    myImageCol.DataPropertyName = strColumnName
    myImageCol.Name = strColumnName
    myImageCol.HeaderText = ""
    myImageCol.ReadOnly = True
    myImageCol.ImageLayout = DataGridViewImageCellLayout.Zoom
    gAW.GridAward.Columns.Remove(strColumnName)
    gAW.GridAward.Columns.Add(myImageCol)
  End Sub

  ''' <summary>
  ''' Returns an empty string unless the band, mode and continent criteria are all non-empty.
  ''' Otherwise it selects distinct QSO fields for the current call and log, left-joined to AWDTABLE
  ''' by aIDQSO, and narrows them by band, mode, continent, date and propagation.
  ''' </summary>
  Private Function GetQueryDXCC() As String
    Dim Strsql As String = String.Empty

    ''' Recuper la condizione della frequenza se inserita
    Dim lstrBand As String = GetBandCritery()

    ''' Recupera il filtro the mode se disponibile e necessario
    Dim lstrmode As String = GetModeCritery()

    ''' Estrae le condizioni di propagazione se impostate
    Dim lstrProp As String = GetPropCritery()

    Dim strContinent As String = GetContinentCriteryLog()

    ' For DXCC_SAT with no propagation filter chosen, only satellite contacts are queried; a
    ' user-chosen filter is kept unchanged.
    If MyAward = ClassAward.tipoAward.DXCC_SAT Then
      If lstrProp = "" Then
        lstrProp = " (prop='SAT')"
      End If
    End If

    If Not lstrBand = "" And Not lstrmode = "" And Not strContinent = "" Then
      Strsql = "SELECT distinct mylog.id,mylog.codedxcc,mylog.banda,"
      Strsql = Strsql & "mylog.callsign,mylog.qslr,mylog.modo,awdtable.aDXCC"

      ' EQSL is joined, and lotwqslr selected, only for the two LoTW options; the other options
      ' return no such column.
      If OptOnlyLotw.Checked Or OptLotwAndQsl.Checked Then
        Strsql = Strsql & ",eqsl.lotwqslr"
        Strsql = Strsql & " FROM (mylog LEFT JOIN AWDTABLE ON"
        Strsql = Strsql & " AWDTABLE.aIDQSO=MYLOG.ID)"
        Strsql = Strsql & " LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
      Else
        Strsql = Strsql & " FROM mylog LEFT JOIN AWDTABLE ON"
        Strsql = Strsql & " AWDTABLE.aIDQSO=MYLOG.ID"
      End If
      Strsql = Strsql & " WHERE MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
      Strsql = Strsql & " LOGNAME=" & CTsql(VistaLogOM.LOGNAME)

      '' Condizioni per la banda 
      Strsql = Strsql & " AND " & lstrBand

      '' Condizioni per il modo
      Strsql = Strsql & " AND " & lstrmode

      ''' Condizione per il Continente
      Strsql = Strsql & " AND " & strContinent

      ' Appended without " AND ", so GetDateCritery's result must carry its own connector or be
      ' empty.
      Strsql = Strsql & GetDateCritery()

      If lstrProp <> "" Then Strsql = Strsql & " AND " & lstrProp

    End If

    Return Strsql
  End Function

  ''' <summary>
  ''' Runs the whole DXCC view. DXCC_MIXED gets the band matrix and every other award type gets the
  ''' mode layout. Each branch seeds the grid, fills it from the query, sorts by prefix and writes
  ''' the summary before the list tab is shown.
  ''' </summary>
  Private Sub GetTotalDXCCtable()
    BeginProcess()
    Dim Strsql As String = GetQueryDXCC()
    ' An empty query means a band, mode or continent criterion was empty, and its
    ' GetBandCritery, GetModeCritery or GetContinentCriteryLog has already called EndProcess.
    If Strsql <> "" Then
      ' A new BandeOM per run, so the totals never carry over from an earlier run.
      Dim Band As New ClassAward.BandeOM

      Select Case MyAward
        Case ClassAward.tipoAward.DXCC_MIXED
          CreaColonnedxccBand()
          GetTotalDXCC_MIXED(Strsql, Band)
          ' Sorting after the fill reorders the seeded entity rows by prefix text, ascending.
          gAW.GridAward.Sort(gAW.GridAward.Columns("pfx"), ListSortDirection.Ascending)
          SommarioDXCCband(Band)
        Case Else
          CreaColonneDXccMode()
          GetTotalDXCC_MODE(Strsql, Band)
          gAW.GridAward.Sort(gAW.GridAward.Columns("pfx"), ListSortDirection.Ascending)
          SommarioDXCCmode(Band)

      End Select

      ' The list tab is shown before EndProcess closes the busy state opened by BeginProcess.
      TabControl1.SelectedTab = TabLista

      EndProcess()
    End If
  End Sub
End Class
End Namespace
