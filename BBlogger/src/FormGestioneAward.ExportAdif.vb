' Builds ADIF exports from the award grid shown in this form by mapping grid band columns to the
' hidden columns that hold QSO ids. Band columns are named like "_40M" and their ids sit in
' matching columns like "ID40". GetIdWaip returns the name of that id column, and ExportAllInAdif
' uses it to collect the ids of a WAIP grid. GetIdDxcc applies a similar mapping to return a
' single id for a row. All three read state the form holds elsewhere: MyAward selects the award
' type, gAW.GridAward holds the rows, and VistaLogOM and BBL supply the log and the ADIF text.
Partial Public Class FormGestioneAward
    Inherits Form


    ''' <summary>
    ''' Returns the QSO id behind the first qualifying cell of the row, scanning cells in column
    ''' order. A cell qualifies when it has a value and either its back colour is Plum or the award
    ''' is DXCC_DIAMOND_CHALLENGE. Its column name must also be a known band or "CALLSIGN".
    ''' </summary>
    Private Function GetIdDxcc(riga As DataGridViewRow) As Integer

        Dim Retval As Integer = 0

        Try

            ' verifico se sulla riga è confermato almeno un dxcc 
            ' e prendo il suo id

            For Each cella As DataGridViewCell In riga.Cells

                ' Reset on every cell so the check below sees only the id found for the current
                ' cell.
                Retval = 0

                ' Outside the Diamond Challenge only Plum-coloured cells count, so the colour set
                ' on a grid cell decides whether its QSO is picked.
                If cella.Style.BackColor = Color.Plum Or MyAward = ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE Then

                    ' Names are compared upper-cased, so "_40m" and "_40M" both match, unlike the
                    ' case-sensitive match in GetIdWaip.
                    Select Case cella.OwningColumn.Name.ToUpper

                        Case "_2190M"
                            If cella.Value IsNot Nothing Then
                                ' The id cell's value is converted to Integer on assignment. For
                                ' example, if the "_40M" cell holds a value and "ID40" holds 1234,
                                ' then Retval becomes 1234 and the loop stops.
                                Retval = riga.Cells("ID2190").Value
                            End If

                        Case "_630M"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID630").Value
                            End If

                        Case "_560M"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID560").Value
                            End If

                        Case "_160M"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID160").Value
                            End If

                        Case "_80M"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID80").Value
                            End If

                        Case "_60M"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID60").Value
                            End If

                        Case "_40M"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID40").Value
                            End If

                        Case "_30M"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID30").Value
                            End If

                        Case "_20M"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID20").Value
                            End If

                        Case "_17M"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID17").Value
                            End If

                        Case "_15M"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID15").Value
                            End If

                        Case "_12M"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID12").Value
                            End If

                        Case "_10M"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID10").Value
                            End If

                        Case "_8M"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID8").Value
                            End If

                        Case "_6M"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID6").Value
                            End If

                        Case "_4M"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID4").Value
                            End If

                        Case "_2M"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID2").Value
                            End If

                        Case "_125CM"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID125").Value
                            End If

                        Case "_70CM"
                            If cella.Value IsNot Nothing Then
                                ' Id column names don't follow the band digits in every case:
                                ' "_70CM" maps to "ID700" and "_9CM" to "ID900". These strings
                                ' must match the grid's column names exactly.
                                Retval = riga.Cells("ID700").Value
                            End If

                        Case "_33CM"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID330").Value
                            End If

                        Case "_23CM"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID230").Value
                            End If

                        Case "_13CM"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID130").Value
                            End If

                        Case "_9CM"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID900").Value
                            End If

                        Case "_6CM"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID600").Value
                            End If

                        Case "_3CM"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID300").Value
                            End If

                        Case "_12MM"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID1200").Value
                            End If

                        Case "_6MM"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID6000").Value
                            End If

                        Case "_4MM"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID4000").Value
                            End If

                        Case "_2MM"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID2000").Value
                            End If

                        Case "_1MM"
                            If cella.Value IsNot Nothing Then
                                Retval = riga.Cells("ID1000").Value
                            End If

                        Case "CALLSIGN"
                            If cella.Value IsNot Nothing Then
                                ' A filled callsign cell yields the row-level id from the "ID"
                                ' column rather than a per-band id.
                                Retval = riga.Cells("ID").Value
                            End If

                    End Select

                End If

                ' The first positive id wins. Later band columns of the same row are never looked
                ' at once one qualifying cell is found.
                If Retval > 0 Then
                    Exit For
                End If

            Next

        Catch ex As Exception

        End Try

        ' Returns 0 when no cell qualifies or any step throws, because Retval was reset to 0
        ' before the failing cell was read.
        Return Retval

    End Function

    ''' <summary>
    ''' Translates a WAIP band column name into the name of the column holding that band's QSO id.
    ''' Unknown names return an empty string, which callers use to skip the cell.
    ''' </summary>
    Private Function GetIdWaip(ParColumn As String) As String

        Dim Retval As String = ""

        Try

            ' The match is exact and case-sensitive. "_2190M", "_560M", "_60M" and "CALLSIGN" have
            ' no case here, so cells in those columns are never exported by the WAIP band scan.
            Select Case ParColumn

                Case "_630M"
                    Retval = "ID630"

                Case "_160M"
                    Retval = "ID160"

                Case "_80M"
                    Retval = "ID80"

                Case "_40M"
                    Retval = "ID40"

                Case "_30M"
                    Retval = "ID30"

                Case "_20M"
                    Retval = "ID20"

                Case "_17M"
                    Retval = "ID17"

                Case "_15M"
                    Retval = "ID15"

                Case "_12M"
                    Retval = "ID12"

                Case "_10M"
                    Retval = "ID10"

                Case "_8M"
                    Retval = "ID8"

                Case "_6M"
                    Retval = "ID6"

                Case "_4M"
                    Retval = "ID4"

                Case "_2M"
                    Retval = "ID2"

                Case "_125CM"
                    Retval = "ID125"

                Case "_70CM"
                    Retval = "ID700"

                Case "_33CM"
                    Retval = "ID330"

                Case "_23CM"
                    Retval = "ID230"

                Case "_13CM"
                    Retval = "ID130"

                Case "_9CM"
                    Retval = "ID900"

                Case "_6CM"
                    Retval = "ID600"

                Case "_3CM"
                    Retval = "ID300"

                Case "_12MM"
                    Retval = "ID1200"

                Case "_6MM"
                    Retval = "ID6000"

                Case "_4MM"
                    Retval = "ID4000"

                Case "_2MM"
                    Retval = "ID2000"

                Case "_1MM"
                    Retval = "ID1000"

            End Select

        Catch ex As Exception

        End Try

        Return Retval

    End Function


    ''' <summary>
    ''' Exports the award grid's contacts to an ADIF file chosen by the user. If the dialog is
    ''' cancelled or the export text is empty, nothing is written and no message is shown. If any
    ''' step throws, the error message is shown.
    ''' </summary>
    Private Sub ExportAllInAdif(OnlyConfirmed As Boolean, eMAILaddress As String)


        Try

            Using OFDcer As New SaveFileDialog()


                Dim MYFILENAME As String = ""
                Dim IdCampo As String = ""

                ' The DAI award gets a file name built from the operator's call and whether the
                ' log is SWL. Every other award is named after the MyAward enum member.
                If MyAward = ClassAward.tipoAward.DAI Then

                    If (VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL) Then
                        MYFILENAME = VistaLogOM.MYCALL & "_DAISWL.adi"
                    Else
                        MYFILENAME = VistaLogOM.MYCALL & "_DAIH.adi"
                    End If
                Else
                    MYFILENAME = MyAward.ToString & ".adi"
                End If


                ' The dialog opens in the FilesAdif folder under the program's startup path.
                OFDcer.InitialDirectory = Application.StartupPath & "\FilesAdif"

                OFDcer.FileName = MYFILENAME
                OFDcer.Filter = "File ADIF Log (*.adi)|*.adi"

                If OFDcer.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

                    Dim AdifReturn As String = ""
                    ' Collects the QSO ids handed to the ADIF exporter. Entries are added in grid
                    ' row order and, within a row, in column order.
                    Dim QsoIds As New ArrayList

                    For Each riga As DataGridViewRow In gAW.GridAward.Rows

                        ' Lets the UI repaint and handle input while a large grid is walked.
                        Application.DoEvents()
                        IdCampo = ""

                        If MyAward = ClassAward.tipoAward.WAIP Then

                            ' A WAIP grid with more than seven columns has per-band columns, so
                            ' ids are taken per filled band cell. A narrower grid falls back to
                            ' the single row id.
                            If gAW.GridAward.ColumnCount > 7 Then
                                If OnlyConfirmed = True Then
                                    For Each cella As DataGridViewCell In riga.Cells
                                        ' Only columns past index 26 are scanned. A confirmed cell
                                        ' is one whose Tag equals "Y".
                                        If cella.ColumnIndex > 26 AndAlso (cella.Value IsNot Nothing And cella.Tag = "Y") Then
                                            IdCampo = GetIdWaip(cella.OwningColumn.Name)
                                            If IdCampo <> "" Then
                                                ' One row can add several ids here, one for each
                                                ' filled band cell whose column GetIdWaip
                                                ' recognises.
                                                QsoIds.Add(riga.Cells(IdCampo).Value)

                                            End If

                                        End If
                                    Next
                                Else
                                    For Each cella As DataGridViewCell In riga.Cells
                                        ' Same band scan without the confirmation check: any
                                        ' filled band cell past index 26 contributes its id.
                                        If cella.ColumnIndex > 26 AndAlso cella.Value IsNot Nothing Then
                                            IdCampo = GetIdWaip(cella.OwningColumn.Name)
                                            If IdCampo <> "" Then
                                                QsoIds.Add(riga.Cells(IdCampo).Value)

                                            End If

                                        End If
                                    Next
                                End If
                            Else

                                If OnlyConfirmed = True Then
                                    ' For the narrow WAIP grid, confirmation is read from the
                                    ' callsign cell's Tag rather than from band cells.
                                    If riga.Cells("callsign") IsNot Nothing AndAlso riga.Cells("callsign").Tag = "Y" Then
                                        QsoIds.Add(riga.Cells("id").Value)

                                    End If
                                Else
                                    QsoIds.Add(riga.Cells("id").Value)
                                End If
                            End If

                        Else
                            ' Non-WAIP awards always export one id per row from the "id" column.
                            ' When only confirmed QSOs are wanted, rows are filtered by the
                            ' callsign cell's Tag being "Y".
                            If OnlyConfirmed = True Then
                                If riga.Cells("callsign") IsNot Nothing AndAlso riga.Cells("callsign").Tag = "Y" Then
                                    QsoIds.Add(riga.Cells("id").Value)

                                End If
                            Else
                                QsoIds.Add(riga.Cells("id").Value)
                            End If
                        End If

                    Next
                    ' All ids are passed in one call along with the award type, and the returned
                    ' string is the whole file content.
                    AdifReturn = BBL.ExportAwardLogAdif(QsoIds, MyAward, False, "")

                    If AdifReturn = "" Then
                        Exit Sub
                    End If

                    ' WriteAllText replaces any existing file at the chosen path.
                    System.IO.File.WriteAllText(OFDcer.FileName, AdifReturn)
                    ' The reported number is the count of ids collected from the grid.
                    MsgBox(QsoIds.Count & " Qso " & BBL.GetResource("MsgExportSuccess") & vbCrLf & OFDcer.FileName, vbInformation)


                End If

            End Using

        Catch ex As Exception

            MsgBox(ex.Message, vbCritical)

        End Try

    End Sub

End Class
