' Lets the user choose which log columns are shown and in what order. The choice is stored as a
' comma-separated list of "NAME(1)" or "NAME(0)" entries under MainConfiguration/ColumnsDefault in
' the BBlogger ini file. On load, the list is read (or a default is used), and any known column
' missing from it is appended unchecked. Each entry then fills the CheckColumns checked list. Up
' and Down move the selected entry while keeping its check state, and OK writes the list back in
' its displayed order and asks BBL to reload the log when MyLogger exists.
Imports System.Windows.Forms

Public Class FormLogColumns


    ''' <summary>
    ''' Escape closes the form the same way Btnannulla does, so nothing is written to the ini file.
    ''' </summary>
    Private Sub FormKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'Se premuto il tasto di ESC si chiude il form
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the setting from the list's current order and check states, so any reordering done
    ''' with Up and Down is what gets saved.
    ''' </summary>
    Private Sub BtnOk_Click(sender As System.Object, e As System.EventArgs) Handles BtnOk.Click
        Dim Campi As String = String.Empty
        Dim Cnt As Short, nVoci As Short

        Me.Visible = False

        'Costruisce la stringa delle selezioni
        nVoci = CheckColumns.Items.Count - 1
        For Cnt = 0 To nVoci
            If CheckColumns.GetItemChecked(Cnt) Then
                Campi = Campi & CheckColumns.Items.Item(Cnt).ToString & "(1),"
            Else
                Campi = Campi & CheckColumns.Items.Item(Cnt).ToString & "(0),"
            End If
        Next
        ' Every entry is written with a trailing comma, so the last character is dropped: A
        ' checked and B unchecked gives "A(1),B(0)," and then "A(1),B(0)".
        Campi = Campi.Remove(Campi.Length - 1, 1) 'toglie ultima virgola

        'scrive il file
        ScriviFileIniBBlogger("MainConfiguration", "ColumnsDefault", Campi)

        'Ricarica la lista del Log
        If MyLogger IsNot Nothing Then BBL.RicaricaLog()

        Me.Close()
    End Sub

    Private Sub FormLogColumns_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim Campi As String
        Dim Cnt As Short
        Dim Vett() As String
        Dim Campo As String
        Dim Selected As Boolean

        'Assegnazione delle risorse al pannello
        Me.Btnannulla.Text = BBL.GetResource("Btnannulla")
        Me.Text = BBL.GetResource("String103")

        'Legge il file e aggiunge i campi al listcontrol
        Campi = LeggeFileIniBBLogger("MainConfiguration", "ColumnsDefault")
        ' An empty setting gets the full default layout. Otherwise, a saved string from before a
        ' column existed has that column appended as unchecked, so it shows at the end of the list
        ' without changing the user's earlier choices.
        If Campi = String.Empty Then
            'setta i campi di default
            Campi = "DATAUTC(1),CALLSIGN(1),MODO(1),BANDA(1),WAC(1),WAZ(1),WPX(1),ITU(1),DXCC(1),"
            Campi = Campi & "QSLs(1),QSLr(1),RSTr(1),RSTs(1),NAMEOM(1),QTH(1),COMMENT(1),QSL_MANAGER(1),"
            Campi = Campi & "LOCATOR(1),FREQ(1),PWR(1),US-COUNTY(0),US-STATE(0),eQSLs(0),eQSLr(0),"
            Campi = Campi & "LoTwQSLs(0),LoTwQSLr(0),MYLOCATOR(0),OPERATOR(0)"
        Else
            'aggiorna la stringa alle nuove release
            If Not Campi.Contains("QSL_MANAGER") Then Campi = Campi & ",QSL_MANAGER(0)"
            If Not Campi.Contains("LOCATOR") Then Campi = Campi & ",LOCATOR(0)"
            If Not Campi.Contains("PROP") Then Campi = Campi & ",PROP(0)"
            If Not Campi.Contains("QRB") Then Campi = Campi & ",QRB(0)"
            If Not Campi.Contains("FREQ") Then Campi = Campi & ",FREQ(0)"
            If Not Campi.Contains("SATNAME") Then Campi = Campi & ",SATNAME(0)"
            If Not Campi.Contains("SATMODE") Then Campi = Campi & ",SATMODE(0)"
            If Not Campi.Contains("PWR") Then Campi = Campi & ",PWR(0)"
            If Not Campi.Contains("US-COUNTY") Then Campi = Campi & ",US-COUNTY(0)"
            If Not Campi.Contains("US-STATE") Then Campi = Campi & ",US-STATE(0)"
            If Not Campi.Contains("eQSLs") Then Campi = Campi & ",eQSLs(0)"
            If Not Campi.Contains("eQSLr") Then Campi = Campi & ",eQSLr(0)"
            If Not Campi.Contains("LoTwQSLs") Then Campi = Campi & ",LoTwQSLs(0)"
            If Not Campi.Contains("LoTwQSLr") Then Campi = Campi & ",LoTwQSLr(0)"
            If Not Campi.Contains("MYLOCATOR") Then Campi = Campi & ",MYLOCATOR(0)"
            If Not Campi.Contains("OPERATOR") Then Campi = Campi & ",OPERATOR(0)"
        End If

        'Stacca i singoli campi
        Vett = Campi.Split(","c)
        Campo = String.Empty
        Selected = False
        ' The column name is the text before "(", and Val reads the number after it, stopping at
        ' ")". So "FREQ(1)" adds FREQ checked and "PWR(0)" adds PWR unchecked. Each entry needs a
        ' "(" for Substring to find it.
        For Cnt = 0 To Vett.Length - 1
            'estrae il nome della colonna
            Campo = Vett(Cnt).Substring(0, Vett(Cnt).IndexOf("("))
            'Stabilisce lo stato di selezione
            Selected = (Val(Vett(Cnt).Substring(Vett(Cnt).IndexOf("(") + 1)) <> 0)
            'Aggiunge la voce alla lista con lo stato corretto
            CheckColumns.Items.Add(Campo, Selected)
            Campo = String.Empty
            Selected = False
        Next
        ' Starts with the first row selected so that Up and Down have an entry to move.
        CheckColumns.SetSelected(0, True)
    End Sub

    ''' <summary>
    ''' Closes without writing anything, so the saved layout stays as it was.
    ''' </summary>
    Private Sub Btnannulla_Click(sender As System.Object, e As System.EventArgs) Handles Btnannulla.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Moves the selected entry one place higher by removing it by its text and inserting it again.
    ''' Items.Remove drops the first item equal to that text, and the top entry is left in place.
    ''' Any exception is ignored and the list stays as it is.
    ''' </summary>
    Private Sub BtnUp_Click(sender As System.Object, e As System.EventArgs) Handles BtnUp.Click

        Try
            With CheckColumns
                If .SelectedIndex > 0 Then
                    Dim selectedIndex As Integer = .SelectedIndex
                    Dim selectedText As String = .Items.Item(.SelectedIndex).ToString
                    ' The check state is read before removal because the reinserted item would
                    ' otherwise come back unchecked.
                    Dim selectedState As CheckState = .GetItemCheckState(selectedIndex)
                    .Items.Remove(selectedText)
                    .Items.Insert(selectedIndex - 1, selectedText)
                    .SelectedIndex = selectedIndex - 1
                    ' A moved column keeps the check state it had before the move.
                    .SetItemCheckState(.SelectedIndex, selectedState)
                End If
            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Mirrors BtnUp_Click, moving the entry one place lower with its check state kept. The last
    ''' entry is left in place.
    ''' </summary>
    Private Sub BtnDown_Click(sender As System.Object, e As System.EventArgs) Handles BtnDown.Click

        Try
            With CheckColumns
                If .SelectedIndex < .Items.Count - 1 Then
                    Dim selectedIndex As Integer = .SelectedIndex
                    Dim selectedText As String = .Items.Item(.SelectedIndex).ToString
                    Dim selectedState As CheckState = .GetItemCheckState(selectedIndex)
                    .Items.Remove(selectedText)
                    .Items.Insert(selectedIndex + 1, selectedText)
                    .SelectedIndex = selectedIndex + 1
                    .SetItemCheckState(.SelectedIndex, selectedState)
                End If
            End With
        Catch ex As Exception

        End Try

    End Sub
End Class
