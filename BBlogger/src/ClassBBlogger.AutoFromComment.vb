' Batch routines that walk the log rows selected by a caller-supplied query and fill in missing
' fields. The first four functions reload each row as a full QSO record with GetDataQSo, take an
' award reference from the comment text, the QTH or existing award columns, and write it back with
' an UPDATE through ExecSqlOnDBLog. They count the successful writes, close the log database after
' the loop and append a localized summary line to ObjList. The last three subs work straight from
' the selected rows to set QRB, frequency and power. They raise UpdateLogChecking once with the
' total and then once per row, and they discard any exception. Application.DoEvents runs on each
' row so the UI keeps processing messages during long batches.
Partial Public Class ClassBBlogger

    ''' <summary>
    ''' ParRef picks which family is searched for in the comment: the Italian awards, IOTA or WFF.
    ''' Any other value reads each row but writes nothing. The returned count covers only UPDATEs
    ''' that ExecSqlOnDBLog reports as ExecSqlOK.
    ''' </summary>
    Function SetAutoReferenceFromComment(ParRef As ClassAward.CUSTOMERaward, ByRef ObjList As ArrayList, ParQuery As String) As Integer

        ' The count lives in the function's return variable, so after an exception the caller gets
        ' the rows done so far with the summary line and the error, and the database is not closed.
        SetAutoReferenceFromComment = 0

        Try

            Dim SqlCommand As String
            Dim QsoRec As New QSOLOG
            Dim QsoFromComment As New QSOLOG
            Dim MyAward As New ClassAward
            Dim TmpIslandGroup As String = ""

            SqlCommand = ""

            Dim MyDataTable As DataTable = GetDataTableFromLog(ParQuery)

            For Each MyRow As DataRow In MyDataTable.Rows

                Application.DoEvents()

                SqlCommand = String.Empty
                TmpIslandGroup = String.Empty

                ' The full record is reloaded by id so that existing references, QTH and callsign
                ' can be checked; the query only has to return an "id" column.
                QsoRec = GetDataQSo(CInt(MyRow.Item("id")), 0)

                Select Case ParRef

                    Case ClassAward.CUSTOMERaward.DAI

                        ' The scratch record is reused for every row, so it is cleared first;
                        ' otherwise a reference found in an earlier row's comment would carry over
                        ' to this one.
                        ClearQSO(QsoFromComment, VistaLogOM)
                        QsoFromComment.COMMENT = QsoRec.COMMENT
                        QsoFromComment.CODEDXCC = QsoRec.CODEDXCC
                        QsoFromComment.DATAUTC_ON = QsoRec.DATAUTC_ON
                        CheckForItalyReferenceInField(QsoFromComment)

                        ' A reference is taken from the comment only when the record has none for
                        ' that award, so stored values are never overwritten. The checks run in a
                        ' fixed order: DAI, DCI, DMI, IIA, IIA_NEW, DLI. Each newly filled
                        ' reference replaces QTH, so the last one filled sets QTH. For example, a
                        ' comment that gives both a DAI and a DCI leaves the DCI name in QTH.
                        If QsoRec.REF_AWD.DAI = "" And QsoFromComment.REF_AWD.DAI <> "" Then
                            QsoRec.REF_AWD.DAI = QsoFromComment.REF_AWD.DAI
                            QsoRec.QTH = MyAward.GetCustomerReferenceName(QsoRec.REF_AWD.DAI, ClassAward.tipoAward.DAI, QsoRec.CODEDXCC, "")
                        End If

                        If QsoRec.REF_AWD.DCI = "" And QsoFromComment.REF_AWD.DCI <> "" Then
                            QsoRec.REF_AWD.DCI = QsoFromComment.REF_AWD.DCI
                            QsoRec.QTH = MyAward.GetCustomerReferenceName(QsoRec.REF_AWD.DCI, ClassAward.tipoAward.DCI, QsoRec.CODEDXCC, "")
                        End If

                        If QsoRec.REF_AWD.DMI = "" And QsoFromComment.REF_AWD.DMI <> "" Then
                            QsoRec.REF_AWD.DMI = QsoFromComment.REF_AWD.DMI
                            QsoRec.QTH = MyAward.GetCustomerReferenceName(QsoRec.REF_AWD.DMI, ClassAward.tipoAward.DMI, QsoRec.CODEDXCC, "")
                        End If

                        If QsoRec.REF_AWD.IIA = "" And QsoFromComment.REF_AWD.IIA <> "" Then
                            QsoRec.REF_AWD.IIA = QsoFromComment.REF_AWD.IIA
                            QsoRec.QTH = MyAward.GetCustomerReferenceName(QsoRec.REF_AWD.IIA, ClassAward.tipoAward.IIA, QsoRec.CODEDXCC, "")
                        End If

                        If QsoRec.REF_AWD.IIA_NEW = "" And QsoFromComment.REF_AWD.IIA_NEW <> "" Then
                            QsoRec.REF_AWD.IIA_NEW = QsoFromComment.REF_AWD.IIA_NEW
                            QsoRec.QTH = MyAward.GetCustomerReferenceName(QsoRec.REF_AWD.IIA_NEW, ClassAward.tipoAward.IIA_NEW, QsoRec.CODEDXCC, "")
                        End If

                        If QsoRec.REF_AWD.DLI = "" And QsoFromComment.REF_AWD.DLI <> "" Then
                            QsoRec.REF_AWD.DLI = QsoFromComment.REF_AWD.DLI
                            QsoRec.QTH = MyAward.GetCustomerReferenceName(QsoRec.REF_AWD.DLI, ClassAward.tipoAward.DLI, QsoRec.CODEDXCC, "")
                        End If

                        ' WAIP is copied without a name lookup, so it never changes QTH.
                        If QsoRec.REF_AWD.WAIP = "" And QsoFromComment.REF_AWD.WAIP <> "" Then
                            QsoRec.REF_AWD.WAIP = QsoFromComment.REF_AWD.WAIP
                        End If

                        ' The UPDATE is built whenever the record holds any of these references,
                        ' including ones already stored before this run. Such rows are rewritten
                        ' with their current values and count as updated.
                        If QsoRec.REF_AWD.DCI <> "" Or QsoRec.REF_AWD.DAI <> "" Or QsoRec.REF_AWD.DMI <> "" Or QsoRec.REF_AWD.WAIP <> "" Or QsoRec.REF_AWD.WFF <> "" Or QsoRec.REF_AWD.IIA <> "" Or QsoRec.REF_AWD.DLI <> "" Or QsoRec.REF_AWD.IIA_NEW <> "" Then
                            SqlCommand = "UPDATE mylog SET QTH=" & CTsql(QsoRec.QTH) & ""

                            If QsoRec.REF_AWD.DCI <> "" Then SqlCommand &= ",DCI=" & CTsql(QsoRec.REF_AWD.DCI & "")
                            If QsoRec.REF_AWD.DAI <> "" Then SqlCommand &= ",DAI=" & CTsql(QsoRec.REF_AWD.DAI & "")
                            If QsoRec.REF_AWD.DMI <> "" Then SqlCommand &= ",DMI=" & CTsql(QsoRec.REF_AWD.DMI & "")
                            If QsoRec.REF_AWD.WAIP <> "" Then SqlCommand &= ",WAIP=" & CTsql(QsoRec.REF_AWD.WAIP & "")
                            If QsoRec.REF_AWD.IIA <> "" Then SqlCommand &= ",IIA=" & CTsql(QsoRec.REF_AWD.IIA & "")
                            If QsoRec.REF_AWD.IIA_NEW <> "" Then SqlCommand &= ",IIA_NEW=" & CTsql(QsoRec.REF_AWD.IIA_NEW & "")
                            If QsoRec.REF_AWD.DLI <> "" Then SqlCommand &= ",DLI=" & CTsql(QsoRec.REF_AWD.DLI & "")

                        End If

                        ' SqlCommand was reset at the top of the loop, so an empty string here
                        ' means there was nothing to write for this row.
                        If SqlCommand <> "" Then
                            SqlCommand &= "  WHERE ID=" & QsoRec.ID
                            If ExecSqlOnDBLog(SqlCommand) = SqlState.ExecSqlOK Then
                                SetAutoReferenceFromComment += 1
                            End If
                        End If

                    Case ClassAward.CUSTOMERaward.IOTA

                        ' IOTA only fills records that have no IOTA reference yet.
                        If QsoRec.IOTA_REF = "" Then

                            ClearQSO(QsoFromComment, VistaLogOM)
                            QsoFromComment.COMMENT = QsoRec.COMMENT
                            QsoFromComment.CODEDXCC = QsoRec.CODEDXCC
                            CheckForIOTAReferenceInField(QsoFromComment)
                            If QsoFromComment.IOTA_REF <> "" Then
                                QsoRec.IOTA_REF = QsoFromComment.IOTA_REF
                                ' Appending "" turns a missing island group into an empty string.
                                ' IOTA_ISL is then written even when the group is empty, while QTH
                                ' takes the group only if QTH was empty.
                                TmpIslandGroup = MyAward.GetIotaIslandGroup(QsoRec.IOTA_REF) & ""
                                If QsoRec.QTH = "" Then
                                    QsoRec.QTH = TmpIslandGroup
                                End If
                                SqlCommand = "UPDATE mylog SET IOTA_REF=" & CTsql(QsoRec.IOTA_REF & "") & ","
                                SqlCommand &= "IOTA_ISL=" & CTsql(TmpIslandGroup) & ","
                                SqlCommand &= "QTH=" & CTsql(QsoRec.QTH)
                                SqlCommand &= "  WHERE ID=" & QsoRec.ID

                                If ExecSqlOnDBLog(SqlCommand) = SqlState.ExecSqlOK Then
                                    SetAutoReferenceFromComment += 1
                                End If

                            End If

                        End If

                    Case ClassAward.CUSTOMERaward.WFF

                        ' WFF only fills records that have no WFF reference yet.
                        If QsoRec.REF_AWD.WFF = "" Then

                            ClearQSO(QsoFromComment, VistaLogOM)
                            QsoFromComment.COMMENT = QsoRec.COMMENT
                            QsoFromComment.CODEDXCC = QsoRec.CODEDXCC
                            CheckForWFFReferenceInField(QsoFromComment)
                            If QsoFromComment.REF_AWD.WFF <> "" Then
                                QsoRec.REF_AWD.WFF = QsoFromComment.REF_AWD.WFF
                                ' IFFA is copied whether or not the comment check produced one,
                                ' but it goes into the UPDATE only when it is non-empty. An empty
                                ' IFFA therefore leaves the stored column unchanged.
                                QsoRec.REF_AWD.IFFA = QsoFromComment.REF_AWD.IFFA

                                ' QTH is replaced by the WFF reference name when it is empty or
                                ' when the callsign contains "/", such as a portable call.
                                ' Otherwise the existing QTH is kept.
                                If QsoRec.CALLSIGN.Contains("/") Or QsoRec.QTH = "" Then
                                    QsoRec.QTH = MyAward.GetCustomerReferenceName(QsoRec.REF_AWD.WFF, ClassAward.tipoAward.WFF, QsoRec.CODEDXCC, "")
                                End If

                                SqlCommand = "UPDATE mylog SET QTH=" & CTsql(QsoRec.QTH) & ","
                                SqlCommand &= "WFF = " & CTsql(QsoRec.REF_AWD.WFF & "")
                                If QsoRec.REF_AWD.IFFA <> "" Then SqlCommand &= ",IFFA = " & CTsql(QsoRec.REF_AWD.IFFA & "")
                                SqlCommand &= "  WHERE ID=" & QsoRec.ID

                                If ExecSqlOnDBLog(SqlCommand) = SqlState.ExecSqlOK Then
                                    SetAutoReferenceFromComment += 1
                                End If
                            End If
                        End If


                End Select

            Next
            ' The database is closed only after the loop finishes normally; an exception skips
            ' this line and goes straight to Catch.
            CloseDBLog()

            ObjList.Add(GetResource("StringQsoaggiornati") & " : " & SetAutoReferenceFromComment)

        Catch ex As Exception
            ObjList.Add(GetResource("StringQsoaggiornati") & " : " & SetAutoReferenceFromComment)
            ObjList.Add(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Finds a DCI reference in the QTH text instead of the comment and writes it only to records
    ''' that have no DCI yet. It returns the number of successful UPDATEs and appends the same
    ''' summary line to ObjList on success or failure.
    ''' </summary>
    Public Function SetAutoReferenceDCIFromQTH(ByRef ObjList As ArrayList, ParQuery As String) As Integer

        SetAutoReferenceDCIFromQTH = 0

        Try

            Dim SqlCommand As String
            Dim QsoRec As New QSOLOG
            Dim QsoFromComment As New QSOLOG
            Dim MyAward As New ClassAward
            SqlCommand = ""

            Dim MyDataTable As DataTable = GetDataTableFromLog(ParQuery)

            For Each MyRow As DataRow In MyDataTable.Rows

                Application.DoEvents()

                SqlCommand = String.Empty

                QsoRec = GetDataQSo(CInt(MyRow.Item("id")), 0)

                ' The scratch record is cleared and given only QTH and DXCC code, so the DCI check
                ' sees nothing from the previous row.
                ClearQSO(QsoFromComment, VistaLogOM)
                QsoFromComment.QTH = QsoRec.QTH
                QsoFromComment.CODEDXCC = QsoRec.CODEDXCC
                CheckForDCIInFieldQTH(QsoFromComment)

                If QsoRec.REF_AWD.DCI = "" And QsoFromComment.REF_AWD.DCI <> "" Then
                    QsoRec.REF_AWD.DCI = QsoFromComment.REF_AWD.DCI
                    ' Once a DCI is found, the free-text QTH it came from is replaced by the
                    ' reference name looked up for that DCI.
                    QsoRec.QTH = MyAward.GetCustomerReferenceName(QsoRec.REF_AWD.DCI, ClassAward.tipoAward.DCI, QsoRec.CODEDXCC, "")
                    SqlCommand = "UPDATE mylog SET QTH=" & CTsql(QsoRec.QTH) & ",DCI=" & CTsql(QsoRec.REF_AWD.DCI) & ""

                    SqlCommand &= "  WHERE ID=" & QsoRec.ID

                    If ExecSqlOnDBLog(SqlCommand) = SqlState.ExecSqlOK Then
                        SetAutoReferenceDCIFromQTH += 1
                    End If

                End If

            Next
            CloseDBLog()
            ObjList.Add(GetResource("StringQsoaggiornati") & " : " & SetAutoReferenceDCIFromQTH)

        Catch ex As Exception
            ObjList.Add(GetResource("StringQsoaggiornati") & " : " & SetAutoReferenceDCIFromQTH)
            ObjList.Add(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Passes every selected record to GestioneQsoVintage. Nothing here checks whether that call
    ''' changed or saved anything.
    ''' </summary>
    Public Function SetAutoReferenceVintage(ByRef ObjList As ArrayList, ParQuery As String) As Integer

        SetAutoReferenceVintage = 0

        Try

            Dim QsoRec As QSOLOG
            Dim MyDataTable As DataTable

            MyDataTable = GetDataTableFromLog(ParQuery)

            For Each MyRow As DataRow In MyDataTable.Rows

                Application.DoEvents()
                QsoRec = GetDataQSo(CInt(MyRow.Item("id")), 0)

                GestioneQsoVintage(QsoRec)
                ' The counter goes up for every row processed, not for each confirmed write. The
                ' summary therefore reports how many rows were handled.
                SetAutoReferenceVintage += 1

            Next

            CloseDBLog()
            ObjList.Add(GetResource("StringQsoaggiornati") & " : " & SetAutoReferenceVintage)

        Catch ex As Exception
            ObjList.Add(GetResource("StringQsoaggiornati") & " : " & SetAutoReferenceVintage)
            ObjList.Add(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Fills the WCA column from the first castle-award reference present on each record. Records
    ''' that already have a WCA are left out by the query filter.
    ''' </summary>
    Public Function SetAutoReference_CASTLE_WCA(ByRef ObjList As ArrayList, ParQuery As String) As Integer

        SetAutoReference_CASTLE_WCA = 0

        Try

            Dim SqlCommand As String
            Dim QsoRec As New QSOLOG
            Dim MyAward As New ClassAward
            Dim TmpRef As String = ""

            SqlCommand = ""

            ' ParQuery must end with a WHERE condition, because these clauses start with AND. They
            ' keep only rows that have at least one castle-award reference and an empty or null
            ' WCA.
            ParQuery &= " AND ("
            ParQuery &= " DCI <> '' OR"
            ParQuery &= " DCIN <> '' OR"
            ParQuery &= " DCS <> '' OR"
            ParQuery &= " DFCF <> '' OR"
            ParQuery &= " BCA <> '' OR"
            ParQuery &= " DCE <> '' OR"
            ParQuery &= " CASHOTA <> '' OR"
            ParQuery &= " GCOTA <> '' OR"
            ParQuery &= " COTA_RUSSIA <> '' OR"
            ParQuery &= " COTA_9A <> '' OR"
            ParQuery &= " CCA_OK <> '' OR"
            ParQuery &= " SCA_OM <> '' OR"
            ParQuery &= " S5_WCA <> '' OR"
            ParQuery &= " ZWP <> '' OR"
            ParQuery &= " RHO <> '' OR"
            ParQuery &= " COTA_YL <> ''"
            ParQuery &= ") AND (WCA='' or WCA IS NULL)"

            Dim MyDataTable As DataTable = GetDataTableFromLog(ParQuery)

            For Each MyRow As DataRow In MyDataTable.Rows

                Application.DoEvents()

                SqlCommand = String.Empty
                TmpRef = String.Empty

                QsoRec = GetDataQSo(CInt(MyRow.Item("id")), 0)

                ' When a record has several castle references, this chain sets the priority: DCI
                ' first, then down to COTA_YL. Only the first non-empty one is passed to
                ' GetReference_WCA.
                If QsoRec.REF_AWD.DCI <> "" Then
                    TmpRef = MyAward.GetReference_WCA(ClassAward.CUSTOMERaward.DCI, QsoRec.REF_AWD.DCI)
                ElseIf QsoRec.REF_AWD.DCIN <> "" Then
                    TmpRef = MyAward.GetReference_WCA(ClassAward.CUSTOMERaward.DCIN, QsoRec.REF_AWD.DCIN)
                ElseIf QsoRec.REF_AWD.DCS <> "" Then
                    TmpRef = MyAward.GetReference_WCA(ClassAward.CUSTOMERaward.DCS, QsoRec.REF_AWD.DCS)
                ElseIf QsoRec.REF_AWD.DFCF <> "" Then
                    TmpRef = MyAward.GetReference_WCA(ClassAward.CUSTOMERaward.DFCF, QsoRec.REF_AWD.DFCF)
                ElseIf QsoRec.REF_AWD.BCA <> "" Then
                    TmpRef = MyAward.GetReference_WCA(ClassAward.CUSTOMERaward.BCA, QsoRec.REF_AWD.BCA)
                ElseIf QsoRec.REF_AWD.DCE <> "" Then
                    TmpRef = MyAward.GetReference_WCA(ClassAward.CUSTOMERaward.DCE, QsoRec.REF_AWD.DCE)
                ElseIf QsoRec.REF_AWD.CASHOTA <> "" Then
                    TmpRef = MyAward.GetReference_WCA(ClassAward.CUSTOMERaward.CASHOTA, QsoRec.REF_AWD.CASHOTA)
                ElseIf QsoRec.REF_AWD.GCOTA <> "" Then
                    TmpRef = MyAward.GetReference_WCA(ClassAward.CUSTOMERaward.GCOTA, QsoRec.REF_AWD.GCOTA)
                ElseIf QsoRec.REF_AWD.COTA_RUSSIA <> "" Then
                    TmpRef = MyAward.GetReference_WCA(ClassAward.CUSTOMERaward.COTA_RUSSIA, QsoRec.REF_AWD.COTA_RUSSIA)
                ElseIf QsoRec.REF_AWD.COTA_9A <> "" Then
                    TmpRef = MyAward.GetReference_WCA(ClassAward.CUSTOMERaward.COTA_9A, QsoRec.REF_AWD.COTA_9A)
                ElseIf QsoRec.REF_AWD.CCA_OK <> "" Then
                    TmpRef = MyAward.GetReference_WCA(ClassAward.CUSTOMERaward.CCA_OK, QsoRec.REF_AWD.CCA_OK)
                ElseIf QsoRec.REF_AWD.SCA_OM <> "" Then
                    TmpRef = MyAward.GetReference_WCA(ClassAward.CUSTOMERaward.SCA_OM, QsoRec.REF_AWD.SCA_OM)
                ElseIf QsoRec.REF_AWD.S5_WCA <> "" Then
                    TmpRef = MyAward.GetReference_WCA(ClassAward.CUSTOMERaward.S5_WCA, QsoRec.REF_AWD.S5_WCA)
                ElseIf QsoRec.REF_AWD.ZWP <> "" Then
                    TmpRef = MyAward.GetReference_WCA(ClassAward.CUSTOMERaward.ZWP, QsoRec.REF_AWD.ZWP)
                ElseIf QsoRec.REF_AWD.RHO <> "" Then
                    TmpRef = MyAward.GetReference_WCA(ClassAward.CUSTOMERaward.RHO, QsoRec.REF_AWD.RHO)
                ElseIf QsoRec.REF_AWD.COTA_YL <> "" Then
                    TmpRef = MyAward.GetReference_WCA(ClassAward.CUSTOMERaward.COTA_YL, QsoRec.REF_AWD.COTA_YL)
                End If

                ' An empty result from GetReference_WCA means no WCA mapping was found, so the row
                ' is skipped and not counted.
                If TmpRef <> String.Empty Then

                    SqlCommand &= "UPDATE MYLOG SET WCA=" & CTsql(TmpRef) & " "
                    SqlCommand &= " WHERE ID=" & QsoRec.ID

                    If ExecSqlOnDBLog(SqlCommand) = SqlState.ExecSqlOK Then
                        SetAutoReference_CASTLE_WCA += 1
                    End If

                End If

            Next

            CloseDBLog()

            ObjList.Add(GetResource("StringQsoaggiornati") & " : " & SetAutoReference_CASTLE_WCA)

        Catch ex As Exception
            ObjList.Add(GetResource("StringQsoaggiornati") & " : " & SetAutoReference_CASTLE_WCA)
            ObjList.Add(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Writes the distance from LocatorToBearingShort into QRB for each selected row; the query
    ''' must return "locator" and "ID" columns. It returns nothing, does not close the database and
    ''' ignores any exception, so a failure part-way through leaves earlier rows updated.
    ''' </summary>
    Sub SetAutoQRBglobal(ParQuery As String)

        Try

            Dim MyDataTable As DataTable = GetDataTableFromLog(ParQuery)
            Dim SqlCommand As String = ""

            Dim Mydist As New ClassGeo.DIST_AZIMUTH
            Dim CqCounter As Integer = 0

            ' The first event call passes the row total with a zero counter; each later call
            ' passes zero and the running position.
            RaiseEvent UpdateLogChecking(MyDataTable.Rows.Count, 0)

            For Each MyRow As DataRow In MyDataTable.Rows

                CqCounter += 1

                RaiseEvent UpdateLogChecking(0, CqCounter)

                Application.DoEvents()

                Mydist.Dist = 0
                Mydist = LocatorToBearingShort(MyRow.Item("locator").ToString, "")
                ' A distance of zero or less is treated as "no usable locator", and the row is
                ' left unchanged.
                If Mydist.Dist > 0 Then

                    SqlCommand = "UPDATE mylog SET " &
                        "QRB=" & Mydist.Dist & " WHERE ID=" & MyRow.Item("ID")

                    ExecSqlOnDBLog(SqlCommand)

                End If

            Next

            ' Only the DataTable is released here; this sub never calls CloseDBLog.
            MyDataTable.Dispose()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Normalizes FREQ through FrequencyToString, falling back to a value derived from band and
    ''' mode. The query must return "freq", "banda", "modo" and "id" columns, and any exception is
    ''' discarded.
    ''' </summary>
    Sub SetAutoFreqGlobal(ParQuery As String)

        Try

            Dim MyDataTable As DataTable = GetDataTableFromLog(ParQuery)
            Dim SqlCommand As String = ""
            Dim TmpFreq As String = ""

            Dim ObjPhoney As String = ""

            Dim CqCounter As Integer = 0

            RaiseEvent UpdateLogChecking(MyDataTable.Rows.Count, 0)

            For Each MyRow As DataRow In MyDataTable.Rows

                Application.DoEvents()

                CqCounter += 1

                RaiseEvent UpdateLogChecking(0, CqCounter)

                Application.DoEvents()

                ' Appending "" turns a null freq into an empty string, so missing frequencies take
                ' the fallback branch below.
                ObjPhoney = MyRow.Item("freq") & ""

                If ObjPhoney <> "" Then

                    TmpFreq = FrequencyToString(ObjPhoney)

                    ' "0.0000" is the formatted result treated as "no frequency". When the stored
                    ' value formats to it, the band and mode lookup is used instead, divided by
                    ' 1000 before formatting.
                    If TmpFreq = "0.0000" Then
                        TmpFreq = FrequencyToString(CStr(BandToFrequency(MyRow.Item("banda") & "", MyRow.Item("modo") & "") / 1000))
                    End If

                Else

                    ' Appending "" turns a null band or mode into an empty string before the
                    ' lookup.
                    TmpFreq = FrequencyToString(CStr(BandToFrequency(MyRow.Item("banda") & "", MyRow.Item("modo") & "") / 1000))

                End If

                ' If both the stored value and the band lookup give "0.0000", the row keeps its
                ' current FREQ.
                If TmpFreq <> "0.0000" Then

                    ' TmpFreq is quoted directly instead of going through CTsql, so it relies on
                    ' FrequencyToString returning plain numeric text.
                    SqlCommand = "UPDATE mylog SET " &
                    "FREQ='" & TmpFreq &
                "' WHERE ID=" & MyRow.Item("id")

                    ExecSqlOnDBLog(SqlCommand)

                End If

            Next

            MyDataTable.Dispose()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sets PWR on every selected row to one of the four supplied strings, chosen by the row's
    ''' "modo" value. The query must return "modo" and "id", and any exception is discarded.
    ''' </summary>
    Sub SetAutoPowerGlobal(ParQuery As String, ParPwrDigi As String, ParPwrPhone As String, ParPwrCw As String, ParPwrRtty As String)

        Try

            Dim MyDataTable As DataTable = GetDataTableFromLog(ParQuery)
            Dim SqlCommand As String = ""
            Dim CqCounter As Integer = 0

            RaiseEvent UpdateLogChecking(MyDataTable.Rows.Count, 0)

            For Each MyRow As DataRow In MyDataTable.Rows

                CqCounter += 1

                RaiseEvent UpdateLogChecking(0, CqCounter)

                Application.DoEvents()

                ' The mode match is exact and case-sensitive: SSB, FM and AM take the phone power,
                ' CW and RTTY take their own, and everything else takes the digital power.
                If MyRow.Item("modo").ToString = "SSB" Or MyRow.Item("modo").ToString = "FM" Or MyRow.Item("modo").ToString = "AM" Then
                    SqlCommand = "UPDATE mylog SET " &
                "PWR=" & CTsql(ParPwrPhone) &
                " WHERE ID=" & MyRow.Item("id")
                ElseIf MyRow.Item("modo").ToString = "CW" Then
                    SqlCommand = "UPDATE mylog SET " &
                    "PWR=" & CTsql(ParPwrCw) &
                    " WHERE ID=" & MyRow.Item("id")
                ElseIf MyRow.Item("modo").ToString = "RTTY" Then
                    SqlCommand = "UPDATE mylog SET " &
                    "PWR=" & CTsql(ParPwrRtty) &
                    " WHERE ID=" & MyRow.Item("id")
                Else
                    ' Modes not listed above, including an empty mode, fall through to the digital
                    ' power.
                    SqlCommand = "UPDATE mylog SET " &
                    "PWR=" & CTsql(ParPwrDigi) &
                    " WHERE ID=" & MyRow.Item("id")
                End If

                ' Exactly one UPDATE is built per row, so each selected row is overwritten; the
                ' result of the write is not checked.
                ExecSqlOnDBLog(SqlCommand)

            Next

            MyDataTable.Dispose()

        Catch ex As Exception

        End Try

    End Sub

End Class
