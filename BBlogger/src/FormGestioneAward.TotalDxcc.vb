' Totals the DXCC award for one log query by running a series of filtered reads and passing each
' resulting table to a loop helper along with a column name and two status codes. The first read
' takes rows whose aDXCC is A or P. Later reads take rows by qslr or lotwqslr status, and each of
' them excludes rows with aDXCC='R'. Which confirmation reads run, and in what order, depends on
' the OptOnlyQsl, OptLotwAndQsl and OptOnlyLotw radio buttons. The last two reads, for qslr N and
' I, always run. GetTotalDXCC_MIXED hands the tables to LoopDXCCBand, and GetTotalDXCC_MODE hands
' them to LoopDXCCMode.
Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

#Region "GetTotal_DXCC"

    ''' <summary>
    ''' Every read appends " AND (...)" to Parsql, so Parsql must end in a condition that can take
    ''' another AND term. The same ParBand is passed to every loop call.
    ''' </summary>
    Private Sub GetTotalDXCC_MIXED(ByVal Parsql As String, ByRef ParBand As ClassAward.BandeOM)
        Try
            '-----------------------------------------------------ASSO
            Dim t As New DataTable
            ' This read is the only one without the aDXCC<>'R' filter, because it selects aDXCC
            ' values A and P directly.
            Call BBL.GetTableAwardInLog(Parsql & " AND (aDXCC='A' or aDXCC='P')", t, False)
            ' The helper gets the column to inspect, here aDXCC, and the two codes that matter for
            ' it, A and P.
            Call LoopDXCCBand(t, ParBand, "aDXCC", "A", "P")
            If t IsNot Nothing Then
                t.Dispose()
            End If

            If OptOnlyQsl.Checked Then
                '----------------------------------qslr = Y qslm = Y
                t = New DataTable
                ' D is accepted together with Y, and both are passed on as the helper's two codes.
                Call BBL.GetTableAwardInLog(Parsql & " AND (qslr='Y' or qslr='D') AND (aDXCC<>'R') ", t, False)
                Call LoopDXCCBand(t, ParBand, "qslr", "Y", "D")
                If t IsNot Nothing Then
                    t.Dispose()
                End If
            ElseIf OptLotwAndQsl.Checked Then
                '----------------------------------qslr = Y qslm = Y 
                t = New DataTable
                Call BBL.GetTableAwardInLog(Parsql & " AND (qslr='Y' or qslr='D') AND (aDXCC<>'R') ", t, False)
                Call LoopDXCCBand(t, ParBand, "qslr", "Y", "D")
                If t IsNot Nothing Then
                    t.Dispose()
                End If
                '----------------------------------lotwqslr = Y 
                t = New DataTable
                Call BBL.GetTableAwardInLog(Parsql & " AND lotwqslr='Y' AND (aDXCC<>'R') ", t, False)
                ' LoTW has a single code, so the second code slot is left empty.
                Call LoopDXCCBand(t, ParBand, "lotwqslr", "Y", "")
                If t IsNot Nothing Then
                    t.Dispose()
                End If
            ElseIf OptOnlyLotw.Checked Then
                '----------------------------------lotwqslr = Y 
                t = New DataTable
                ' In this branch the LoTW rows are read first, and the qslr Y/D rows follow.
                Call BBL.GetTableAwardInLog(Parsql & " AND lotwqslr='Y' AND (aDXCC<>'R') ", t, False)
                Call LoopDXCCBand(t, ParBand, "lotwqslr", "Y", "")
                If t IsNot Nothing Then
                    t.Dispose()
                End If
                t = New DataTable
                Call BBL.GetTableAwardInLog(Parsql & " AND (qslr='Y' or qslr='D') AND (aDXCC<>'R') ", t, False)
                Call LoopDXCCBand(t, ParBand, "qslr", "Y", "D")
                If t IsNot Nothing Then
                    t.Dispose()
                End If
            End If
            '----------------------------------QSL N
            t = New DataTable
            Call BBL.GetTableAwardInLog(Parsql & " AND (qslr='N') AND (aDXCC<>'R') ", t, False)
            Call LoopDXCCBand(t, ParBand, "qslr", "N", "")
            If t IsNot Nothing Then
                t.Dispose()
            End If
            '----------------------------------QSL I
            t = New DataTable
            Call BBL.GetTableAwardInLog(Parsql & " AND (qslr='I') AND (aDXCC<>'R') ", t, False)
            ' Here the status code is passed in the second code slot, while the N read above uses
            ' the first.
            Call LoopDXCCBand(t, ParBand, "qslr", "", "I")
            If t IsNot Nothing Then
                t.Dispose()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same sequence of reads and filters as GetTotalDXCC_MIXED, but each table goes to
    ''' LoopDXCCMode instead of LoopDXCCBand.
    ''' </summary>
    Private Sub GetTotalDXCC_MODE(ByVal Parsql As String, ByRef ParBand As ClassAward.BandeOM)
        Try
            '-----------------------------------------------------ASSO
            Dim t As New DataTable
            Call BBL.GetTableAwardInLog(Parsql & " AND (aDXCC='A' or aDXCC='P')", t, False)
            Call LoopDXCCMode(t, ParBand, "aDXCC", "A", "P")
            If t IsNot Nothing Then
                t.Dispose()
            End If

            ' The option branches match those in GetTotalDXCC_MIXED, including the LoTW-then-QSL
            ' order in the OptOnlyLotw case.
            If OptOnlyQsl.Checked Then
                '----------------------------------qslr = Y qslm = Y
                t = New DataTable
                Call BBL.GetTableAwardInLog(Parsql & " AND (qslr='Y' or qslr='D') AND (aDXCC<>'R') ", t, False)
                Call LoopDXCCMode(t, ParBand, "qslr", "Y", "D")
                If t IsNot Nothing Then
                    t.Dispose()
                End If
            ElseIf OptLotwAndQsl.Checked Then
                '----------------------------------qslr = Y qslm = Y 
                t = New DataTable
                Call BBL.GetTableAwardInLog(Parsql & " AND (qslr='Y' or qslr='D') AND (aDXCC<>'R') ", t, False)
                Call LoopDXCCMode(t, ParBand, "qslr", "Y", "D")
                If t IsNot Nothing Then
                    t.Dispose()
                End If

                t = New DataTable
                Call BBL.GetTableAwardInLog(Parsql & " AND lotwqslr='Y' AND (aDXCC<>'R') ", t, False)
                Call LoopDXCCMode(t, ParBand, "lotwqslr", "Y", "")
                If t IsNot Nothing Then
                    t.Dispose()
                End If
            ElseIf OptOnlyLotw.Checked Then
                '----------------------------------lotwqslr = Y
                t = New DataTable
                Call BBL.GetTableAwardInLog(Parsql & " AND lotwqslr='Y' AND (aDXCC<>'R') ", t, False)
                Call LoopDXCCMode(t, ParBand, "lotwqslr", "Y", "")
                If t IsNot Nothing Then
                    t.Dispose()
                End If
                t = New DataTable
                Call BBL.GetTableAwardInLog(Parsql & " AND (qslr='Y' or qslr='D') AND (aDXCC<>'R') ", t, False)
                Call LoopDXCCMode(t, ParBand, "qslr", "Y", "D")
                If t IsNot Nothing Then
                    t.Dispose()
                End If
            End If
            '----------------------------------qsl N
            t = New DataTable
            Call BBL.GetTableAwardInLog(Parsql & " AND (qslr='N') AND (aDXCC<>'R') ", t, False)
            Call LoopDXCCMode(t, ParBand, "qslr", "N", "")
            If t IsNot Nothing Then
                t.Dispose()
            End If
            '----------------------------------QSL I
            t = New DataTable
            Call BBL.GetTableAwardInLog(Parsql & " AND (qslr='I') AND (aDXCC<>'R') ", t, False)
            Call LoopDXCCMode(t, ParBand, "qslr", "", "I")
            If t IsNot Nothing Then
                t.Dispose()
            End If
        Catch ex As Exception

        End Try

    End Sub

#End Region


End Class
