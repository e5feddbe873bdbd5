Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' Form per l'editor del filtro Frequenza/Modi.
''' </summary>
Public Class FormFilterFrMode


    ' Lista del binding per la DataGridView.
    Private _bandRules As New BindingList(Of FrequencyBandRule)

    ' Percorso fisso del file delle regole.
    Private ReadOnly _filePath As String = Path.Combine(Application.StartupPath, "FilterFrMode.xml")

    Private _isDirty As Boolean = False

    ''' <summary>
    ''' Gestisce il caricamento iniziale del form.
    ''' </summary>
    Private Sub FormFilterFrMode_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Configura la DataGridView.
        ConfigureDataGridView()
        ' Associa la lista alla griglia.
        dgvRegole.DataSource = _bandRules

        ' Carica le regole dal file.
        LoadRulesFromFile(_filePath)

        ' Aggiorna lo stato iniziale dei pulsanti.
        UpdateButtonsState()

        ' Imposta lo stato iniziale "pulito" dopo il caricamento.
        _isDirty = False
        ' The flag is forced False just above, so change events raised while binding and filling
        ' the grid are not counted as edits. This also clears the True set when defaults replace a
        ' missing file.
        LoadLanguage()
    End Sub

    ''' <summary>
    ''' Column headers take their text from the same resources in ConfigureDataGridView. The mode
    ''' checkbox labels keep their fixed text.
    ''' </summary>
    Private Sub LoadLanguage()
        btnAggiorna.Text = BBL.GetResource("UpdateAggiorna")
        btnAggiungi.Text = BBL.GetResource("Aggiungi")
        btnElimina.Text = BBL.GetResource("Rimuovi")
        btnChiudi.Text = BBL.GetResource("UpdateChiudi")
        lblFreqInizio.Text = BBL.GetResource("FreqInizio")
        lblFreqFine.Text = BBL.GetResource("FreqFine")
        grpModi.Text = BBL.GetResource("ModiConsentiti")
        Text = BBL.GetResource("FMEditorFreqModi")
        btnRipristinaDefault.Text = BBL.GetResource("FMRestoreDefault")
    End Sub

    ''' <summary>
    ''' Gestisce l'evento di chiusura del form per avvisare l'utente di eventuali modifiche.
    ''' </summary>
    Private Sub FormFilterFrMode_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Clicking Yes saves and lets the form close. If the save fails, its error is shown and
        ' the close is cancelled.
        If _isDirty Then
            ' C'è stato un cambiamento, chiedi all'utente cosa fare.
            Dim result As DialogResult = MessageBox.Show(
            BBL.GetResource("SalvareRegole"),
            BBL.GetResource("StrSalvare"),
            MessageBoxButtons.YesNoCancel,
            MessageBoxIcon.Question)

            Select Case result
                Case DialogResult.Yes
                    ' L'utente vuole salvare.
                    SaveRulesToFile(_filePath)
                    If _isDirty Then e.Cancel = True
                Case DialogResult.No
                    ' L'utente non vuole salvare, il form si chiude normalmente.
                Case DialogResult.Cancel
                    ' L'utente ha cambiato idea, non chiudere il form.
                    e.Cancel = True
            End Select
        End If
    End Sub
#Region "Metodi di Gestione"

    ''' <summary>
    ''' Imposta le colonne della DataGridView per mappare le proprietà della classe FrequencyBandRule.
    ''' </summary>
    Private Sub ConfigureDataGridView()
        ' This must run before DataSource is assigned in Load. Otherwise the grid generates its
        ' own columns for every public property.
        dgvRegole.AutoGenerateColumns = False
        dgvRegole.Columns.Clear()
        dgvRegole.AllowUserToAddRows = False
        dgvRegole.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvRegole.MultiSelect = False

        ' Colonna Frequenza Inizio
        Dim colFreqInizio As New DataGridViewTextBoxColumn With {
            .DataPropertyName = NameOf(FrequencyBandRule.StartFrequency),
            .HeaderText = BBL.GetResource("FreqInizio") & " (MHz)",
            .Name = "colFreqInizio",
            .Width = 80
        }
        ' F4 shows four decimals in MHz, so 14.07 appears as 14.0700, a resolution of 100 Hz.
        colFreqInizio.DefaultCellStyle.Format = "F4"
        dgvRegole.Columns.Add(colFreqInizio)

        ' Colonna Frequenza Fine
        Dim colFreqFine As New DataGridViewTextBoxColumn With {
            .DataPropertyName = NameOf(FrequencyBandRule.EndFrequency),
            .HeaderText = BBL.GetResource("FreqFine") & " (MHz)",
            .Name = "colFreqFine",
            .Width = 80
        }
        colFreqFine.DefaultCellStyle.Format = "F4"
        dgvRegole.Columns.Add(colFreqFine)

        ' Colonne per i Modi Consentiti
        dgvRegole.Columns.Add(New DataGridViewCheckBoxColumn With {.DataPropertyName = NameOf(FrequencyBandRule.AllowPhone), .HeaderText = "PHONE", .Name = "colFonia", .Width = 50})
        dgvRegole.Columns.Add(New DataGridViewCheckBoxColumn With {.DataPropertyName = NameOf(FrequencyBandRule.AllowDigiRtty), .HeaderText = "RTTY", .Name = "colDigiRtty", .Width = 70})
        dgvRegole.Columns.Add(New DataGridViewCheckBoxColumn With {.DataPropertyName = NameOf(FrequencyBandRule.AllowCw), .HeaderText = "CW", .Name = "colCw", .Width = 50})
        dgvRegole.Columns.Add(New DataGridViewCheckBoxColumn With {.DataPropertyName = NameOf(FrequencyBandRule.AllowFt), .HeaderText = "DIGI", .Name = "colFt", .Width = 60})

        ' Fill mode stretches the columns across the grid's width.
        dgvRegole.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
    End Sub

    ''' <summary>
    ''' Abilita o disabilita i pulsanti Aggiorna ed Elimina in base alla presenza di una riga selezionata.
    ''' </summary>
    Private Sub UpdateButtonsState()
        ' Update and Remove need a selected row. Add works with no selection.
        Dim isSelected = dgvRegole.SelectedRows.Count > 0
        btnAggiorna.Enabled = isSelected
        btnElimina.Enabled = isSelected
    End Sub

    ''' <summary>
    ''' Popola i campi di editing quando la selezione nella griglia cambia.
    ''' </summary>
    Private Sub dgvRegole_SelectionChanged(sender As Object, e As EventArgs) Handles dgvRegole.SelectionChanged
        If dgvRegole.SelectedRows.Count > 0 Then
            Dim selectedRule = TryCast(dgvRegole.SelectedRows(0).DataBoundItem, FrequencyBandRule)
            If selectedRule IsNot Nothing Then
                PopulateEditFields(selectedRule)
            End If
        Else
            ClearEditFields()
        End If
        UpdateButtonsState()
    End Sub

    ''' <summary>
    ''' Copia i dati dalla regola selezionata nei controlli di editing.
    ''' </summary>
    Private Sub PopulateEditFields(rule As FrequencyBandRule)
        ' Rimuove temporaneamente gli event handler
        RemoveHandler txtFreqInizio.TextChanged, AddressOf EditField_Changed
        RemoveHandler txtFreqFine.TextChanged, AddressOf EditField_Changed
        RemoveHandler chkFonia.CheckedChanged, AddressOf EditField_Changed
        RemoveHandler chkDigiRtty.CheckedChanged, AddressOf EditField_Changed
        RemoveHandler chkCw.CheckedChanged, AddressOf EditField_Changed
        RemoveHandler chkFt.CheckedChanged, AddressOf EditField_Changed

        ' The handlers were detached above, so showing a selected rule in the fields does not mark
        ' the list as changed.
        txtFreqInizio.Text = rule.StartFrequency.ToString("F4")
        txtFreqFine.Text = rule.EndFrequency.ToString("F4")
        chkFonia.Checked = rule.AllowPhone
        chkDigiRtty.Checked = rule.AllowDigiRtty
        chkCw.Checked = rule.AllowCw
        chkFt.Checked = rule.AllowFt

        ' Riconnette gli event handler
        AddHandler txtFreqInizio.TextChanged, AddressOf EditField_Changed
        AddHandler txtFreqFine.TextChanged, AddressOf EditField_Changed
        AddHandler chkFonia.CheckedChanged, AddressOf EditField_Changed
        AddHandler chkDigiRtty.CheckedChanged, AddressOf EditField_Changed
        AddHandler chkCw.CheckedChanged, AddressOf EditField_Changed
        AddHandler chkFt.CheckedChanged, AddressOf EditField_Changed
    End Sub

    ''' <summary>
    ''' Svuota i campi di editing.
    ''' </summary>
    Private Sub ClearEditFields()
        ' The handlers stay attached here, so clearing fields that hold values raises the change
        ' events and sets _isDirty.
        txtFreqInizio.Clear()
        txtFreqFine.Clear()
        chkFonia.Checked = False
        chkDigiRtty.Checked = False
        chkCw.Checked = False
        chkFt.Checked = False
    End Sub

    ''' <summary>
    ''' Valida i dati inseriti nei controlli prima di creare o aggiornare una regola.
    ''' </summary>
    Private Function ValidateInput(ByRef startFreq As Single, ByRef endFreq As Single) As Boolean
        ' Parsing reads a comma or a point as the decimal separator, so the F4 text written by
        ' PopulateEditFields in the current culture is read back the same.
        If Not Single.TryParse(txtFreqInizio.Text.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture, startFreq) Then
            MessageBox.Show(BBL.GetResource("FMFreqInizioNonValida"), BBL.GetResource("WsjtxErrore"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtFreqInizio.Focus()
            Return False
        End If
        If Not Single.TryParse(txtFreqFine.Text.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture, endFreq) Then
            MessageBox.Show(BBL.GetResource("FMFreqFineNonValida"), BBL.GetResource("WsjtxErrore"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtFreqFine.Focus()
            Return False
        End If
        ' Only a start strictly above the end is rejected. A zero-width range such as 14.070 -
        ' 14.070 is accepted.
        If startFreq > endFreq Then
            MessageBox.Show(BBL.GetResource("FMFreqInizioMagFine"), BBL.GetResource("WsjtxErrore"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtFreqInizio.Focus()
            Return False
        End If
        ' At least one mode is required. A rule with no mode allowed is never created or updated.
        If Not chkFonia.Checked AndAlso Not chkDigiRtty.Checked AndAlso Not chkCw.Checked AndAlso Not chkFt.Checked Then
            MessageBox.Show(BBL.GetResource("FMNoModo"), BBL.GetResource("WsjtxErrore"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            chkFonia.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Imposta lo stato "dirty" quando un campo nei controlli di editing è modificato.
    ''' </summary>
    Private Sub EditField_Changed(sender As Object, e As EventArgs) Handles txtFreqInizio.TextChanged, txtFreqFine.TextChanged, chkFt.CheckedChanged, chkCw.CheckedChanged, chkDigiRtty.CheckedChanged, chkFonia.CheckedChanged
        ' Typing in the fields sets the flag even before Add or Update is pressed.
        _isDirty = True
    End Sub

