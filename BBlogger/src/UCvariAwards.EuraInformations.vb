' Fills award references for the current contact, nQso, from zip-code lookups and from the row
' selected in DataGridAwd. The per-country routines call GetZipCode and ask varAward for matching
' references. They write the results into the TxtRefAW boxes of the UCaward controls in FlowAW,
' pass the reference for the active award back through the ByRef S, and bind DataGridAwd to the
' matching table. FindFor_Iota_Eura_WFF_WCA then reads the selected row column by column. It puts
' locator and IOTA data into nQso and raises upDateQso, and puts EURA, WFF/IFFA and WCA values
' into the award boxes. Every routine has a Catch that does nothing, so a failure part-way keeps
' whatever was already assigned.
Partial Public Class UCvariAwards
    Inherits System.Windows.Forms.UserControl

#Region "Local variable"
#End Region

#Region "Event"
#End Region

#Region "Local SUB"
    ''' <summary>
    ''' The IOTA fields are cleared first, so an IOTA value from an earlier row does not survive
    ''' when the new row has no valid one. Each case reads SelectedRows(0), so without a selected
    ''' row the first matching column throws, and only these clears remain.
    ''' </summary>
    Private Sub FindFor_Iota_Eura_WFF_WCA()
        Try
            nQso.IOTA_REF = String.Empty
            nQso.IOTA_GROUP = String.Empty
            nQso.ISLAND_ID = String.Empty
            ' ISLAND_ID and REF_AWD.WCA are only cleared here. The WCA column below writes to the
            ' award box, not back to nQso.
            nQso.REF_AWD.WCA = String.Empty
            'Devo leggere a griglia
            For Each colonne As DataGridViewColumn In DataGridAwd.Columns
                ' Cases run in the grid's column order. If GRID, LOCATOR and WWL all hold
                ' six-character values, the last such column in that order sets nQso.LOCATOR, and
                ' upDateQso is raised once for each accepted value.
                Select Case colonne.Name.ToUpper
                    Case "GRID"
                        ' Only a six-character value counts as a locator. A four-character square
                        ' such as "JN45" is ignored, while "JN45AB" is copied and announced at
                        ' once through upDateQso.
                        If Not IsDBNull(DataGridAwd.SelectedRows(0).Cells("grid").Value) Then
                            If DataGridAwd.SelectedRows(0).Cells("grid").Value.ToString.Length = 6 Then
                                nQso.LOCATOR = DataGridAwd.SelectedRows(0).Cells("grid").Value
                                RaiseEvent upDateQso(nQso)
                            End If
                        End If
                    Case "EURA"
                        ' There is no DBNull check here: appending "" turns a null cell into an
                        ' empty string, so a blank EURA cell clears the first EURA box. Exit For
                        ' leaves any later EURA boxes unchanged.
                        For Each AW As UCaward In FlowAW.Controls
                            If AW.Type = ClassAward.CUSTOMERaward.EURA Then
                                AW.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells("EURA").Value & ""
                                Exit For
                            End If
                        Next
                    Case "IOTA"
                        If Not IsDBNull(DataGridAwd.SelectedRows(0).Cells("iota").Value) Then
                            Dim Check = DataGridAwd.SelectedRows(0).Cells("iota").Value.ToString.Trim
                            ' After Trim, the value must contain a dash and be exactly six
                            ' characters long. For example, "EU-001" is accepted and its group
                            ' comes from GetIotaIslandGroup, while "EU-1" or "EU001X" leaves both
                            ' IOTA fields empty from the clear above.
                            If Check.Contains("-") And Check.Length = 6 Then
                                nQso.IOTA_REF = Check
                                nQso.IOTA_GROUP = varAward.GetIotaIslandGroup(Check)
                                RaiseEvent upDateQso(nQso)
                            End If
                        End If
                    Case "WFF"
                        If Not IsDBNull(DataGridAwd.SelectedRows(0).Cells("WFF").Value) Then
                            ' This loop has no Exit For, so every WFF-type box receives the cell
                            ' value, and each one repeats the IFF check below.
                            For Each AW As UCaward In FlowAW.Controls
                                If AW.Type = ClassAward.CUSTOMERaward.WFF Then
                                    AW.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells("WFF").Value & ""
                                    ' A WFF value beginning with "IFF" is also copied into the
                                    ' first IFFA-type box, so both awards show the same reference.
                                    If AW.TxtRefAW.Text.StartsWith("IFF") Then
                                        'Vado a cercare anche la IFF
                                        For Each AWIFFA As UCaward In FlowAW.Controls
                                            If AWIFFA.Type = ClassAward.CUSTOMERaward.IFFA Then
                                                AWIFFA.TxtRefAW.Text = AW.TxtRefAW.Text
                                                Exit For
                                            End If
                                        Next
                                    End If
                                End If
                            Next
                        End If
                    Case "WCA"
                        ' Same pattern as EURA, but guarded against DBNull. A null WCA cell leaves
                        ' the WCA box untouched instead of clearing it.
                        If Not IsDBNull(DataGridAwd.SelectedRows(0).Cells("WCA").Value) Then
                            For Each AW As UCaward In FlowAW.Controls
                                If AW.Type = ClassAward.CUSTOMERaward.WCA Then
                                    AW.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells("WCA").Value & ""
                                    Exit For
                                End If
                            Next
                        End If
                    Case "LOCATOR"
                        ' Same six-character rule as the GRID column. LOCATOR assigns the raw cell
                        ' value, while WWL below appends "" first.
                        If NTV(DataGridAwd.SelectedRows(0).Cells("LOCATOR").Value, "").ToString.Length = 6 Then
                            nQso.LOCATOR = DataGridAwd.SelectedRows(0).Cells("LOCATOR").Value
                            RaiseEvent upDateQso(nQso)
                        End If
                    Case "WWL"
                        If NTV(DataGridAwd.SelectedRows(0).Cells("WWL").Value, "").ToString.Length = 6 Then
                            nQso.LOCATOR = DataGridAwd.SelectedRows(0).Cells("WWL").Value & ""
                            RaiseEvent upDateQso(nQso)
                        End If
                End Select
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Both branches bind the same EURA table. Only the listed DXCC codes also set Qth and read a
    ''' zip code, so for any other code Qth stays "" and the zip lookup below is skipped.
    ''' </summary>
    Private Sub EuraInformations(ByRef S As String)
        Try
            Dim Qth As String
            Dim Comune As String
            Dim ZipCode As Integer = 0
            Qth = ""
            Comune = ""

            Select Case nQso.CODEDXCC
                Case 209, 269, 272, 284, 499
                    DataGridAwd.DataSource = varAward.GetDataTableEURA(nQso.CODEDXCC, nQso.WPX)
                    Qth = nQso.DXCC
                    ZipCode = GetZipCode()
                Case Else
                    DataGridAwd.DataSource = varAward.GetDataTableEURA(nQso.CODEDXCC, nQso.WPX)
            End Select
            ' The lookup runs only when there is both a positive zip and a non-empty Qth. S is
            ' then replaced by whatever GetEURAfromZipCode returns, so the caller's earlier value
            ' is lost even if the lookup finds nothing.
            If ZipCode > 0 And Qth <> "" Then
                S = varAward.GetEURAfromZipCode(ZipCode, Qth)
                'Devo passare alla form dove metterlo in AWD detail
                For Each AW As UCaward In FlowAW.Controls
                    If AW.Type = ClassAward.CUSTOMERaward.EURA Then
                        AW.TxtRefAW.Text = S
                        ' The WASA and SCA boxes are filled only from inside the EURA branch.
                        ' Without a EURA box they stay unchanged, and Exit For stops after the
                        ' first EURA box.
                        If nQso.CODEDXCC = 284 Then 'Se Sweden
                            For Each AWa As UCaward In FlowAW.Controls
                                If AWa.Type = ClassAward.CUSTOMERaward.WASA Then AWa.TxtRefAW.Text = varAward.GetReferenceOfSweden(ZipCode, ClassAward.tipoAward.WASA)
                                If AWa.Type = ClassAward.CUSTOMERaward.SCA Then AWa.TxtRefAW.Text = varAward.GetReferenceOfSweden(ZipCode, ClassAward.tipoAward.SCA)
                            Next
                        End If
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Country routines share one pattern: a zip lookup fills the award boxes, then the active
    ''' award picks the value for S and the grid table. The same steps repeat in the routines below,
    ''' changing only the varAward calls and, for Grecia, the third RAAG reference.
    ''' </summary>
    Private Sub CiproInformations(ByRef S As String)
        Try
            Dim ZipCode As Integer = GetZipCode()
            Dim NumeroLicenzaEUCC As String = ""
            Dim NumeroLicenzaEURA As String = ""
            Dim ArrayAward As ArrayList = Nothing
            If ZipCode > 0 Then
                ArrayAward = varAward.GetCiproEUCCfromZipCode(ZipCode.ToString)
                ' Only a two-element result is used: index 0 is the EURA reference and index 1 the
                ' EUCC one. Any other count leaves both strings empty, so no boxes change. For
                ' example, {"A","B"} gives EURA "A" and EUCC "B".
                If ArrayAward.Count = 2 Then
                    'Devo identificare quale EUCC e quale EURA identificativo--
                    NumeroLicenzaEUCC = ArrayAward(1)
                    NumeroLicenzaEURA = ArrayAward(0)
                    ' There is no Exit For here, so every EUCC and every EURA box in FlowAW
                    ' receives its reference.
                    For Each AW As UCaward In FlowAW.Controls
                        If AW.Type = ClassAward.CUSTOMERaward.EUCC Then
                            AW.TxtRefAW.Text = NumeroLicenzaEUCC
                        End If
                        If AW.Type = ClassAward.CUSTOMERaward.EURA Then
                            AW.TxtRefAW.Text = NumeroLicenzaEURA
                        End If
                    Next
                End If
            End If
            ' S changes only when the matching reference was found, so otherwise the caller's
            ' value is kept. The grid is bound even when the zip was 0, with True selecting the
            ' EUCC table and False the EURA one. If AwardName is neither, S and the grid are left
            ' as they were.
            Select Case varAward.AwardName
                Case ClassAward.CUSTOMERaward.EURA
                    If NumeroLicenzaEURA <> "" Then S = NumeroLicenzaEURA
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_Cipro(False)
                Case ClassAward.CUSTOMERaward.EUCC
                    If NumeroLicenzaEUCC <> "" Then S = NumeroLicenzaEUCC
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_Cipro(True)
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as CiproInformations, using the Luxembourg lookup and tables with the same index
    ''' order: 0 is EURA, 1 is EUCC.
    ''' </summary>
    Private Sub LuxemburgoInformations(ByRef S As String)
        Try
            Dim ZipCode As Integer = GetZipCode()
            Dim NumeroLicenzaEUCC As String = ""
            Dim NumeroLicenzaEURA As String = ""
            Dim ArrayAward As ArrayList = Nothing
            If ZipCode > 0 Then
                ArrayAward = varAward.GetLuxembourgEUCCfromZipCode(ZipCode.ToString)
                If ArrayAward.Count = 2 Then
                    'Devo identificare quale EUCC e quale EURA identificativo--
                    NumeroLicenzaEUCC = ArrayAward(1)
                    NumeroLicenzaEURA = ArrayAward(0)
                    For Each AW As UCaward In FlowAW.Controls
                        If AW.Type = ClassAward.CUSTOMERaward.EUCC Then
                            AW.TxtRefAW.Text = NumeroLicenzaEUCC
                        End If
                        If AW.Type = ClassAward.CUSTOMERaward.EURA Then
                            AW.TxtRefAW.Text = NumeroLicenzaEURA
                        End If
                    Next
                End If
            End If
            Select Case varAward.AwardName
                Case ClassAward.CUSTOMERaward.EURA
                    If NumeroLicenzaEURA <> "" Then S = NumeroLicenzaEURA
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_Luxembourg(False)
                Case ClassAward.CUSTOMERaward.EUCC
                    If NumeroLicenzaEUCC <> "" Then S = NumeroLicenzaEUCC
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_Luxembourg(True)
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Like the other country routines, but the lookup also yields a RAAG reference, so three
    ''' awards are filled.
    ''' </summary>
    Private Sub GreciaInformations(ByRef S As String)
        Try
            Dim ZipCode As Integer = GetZipCode()
            Dim NumeroLicenzaEUCC As String = ""
            Dim NumeroLicenzaEURA As String = ""
            Dim NumeroLicenzaRAAG As String = ""
            Dim ArrayAward As ArrayList = Nothing
            If ZipCode > 0 Then
                ArrayAward = varAward.GetGreciaEUCCfromZipCode(ZipCode.ToString)
                ' Exactly three elements are required. Index 0 is EURA, 1 is EUCC and 2 is RAAG,
                ' so {"A","B","C"} puts "C" into every RAAG box.
                If ArrayAward.Count = 3 Then
                    'Devo identificare quale EUCC e quale EURA identificativo--
                    NumeroLicenzaEURA = ArrayAward(0)
                    NumeroLicenzaEUCC = ArrayAward(1)
                    NumeroLicenzaRAAG = ArrayAward(2)
                    For Each AW As UCaward In FlowAW.Controls
                        If AW.Type = ClassAward.CUSTOMERaward.EUCC Then
                            AW.TxtRefAW.Text = NumeroLicenzaEUCC
                        End If
                        If AW.Type = ClassAward.CUSTOMERaward.EURA Then
                            AW.TxtRefAW.Text = NumeroLicenzaEURA
                        End If
                        If AW.Type = ClassAward.CUSTOMERaward.RAAG Then
                            AW.TxtRefAW.Text = NumeroLicenzaRAAG
                        End If
                    Next
                End If
            End If
            ' The DXCC code and two flags choose the table. The flags are (False, False) for EURA,
            ' (True, False) for EUCC and (False, True) for RAAG.
            Select Case varAward.AwardName
                Case ClassAward.CUSTOMERaward.EURA
                    If NumeroLicenzaEURA <> "" Then S = NumeroLicenzaEURA
                    DataGridAwd.DataSource = varAward.GetDataTableEURAGreece(nQso.CODEDXCC, False, False)
                Case ClassAward.CUSTOMERaward.EUCC
                    If NumeroLicenzaEUCC <> "" Then S = NumeroLicenzaEUCC
                    DataGridAwd.DataSource = varAward.GetDataTableEURAGreece(nQso.CODEDXCC, True, False)
                Case ClassAward.CUSTOMERaward.RAAG
                    If NumeroLicenzaRAAG <> "" Then S = NumeroLicenzaRAAG
                    DataGridAwd.DataSource = varAward.GetDataTableEURAGreece(nQso.CODEDXCC, False, True)
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as CiproInformations, with the Lituania lookup. A two-element result gives EURA
    ''' at index 0 and EUCC at index 1.
    ''' </summary>
    Private Sub LituaniaInformations(ByRef S As String)
        Try
            Dim ZipCode As Integer = GetZipCode()
            Dim NumeroLicenzaEUCC As String = ""
            Dim NumeroLicenzaEURA As String = ""
            Dim ArrayAward As ArrayList = Nothing
            If ZipCode > 0 Then
                ArrayAward = varAward.GetLituaniaEUCCfromZipCode(ZipCode.ToString)
                If ArrayAward.Count = 2 Then
                    'Devo identificare quale EUCC e quale EURA identificativo--
                    NumeroLicenzaEUCC = ArrayAward(1)
                    NumeroLicenzaEURA = ArrayAward(0)
                    For Each AW As UCaward In FlowAW.Controls
                        If AW.Type = ClassAward.CUSTOMERaward.EUCC Then
                            AW.TxtRefAW.Text = NumeroLicenzaEUCC
                        End If
                        If AW.Type = ClassAward.CUSTOMERaward.EURA Then
                            AW.TxtRefAW.Text = NumeroLicenzaEURA
                        End If
                    Next
                End If
            End If
            Select Case varAward.AwardName
                Case ClassAward.CUSTOMERaward.EURA
                    If NumeroLicenzaEURA <> "" Then S = NumeroLicenzaEURA
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_EUCC_Lituania(False)
                Case ClassAward.CUSTOMERaward.EUCC
                    If NumeroLicenzaEUCC <> "" Then S = NumeroLicenzaEUCC
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_EUCC_Lituania(True)
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as CiproInformations, with the Estonia lookup and the same index order. Zip 0
    ''' skips the boxes but still binds the grid below.
    ''' </summary>
    Private Sub EstoniaInformations(ByRef S As String)
        Try
            Dim ZipCode As Integer = GetZipCode()
            Dim NumeroLicenzaEUCC As String = ""
            Dim NumeroLicenzaEURA As String = ""
            Dim ArrayAward As ArrayList = Nothing
            If ZipCode > 0 Then
                ArrayAward = varAward.GetEstoniaEUCCfromZipCode(ZipCode.ToString)
                If ArrayAward.Count = 2 Then
                    'Devo identificare quale EUCC e quale EURA identificativo--
                    NumeroLicenzaEUCC = ArrayAward(1)
                    NumeroLicenzaEURA = ArrayAward(0)
                    For Each AW As UCaward In FlowAW.Controls
                        If AW.Type = ClassAward.CUSTOMERaward.EUCC Then
                            AW.TxtRefAW.Text = NumeroLicenzaEUCC
                        End If
                        If AW.Type = ClassAward.CUSTOMERaward.EURA Then
                            AW.TxtRefAW.Text = NumeroLicenzaEURA
                        End If
                    Next
                End If
            End If
            Select Case varAward.AwardName
                Case ClassAward.CUSTOMERaward.EURA
                    If NumeroLicenzaEURA <> "" Then S = NumeroLicenzaEURA
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_Estonia(False)
                Case ClassAward.CUSTOMERaward.EUCC
                    If NumeroLicenzaEUCC <> "" Then S = NumeroLicenzaEUCC
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_Estonia(True)
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as CiproInformations, with the Slovenia lookup. A result of any size other than
    ''' two leaves every box untouched.
    ''' </summary>
    Private Sub SloveniaInformations(ByRef S As String)
        Try
            Dim ZipCode As Integer = GetZipCode()
            Dim NumeroLicenzaEUCC As String = ""
            Dim NumeroLicenzaEURA As String = ""
            Dim ArrayAward As ArrayList = Nothing
            If ZipCode > 0 Then
                ArrayAward = varAward.GetSloveniaEUCCfromZipCode(ZipCode.ToString)
                If ArrayAward.Count = 2 Then
                    'Devo identificare quale EUCC e quale EURA identificativo--
                    NumeroLicenzaEUCC = ArrayAward(1)
                    NumeroLicenzaEURA = ArrayAward(0)
                    For Each AW As UCaward In FlowAW.Controls
                        If AW.Type = ClassAward.CUSTOMERaward.EUCC Then
                            AW.TxtRefAW.Text = NumeroLicenzaEUCC
                        End If
                        If AW.Type = ClassAward.CUSTOMERaward.EURA Then
                            AW.TxtRefAW.Text = NumeroLicenzaEURA
                        End If
                    Next
                End If
            End If
            Select Case varAward.AwardName
                Case ClassAward.CUSTOMERaward.EURA
                    If NumeroLicenzaEURA <> "" Then S = NumeroLicenzaEURA
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_Slovenia(False)
                Case ClassAward.CUSTOMERaward.EUCC
                    If NumeroLicenzaEUCC <> "" Then S = NumeroLicenzaEUCC
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_Slovenia(True)
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as CiproInformations, with the Finland lookup and tables.
    ''' </summary>
    Private Sub FinlandInformations(ByRef S As String)
        Try

            Dim ZipCode As Integer = GetZipCode()
            Dim NumeroLicenzaEUCC As String = ""
            Dim NumeroLicenzaEURA As String = ""
            Dim ArrayAward As ArrayList = Nothing
            If ZipCode > 0 Then
                ArrayAward = varAward.GetFinlandEUCCfromZipCode(ZipCode.ToString)
                If ArrayAward.Count = 2 Then
                    'Devo identificare quale EUCC e quale EURA identificativo--
                    NumeroLicenzaEUCC = ArrayAward(1)
                    NumeroLicenzaEURA = ArrayAward(0)
                    For Each AW As UCaward In FlowAW.Controls
                        If AW.Type = ClassAward.CUSTOMERaward.EUCC Then
                            AW.TxtRefAW.Text = NumeroLicenzaEUCC
                        End If
                        If AW.Type = ClassAward.CUSTOMERaward.EURA Then
                            AW.TxtRefAW.Text = NumeroLicenzaEURA
                        End If
                    Next
                End If
            End If
            Select Case varAward.AwardName
                Case ClassAward.CUSTOMERaward.EURA
                    If NumeroLicenzaEURA <> "" Then S = NumeroLicenzaEURA
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_Finland(False)
                Case ClassAward.CUSTOMERaward.EUCC
                    If NumeroLicenzaEUCC <> "" Then S = NumeroLicenzaEUCC
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_Finland(True)
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as CiproInformations, with the Netherland lookup. Index 0 is EURA and index 1 is
    ''' EUCC.
    ''' </summary>
    Private Sub NetherlandInformations(ByRef S As String)
        Try
            Dim ZipCode As Integer = GetZipCode()
            Dim NumeroLicenzaEUCC As String = ""
            Dim NumeroLicenzaEURA As String = ""
            Dim ArrayAward As ArrayList = Nothing
            If ZipCode > 0 Then
                ArrayAward = varAward.GetNetherlandEUCCfromZipCode(ZipCode.ToString)
                If ArrayAward.Count = 2 Then
                    'Devo identificare quale EUCC e quale EURA identificativo--
                    NumeroLicenzaEUCC = ArrayAward(1)
                    NumeroLicenzaEURA = ArrayAward(0)
                    For Each AW As UCaward In FlowAW.Controls
                        If AW.Type = ClassAward.CUSTOMERaward.EUCC Then
                            AW.TxtRefAW.Text = NumeroLicenzaEUCC

                        End If
                        If AW.Type = ClassAward.CUSTOMERaward.EURA Then
                            AW.TxtRefAW.Text = NumeroLicenzaEURA
                        End If
                    Next
                End If
            End If
            Select Case varAward.AwardName
                Case ClassAward.CUSTOMERaward.EURA
                    If NumeroLicenzaEURA <> "" Then S = NumeroLicenzaEURA
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_Netherland(False)
                Case ClassAward.CUSTOMERaward.EUCC
                    If NumeroLicenzaEUCC <> "" Then S = NumeroLicenzaEUCC
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_Netherland(True)
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as CiproInformations, with the DenMark lookup and the Denmark tables.
    ''' </summary>
    Private Sub DenMarkInformations(ByRef S As String)
        Try
            Dim ZipCode As Integer = GetZipCode()
            Dim NumeroLicenzaEUCC As String = ""
            Dim NumeroLicenzaEURA As String = ""
            Dim ArrayAward As ArrayList = Nothing
            If ZipCode > 0 Then
                ArrayAward = varAward.GetDenMarkEUCCfromZipCode(ZipCode.ToString)
                If ArrayAward.Count = 2 Then
                    'Devo identificare quale EUCC e quale EURA identificativo--
                    NumeroLicenzaEUCC = ArrayAward(1)
                    NumeroLicenzaEURA = ArrayAward(0)
                    For Each AW As UCaward In FlowAW.Controls
                        If AW.Type = ClassAward.CUSTOMERaward.EUCC Then
                            AW.TxtRefAW.Text = NumeroLicenzaEUCC
                        End If
                        If AW.Type = ClassAward.CUSTOMERaward.EURA Then
                            AW.TxtRefAW.Text = NumeroLicenzaEURA
                        End If
                    Next
                End If
            End If
            ' As in the other routines, the flag passed to GetDataTableEURA_Denmark is True only
            ' when EUCC is the active award.
            Select Case varAward.AwardName
                Case ClassAward.CUSTOMERaward.EURA
                    If NumeroLicenzaEURA <> "" Then S = NumeroLicenzaEURA
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_Denmark(False)
                Case ClassAward.CUSTOMERaward.EUCC
                    If NumeroLicenzaEUCC <> "" Then S = NumeroLicenzaEUCC
                    DataGridAwd.DataSource = varAward.GetDataTableEURA_Denmark(True)
            End Select
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
