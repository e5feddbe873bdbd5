<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMacro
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.TextHeader = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ListCommands = New System.Windows.Forms.ListView()
        Me.TextMacro = New System.Windows.Forms.TextBox()
        Me.CheckAutoTx = New System.Windows.Forms.CheckBox()
        Me.CheckStop = New System.Windows.Forms.CheckBox()
        Me.CheckClearTx = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BtnOk)
        Me.GroupBox1.Controls.Add(Me.TextHeader)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(1, 189)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(409, 43)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        '
        'BtnOk
        '
        Me.BtnOk.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOk.Location = New System.Drawing.Point(305, 12)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(70, 21)
        Me.BtnOk.TabIndex = 2
        Me.BtnOk.Text = "Ok"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'TextHeader
        '
        Me.TextHeader.Location = New System.Drawing.Point(65, 13)
        Me.TextHeader.Name = "TextHeader"
        Me.TextHeader.Size = New System.Drawing.Size(216, 21)
        Me.TextHeader.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Name"
        '
        'ListCommands
        '
        Me.ListCommands.Location = New System.Drawing.Point(421, 3)
        Me.ListCommands.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ListCommands.Name = "ListCommands"
        Me.ListCommands.Size = New System.Drawing.Size(203, 282)
        Me.ListCommands.TabIndex = 3
        Me.ListCommands.UseCompatibleStateImageBehavior = False
        '
        'TextMacro
        '
        Me.TextMacro.Location = New System.Drawing.Point(1, 3)
        Me.TextMacro.MaxLength = 0
        Me.TextMacro.Multiline = True
        Me.TextMacro.Name = "TextMacro"
        Me.TextMacro.Size = New System.Drawing.Size(414, 182)
        Me.TextMacro.TabIndex = 0
        '
        'CheckAutoTx
        '
        Me.CheckAutoTx.AutoSize = True
        Me.CheckAutoTx.Checked = True
        Me.CheckAutoTx.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckAutoTx.Location = New System.Drawing.Point(12, 252)
        Me.CheckAutoTx.Name = "CheckAutoTx"
        Me.CheckAutoTx.Size = New System.Drawing.Size(64, 17)
        Me.CheckAutoTx.TabIndex = 10
        Me.CheckAutoTx.Text = "Auto Tx"
        Me.CheckAutoTx.UseVisualStyleBackColor = True
        '
        'CheckStop
        '
        Me.CheckStop.AutoSize = True
        Me.CheckStop.Checked = True
        Me.CheckStop.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckStop.Location = New System.Drawing.Point(303, 252)
        Me.CheckStop.Name = "CheckStop"
        Me.CheckStop.Size = New System.Drawing.Size(107, 17)
        Me.CheckStop.TabIndex = 11
        Me.CheckStop.Text = "Auto Rx after Tx"
        Me.CheckStop.UseVisualStyleBackColor = True
        '
        'CheckClearTx
        '
        Me.CheckClearTx.AutoSize = True
        Me.CheckClearTx.Checked = True
        Me.CheckClearTx.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckClearTx.Location = New System.Drawing.Point(133, 252)
        Me.CheckClearTx.Name = "CheckClearTx"
        Me.CheckClearTx.Size = New System.Drawing.Size(118, 17)
        Me.CheckClearTx.TabIndex = 12
        Me.CheckClearTx.Text = "Clear Text after Tx"
        Me.CheckClearTx.UseVisualStyleBackColor = True
        '
        'FormMacro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(629, 290)
        Me.Controls.Add(Me.CheckClearTx)
        Me.Controls.Add(Me.CheckStop)
        Me.Controls.Add(Me.CheckAutoTx)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ListCommands)
        Me.Controls.Add(Me.TextMacro)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "FormMacro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormMacro"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents TextHeader As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListCommands As System.Windows.Forms.ListView
    Friend WithEvents TextMacro As System.Windows.Forms.TextBox
    Friend WithEvents CheckAutoTx As System.Windows.Forms.CheckBox
    Friend WithEvents CheckStop As System.Windows.Forms.CheckBox
    Friend WithEvents CheckClearTx As System.Windows.Forms.CheckBox
End Class
