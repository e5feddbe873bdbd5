' Exports award data to a spreadsheet from the form's menu items and a button. Each handler first
' checks that the award grid, or the details list, has rows, then locks the form with BloccaForm.
' It then calls either the Excel routine or the Calc routine, depending on BBL.OptDocuments, and
' shows any exception in a message box. It calls SbloccaForm after the Try block. Four lookup
' functions also turn upper-case region names into prefixed short codes.
Imports System.Net.Mail
Imports BBlogger.ClassAward
Imports System.Data.OleDb
Imports BBlogger.ClassBBlogger

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Matching is exact and case-sensitive, including the trailing apostrophe some names carry.
    ''' "STATE OF BAHIA" gives "PY_BA", while "State of Bahia" or any unlisted name returns an empty
    ''' string.
    ''' </summary>
    Private Function TraslateWABRA(arg As String) As String
        Dim WABRSt As String = String.Empty

        Select Case arg
            Case "DISTRITO FEDERAL (BRASILIA)" : WABRSt = "PY_DF"
            Case "STATE OF ACRE" : WABRSt = "PY_AC"
            Case "STATE OF ALAGOAS" : WABRSt = "PY_AL"
            Case "STATE OF AMAPA'" : WABRSt = "PY_AP"
            Case "STATE OF AMAZONAS" : WABRSt = "PY_AM"
            Case "STATE OF BAHIA" : WABRSt = "PY_BA"
            Case "STATE OF CEARA'" : WABRSt = "PY_CE"
            Case "STATE OF ESPIRITO SANTO" : WABRSt = "PY_ES"
            Case "STATE OF GOIAS" : WABRSt = "PY_GO"
            Case "STATE OF MARANHAO" : WABRSt = "PY_MA"
            Case "STATE OF MATO GROSSO" : WABRSt = "PY_MT"
            Case "STATE OF MATO GROSSO DO SUL" : WABRSt = "PY_MS"
            Case "STATE OF MINAS GERAIS" : WABRSt = "PY_MG"
            Case "STATE OF PARA'" : WABRSt = "PY_PA"
            Case "STATE OF PARAIBA" : WABRSt = "PY_PB"
            Case "STATE OF PARANA'" : WABRSt = "PY_PR"
            Case "STATE OF PERNAMBUCO" : WABRSt = "PY_PE"
            Case "STATE OF PIAUI'" : WABRSt = "PY_PI"
            Case "STATE OF RIO DE JANEIRO" : WABRSt = "PY_RJ"
            Case "STATE OF RIO GRANDE DO NORTE" : WABRSt = "PY_RN"
            Case "STATE OF RIO GRANDE DO SUL" : WABRSt = "PY_RS"
            Case "STATE OF RONDONIA" : WABRSt = "PY_RO"
            Case "STATE OF RORAIMA" : WABRSt = "PY_RR"
            Case "STATE OF SANTA CATARINA" : WABRSt = "PY_SC"
            Case "STATE OF SAO PAULO" : WABRSt = "PY_SP"
            Case "STATE OF SERGIPE" : WABRSt = "PY_SE"
            Case "STATE OF TOCANTINS" : WABRSt = "PY_TO"
        End Select

        Return WABRSt
    End Function

    ''' <summary>
    ''' Codes follow no single rule derived from the name: "PROVINCE OF LA PAMPA" gives "lu_PAMPA"
    ''' and "PROVINCE OF SANTA CRUZ" gives "lu_SCRUX". Callers must therefore use this table rather
    ''' than build codes themselves. Unlisted names return an empty string.
    ''' </summary>
    Private Function TraslateTRA(arg As String) As String
        Dim WABRSt As String = String.Empty

        Select Case arg
            Case "PROVINCE OF BUENOS AIRES" : WABRSt = "lu_BAIRESPROV"
            Case "BUENOS AIRES CITY" : WABRSt = "lu_BAIRES"
            Case "PROVINCE OF CATAMARCA" : WABRSt = "lu_CATAMARCA"
            Case "PROVINCE OF CHACO" : WABRSt = "lu_CHACO"
            Case "PROVINCE OF CHUBUT" : WABRSt = "lu_CHUBUT"
            Case "PROVINCE OF CORDOBA" : WABRSt = "lu_CORDOBA"
            Case "PROVINCE OF CORRIENTES" : WABRSt = "lu_CORRIENTES"
            Case "PROVINCE OF ENTRE RIOS" : WABRSt = "lu_ENTRERIOS"
            Case "PROVINCE OF FORMOSA" : WABRSt = "lu_FORMOSA"
            Case "PROVINCE OF JUJUY" : WABRSt = "lu_JUJUY"
            Case "PROVINCE OF LA RIOJA" : WABRSt = "lu_LARIOJA"
            Case "PROVINCE OF MENDOZA" : WABRSt = "lu_MENDOZA"
            Case "PROVINCE OF MISIONES" : WABRSt = "lu_MISIONES"
            Case "PROVINCE OF NEUQUEN" : WABRSt = "lu_NEUQUEN"
            Case "PROVINCE OF LA PAMPA" : WABRSt = "lu_PAMPA"
            Case "PROVINCE OF RIO NEGRO" : WABRSt = "lu_RNEGRO"
            Case "PROVINCE OF SALTA" : WABRSt = "lu_SALTA"
            Case "PROVINCE OF SANTA FE'" : WABRSt = "lu_SANTAFE"
            Case "PROVINCE OF SANTIAGO DEL ESTERO" : WABRSt = "lu_SANTIAGO"
            Case "PROVINCE OF SANTA CRUZ" : WABRSt = "lu_SCRUX"
            Case "PROVINCE OF SAN JUAN" : WABRSt = "lu_SJUAN"
            Case "PROVINCE OF TIERRA DEL FUEGO" : WABRSt = "lu_TDFUEGO"
            Case "PROVINCE OF TUCUMAN" : WABRSt = "lu_TUCUMAN"
            Case "PROVINCE OF SAN LUIS" : WABRSt = "lu_SLUIS"
        End Select

        Return WABRSt
    End Function

    ''' <summary>
    ''' Unlike the other lookups, unmatched names are not returned empty. The Case Else prefixes
    ''' "cx_" to the argument unchanged, so "ROCHA" becomes "cx_ROCHA" and an empty argument becomes
    ''' "cx_". The explicit cases return something other than that default, for example "SAN JOSE'"
    ''' gives "cx_SANJOSE" instead of "cx_SAN JOSE'".
    ''' </summary>
    Private Function TraslateC19D(arg As String) As String
        Dim WABRSt As String = String.Empty

        Select Case arg
            Case "CERRO LARGO" : WABRSt = "cx_CERROLARGOS"
            Case "LAVALLEJA" : WABRSt = "cx_LAVALLEJAS"
            Case "PAYSANDU'" : WABRSt = "cx_PAYSANDU"
            Case "SAN JOSE'" : WABRSt = "cx_SANJOSE"
            Case "TREINTA Y TRES" : WABRSt = "cx_TRENTAY3S"
            Case Else
                WABRSt = "cx_" & arg
        End Select

        Return WABRSt
    End Function

    ''' <summary>
    ''' Each region maps to a numbered code, CE1 through CE9, and "ISLAS" takes CE0. Any other text
    ''' returns an empty string.
    ''' </summary>
    Private Function TraslateWACE(arg As String) As String
        Dim WABRSt As String = String.Empty

        Select Case arg
            Case "TARAPACA'-ANTOFAGASTA-ATACAMA" : WABRSt = "wace_CE1"
            Case "COQUIMBO-VALPARAISO" : WABRSt = "wace_CE2"
            Case "SANTIAGO" : WABRSt = "wace_CE3"
            Case "O'HIGGINS-MAULE" : WABRSt = "wace_CE4"
            Case "BIOBIO-ARAUCANIA" : WABRSt = "wace_CE5"
            Case "LOS LAGOS" : WABRSt = "wace_CE6"
            Case "LLANQUIHUE-AISEN" : WABRSt = "wace_CE7"
            Case "MAGALLANES-TIERRA DEL FUEGO" : WABRSt = "wace_CE8"
            Case "ANTARCTICA CHILENA" : WABRSt = "wace_CE9"
            Case "ISLAS" : WABRSt = "wace_CE0"
        End Select

        Return WABRSt
    End Function

    ''' <summary>
    ''' Exports a DXCC record sheet only when at least one grid cell is marked with a Plum
    ''' background. The DXCC_DIAMOND_CHALLENGE award is the exception and exports even with no
    ''' marked cells.
    ''' </summary>
    Private Sub DXCCRecordSheetClick(sender As Object, e As EventArgs) Handles MenuDXCCRecordSheet.Click
        Dim contaSpunte As Integer
        Try
            ' Exits before BloccaForm, so the form is never locked on this path. The Exit Sub also
            ' skips the SbloccaForm call after the Try block.
            If gAW.GridAward.Rows.Count = 0 Then
                Exit Sub
            End If

            contaSpunte = 0

            For Each r As DataGridViewRow In gAW.GridAward.Rows
                ' Pumps the message queue once per row, so the window keeps repainting while large
                ' grids are scanned.
                Application.DoEvents()
                For Each c As DataGridViewCell In r.Cells
                    ' Counts every Plum cell in every column, not one per row. A row with two
                    ' marked cells therefore adds 2, although only a count above zero matters.
                    If c.Style.BackColor = Color.Plum Then
                        contaSpunte = contaSpunte + 1
                    End If
                Next
            Next

            If contaSpunte > 0 Or MyAward = ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE Then

                BloccaForm()

                ' The two checks are independent Ifs. A value that matches neither exports
                ' nothing, yet the form is still locked and then unlocked.
                If BBL.OptDocuments = ClassBBlogger.DOCUMENTI.MS Then
                    StampaExcelDxcc()
                End If
                If BBL.OptDocuments = ClassBBlogger.DOCUMENTI.OOP Then
                    StampaSCalcDxcc()
                End If
            Else
                ' Shown when no cell is marked and the award is not the diamond challenge.
                MsgBox("DXCC not Applied!", vbCritical)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        End Try
        ' Placed after the Try block, so the form is unlocked even when the export throws, because
        ' the Catch handles the error.
        SbloccaForm()

    End Sub

    ''' <summary>
    ''' Builds the generic award sheet. The first argument passed to the export routines is whether
    ''' the user chose direct-download crediting.
    ''' </summary>
    Private Sub GenericSheetClick(sender As Object, e As EventArgs) Handles MenuGenericSheet.Click

        Try
            If gAW.GridAward.Rows.Count = 0 Then
                Exit Sub
            End If

            Dim creditoDirectDownload As Boolean = False

            Select Case MyAward
                ' Ranges are inclusive and compare the underlying enum values, so a member
                ' inserted inside one of them also skips the question.
                Case ClassAward.tipoAward.DXCC_STATUS To ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE,
                     ClassAward.tipoAward.STATISTICS_BAND To ClassAward.tipoAward.TOP_FIELDS_SQUARES,
                     ClassAward.tipoAward.WAB_SQ To ClassAward.tipoAward.WAB_DX
                    creditoDirectDownload = False
                Case Else
                    ' The question is asked only for award types outside the three enum ranges.
                    ' Answering anything but Yes leaves the flag False.
                    If MsgBox(BBL.GetResource("String144"), vbYesNo) = vbYes Then
                        creditoDirectDownload = True
                    End If
            End Select

            BloccaForm()

            If BBL.OptDocuments = ClassBBlogger.DOCUMENTI.MS Then
                ' The second argument is False here. MenuCompleteSheet_Click passes True to
                ' request the complete sheet.
                StampaExcel(creditoDirectDownload, False)
            End If
            If BBL.OptDocuments = ClassBBlogger.DOCUMENTI.OOP Then
                StampaScalc(creditoDirectDownload, False)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        End Try
        SbloccaForm()

    End Sub

    ''' <summary>
    ''' Exports non-credited entries, and so checks ListDetails rather than the award grid.
    ''' </summary>
    Private Sub BtnExpNoCreditedExcel_Click(sender As Object, e As EventArgs) Handles BtnExpNoCreditedExcel.Click
        Try

            If ListDetails.Items.Count = 0 Then
                Exit Sub
            End If

            BloccaForm()

            If BBL.OptDocuments = ClassBBlogger.DOCUMENTI.MS Then
                ' TRIPLE_PLAY_WAS has its own export routine in each spreadsheet format. Every
                ' other award uses the generic credit export.
                If MyAward = ClassAward.tipoAward.TRIPLE_PLAY_WAS Then
                    ExcelTriplePlay()
                Else
                    EsportaCreditoExcel()
                End If
            ElseIf BBL.OptDocuments = ClassBBlogger.DOCUMENTI.OOP Then
                If MyAward = ClassAward.tipoAward.TRIPLE_PLAY_WAS Then
                    CalcTriplePlay()
                Else
                    EsportaCreditoSCalc()
                End If
            Else
                ' Needed because the Exit Sub below skips the SbloccaForm call at the end of the
                ' method, which would leave the form locked.
                SbloccaForm()
                Exit Sub
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        End Try

        SbloccaForm()
    End Sub

    ''' <summary>
    ''' Builds the complete sheet. It never asks about direct download and always passes False for
    ''' that flag.
    ''' </summary>
    Private Sub MenuCompleteSheet_Click(sender As Object, e As EventArgs) Handles MenuCompleteSheet.Click

        Try
            If gAW.GridAward.Rows.Count = 0 Then
                Exit Sub
            End If

            BloccaForm()

            If BBL.OptDocuments = ClassBBlogger.DOCUMENTI.MS Then
                StampaExcel(False, True)
            End If
            If BBL.OptDocuments = ClassBBlogger.DOCUMENTI.OOP Then
                StampaScalc(False, True)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        End Try

        SbloccaForm()

    End Sub

End Class
