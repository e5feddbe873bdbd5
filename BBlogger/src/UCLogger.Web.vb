''' <summary>
''' The log view's side of the web server: the server's changes (made on its own thread) are
''' shown in the grid, and the grid's table is handed to the server when it changes.
''' </summary>
Partial Public Class UCLogger

    Public Event AggiornaGrigliaWeb(ByVal dt As DataTable)

    ''' <summary>True while the web server runs; shown in the log's status bar.</summary>
    Public Shared WebAttivo As Boolean

    Public Shared Sub SettabWebAttivo(ByVal attivo As Boolean)
        WebAttivo = attivo
        If MyLogger Is Nothing Then Return
        MyLogger.NellaGriglia(Sub() MyLogger.StatusLog.ToolTipText = If(attivo, "WEB ON", ""))
    End Sub

    ''' <summary>Runs the change on the grid's thread.</summary>
    Private Sub NellaGriglia(ByVal azione As Action)
        If InvokeRequired Then Invoke(azione) Else azione()
    End Sub

    Private Sub GridLog_DataSourceChanged(sender As Object, e As EventArgs) Handles GridLog.DataSourceChanged
        RaiseEvent AggiornaGrigliaWeb(TryCast(GridLog.DataSource, DataTable))
    End Sub

    Private Sub ImpostaCella(ByVal qsoID As Integer, ByVal colonna As String, ByVal valore As Object)
        NellaGriglia(Sub()
                         Dim r = RicercaTrovata(qsoID)
                         If r >= 0 Then GridLog.Rows(r).Cells(colonna).Value = valore
                     End Sub)
    End Sub

    Public Sub deleteRecordContestual(ByVal nID As Integer)
        NellaGriglia(Sub()
                         Dim r = RicercaTrovata(nID)
                         If r >= 0 Then CType(GridLog.Rows(r).DataBoundItem, DataRowView).Delete()
                     End Sub)
    End Sub

    Public Sub RefreshLogAfterQslViaEmail(ByVal qsoID As Integer, ByVal dataQsl As DateTime)
        ImpostaCella(qsoID, "QSLs", "Y")
    End Sub

    Public Sub RefreshLogAfterChangeEQslRx(ByVal qsoID As Integer, ByVal TipoQsl As String)
        ImpostaCella(qsoID, "eQslR", TipoQsl)
    End Sub

    Public Sub RefreshLogAfterChangeEQslTx(ByVal qsoID As Integer, ByVal TipoQsl As String)
        ImpostaCella(qsoID, "eQslS", TipoQsl)
    End Sub

    Public Sub RefreshLogAfterChangeLotwQslRx(ByVal qsoID As Integer, ByVal TipoQsl As String)
        ImpostaCella(qsoID, "LoTwR", TipoQsl)
    End Sub

    Public Sub RefreshLogAfterChangeLotwQslTx(ByVal qsoID As Integer, ByVal TipoQsl As String)
        ImpostaCella(qsoID, "LoTwS", TipoQsl)
    End Sub
End Class
