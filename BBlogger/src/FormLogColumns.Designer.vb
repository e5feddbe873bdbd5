<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLogColumns
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormLogColumns))
        Me.CheckColumns = New System.Windows.Forms.CheckedListBox()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.Btnannulla = New System.Windows.Forms.Button()
        Me.BtnUp = New System.Windows.Forms.Button()
        Me.BtnDown = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CheckColumns
        '
        Me.CheckColumns.FormattingEnabled = True
        Me.CheckColumns.Location = New System.Drawing.Point(12, 12)
        Me.CheckColumns.Name = "CheckColumns"
        Me.CheckColumns.Size = New System.Drawing.Size(162, 244)
        Me.CheckColumns.TabIndex = 0
        '
        'BtnOk
        '
        Me.BtnOk.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOk.Location = New System.Drawing.Point(91, 272)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(70, 22)
        Me.BtnOk.TabIndex = 1
        Me.BtnOk.Text = "Ok"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'Btnannulla
        '
        Me.Btnannulla.Location = New System.Drawing.Point(12, 272)
        Me.Btnannulla.Name = "Btnannulla"
        Me.Btnannulla.Size = New System.Drawing.Size(70, 22)
        Me.Btnannulla.TabIndex = 2
        Me.Btnannulla.Text = "Annulla"
        Me.Btnannulla.UseVisualStyleBackColor = True
        '
        'BtnUp
        '
        Me.BtnUp.Image = CType(resources.GetObject("BtnUp.Image"), System.Drawing.Image)
        Me.BtnUp.Location = New System.Drawing.Point(180, 23)
        Me.BtnUp.Name = "BtnUp"
        Me.BtnUp.Size = New System.Drawing.Size(20, 30)
        Me.BtnUp.TabIndex = 3
        Me.BtnUp.UseVisualStyleBackColor = True
        '
        'BtnDown
        '
        Me.BtnDown.Image = CType(resources.GetObject("BtnDown.Image"), System.Drawing.Image)
        Me.BtnDown.Location = New System.Drawing.Point(180, 59)
        Me.BtnDown.Name = "BtnDown"
        Me.BtnDown.Size = New System.Drawing.Size(20, 30)
        Me.BtnDown.TabIndex = 4
        Me.BtnDown.UseVisualStyleBackColor = True
        '
        'FormLogColumns
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(211, 311)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnDown)
        Me.Controls.Add(Me.BtnUp)
        Me.Controls.Add(Me.Btnannulla)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.CheckColumns)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "FormLogColumns"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Scelta campi Log"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CheckColumns As System.Windows.Forms.CheckedListBox
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents Btnannulla As System.Windows.Forms.Button
    Friend WithEvents BtnUp As System.Windows.Forms.Button
    Friend WithEvents BtnDown As System.Windows.Forms.Button
End Class
