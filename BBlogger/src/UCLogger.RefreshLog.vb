' Keeps the log grid on this control in step with a contact after it is edited or inserted, and
' lets the user set the paper QSL sent or received flag of the selected row. The edit path finds
' the existing row by ID through RicercaTrovata and overwrites its cells one by one. The insert
' path builds a value array in grid column order, adds it to the DataTable bound as the grid's
' DataSource, re-sorts and scrolls to the new row. The QSL handlers write the flag through BBL
' first and then copy it into the grid cell, so the grid needs no reload.
Imports System.Data


Partial Public Class UCLogger
    Inherits System.Windows.Forms.UserControl

    Public Sub RefreshLogAfterChange(ByVal qso As ClassBBlogger.QSOLOG)

        ' A result of -1 means no row holds this ID; the method then changes nothing, so an edited
        ' contact that is not currently listed is silently ignored.
        Dim p As Integer = RicercaTrovata(qso.ID)

        If p <> -1 Then

            ' Only adds this row to the selection; unlike the insert path, existing selections are
            ' not cleared first.
            GridLog.Rows(p).Selected = True

            ' Each cell write has its own Try, so a column that is absent in the current layout or
            ' a value the cell rejects skips only that cell while the remaining cells are still
            ' updated. DATA1 and DATA2 both receive DATAUTC_ON.
            Try : GridLog.Rows(p).Cells("CODEDXCC").Value = qso.CODEDXCC : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("DATA1").Value = qso.DATAUTC_ON : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("DATA2").Value = qso.DATAUTC_ON : Catch ex As Exception : End Try
            Try
                ' SWL logs show two call columns instead of CALLSIGN: CALLSIGN goes to "CALL HRD"
                ' and CALLSIGN2 to "CALL InQSO". If either write fails, the other SWL write is
                ' skipped as well, because both share one Try.
                If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
                    GridLog.Rows(p).Cells("CALL HRD").Value = qso.CALLSIGN
                    GridLog.Rows(p).Cells("CALL InQSO").Value = qso.CALLSIGN2
                Else
                    GridLog.Rows(p).Cells("CALLSIGN").Value = qso.CALLSIGN
                End If
            Catch ex As Exception
            End Try
            Try : GridLog.Rows(p).Cells("MODO").Value = qso.MODO : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("BANDA").Value = qso.BANDA : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("WAC").Value = qso.WAC : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("WAZ").Value = qso.WAZ : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("WPX").Value = qso.WPX : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("ITU").Value = qso.ITU : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("DXCC").Value = qso.DXCC : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("QSLs").Value = qso.QSLs : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("QSLr").Value = qso.QSLr : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("RSTr").Value = qso.RSTr : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("RSTs").Value = qso.RSTs : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("NAMEOM").Value = qso.NAMEOM : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("QTH").Value = qso.QTH : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("COMMENT").Value = qso.COMMENT : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("QSL_MANAGER").Value = qso.QSL_MANAGER : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("WWL").Value = qso.LOCATOR : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("PROP").Value = qso.PROPAGAZIONE : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("QRB").Value = qso.QRB : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("FREQ").Value = qso.FREQ : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("SATNAME").Value = qso.SATNAME : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("SATMODE").Value = qso.SATMODE : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("PWR").Value = qso.PWR : Catch ex As Exception : End Try
            ' If REF_AWD is Nothing, reading COUNTY throws and only this cell is left with its old
            ' value; the same holds for US-STATE below.
            Try : GridLog.Rows(p).Cells("US-COUNTY").Value = qso.REF_AWD.COUNTY : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("US-STATE").Value = qso.REF_AWD.WAS : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("eQslS").Value = qso.eQsls : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("eQslR").Value = qso.eQslr : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("LoTwS").Value = qso.LotwQsls : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("LoTwR").Value = qso.LotwQslr : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("MYLOCATOR").Value = qso.MyLocator : Catch ex As Exception : End Try
            Try : GridLog.Rows(p).Cells("OPERATOR").Value = qso.Operatore : Catch ex As Exception : End Try

        End If

    End Sub

    Public Sub RefreshLogAfterInsert(ByVal qso As ClassBBlogger.QSOLOG)
        Try
            ' Sized to the grid's column count so slot i belongs to grid column i.
            ' DataRowCollection.Add fills the new row by position, so grid column i must line up
            ' with table column i for each value to land in the right field.
            Dim myarray(GridLog.ColumnCount - 1) As String

            For i As Short = 0 To GridLog.ColumnCount - 1 Step 1

                ' Names are compared upper-cased, which is why the cases read "CALL INQSO", "QSLS"
                ' or "EQSLS" while the edit path uses mixed-case names. "CALLSIGN" and "CALL HRD"
                ' share one case, so the same loop serves both the normal and the SWL layouts.
                Select Case GridLog.Columns(i).Name.ToUpper
                    Case "ID"
                        myarray(i) = qso.ID
                    Case "CODEDXCC"
                        myarray(i) = qso.CODEDXCC
                    Case "DATA1"
                        myarray(i) = qso.DATAUTC_ON
                    Case "DATA2"
                        myarray(i) = qso.DATAUTC_ON
                    Case "CALLSIGN", "CALL HRD"
                        myarray(i) = qso.CALLSIGN
                    Case "CALL INQSO"
                        myarray(i) = qso.CALLSIGN2
                    Case "MODO"
                        myarray(i) = qso.MODO
                    Case "BANDA"
                        myarray(i) = qso.BANDA
                    Case "WAC"
                        myarray(i) = qso.WAC
                    Case "WAZ"
                        myarray(i) = qso.WAZ
                    Case "WPX"
                        myarray(i) = qso.WPX
                    Case "ITU"
                        myarray(i) = qso.ITU
                    Case "DXCC"
                        myarray(i) = qso.DXCC
                    Case "QSLS"
                        myarray(i) = qso.QSLs
                    Case "QSLR"
                        myarray(i) = qso.QSLr
                    Case "RSTR"
                        myarray(i) = qso.RSTr
                    Case "RSTS"
                        myarray(i) = qso.RSTs
                    Case "NAMEOM"
                        myarray(i) = qso.NAMEOM
                    Case "QTH"
                        myarray(i) = qso.QTH
                    Case "COMMENT"
                        myarray(i) = qso.COMMENT
                    Case "QSL_MANAGER"
                        myarray(i) = qso.QSL_MANAGER
                    Case "WWL"
                        myarray(i) = qso.LOCATOR
                    Case "PROP"
                        myarray(i) = qso.PROPAGAZIONE
                    Case "QRB"
                        myarray(i) = qso.QRB
                    Case "FREQ"
                        myarray(i) = qso.FREQ
                    Case "SATNAME"
                        myarray(i) = qso.SATNAME
                    Case "SATMODE"
                        myarray(i) = qso.SATMODE
                    Case "PWR"
                        myarray(i) = qso.PWR
                    Case "US-COUNTY"
                        myarray(i) = qso.REF_AWD.COUNTY
                    Case "US-STATE"
                        myarray(i) = qso.REF_AWD.WAS
                    Case "EQSLS"
                        myarray(i) = qso.eQsls
                    Case "EQSLR"
                        myarray(i) = qso.eQslr
                    Case "LOTWS"
                        myarray(i) = qso.LotwQsls
                    Case "LOTWR"
                        myarray(i) = qso.LotwQslr
                    Case "MYLOCATOR"
                        myarray(i) = qso.MyLocator
                    Case "OPERATOR"
                        myarray(i) = qso.Operatore
                    ' Any column not listed keeps Nothing in its array slot, so the new row
                    ' carries no value for it.
                    Case Else
                        'resto invariato
                End Select

            Next

            Dim mytable As DataTable
            ' If DataSource is not a DataTable or is Nothing, the cast or the Add below throws,
            ' and the outer Catch ends the method without adding a row, sorting or selecting.
            mytable = GridLog.DataSource
            mytable.Rows.Add(myarray)

            ' Sorting descending by DATA1 orders the contacts by start time; the selection and
            ' scroll below locate the new contact by its ID.
            GridLog.Sort(GridLog.Columns("DATA1"), System.ComponentModel.ListSortDirection.Descending)

            UpdateStatusBar()


            If mytable IsNot Nothing Then
                mytable.Dispose()

            End If
            GridLog.MultiSelect = False
            GridLog.MultiSelect = True
            ' The new contact's row is found by ID after the sort above, which selected row 0.
            GridLog.ClearSelection()
            ' If the ID is not found after the sort, p is -1 and Rows(-1) throws. The outer Catch
            ' then swallows it, leaving the row added but unselected.
            Dim p As Integer = RicercaTrovata(qso.ID)
            GridLog.Rows(p).Selected = True

            ' Scrolls so the new contact is the top visible row, wherever the descending sort
            ' placed it.
            GridLog.FirstDisplayedScrollingRowIndex = GridLog.Rows(p).Index
        Catch ex As Exception

        End Try

    End Sub

