<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDwnCat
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormDwnCat))
        Me.linkDxCommander = New System.Windows.Forms.LinkLabel()
        Me.linkCatBkt = New System.Windows.Forms.LinkLabel()
        Me.linkIc706Bkt = New System.Windows.Forms.LinkLabel()
        Me.linkIc7100Bkt = New System.Windows.Forms.LinkLabel()
        Me.linkIc7300Bkt = New System.Windows.Forms.LinkLabel()
        Me.linkIc7000Bkt = New System.Windows.Forms.LinkLabel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'linkDxCommander
        '
        Me.linkDxCommander.AutoSize = True
        Me.linkDxCommander.BackColor = System.Drawing.Color.Transparent
        Me.linkDxCommander.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkDxCommander.Location = New System.Drawing.Point(6, 59)
        Me.linkDxCommander.Name = "linkDxCommander"
        Me.linkDxCommander.Size = New System.Drawing.Size(97, 16)
        Me.linkDxCommander.TabIndex = 34
        Me.linkDxCommander.TabStop = True
        Me.linkDxCommander.Text = "DX Commander"
        '
        'linkCatBkt
        '
        Me.linkCatBkt.AutoSize = True
        Me.linkCatBkt.BackColor = System.Drawing.Color.Transparent
        Me.linkCatBkt.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkCatBkt.Location = New System.Drawing.Point(6, 29)
        Me.linkCatBkt.Name = "linkCatBkt"
        Me.linkCatBkt.Size = New System.Drawing.Size(43, 16)
        Me.linkCatBkt.TabIndex = 29
        Me.linkCatBkt.TabStop = True
        Me.linkCatBkt.Text = "CatBkt"
        '
        'linkIc706Bkt
        '
        Me.linkIc706Bkt.AutoSize = True
        Me.linkIc706Bkt.BackColor = System.Drawing.Color.Transparent
        Me.linkIc706Bkt.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkIc706Bkt.Location = New System.Drawing.Point(6, 31)
        Me.linkIc706Bkt.Name = "linkIc706Bkt"
        Me.linkIc706Bkt.Size = New System.Drawing.Size(69, 16)
        Me.linkIc706Bkt.TabIndex = 30
        Me.linkIc706Bkt.TabStop = True
        Me.linkIc706Bkt.Text = "IC706_BKT"
        '
        'linkIc7100Bkt
        '
        Me.linkIc7100Bkt.AutoSize = True
        Me.linkIc7100Bkt.BackColor = System.Drawing.Color.Transparent
        Me.linkIc7100Bkt.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkIc7100Bkt.Location = New System.Drawing.Point(6, 33)
        Me.linkIc7100Bkt.Name = "linkIc7100Bkt"
        Me.linkIc7100Bkt.Size = New System.Drawing.Size(69, 16)
        Me.linkIc7100Bkt.TabIndex = 31
        Me.linkIc7100Bkt.TabStop = True
        Me.linkIc7100Bkt.Text = "IC7100BKT"
        '
        'linkIc7300Bkt
        '
        Me.linkIc7300Bkt.AutoSize = True
        Me.linkIc7300Bkt.BackColor = System.Drawing.Color.Transparent
        Me.linkIc7300Bkt.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkIc7300Bkt.Location = New System.Drawing.Point(6, 29)
        Me.linkIc7300Bkt.Name = "linkIc7300Bkt"
        Me.linkIc7300Bkt.Size = New System.Drawing.Size(69, 16)
        Me.linkIc7300Bkt.TabIndex = 32
        Me.linkIc7300Bkt.TabStop = True
        Me.linkIc7300Bkt.Text = "IC7300BKT"
        '
        'linkIc7000Bkt
        '
        Me.linkIc7000Bkt.AutoSize = True
        Me.linkIc7000Bkt.BackColor = System.Drawing.Color.Transparent
        Me.linkIc7000Bkt.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkIc7000Bkt.Location = New System.Drawing.Point(6, 29)
        Me.linkIc7000Bkt.Name = "linkIc7000Bkt"
        Me.linkIc7000Bkt.Size = New System.Drawing.Size(69, 16)
        Me.linkIc7000Bkt.TabIndex = 33
        Me.linkIc7000Bkt.TabStop = True
        Me.linkIc7000Bkt.Text = "IC7000BKT"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.linkCatBkt)
        Me.GroupBox1.Controls.Add(Me.linkDxCommander)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(384, 100)
        Me.GroupBox1.TabIndex = 35
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Multi RIG"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.linkIc706Bkt)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 118)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(384, 67)
        Me.GroupBox2.TabIndex = 36
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Icom IC-706 - IC-718"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.linkIc7000Bkt)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(12, 191)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(384, 67)
        Me.GroupBox3.TabIndex = 37
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Icom IC-7000"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.linkIc7100Bkt)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(12, 264)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(384, 67)
        Me.GroupBox4.TabIndex = 38
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Icom IC-7100"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.linkIc7300Bkt)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(12, 337)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(384, 67)
        Me.GroupBox5.TabIndex = 39
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Icom IC-7300"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 415)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(384, 70)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "Label1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FormDwnCat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(408, 494)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDwnCat"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Dowload CAT"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents linkDxCommander As LinkLabel
    Friend WithEvents linkCatBkt As LinkLabel
    Friend WithEvents linkIc706Bkt As LinkLabel
    Friend WithEvents linkIc7100Bkt As LinkLabel
    Friend WithEvents linkIc7300Bkt As LinkLabel
    Friend WithEvents linkIc7000Bkt As LinkLabel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents Label1 As Label
End Class
