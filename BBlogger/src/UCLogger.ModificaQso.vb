' Bulk editing of QSO records in the logger control, plus the buttons and menus that open the
' speed-search, manager, change and ADIF export forms. FormQsoChange raises field-specific events.
' Each handler here gathers target IDs with GetMySelectedID and writes the new value to the mylog
' table through BBL, one record at a time. It then either patches the matching GridLog row or
' reloads the log with OpenDBLog. The ID list is shared state: while a change form is open, the
' IDs kept in IdMenu replace the live grid selection. Handlers show the wait cursor while they
' work and set it back to default at the end.
Partial Public Class UCLogger
    Inherits System.Windows.Forms.UserControl


#Region "SpeedSearch"


    ''' <summary>
    ''' A new FormManager is created and shown modeless on every click, so several manager windows
    ''' can be open at the same time.
    ''' </summary>
    Private Sub BtnManager_Click(sender As Object, e As EventArgs) Handles BtnManager.Click
        Dim FrmMgr As FormManager
        FrmMgr = New FormManager
        FrmMgr.Show()
    End Sub


    Private Sub BtnSpeddSearch_Click(sender As Object, e As EventArgs) Handles BtnSpeddSearch.Click
        Try
            Dim frmSp As FormSpeedSearch
            frmSp = New FormSpeedSearch
            ' The handler must be attached before ShowDialog, because the modal call blocks until
            ' the search form closes and SendIDToLogger is raised while it is open.
            AddHandler frmSp.SendIDToLogger, AddressOf RicercaTrovata
            frmSp.ShowDialog()
            ' Dispose runs only after the dialog has closed. Any exception from creating or
            ' showing the form ends up in the empty Catch.
            frmSp.Dispose()
        Catch ex As Exception

        End Try
    End Sub


#End Region