#Region "gestione qsl x stazione"

    Private Sub SetYToQslS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetYToQslS.Click
        Try

            ' Reads the contact ID from the first cell, so the ID column must be column 0. With no
            ' row selected, SelectedRows(0) throws and the click does nothing. Only the first
            ' selected row is changed, even when several are selected.
            Dim qsoID As Integer = GridLog.Rows.Item(GridLog.SelectedRows(0).Index).Cells(0).Value

            ' The stored record is updated before the grid cell. If this call throws, the cell
            ' keeps its old value, so the grid never shows a flag that was not saved.
            BBL.UpdateQslRSent(qsoID, "Y")

            GridLog.Rows.Item(GridLog.SelectedRows(0).Index).Cells("QSLs").Value = "Y"
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Same sequence as the "Y" handler, storing "D" in the sent flag.
    ''' </summary>
    Private Sub SetDToQslS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetDToQslS.Click
        Try

            Dim qsoID As Integer = GridLog.Rows.Item(GridLog.SelectedRows(0).Index).Cells(0).Value


            BBL.UpdateQslRSent(qsoID, "D")

            GridLog.Rows.Item(GridLog.SelectedRows(0).Index).Cells("QSLs").Value = "D"
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Same sequence, storing "I" in the sent flag.
    ''' </summary>
    Private Sub SetIToQslS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetIToQslS.Click
        Try

            Dim qsoID As Integer = GridLog.Rows.Item(GridLog.SelectedRows(0).Index).Cells(0).Value


            BBL.UpdateQslRSent(qsoID, "I")

            GridLog.Rows.Item(GridLog.SelectedRows(0).Index).Cells("QSLs").Value = "I"
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Same sequence, storing "O" in the sent flag. This value has no counterpart among the
    ''' received handlers below.
    ''' </summary>
    Private Sub SetOToQslS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetOToQslS.Click
        Try

            Dim qsoID As Integer = GridLog.Rows.Item(GridLog.SelectedRows(0).Index).Cells(0).Value

            BBL.UpdateQslRSent(qsoID, "O")

            GridLog.Rows.Item(GridLog.SelectedRows(0).Index).Cells("QSLs").Value = "O"
        Catch ex As Exception

        End Try

    End Sub

    Private Sub SetYToQslR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetYToQslR.Click
        Try

            Dim qsoID As Integer = GridLog.Rows.Item(GridLog.SelectedRows(0).Index).Cells(0).Value

            BBL.UpdateQslRx(qsoID, "Y")

            GridLog.Rows.Item(GridLog.SelectedRows(0).Index).Cells("QSLr").Value = "Y"

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Same sequence as the received "Y" handler, storing "D".
    ''' </summary>
    Private Sub SetDToQslR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetDToQslR.Click
        Try

            Dim qsoID As Integer = GridLog.Rows.Item(GridLog.SelectedRows(0).Index).Cells(0).Value


            BBL.UpdateQslRx(qsoID, "D")

            GridLog.Rows.Item(GridLog.SelectedRows(0).Index).Cells("QSLr").Value = "D"

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Same sequence as the received "Y" handler, storing "I".
    ''' </summary>
    Private Sub SetIToQslR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetIToQslR.Click
        Try

            Dim qsoID As Integer = GridLog.Rows.Item(GridLog.SelectedRows(0).Index).Cells(0).Value

            BBL.UpdateQslRx(qsoID, "I")

            GridLog.Rows.Item(GridLog.SelectedRows(0).Index).Cells("QSLr").Value = "I"

        Catch ex As Exception

        End Try


    End Sub

#End Region

    ''' <summary>
    ''' Opens the callbook through ClassCallbook. No grid data is passed to it.
    ''' </summary>
    Private Sub BtnRac_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRac.Click
        ClassCallbook.LunchCallbook()
    End Sub


End Class
