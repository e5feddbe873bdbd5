''' <summary>
''' Edits one numbered macro stored in the BBTerm ini file. The caller sets id before the form
''' loads, and Load then reads the TEXT and HEADER values of section "MACRO" plus id. Load turns the
''' stored option tags into checkbox states and strips them from the editable text. BtnOk_Click
''' rebuilds the text, appends one tag per checkbox, writes both values back and closes. A list of
''' placeholder tags is filled on load, and double-clicking a row pastes its tag into the macro text
''' at the caret.
''' </summary>
Public Class FormMacro
    ' VARIABILI
    Public id As Integer
    '=============================================================
    ' FORM CLOSING
    '=============================================================
    Private Sub FormMacro_FormClosing(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' id is reset on every close, including Escape and OK, so reopening the same instance
        ' reads section MACRO0 unless the caller sets id again.
        id = 0

    End Sub
    '=============================================================
    ' FORM LOAD
    '=============================================================
    Private Sub FormMacro_Load(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles MyBase.Load

        Dim mytext As String
        Dim myIniKey As String

        ' For example, id = 3 gives the section name "MACRO3", the same name BtnOk_Click writes
        ' to.
        myIniKey = "MACRO" & CStr(id)

        ' Line breaks are stored as the literal "/n" so the value stays on one ini line;
        ' BtnOk_Click does the reverse. Any "/n" the user typed as text also comes back as a line
        ' break.
        mytext = LeggeFileIniBBTerm(myIniKey, "TEXT").Replace("/n", vbCrLf)
        TextHeader.Text = LeggeFileIniBBTerm(myIniKey, "HEADER")

        ' When neither tag is present, the checkbox keeps its designer state. If both are present,
        ' <TXON> wins and the box is cleared, so CheckStop checked means TX off.
        If mytext.Contains("<TXON>") Or mytext.Contains("<TXOFF>") Then
            If mytext.Contains("<TXON>") Then
                CheckStop.Checked = False
            Else
                CheckStop.Checked = True
            End If
        End If

        If mytext.Contains("<AUTOTX>") Or mytext.Contains("<NOAUTOTX>") Then
            If mytext.Contains("<AUTOTX>") Then
                CheckAutoTx.Checked = True
            Else
                CheckAutoTx.Checked = False
            End If
        End If

        If mytext.Contains("<CLEARTX>") Or mytext.Contains("<NOCLEARTX>") Then
            If mytext.Contains("<CLEARTX>") Then
                CheckClearTx.Checked = True
            Else
                CheckClearTx.Checked = False
            End If
        End If

        ' <AUTOCQ> is shown and saved as <AUTOREPEAT>, the tag that the command list offers.
        mytext = mytext.Replace("<AUTOCQ>", "<AUTOREPEAT>")
        ' Option tags are removed with the padding BtnOk_Click put around them (the ini read drops
        ' the last tag's trailing space), so they are not edited as text; BtnOk_Click appends them
        ' again from the checkboxes.
        mytext = mytext.Replace(" <TXON> ", "").Replace(" <TXON>", "").Replace("<TXON>", "")
        mytext = mytext.Replace(" <TXOFF> ", "").Replace(" <TXOFF>", "").Replace("<TXOFF>", "")
        mytext = mytext.Replace(" <AUTOTX> ", "").Replace(" <AUTOTX>", "").Replace("<AUTOTX>", "")
        mytext = mytext.Replace(" <NOAUTOTX> ", "").Replace(" <NOAUTOTX>", "").Replace("<NOAUTOTX>", "")
        mytext = mytext.Replace(" <CLEARTX> ", "").Replace(" <CLEARTX>", "").Replace("<CLEARTX>", "")
        mytext = mytext.Replace(" <NOCLEARTX> ", "").Replace(" <NOCLEARTX>", "").Replace("<NOCLEARTX>", "")

        TextMacro.Text = mytext

        Me.TopMost = True
        LoadListcommand()

    End Sub
    '=============================================================
    ' FORM KEY DOWN
    '=============================================================
    Private Sub FormKeyDown(ByVal sender As System.Object, _
                            ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape closes without writing anything to the ini file.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If

    End Sub
    '=============================================================
    ' BTN OK
    '=============================================================
    Private Sub BtnOk_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles BtnOk.Click

        Dim myIniKey As String
        Dim myText As String

        myIniKey = "MACRO" & CStr(id)

        ' Converts line breaks to "/n" before the tags are added, so the tags always sit on the
        ' single stored line.
        myText = TextMacro.Text.Replace(vbCrLf, "/n")

        ' Each of the three pairs appends exactly one tag, so every saved macro records all three
        ' settings. For example, text "CQ" with Stop unchecked, AutoTx checked and ClearTx
        ' unchecked saves as "CQ <TXON>  <AUTOTX>  <NOCLEARTX> ".
        If CheckStop.Checked = False Then
            myText = myText + " <TXON> "
        Else
            myText = myText + " <TXOFF> "
        End If

        If CheckAutoTx.Checked = True Then
            myText = myText + " <AUTOTX> "
        Else
            myText = myText + " <NOAUTOTX> "
        End If

        If CheckClearTx.Checked = True Then
            myText = myText + " <CLEARTX> "
        Else
            myText = myText + " <NOCLEARTX> "
        End If

        ' The header is saved unchanged, without the "/n" conversion.
        ScriviFileIniBBTerm(myIniKey, "TEXT", myText)
        ScriviFileIniBBTerm(myIniKey, "HEADER", TextHeader.Text)
        Me.Close()

    End Sub
    '=============================================================
    ' Load List Command
    '=============================================================
    Private Sub LoadListcommand()
        ' Sets a detail view with full-row selection and adds seventeen rows. Each row pairs a
        ' readable description with the tag that the double-click handler inserts.
        Dim item As ListViewItem

        With ListCommands
            .View = View.Details
            .LabelEdit = False
            .AllowColumnReorder = True
            .CheckBoxes = False
            .FullRowSelect = True
            .GridLines = True
        End With

        item = New ListViewItem("My Callsign")
        item.SubItems.Add("<MYCALL>")
        ListCommands.Items.Add(item)
        item = New ListViewItem("My Name")
        item.SubItems.Add("<MYNAME>")
        ListCommands.Items.Add(item)
        item = New ListViewItem("My RSQ")
        item.SubItems.Add("<MYRSQ>")
        ListCommands.Items.Add(item)
        item = New ListViewItem("His Callsign")
        item.SubItems.Add("<HISCALL>")
        ListCommands.Items.Add(item)
        item = New ListViewItem("His Name")
        item.SubItems.Add("<HISNAME>")
        ListCommands.Items.Add(item)
        item = New ListViewItem("His QTH")
        item.SubItems.Add("<HISQTH>")
        ListCommands.Items.Add(item)
        item = New ListViewItem("His RSQ")
        item.SubItems.Add("<HISRSQ>")
        ListCommands.Items.Add(item)
        item = New ListViewItem("GA/GM/GE")
        item.SubItems.Add("<GAGMGE>")
        ListCommands.Items.Add(item)
        item = New ListViewItem("Logged UTC")
        item.SubItems.Add("<UTC>")
        ListCommands.Items.Add(item)
        item = New ListViewItem("My Locator")
        item.SubItems.Add("<MYLOCATOR>")
        ListCommands.Items.Add(item)
        item = New ListViewItem("My QTH")
        item.SubItems.Add("<MYQTH>")
        ListCommands.Items.Add(item)
        item = New ListViewItem("My Antenna")
        item.SubItems.Add("<MYANTENNA>")
        ListCommands.Items.Add(item)
        item = New ListViewItem("My RIG")
        item.SubItems.Add("<MYRIG>")
        ListCommands.Items.Add(item)
        item = New ListViewItem("My Power")
        item.SubItems.Add("<MYPOWER>")
        ListCommands.Items.Add(item)
        item = New ListViewItem("My Weather")
        item.SubItems.Add("<MYWEATHER>")
        ListCommands.Items.Add(item)
        item = New ListViewItem("Repeat Macro")
        item.SubItems.Add("<AUTOREPEAT>")
        ListCommands.Items.Add(item)
        item = New ListViewItem("SAVE QSO")
        item.SubItems.Add("<SAVE_QSO>")
        ListCommands.Items.Add(item)

        ' The columns are added after the items. Width -2 is the WinForms value that auto-sizes a
        ' column, and here it lets the last column fit the remaining space.
        With ListCommands
            .Columns.Add("Description", 100, HorizontalAlignment.Left)
            .Columns.Add("Key Tag", -2, HorizontalAlignment.Left)

        End With

    End Sub

    Private Sub ListCommands_DoubleClick(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles ListCommands.DoubleClick

        Dim command As String

        ' Reads the Key Tag column (SubItems(1)) of the first selected row, which relies on a row
        ' being selected when the double-click fires.
        command = ListCommands.SelectedItems.Item(0).SubItems(1).Text
        ' Paste replaces any selected text in TextMacro, or inserts at the caret when nothing is
        ' selected.
        TextMacro.Paste(command)

    End Sub

End Class
