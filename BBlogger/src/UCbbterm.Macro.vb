' Drives the terminal's twenty macro buttons and the context menu on the receive window. A right
' click on a macro button opens its editor, and a left click sends the slot number to TX_Macro.
' TX_Macro expands the macro's tags through ConvertTagToValue, writes the result into TxWindow,
' and may start the auto-repeat watch or transmission. The menu handlers copy selected receive
' text into the QSO fields and into UserBBTerm, whose values later fill the macro tags.
' LoadUserBBTerm fills UserBBTerm from the ini file, falling back to the log owner's data, and
' PulisciBBTerm resets the per-QSO fields, myMacro and varSaveQso.
Imports System.Linq

Imports BBLSoundblaster
Imports WeifenLuo.WinFormsUI.Docking

Imports System.Media
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Partial Public Class UCbbterm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Acts only on the right button, so a left press still reaches Click and sends the macro. The
    ''' id is set before the modal dialog opens, and once it closes the caption is re-read from ini
    ''' section "MACRO1". The dialog is disposed only after that read.
    ''' </summary>
    Private Sub Macro1MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 1
            f.ShowDialog()
            Macro1.Text = LeggeFileIniBBTerm("MACRO1", "HEADER")
            f.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Slots 2 through 20 repeat the slot-1 pattern. The id given to FormMacro and the "MACRO"
    ''' &amp; n ini section must change together, or a button would edit one slot and show another's
    ''' header.
    ''' </summary>
    Private Sub Macro2MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro2.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 2
            f.ShowDialog()
            Macro2.Text = LeggeFileIniBBTerm("MACRO2", "HEADER")
            f.Dispose()
        End If
    End Sub

    Private Sub Macro3MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro3.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 3
            f.ShowDialog()
            Macro3.Text = LeggeFileIniBBTerm("MACRO3", "HEADER")
            f.Dispose()
        End If
    End Sub

    Private Sub Macro4MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro4.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 4
            f.ShowDialog()
            Macro4.Text = LeggeFileIniBBTerm("MACRO4", "HEADER")
            f.Dispose()
        End If
    End Sub

    Private Sub Macro5MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro5.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 5
            f.ShowDialog()
            Macro5.Text = LeggeFileIniBBTerm("MACRO5", "HEADER")
            f.Dispose()
        End If
    End Sub

    Private Sub Macro6MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro6.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 6
            f.ShowDialog()
            Macro6.Text = LeggeFileIniBBTerm("MACRO6", "HEADER")
            f.Dispose()
        End If
    End Sub

    Private Sub Macro7MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro7.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 7
            f.ShowDialog()
            Macro7.Text = LeggeFileIniBBTerm("MACRO7", "HEADER")
            f.Dispose()
        End If
    End Sub

    Private Sub Macro8MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro8.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 8
            f.ShowDialog()
            Macro8.Text = LeggeFileIniBBTerm("MACRO8", "HEADER")
            f.Dispose()
        End If
    End Sub

    Private Sub Macro9MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro9.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 9
            f.ShowDialog()
            Macro9.Text = LeggeFileIniBBTerm("MACRO9", "HEADER")
            f.Dispose()
        End If
    End Sub

    Private Sub Macro10MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro10.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 10
            f.ShowDialog()
            Macro10.Text = LeggeFileIniBBTerm("MACRO10", "HEADER")
            f.Dispose()
        End If
    End Sub

    Private Sub Macro11MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro11.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 11
            f.ShowDialog()
            Macro11.Text = LeggeFileIniBBTerm("MACRO11", "HEADER")
            f.Dispose()
        End If
    End Sub

    Private Sub Macro12MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro12.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 12
            f.ShowDialog()
            Macro12.Text = LeggeFileIniBBTerm("MACRO12", "HEADER")
            f.Dispose()
        End If
    End Sub

    Private Sub Macro13MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro13.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 13
            f.ShowDialog()
            Macro13.Text = LeggeFileIniBBTerm("MACRO13", "HEADER")
            f.Dispose()
        End If
    End Sub

    Private Sub Macro14MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro14.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 14
            f.ShowDialog()
            Macro14.Text = LeggeFileIniBBTerm("MACRO14", "HEADER")
            f.Dispose()
        End If
    End Sub

    Private Sub Macro15MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro15.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 15
            f.ShowDialog()
            Macro15.Text = LeggeFileIniBBTerm("MACRO15", "HEADER")
            f.Dispose()
        End If
    End Sub

    Private Sub Macro16MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro16.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 16
            f.ShowDialog()
            Macro16.Text = LeggeFileIniBBTerm("MACRO16", "HEADER")
            f.Dispose()
        End If
    End Sub

    Private Sub Macro17MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro17.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 17
            f.ShowDialog()
            Macro17.Text = LeggeFileIniBBTerm("MACRO17", "HEADER")
            f.Dispose()
        End If
    End Sub

    Private Sub Macro18MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro18.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 18
            f.ShowDialog()
            Macro18.Text = LeggeFileIniBBTerm("MACRO18", "HEADER")
            f.Dispose()
        End If
    End Sub

    Private Sub Macro19MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro19.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 19
            f.ShowDialog()
            Macro19.Text = LeggeFileIniBBTerm("MACRO19", "HEADER")
            f.Dispose()
        End If
    End Sub

    Private Sub Macro20MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Macro20.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim f As New FormMacro
            f.id = 20
            f.ShowDialog()
            Macro20.Text = LeggeFileIniBBTerm("MACRO20", "HEADER")
            f.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Each click handler passes its own slot number, 1 to 20, to TX_Macro. That number must match
    ''' the id used by the same button's MouseDown handler.
    ''' </summary>
    Private Sub Macro1Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro1.Click
        TX_Macro(1)
    End Sub
    Private Sub Macro2Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro2.Click
        TX_Macro(2)
    End Sub
    Private Sub Macro3Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro3.Click
        TX_Macro(3)
    End Sub
    Private Sub Macro4Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro4.Click
        TX_Macro(4)
    End Sub
    Private Sub Macro5Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro5.Click
        TX_Macro(5)
    End Sub
    Private Sub Macro6Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro6.Click
        TX_Macro(6)
    End Sub
    Private Sub Macro7Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro7.Click
        TX_Macro(7)
    End Sub
    Private Sub Macro8Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro8.Click
        TX_Macro(8)
    End Sub
    Private Sub Macro9Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro9.Click
        TX_Macro(9)
    End Sub
    Private Sub Macro10Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro10.Click
        TX_Macro(10)
    End Sub
    Private Sub Macro11Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro11.Click
        TX_Macro(11)
    End Sub
    Private Sub Macro12Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro12.Click
        TX_Macro(12)
    End Sub
    Private Sub Macro13Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro13.Click
        TX_Macro(13)
    End Sub
    Private Sub Macro14Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro14.Click
        TX_Macro(14)
    End Sub
    Private Sub Macro15Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro15.Click
        TX_Macro(15)
    End Sub
    Private Sub Macro16Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro16.Click
        TX_Macro(16)
    End Sub
    Private Sub Macro17Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro17.Click
        TX_Macro(17)
    End Sub
    Private Sub Macro18Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro18.Click
        TX_Macro(18)
    End Sub
    Private Sub Macro19Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro19.Click
        TX_Macro(19)
    End Sub
    Private Sub Macro20Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Macro20.Click
        TX_Macro(20)
    End Sub
    Private Sub TX_Macro(ByVal id As Byte)

        ' Clears the stored auto-repeat text and stops TimerCq before the new macro is loaded, so
        ' a running CQ cycle ends even if this macro exits early.
        AutoCqText = ""
        TimerCq.Stop()

        Dim riga As String = ""
        ' myMacro is a shared field that stays set after this call, and PulisciBBTerm sets it back
        ' to Nothing.
        myMacro = New ClassMacro(id)
        ' The <HISCALL> test comes before the auto-repeat test. A macro with both therefore takes
        ' this branch and never starts WatchAutoCq.
        If myMacro.TestoMacro.Contains("<HISCALL>") Then
            ' An empty callsign would expand <HISCALL> to nothing, so the user is warned, focus
            ' moves to TextCALL, and nothing is written or sent.
            If UserBBTerm.CALLSIGN = "" Then
                MsgBox(BBL.GetResource("String14"), MsgBoxStyle.Exclamation)
                TextCALL.Focus()
                Exit Sub
            End If
            riga = ConvertTagToValue(myMacro.TestoMacro)
            ' An empty expansion, such as a macro holding only control tags, leaves TxWindow,
            ' isMacro and transmission untouched.
            If riga = "" Then Exit Sub
            ' ClearWinTx chooses between replacing the TX text and appending one more line. Either
            ' way each expanded macro ends with CRLF.
            If myMacro.ClearWinTx Then
                TxWindow.Clear()
                TxWindow.Text = riga & vbCrLf
            Else

                TxWindow.Text &= riga & vbCrLf

            End If
            ' Moves the caret to the end of the TX text so later typing follows the inserted
            ' macro.
            TxWindow.SelectionStart = TxWindow.Text.Length
        ElseIf myMacro.AutoRepeatMacro Then
            ' The expanded text is kept in AutoCqText for repeating. It always replaces the TX
            ' text, whatever ClearWinTx says, and only then is WatchAutoCq started.
            AutoCqText = ConvertTagToValue(myMacro.TestoMacro)
            If AutoCqText = "" Then
                Exit Sub
            End If
            TxWindow.Text = AutoCqText & vbCrLf
            TxWindow.SelectionStart = TxWindow.Text.Length
            WatchAutoCq.Start()
        Else

            ' Ordinary macros expand and write the same way as the <HISCALL> branch, without the
            ' callsign check.
            riga = ConvertTagToValue(myMacro.TestoMacro)
            If riga = "" Then Exit Sub
            If myMacro.ClearWinTx Then
                TxWindow.Clear()
                TxWindow.Text = riga & vbCrLf
            Else

                TxWindow.Text &= riga & vbCrLf

            End If
            TxWindow.SelectionStart = TxWindow.Text.Length

        End If


        ' Focus goes back to the receive window and it scrolls to its caret, while the TX text
        ' keeps its caret at the end.
        Rxwindow.Select()
        Rxwindow.ScrollToCaret()

        ' Reached only when text was written; every early exit above leaves isMacro as it was.
        isMacro = True

        ' Transmission starts at once only for macros flagged AutoTx. Otherwise the text waits in
        ' TxWindow.
        If myMacro.AutoTx Then
            Trasmissione()
        End If

    End Sub

    ''' <summary>
    ''' Takes the trimmed selection as the station's callsign and stores it in both UserBBTerm and
    ''' TextCALL. It then builds a fresh QSOLOG to pass to BBL.InviaSpotQso. Any exception is
    ''' swallowed, and the selection is always cleared afterwards.
    ''' </summary>
    Private Sub MenuCall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCall.Click
        Try
            If Rxwindow.SelectionLength > 0 Then
                Dim selectedCall As String = Rxwindow.SelectedText.Trim
                UserBBTerm.CALLSIGN = selectedCall
                TextCALL.Text = selectedCall

                ' The record is cleared against VistaLogOM first so only callsign, comment, band
                ' and mode come from this control.
                Dim MyQso As New ClassBBlogger.QSOLOG
                BBL.ClearQSO(MyQso, VistaLogOM)
                MyQso.CALLSIGN = selectedCall
                MyQso.COMMENT = TextCOMMENT.Text
                MyQso.BANDA = CmbBand.Text
                ' Any mode whose text contains "RTTY" is logged as plain "RTTY"; for example
                ' "RTTY45" becomes "RTTY".
                If CmbMode.Text.Contains("RTTY") Then
                    MyQso.MODO = ("RTTY")
                Else

                    MyQso.MODO = CmbMode.Text

                End If
                BBL.InviaSpotQso(MyQso, CheckAutoQso.Checked, True)
            End If
        Catch ex As Exception

        End Try
        ' With no selection, the next right click on the receive window gets no context menu until
        ' new text is selected.
        Rxwindow.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' The trimmed selection becomes NAMEOM, which &lt;HISNAME&gt; expands to, and also fills
    ''' TextNAME.
    ''' </summary>
    Private Sub MenuName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuName.Click
        Try
            If Rxwindow.SelectionLength > 0 Then
                UserBBTerm.NAMEOM = Rxwindow.SelectedText.Trim
                TextNAME.Text = Rxwindow.SelectedText.Trim
            End If
        Catch ex As Exception

        End Try
        Rxwindow.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Clears both text windows as well as the QSO fields.
    ''' </summary>
    Private Sub MenuClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuClear.Click
        PulisciTutto()
    End Sub

    Private Sub PulisciTutto()

        Rxwindow.Clear()
        TxWindow.Clear()
        PulisciBBTerm()

    End Sub

    ''' <summary>
    ''' Resets the entry fields and status labels to their neutral colours between QSOs. It also
    ''' drops the current macro and clears varQSO against VistaLogOM.
    ''' </summary>
    Private Sub PulisciBBTerm()

        Rxwindow.Select()
        TextNAME.Text = String.Empty
        TextQTH.Text = String.Empty
        TextCALL.Text = String.Empty
        TextLOCATOR.Text = String.Empty
        ' Expeditioner logs keep their fixed expedition comment, while other log types start with
        ' an empty comment.
        If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.EXPEDITIONER Then
            TextCOMMENT.Text = VistaLogOM.EXPCOMMENT
        Else

            TextCOMMENT.Text = String.Empty

        End If
        TextCALL.BackColor = Color.White
        LblInfo.BackColor = Color.White
        LblInfo.Text = String.Empty
        LblEpc.BackColor = Color.LightGray
        LblLotw.BackColor = Color.LightGray
        LblEqsl.BackColor = Color.LightGray
        LblEpc.ForeColor = Color.Gray
        LblLotw.ForeColor = Color.Gray
        LblEqsl.ForeColor = Color.Gray
        CmbQslS.Text = BBL.QslsDefault
        ' Resetting varSaveQso means a <SAVE_QSO> from an earlier macro does not carry into the
        ' next QSO.
        varSaveQso = False

        myMacro = Nothing

        BBL.ClearQSO(varQSO, VistaLogOM)

    End Sub

    ''' <summary>
    ''' The selection is stored in UserBBTerm.MYSURNAME and shown in TextCOMMENT.
    ''' </summary>
    Private Sub MenuComment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuComment.Click
        Try
            If Rxwindow.SelectionLength > 0 Then
                UserBBTerm.MYSURNAME = Rxwindow.SelectedText.Trim
                TextCOMMENT.Text = Rxwindow.SelectedText.Trim
            End If
        Catch ex As Exception

        End Try
        Rxwindow.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' ADDRESS is the value &lt;HISQTH&gt; expands to, so this selection feeds the next macros.
    ''' </summary>
    Private Sub MenuQth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuQth.Click
        Try
            If Rxwindow.SelectionLength > 0 Then
                UserBBTerm.ADDRESS = Rxwindow.SelectedText.Trim
                TextQTH.Text = Rxwindow.SelectedText.Trim
            End If
        Catch ex As Exception

        End Try
        Rxwindow.SelectionLength = 0

    End Sub

    ''' <summary>
    ''' Fills only the locator box, and no macro tag reads it.
    ''' </summary>
    Private Sub Menulocator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menulocator.Click
        Try
            If Rxwindow.SelectionLength > 0 Then
                TextLOCATOR.Text = Rxwindow.SelectedText.Trim
            End If
        Catch ex As Exception

        End Try
        Rxwindow.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Val reads leading digits and skips blanks, so "5NN" gives 5 and "579 579" gives 579579. Text
    ''' with no leading digit, such as "NN", gives "0", which is replaced by the default "599".
    ''' </summary>
    Private Sub MenuHisRsq_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuHisRsq.Click
        Try
            If Rxwindow.SelectionLength > 0 Then
                TextRSTr.Text = Val(Rxwindow.SelectedText.Trim)
                If TextRSTr.Text = "0" Then
                    TextRSTr.Text = "599"
                End If
            End If
        Catch ex As Exception

        End Try
        Rxwindow.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Hands the clicked link text to the shell through Process.Start. Any failure to open it is
    ''' ignored.
    ''' </summary>
    Private Sub RxWindow_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles Rxwindow.LinkClicked
        Try
            System.Diagnostics.Process.Start(e.LinkText)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' The context menu is attached only on a right click over a selection. A left click removes
    ''' it, and so does a click with no selection, so the menu actions act on selected RX text.
    ''' </summary>
    Private Sub RxWindow_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Rxwindow.MouseDown
        Try

            If Rxwindow.SelectionLength > 0 Then
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    Rxwindow.ContextMenuStrip = Nothing
                Else
                    Rxwindow.ContextMenuStrip = ContextMenuStrip1
                End If
            Else
                Rxwindow.ContextMenuStrip = Nothing
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Loads current values first so the dialog shows them. Reloading after it closes picks up what
    ''' it saved, but this also empties MYSURNAME, Saluti, ADDRESS and CAP for the QSO in progress.
    ''' </summary>
    Private Sub BtnMytag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMytag.Click
        Try
            Dim F As New FormUserBBterm
            LoadUserBBTerm()
            F.UserBBT = UserBBTerm
            F.ShowDialog()
            F.Dispose()
            LoadUserBBTerm()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' MYCALL always comes from VistaLogOM. Name, locator and QTH are read from
    ''' "MainConfiguration", and when one is empty it is taken from VistaLogOM and written back so
    ''' the next read finds it. Rig, weather, antenna and power have no fallback, so their tags
    ''' expand to empty text until set.
    ''' </summary>
    Public Sub LoadUserBBTerm()
        Try
            UserBBTerm.MYCALL = VistaLogOM.MYCALL
            UserBBTerm.MYNAME = LeggeFileIniBBTerm("MainConfiguration", "MYNAME")
            If UserBBTerm.MYNAME = "" Then
                ScriviFileIniBBTerm("MainConfiguration", "MYNAME", VistaLogOM.MYNAME)
                UserBBTerm.MYNAME = VistaLogOM.MYNAME
            End If
            UserBBTerm.LOCATOR = LeggeFileIniBBTerm("MainConfiguration", "MYLOCATOR")
            If UserBBTerm.LOCATOR = "" Then
                ScriviFileIniBBTerm("MainConfiguration", "MYLOCATOR", VistaLogOM.LOCATOR)
                UserBBTerm.LOCATOR = VistaLogOM.LOCATOR
            End If
            UserBBTerm.CITY = LeggeFileIniBBTerm("MainConfiguration", "MYQTH")
            If UserBBTerm.CITY = "" Then
                ScriviFileIniBBTerm("MainConfiguration", "MYQTH", VistaLogOM.MYQTH)
                UserBBTerm.CITY = VistaLogOM.MYQTH
            End If
            UserBBTerm.MYRIG = LeggeFileIniBBTerm("MainConfiguration", "MYRIG")
            UserBBTerm.MYWX = LeggeFileIniBBTerm("MainConfiguration", "MYWX")
            UserBBTerm.MYANTENNA = LeggeFileIniBBTerm("MainConfiguration", "MYANTENNA")
            UserBBTerm.MYPOWER = LeggeFileIniBBTerm("MainConfiguration", "MYPOWER")
            ' These per-QSO fields are emptied on every load. They are filled later from
            ' receive-window selections.
            UserBBTerm.MYSURNAME = String.Empty
            UserBBTerm.Saluti = String.Empty
            UserBBTerm.ADDRESS = String.Empty
            UserBBTerm.CAP = String.Empty
            ' Score box visibility follows the log's WithScore setting each time the user data is
            ' loaded.
            ScoreBox.Visible = VistaLogOM.WithScore

            'purtroppo devono essere tutte da svuotene in ogni qso di rtty non posso sapere cosa inserisce 
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Score labels update only when scoring is on, and otherwise they keep whatever they last
    ''' showed.
    ''' </summary>
    Public Sub AggiornaScore()
        If VistaLogOM.WithScore Then
            LblCallWkd.Text = VistaLogOM.ScoreCalls
            LblPoints.Text = VistaLogOM.ScorePoints
        End If
    End Sub

    ''' <summary>
    ''' Expands macro tags with plain, case-sensitive String.Replace in a fixed order. It has side
    ''' effects: it fills an empty sent or received report with "599", sets MYRST and HISRST,
    ''' defaults NAMEOM to "OM", and recomputes varSaveQso. Tags not listed here stay in the text
    ''' unchanged.
    ''' </summary>
    Private Function ConvertTagToValue(ByVal ParTag As String) As String


        Dim riga As String = ParTag

        riga = riga.Replace("<MYCALL>", UserBBTerm.MYCALL)
        riga = riga.Replace("<MYNAME>", UserBBTerm.MYNAME)

        ' The report format follows rsqType. For example, with RAPPORT_NUMBER, an empty TextRSTs
        ' and TextNumber "012", MYRST becomes "599 - 012". Any other rsqType value leaves MYRST as
        ' it was.
        Select Case rsqType

            Case ClassBBlogger.RSQ.ONLYRAPPORT
                If TextRSTs.Text = "" Then
                    TextRSTs.Text = "599"
                End If

                UserBBTerm.MYRST = TextRSTs.Text

            Case ClassBBlogger.RSQ.RAPPORT_NUMBER
                If TextRSTs.Text = "" Then
                    TextRSTs.Text = "599"
                End If
                UserBBTerm.MYRST = TextRSTs.Text & " - " & TextNumber.Text

            Case ClassBBlogger.RSQ.RAPPORT_NUMBER_UTC

                If TextRSTs.Text = "" Then
                    TextRSTs.Text = "599"
                End If
                UserBBTerm.MYRST = TextRSTs.Text & " - " & TextNumber.Text & " - " & TextUtc.Text


        End Select

        ' The received report is defaulted the same way, so <HISRSQ> never expands to empty.
        If TextRSTr.Text = "" Then

            TextRSTr.Text = "599"

        End If

        UserBBTerm.HISRST = TextRSTr.Text
        ' Reset on every expansion, so only a macro containing <SAVE_QSO> leaves it True.
        varSaveQso = False

        riga = riga.Replace("<MYRSQ>", UserBBTerm.MYRST)
        riga = riga.Replace("<HISCALL>", UserBBTerm.CALLSIGN)
        ' An unknown operator name is sent as "OM", and the default also stays in UserBBTerm for
        ' later macros.
        If UserBBTerm.NAMEOM = "" Then
            UserBBTerm.NAMEOM = "OM"
        End If
        riga = riga.Replace("<HISNAME>", UserBBTerm.NAMEOM)
        riga = riga.Replace("<HISQTH>", UserBBTerm.ADDRESS)
        riga = riga.Replace("<GAGMGE>", UserBBTerm.Saluti)
        ' The UTC tag uses the current culture's date and time format with "z" appended.
        riga = riga.Replace("<UTC>", "Logged at : " & Now.ToUniversalTime & "z")
        riga = riga.Replace("<MYLOCATOR>", UserBBTerm.LOCATOR)
        riga = riga.Replace("<MYQTH>", UserBBTerm.CITY)
        riga = riga.Replace("<MYANTENNA>", UserBBTerm.MYANTENNA)
        riga = riga.Replace("<MYRIG>", UserBBTerm.MYRIG)
        riga = riga.Replace("<MYPOWER>", UserBBTerm.MYPOWER)
        riga = riga.Replace("<MYWEATHER>", UserBBTerm.MYWX)
        riga = riga.Replace("<HISRSQ>", UserBBTerm.HISRST)
        ' Control tags are removed so they never reach the TX window or the transmitted text.
        riga = riga.Replace("<TXON>", "")
        riga = riga.Replace("<TXOFF>", "")
        riga = riga.Replace("<AUTOTX>", "")
        riga = riga.Replace("<NOAUTOTX>", "")
        riga = riga.Replace("<CLEARTX>", "")
        riga = riga.Replace("<NOCLEARTX>", "")
        riga = riga.Replace("<AUTOREPEAT>", "")
        riga = riga.Replace("<AUTOCQ>", "")
        riga = riga.Replace("<AUTOREPEAT>", "")

        ' <SAVE_QSO> is both removed from the text and recorded in varSaveQso for the code that
        ' saves the QSO.
        If riga.Contains("<SAVE_QSO>") Then
            varSaveQso = True
            riga = riga.Replace("<SAVE_QSO>", "")
        End If

        ' The two-character sequence "/n" becomes a line break; for example "CQ/nCQ" gives two
        ' lines. Because Replace is case-sensitive, "/N" is left as it is.
        riga = riga.Replace("/n", vbCrLf)

        ' Trim also drops line breaks at either end, so a macro made only of tags returns "" and
        ' TX_Macro sends nothing.
        Return riga.Trim

    End Function

End Class
