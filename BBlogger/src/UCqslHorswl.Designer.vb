<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCqslHorswl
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UCqslHorswl))
    Me.PanelQsl = New System.Windows.Forms.Panel()
    Me.TableQso = New System.Windows.Forms.DataGridView()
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
    Me.ColDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.ColUTC = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.ColBAND = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.ColMODE = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.ColRST = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.ColNote = New System.Windows.Forms.DataGridViewTextBoxColumn()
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
    Me.PanelQsl.Size = New System.Drawing.Size(551, 354)
    Me.PanelQsl.TabIndex = 4
    '
    'TableQso
    '
    Me.TableQso.AllowUserToAddRows = False
    Me.TableQso.AllowUserToDeleteRows = False
    Me.TableQso.AllowUserToResizeColumns = False
    Me.TableQso.AllowUserToResizeRows = False
    Me.TableQso.BackgroundColor = System.Drawing.Color.White
    DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
    DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
    DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
    DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.TableQso.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
    Me.TableQso.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.TableQso.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColDate, Me.ColUTC, Me.ColBAND, Me.ColMODE, Me.ColRST, Me.ColNote})
    Me.TableQso.Cursor = System.Windows.Forms.Cursors.Hand
    DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
    DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
    DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
    DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.TableQso.DefaultCellStyle = DataGridViewCellStyle2
    Me.TableQso.GridColor = System.Drawing.Color.White
    Me.TableQso.Location = New System.Drawing.Point(26, 72)
    Me.TableQso.Name = "TableQso"
    DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
    DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
    DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.TableQso.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
    Me.TableQso.RowHeadersVisible = False
    Me.TableQso.ScrollBars = System.Windows.Forms.ScrollBars.None
    Me.TableQso.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.TableQso.Size = New System.Drawing.Size(507, 114)
    Me.TableQso.TabIndex = 16
    '
    'LblWKD
    '
    Me.LblWKD.AutoSize = True
    Me.LblWKD.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LblWKD.ForeColor = System.Drawing.Color.Black
    Me.LblWKD.Location = New System.Drawing.Point(157, 221)
    Me.LblWKD.Name = "LblWKD"
    Me.LblWKD.Size = New System.Drawing.Size(81, 14)
    Me.LblWKD.TabIndex = 15
    Me.LblWKD.Text = "<WORKED>"
    '
    'PictLogo
    '
    Me.PictLogo.Image = CType(resources.GetObject("PictLogo.Image"), System.Drawing.Image)
    Me.PictLogo.Location = New System.Drawing.Point(410, 230)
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
    Me.LblQslYourManager.Location = New System.Drawing.Point(376, 26)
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
    Me.LblQslYourcall.Location = New System.Drawing.Point(263, 26)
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
    Me.LblQslMycall.Location = New System.Drawing.Point(156, 259)
    Me.LblQslMycall.Name = "LblQslMycall"
    Me.LblQslMycall.Size = New System.Drawing.Size(101, 19)
    Me.LblQslMycall.TabIndex = 8
    Me.LblQslMycall.Text = "<MYCALL>"
    '
    'TxtQsl73
    '
    Me.TxtQsl73.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TxtQsl73.ForeColor = System.Drawing.Color.Black
    Me.TxtQsl73.Location = New System.Drawing.Point(26, 259)
    Me.TxtQsl73.Name = "TxtQsl73"
    Me.TxtQsl73.Size = New System.Drawing.Size(102, 23)
    Me.TxtQsl73.TabIndex = 7
    Me.TxtQsl73.Text = "Pse Qsl - 73' de"
    '
    'TxtQslTnxQso
    '
    Me.TxtQslTnxQso.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TxtQslTnxQso.ForeColor = System.Drawing.Color.Black
    Me.TxtQslTnxQso.Location = New System.Drawing.Point(26, 221)
    Me.TxtQslTnxQso.Name = "TxtQslTnxQso"
    Me.TxtQslTnxQso.Size = New System.Drawing.Size(102, 23)
    Me.TxtQslTnxQso.TabIndex = 6
    Me.TxtQslTnxQso.Text = "Station Worked"
    '
    'TxtQslConfirm
    '
    Me.TxtQslConfirm.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TxtQslConfirm.ForeColor = System.Drawing.Color.Black
    Me.TxtQslConfirm.Location = New System.Drawing.Point(26, 26)
    Me.TxtQslConfirm.Name = "TxtQslConfirm"
    Me.TxtQslConfirm.Size = New System.Drawing.Size(231, 23)
    Me.TxtQslConfirm.TabIndex = 4
    Me.TxtQslConfirm.Text = "Confirming Swl Heard"
    '
    'MenuModifica
    '
    Me.MenuModifica.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.MenuModifica.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFont, Me.ToolStripSeparator1, Me.MenuElimina, Me.ToolStripSeparator2, Me.MenuChangeImage})
    Me.MenuModifica.Name = "MenuModifica"
    Me.MenuModifica.Size = New System.Drawing.Size(189, 82)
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
    'ColDate
    '
    Me.ColDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
    Me.ColDate.HeaderText = "DD-MM-YYYY"
    Me.ColDate.Name = "ColDate"
    Me.ColDate.ReadOnly = True
    Me.ColDate.Width = 130
    '
    'ColUTC
    '
    Me.ColUTC.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
    Me.ColUTC.HeaderText = "U.T.C."
    Me.ColUTC.Name = "ColUTC"
    Me.ColUTC.ReadOnly = True
    Me.ColUTC.Width = 60
    '
    'ColBAND
    '
    Me.ColBAND.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
    Me.ColBAND.HeaderText = "BAND"
    Me.ColBAND.Name = "ColBAND"
    Me.ColBAND.ReadOnly = True
    Me.ColBAND.Width = 59
    '
    'ColMODE
    '
    Me.ColMODE.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
    Me.ColMODE.HeaderText = "MODE"
    Me.ColMODE.Name = "ColMODE"
    Me.ColMODE.ReadOnly = True
    Me.ColMODE.Width = 61
    '
    'ColRST
    '
    Me.ColRST.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
    Me.ColRST.HeaderText = "RST"
    Me.ColRST.Name = "ColRST"
    Me.ColRST.ReadOnly = True
    Me.ColRST.Width = 44
    '
    'ColNote
    '
    Me.ColNote.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    Me.ColNote.HeaderText = "COMMENT"
    Me.ColNote.Name = "ColNote"
    '
    'UCqslHorswl
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.PanelQsl)
    Me.Name = "UCqslHorswl"
    Me.Size = New System.Drawing.Size(551, 354)
    Me.PanelQsl.ResumeLayout(false)
    Me.PanelQsl.PerformLayout
    CType(Me.TableQso,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.PictLogo,System.ComponentModel.ISupportInitialize).EndInit
    Me.MenuModifica.ResumeLayout(false)
    Me.ResumeLayout(false)

End Sub
    Friend WithEvents MenuModifica As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuFont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuChangeImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents LblQslYourManager As System.Windows.Forms.Label
    Public WithEvents LblQslYourcall As System.Windows.Forms.Label
    Public WithEvents LblQslMycall As System.Windows.Forms.Label
    Public WithEvents TxtQsl73 As System.Windows.Forms.TextBox
    Public WithEvents TxtQslTnxQso As System.Windows.Forms.TextBox
    Public WithEvents TxtQslConfirm As System.Windows.Forms.TextBox
    Public WithEvents PictLogo As System.Windows.Forms.PictureBox
    Public WithEvents LblWKD As System.Windows.Forms.Label
    Public WithEvents TableQso As System.Windows.Forms.DataGridView
    Public WithEvents PanelQsl As System.Windows.Forms.Panel
    Friend WithEvents ColDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColUTC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColBAND As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColMODE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColRST As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColNote As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
