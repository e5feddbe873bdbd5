<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSceltaLog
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
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblTipoLog = New System.Windows.Forms.Label()
        Me.LblNomeLog = New System.Windows.Forms.Label()
        Me.CmbLogName = New System.Windows.Forms.ComboBox()
        Me.TextTipoLog = New System.Windows.Forms.TextBox()
        Me.TextMycall = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(341, 54)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(52, 21)
        Me.BtnOK.TabIndex = 3
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "MyCALL"
        '
        'LblTipoLog
        '
        Me.LblTipoLog.AutoSize = True
        Me.LblTipoLog.Location = New System.Drawing.Point(12, 35)
        Me.LblTipoLog.Name = "LblTipoLog"
        Me.LblTipoLog.Size = New System.Drawing.Size(50, 13)
        Me.LblTipoLog.TabIndex = 9
        Me.LblTipoLog.Text = "Tipo LOG"
        '
        'LblNomeLog
        '
        Me.LblNomeLog.AutoSize = True
        Me.LblNomeLog.Location = New System.Drawing.Point(12, 10)
        Me.LblNomeLog.Name = "LblNomeLog"
        Me.LblNomeLog.Size = New System.Drawing.Size(74, 13)
        Me.LblNomeLog.TabIndex = 8
        Me.LblNomeLog.Text = "Nome del LOG"
        '
        'CmbLogName
        '
        Me.CmbLogName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLogName.FormattingEnabled = True
        Me.CmbLogName.Location = New System.Drawing.Point(115, 7)
        Me.CmbLogName.Name = "CmbLogName"
        Me.CmbLogName.Size = New System.Drawing.Size(278, 21)
        Me.CmbLogName.Sorted = True
        Me.CmbLogName.TabIndex = 12
        '
        'TextTipoLog
        '
        Me.TextTipoLog.BackColor = System.Drawing.Color.White
        Me.TextTipoLog.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextTipoLog.Location = New System.Drawing.Point(116, 34)
        Me.TextTipoLog.Name = "TextTipoLog"
        Me.TextTipoLog.ReadOnly = True
        Me.TextTipoLog.Size = New System.Drawing.Size(163, 21)
        Me.TextTipoLog.TabIndex = 13
        '
        'TextMycall
        '
        Me.TextMycall.BackColor = System.Drawing.Color.White
        Me.TextMycall.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextMycall.Location = New System.Drawing.Point(115, 59)
        Me.TextMycall.Name = "TextMycall"
        Me.TextMycall.ReadOnly = True
        Me.TextMycall.Size = New System.Drawing.Size(163, 21)
        Me.TextMycall.TabIndex = 14
        '
        'FormSceltaLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(405, 92)
        Me.Controls.Add(Me.TextMycall)
        Me.Controls.Add(Me.TextTipoLog)
        Me.Controls.Add(Me.CmbLogName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblTipoLog)
        Me.Controls.Add(Me.LblNomeLog)
        Me.Controls.Add(Me.BtnOK)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSceltaLog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Scegliere il Log"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblTipoLog As System.Windows.Forms.Label
    Friend WithEvents LblNomeLog As System.Windows.Forms.Label
    Friend WithEvents CmbLogName As System.Windows.Forms.ComboBox
    Friend WithEvents TextTipoLog As System.Windows.Forms.TextBox
    Friend WithEvents TextMycall As System.Windows.Forms.TextBox
End Class
