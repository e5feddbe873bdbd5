<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormStatusDxcc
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
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormStatusDxcc))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GridDxcc = New System.Windows.Forms.DataGridView()
        Me.MenuGridLog = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuModificaQSO = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1.SuspendLayout()
        CType(Me.GridDxcc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuGridLog.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GridDxcc)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(700, 175)
        Me.Panel1.TabIndex = 0
        '
        'GridDxcc
        '
        Me.GridDxcc.AllowUserToAddRows = False
        Me.GridDxcc.AllowUserToDeleteRows = False
        Me.GridDxcc.AllowUserToResizeRows = False
        Me.GridDxcc.BackgroundColor = System.Drawing.SystemColors.Control
        Me.GridDxcc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridDxcc.DefaultCellStyle = DataGridViewCellStyle1
        Me.GridDxcc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridDxcc.Location = New System.Drawing.Point(0, 0)
        Me.GridDxcc.Name = "GridDxcc"
        Me.GridDxcc.RowHeadersVisible = False
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.GridDxcc.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.GridDxcc.Size = New System.Drawing.Size(700, 175)
        Me.GridDxcc.TabIndex = 1
        '
        'MenuGridLog
        '
        Me.MenuGridLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuGridLog.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuModificaQSO})
        Me.MenuGridLog.Name = "MenuGridLog"
        Me.MenuGridLog.Size = New System.Drawing.Size(185, 48)
        '
        'MenuModificaQSO
        '
        Me.MenuModificaQSO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuModificaQSO.Image = CType(resources.GetObject("MenuModificaQSO.Image"), System.Drawing.Image)
        Me.MenuModificaQSO.Name = "MenuModificaQSO"
        Me.MenuModificaQSO.Size = New System.Drawing.Size(184, 22)
        Me.MenuModificaQSO.Text = "Modifica QSO (F4)"
        '
        'FormStatusDxcc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(700, 175)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FormStatusDxcc"
        Me.Text = "Status DXCC"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        CType(Me.GridDxcc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuGridLog.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GridDxcc As System.Windows.Forms.DataGridView
    Friend WithEvents MenuGridLog As ContextMenuStrip
    Friend WithEvents MenuModificaQSO As ToolStripMenuItem
End Class
