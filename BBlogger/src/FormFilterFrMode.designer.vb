<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormFilterFrMode
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata nella finestra di progettazione.
    'Non modificarla nella finestra dell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormFilterFrMode))
        Me.dgvRegole = New System.Windows.Forms.DataGridView()
        Me.lblFreqInizio = New System.Windows.Forms.Label()
        Me.txtFreqInizio = New System.Windows.Forms.TextBox()
        Me.lblFreqFine = New System.Windows.Forms.Label()
        Me.txtFreqFine = New System.Windows.Forms.TextBox()
        Me.grpModi = New System.Windows.Forms.GroupBox()
        Me.chkFt = New System.Windows.Forms.CheckBox()
        Me.chkCw = New System.Windows.Forms.CheckBox()
        Me.chkDigiRtty = New System.Windows.Forms.CheckBox()
        Me.chkFonia = New System.Windows.Forms.CheckBox()
        Me.btnAggiungi = New System.Windows.Forms.Button()
        Me.btnAggiorna = New System.Windows.Forms.Button()
        Me.btnElimina = New System.Windows.Forms.Button()
        Me.btnChiudi = New System.Windows.Forms.Button()
        Me.btnRipristinaDefault = New System.Windows.Forms.Button()
        CType(Me.dgvRegole, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpModi.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvRegole
        '
        Me.dgvRegole.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvRegole.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRegole.Location = New System.Drawing.Point(12, 12)
        Me.dgvRegole.Name = "dgvRegole"
        Me.dgvRegole.RowHeadersWidth = 51
        Me.dgvRegole.Size = New System.Drawing.Size(600, 250)
        Me.dgvRegole.TabIndex = 0
        '
        'lblFreqInizio
        '
        Me.lblFreqInizio.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblFreqInizio.AutoSize = True
        Me.lblFreqInizio.Location = New System.Drawing.Point(12, 278)
        Me.lblFreqInizio.Name = "lblFreqInizio"
        Me.lblFreqInizio.Size = New System.Drawing.Size(59, 13)
        Me.lblFreqInizio.TabIndex = 1
        Me.lblFreqInizio.Text = "Start Freq.:"
        '
        'txtFreqInizio
        '
        Me.txtFreqInizio.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtFreqInizio.Location = New System.Drawing.Point(86, 275)
        Me.txtFreqInizio.Name = "txtFreqInizio"
        Me.txtFreqInizio.Size = New System.Drawing.Size(100, 20)
        Me.txtFreqInizio.TabIndex = 2
        '
        'lblFreqFine
        '
        Me.lblFreqFine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblFreqFine.AutoSize = True
        Me.lblFreqFine.Location = New System.Drawing.Point(192, 278)
        Me.lblFreqFine.Name = "lblFreqFine"
        Me.lblFreqFine.Size = New System.Drawing.Size(56, 13)
        Me.lblFreqFine.TabIndex = 3
        Me.lblFreqFine.Text = "End Freq.:"
        '
        'txtFreqFine
        '
        Me.txtFreqFine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtFreqFine.Location = New System.Drawing.Point(261, 275)
        Me.txtFreqFine.Name = "txtFreqFine"
        Me.txtFreqFine.Size = New System.Drawing.Size(100, 20)
        Me.txtFreqFine.TabIndex = 4
        '
        'grpModi
        '
        Me.grpModi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpModi.Controls.Add(Me.chkFt)
        Me.grpModi.Controls.Add(Me.chkCw)
        Me.grpModi.Controls.Add(Me.chkDigiRtty)
        Me.grpModi.Controls.Add(Me.chkFonia)
        Me.grpModi.Location = New System.Drawing.Point(15, 301)
        Me.grpModi.Name = "grpModi"
        Me.grpModi.Size = New System.Drawing.Size(346, 49)
        Me.grpModi.TabIndex = 5
        Me.grpModi.TabStop = False
        Me.grpModi.Text = "Allowed Modes"
        '
        'chkFt
        '
        Me.chkFt.AutoSize = True
        Me.chkFt.Location = New System.Drawing.Point(258, 19)
        Me.chkFt.Name = "chkFt"
        Me.chkFt.Size = New System.Drawing.Size(48, 17)
        Me.chkFt.TabIndex = 3
        Me.chkFt.Text = "DIGI"
        Me.chkFt.UseVisualStyleBackColor = True
        '
        'chkCw
        '
        Me.chkCw.AutoSize = True
        Me.chkCw.Location = New System.Drawing.Point(191, 19)
        Me.chkCw.Name = "chkCw"
        Me.chkCw.Size = New System.Drawing.Size(44, 17)
        Me.chkCw.TabIndex = 2
        Me.chkCw.Text = "CW"
        Me.chkCw.UseVisualStyleBackColor = True
        '
        'chkDigiRtty
        '
        Me.chkDigiRtty.AutoSize = True
        Me.chkDigiRtty.Location = New System.Drawing.Point(94, 19)
        Me.chkDigiRtty.Name = "chkDigiRtty"
        Me.chkDigiRtty.Size = New System.Drawing.Size(55, 17)
        Me.chkDigiRtty.TabIndex = 1
        Me.chkDigiRtty.Text = "RTTY"
        Me.chkDigiRtty.UseVisualStyleBackColor = True
        '
        'chkFonia
        '
        Me.chkFonia.AutoSize = True
        Me.chkFonia.Location = New System.Drawing.Point(16, 19)
        Me.chkFonia.Name = "chkFonia"
        Me.chkFonia.Size = New System.Drawing.Size(64, 17)
        Me.chkFonia.TabIndex = 0
        Me.chkFonia.Text = "PHONE"
        Me.chkFonia.UseVisualStyleBackColor = True
        '
        'btnAggiungi
        '
        Me.btnAggiungi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAggiungi.Location = New System.Drawing.Point(377, 273)
        Me.btnAggiungi.Name = "btnAggiungi"
        Me.btnAggiungi.Size = New System.Drawing.Size(75, 23)
        Me.btnAggiungi.TabIndex = 6
        Me.btnAggiungi.Text = "Add"
        Me.btnAggiungi.UseVisualStyleBackColor = True
        '
        'btnAggiorna
        '
        Me.btnAggiorna.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAggiorna.Location = New System.Drawing.Point(458, 273)
        Me.btnAggiorna.Name = "btnAggiorna"
        Me.btnAggiorna.Size = New System.Drawing.Size(75, 23)
        Me.btnAggiorna.TabIndex = 7
        Me.btnAggiorna.Text = "Update"
        Me.btnAggiorna.UseVisualStyleBackColor = True
        '
        'btnElimina
        '
        Me.btnElimina.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnElimina.Location = New System.Drawing.Point(539, 273)
        Me.btnElimina.Name = "btnElimina"
        Me.btnElimina.Size = New System.Drawing.Size(75, 23)
        Me.btnElimina.TabIndex = 8
        Me.btnElimina.Text = "Remove"
        Me.btnElimina.UseVisualStyleBackColor = True
        '
        'btnChiudi
        '
        Me.btnChiudi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChiudi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnChiudi.Location = New System.Drawing.Point(537, 327)
        Me.btnChiudi.Name = "btnChiudi"
        Me.btnChiudi.Size = New System.Drawing.Size(75, 23)
        Me.btnChiudi.TabIndex = 10
        Me.btnChiudi.Text = "Close"
        Me.btnChiudi.UseVisualStyleBackColor = True
        '
        'btnRipristinaDefault
        '
        Me.btnRipristinaDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRipristinaDefault.Location = New System.Drawing.Point(377, 327)
        Me.btnRipristinaDefault.Name = "btnRipristinaDefault"
        Me.btnRipristinaDefault.Size = New System.Drawing.Size(156, 23)
        Me.btnRipristinaDefault.TabIndex = 9
        Me.btnRipristinaDefault.Text = "Restore defaults"
        Me.btnRipristinaDefault.UseVisualStyleBackColor = True
        '
        'FormFilterFrMode
        '
        Me.AcceptButton = Me.btnAggiungi
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnChiudi
        Me.ClientSize = New System.Drawing.Size(624, 362)
        Me.Controls.Add(Me.btnRipristinaDefault)
        Me.Controls.Add(Me.btnChiudi)
        Me.Controls.Add(Me.btnElimina)
        Me.Controls.Add(Me.btnAggiorna)
        Me.Controls.Add(Me.btnAggiungi)
        Me.Controls.Add(Me.grpModi)
        Me.Controls.Add(Me.txtFreqFine)
        Me.Controls.Add(Me.lblFreqFine)
        Me.Controls.Add(Me.txtFreqInizio)
        Me.Controls.Add(Me.lblFreqInizio)
        Me.Controls.Add(Me.dgvRegole)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(639, 398)
        Me.Name = "FormFilterFrMode"
        Me.Text = "Frequency/Mode Filter Editor"
        CType(Me.dgvRegole, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpModi.ResumeLayout(False)
        Me.grpModi.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvRegole As System.Windows.Forms.DataGridView
    Friend WithEvents lblFreqInizio As System.Windows.Forms.Label
    Friend WithEvents txtFreqInizio As System.Windows.Forms.TextBox
    Friend WithEvents lblFreqFine As System.Windows.Forms.Label
    Friend WithEvents txtFreqFine As System.Windows.Forms.TextBox
    Friend WithEvents grpModi As System.Windows.Forms.GroupBox
    Friend WithEvents chkFt As System.Windows.Forms.CheckBox
    Friend WithEvents chkCw As System.Windows.Forms.CheckBox
    Friend WithEvents chkDigiRtty As System.Windows.Forms.CheckBox
    Friend WithEvents chkFonia As System.Windows.Forms.CheckBox
    Friend WithEvents btnAggiungi As System.Windows.Forms.Button
    Friend WithEvents btnAggiorna As System.Windows.Forms.Button
    Friend WithEvents btnElimina As System.Windows.Forms.Button
    Friend WithEvents btnChiudi As System.Windows.Forms.Button
    Friend WithEvents btnRipristinaDefault As Button
End Class