#End Region

#Region "Azioni Utente"

    ''' <summary>
    ''' Gestisce l'aggiunta di una nuova regola alla fine della lista.
    ''' </summary>
    Private Sub btnAggiungi_Click(sender As Object, e As EventArgs) Handles btnAggiungi.Click
        Dim startFreq As Single
        Dim endFreq As Single

        If ValidateInput(startFreq, endFreq) Then
            ' 1. Crea la nuova regola.
            Dim newRule As New FrequencyBandRule(startFreq, endFreq, chkFonia.Checked, chkDigiRtty.Checked, chkCw.Checked, chkFt.Checked)

            ' 2. Aggiungi la regola a BindingList
            _bandRules.Add(newRule)

            ' 3. Ordina la lista.
            SortRules()

            ' 4. Trova la posizione della regola appena aggiunta.
            Dim newIndex As Integer = _bandRules.IndexOf(newRule)
            ' The list was re-sorted, so the new rule's row is found again by position instead of
            ' being assumed last.
            If newIndex <> -1 Then
                dgvRegole.ClearSelection()
                ' Assicurati che l'indice sia visibile prima di selezionarlo.
                If newIndex < dgvRegole.RowCount Then
                    dgvRegole.Rows(newIndex).Selected = True

                    ' Setting CurrentCell also moves the grid's focus row, so keyboard navigation
                    ' starts from the new rule.
                    If dgvRegole.ColumnCount > 0 Then dgvRegole.CurrentCell = dgvRegole.Rows(newIndex).Cells(0)
                    dgvRegole.FirstDisplayedScrollingRowIndex = newIndex
                End If
            End If

            ' Pulisce i campi di editing.
            ClearEditFields()

            ' Imposta lo stato "sporco"
            _isDirty = True
        End If
    End Sub

    ''' <summary>
    ''' Gestisce l'aggiornamento di una regola esistente.
    ''' </summary>
    Private Sub btnAggiorna_Click(sender As Object, e As EventArgs) Handles btnAggiorna.Click
        Dim startFreq As Single
        Dim endFreq As Single

        ' The button is enabled only with a selected row, but the selection is checked again
        ' because the click can come from code or keyboard.
        If dgvRegole.SelectedRows.Count > 0 Then
            Dim selectedRule = TryCast(dgvRegole.SelectedRows(0).DataBoundItem, FrequencyBandRule)

            If selectedRule IsNot Nothing AndAlso ValidateInput(startFreq, endFreq) Then
                ' 1. Aggiorna le proprietà della regola esistente 
                selectedRule.StartFrequency = startFreq
                selectedRule.EndFrequency = endFreq
                selectedRule.AllowPhone = chkFonia.Checked
                selectedRule.AllowDigiRtty = chkDigiRtty.Checked
                selectedRule.AllowCw = chkCw.Checked
                selectedRule.AllowFt = chkFt.Checked

                ' 2. Ordina la lista per mantenere la coerenza.
                SortRules() ' Questo ordinerà e aggiornerà DataSource

                ' 3. Trova la posizione della regola aggiornata.
                Dim updatedIndex As Integer = _bandRules.IndexOf(selectedRule)

                If updatedIndex <> -1 Then
                    ' Pulisce e imposta la selezione
                    dgvRegole.ClearSelection()
                    dgvRegole.Rows(updatedIndex).Selected = True

                    dgvRegole.FirstDisplayedScrollingRowIndex = updatedIndex

                End If

                ' Imposta lo stato "sporco".
                _isDirty = True

            End If
        End If
    End Sub

    ''' <summary>
    ''' Gestisce l'eliminazione di una regola.
    ''' </summary>
    Private Sub btnElimina_Click(sender As Object, e As EventArgs) Handles btnElimina.Click
        If dgvRegole.SelectedRows.Count > 0 Then
            Dim selectedRule = TryCast(dgvRegole.SelectedRows(0).DataBoundItem, FrequencyBandRule)
            If selectedRule IsNot Nothing Then
                ' The prompt shows three decimals, so a start of 14.0700 in the grid reads 14.070
                ' here.
                Dim result = MessageBox.Show(BBL.GetResource("FMEliminaRegola") & String.Format("{0:F3} - {1:F3} MHz?", selectedRule.StartFrequency, selectedRule.EndFrequency),
                                             BBL.GetResource("FMConfermaElimina"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                If result = DialogResult.Yes Then
                    ' Removing from the BindingList removes the grid row without any re-sorting,
                    ' because the remaining order is unchanged.
                    _bandRules.Remove(selectedRule)
                    ClearEditFields()
                    _isDirty = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gestisce la chiusura del form.
    ''' </summary>
    Private Sub btnChiudi_Click(sender As Object, e As EventArgs) Handles btnChiudi.Click
        ' Close goes through FormClosing, so the unsaved-changes prompt also applies to this
        ' button and to Esc through CancelButton.
        Me.Close()
    End Sub

