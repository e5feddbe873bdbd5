Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCqslVertOMxSwl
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

    Friend WithEvents MenuModifica As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuFont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuChangeImage As System.Windows.Forms.ToolStripMenuItem

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UCqslVertOMxSwl))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.PanelQsl = New System.Windows.Forms.Panel()
        Me.PictSign = New System.Windows.Forms.PictureBox()
        Me.LblPseTnx = New System.Windows.Forms.Label()
        Me.TextFree3 = New System.Windows.Forms.TextBox()
        Me.TextFree2 = New System.Windows.Forms.TextBox()
        Me.TextFree1 = New System.Windows.Forms.TextBox()
        Me.LblToOm = New System.Windows.Forms.Label()
        Me.PictLogo = New System.Windows.Forms.PictureBox()
        Me.TableQso = New System.Windows.Forms.DataGridView()
        Me.Colcall = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColUTC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColBAND = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColMODE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColNote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LblQslYourcall = New System.Windows.Forms.Label()
        Me.LblQslMycall = New System.Windows.Forms.Label()
        Me.TxtQslConfirm = New System.Windows.Forms.TextBox()
        Me.MenuModifica = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuChangeImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuTestoH = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelQsl.SuspendLayout()
        CType(Me.PictSign, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TableQso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuModifica.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelQsl
        '
        Me.PanelQsl.AllowDrop = True
        Me.PanelQsl.BackColor = System.Drawing.Color.White
        Me.PanelQsl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelQsl.Controls.Add(Me.PictSign)
        Me.PanelQsl.Controls.Add(Me.LblPseTnx)
        Me.PanelQsl.Controls.Add(Me.TextFree3)
        Me.PanelQsl.Controls.Add(Me.TextFree2)
        Me.PanelQsl.Controls.Add(Me.TextFree1)
        Me.PanelQsl.Controls.Add(Me.LblToOm)
        Me.PanelQsl.Controls.Add(Me.PictLogo)
        Me.PanelQsl.Controls.Add(Me.TableQso)
        Me.PanelQsl.Controls.Add(Me.LblQslYourcall)
        Me.PanelQsl.Controls.Add(Me.LblQslMycall)
        Me.PanelQsl.Controls.Add(Me.TxtQslConfirm)
        Me.PanelQsl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelQsl.Location = New System.Drawing.Point(0, 0)
        Me.PanelQsl.Name = "PanelQsl"
        Me.PanelQsl.Size = New System.Drawing.Size(354, 551)
        Me.PanelQsl.TabIndex = 4
        '
        'PictSign
        '
        Me.PictSign.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictSign.Image = CType(resources.GetObject("PictSign.Image"), System.Drawing.Image)
        Me.PictSign.Location = New System.Drawing.Point(182, 496)
        Me.PictSign.Name = "PictSign"
        Me.PictSign.Size = New System.Drawing.Size(158, 26)
        Me.PictSign.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictSign.TabIndex = 24
        Me.PictSign.TabStop = False
        '
        'LblPseTnx
        '
        Me.LblPseTnx.AutoSize = True
        Me.LblPseTnx.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblPseTnx.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPseTnx.ForeColor = System.Drawing.Color.Black
        Me.LblPseTnx.Location = New System.Drawing.Point(27, 482)
        Me.LblPseTnx.Name = "LblPseTnx"
        Me.LblPseTnx.Size = New System.Drawing.Size(57, 14)
        Me.LblPseTnx.TabIndex = 23
        Me.LblPseTnx.Text = "Tnx QSL"
        '
        'TextFree3
        '
        Me.TextFree3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TextFree3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextFree3.ForeColor = System.Drawing.Color.Black
        Me.TextFree3.Location = New System.Drawing.Point(137, 449)
        Me.TextFree3.Name = "TextFree3"
        Me.TextFree3.Size = New System.Drawing.Size(206, 21)
        Me.TextFree3.TabIndex = 22
        Me.TextFree3.Text = "<FreeText>"
        '
        'TextFree2
        '
        Me.TextFree2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TextFree2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextFree2.ForeColor = System.Drawing.Color.Black
        Me.TextFree2.Location = New System.Drawing.Point(137, 422)
        Me.TextFree2.Name = "TextFree2"
        Me.TextFree2.Size = New System.Drawing.Size(206, 21)
        Me.TextFree2.TabIndex = 21
        Me.TextFree2.Text = "<FreeText>"
        '
        'TextFree1
        '
        Me.TextFree1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TextFree1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextFree1.ForeColor = System.Drawing.Color.Black
        Me.TextFree1.Location = New System.Drawing.Point(137, 395)
        Me.TextFree1.Name = "TextFree1"
        Me.TextFree1.Size = New System.Drawing.Size(206, 21)
        Me.TextFree1.TabIndex = 20
        Me.TextFree1.Text = "<FreeText>"
        '
        'LblToOm
        '
        Me.LblToOm.AutoSize = True
        Me.LblToOm.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblToOm.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblToOm.ForeColor = System.Drawing.Color.Black
        Me.LblToOm.Location = New System.Drawing.Point(16, 24)
        Me.LblToOm.Name = "LblToOm"
        Me.LblToOm.Size = New System.Drawing.Size(140, 19)
        Me.LblToOm.TabIndex = 19
        Me.LblToOm.Text = "To SWL Station:"
        '
        'PictLogo
        '
        Me.PictLogo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictLogo.Image = CType(resources.GetObject("PictLogo.Image"), System.Drawing.Image)
        Me.PictLogo.Location = New System.Drawing.Point(20, 387)
        Me.PictLogo.Name = "PictLogo"
        Me.PictLogo.Size = New System.Drawing.Size(111, 83)
        Me.PictLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictLogo.TabIndex = 14
        Me.PictLogo.TabStop = False
        '
        'TableQso
        '
        Me.TableQso.AllowUserToAddRows = False
        Me.TableQso.AllowUserToDeleteRows = False
        Me.TableQso.AllowUserToResizeColumns = False
        Me.TableQso.AllowUserToResizeRows = False
        Me.TableQso.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableQso.BackgroundColor = System.Drawing.Color.White
        Me.TableQso.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TableQso.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.TableQso.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Colcall, Me.ColDate, Me.ColUTC, Me.ColBAND, Me.ColMODE, Me.ColNote})
        Me.TableQso.Cursor = System.Windows.Forms.Cursors.Hand
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TableQso.DefaultCellStyle = DataGridViewCellStyle3
        Me.TableQso.GridColor = System.Drawing.Color.White
        Me.TableQso.Location = New System.Drawing.Point(5, 88)
        Me.TableQso.MultiSelect = False
        Me.TableQso.Name = "TableQso"
        Me.TableQso.ReadOnly = True
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TableQso.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.TableQso.RowHeadersVisible = False
        Me.TableQso.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TableQso.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.TableQso.Size = New System.Drawing.Size(344, 153)
        Me.TableQso.TabIndex = 12
        '
        'Colcall
        '
        Me.Colcall.HeaderText = "WORKED"
        Me.Colcall.Name = "Colcall"
        Me.Colcall.ReadOnly = True
        Me.Colcall.Width = 80
        '
        'ColDate
        '
        Me.ColDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.ColDate.DefaultCellStyle = DataGridViewCellStyle4
        Me.ColDate.HeaderText = "DD-MM-YYYY"
        Me.ColDate.Name = "ColDate"
        Me.ColDate.ReadOnly = True
        Me.ColDate.Width = 90
        '
        'ColUTC
        '
        Me.ColUTC.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.ColUTC.DefaultCellStyle = DataGridViewCellStyle5
        Me.ColUTC.HeaderText = "U.T.C."
        Me.ColUTC.Name = "ColUTC"
        Me.ColUTC.ReadOnly = True
        Me.ColUTC.Width = 50
        '
        'ColBAND
        '
        Me.ColBAND.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.ColBAND.DefaultCellStyle = DataGridViewCellStyle6
        Me.ColBAND.HeaderText = "BAND"
        Me.ColBAND.Name = "ColBAND"
        Me.ColBAND.ReadOnly = True
        Me.ColBAND.Width = 50
        '
        'ColMODE
        '
        Me.ColMODE.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.ColMODE.DefaultCellStyle = DataGridViewCellStyle1
        Me.ColMODE.HeaderText = "MODE"
        Me.ColMODE.Name = "ColMODE"
        Me.ColMODE.ReadOnly = True
        Me.ColMODE.Width = 50
        '
        'ColNote
        '
        Me.ColNote.HeaderText = "*"
        Me.ColNote.Name = "ColNote"
        Me.ColNote.ReadOnly = True
        Me.ColNote.Visible = False
        Me.ColNote.Width = 40
        '
        'LblQslYourcall
        '
        Me.LblQslYourcall.AutoSize = True
        Me.LblQslYourcall.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblQslYourcall.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblQslYourcall.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblQslYourcall.ForeColor = System.Drawing.Color.Red
        Me.LblQslYourcall.Location = New System.Drawing.Point(198, 22)
        Me.LblQslYourcall.Name = "LblQslYourcall"
        Me.LblQslYourcall.Size = New System.Drawing.Size(107, 21)
        Me.LblQslYourcall.TabIndex = 11
        Me.LblQslYourcall.Text = "<HISCALL>"
        '
        'LblQslMycall
        '
        Me.LblQslMycall.AutoSize = True
        Me.LblQslMycall.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblQslMycall.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblQslMycall.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblQslMycall.Location = New System.Drawing.Point(25, 496)
        Me.LblQslMycall.Name = "LblQslMycall"
        Me.LblQslMycall.Size = New System.Drawing.Size(131, 25)
        Me.LblQslMycall.TabIndex = 8
        Me.LblQslMycall.Text = "<MYCALL>"
        '
        'TxtQslConfirm
        '
        Me.TxtQslConfirm.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TxtQslConfirm.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtQslConfirm.ForeColor = System.Drawing.Color.Black
        Me.TxtQslConfirm.Location = New System.Drawing.Point(20, 56)
        Me.TxtQslConfirm.Name = "TxtQslConfirm"
        Me.TxtQslConfirm.Size = New System.Drawing.Size(182, 26)
        Me.TxtQslConfirm.TabIndex = 4
        Me.TxtQslConfirm.Text = "Confirming Ur HRD"
        '
        'MenuModifica
        '
        Me.MenuModifica.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuModifica.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFont, Me.ToolStripSeparator3, Me.MenuElimina, Me.ToolStripSeparator2, Me.MenuChangeImage, Me.ToolStripSeparator1, Me.MenuTestoH})
        Me.MenuModifica.Name = "MenuModifica"
        Me.MenuModifica.Size = New System.Drawing.Size(189, 132)
        '
        'MenuFont
        '
        Me.MenuFont.Image = CType(resources.GetObject("MenuFont.Image"), System.Drawing.Image)
        Me.MenuFont.Name = "MenuFont"
        Me.MenuFont.Size = New System.Drawing.Size(188, 22)
        Me.MenuFont.Text = "Font"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(185, 6)
        '
        'MenuElimina
        '
        Me.MenuElimina.Image = CType(resources.GetObject("MenuElimina.Image"), System.Drawing.Image)
        Me.MenuElimina.Name = "MenuElimina"
        Me.MenuElimina.Size = New System.Drawing.Size(188, 22)
        Me.MenuElimina.Text = "Elimina"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(185, 6)
        '
        'MenuChangeImage
        '
        Me.MenuChangeImage.Image = CType(resources.GetObject("MenuChangeImage.Image"), System.Drawing.Image)
        Me.MenuChangeImage.Name = "MenuChangeImage"
        Me.MenuChangeImage.Size = New System.Drawing.Size(188, 22)
        Me.MenuChangeImage.Text = "Cambia Immagine"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(185, 6)
        '
        'MenuTestoH
        '
        Me.MenuTestoH.Image = CType(resources.GetObject("MenuTestoH.Image"), System.Drawing.Image)
        Me.MenuTestoH.Name = "MenuTestoH"
        Me.MenuTestoH.Size = New System.Drawing.Size(188, 22)
        Me.MenuTestoH.Text = "Text *"
        '
        'UCqslVertOMxSwl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelQsl)
        Me.Name = "UCqslVertOMxSwl"
        Me.Size = New System.Drawing.Size(354, 551)
        Me.PanelQsl.ResumeLayout(False)
        Me.PanelQsl.PerformLayout()
        CType(Me.PictSign, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TableQso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuModifica.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents PanelQsl As System.Windows.Forms.Panel
    Public WithEvents TableQso As System.Windows.Forms.DataGridView
    Public WithEvents LblQslYourcall As System.Windows.Forms.Label
    Public WithEvents LblQslMycall As System.Windows.Forms.Label
    Public WithEvents TxtQslConfirm As System.Windows.Forms.TextBox
    Public WithEvents PictLogo As System.Windows.Forms.PictureBox
    Public WithEvents LblToOm As System.Windows.Forms.Label
    Public WithEvents TextFree3 As System.Windows.Forms.TextBox
    Public WithEvents TextFree2 As System.Windows.Forms.TextBox
    Public WithEvents TextFree1 As System.Windows.Forms.TextBox
    Public WithEvents LblPseTnx As System.Windows.Forms.Label
    Public WithEvents PictSign As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuTestoH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Colcall As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColUTC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColBAND As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColMODE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColNote As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
