<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCqslCustom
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UCqslCustom))
        Me.PanelQsl = New System.Windows.Forms.Panel()
        Me.MenuModifica = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuChangeImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuModifica.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelQsl
        '
        Me.PanelQsl.AllowDrop = True
        Me.PanelQsl.BackColor = System.Drawing.Color.White
        Me.PanelQsl.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelQsl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelQsl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelQsl.Location = New System.Drawing.Point(0, 0)
        Me.PanelQsl.Name = "PanelQsl"
        Me.PanelQsl.Size = New System.Drawing.Size(551, 354)
        Me.PanelQsl.TabIndex = 4
        '
        'MenuModifica
        '
        Me.MenuModifica.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuModifica.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFont, Me.MenuElimina, Me.MenuChangeImage})
        Me.MenuModifica.Name = "MenuModifica"
        Me.MenuModifica.Size = New System.Drawing.Size(189, 92)
        '
        'MenuFont
        '
        Me.MenuFont.Image = CType(resources.GetObject("MenuFont.Image"), System.Drawing.Image)
        Me.MenuFont.Name = "MenuFont"
        Me.MenuFont.Size = New System.Drawing.Size(188, 22)
        Me.MenuFont.Text = "Font"
        '
        'MenuElimina
        '
        Me.MenuElimina.Image = CType(resources.GetObject("MenuElimina.Image"), System.Drawing.Image)
        Me.MenuElimina.Name = "MenuElimina"
        Me.MenuElimina.Size = New System.Drawing.Size(188, 22)
        Me.MenuElimina.Text = "Elimina"
        '
        'MenuChangeImage
        '
        Me.MenuChangeImage.Image = CType(resources.GetObject("MenuChangeImage.Image"), System.Drawing.Image)
        Me.MenuChangeImage.Name = "MenuChangeImage"
        Me.MenuChangeImage.Size = New System.Drawing.Size(188, 22)
        Me.MenuChangeImage.Text = "Cambia Immagine"
        '
        'UCqslHorOMnew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelQsl)
        Me.Name = "UCqslHorOMnew"
        Me.Size = New System.Drawing.Size(551, 354)
        Me.MenuModifica.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MenuModifica As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuFont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuChangeImage As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents PanelQsl As System.Windows.Forms.Panel
End Class
