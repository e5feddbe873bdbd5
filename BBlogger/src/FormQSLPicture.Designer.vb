<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormQslPicture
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
		dim resources as System.ComponentModel.ComponentResourceManager = new System.ComponentModel.ComponentResourceManager(gettype(FormQslPicture))
		Me.Panel3 = New System.Windows.Forms.Panel
		Me.BtnImg6 = New System.Windows.Forms.Button
		Me.BtnImg5 = New System.Windows.Forms.Button
		Me.BtnImg4 = New System.Windows.Forms.Button
		Me.BtnImg3 = New System.Windows.Forms.Button
		Me.BtnImg2 = New System.Windows.Forms.Button
		Me.BtnImg1 = New System.Windows.Forms.Button
		Me.btnStampa = New System.Windows.Forms.Button
		Me.BtnDelete = New System.Windows.Forms.Button
		Me.BtnOpen = New System.Windows.Forms.Button
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.LblInfoQso = New System.Windows.Forms.Label
		Me.Panel2 = New System.Windows.Forms.Panel
		Me.Panel3.SuspendLayout()
		Me.Panel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Panel3
		'
		Me.Panel3.BackColor = System.Drawing.SystemColors.ControlDark
		Me.Panel3.Controls.Add(Me.BtnImg6)
		Me.Panel3.Controls.Add(Me.BtnImg5)
		Me.Panel3.Controls.Add(Me.BtnImg4)
		Me.Panel3.Controls.Add(Me.BtnImg3)
		Me.Panel3.Controls.Add(Me.BtnImg2)
		Me.Panel3.Controls.Add(Me.BtnImg1)
		Me.Panel3.Controls.Add(Me.btnStampa)
		Me.Panel3.Controls.Add(Me.BtnDelete)
		Me.Panel3.Controls.Add(Me.BtnOpen)
		Me.Panel3.Controls.Add(Me.Label2)
		Me.Panel3.Controls.Add(Me.Label1)
		Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel3.Location = New System.Drawing.Point(0, 0)
		Me.Panel3.Name = "Panel3"
		Me.Panel3.Size = New System.Drawing.Size(649, 39)
		Me.Panel3.TabIndex = 8
		'
		'BtnImg6
		'
		Me.BtnImg6.BackColor = System.Drawing.SystemColors.ControlLight
		Me.BtnImg6.Location = New System.Drawing.Point(307, 7)
		Me.BtnImg6.Name = "BtnImg6"
		Me.BtnImg6.Size = New System.Drawing.Size(27, 23)
		Me.BtnImg6.TabIndex = 12
		Me.BtnImg6.Text = "6"
		Me.BtnImg6.UseVisualStyleBackColor = False
		'
		'BtnImg5
		'
		Me.BtnImg5.BackColor = System.Drawing.SystemColors.ControlLight
		Me.BtnImg5.Location = New System.Drawing.Point(274, 7)
		Me.BtnImg5.Name = "BtnImg5"
		Me.BtnImg5.Size = New System.Drawing.Size(27, 23)
		Me.BtnImg5.TabIndex = 11
		Me.BtnImg5.Text = "5"
		Me.BtnImg5.UseVisualStyleBackColor = False
		'
		'BtnImg4
		'
		Me.BtnImg4.BackColor = System.Drawing.SystemColors.ControlLight
		Me.BtnImg4.Location = New System.Drawing.Point(241, 7)
		Me.BtnImg4.Name = "BtnImg4"
		Me.BtnImg4.Size = New System.Drawing.Size(27, 23)
		Me.BtnImg4.TabIndex = 10
		Me.BtnImg4.Text = "4"
		Me.BtnImg4.UseVisualStyleBackColor = False
		'
		'BtnImg3
		'
		Me.BtnImg3.BackColor = System.Drawing.SystemColors.ControlLight
		Me.BtnImg3.Location = New System.Drawing.Point(208, 7)
		Me.BtnImg3.Name = "BtnImg3"
		Me.BtnImg3.Size = New System.Drawing.Size(27, 23)
		Me.BtnImg3.TabIndex = 9
		Me.BtnImg3.Text = "3"
		Me.BtnImg3.UseVisualStyleBackColor = False
		'
		'BtnImg2
		'
		Me.BtnImg2.BackColor = System.Drawing.SystemColors.ControlLight
		Me.BtnImg2.Location = New System.Drawing.Point(175, 7)
		Me.BtnImg2.Name = "BtnImg2"
		Me.BtnImg2.Size = New System.Drawing.Size(27, 23)
		Me.BtnImg2.TabIndex = 8
		Me.BtnImg2.Text = "2"
		Me.BtnImg2.UseVisualStyleBackColor = False
		'
		'BtnImg1
		'
		Me.BtnImg1.BackColor = System.Drawing.SystemColors.ControlLight
		Me.BtnImg1.Location = New System.Drawing.Point(142, 7)
		Me.BtnImg1.Name = "BtnImg1"
		Me.BtnImg1.Size = New System.Drawing.Size(27, 23)
		Me.BtnImg1.TabIndex = 7
		Me.BtnImg1.Text = "1"
		Me.BtnImg1.UseVisualStyleBackColor = False
		'
		'btnStampa
		'
		Me.btnStampa.BackColor = System.Drawing.SystemColors.Control
		Me.btnStampa.ForeColor = System.Drawing.Color.Yellow
		Me.btnStampa.Image = My.Resources.Resources.Stampante
		Me.btnStampa.Location = New System.Drawing.Point(487, 7)
		Me.btnStampa.Name = "btnStampa"
		Me.btnStampa.Size = New System.Drawing.Size(38, 23)
		Me.btnStampa.TabIndex = 6
		Me.btnStampa.UseVisualStyleBackColor = False
		'
		'BtnDelete
		'
		Me.BtnDelete.BackColor = System.Drawing.SystemColors.ControlLight
		Me.BtnDelete.Location = New System.Drawing.Point(341, 7)
		Me.BtnDelete.Name = "BtnDelete"
		Me.BtnDelete.Size = New System.Drawing.Size(140, 23)
		Me.BtnDelete.TabIndex = 5
		Me.BtnDelete.Text = "Delete QSL Image"
		Me.BtnDelete.UseVisualStyleBackColor = False
		'
		'BtnOpen
		'
		Me.BtnOpen.BackColor = System.Drawing.SystemColors.ControlLight
		Me.BtnOpen.Location = New System.Drawing.Point(6, 7)
		Me.BtnOpen.Name = "BtnOpen"
		Me.BtnOpen.Size = New System.Drawing.Size(130, 23)
		Me.BtnOpen.TabIndex = 1
		Me.BtnOpen.Text = "Load QSL Image"
		Me.BtnOpen.UseVisualStyleBackColor = False
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLight
		Me.Label2.Location = New System.Drawing.Point(531, 17)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(106, 13)
		Me.Label2.TabIndex = 3
		Me.Label2.Text = "Zoom out : right click"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.SystemColors.ControlDark
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLight
		Me.Label1.Location = New System.Drawing.Point(531, 1)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(92, 13)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "Zoom in : left click"
		'
		'Panel1
		'
		Me.Panel1.BackColor = System.Drawing.SystemColors.ControlDark
		Me.Panel1.Controls.Add(Me.LblInfoQso)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.Panel1.Location = New System.Drawing.Point(0, 400)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(649, 45)
		Me.Panel1.TabIndex = 6
		'
		'LblInfoQso
		'
		Me.LblInfoQso.AutoSize = True
		Me.LblInfoQso.BackColor = System.Drawing.SystemColors.ControlLight
		Me.LblInfoQso.Location = New System.Drawing.Point(12, 16)
		Me.LblInfoQso.Name = "LblInfoQso"
		Me.LblInfoQso.Size = New System.Drawing.Size(11, 13)
		Me.LblInfoQso.TabIndex = 5
		Me.LblInfoQso.Text = "-"
		'
		'Panel2
		'
		Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Panel2.Location = New System.Drawing.Point(0, 39)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(649, 361)
		Me.Panel2.TabIndex = 11
		'
		'FormQslPicture
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(649, 445)
		Me.Controls.Add(Me.Panel2)
		Me.Controls.Add(Me.Panel3)
		Me.Controls.Add(Me.Panel1)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
		Me.KeyPreview = true
		Me.Name = "FormQslPicture"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Qsl Viewer"
		Me.TopMost = true
		Me.Panel3.ResumeLayout(false)
		Me.Panel3.PerformLayout
		Me.Panel1.ResumeLayout(false)
		Me.Panel1.PerformLayout
		Me.ResumeLayout(false)

End Sub
	Friend WithEvents Panel3 As System.Windows.Forms.Panel
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents BtnOpen As System.Windows.Forms.Button
	Friend WithEvents LblInfoQso As System.Windows.Forms.Label
	Friend WithEvents BtnDelete As System.Windows.Forms.Button
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents btnStampa As System.Windows.Forms.Button
	Friend WithEvents BtnImg4 As System.Windows.Forms.Button
	Friend WithEvents BtnImg3 As System.Windows.Forms.Button
	Friend WithEvents BtnImg2 As System.Windows.Forms.Button
	Friend WithEvents BtnImg1 As System.Windows.Forms.Button
	Friend WithEvents BtnImg6 As System.Windows.Forms.Button
	Friend WithEvents BtnImg5 As System.Windows.Forms.Button
End Class
