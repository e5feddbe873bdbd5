<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCgriglia
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UCgriglia))
        Me.GridAward = New System.Windows.Forms.DataGridView()
        Me.MenuGridLog = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuModificaQSO = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAccreditato = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuNonAccreditato = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuNotAccep = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuNotApplied = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuApplied = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCambiaCall = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEliminaQSO = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.GridAward, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuGridLog.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridAward
        '
        Me.GridAward.AllowUserToAddRows = False
        Me.GridAward.AllowUserToDeleteRows = False
        Me.GridAward.AllowUserToResizeRows = False
        Me.GridAward.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridAward.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridAward.Location = New System.Drawing.Point(0, 0)
        Me.GridAward.Name = "GridAward"
        Me.GridAward.Size = New System.Drawing.Size(257, 154)
        Me.GridAward.TabIndex = 1
        '
        'MenuGridLog
        '
        Me.MenuGridLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuGridLog.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuModificaQSO, Me.MenuAccreditato, Me.MenuNonAccreditato, Me.MenuNotAccep, Me.MenuNotApplied, Me.MenuApplied, Me.MenuCambiaCall, Me.MenuEliminaQSO})
        Me.MenuGridLog.Name = "MenuGridLog"
        Me.MenuGridLog.Size = New System.Drawing.Size(218, 202)
        '
        'MenuModificaQSO
        '
        Me.MenuModificaQSO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuModificaQSO.Image = CType(resources.GetObject("MenuModificaQSO.Image"), System.Drawing.Image)
        Me.MenuModificaQSO.Name = "MenuModificaQSO"
        Me.MenuModificaQSO.Size = New System.Drawing.Size(217, 22)
        Me.MenuModificaQSO.Text = "Vedi QSO"
        '
        'MenuAccreditato
        '
        Me.MenuAccreditato.Image = CType(resources.GetObject("MenuAccreditato.Image"), System.Drawing.Image)
        Me.MenuAccreditato.Name = "MenuAccreditato"
        Me.MenuAccreditato.Size = New System.Drawing.Size(217, 22)
        Me.MenuAccreditato.Text = "Accreditato "
        '
        'MenuNonAccreditato
        '
        Me.MenuNonAccreditato.ForeColor = System.Drawing.Color.Red
        Me.MenuNonAccreditato.Image = CType(resources.GetObject("MenuNonAccreditato.Image"), System.Drawing.Image)
        Me.MenuNonAccreditato.Name = "MenuNonAccreditato"
        Me.MenuNonAccreditato.Size = New System.Drawing.Size(217, 22)
        Me.MenuNonAccreditato.Text = "Non Accreditato"
        '
        'MenuNotAccep
        '
        Me.MenuNotAccep.Image = CType(resources.GetObject("MenuNotAccep.Image"), System.Drawing.Image)
        Me.MenuNotAccep.Name = "MenuNotAccep"
        Me.MenuNotAccep.Size = New System.Drawing.Size(217, 22)
        Me.MenuNotAccep.Text = "Not Accepted"
        '
        'MenuNotApplied
        '
        Me.MenuNotApplied.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuNotApplied.ForeColor = System.Drawing.Color.Red
        Me.MenuNotApplied.Image = CType(resources.GetObject("MenuNotApplied.Image"), System.Drawing.Image)
        Me.MenuNotApplied.Name = "MenuNotApplied"
        Me.MenuNotApplied.Size = New System.Drawing.Size(217, 22)
        Me.MenuNotApplied.Text = "Not Applied"
        '
        'MenuApplied
        '
        Me.MenuApplied.Image = CType(resources.GetObject("MenuApplied.Image"), System.Drawing.Image)
        Me.MenuApplied.Name = "MenuApplied"
        Me.MenuApplied.Size = New System.Drawing.Size(217, 22)
        Me.MenuApplied.Text = "Applied"
        '
        'MenuCambiaCall
        '
        Me.MenuCambiaCall.Image = CType(resources.GetObject("MenuCambiaCall.Image"), System.Drawing.Image)
        Me.MenuCambiaCall.Name = "MenuCambiaCall"
        Me.MenuCambiaCall.Size = New System.Drawing.Size(217, 22)
        Me.MenuCambiaCall.Text = "Cambia Call x Accredito"
        '
        'MenuEliminaQSO
        '
        Me.MenuEliminaQSO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuEliminaQSO.Image = CType(resources.GetObject("MenuEliminaQSO.Image"), System.Drawing.Image)
        Me.MenuEliminaQSO.Name = "MenuEliminaQSO"
        Me.MenuEliminaQSO.Size = New System.Drawing.Size(217, 22)
        Me.MenuEliminaQSO.Text = "Elimina QSO"
        '
        'UCgriglia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GridAward)
        Me.Name = "UCgriglia"
        Me.Size = New System.Drawing.Size(257, 154)
        CType(Me.GridAward, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuGridLog.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GridAward As DataGridView
    Friend WithEvents MenuGridLog As ContextMenuStrip
    Friend WithEvents MenuModificaQSO As ToolStripMenuItem
    Friend WithEvents MenuAccreditato As ToolStripMenuItem
    Friend WithEvents MenuNonAccreditato As ToolStripMenuItem
    Friend WithEvents MenuCambiaCall As ToolStripMenuItem
    Friend WithEvents MenuApplied As ToolStripMenuItem
    Friend WithEvents MenuNotAccep As ToolStripMenuItem
    Friend WithEvents MenuEliminaQSO As ToolStripMenuItem
    Friend WithEvents MenuNotApplied As ToolStripMenuItem
End Class
