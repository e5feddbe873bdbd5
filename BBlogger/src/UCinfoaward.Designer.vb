<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCinfoaward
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

    Friend WithEvents BtnInfoAW As System.Windows.Forms.Button
    Friend WithEvents Lbl As System.Windows.Forms.Label

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UCinfoaward))
        Me.BtnInfoAW = New System.Windows.Forms.Button()
        Me.Lbl = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'BtnInfoAW
        '
        Me.BtnInfoAW.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnInfoAW.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnInfoAW.Image = CType(resources.GetObject("BtnInfoAW.Image"), System.Drawing.Image)
        Me.BtnInfoAW.Location = New System.Drawing.Point(0, 0)
        Me.BtnInfoAW.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.BtnInfoAW.Name = "BtnInfoAW"
        Me.BtnInfoAW.Size = New System.Drawing.Size(25, 22)
        Me.BtnInfoAW.TabIndex = 68
        Me.BtnInfoAW.UseVisualStyleBackColor = True
        '
        'Lbl
        '
        Me.Lbl.AutoSize = True
        Me.Lbl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Lbl.Location = New System.Drawing.Point(33, 4)
        Me.Lbl.Name = "Lbl"
        Me.Lbl.Size = New System.Drawing.Size(28, 13)
        Me.Lbl.TabIndex = 69
        Me.Lbl.Text = "xxx"
        '
        'UCinfoaward
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Lbl)
        Me.Controls.Add(Me.BtnInfoAW)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.Name = "UCinfoaward"
        Me.Size = New System.Drawing.Size(260, 22)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
