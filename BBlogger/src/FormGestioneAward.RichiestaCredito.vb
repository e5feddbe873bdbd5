' Handlers for the award management form: exporting the award grid to ADIF, building an
' entity-by-mode sheet from ListDetails in Excel or a UNO Calc document, and requesting award
' credit. The request handler picks an output by award type, for example a fixed-layout DCI text
' file that can then be mailed. The handlers take BloccaForm and SbloccaForm in pairs. The sheet
' builders both read ListDetails rows, whose second sub-item holds the mode entries separated by
' dashes.
Imports BBlogger
Imports System.Threading.Thread
Imports System.Globalization.CultureInfo
Imports System.Net.Mail
Imports System.Drawing.Printing
Imports System.IO
Namespace Global.BBlogger
Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form



    Private Sub ExportInAdif1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportInAdif1.Click
        Try
            ' Exiting here skips SbloccaForm, which is consistent because the form was not locked
            ' yet.
            If gAW.GridAward.Rows.Count = 0 Then Exit Sub
            BloccaForm()
            Dim ToAll As Boolean = False
            Select Case MyAward
                ' These award types match an empty case, so nothing is exported for them.
                Case ClassAward.tipoAward.MWA, ClassAward.tipoAward.DIM, ClassAward.tipoAward.WAS, ClassAward.tipoAward.MC, ClassAward.tipoAward.DIE, ClassAward.tipoAward.WLOTA, ClassAward.tipoAward.IOTA
                Case Else
                    ' The export runs only when the grid's first column name starts with "id",
                    ' ignoring case; answering Yes to the prompt sets ToAll.
                    If gAW.GridAward.Columns(0).Name.ToLower().StartsWith("id") Then
                        If MsgBox(BBL.GetResource("String144"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            ToAll = True
                        End If
                        ExportAllInAdif(ToAll, "")
                    End If
            End Select
        Catch ex As Exception

        End Try
        ' This sits after Try/Catch, so the form is unlocked even when an exception was swallowed.
        SbloccaForm()
    End Sub

    'costruisce il file exel con tutti i doppi,ID,mp1
    Private Sub ExcelTriplePlay()
        Try
            Dim Riga As Integer = 0
            Dim Myqso() As String = Nothing
            Dim Go As Integer = 0
            ' The en-US culture is kept for the whole Excel automation and restored after the Try
            ' block, so it is reset even on failure.
            CurrentThread.CurrentCulture = CreateSpecificCulture("en-US")
            Dim Ex As Object = CreateObject("Excel.Application")
            Ex.Workbooks.Add()
            ' The header goes on row 4 and data starts on row 6, leaving row 5 blank.
            Riga = 4
            Ex.Worksheets(1).cells(Riga, 1).Value = "ENTITY"
            Ex.Worksheets(1).cells(Riga, 2).Value = "CW"
            Ex.Worksheets(1).cells(Riga, 3).Value = "PHONE"
            Ex.Worksheets(1).cells(Riga, 4).Value = "DIGI"
            Riga = 6
            For Appoggio As Int16 = 0 To ListDetails.Items.Count - 1
                If ListDetails.Items(Appoggio).SubItems(1).Text = "" Then Continue For
                ' Text such as "a - b - c" splits into three pieces, which are trimmed and written
                ' to columns 2, 3 and 4 under CW, PHONE and DIGI.
                Myqso = ListDetails.Items(Appoggio).SubItems(1).Text.Split("-")
                Ex.Worksheets(1).cells(Riga, 1).Value = ListDetails.Items(Appoggio).Text
                For Cont As Int16 = 0 To Myqso.Length - 1
                    Ex.Worksheets(1).cells(Riga, 2 + Cont).Value = Myqso(Cont).Trim
                Next
                Riga += 1
            Next
            Ex.sheets(1).Range("A" & Riga & ":B" & Riga).Font.Bold = True
            Go = Riga
            Ex.sheets(1).Range("A" & Go & ":B" & Riga).EntireColumn.AutoFit()
            Ex.Worksheets(1).cells(1, 1).Value = "MyCall : " & VistaLogOM.MyCall
            Ex.Worksheets(1).cells(1, 2).Value = Me.Lblaward.Text & " -  " & LblInformation.Text
            Ex.sheets(1).Range("A3:I3").Font.Bold = True
            ' The workbook is shown to the user before the COM reference is released, so Excel
            ' stays open with the sheet.
            Ex.Visible = True
            releaseObject(Ex)
        Catch exc As Exception
        End Try
        CurrentThread.CurrentCulture = BBL.MyCulture
    End Sub

    'costruisce il file exel con tutti i doppi
    Private Sub CalcTriplePlay()
        Try
            Dim Riga As Integer = 0
            Dim Myqso() As String = Nothing
            Dim Ss As Object = CreateObject("com.sun.star.ServiceManager")
            Dim Ol As Object = Ss.createInstance("com.sun.star.frame.Desktop")
            Dim NoArgs() As Object = New Object() {}
            ' A new blank Calc document is created through the UNO desktop.
            Dim oDoc2 As Object = Ol.loadComponentFromURL("private:factory/scalc", "_blank", 0, NoArgs)
            Dim objSheet2 As Object = oDoc2.getSheets().getByIndex(0)
            Dim dispatcher As Object = Ss.CreateInstance("com.sun.star.frame.DispatchHelper")
            Dim currentFrame As Object = oDoc2.CurrentController.Frame
            Dim args(0) As Object
            args(0) = Ss.Bridge_GetStruct("com.sun.star.beans.PropertyValue")

            ' getCellByPosition takes zero-based column and row, so row 4 is sheet row 5, one row
            ' below the Excel header.
            Riga = 4
            objSheet2.getCellByPosition(0, Riga).SetString("ENTITY")
            objSheet2.getCellByPosition(1, Riga).SetString("CW")
            objSheet2.getCellByPosition(2, Riga).SetString("PHONE")
            objSheet2.getCellByPosition(3, Riga).SetString("DIGI")
            Riga = 6
            For Appoggio As Int16 = 0 To ListDetails.Items.Count - 1
                If ListDetails.Items(Appoggio).SubItems(1).Text = "" Then Continue For
                Myqso = ListDetails.Items(Appoggio).SubItems(1).Text.Split("-")
                objSheet2.getCellByPosition(0, Riga).SetString(ListDetails.Items(Appoggio).Text)
                For Cont As Int16 = 0 To Myqso.Length - 1
                    objSheet2.getCellByPosition(Cont + 1, Riga).SetString(Myqso(Cont).Trim)
                Next
                Riga += 1
            Next
            Dim MyCol As Object = Nothing
            ' Only the first two columns, index 0 and 1, get optimal width.
            For Go As Int16 = 0 To 1
                MyCol = objSheet2.getColumns().getByIndex(Go)
                MyCol.paraAdjust = 0
                MyCol.OptimalWidth = True
            Next
            ' Row index 1 is the second sheet row, while the Excel version writes row 1.
            objSheet2.getCellByPosition(0, 1).SetString("MyCall : " & VistaLogOM.MyCall)
            objSheet2.getCellByPosition(1, 1).SetString(Me.Lblaward.Text & " -  " & LblInformation.Text)
        Catch ex As Exception
        End Try
        CurrentThread.CurrentCulture = BBL.MyCulture
    End Sub


    Private Sub BtnReqCredit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReqCredit.Click
        Try
            If Me.ListDetails.Items.Count = 0 Then Exit Sub
            BloccaForm()
            Select Case MyAward
                Case ClassAward.tipoAward.DCI
                    CreaFileTestoCreditiDCI()
                Case ClassAward.tipoAward.DDI, ClassAward.tipoAward.IDCA
                    ' Only the MS and OOP document options produce output; any other value does
                    ' nothing.
                    If BBL.OptDocuments = ClassBBlogger.DOCUMENTI.MS Then StampaExcelIDCA_DDI(False, True)
                    If BBL.OptDocuments = ClassBBlogger.DOCUMENTI.OOP Then StampaScalcIDCA_DDI(False, True)
                Case ClassAward.tipoAward.DAI
                    CreaAdifRichiestaCredito("dai@aribusto.it")
                Case ClassAward.tipoAward.IIA_NEW
                    CreaAdifRichiestaCredito("")
            End Select

        Catch ex As Exception
        End Try
        SbloccaForm()
    End Sub

#Region "Richiesta Credito DCI"

    ''' <summary>
    ''' Builds a plain-text list of the QSOs behind ListDetails under a header with the user's call,
    ''' name and address, saves it where the user chooses and can offer to mail it.
    ''' </summary>
    Private Sub CreaFileTestoCreditiDCI()

        Try
            Dim TextLine As System.Text.StringBuilder = New System.Text.StringBuilder
            Dim riga As String = ""
            Dim MyQso As ClassBBlogger.QSOLOG
            TextLine.AppendLine(Space(27) & "D.C.I.   Diploma dei Castelli D'italia")
            TextLine.AppendLine(Space(7) & VistaLogOM.VarUser.MYCALL)
            TextLine.AppendLine(Space(23) & VistaLogOM.VarUser.MYNAME & " " & VistaLogOM.VarUser.MYSURNAME)
            TextLine.AppendLine(Space(23) & VistaLogOM.VarUser.ADDRESS)
            TextLine.AppendLine(Space(23) & VistaLogOM.VarUser.CITY)
            For Indice As Int16 = 0 To ListDetails.Items.Count - 1
                ' The item Tag goes through Val, so a non-numeric tag gives 0 before CInt.
                MyQso = BBL.GetDataQSo(CInt(Val(ListDetails.Items(Indice).Tag)), 0)
                ' Each line is the DCI reference without its "DCI-" prefix, two spaces, then the
                ' call, the band with "m" removed and the mode, each passed through
                ' CheckStringLength with widths 16, 5 and 10, then the UTC date as dd/MM/yyyy.
                riga = (MyQso.REF_AWD.DCI.Replace("DCI-", "")) & Space(2)
                riga += CheckStringLength(MyQso.CALLSIGN, 16)
                riga += CheckStringLength(MyQso.BANDA.Replace("m", ""), 5)
                riga += CheckStringLength(MyQso.MODO, 10)
                riga += MyQso.DATAUTC_ON.ToString("dd/MM/yyyy")
                TextLine.AppendLine(Space(4) & riga)
                MyQso = Nothing
            Next
            ' FilesLog under the startup path is created if missing so the dialog can open there.
            Dim DirStazione As String = Application.StartupPath & "\FilesLog\"
            If System.IO.Directory.Exists(DirStazione) = False Then
                System.IO.Directory.CreateDirectory(DirStazione)
            End If
            Dim ImageSave As SaveFileDialog = New SaveFileDialog
            ' CreatePrompt asks before creating a new file and OverwritePrompt before replacing
            ' one.
            ImageSave.CreatePrompt = True
            ImageSave.OverwritePrompt = True
            ImageSave.FileName = "DCI_DaAcc.txt"
            ImageSave.DefaultExt = "txt"
            ImageSave.Filter = "File Txt (*.txt)|*.txt"
            ImageSave.InitialDirectory = DirStazione
            If ImageSave.ShowDialog() = DialogResult.OK Then
                System.IO.File.WriteAllText(ImageSave.FileName, TextLine.ToString)
                ' Mail is offered only when the address, SMTP server and password are all
                ' non-empty.
                If VistaLogOM.MyEMAIL_Address <> "" And VistaLogOM.MyEMAIL_SMTP <> "" And VistaLogOM.MyEMAIL_PW <> "" Then
                    ' Only Yes sends the file; No and Cancel both skip it.
                    If MsgBox(BBL.GetResource("String194").Replace("XXX", "DCI"), MsgBoxStyle.YesNoCancel) = MsgBoxResult.Yes Then
                        ClassWeb.Invia_Mail("awards@castles.example", ImageSave.FileName)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Unlike the other handlers, errors here are shown to the user rather than swallowed.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

#End Region

End Class
End Namespace
