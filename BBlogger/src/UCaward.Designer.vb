<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCaward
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
    'Non modificarla mediante Progettazione editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UCaward))
        Me.GBoxAw = New System.Windows.Forms.GroupBox()
        Me.BtnDupe = New System.Windows.Forms.Button()
        Me.BtnInfoAW = New System.Windows.Forms.Button()
        Me.TxtRefAW = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GBoxAw.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBoxAw
        '
        Me.GBoxAw.AutoSize = True
        Me.GBoxAw.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GBoxAw.Controls.Add(Me.BtnDupe)
        Me.GBoxAw.Controls.Add(Me.BtnInfoAW)
        Me.GBoxAw.Controls.Add(Me.TxtRefAW)
        Me.GBoxAw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GBoxAw.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBoxAw.Location = New System.Drawing.Point(0, 0)
        Me.GBoxAw.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.GBoxAw.Name = "GBoxAw"
        Me.GBoxAw.Padding = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.GBoxAw.Size = New System.Drawing.Size(227, 38)
        Me.GBoxAw.TabIndex = 0
        Me.GBoxAw.TabStop = False
        Me.GBoxAw.Text = "?"
        '
        'BtnDupe
        '
        Me.BtnDupe.BackColor = System.Drawing.SystemColors.Control
        Me.BtnDupe.Cursor = System.Windows.Forms.Cursors.Help
        Me.BtnDupe.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDupe.ForeColor = System.Drawing.Color.Yellow
        Me.BtnDupe.Image = CType(resources.GetObject("BtnDupe.Image"), System.Drawing.Image)
        Me.BtnDupe.Location = New System.Drawing.Point(175, 11)
        Me.BtnDupe.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.BtnDupe.Name = "BtnDupe"
        Me.BtnDupe.Size = New System.Drawing.Size(25, 22)
        Me.BtnDupe.TabIndex = 69
        Me.ToolTip1.SetToolTip(Me.BtnDupe, "Dupe Reference")
        Me.BtnDupe.UseVisualStyleBackColor = False
        '
        'BtnInfoAW
        '
        Me.BtnInfoAW.Cursor = System.Windows.Forms.Cursors.Help
        Me.BtnInfoAW.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnInfoAW.Image = CType(resources.GetObject("BtnInfoAW.Image"), System.Drawing.Image)
        Me.BtnInfoAW.Location = New System.Drawing.Point(200, 11)
        Me.BtnInfoAW.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.BtnInfoAW.Name = "BtnInfoAW"
        Me.BtnInfoAW.Size = New System.Drawing.Size(25, 22)
        Me.BtnInfoAW.TabIndex = 68
        Me.ToolTip1.SetToolTip(Me.BtnInfoAW, "Reference Information")
        Me.BtnInfoAW.UseVisualStyleBackColor = True
        '
        'TxtRefAW
        '
        Me.TxtRefAW.BackColor = System.Drawing.Color.White
        Me.TxtRefAW.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtRefAW.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtRefAW.ForeColor = System.Drawing.Color.Purple
        Me.TxtRefAW.Location = New System.Drawing.Point(6, 13)
        Me.TxtRefAW.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TxtRefAW.Name = "TxtRefAW"
        Me.TxtRefAW.Size = New System.Drawing.Size(165, 18)
        Me.TxtRefAW.TabIndex = 67
        Me.TxtRefAW.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'UCaward
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GBoxAw)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.Name = "UCaward"
        Me.Size = New System.Drawing.Size(227, 38)
        Me.GBoxAw.ResumeLayout(False)
        Me.GBoxAw.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GBoxAw As GroupBox
    Friend WithEvents BtnInfoAW As Button
    Friend WithEvents TxtRefAW As TextBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents BtnDupe As Button
End Class
