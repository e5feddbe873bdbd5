' A user control that offers three independent actions on the QSO log. It can mark every award
' entry with status 'P' as 'A' and raise ricalcolastatus so the host can recompute status. It can
' export confirmed QSOs to a tab-separated text file and open that file. It can open a web login
' using the stored credentials. Errors in each handler are caught and discarded.
Imports System.Data.OleDb

Public Class UCapplied

    Public Event ricalcolastatus()

    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Uses Or, so both credentials are tested, and the link is hidden when either one is
        ' empty.
        If VistaLogOM.LOTWPSW = "" Or VistaLogOM.LOTWUSER = "" Then
            LinkLabel1.Visible = False
        End If

    End Sub

    Private Sub BtnCoverApplied_Click_1(sender As System.Object, e As System.EventArgs) Handles BtnCoverApplied.Click
        Try
            If MsgBox(BBL.GetResource("String141"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' Updates every row still at 'P', not only the selected ones, so the
                ' ricalcolastatus event follows only after the update has run.
                Dim sSql As String = "update awdtable set awdtable.adxcc='A' where awdtable.adxcc='P'"
                BBL.ExecSqlOnDBLog(sSql)
                RaiseEvent ricalcolastatus()
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Btnmatchlotw_Click(sender As Object, e As EventArgs) Handles Btnmatchlotw.Click
        Try
            Cursor = Cursors.WaitCursor
            Dim sSql As String = ""
            Dim sCall As String = ""
            Dim sOutput As String = ""
            ' The timestamp goes down to the second, so a new file name is produced for each
            ' export.
            Dim sFileDest As String = "MyQsoReportLoTw_" & Now.ToString("ddMMyyyyHHmmss") & ".txt"

            sSql = "SELECT callsign,datautc,banda,modo,qslr,lotwqslr FROM mylog"
            sSql &= " left join eqsl on eqsl.eid=mylog.id WHERE"
            sSql &= " mycall=" & CTsql(VistaLogOM.MYCALL) & " AND"
            sSql &= " mylog.logname=" & CTsql(VistaLogOM.LOGNAME) & " AND"
            ' Keeps QSOs whose paper QSL is 'Y' or 'D'. Because eqsl.lotwqslr must be 'Y', log
            ' rows without a matching eqsl row drop out despite the left join.
            sSql &= " (mylog.qslr='Y' or mylog.qslr='D') AND"
            sSql &= " eqsl.lotwqslr='Y'"

            Dim oReader As OleDb.OleDbDataReader = Nothing
            If BBL.OpenReaderOnDataBase(sSql, oReader) = ClassBBlogger.SqlState.ExecSqlOK Then
                If oReader.HasRows Then
                    ' The header callsign is padded to 15 characters the same way as each data
                    ' row, which keeps the columns aligned.
                    sCall = CheckStringLength("CALLSIGN", 15)
                    sOutput = "QSO DATE" & vbTab & vbTab & sCall & vbTab
                    sOutput &= "BAND" & vbTab & "MODE" & vbTab
                    sOutput &= "QSLr" & vbTab & "LOTWr"
                    BBL.WriteMatchQsoLotw(sOutput, sFileDest)
                    While oReader.Read
                        ' Lets the UI repaint while a large result set is written.
                        Application.DoEvents()
                        sCall = CheckStringLength(oReader("callsign"), 15)
                        sOutput = oReader("datautc") & vbTab & sCall & vbTab
                        sOutput &= oReader("banda") & vbTab & oReader("modo") & vbTab
                        sOutput &= oReader("qslr") & vbTab & oReader("lotwqslr")
                        BBL.WriteMatchQsoLotw(sOutput, sFileDest)
                    End While
                    Process.Start(Application.StartupPath & "\FilesAdif\ImportLotw\" & sFileDest)
                Else
                    MsgBox(BBL.GetResource("StringNoFound"), MsgBoxStyle.Information)
                End If
            End If
            oReader = Nothing

        Catch ex As Exception
        End Try
        ' Sits outside the Try, so the cursor is restored even when an exception was swallowed.
        Cursor = Cursors.Default
    End Sub

    Private Sub LinkLabel1_LinkClicked_1(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            Dim sUrl As String = "https://lotw.arrl.org/lotwuser/default?login=" & Uri.EscapeDataString(VistaLogOM.LOTWUSER) & "&password=" & Uri.EscapeDataString(VistaLogOM.LOTWPSW)
            Process.Start(sUrl)
        Catch ex As Exception
        End Try
    End Sub
End Class
