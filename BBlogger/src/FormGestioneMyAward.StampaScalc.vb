' Exports the award grid in two ways. StampaScalc selects grid rows by the background colours of
' their cells. It then opens a new spreadsheet through the office suite's UNO automation objects
' and writes the spreadsheet in a fixed layout: user details in the top rows, a header row at
' zero-based row 10, and one numbered line per selected row after it. ExportInAdif1_Click collects
' the "id" of every grid row, gets ADIF text for them from BBL.ExportAwardLogAdif and saves it to
' a file the user picks, locking the form while it works. Both methods show exceptions in a
' message box instead of passing them on.
Imports BBlogger
Imports System.Windows.Forms

Imports System.IO

Namespace Global.BBlogger

Partial Public Class FormGestioneMyAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With OnlyConfirmed true, a row is chosen when any cell is LightGreen, Plum, Yellow or Cyan.
    ''' With OnlyConfirmed false and ParBlankRows true, every row is chosen. With both false,
    ''' OrangeRed and LightGray also qualify.
    ''' </summary>
    Private Sub StampaScalc(ByVal OnlyConfirmed As Boolean, ByVal ParBlankRows As Boolean)
        Try

            Dim ActualRow As Integer = 0, ActualCol As Short = 0
            ' Only columns from "data1" onward are exported, both in the header and in the data
            ' rows.
            Dim ColLogIndex As Short = gAW.GridAward.Columns("data1").Index
            ' Holds grid row indexes in grid order; the Contains checks keep each index once.
            Dim Righe As New ArrayList

            For Each dr As DataGridViewRow In gAW.GridAward.Rows
                ' Keeps the UI responsive while large grids are scanned.
                Application.DoEvents()

                For Each sc As DataGridViewCell In dr.Cells

                    If OnlyConfirmed = False Then
                        If ParBlankRows = True Then
                            If Not Righe.Contains(dr.Index) Then Righe.Add(dr.Index)
                        Else ' qui solo quelli coloarti
                            If sc.Style.BackColor = Color.LightGreen Or sc.Style.BackColor = Color.Plum Or sc.Style.BackColor = Color.OrangeRed Or sc.Style.BackColor = Color.Yellow Or sc.Style.BackColor = Color.Cyan Or sc.Style.BackColor = Color.LightGray Then
                                If Not Righe.Contains(dr.Index) Then Righe.Add(dr.Index)
                            End If
                        End If
                    Else

                        ' Scanning of the row stops at its first qualifying cell, because one
                        ' match is enough to select the row.
                        If sc.Style.BackColor = Color.LightGreen Or sc.Style.BackColor = Color.Plum Or sc.Style.BackColor = Color.Yellow Or sc.Style.BackColor = Color.Cyan Then
                            If Righe.Contains(dr.Index) = True Then
                                Exit For
                            Else
                                Righe.Add(dr.Index)
                                Exit For
                            End If
                        End If

                    End If
                Next
            Next


            Dim oServiceManager As Object
            ' Late-bound COM creation; if the office suite is not installed, this throws and the
            ' Catch reports it.
            oServiceManager = CreateObject("com.sun.star.ServiceManager")
            Dim oDesktop As Object
            oDesktop = oServiceManager.createInstance("com.sun.star.frame.Desktop")
            ' An empty property array, so the document is loaded with default settings.
            Dim openArgs(-1) As Object
            Dim oWorkBook As Object
            ' The "private:factory/scalc" URL with "_blank" creates a new, empty spreadsheet in a
            ' new window.
            oWorkBook = oDesktop.loadComponentFromURL("private:factory/scalc", "_blank", 0, openArgs)
            Dim oSheet As Object
            oSheet = oWorkBook.getSheets.getByIndex(0)


            'Desktop 

            Dim docDesk As Object
            docDesk = oServiceManager.CreateInstance("com.sun.star.frame.DispatchHelper")

            Dim fra As Object, args(0) As Object

            fra = oWorkBook.CurrentController.Frame


            args(0) = oServiceManager.Bridge_GetStruct("com.sun.star.beans.PropertyValue")

            ActualRow = 10
            ActualCol = 0

            oSheet.getCellByPosition(ActualCol, ActualRow).SetString("Qso n°")

            ' The colour property takes a plain RGB value, so the mask removes the alpha byte from
            ' ToArgb, e.g. LightGray &HFFD3D3D3 becomes &HD3D3D3.
            oSheet.getCellByPosition(ActualCol, ActualRow).cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF

            ActualCol += 1
            ' Uses the same visible-column filter as the data loop, so values stay aligned under
            ' their headers.
            For iii As Short = ColLogIndex To gAW.GridAward.Columns.Count - 1
                If gAW.GridAward.Columns(iii).Visible Then
                    oSheet.getCellByPosition(ActualCol, ActualRow).SetString(gAW.GridAward.Columns(iii).HeaderText)
                    ' SET BACK COLOR HEADER
                    oSheet.getCellByPosition(ActualCol, ActualRow).cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF
                    ActualCol += 1
                End If
            Next

            ActualCol = 0
            ActualRow = 11

            For nn As Integer = 0 To Righe.Count - 1
                Dim dr As DataGridViewRow = gAW.GridAward.Rows(CInt(Righe(nn)))
                Application.DoEvents()
                ActualCol = 0
                ' Column 0 gets a progressive number from 1, not the grid row index.
                oSheet.getCellByPosition(ActualCol, ActualRow).SetString(nn + 1)
                ActualCol += 1

                For Each sc As DataGridViewCell In dr.Cells
                    ' Visible export columns always advance ActualCol, even when the value is
                    ' Nothing, so an empty cell leaves a blank spreadsheet cell and alignment
                    ' holds.
                    If sc.ColumnIndex >= ColLogIndex AndAlso sc.Visible = True Then
                        If sc.Value IsNot Nothing Then
                            If OnlyConfirmed = False Then
                                If sc.Style.BackColor = Color.LightGreen Or sc.Style.BackColor = Color.Plum Or sc.Style.BackColor = Color.OrangeRed Or sc.Style.BackColor = Color.Yellow Or sc.Style.BackColor = Color.Cyan Or sc.Style.BackColor = Color.LightGray Then
                                    ' Coloured cells carry their grid colour into the sheet
                                    ' through ConverColorSCalcIndex.
                                    oSheet.getCellByPosition(ActualCol, ActualRow).cellbackcolor = ConverColorSCalcIndex(sc.Style.BackColor)
                                    oSheet.getCellByPosition(ActualCol, ActualRow).SetString(sc.Value.ToString())
                                Else
                                    oSheet.getCellByPosition(ActualCol, ActualRow).SetString(sc.Value.ToString())
                                End If
                            Else
                                If sc.Style.BackColor = Color.LightGreen Or sc.Style.BackColor = Color.Plum Or sc.Style.BackColor = Color.Yellow Or sc.Style.BackColor = Color.Cyan Then
                                    oSheet.getCellByPosition(ActualCol, ActualRow).cellbackcolor = ConverColorSCalcIndex(sc.Style.BackColor)
                                    oSheet.getCellByPosition(ActualCol, ActualRow).SetString(sc.Value.ToString())
                                Else
                                    oSheet.getCellByPosition(ActualCol, ActualRow).SetString(sc.Value.ToString())
                                End If
                            End If
                        End If
                        ActualCol += 1
                    End If

                Next

                ActualRow += 1
            Next
            Dim oCursor As Object

            oCursor = Nothing
            ' Optimize Columns
            For j As Integer = 0 To gAW.GridAward.Columns.Count - 1
                ' paraAdjust 0 sets left alignment, and OptimalWidth sizes each column to its
                ' content.
                oCursor = oSheet.getColumns.getByIndex(j)
                oCursor.paraAdjust = 0
                oCursor.OptimalWidth = True
            Next


            ' Adds " - Award Application" only when the label does not already mention an award,
            ' so the word is not repeated.
            If Lblaward.Text.ToLower.Contains("award") Then
                oSheet.getCellByPosition(1, 1).SetString(Lblaward.Text)
            Else
                oSheet.getCellByPosition(1, 1).SetString(Lblaward.Text & " - Award Application")
            End If

            ' The user's details go in rows 3 to 6 of column 0, above the header row at index 10.
            oSheet.getCellByPosition(0, 3).SetString("Name : " & VistaLogOM.VarUser.MYNAME & " " & VistaLogOM.VarUser.MYSURNAME)
            oSheet.getCellByPosition(0, 4).SetString("Callsign : " & VistaLogOM.VarUser.MYCALL)
            oSheet.getCellByPosition(0, 5).SetString("Address : " & VistaLogOM.VarUser.ADDRESS)
            oSheet.getCellByPosition(0, 6).SetString("City/State/Zip/Country : " & VistaLogOM.VarUser.CITY & " - " & VistaLogOM.VarUser.MYZIP & " - " & VistaLogOM.VarUser.STATE)


        Catch ex As Exception
            ' A failure after the spreadsheet is created leaves it open with whatever was written
            ' so far.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub


    Private Sub ExportInAdif1_Click(sender As Object, e As EventArgs) Handles ExportInAdif1.Click
        Try
            ' Returns before the form is locked, so no unlock is needed here.
            If gAW.GridAward.Rows.Count = 0 Then Exit Sub

            ' Paired with SbloccaForm after the Try block, which runs after success, cancel or an
            ' exception.
            BloccaForm()
            '   Export In Adif

            Dim savefile As New SaveFileDialog
            ' The award name from the combo box is the default file name.
            Dim nameAdifFile As String = CmbAward.Text & ".adi"
            Dim ListIdLog As ArrayList
            Dim AdifStr As String
            savefile.InitialDirectory = Application.StartupPath & "\FilesAdif"
            savefile.FileName = nameAdifFile
            savefile.Filter = "File ADIF Log (*.adi)|*.adi"

            If savefile.ShowDialog(Me) = DialogResult.OK Then
                AdifStr = ""
                ListIdLog = New ArrayList
                ' Sends the ids of all grid rows, with no filtering by colour.
                For Each drg As DataGridViewRow In gAW.GridAward.Rows
                    ListIdLog.Add(drg.Cells("id").Value)
                Next
                AdifStr = BBL.ExportAwardLogAdif(ListIdLog, ClassAward.tipoAward.CUSTOMIZE, False, CmbAward.Text)
                ' An empty result means nothing to save; Exit Sub skips the final unlock, so it
                ' unlocks here first.
                If AdifStr = "" Then SbloccaForm() : Exit Sub
                File.WriteAllText(savefile.FileName, AdifStr)

                ' The count reported is the number of ids sent, not the number of records in the
                ' file.
                MsgBox(ListIdLog.Count & " Qso " & BBL.GetResource("MsgExportSuccess") & vbCrLf & savefile.FileName, MsgBoxStyle.Information)

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

        SbloccaForm()
    End Sub

End Class

End Namespace