#Region "ModificaQso"

    ''' <summary>
    ''' The change form is modeless; while it is open its handlers update the QSOs selected when
    ''' MenuGridLog2 opened (GetMySelectedID).
    ''' </summary>
    Private Sub MenuModQso_Click(sender As Object, e As EventArgs) Handles MenuModQso.Click
        ' The handlers read their target IDs when each event fires, not when the form opens.
        Dim FrmcQso As FormQsoChange
        FrmcQso = New FormQsoChange
        AddHandler FrmcQso.DateChange, AddressOf DateQsoModificate
        AddHandler FrmcQso.CommentChange, AddressOf CommentiQsoModificati
        AddHandler FrmcQso.BandChange, AddressOf BandeQsoModificate
        AddHandler FrmcQso.ManChange, AddressOf ManagerModificati
        AddHandler FrmcQso.modeChange, AddressOf ModiModificati
        ' The QSL status events are wrapped in lambdas so that ctrlData is True. A status change
        ' therefore also rewrites the matching QSL date.
        AddHandler FrmcQso.qslRChange, Sub(c) QslRModificati(c, True)
        AddHandler FrmcQso.qslSChange, Sub(c) QslSModificati(c, True)
        AddHandler FrmcQso.RSTrChange, AddressOf RSTrQsoModificati
        AddHandler FrmcQso.RSTsChange, AddressOf RSTsQsoModificati
        AddHandler FrmcQso.PropChange, AddressOf PropModificato
        AddHandler FrmcQso.DateQslrChange, AddressOf DateQslRecModificate
        AddHandler FrmcQso.DateQslsChange, AddressOf DateQslSentModificate
        AddHandler FrmcQso.eQslSChange, AddressOf EqslSentModificate
        AddHandler FrmcQso.loTwSChange, AddressOf LotwSentModificate
        AddHandler FrmcQso.freqChange, AddressOf FrequenzeModificate
        AddHandler FrmcQso.powerChange, AddressOf PotenzeModificate
        AddHandler FrmcQso.MyWWLChange, AddressOf MyWWLModificati
        AddHandler FrmcQso.OperatorChange, AddressOf OperatorModificati
        FrmcQso.Show()
    End Sub
    ''' <summary>
    ''' Cell 0 of each selected row must hold the numeric record ID. An empty selection leaves the
    ''' list empty. If one cell fails to convert, collection stops there, and the IDs already added
    ''' stay in the list. While FormQsoChange is open the IDs kept when MenuGridLog2 opened count.
    ''' </summary>
    Private Sub GetMySelectedID(ByRef ParArray As ArrayList)
        ' The check looks at every open FormQsoChange instance, not at the form that raised the
        ' event.
        If Application.OpenForms.OfType(Of FormQsoChange).Any() Then
            ParArray.AddRange(IdMenu)
            Exit Sub
        End If
        Try
            ' SelectedRows holds only fully selected rows. Cells selected without their whole row
            ' add no ID.
            For Each r As DataGridViewRow In GridLog.SelectedRows
                ParArray.Add(CInt(r.Cells(0).Value))

            Next
        Catch ex As Exception

        End Try
    End Sub

#Region "ExportADIF"

    Private Sub MenuExportAdif_Click(sender As Object, e As EventArgs) Handles MenuExportAdif.Click
        Dim MyList As ArrayList
        Dim MyFrm As MenuExportAdif
        ' Declining the prompt returns before any ID is collected.
        If MsgBox("Export Qso in adif?", vbYesNo) <> vbYes Then Exit Sub
        MyList = New ArrayList
        GetMySelectedID(ParArray:=MyList)
        ' An empty ID list ends here, and the export form is never created.
        If MyList.Count <= 0 Then Exit Sub
        MyFrm = New MenuExportAdif
        ' ListOfId is assigned before Show, so the form already holds the IDs when its Load event
        ' runs.
        MyFrm.ListOfId = MyList
        MyFrm.Show()
    End Sub

#End Region

    ''' <summary>
    ''' Sends the new eQSL value as the second argument of UpdateEqslLotwSentChange and an empty
    ''' string as the third. LotwSentModificate does the same with the two positions swapped.
    ''' </summary>
    Private Sub EqslSentModificate(arg As String)
        Me.Cursor = Cursors.WaitCursor
        Dim QuerySql As String
        Dim myArray As ArrayList
        Dim tmpData As Date
        QuerySql = String.Empty
        myArray = New ArrayList
        GetMySelectedID(ParArray:=myArray)
        tmpData = Nothing
        ' An exception stops the loop at the failing ID. Records updated before it keep their
        ' change.
        Try
            For Each p As Integer In myArray
                BBL.UpdateEqslLotwSentChange(p, arg, "")
            Next
        Catch ex As Exception

        End Try

        ' Instead of patching single grid rows, the log is reopened after the loop, including when
        ' the loop threw.
        OpenDBLog()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub LotwSentModificate(arg As String)
        Me.Cursor = Cursors.WaitCursor
        Dim QuerySql As String
        Dim myArray As ArrayList
        Dim tmpData As Date
        QuerySql = String.Empty
        myArray = New ArrayList
        GetMySelectedID(ParArray:=myArray)
        tmpData = Nothing
        Try
            For Each p As Integer In myArray
                ' Here the LoTW value goes in the third argument and the eQSL position gets an
                ' empty string.
                BBL.UpdateEqslLotwSentChange(p, "", arg)
            Next
        Catch ex As Exception

        End Try

        OpenDBLog()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub PotenzeModificate(arg As String)
        Me.Cursor = Cursors.WaitCursor
        Dim MySql As String
        Dim myArray As ArrayList
        MySql = String.Empty
        myArray = New ArrayList
        GetMySelectedID(ParArray:=myArray)
        Try
            For Each s As Integer In myArray
                ' pwr is quoted inline with each apostrophe doubled, for example 5'W becomes
                ' '5''W'. Most other fields go through CTsql instead.
                MySql = "UPDATE mylog SET pwr='" & Replace(arg, "'", "''") & "' WHERE ID = " & s
                ' A result other than ExecSqlOK skips the grid update, so the grid only shows
                ' values whose UPDATE succeeded.
                If BBL.ExecSqlOnDBLog(MySql) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                ' Linear scan for each ID: the first row whose cell 0 equals the ID is updated and
                ' the scan stops. With 3 IDs and 1000 rows this can take up to 3000 comparisons.
                For Each r As DataGridViewRow In GridLog.Rows
                    If r.Cells(0).Value = s Then
                        Try
                            ' A failure writing the cell, such as a missing pwr column, is
                            ' ignored. The database keeps the new value.
                            r.Cells("pwr").Value = arg
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            ' Only this handler shows an exception to the user. The other field handlers catch it
            ' with no message.
            MsgBox(ex.Message, vbExclamation)
        End Try

        GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        GridLog.MultiSelect = True
    End Sub
    Private Sub FrequenzeModificate(arg As String)
        Me.Cursor = Cursors.WaitCursor
        Dim MySql As String
        Dim myArray As ArrayList
        Dim Myfreq As String
        MySql = String.Empty
        myArray = New ArrayList
        GetMySelectedID(ParArray:=myArray)
        ' Decimal commas become dots before both the UPDATE and the grid write, so "14,074" is
        ' stored and shown as "14.074".
        Myfreq = arg.Replace(",", ".")
        Try
            For Each s As Integer In myArray
                MySql = "UPDATE mylog SET freq='" & Replace(Myfreq, "'", "''") & "' WHERE ID = " & s
                If BBL.ExecSqlOnDBLog(MySql) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each r As DataGridViewRow In GridLog.Rows
                    If r.Cells(0).Value = s Then
                        Try
                            r.Cells("freq").Value = Myfreq
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

        GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        GridLog.MultiSelect = True
    End Sub
    Private Sub ManagerModificati(arg As String)
        Me.Cursor = Cursors.WaitCursor
        Dim MySql As String
        Dim myArray As ArrayList
        MySql = String.Empty
        myArray = New ArrayList
        GetMySelectedID(ParArray:=myArray)
        Try
            For Each s As Integer In myArray
                ' CTsql's result is spliced in as the whole SQL value, without the extra quotes
                ' used for pwr and freq.
                MySql = "UPDATE mylog SET qsl_manager=" & CTsql(arg) & " WHERE ID = " & s
                If BBL.ExecSqlOnDBLog(MySql) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each r As DataGridViewRow In GridLog.Rows
                    If r.Cells(0).Value = s Then
                        Try
                            ' The grid gets the raw arg, not the CTsql text that was sent to the
                            ' database.
                            r.Cells("qsl_manager").Value = arg
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

        GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        GridLog.MultiSelect = True
    End Sub

    Private Sub MyWWLModificati(arg As String)
        Me.Cursor = Cursors.WaitCursor
        Dim MySql As String
        Dim myArray As ArrayList
        MySql = String.Empty
        myArray = New ArrayList
        GetMySelectedID(ParArray:=myArray)
        Try
            For Each s As Integer In myArray
                ' Same pattern as ManagerModificati, applied to the MYLOCATOR column.
                MySql = "UPDATE mylog SET MYLOCATOR=" & CTsql(arg) & " WHERE ID = " & s
                If BBL.ExecSqlOnDBLog(MySql) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each r As DataGridViewRow In GridLog.Rows
                    If r.Cells(0).Value = s Then
                        Try
                            r.Cells("MYLOCATOR").Value = arg
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

        GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        GridLog.MultiSelect = True
    End Sub
    Private Sub OperatorModificati(arg As String)
        Me.Cursor = Cursors.WaitCursor
        Dim MySql As String
        Dim myArray As ArrayList
        MySql = String.Empty
        myArray = New ArrayList
        GetMySelectedID(ParArray:=myArray)
        Try
            For Each s As Integer In myArray
                ' Same pattern, applied to the OPERATOR column.
                MySql = "UPDATE mylog SET OPERATOR=" & CTsql(arg) & " WHERE ID = " & s
                If BBL.ExecSqlOnDBLog(MySql) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each r As DataGridViewRow In GridLog.Rows
                    If r.Cells(0).Value = s Then
                        Try
                            r.Cells("OPERATOR").Value = arg
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

        GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        GridLog.MultiSelect = True
    End Sub

    Private Sub PropModificato(arg As String)
        Me.Cursor = Cursors.WaitCursor
        Dim MySql As String
        Dim myArray As ArrayList
        MySql = String.Empty
        myArray = New ArrayList
        GetMySelectedID(ParArray:=myArray)
        Try
            For Each s As Integer In myArray
                ' Same pattern, applied to the prop column.
                MySql = "UPDATE mylog SET prop=" & CTsql(arg) & " WHERE ID = " & s
                If BBL.ExecSqlOnDBLog(MySql) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each r As DataGridViewRow In GridLog.Rows
                    If r.Cells(0).Value = s Then
                        Try
                            r.Cells("prop").Value = arg
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

        GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        GridLog.MultiSelect = True
    End Sub


    ''' <summary>
    ''' With ctrlData False only qsls changes. With True the sent date is also written through
    ''' DateQslSentModificate after the status loop.
    ''' </summary>
    Private Sub QslSModificati(arg As String, Optional ctrlData As Boolean = True)
        Me.Cursor = Cursors.WaitCursor
        Dim MySql As String
        Dim myArray As ArrayList
        Dim tmpData As Date
        MySql = String.Empty
        myArray = New ArrayList
        GetMySelectedID(ParArray:=myArray)
        Try
            For Each s As Integer In myArray
                MySql = "UPDATE mylog SET qsls=" & CTsql(arg) & " WHERE ID = " & s
                If BBL.ExecSqlOnDBLog(MySql) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each r As DataGridViewRow In GridLog.Rows
                    If r.Cells(0).Value = s Then
                        Try
                            r.Cells("qsls").Value = arg
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
            ' With ctrlData False the sub returns here, before the date step and the cursor and
            ' grid lines at the end.
            If ctrlData = False Then
                Exit Sub
            End If
            tmpData = #01/01/1900#
            ' The status chooses the date call. "I" or "N" passes 1 January 1900 with False; any
            ' other value passes Now with True. For example "Y" stamps the current time.
            If arg = "I" Or arg = "N" Then
                DateQslSentModificate(tmpData, False, "")
            Else
                tmpData = Now
                DateQslSentModificate(tmpData, True, "")
            End If
        Catch ex As Exception

        End Try

        GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        GridLog.MultiSelect = True
    End Sub
    ''' <summary>
    ''' Mirror of QslSModificati for the received side: it updates qslr and then
    ''' DateQslRecModificate.
    ''' </summary>
    Private Sub QslRModificati(arg As String, Optional ctrlData As Boolean = True)
        Me.Cursor = Cursors.WaitCursor
        Dim MySql As String
        Dim myArray As ArrayList
        Dim tmpData As Date
        MySql = String.Empty
        myArray = New ArrayList
        GetMySelectedID(ParArray:=myArray)
        Try
            For Each s As Integer In myArray
                MySql = "UPDATE mylog SET qslr=" & CTsql(arg) & " WHERE ID = " & s
                If BBL.ExecSqlOnDBLog(MySql) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each r As DataGridViewRow In GridLog.Rows
                    If r.Cells(0).Value = s Then
                        Try
                            r.Cells("qslr").Value = arg
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
            If ctrlData = False Then
                Exit Sub
            End If
            tmpData = #01/01/1900#
            ' Same status rule as the sent side: "I" or "N" passes 1 January 1900 with False, and
            ' any other value passes Now with True.
            If arg = "I" Or arg = "N" Then
                DateQslRecModificate(tmpData, False, "")
            Else
                tmpData = Now
                DateQslRecModificate(tmpData, True, "")
            End If
        Catch ex As Exception

        End Try

        GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        GridLog.MultiSelect = True
    End Sub
    Private Sub CommentiQsoModificati(arg As String)
        Me.Cursor = Cursors.WaitCursor
        Dim MySql As String
        Dim myArray As ArrayList
        MySql = String.Empty
        myArray = New ArrayList
        GetMySelectedID(ParArray:=myArray)
        Try
            For Each s As Integer In myArray
                ' Same pattern, applied to the COMMENT column.
                MySql = "UPDATE mylog SET COMMENT=" & CTsql(arg) & " WHERE ID = " & s
                If BBL.ExecSqlOnDBLog(MySql) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each r As DataGridViewRow In GridLog.Rows
                    If r.Cells(0).Value = s Then
                        Try
                            r.Cells("COMMENT").Value = arg
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

        GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        GridLog.MultiSelect = True
    End Sub
    Private Sub BandeQsoModificate(arg As String)
        Me.Cursor = Cursors.WaitCursor
        Dim MySql As String
        Dim myArray As ArrayList
        MySql = String.Empty
        myArray = New ArrayList
        GetMySelectedID(ParArray:=myArray)
        Try
            For Each s As Integer In myArray
                ' A band change also blanks freq in the same UPDATE, so the old frequency is never
                ' kept under the new band.
                MySql = "UPDATE mylog SET banda=" & CTsql(arg) & ",freq='' WHERE ID = " & s
                If BBL.ExecSqlOnDBLog(MySql) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each r As DataGridViewRow In GridLog.Rows
                    If r.Cells(0).Value = s Then
                        Try
                            r.Cells("banda").Value = arg
                            ' The grid mirrors the blank frequency, so the row matches the
                            ' database without a reload.
                            r.Cells("freq").Value = ""
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

        GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        GridLog.MultiSelect = True
    End Sub
#End Region


End Class
