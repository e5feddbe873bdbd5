' Fills award reference columns of the mylog table for the log rows selected by a query, one award
' at a time. Each row is reloaded as a QSO, and a first Select Case either derives the reference
' itself (DAIN, DCIN, ASC_AWARD, WAIL) or calls GetAllReferenceOfThisCall for every other award. A
' second Select Case reads the award's fields from Qso.REF_AWD, mostly gated by AwardIsValid on
' the QSO date, and builds an UPDATE statement ending in a comma. QTH, NAMEOM and LOCATOR are then
' appended, the statement is run per row, and a count plus messages go back through ObjList.
Imports BBlogger.ClassAward
Imports BBlogger.ClassZone
Imports BBlogger.ModuleScript
Imports BBlogger.ModuleGlobal

Imports System.Data.SqlClient

Imports BBlogger.ModuleQrz

Partial Public Class ClassBBlogger


    ''' <summary>
    ''' Returns how many per-row statements ExecSqlOnDBLog answered with 0. ParQuery must yield rows
    ''' with an integer "id" column. ObjList collects the closing message and is also passed into
    ''' GetAllReferenceOfThisCall.
    ''' </summary>
    Public Function SetAutoReference(ParRef As CUSTOMERaward, ByRef ObjList As ArrayList, ParQuery As String) As Integer

        ' The count starts at zero and is still returned after an exception, because the Catch
        ' block only adds messages.
        SetAutoReference = 0

        Try

            Dim Qso As New QSOLOG
            Dim Award As New ClassAward
            Dim ctsq As String = ""
            Dim Ref As String = ""
            Dim mQso As DataTable = GetDataTableFromLog(ParQuery)
            Dim r As DataRow
            For Each r In mQso.Rows
                ' Lets the UI process events on each row, since a large log can keep this loop
                ' running for a long time.
                Application.DoEvents()
                ' The full QSO is reloaded by id, so the references, QTH and ID used below come
                ' from this record, not from the query's columns.
                Qso = GetDataQSo(CInt(r("id")), 0)
                ' An empty ctsq means "no update for this row"; the check before execution relies
                ' on this reset.
                ctsq = String.Empty
                Select Case ParRef

                    Case CUSTOMERaward.DAIN

                        Ref = Award.GetItalianProvFromRef(tipoAward.DAI, Qso.REF_AWD.DAI)

                        ' The length test also keeps Substring(1, 2) in range; only characters at
                        ' positions 1 and 2 are compared, so a five-character Ref whose second and
                        ' third characters are "VA" matches.
                        If Ref.Length > 4 Then

                            Select Case Ref.Substring(1, 2)

                                Case "VA", "CO", "VB" 'provincia validata

                                    ' DAIN is built by prefixing "DAIN-" to the DAI value, unlike
                                    ' DCIN below, which rewrites the text "DCI" inside the value.
                                    Qso.REF_AWD.DAIN = "DAIN-" & Qso.REF_AWD.DAI
                                    ' QTH is replaced with the new reference's name; it is written
                                    ' later with the other QTH/NAMEOM/LOCATOR columns.
                                    Qso.QTH = Award.GetCustomerReferenceName(Qso.REF_AWD.DAIN, tipoAward.DAIN, Qso.CODEDXCC, "")

                                    ' If the award is not valid for the QSO date, DAIN and QTH
                                    ' change only in memory and ctsq stays empty, so nothing is
                                    ' written.
                                    If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then
                                        ctsq = "UPDATE mylog SET DAIN=" & CTsql(Qso.REF_AWD.DAIN) & ","
                                    End If

                            End Select

                        End If


                    Case CUSTOMERaward.DCIN

                        Ref = Award.GetItalianProvFromRef(tipoAward.DCI, Qso.REF_AWD.DCI)

                        If Ref.Length > 4 Then

                            Select Case Ref.Substring(1, 2)

                                Case "VA", "CO", "VB" 'provincia validata

                                    ' Replace swaps every occurrence of "DCI" in the value, not
                                    ' just a leading one.
                                    Qso.REF_AWD.DCIN = Qso.REF_AWD.DCI.Replace("DCI", "DCIN")
                                    Qso.QTH = Award.GetCustomerReferenceName(Qso.REF_AWD.DCIN, tipoAward.DCIN, Qso.CODEDXCC, "")
                                    If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET DCIN=" & CTsql(Qso.REF_AWD.DCIN) & ","

                            End Select

                        End If

                    Case CUSTOMERaward.ASC_AWARD

                        Ref = Award.Get_SASC_FromCall(Qso)
                        ' No date check for this award; an empty reference is the only thing that
                        ' skips the row.
                        If Ref <> "" Then ctsq = "UPDATE mylog SET ASC_AWARD=" & CTsql(Ref) & ","

                    Case CUSTOMERaward.WAIL

                        Ref = Award.Get_WAIL_LIGHTHOUSE("", Qso.REF_AWD.LIGHTHOUSES)

                        ' References of two characters or fewer are ignored.
                        If Ref.Length > 2 Then
                            Qso.REF_AWD.WAIL = Ref
                            If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET wail=" & CTsql(Qso.REF_AWD.WAIL) & ","
                        End If

                    Case Else

                        ' Every award not handled above goes through this call, and the second
                        ' Select Case then reads Qso.REF_AWD for it.
                        Award.GetAllReferenceOfThisCall(Qso, True, ObjList, False, False, False, False)

                End Select


                ' DAIN, DCIN, ASC_AWARD and WAIL have no case here, so the ctsq built above
                ' survives; an award with no case in either block leaves ctsq empty and the row
                ' untouched.
                Select Case ParRef

                    Case CUSTOMERaward.WAIP

                        If Qso.REF_AWD.WAIP <> "" Then
                            If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET WAIP=" & CTsql(Qso.REF_AWD.WAIP) & ","
                        End If

                    Case CUSTOMERaward.COUNTY

                        ' Both fields must be filled; the county is stored together with the WAS
                        ' value. And evaluates both sides, which is harmless for string
                        ' comparisons.
                        If Qso.REF_AWD.COUNTY <> "" And Qso.REF_AWD.WAS <> "" Then
                            If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then
                                ctsq = "UPDATE mylog SET COUNTY=" & CTsql(Qso.REF_AWD.COUNTY) & ","
                                ctsq += "WAS=" & CTsql(Qso.REF_AWD.WAS) & ","
                            End If
                        End If

                    Case CUSTOMERaward.POLSKA

                        If Qso.REF_AWD.POLSKA <> "" And Qso.REF_AWD.SP_POWIAT <> "" Then
                            If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then
                                ctsq = "UPDATE mylog SET POLSKA=" & CTsql(Qso.REF_AWD.POLSKA) & ","
                                ctsq += "SP_POWIAT=" & CTsql(Qso.REF_AWD.SP_POWIAT) & ","
                                ' PGA and EURA are optional extras, added only inside the already
                                ' validated block and only when non-empty.
                                If Qso.REF_AWD.PGA <> "" Then If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq += "PGA=" & CTsql(Qso.REF_AWD.PGA) & ","
                                If Qso.REF_AWD.EURA <> "" Then If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq += "EURA=" & CTsql(Qso.REF_AWD.EURA) & ","
                            End If
                        End If

                    Case CUSTOMERaward.C19D

                        If Qso.REF_AWD.C19D <> "" Then
                            If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET C19D=" & CTsql(Qso.REF_AWD.C19D & "") & ","
                        End If

                    Case CUSTOMERaward.CCC
                        ' Unlike most cases there is no emptiness test, so the CCC column is
                        ' written with whatever REF_AWD holds once the date is valid.
                        If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET CCC=" & CTsql(Qso.REF_AWD.CCC) & ","

                    Case CUSTOMERaward.CDM
                        ' Same as CCC: no emptiness test before writing CDM.
                        If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET CDM=" & CTsql(Qso.REF_AWD.CDM) & ","

                    Case CUSTOMERaward.DDFM

                        If Qso.REF_AWD.DDFM <> "" And Qso.REF_AWD.DPF <> "" Then
                            If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then
                                ctsq = "UPDATE mylog SET DDFM=" & CTsql(Qso.REF_AWD.DDFM) & ","
                                ctsq += "DPF=" & CTsql(Qso.REF_AWD.DPF) & ","
                            End If
                        End If

                    Case CUSTOMERaward.H26

                        If Qso.REF_AWD.H26 <> "" Then If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET H26=" & CTsql(Qso.REF_AWD.H26) & ","

                    Case CUSTOMERaward.WABRA

                        If Qso.REF_AWD.WABRA <> "" Then If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET WABRA=" & CTsql(Qso.REF_AWD.WABRA) & ","

                    Case CUSTOMERaward.WAU

                        If Qso.REF_AWD.WAU <> "" Then If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET WAU=" & CTsql(Qso.REF_AWD.WAU) & ","

                    Case CUSTOMERaward.OBLAST

                        If Qso.REF_AWD.OBLAST <> "" And Qso.REF_AWD.RDA <> "" Then
                            If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then
                                ctsq = "UPDATE mylog SET OBLAST=" & CTsql(Qso.REF_AWD.OBLAST) & ","
                                ctsq += "RDA=" & CTsql(Qso.REF_AWD.RDA) & ","
                            End If
                        End If

                    Case CUSTOMERaward.TRA

                        If Qso.REF_AWD.TRA <> "" Then If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET TRA=" & CTsql(Qso.REF_AWD.TRA) & ","

                    Case CUSTOMERaward.WACE

                        If Qso.REF_AWD.WACE <> "" Then If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET WACE=" & CTsql(Qso.REF_AWD.WACE) & ","

                    Case CUSTOMERaward.TPEA

                        If Qso.REF_AWD.TPEA <> "" Then If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET TPEA=" & CTsql(Qso.REF_AWD.TPEA) & ","

                    Case CUSTOMERaward.CANADAWARD

                        If Qso.REF_AWD.CANADAWARD <> "" Then If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET CANADAWARD=" & CTsql(Qso.REF_AWD.CANADAWARD) & ","

                    Case CUSTOMERaward.MIA

                        ' MIA writes five island-related columns on every row with no validity or
                        ' emptiness test; the & "" turns Nothing into an empty string before
                        ' CTsql.
                        ctsq = "UPDATE mylog SET"
                        ctsq += " MIA=" & CTsql(Qso.REF_AWD.MIA & "") & ","
                        ctsq += "IOCA=" & CTsql(Qso.REF_AWD.IOCA & "") & ","
                        ctsq += "DIFM=" & CTsql(Qso.REF_AWD.DIFM & "") & ","
                        ctsq += "DIE=" & CTsql(Qso.REF_AWD.DIE & "") & ","
                        ctsq += "IIA=" & CTsql(Qso.REF_AWD.IIA & "") & ","

                    Case CUSTOMERaward.DOK

                        ' DOK is written whenever non-empty, without a date check.
                        If Qso.REF_AWD.DOK <> "" Then ctsq = "UPDATE mylog SET DOK=" & CTsql(Qso.REF_AWD.DOK & "") & ","

                    Case CUSTOMERaward.WALA

                        ' Both the WALA and WANCA values are needed; if either is empty nothing is
                        ' written.
                        If Qso.REF_AWD.WALA <> "" And Qso.REF_AWD.WANCA <> "" Then
                            ctsq = "UPDATE mylog SET "
                            ctsq += "WALA=" & CTsql(Qso.REF_AWD.WALA) & ","
                            ctsq += "WANCA = " & CTsql(Qso.REF_AWD.WANCA) & ","
                        End If

                    Case CUSTOMERaward.WASA

                        If Qso.REF_AWD.WASA <> "" And Qso.REF_AWD.SCA <> "" Then
                            ctsq = "UPDATE mylog SET "
                            ctsq += "WASA=" & CTsql(Qso.REF_AWD.WASA) & ","
                            ctsq += "SCA = " & CTsql(Qso.REF_AWD.SCA) & ","
                        End If

                    Case CUSTOMERaward.EURA
                        ' EURA is checked with IsValidEURA on the reference itself instead of
                        ' AwardIsValid.
                        If Award.IsValidEURA(Qso.REF_AWD.EURA, Qso.DATAUTC_ON, False) Then ctsq = "UPDATE mylog SET EURA=" & CTsql(Qso.REF_AWD.EURA) & ","

                    Case CUSTOMERaward.RAAG

                        If Qso.REF_AWD.RAAG <> "" Then If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET RAAG=" & CTsql(Qso.REF_AWD.RAAG) & ","

                    Case CUSTOMERaward.WABP

                        If Qso.REF_AWD.WABP <> "" Then If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET WABP=" & CTsql(Qso.REF_AWD.WABP) & ","

                    Case CUSTOMERaward.CCA

                        If Qso.REF_AWD.CCA <> "" Then If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET CCA=" & CTsql(Qso.REF_AWD.CCA) & ","

                    Case CUSTOMERaward.WAHUC

                        If Qso.REF_AWD.WAHUC <> "" Then If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET WAHUC=" & CTsql(Qso.REF_AWD.WAHUC) & ","

                    Case CUSTOMERaward.ROMANIA

                        If Qso.REF_AWD.ROMANIA <> "" Then If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET ROMANIA=" & CTsql(Qso.REF_AWD.ROMANIA) & ","

                    Case CUSTOMERaward.ATDA

                        If Qso.REF_AWD.ATDA <> "" Then If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET ATDA=" & CTsql(Qso.REF_AWD.ATDA) & ","

                    Case CUSTOMERaward.OK_COUNTIES_AWARD

                        If Qso.REF_AWD.OK_COUNTIES_AWARD <> "" Then If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET OK_COUNTIES_AWARD=" & CTsql(Qso.REF_AWD.OK_COUNTIES_AWARD) & ","

                    Case CUSTOMERaward.SLOVENSKO

                        If Qso.REF_AWD.SLOVENSKO <> "" Then If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET SLOVENSKO=" & CTsql(Qso.REF_AWD.SLOVENSKO) & ","

                    Case CUSTOMERaward.LDK

                        If Qso.REF_AWD.LDK <> "" Then If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET LDK=" & CTsql(Qso.REF_AWD.LDK) & ","

                    Case CUSTOMERaward.EUCC

                        If Qso.REF_AWD.EUCC <> "" Then If Award.AwardIsValid(ParRef.ToString, Qso.DATAUTC_ON, False, 0) Then ctsq = "UPDATE mylog SET EUCC=" & CTsql(Qso.REF_AWD.EUCC) & ","

                End Select

                If ctsq <> String.Empty Then

                    ' CDM, CCC and EURA updates carry only their own column; every other award
                    ' also refreshes the contact's QTH, name and locator.
                    If Not ParRef = CUSTOMERaward.CDM And Not ParRef = CUSTOMERaward.CCC And Not ParRef = CUSTOMERaward.EURA Then

                        If Qso.QTH <> "" Then
                            ' Each builder leaves a trailing comma, so the first extra column is
                            ' appended directly; after that the string ends with a value and later
                            ' columns need a leading comma. Example: "…DOK='x'," gives
                            ' "…DOK='x',QTH='y'", then ",NAMEOM='z'" is added.
                            If ctsq.EndsWith(",") Then
                                ctsq &= "QTH=" & CTsql(Qso.QTH)
                            Else
                                ctsq &= ",QTH=" & CTsql(Qso.QTH)
                            End If
                        End If

                        If Qso.NAMEOM <> "" Then
                            If ctsq.EndsWith(",") Then
                                ctsq &= "NAMEOM=" & CTsql(Qso.NAMEOM)
                            Else
                                ctsq &= ",NAMEOM=" & CTsql(Qso.NAMEOM)
                            End If
                        End If

                        If Qso.LOCATOR <> "" Then
                            If ctsq.EndsWith(",") Then
                                ctsq &= "LOCATOR=" & CTsql(Qso.LOCATOR)
                            Else
                                ctsq &= ",LOCATOR=" & CTsql(Qso.LOCATOR)
                            End If
                        End If

                    End If

                    ' Removes the trailing comma left when no extra columns were appended, so the
                    ' SET list is well formed before WHERE.
                    If ctsq.EndsWith(",") Then ctsq = ctsq.Substring(0, ctsq.Length - 1)
                    ' The row is targeted by the reloaded QSO's ID.
                    ctsq = ctsq & " WHERE ID=" & Qso.ID
                    ' Only a result that converts to 0 is counted; any other value leaves the
                    ' count unchanged.
                    If CInt(ExecSqlOnDBLog(ctsq)) = 0 Then SetAutoReference = SetAutoReference + 1
                End If

            Next

            ' The log connection is closed only on this path; the Catch block does not close it.
            Me.CloseDBLog()
            ' Appends the final count under the localized "StringQsoaggiornati" label.
            ObjList.Add(GetResource("StringQsoaggiornati") & " : " & SetAutoReference)

        Catch ex As Exception
            ' On an exception the loop stops; rows already updated stay updated, and the partial
            ' count is reported with the exception message.
            ObjList.Add(GetResource("StringQsoaggiornati") & " : " & SetAutoReference)
            ObjList.Add(ex.Message)
        End Try

    End Function


End Class