#End Region

#Region "Gestione File e Ordinamento"

    ''' <summary>
    ''' Ordina la BindingList e aggiorna la DataGridView.
    ''' </summary>
    Private Sub SortRules()
        ' 1. Rimuovi temporaneamente il DataSource
        dgvRegole.DataSource = Nothing

        ' 2. Crea una lista ordinata
        Dim sortedList = (From r In _bandRules Order By r.StartFrequency).ToList()

        ' 3. Svuota e riempi _bandRules
        _bandRules.Clear()
        For Each rule In sortedList
            _bandRules.Add(rule)
        Next

        ' 4. Riassegna il DataSource
        dgvRegole.DataSource = _bandRules

        ' 5. Aggiorna la vista
        dgvRegole.Refresh()
    End Sub

    ''' <summary>
    ''' Carica le regole da un file XML.
    ''' </summary>
    Private Sub LoadRulesFromFile(filename As String)
        If Not File.Exists(filename) Then
            MessageBox.Show(BBL.GetResource("FMFileNonTrovato"), BBL.GetResource("WsjtxAttenzione"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' The defaults are shown but not written. The file is created only when the close
            ' prompt saves.
            PopulateDefaultRules() ' Popola con valori di default se il file non esiste
            _isDirty = True ' Imposta lo stato "dirty" dopo aver popolato i valori di default
            Return
        End If

        ' A read or parse error anywhere lands in the catch before the list is replaced, so the
        ' grid holds either the whole file or nothing.
        Dim serializer As New XmlSerializer(GetType(List(Of FrequencyBandRule)))
        Try
            Dim loadedRules As List(Of FrequencyBandRule)
            Using stream As New FileStream(filename, FileMode.Open, FileAccess.Read)
                Using reader As New StreamReader(stream)
                    loadedRules = CType(serializer.Deserialize(reader), List(Of FrequencyBandRule))
                    _bandRules.Clear()
                    For Each rule In loadedRules
                        _bandRules.Add(rule)
                    Next
                End Using
            End Using
            SortRules()
            _isDirty = False
        Catch ex As Exception
            MessageBox.Show(BBL.GetResource("FMErroreFile") & vbCrLf & String.Format("{0}", ex.Message) & vbCrLf & BBL.GetResource("FMPianoVuoto"), BBL.GetResource("WsjtxErrore"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The flag is cleared so that closing without edits does not overwrite the unreadable
            ' file with an empty list.
            _bandRules.Clear() ' Svuota la lista e parte con un foglio pulito.
            _isDirty = False ' Non c'è nulla da salvare.
        End Try
    End Sub

    ''' <summary>
    ''' Salva le regole in un file XML.
    ''' </summary>
    Private Sub SaveRulesToFile(filename As String)
        Dim serializer As New XmlSerializer(GetType(List(Of FrequencyBandRule)))
        Try
            ' The serializer is built for List(Of FrequencyBandRule), so the BindingList is copied
            ' into that type before serializing.
            Dim rulesList As New List(Of FrequencyBandRule)(_bandRules)
            ' FileMode.Create truncates an existing file, so the file holds only the current list.
            Using stream As New FileStream(filename, FileMode.Create, FileAccess.Write)
                Using writer As New StreamWriter(stream)
                    serializer.Serialize(writer, rulesList)
                End Using
            End Using
            ' The flag stays True when the save fails, so unsaved changes are still reported.
            _isDirty = False
        Catch ex As Exception
            MessageBox.Show(BBL.GetResource("FMErroreSalvaFile") & vbCrLf & String.Format("{0}", ex.Message), BBL.GetResource("WsjtxErrore"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Popola con valori di default
    ''' </summary>
    Private Sub PopulateDefaultRules()
        ' The order of the Add calls is irrelevant because the list is sorted at the end. For
        ' example, the 7.060 rule lands between 7.040 and 7.071.
        _bandRules.Clear()
        ' Arguments are start MHz, end MHz, then the phone, RTTY, CW and DIGI flags, in the same
        ' order btnAggiungi passes the checkboxes.
        _bandRules.Add(New FrequencyBandRule(1.800, 1.838, False, False, True, False))
        _bandRules.Add(New FrequencyBandRule(1.839, 1.843, False, True, False, True))
        _bandRules.Add(New FrequencyBandRule(1.844, 1.900, True, False, False, False))
        _bandRules.Add(New FrequencyBandRule(3.500, 3.572, False, False, True, False))
        _bandRules.Add(New FrequencyBandRule(3.568, 3.571, False, False, False, True))
        _bandRules.Add(New FrequencyBandRule(3.573, 3.620, False, True, False, True))
        _bandRules.Add(New FrequencyBandRule(3.630, 3.850, True, False, False, False))

        _bandRules.Add(New FrequencyBandRule(7.000, 7.0399, False, False, True, False))
        _bandRules.Add(New FrequencyBandRule(7.040, 7.059, False, True, False, True))
        _bandRules.Add(New FrequencyBandRule(7.071, 7.077, False, False, False, True))
        _bandRules.Add(New FrequencyBandRule(7.080, 7.083, False, False, False, True))
        _bandRules.Add(New FrequencyBandRule(7.060, 7.300, True, False, False, False))

        _bandRules.Add(New FrequencyBandRule(10.1, 10.14, False, False, True, False))
        _bandRules.Add(New FrequencyBandRule(10.131, 10.200, False, True, False, True))

        _bandRules.Add(New FrequencyBandRule(14.000, 14.069, False, False, True, False))
        _bandRules.Add(New FrequencyBandRule(14.070, 14.111, False, True, False, True))
        _bandRules.Add(New FrequencyBandRule(14.112, 14.350, True, False, False, False))

        _bandRules.Add(New FrequencyBandRule(18.068, 18.095, False, False, True, False))
        _bandRules.Add(New FrequencyBandRule(18.096, 18.110, False, True, False, True))
        _bandRules.Add(New FrequencyBandRule(18.111, 18.168, True, False, False, False))

        _bandRules.Add(New FrequencyBandRule(21.000, 21.069, False, False, True, False))
        _bandRules.Add(New FrequencyBandRule(21.070, 21.148, False, True, False, True))
        _bandRules.Add(New FrequencyBandRule(21.149, 21.450, True, False, False, False))

        _bandRules.Add(New FrequencyBandRule(24.890, 24.914, False, False, True, False))
        _bandRules.Add(New FrequencyBandRule(24.915, 24.929, False, True, False, True))
        _bandRules.Add(New FrequencyBandRule(24.930, 24.990, True, False, False, False))

        _bandRules.Add(New FrequencyBandRule(28.000, 28.069, False, False, True, False))
        _bandRules.Add(New FrequencyBandRule(28.070, 28.190, False, True, False, True))
        _bandRules.Add(New FrequencyBandRule(28.3, 29.7, True, False, False, False))

        _bandRules.Add(New FrequencyBandRule(50, 50.1, False, False, True, False))
        _bandRules.Add(New FrequencyBandRule(50.1, 50.6, True, False, False, False))
        _bandRules.Add(New FrequencyBandRule(50.249, 50.251, False, True, False, True))
        _bandRules.Add(New FrequencyBandRule(50.310, 50.326, False, False, False, True))
        _bandRules.Add(New FrequencyBandRule(50.6, 50.601, False, True, False, True))

        _bandRules.Add(New FrequencyBandRule(144.000, 144.1499, False, False, True, False))
        _bandRules.Add(New FrequencyBandRule(144.15, 144.4, True, False, False, False))
        _bandRules.Add(New FrequencyBandRule(144.147, 144.174, False, False, False, True))
        _bandRules.Add(New FrequencyBandRule(144.35, 144.37, False, False, False, True))

        SortRules()
    End Sub

    ''' <summary>Ripristina il piano frequenze ai valori di default.</summary>
    Private Sub btnRipristinaDefault_Click(sender As Object, e As EventArgs) Handles btnRipristinaDefault.Click
        Dim risp = MessageBox.Show(
            BBL.GetResource("FMRipristinaDefaultSiNo"),
            BBL.GetResource("FMRestoreDefault"),
            MessageBoxButtons.YesNo,
            MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)

        If risp = DialogResult.Yes Then
            Try
                ' The whole list is replaced, and nothing is written until the close prompt saves.
                PopulateDefaultRules()      ' usa lo stesso metodo del caricamento iniziale
                ClearEditFields()
                dgvRegole.ClearSelection()
                MessageBox.Show(BBL.GetResource("FMRipristinoOk"),
                                BBL.GetResource("FMEditorFreqModi"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show(BBL.GetResource("FMRipristinoNoOk") & vbCrLf & ex.Message,
                                BBL.GetResource("WsjtxErrore"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub


    ' Gestisce modifiche inline alla griglia.
    Private Sub dgvRegole_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvRegole.CellValueChanged
        ' Verifica che la griglia abbia un DataSource valido
        If dgvRegole.DataSource IsNot Nothing Then
            Dim rowIndex As Integer = e.RowIndex
            ' Verifica che l'indice della riga sia valido
            If rowIndex >= 0 Then
                _isDirty = True
            End If
        End If
    End Sub

#End Region

End Class
