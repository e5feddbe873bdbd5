<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCbonusAward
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.PictBonus = New System.Windows.Forms.PictureBox()
        Me.LblSapphire2 = New System.Windows.Forms.Label()
        Me.LblhonourRollPlatinum2 = New System.Windows.Forms.Label()
        Me.LblGold2 = New System.Windows.Forms.Label()
        Me.LblSilver2 = New System.Windows.Forms.Label()
        Me.LblBronze2 = New System.Windows.Forms.Label()
        Me.LblBasic2 = New System.Windows.Forms.Label()
        Me.LblSapphire = New System.Windows.Forms.Label()
        Me.LblhonourRollPlatinum = New System.Windows.Forms.Label()
        Me.LblGold = New System.Windows.Forms.Label()
        Me.LblSilver = New System.Windows.Forms.Label()
        Me.LblBronze = New System.Windows.Forms.Label()
        Me.LblBasic = New System.Windows.Forms.Label()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.PictBonus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictBonus)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.LblSapphire2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LblhonourRollPlatinum2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LblGold2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LblSilver2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LblBronze2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LblBasic2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LblSapphire)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LblhonourRollPlatinum)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LblGold)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LblSilver)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LblBronze)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LblBasic)
        Me.SplitContainer1.Size = New System.Drawing.Size(838, 149)
        Me.SplitContainer1.SplitterDistance = 279
        Me.SplitContainer1.TabIndex = 6
        '
        'PictBonus
        '
        Me.PictBonus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictBonus.Location = New System.Drawing.Point(0, 0)
        Me.PictBonus.Name = "PictBonus"
        Me.PictBonus.Size = New System.Drawing.Size(279, 149)
        Me.PictBonus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBonus.TabIndex = 1
        Me.PictBonus.TabStop = False
        '
        'LblSapphire2
        '
        Me.LblSapphire2.AutoEllipsis = True
        Me.LblSapphire2.BackColor = System.Drawing.Color.White
        Me.LblSapphire2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSapphire2.Location = New System.Drawing.Point(252, 122)
        Me.LblSapphire2.Name = "LblSapphire2"
        Me.LblSapphire2.Size = New System.Drawing.Size(243, 16)
        Me.LblSapphire2.TabIndex = 17
        Me.LblSapphire2.Text = "SAPPHIRE2"
        '
        'LblhonourRollPlatinum2
        '
        Me.LblhonourRollPlatinum2.AutoEllipsis = True
        Me.LblhonourRollPlatinum2.BackColor = System.Drawing.Color.White
        Me.LblhonourRollPlatinum2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblhonourRollPlatinum2.Location = New System.Drawing.Point(252, 99)
        Me.LblhonourRollPlatinum2.Name = "LblhonourRollPlatinum2"
        Me.LblhonourRollPlatinum2.Size = New System.Drawing.Size(243, 16)
        Me.LblhonourRollPlatinum2.TabIndex = 16
        Me.LblhonourRollPlatinum2.Text = "HONOUR ROLL2"
        '
        'LblGold2
        '
        Me.LblGold2.AutoEllipsis = True
        Me.LblGold2.BackColor = System.Drawing.Color.White
        Me.LblGold2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGold2.Location = New System.Drawing.Point(252, 76)
        Me.LblGold2.Name = "LblGold2"
        Me.LblGold2.Size = New System.Drawing.Size(243, 16)
        Me.LblGold2.TabIndex = 15
        Me.LblGold2.Text = "GOLD2"
        '
        'LblSilver2
        '
        Me.LblSilver2.AutoEllipsis = True
        Me.LblSilver2.BackColor = System.Drawing.Color.White
        Me.LblSilver2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSilver2.Location = New System.Drawing.Point(252, 53)
        Me.LblSilver2.Name = "LblSilver2"
        Me.LblSilver2.Size = New System.Drawing.Size(243, 16)
        Me.LblSilver2.TabIndex = 14
        Me.LblSilver2.Text = "SILVER2"
        '
        'LblBronze2
        '
        Me.LblBronze2.AutoEllipsis = True
        Me.LblBronze2.BackColor = System.Drawing.Color.White
        Me.LblBronze2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBronze2.Location = New System.Drawing.Point(252, 30)
        Me.LblBronze2.Name = "LblBronze2"
        Me.LblBronze2.Size = New System.Drawing.Size(243, 16)
        Me.LblBronze2.TabIndex = 13
        Me.LblBronze2.Text = "BRONZE2"
        '
        'LblBasic2
        '
        Me.LblBasic2.AutoEllipsis = True
        Me.LblBasic2.BackColor = System.Drawing.Color.White
        Me.LblBasic2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBasic2.Location = New System.Drawing.Point(252, 7)
        Me.LblBasic2.Name = "LblBasic2"
        Me.LblBasic2.Size = New System.Drawing.Size(243, 16)
        Me.LblBasic2.TabIndex = 12
        Me.LblBasic2.Text = "BASIC"
        '
        'LblSapphire
        '
        Me.LblSapphire.AutoEllipsis = True
        Me.LblSapphire.BackColor = System.Drawing.Color.White
        Me.LblSapphire.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSapphire.Location = New System.Drawing.Point(3, 122)
        Me.LblSapphire.Name = "LblSapphire"
        Me.LblSapphire.Size = New System.Drawing.Size(243, 16)
        Me.LblSapphire.TabIndex = 11
        Me.LblSapphire.Text = "SAPPHIRE"
        '
        'LblhonourRollPlatinum
        '
        Me.LblhonourRollPlatinum.AutoEllipsis = True
        Me.LblhonourRollPlatinum.BackColor = System.Drawing.Color.White
        Me.LblhonourRollPlatinum.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblhonourRollPlatinum.Location = New System.Drawing.Point(3, 99)
        Me.LblhonourRollPlatinum.Name = "LblhonourRollPlatinum"
        Me.LblhonourRollPlatinum.Size = New System.Drawing.Size(243, 16)
        Me.LblhonourRollPlatinum.TabIndex = 10
        Me.LblhonourRollPlatinum.Text = "HONOUR ROLL"
        '
        'LblGold
        '
        Me.LblGold.AutoEllipsis = True
        Me.LblGold.BackColor = System.Drawing.Color.White
        Me.LblGold.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGold.Location = New System.Drawing.Point(3, 76)
        Me.LblGold.Name = "LblGold"
        Me.LblGold.Size = New System.Drawing.Size(243, 16)
        Me.LblGold.TabIndex = 9
        Me.LblGold.Text = "GOLD"
        '
        'LblSilver
        '
        Me.LblSilver.AutoEllipsis = True
        Me.LblSilver.BackColor = System.Drawing.Color.White
        Me.LblSilver.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSilver.Location = New System.Drawing.Point(3, 53)
        Me.LblSilver.Name = "LblSilver"
        Me.LblSilver.Size = New System.Drawing.Size(243, 16)
        Me.LblSilver.TabIndex = 8
        Me.LblSilver.Text = "SILVER"
        '
        'LblBronze
        '
        Me.LblBronze.AutoEllipsis = True
        Me.LblBronze.BackColor = System.Drawing.Color.White
        Me.LblBronze.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBronze.Location = New System.Drawing.Point(3, 30)
        Me.LblBronze.Name = "LblBronze"
        Me.LblBronze.Size = New System.Drawing.Size(243, 16)
        Me.LblBronze.TabIndex = 7
        Me.LblBronze.Text = "BRONZE"
        '
        'LblBasic
        '
        Me.LblBasic.AutoEllipsis = True
        Me.LblBasic.BackColor = System.Drawing.Color.White
        Me.LblBasic.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBasic.Location = New System.Drawing.Point(3, 7)
        Me.LblBasic.Name = "LblBasic"
        Me.LblBasic.Size = New System.Drawing.Size(243, 16)
        Me.LblBasic.TabIndex = 6
        Me.LblBasic.Text = "BASIC"
        '
        'UCbonusAward
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "UCbonusAward"
        Me.Size = New System.Drawing.Size(838, 149)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.PictBonus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents PictBonus As PictureBox
    Friend WithEvents LblhonourRollPlatinum As Label
    Friend WithEvents LblGold As Label
    Friend WithEvents LblSilver As Label
    Friend WithEvents LblBronze As Label
    Friend WithEvents LblBasic As Label
    Friend WithEvents LblSapphire As Label
    Friend WithEvents LblSapphire2 As Label
    Friend WithEvents LblhonourRollPlatinum2 As Label
    Friend WithEvents LblGold2 As Label
    Friend WithEvents LblSilver2 As Label
    Friend WithEvents LblBronze2 As Label
    Friend WithEvents LblBasic2 As Label
End Class
