<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MenuExportAdif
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
        Me.BtnPathFileExport = New System.Windows.Forms.Button()
        Me.TextPathExport = New System.Windows.Forms.TextBox()
        Me.LblQso = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TextEqslComment = New System.Windows.Forms.TextBox()
        Me.LblEqsl = New System.Windows.Forms.Label()
        Me.LblFile2 = New System.Windows.Forms.Label()
        Me.CmbEsport = New System.Windows.Forms.ComboBox()
        Me.BtnExportAdif = New System.Windows.Forms.Button()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnPathFileExport
        '
        Me.BtnPathFileExport.ForeColor = System.Drawing.Color.Black
        Me.BtnPathFileExport.Location = New System.Drawing.Point(523, 12)
        Me.BtnPathFileExport.Name = "BtnPathFileExport"
        Me.BtnPathFileExport.Size = New System.Drawing.Size(31, 22)
        Me.BtnPathFileExport.TabIndex = 38
        Me.BtnPathFileExport.Text = "\..."
        Me.BtnPathFileExport.UseVisualStyleBackColor = True
        '
        'TextPathExport
        '
        Me.TextPathExport.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextPathExport.Location = New System.Drawing.Point(3, 12)
        Me.TextPathExport.Name = "TextPathExport"
        Me.TextPathExport.Size = New System.Drawing.Size(516, 21)
        Me.TextPathExport.TabIndex = 37
        '
        'LblQso
        '
        Me.LblQso.AutoSize = True
        Me.LblQso.Location = New System.Drawing.Point(11, 52)
        Me.LblQso.Name = "LblQso"
        Me.LblQso.Size = New System.Drawing.Size(0, 13)
        Me.LblQso.TabIndex = 40
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TextEqslComment)
        Me.GroupBox3.Controls.Add(Me.LblEqsl)
        Me.GroupBox3.Controls.Add(Me.LblFile2)
        Me.GroupBox3.Controls.Add(Me.CmbEsport)
        Me.GroupBox3.Controls.Add(Me.BtnExportAdif)
        Me.GroupBox3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(3, 40)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(560, 95)
        Me.GroupBox3.TabIndex = 41
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Options"
        '
        'TextEqslComment
        '
        Me.TextEqslComment.Location = New System.Drawing.Point(191, 51)
        Me.TextEqslComment.Name = "TextEqslComment"
        Me.TextEqslComment.Size = New System.Drawing.Size(265, 21)
        Me.TextEqslComment.TabIndex = 38
        '
        'LblEqsl
        '
        Me.LblEqsl.AutoSize = True
        Me.LblEqsl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEqsl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblEqsl.Location = New System.Drawing.Point(32, 54)
        Me.LblEqsl.Name = "LblEqsl"
        Me.LblEqsl.Size = New System.Drawing.Size(88, 13)
        Me.LblEqsl.TabIndex = 37
        Me.LblEqsl.Text = "eQSL Message"
        '
        'LblFile2
        '
        Me.LblFile2.AutoSize = True
        Me.LblFile2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFile2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblFile2.Location = New System.Drawing.Point(32, 23)
        Me.LblFile2.Name = "LblFile2"
        Me.LblFile2.Size = New System.Drawing.Size(93, 13)
        Me.LblFile2.TabIndex = 34
        Me.LblFile2.Text = "File Typology >"
        Me.LblFile2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbEsport
        '
        Me.CmbEsport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbEsport.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbEsport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CmbEsport.FormattingEnabled = True
        Me.CmbEsport.Location = New System.Drawing.Point(191, 20)
        Me.CmbEsport.Name = "CmbEsport"
        Me.CmbEsport.Size = New System.Drawing.Size(193, 21)
        Me.CmbEsport.TabIndex = 33
        '
        'BtnExportAdif
        '
        Me.BtnExportAdif.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnExportAdif.ForeColor = System.Drawing.Color.Black
        Me.BtnExportAdif.Location = New System.Drawing.Point(489, 51)
        Me.BtnExportAdif.Name = "BtnExportAdif"
        Me.BtnExportAdif.Size = New System.Drawing.Size(62, 22)
        Me.BtnExportAdif.TabIndex = 25
        Me.BtnExportAdif.Text = "OK"
        Me.BtnExportAdif.UseVisualStyleBackColor = True
        '
        'MenuExportAdif
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(566, 137)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.LblQso)
        Me.Controls.Add(Me.BtnPathFileExport)
        Me.Controls.Add(Me.TextPathExport)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "MenuExportAdif"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Menu Export Qso in Adif"
        Me.TopMost = True
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnPathFileExport As System.Windows.Forms.Button
    Friend WithEvents TextPathExport As System.Windows.Forms.TextBox
    Friend WithEvents LblQso As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TextEqslComment As System.Windows.Forms.TextBox
    Friend WithEvents LblEqsl As System.Windows.Forms.Label
    Friend WithEvents LblFile2 As System.Windows.Forms.Label
    Friend WithEvents CmbEsport As System.Windows.Forms.ComboBox
    Friend WithEvents BtnExportAdif As System.Windows.Forms.Button
End Class
