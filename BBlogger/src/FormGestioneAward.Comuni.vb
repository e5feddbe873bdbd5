' Prepares the award-management form and brackets long operations on it. LoadModes fills the
' digital-mode checklist. BeginProcess shows the wait cursor, locks the form, replaces the grid
' control gAW with a new one for the current MyAward, resets the details list and detaches the
' maps tab. EndProcess unlocks the form, reveals the grid and restores the cursor. EndProcess must
' follow BeginProcess, since it uses the gAW that BeginProcess creates.
Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

#Region "Comuni"
    Private Sub LoadModes()
        CheckedDigiMode.Items.Add("AMTORFEC")
        CheckedDigiMode.Items.Add("ASCI")
        CheckedDigiMode.Items.Add("CHIP64")
        CheckedDigiMode.Items.Add("CHIP128")
        CheckedDigiMode.Items.Add("CLO")
        CheckedDigiMode.Items.Add("CONTESTI")
        CheckedDigiMode.Items.Add("DOMINO")
        CheckedDigiMode.Items.Add("DOMINOF")
        CheckedDigiMode.Items.Add("FMHELL")
        CheckedDigiMode.Items.Add("FSK31")
        CheckedDigiMode.Items.Add("FSK441")
        CheckedDigiMode.Items.Add("GMSK")
        CheckedDigiMode.Items.Add("GTOR")
        CheckedDigiMode.Items.Add("HELL")
        CheckedDigiMode.Items.Add("HELL80")
        CheckedDigiMode.Items.Add("HFSK")
        CheckedDigiMode.Items.Add("JT6M")
        CheckedDigiMode.Items.Add("JT9")
        CheckedDigiMode.Items.Add("JT44")
        CheckedDigiMode.Items.Add("JT65")
        CheckedDigiMode.Items.Add("JT65A")
        CheckedDigiMode.Items.Add("JT65B")
        CheckedDigiMode.Items.Add("JT65C")
        CheckedDigiMode.Items.Add("MFSK8")
        CheckedDigiMode.Items.Add("MFSK16")
        CheckedDigiMode.Items.Add("MFSK32")
        CheckedDigiMode.Items.Add("MFSK64")
        CheckedDigiMode.Items.Add("MT63")
        CheckedDigiMode.Items.Add("OLIVIA")
        CheckedDigiMode.Items.Add("OPERA")
        CheckedDigiMode.Items.Add("PAC2")
        CheckedDigiMode.Items.Add("PAC3")
        CheckedDigiMode.Items.Add("PKT")
        CheckedDigiMode.Items.Add("PAX")
        CheckedDigiMode.Items.Add("PAX2")
        CheckedDigiMode.Items.Add("PSK10")
        CheckedDigiMode.Items.Add("PSK31")
        CheckedDigiMode.Items.Add("PSK63")
        CheckedDigiMode.Items.Add("PSK63F")
        CheckedDigiMode.Items.Add("PSK125")
        CheckedDigiMode.Items.Add("PSKAM10")
        CheckedDigiMode.Items.Add("PSKAM31")
        CheckedDigiMode.Items.Add("PSKAM50")
        CheckedDigiMode.Items.Add("PSKFEC31")
        CheckedDigiMode.Items.Add("PSKHELL")
        CheckedDigiMode.Items.Add("Q15")
        CheckedDigiMode.Items.Add("QPSK31")
        CheckedDigiMode.Items.Add("QPSK63")
        CheckedDigiMode.Items.Add("QPSK125")
        CheckedDigiMode.Items.Add("ROS")
        CheckedDigiMode.Items.Add("RTTYM")
        CheckedDigiMode.Items.Add("THOR")
        CheckedDigiMode.Items.Add("THRB")
        CheckedDigiMode.Items.Add("TOR")
        CheckedDigiMode.Items.Add("WSPR")
        CheckedDigiMode.Items.Add("VOI")
        ' Custom modes are appended after the built-in list with no duplicate check, so a custom
        ' name equal to a built-in one appears twice.
        For Each s As String In VistaLogOM.CustomModes
            CheckedDigiMode.Items.Add(s)
        Next
        ' Sorting is switched on after every item is added, so the checklist ends up alphabetical
        ' no matter which source each mode came from.
        CheckedDigiMode.Sorted = True
    End Sub
    Private Sub BeginProcess()
        Me.Cursor = Cursors.WaitCursor
        BloccaForm()
        TabLista.Controls.Clear()
        LblInformation.Text = ""
        ' The previous grid is disposed before being replaced. The Nothing test covers the first
        ' call, when no grid exists yet.
        If Not gAW Is Nothing Then gAW.Dispose()
        gAW = New UCgriglia(MyAward, "")
        With gAW.GridAward
            .Columns.Clear()
            .Rows.Clear()
            ' The grid stays hidden until EndProcess sets Visible back to True.
            .Visible = False
        End With
        TabLista.Controls.Add(gAW)
        gAW.Dock = DockStyle.Fill
        TabLista.Controls.Add(gAW)
        gAW.Dock = DockStyle.Fill
        With ListDetails
            .View = View.Details
            .LabelEdit = False
            .AllowColumnReorder = True
            .CheckBoxes = False
            .FullRowSelect = True
            .GridLines = True
            .Clear()
        End With
        ' The maps tab is detached and emptied, and it stays off the TabControl until other code
        ' adds it back.
        TabControl1.TabPages.Remove(TabMaps)
        TabMaps.Controls.Clear()
        ' FlowAward keeps its controls only for the DXCC_STATUS award type and is cleared for all
        ' others.
        If MyAward <> ClassAward.tipoAward.DXCC_STATUS Then FlowAward.Controls.Clear()
    End Sub
    Private Sub EndProcess()
        SbloccaForm()
        gAW.GridAward.Visible = True
        Me.Cursor = Cursors.Default
    End Sub

#End Region


End Class
