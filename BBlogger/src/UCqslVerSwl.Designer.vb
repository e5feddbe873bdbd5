Imports BBlogger
Namespace Global.BBlogger
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UCqslVerSwl
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UCqslVerSwl))
        Me.PanelQsl = New System.Windows.Forms.Panel()
        Me.TableQso = New System.Windows.Forms.DataGridView()
        Me.ColDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColUTC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColBAND = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColMODE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColRST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColNote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LblWKD = New System.Windows.Forms.Label()
        Me.PictLogo = New System.Windows.Forms.PictureBox()
        Me.LblQslYourManager = New System.Windows.Forms.Label()
        Me.LblQslYourcall = New System.Windows.Forms.Label()
        Me.LblQslMycall = New System.Windows.Forms.Label()
        Me.TxtQsl73 = New System.Windows.Forms.TextBox()
        Me.TxtQslTnxQso = New System.Windows.Forms.TextBox()
        Me.TxtQslConfirm = New System.Windows.Forms.TextBox()
        Me.MenuModifica = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuChangeImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuTestoH = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelQsl.SuspendLayout()
        CType(Me.TableQso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuModifica.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelQsl
        '
        Me.PanelQsl.AllowDrop = True
        Me.PanelQsl.BackColor = System.Drawing.Color.White
        Me.PanelQsl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelQsl.Controls.Add(Me.TableQso)
        Me.PanelQsl.Controls.Add(Me.LblWKD)
        Me.PanelQsl.Controls.Add(Me.PictLogo)
        Me.PanelQsl.Controls.Add(Me.LblQslYourManager)
        Me.PanelQsl.Controls.Add(Me.LblQslYourcall)
        Me.PanelQsl.Controls.Add(Me.LblQslMycall)
        Me.PanelQsl.Controls.Add(Me.TxtQsl73)
        Me.PanelQsl.Controls.Add(Me.TxtQslTnxQso)
        Me.PanelQsl.Controls.Add(Me.TxtQslConfirm)
        Me.PanelQsl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelQsl.Location = New System.Drawing.Point(0, 0)
        Me.PanelQsl.Name = "PanelQsl"
        Me.PanelQsl.Size = New System.Drawing.Size(354, 551)
        Me.PanelQsl.TabIndex = 4
        '
        'TableQso
        '
        Me.TableQso.AllowUserToAddRows = False
        Me.TableQso.AllowUserToDeleteRows = False
        Me.TableQso.AllowUserToResizeColumns = False
        Me.TableQso.AllowUserToResizeRows = False
        Me.TableQso.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableQso.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.TableQso.BackgroundColor = System.Drawing.Color.White
        Me.TableQso.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TableQso.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.TableQso.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColDate, Me.ColUTC, Me.ColBAND, Me.ColMODE, Me.ColRST, Me.ColNote})
        Me.TableQso.Cursor = System.Windows.Forms.Cursors.Hand
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TableQso.DefaultCellStyle = DataGridViewCellStyle6
        Me.TableQso.GridColor = System.Drawing.Color.White
        Me.TableQso.Location = New System.Drawing.Point(2, 96)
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
        Me.TableQso.Size = New System.Drawing.Size(344, 170)
        Me.TableQso.TabIndex = 16
        '
        'ColDate
        '
        Me.ColDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.ColDate.DefaultCellStyle = DataGridViewCellStyle8
        Me.ColDate.HeaderText = "DD-MM-YYYY"
        Me.ColDate.Name = "ColDate"
        Me.ColDate.ReadOnly = True
        '
        'ColUTC
        '
        Me.ColUTC.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.ColUTC.DefaultCellStyle = DataGridViewCellStyle9
        Me.ColUTC.HeaderText = "U.T.C.    "
        Me.ColUTC.Name = "ColUTC"
        Me.ColUTC.ReadOnly = True
        Me.ColUTC.Width = 46
        '
        'ColBAND
        '
        Me.ColBAND.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.ColBAND.DefaultCellStyle = DataGridViewCellStyle10
        Me.ColBAND.HeaderText = "BAND    "
        Me.ColBAND.Name = "ColBAND"
        Me.ColBAND.ReadOnly = True
        Me.ColBAND.Width = 46
        '
        'ColMODE
        '
        Me.ColMODE.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.ColMODE.DefaultCellStyle = DataGridViewCellStyle11
        Me.ColMODE.HeaderText = "MODE"
        Me.ColMODE.Name = "ColMODE"
        Me.ColMODE.ReadOnly = True
        Me.ColMODE.Width = 47
        '
        'ColRST
        '
        Me.ColRST.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.ColRST.DefaultCellStyle = DataGridViewCellStyle12
        Me.ColRST.HeaderText = "RST    "
        Me.ColRST.Name = "ColRST"
        Me.ColRST.ReadOnly = True
        Me.ColRST.Width = 46
        '
        'ColNote
        '
        Me.ColNote.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.ColNote.DefaultCellStyle = DataGridViewCellStyle13
        Me.ColNote.HeaderText = "*"
        Me.ColNote.Name = "ColNote"
        Me.ColNote.ReadOnly = True
        '
        'LblWKD
        '
        Me.LblWKD.AutoSize = True
        Me.LblWKD.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWKD.ForeColor = System.Drawing.Color.Black
        Me.LblWKD.Location = New System.Drawing.Point(144, 298)
        Me.LblWKD.Name = "LblWKD"
        Me.LblWKD.Size = New System.Drawing.Size(81, 14)
        Me.LblWKD.TabIndex = 15
        Me.LblWKD.Text = "<WORKED>"
        '
        'PictLogo
        '
        Me.PictLogo.Image = CType(resources.GetObject("PictLogo.Image"), System.Drawing.Image)
        Me.PictLogo.Location = New System.Drawing.Point(17, 342)
        Me.PictLogo.Name = "PictLogo"
        Me.PictLogo.Size = New System.Drawing.Size(111, 83)
        Me.PictLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictLogo.TabIndex = 14
        Me.PictLogo.TabStop = False
        '
        'LblQslYourManager
        '
        Me.LblQslYourManager.AutoSize = True
        Me.LblQslYourManager.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblQslYourManager.ForeColor = System.Drawing.Color.Red
        Me.LblQslYourManager.Location = New System.Drawing.Point(214, 52)
        Me.LblQslYourManager.Name = "LblQslYourManager"
        Me.LblQslYourManager.Size = New System.Drawing.Size(88, 14)
        Me.LblQslYourManager.TabIndex = 13
        Me.LblQslYourManager.Text = "<MANAGER>"
        '
        'LblQslYourcall
        '
        Me.LblQslYourcall.AutoSize = True
        Me.LblQslYourcall.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblQslYourcall.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblQslYourcall.Location = New System.Drawing.Point(197, 13)
        Me.LblQslYourcall.Name = "LblQslYourcall"
        Me.LblQslYourcall.Size = New System.Drawing.Size(105, 19)
        Me.LblQslYourcall.TabIndex = 11
        Me.LblQslYourcall.Text = "<HISCALL>"
        '
        'LblQslMycall
        '
        Me.LblQslMycall.AutoSize = True
        Me.LblQslMycall.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblQslMycall.ForeColor = System.Drawing.Color.Black
        Me.LblQslMycall.Location = New System.Drawing.Point(148, 455)
        Me.LblQslMycall.Name = "LblQslMycall"
        Me.LblQslMycall.Size = New System.Drawing.Size(101, 19)
        Me.LblQslMycall.TabIndex = 8
        Me.LblQslMycall.Text = "<MYCALL>"
        '
        'TxtQsl73
        '
        Me.TxtQsl73.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtQsl73.ForeColor = System.Drawing.Color.Black
        Me.TxtQsl73.Location = New System.Drawing.Point(147, 402)
        Me.TxtQsl73.Name = "TxtQsl73"
        Me.TxtQsl73.Size = New System.Drawing.Size(102, 23)
        Me.TxtQsl73.TabIndex = 7
        Me.TxtQsl73.Text = "Pse Qsl - 73' de"
        '
        'TxtQslTnxQso
        '
        Me.TxtQslTnxQso.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtQslTnxQso.ForeColor = System.Drawing.Color.Black
        Me.TxtQslTnxQso.Location = New System.Drawing.Point(17, 298)
        Me.TxtQslTnxQso.Name = "TxtQslTnxQso"
        Me.TxtQslTnxQso.Size = New System.Drawing.Size(102, 23)
        Me.TxtQslTnxQso.TabIndex = 6
        Me.TxtQslTnxQso.Text = "Station Worked"
        '
        'TxtQslConfirm
        '
        Me.TxtQslConfirm.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtQslConfirm.ForeColor = System.Drawing.Color.Black
        Me.TxtQslConfirm.Location = New System.Drawing.Point(17, 13)
        Me.TxtQslConfirm.Name = "TxtQslConfirm"
        Me.TxtQslConfirm.Size = New System.Drawing.Size(173, 23)
        Me.TxtQslConfirm.TabIndex = 4
        Me.TxtQslConfirm.Text = "Confirming Swl Heard"
        '
        'MenuModifica
        '
        Me.MenuModifica.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuModifica.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFont, Me.ToolStripSeparator1, Me.MenuElimina, Me.ToolStripSeparator2, Me.MenuChangeImage, Me.ToolStripSeparator3, Me.MenuTestoH})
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
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(185, 6)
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
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(185, 6)
        '
        'MenuTestoH
        '
        Me.MenuTestoH.Image = CType(resources.GetObject("MenuTestoH.Image"), System.Drawing.Image)
        Me.MenuTestoH.Name = "MenuTestoH"
        Me.MenuTestoH.Size = New System.Drawing.Size(188, 22)
        Me.MenuTestoH.Text = "Text *"
        '
        'UCqslVerSwl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelQsl)
        Me.Name = "UCqslVerSwl"
        Me.Size = New System.Drawing.Size(354, 551)
        Me.PanelQsl.ResumeLayout(False)
        Me.PanelQsl.PerformLayout()
        CType(Me.TableQso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuModifica.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MenuModifica As ContextMenuStrip
    Friend WithEvents MenuFont As ToolStripMenuItem
    Friend WithEvents MenuElimina As ToolStripMenuItem
    Friend WithEvents MenuChangeImage As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Public WithEvents PanelQsl As Panel
    Public WithEvents LblQslYourcall As Label
    Public WithEvents TxtQslConfirm As TextBox
    Public WithEvents LblQslYourManager As Label
    Public WithEvents LblQslMycall As Label
    Public WithEvents TxtQsl73 As TextBox
    Public WithEvents TxtQslTnxQso As TextBox
    Public WithEvents PictLogo As PictureBox
    Public WithEvents LblWKD As Label
    Public WithEvents TableQso As DataGridView
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents MenuTestoH As ToolStripMenuItem
    Friend WithEvents ColDate As DataGridViewTextBoxColumn
    Friend WithEvents ColUTC As DataGridViewTextBoxColumn
    Friend WithEvents ColBAND As DataGridViewTextBoxColumn
    Friend WithEvents ColMODE As DataGridViewTextBoxColumn
    Friend WithEvents ColRST As DataGridViewTextBoxColumn
    Friend WithEvents ColNote As DataGridViewTextBoxColumn
End Class
End Namespace
