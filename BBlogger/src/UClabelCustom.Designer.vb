<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UClabelCustom
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UClabelCustom))
        Me.MenuModifica = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.TxtQslConfirm = New System.Windows.Forms.TextBox()
        Me.LblQslYourcall = New System.Windows.Forms.Label()
        Me.LblQslYourManager = New System.Windows.Forms.Label()
        Me.LblVia = New System.Windows.Forms.Label()
        Me.LblPseTnx = New System.Windows.Forms.Label()
        Me.LblQslMycall = New System.Windows.Forms.Label()
        Me.LbldataH = New System.Windows.Forms.Label()
        Me.LblUtcH = New System.Windows.Forms.Label()
        Me.LblBandH = New System.Windows.Forms.Label()
        Me.LblRstH = New System.Windows.Forms.Label()
        Me.LblModoH = New System.Windows.Forms.Label()
        Me.lblModo1 = New System.Windows.Forms.Label()
        Me.Lblrst1 = New System.Windows.Forms.Label()
        Me.LblBand1 = New System.Windows.Forms.Label()
        Me.LblUtc1 = New System.Windows.Forms.Label()
        Me.LblData1 = New System.Windows.Forms.Label()
        Me.LblModo2 = New System.Windows.Forms.Label()
        Me.Lblrst2 = New System.Windows.Forms.Label()
        Me.LblBand2 = New System.Windows.Forms.Label()
        Me.LblUtc2 = New System.Windows.Forms.Label()
        Me.Lbldata2 = New System.Windows.Forms.Label()
        Me.Lblqso1 = New System.Windows.Forms.Label()
        Me.Lblqso2 = New System.Windows.Forms.Label()
        Me.Lblcomment1 = New System.Windows.Forms.Label()
        Me.TxtQslTnxQso = New System.Windows.Forms.TextBox()
        Me.Lblcomment2 = New System.Windows.Forms.Label()
        Me.Lblqso3 = New System.Windows.Forms.Label()
        Me.LblModo3 = New System.Windows.Forms.Label()
        Me.Lblrst3 = New System.Windows.Forms.Label()
        Me.LblBand3 = New System.Windows.Forms.Label()
        Me.LblUtc3 = New System.Windows.Forms.Label()
        Me.Lbldata3 = New System.Windows.Forms.Label()
        Me.Lblqso4 = New System.Windows.Forms.Label()
        Me.LblModo4 = New System.Windows.Forms.Label()
        Me.Lblrst4 = New System.Windows.Forms.Label()
        Me.LblBand4 = New System.Windows.Forms.Label()
        Me.LblUtc4 = New System.Windows.Forms.Label()
        Me.Lbldata4 = New System.Windows.Forms.Label()
        Me.Lblqso5 = New System.Windows.Forms.Label()
        Me.LblModo5 = New System.Windows.Forms.Label()
        Me.Lblrst5 = New System.Windows.Forms.Label()
        Me.LblBand5 = New System.Windows.Forms.Label()
        Me.LblUtc5 = New System.Windows.Forms.Label()
        Me.Lbldata5 = New System.Windows.Forms.Label()
        Me.Lblqso6 = New System.Windows.Forms.Label()
        Me.LblModo6 = New System.Windows.Forms.Label()
        Me.Lblrst6 = New System.Windows.Forms.Label()
        Me.LblBand6 = New System.Windows.Forms.Label()
        Me.LblUtc6 = New System.Windows.Forms.Label()
        Me.Lbldata6 = New System.Windows.Forms.Label()
        Me.Lblcomment3 = New System.Windows.Forms.Label()
        Me.Lblcomment4 = New System.Windows.Forms.Label()
        Me.Lblcomment5 = New System.Windows.Forms.Label()
        Me.Lblcomment6 = New System.Windows.Forms.Label()
        Me.TextFree = New System.Windows.Forms.TextBox()
        Me.MenuModifica.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuModifica
        '
        Me.MenuModifica.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuModifica.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFont, Me.MenuElimina})
        Me.MenuModifica.Name = "MenuModifica"
        Me.MenuModifica.Size = New System.Drawing.Size(126, 48)
        '
        'MenuFont
        '
        Me.MenuFont.Image = CType(resources.GetObject("MenuFont.Image"), System.Drawing.Image)
        Me.MenuFont.Name = "MenuFont"
        Me.MenuFont.Size = New System.Drawing.Size(125, 22)
        Me.MenuFont.Text = "Font"
        '
        'MenuElimina
        '
        Me.MenuElimina.Image = CType(resources.GetObject("MenuElimina.Image"), System.Drawing.Image)
        Me.MenuElimina.Name = "MenuElimina"
        Me.MenuElimina.Size = New System.Drawing.Size(125, 22)
        Me.MenuElimina.Text = "Elimina"
        '
        'TxtQslConfirm
        '
        Me.TxtQslConfirm.BackColor = System.Drawing.Color.White
        Me.TxtQslConfirm.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtQslConfirm.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TxtQslConfirm.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtQslConfirm.ForeColor = System.Drawing.Color.Black
        Me.TxtQslConfirm.Location = New System.Drawing.Point(3, 6)
        Me.TxtQslConfirm.Name = "TxtQslConfirm"
        Me.TxtQslConfirm.Size = New System.Drawing.Size(83, 14)
        Me.TxtQslConfirm.TabIndex = 14
        Me.TxtQslConfirm.Text = "Cfm QSO with :"
        Me.TxtQslConfirm.WordWrap = False
        '
        'LblQslYourcall
        '
        Me.LblQslYourcall.AutoSize = True
        Me.LblQslYourcall.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblQslYourcall.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblQslYourcall.ForeColor = System.Drawing.Color.Black
        Me.LblQslYourcall.Location = New System.Drawing.Point(92, 5)
        Me.LblQslYourcall.Name = "LblQslYourcall"
        Me.LblQslYourcall.Size = New System.Drawing.Size(80, 14)
        Me.LblQslYourcall.TabIndex = 15
        Me.LblQslYourcall.Text = "<HISCALL>"
        '
        'LblQslYourManager
        '
        Me.LblQslYourManager.AutoSize = True
        Me.LblQslYourManager.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblQslYourManager.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblQslYourManager.ForeColor = System.Drawing.Color.Red
        Me.LblQslYourManager.Location = New System.Drawing.Point(205, 5)
        Me.LblQslYourManager.Name = "LblQslYourManager"
        Me.LblQslYourManager.Size = New System.Drawing.Size(68, 14)
        Me.LblQslYourManager.TabIndex = 16
        Me.LblQslYourManager.Text = "MANAGER"
        '
        'LblVia
        '
        Me.LblVia.AutoSize = True
        Me.LblVia.Location = New System.Drawing.Point(168, 6)
        Me.LblVia.Name = "LblVia"
        Me.LblVia.Size = New System.Drawing.Size(31, 13)
        Me.LblVia.TabIndex = 17
        Me.LblVia.Text = " - Via"
        '
        'LblPseTnx
        '
        Me.LblPseTnx.AutoSize = True
        Me.LblPseTnx.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblPseTnx.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPseTnx.ForeColor = System.Drawing.Color.Black
        Me.LblPseTnx.Location = New System.Drawing.Point(259, 188)
        Me.LblPseTnx.Name = "LblPseTnx"
        Me.LblPseTnx.Size = New System.Drawing.Size(51, 13)
        Me.LblPseTnx.TabIndex = 25
        Me.LblPseTnx.Text = "Pse QSL"
        '
        'LblQslMycall
        '
        Me.LblQslMycall.AutoSize = True
        Me.LblQslMycall.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblQslMycall.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblQslMycall.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblQslMycall.Location = New System.Drawing.Point(154, 188)
        Me.LblQslMycall.Name = "LblQslMycall"
        Me.LblQslMycall.Size = New System.Drawing.Size(76, 14)
        Me.LblQslMycall.TabIndex = 26
        Me.LblQslMycall.Text = "<MYCALL>"
        '
        'LbldataH
        '
        Me.LbldataH.AutoSize = True
        Me.LbldataH.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbldataH.Location = New System.Drawing.Point(16, 30)
        Me.LbldataH.Name = "LbldataH"
        Me.LbldataH.Size = New System.Drawing.Size(67, 13)
        Me.LbldataH.TabIndex = 29
        Me.LbldataH.Text = "DD-MM-YY"
        '
        'LblUtcH
        '
        Me.LblUtcH.AutoSize = True
        Me.LblUtcH.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUtcH.Location = New System.Drawing.Point(89, 30)
        Me.LblUtcH.Name = "LblUtcH"
        Me.LblUtcH.Size = New System.Drawing.Size(29, 13)
        Me.LblUtcH.TabIndex = 30
        Me.LblUtcH.Text = "UTC"
        '
        'LblBandH
        '
        Me.LblBandH.AutoSize = True
        Me.LblBandH.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBandH.Location = New System.Drawing.Point(130, 30)
        Me.LblBandH.Name = "LblBandH"
        Me.LblBandH.Size = New System.Drawing.Size(37, 13)
        Me.LblBandH.TabIndex = 31
        Me.LblBandH.Text = "BAND"
        '
        'LblRstH
        '
        Me.LblRstH.AutoSize = True
        Me.LblRstH.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRstH.Location = New System.Drawing.Point(173, 30)
        Me.LblRstH.Name = "LblRstH"
        Me.LblRstH.Size = New System.Drawing.Size(29, 13)
        Me.LblRstH.TabIndex = 32
        Me.LblRstH.Text = "RST"
        '
        'LblModoH
        '
        Me.LblModoH.AutoSize = True
        Me.LblModoH.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblModoH.Location = New System.Drawing.Point(216, 30)
        Me.LblModoH.Name = "LblModoH"
        Me.LblModoH.Size = New System.Drawing.Size(39, 13)
        Me.LblModoH.TabIndex = 33
        Me.LblModoH.Text = "2Way"
        '
        'lblModo1
        '
        Me.lblModo1.AutoSize = True
        Me.lblModo1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModo1.Location = New System.Drawing.Point(216, 50)
        Me.lblModo1.Name = "lblModo1"
        Me.lblModo1.Size = New System.Drawing.Size(35, 13)
        Me.lblModo1.TabIndex = 38
        Me.lblModo1.Text = "2Way"
        '
        'Lblrst1
        '
        Me.Lblrst1.AutoSize = True
        Me.Lblrst1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblrst1.Location = New System.Drawing.Point(173, 50)
        Me.Lblrst1.Name = "Lblrst1"
        Me.Lblrst1.Size = New System.Drawing.Size(26, 13)
        Me.Lblrst1.TabIndex = 37
        Me.Lblrst1.Text = "RST"
        '
        'LblBand1
        '
        Me.LblBand1.AutoSize = True
        Me.LblBand1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBand1.Location = New System.Drawing.Point(130, 50)
        Me.LblBand1.Name = "LblBand1"
        Me.LblBand1.Size = New System.Drawing.Size(34, 13)
        Me.LblBand1.TabIndex = 36
        Me.LblBand1.Text = "BAND"
        '
        'LblUtc1
        '
        Me.LblUtc1.AutoSize = True
        Me.LblUtc1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUtc1.Location = New System.Drawing.Point(89, 50)
        Me.LblUtc1.Name = "LblUtc1"
        Me.LblUtc1.Size = New System.Drawing.Size(27, 13)
        Me.LblUtc1.TabIndex = 35
        Me.LblUtc1.Text = "UTC"
        '
        'LblData1
        '
        Me.LblData1.AutoSize = True
        Me.LblData1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblData1.Location = New System.Drawing.Point(16, 50)
        Me.LblData1.Name = "LblData1"
        Me.LblData1.Size = New System.Drawing.Size(57, 13)
        Me.LblData1.TabIndex = 34
        Me.LblData1.Text = "DD-MM-YY"
        '
        'LblModo2
        '
        Me.LblModo2.AutoSize = True
        Me.LblModo2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblModo2.Location = New System.Drawing.Point(216, 72)
        Me.LblModo2.Name = "LblModo2"
        Me.LblModo2.Size = New System.Drawing.Size(35, 13)
        Me.LblModo2.TabIndex = 43
        Me.LblModo2.Text = "2Way"
        '
        'Lblrst2
        '
        Me.Lblrst2.AutoSize = True
        Me.Lblrst2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblrst2.Location = New System.Drawing.Point(173, 72)
        Me.Lblrst2.Name = "Lblrst2"
        Me.Lblrst2.Size = New System.Drawing.Size(26, 13)
        Me.Lblrst2.TabIndex = 42
        Me.Lblrst2.Text = "RST"
        '
        'LblBand2
        '
        Me.LblBand2.AutoSize = True
        Me.LblBand2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBand2.Location = New System.Drawing.Point(130, 72)
        Me.LblBand2.Name = "LblBand2"
        Me.LblBand2.Size = New System.Drawing.Size(34, 13)
        Me.LblBand2.TabIndex = 41
        Me.LblBand2.Text = "BAND"
        '
        'LblUtc2
        '
        Me.LblUtc2.AutoSize = True
        Me.LblUtc2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUtc2.Location = New System.Drawing.Point(89, 72)
        Me.LblUtc2.Name = "LblUtc2"
        Me.LblUtc2.Size = New System.Drawing.Size(27, 13)
        Me.LblUtc2.TabIndex = 40
        Me.LblUtc2.Text = "UTC"
        '
        'Lbldata2
        '
        Me.Lbldata2.AutoSize = True
        Me.Lbldata2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbldata2.Location = New System.Drawing.Point(16, 72)
        Me.Lbldata2.Name = "Lbldata2"
        Me.Lbldata2.Size = New System.Drawing.Size(57, 13)
        Me.Lbldata2.TabIndex = 39
        Me.Lbldata2.Text = "DD-MM-YY"
        '
        'Lblqso1
        '
        Me.Lblqso1.AutoSize = True
        Me.Lblqso1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblqso1.Location = New System.Drawing.Point(0, 50)
        Me.Lblqso1.Name = "Lblqso1"
        Me.Lblqso1.Size = New System.Drawing.Size(17, 13)
        Me.Lblqso1.TabIndex = 44
        Me.Lblqso1.Text = "1)"
        '
        'Lblqso2
        '
        Me.Lblqso2.AutoSize = True
        Me.Lblqso2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblqso2.Location = New System.Drawing.Point(0, 72)
        Me.Lblqso2.Name = "Lblqso2"
        Me.Lblqso2.Size = New System.Drawing.Size(17, 13)
        Me.Lblqso2.TabIndex = 45
        Me.Lblqso2.Text = "2)"
        '
        'Lblcomment1
        '
        Me.Lblcomment1.AutoSize = True
        Me.Lblcomment1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblcomment1.Location = New System.Drawing.Point(268, 50)
        Me.Lblcomment1.Name = "Lblcomment1"
        Me.Lblcomment1.Size = New System.Drawing.Size(63, 13)
        Me.Lblcomment1.TabIndex = 46
        Me.Lblcomment1.Text = "1) comment"
        '
        'TxtQslTnxQso
        '
        Me.TxtQslTnxQso.BackColor = System.Drawing.Color.White
        Me.TxtQslTnxQso.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtQslTnxQso.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TxtQslTnxQso.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtQslTnxQso.ForeColor = System.Drawing.Color.Black
        Me.TxtQslTnxQso.Location = New System.Drawing.Point(92, 188)
        Me.TxtQslTnxQso.Multiline = True
        Me.TxtQslTnxQso.Name = "TxtQslTnxQso"
        Me.TxtQslTnxQso.Size = New System.Drawing.Size(42, 20)
        Me.TxtQslTnxQso.TabIndex = 47
        Me.TxtQslTnxQso.Text = "73' de"
        Me.TxtQslTnxQso.WordWrap = False
        '
        'Lblcomment2
        '
        Me.Lblcomment2.AutoSize = True
        Me.Lblcomment2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblcomment2.Location = New System.Drawing.Point(268, 72)
        Me.Lblcomment2.Name = "Lblcomment2"
        Me.Lblcomment2.Size = New System.Drawing.Size(63, 13)
        Me.Lblcomment2.TabIndex = 48
        Me.Lblcomment2.Text = "2) comment"
        '
        'Lblqso3
        '
        Me.Lblqso3.AutoSize = True
        Me.Lblqso3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblqso3.Location = New System.Drawing.Point(0, 94)
        Me.Lblqso3.Name = "Lblqso3"
        Me.Lblqso3.Size = New System.Drawing.Size(17, 13)
        Me.Lblqso3.TabIndex = 54
        Me.Lblqso3.Text = "3)"
        '
        'LblModo3
        '
        Me.LblModo3.AutoSize = True
        Me.LblModo3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblModo3.Location = New System.Drawing.Point(216, 94)
        Me.LblModo3.Name = "LblModo3"
        Me.LblModo3.Size = New System.Drawing.Size(35, 13)
        Me.LblModo3.TabIndex = 53
        Me.LblModo3.Text = "2Way"
        '
        'Lblrst3
        '
        Me.Lblrst3.AutoSize = True
        Me.Lblrst3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblrst3.Location = New System.Drawing.Point(173, 94)
        Me.Lblrst3.Name = "Lblrst3"
        Me.Lblrst3.Size = New System.Drawing.Size(26, 13)
        Me.Lblrst3.TabIndex = 52
        Me.Lblrst3.Text = "RST"
        '
        'LblBand3
        '
        Me.LblBand3.AutoSize = True
        Me.LblBand3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBand3.Location = New System.Drawing.Point(130, 94)
        Me.LblBand3.Name = "LblBand3"
        Me.LblBand3.Size = New System.Drawing.Size(34, 13)
        Me.LblBand3.TabIndex = 51
        Me.LblBand3.Text = "BAND"
        '
        'LblUtc3
        '
        Me.LblUtc3.AutoSize = True
        Me.LblUtc3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUtc3.Location = New System.Drawing.Point(89, 94)
        Me.LblUtc3.Name = "LblUtc3"
        Me.LblUtc3.Size = New System.Drawing.Size(27, 13)
        Me.LblUtc3.TabIndex = 50
        Me.LblUtc3.Text = "UTC"
        '
        'Lbldata3
        '
        Me.Lbldata3.AutoSize = True
        Me.Lbldata3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbldata3.Location = New System.Drawing.Point(16, 94)
        Me.Lbldata3.Name = "Lbldata3"
        Me.Lbldata3.Size = New System.Drawing.Size(57, 13)
        Me.Lbldata3.TabIndex = 49
        Me.Lbldata3.Text = "DD-MM-YY"
        '
        'Lblqso4
        '
        Me.Lblqso4.AutoSize = True
        Me.Lblqso4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblqso4.Location = New System.Drawing.Point(0, 116)
        Me.Lblqso4.Name = "Lblqso4"
        Me.Lblqso4.Size = New System.Drawing.Size(17, 13)
        Me.Lblqso4.TabIndex = 60
        Me.Lblqso4.Text = "4)"
        '
        'LblModo4
        '
        Me.LblModo4.AutoSize = True
        Me.LblModo4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblModo4.Location = New System.Drawing.Point(216, 116)
        Me.LblModo4.Name = "LblModo4"
        Me.LblModo4.Size = New System.Drawing.Size(35, 13)
        Me.LblModo4.TabIndex = 59
        Me.LblModo4.Text = "2Way"
        '
        'Lblrst4
        '
        Me.Lblrst4.AutoSize = True
        Me.Lblrst4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblrst4.Location = New System.Drawing.Point(173, 116)
        Me.Lblrst4.Name = "Lblrst4"
        Me.Lblrst4.Size = New System.Drawing.Size(26, 13)
        Me.Lblrst4.TabIndex = 58
        Me.Lblrst4.Text = "RST"
        '
        'LblBand4
        '
        Me.LblBand4.AutoSize = True
        Me.LblBand4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBand4.Location = New System.Drawing.Point(130, 116)
        Me.LblBand4.Name = "LblBand4"
        Me.LblBand4.Size = New System.Drawing.Size(34, 13)
        Me.LblBand4.TabIndex = 57
        Me.LblBand4.Text = "BAND"
        '
        'LblUtc4
        '
        Me.LblUtc4.AutoSize = True
        Me.LblUtc4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUtc4.Location = New System.Drawing.Point(89, 116)
        Me.LblUtc4.Name = "LblUtc4"
        Me.LblUtc4.Size = New System.Drawing.Size(27, 13)
        Me.LblUtc4.TabIndex = 56
        Me.LblUtc4.Text = "UTC"
        '
        'Lbldata4
        '
        Me.Lbldata4.AutoSize = True
        Me.Lbldata4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbldata4.Location = New System.Drawing.Point(16, 116)
        Me.Lbldata4.Name = "Lbldata4"
        Me.Lbldata4.Size = New System.Drawing.Size(57, 13)
        Me.Lbldata4.TabIndex = 55
        Me.Lbldata4.Text = "DD-MM-YY"
        '
        'Lblqso5
        '
        Me.Lblqso5.AutoSize = True
        Me.Lblqso5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblqso5.Location = New System.Drawing.Point(0, 138)
        Me.Lblqso5.Name = "Lblqso5"
        Me.Lblqso5.Size = New System.Drawing.Size(17, 13)
        Me.Lblqso5.TabIndex = 66
        Me.Lblqso5.Text = "5)"
        '
        'LblModo5
        '
        Me.LblModo5.AutoSize = True
        Me.LblModo5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblModo5.Location = New System.Drawing.Point(216, 138)
        Me.LblModo5.Name = "LblModo5"
        Me.LblModo5.Size = New System.Drawing.Size(35, 13)
        Me.LblModo5.TabIndex = 65
        Me.LblModo5.Text = "2Way"
        '
        'Lblrst5
        '
        Me.Lblrst5.AutoSize = True
        Me.Lblrst5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblrst5.Location = New System.Drawing.Point(173, 138)
        Me.Lblrst5.Name = "Lblrst5"
        Me.Lblrst5.Size = New System.Drawing.Size(26, 13)
        Me.Lblrst5.TabIndex = 64
        Me.Lblrst5.Text = "RST"
        '
        'LblBand5
        '
        Me.LblBand5.AutoSize = True
        Me.LblBand5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBand5.Location = New System.Drawing.Point(130, 138)
        Me.LblBand5.Name = "LblBand5"
        Me.LblBand5.Size = New System.Drawing.Size(34, 13)
        Me.LblBand5.TabIndex = 63
        Me.LblBand5.Text = "BAND"
        '
        'LblUtc5
        '
        Me.LblUtc5.AutoSize = True
        Me.LblUtc5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUtc5.Location = New System.Drawing.Point(89, 138)
        Me.LblUtc5.Name = "LblUtc5"
        Me.LblUtc5.Size = New System.Drawing.Size(27, 13)
        Me.LblUtc5.TabIndex = 62
        Me.LblUtc5.Text = "UTC"
        '
        'Lbldata5
        '
        Me.Lbldata5.AutoSize = True
        Me.Lbldata5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbldata5.Location = New System.Drawing.Point(16, 138)
        Me.Lbldata5.Name = "Lbldata5"
        Me.Lbldata5.Size = New System.Drawing.Size(57, 13)
        Me.Lbldata5.TabIndex = 61
        Me.Lbldata5.Text = "DD-MM-YY"
        '
        'Lblqso6
        '
        Me.Lblqso6.AutoSize = True
        Me.Lblqso6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblqso6.Location = New System.Drawing.Point(0, 160)
        Me.Lblqso6.Name = "Lblqso6"
        Me.Lblqso6.Size = New System.Drawing.Size(17, 13)
        Me.Lblqso6.TabIndex = 72
        Me.Lblqso6.Text = "6)"
        '
        'LblModo6
        '
        Me.LblModo6.AutoSize = True
        Me.LblModo6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblModo6.Location = New System.Drawing.Point(216, 160)
        Me.LblModo6.Name = "LblModo6"
        Me.LblModo6.Size = New System.Drawing.Size(35, 13)
        Me.LblModo6.TabIndex = 71
        Me.LblModo6.Text = "2Way"
        '
        'Lblrst6
        '
        Me.Lblrst6.AutoSize = True
        Me.Lblrst6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblrst6.Location = New System.Drawing.Point(173, 160)
        Me.Lblrst6.Name = "Lblrst6"
        Me.Lblrst6.Size = New System.Drawing.Size(26, 13)
        Me.Lblrst6.TabIndex = 70
        Me.Lblrst6.Text = "RST"
        '
        'LblBand6
        '
        Me.LblBand6.AutoSize = True
        Me.LblBand6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBand6.Location = New System.Drawing.Point(130, 160)
        Me.LblBand6.Name = "LblBand6"
        Me.LblBand6.Size = New System.Drawing.Size(34, 13)
        Me.LblBand6.TabIndex = 69
        Me.LblBand6.Text = "BAND"
        '
        'LblUtc6
        '
        Me.LblUtc6.AutoSize = True
        Me.LblUtc6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUtc6.Location = New System.Drawing.Point(89, 160)
        Me.LblUtc6.Name = "LblUtc6"
        Me.LblUtc6.Size = New System.Drawing.Size(27, 13)
        Me.LblUtc6.TabIndex = 68
        Me.LblUtc6.Text = "UTC"
        '
        'Lbldata6
        '
        Me.Lbldata6.AutoSize = True
        Me.Lbldata6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbldata6.Location = New System.Drawing.Point(16, 160)
        Me.Lbldata6.Name = "Lbldata6"
        Me.Lbldata6.Size = New System.Drawing.Size(57, 13)
        Me.Lbldata6.TabIndex = 67
        Me.Lbldata6.Text = "DD-MM-YY"
        '
        'Lblcomment3
        '
        Me.Lblcomment3.AutoSize = True
        Me.Lblcomment3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblcomment3.Location = New System.Drawing.Point(268, 94)
        Me.Lblcomment3.Name = "Lblcomment3"
        Me.Lblcomment3.Size = New System.Drawing.Size(63, 13)
        Me.Lblcomment3.TabIndex = 73
        Me.Lblcomment3.Text = "3) comment"
        '
        'Lblcomment4
        '
        Me.Lblcomment4.AutoSize = True
        Me.Lblcomment4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblcomment4.Location = New System.Drawing.Point(268, 116)
        Me.Lblcomment4.Name = "Lblcomment4"
        Me.Lblcomment4.Size = New System.Drawing.Size(63, 13)
        Me.Lblcomment4.TabIndex = 74
        Me.Lblcomment4.Text = "4) comment"
        '
        'Lblcomment5
        '
        Me.Lblcomment5.AutoSize = True
        Me.Lblcomment5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblcomment5.Location = New System.Drawing.Point(268, 138)
        Me.Lblcomment5.Name = "Lblcomment5"
        Me.Lblcomment5.Size = New System.Drawing.Size(63, 13)
        Me.Lblcomment5.TabIndex = 75
        Me.Lblcomment5.Text = "5) comment"
        '
        'Lblcomment6
        '
        Me.Lblcomment6.AutoSize = True
        Me.Lblcomment6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblcomment6.Location = New System.Drawing.Point(268, 160)
        Me.Lblcomment6.Name = "Lblcomment6"
        Me.Lblcomment6.Size = New System.Drawing.Size(63, 13)
        Me.Lblcomment6.TabIndex = 76
        Me.Lblcomment6.Text = "6) comment"
        '
        'TextFree
        '
        Me.TextFree.BackColor = System.Drawing.Color.White
        Me.TextFree.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextFree.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TextFree.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextFree.ForeColor = System.Drawing.Color.Black
        Me.TextFree.Location = New System.Drawing.Point(3, 188)
        Me.TextFree.Multiline = True
        Me.TextFree.Name = "TextFree"
        Me.TextFree.Size = New System.Drawing.Size(42, 20)
        Me.TextFree.TabIndex = 77
        Me.TextFree.Text = "?????"
        Me.TextFree.WordWrap = False
        '
        'UClabelCustom
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.TextFree)
        Me.Controls.Add(Me.Lblcomment6)
        Me.Controls.Add(Me.Lblcomment5)
        Me.Controls.Add(Me.Lblcomment4)
        Me.Controls.Add(Me.Lblcomment3)
        Me.Controls.Add(Me.Lblqso6)
        Me.Controls.Add(Me.LblModo6)
        Me.Controls.Add(Me.Lblrst6)
        Me.Controls.Add(Me.LblBand6)
        Me.Controls.Add(Me.LblUtc6)
        Me.Controls.Add(Me.Lbldata6)
        Me.Controls.Add(Me.Lblqso5)
        Me.Controls.Add(Me.LblModo5)
        Me.Controls.Add(Me.Lblrst5)
        Me.Controls.Add(Me.LblBand5)
        Me.Controls.Add(Me.LblUtc5)
        Me.Controls.Add(Me.Lbldata5)
        Me.Controls.Add(Me.Lblqso4)
        Me.Controls.Add(Me.LblModo4)
        Me.Controls.Add(Me.Lblrst4)
        Me.Controls.Add(Me.LblBand4)
        Me.Controls.Add(Me.LblUtc4)
        Me.Controls.Add(Me.Lbldata4)
        Me.Controls.Add(Me.Lblqso3)
        Me.Controls.Add(Me.LblModo3)
        Me.Controls.Add(Me.Lblrst3)
        Me.Controls.Add(Me.LblBand3)
        Me.Controls.Add(Me.LblUtc3)
        Me.Controls.Add(Me.Lbldata3)
        Me.Controls.Add(Me.TxtQslTnxQso)
        Me.Controls.Add(Me.Lblqso2)
        Me.Controls.Add(Me.Lblcomment2)
        Me.Controls.Add(Me.Lblqso1)
        Me.Controls.Add(Me.Lblcomment1)
        Me.Controls.Add(Me.LblModo2)
        Me.Controls.Add(Me.Lblrst2)
        Me.Controls.Add(Me.LblBand2)
        Me.Controls.Add(Me.LblUtc2)
        Me.Controls.Add(Me.Lbldata2)
        Me.Controls.Add(Me.lblModo1)
        Me.Controls.Add(Me.Lblrst1)
        Me.Controls.Add(Me.LblBand1)
        Me.Controls.Add(Me.LblUtc1)
        Me.Controls.Add(Me.LblData1)
        Me.Controls.Add(Me.LblModoH)
        Me.Controls.Add(Me.LblRstH)
        Me.Controls.Add(Me.LblBandH)
        Me.Controls.Add(Me.LblUtcH)
        Me.Controls.Add(Me.LbldataH)
        Me.Controls.Add(Me.LblQslYourManager)
        Me.Controls.Add(Me.TxtQslConfirm)
        Me.Controls.Add(Me.LblQslMycall)
        Me.Controls.Add(Me.LblVia)
        Me.Controls.Add(Me.LblQslYourcall)
        Me.Controls.Add(Me.LblPseTnx)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Name = "UClabelCustom"
        Me.Size = New System.Drawing.Size(351, 218)
        Me.MenuModifica.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuModifica As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuFont As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TxtQslConfirm As System.Windows.Forms.TextBox
    Public WithEvents LblQslYourcall As System.Windows.Forms.Label
    Public WithEvents LblQslYourManager As System.Windows.Forms.Label
    Friend WithEvents LblVia As System.Windows.Forms.Label
    Public WithEvents LblPseTnx As System.Windows.Forms.Label
    Public WithEvents LblQslMycall As System.Windows.Forms.Label
    Friend WithEvents LbldataH As System.Windows.Forms.Label
    Friend WithEvents LblUtcH As System.Windows.Forms.Label
    Friend WithEvents LblBandH As System.Windows.Forms.Label
    Friend WithEvents LblRstH As System.Windows.Forms.Label
    Friend WithEvents LblModoH As System.Windows.Forms.Label
    Friend WithEvents lblModo1 As System.Windows.Forms.Label
    Friend WithEvents Lblrst1 As System.Windows.Forms.Label
    Friend WithEvents LblBand1 As System.Windows.Forms.Label
    Friend WithEvents LblUtc1 As System.Windows.Forms.Label
    Friend WithEvents LblData1 As System.Windows.Forms.Label
    Friend WithEvents LblModo2 As System.Windows.Forms.Label
    Friend WithEvents Lblrst2 As System.Windows.Forms.Label
    Friend WithEvents LblBand2 As System.Windows.Forms.Label
    Friend WithEvents LblUtc2 As System.Windows.Forms.Label
    Friend WithEvents Lbldata2 As System.Windows.Forms.Label
    Friend WithEvents Lblqso1 As System.Windows.Forms.Label
    Friend WithEvents Lblqso2 As System.Windows.Forms.Label
    Friend WithEvents Lblcomment1 As System.Windows.Forms.Label
    Public WithEvents TxtQslTnxQso As System.Windows.Forms.TextBox
    Friend WithEvents Lblcomment2 As System.Windows.Forms.Label
    Friend WithEvents MenuElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Lblqso3 As System.Windows.Forms.Label
    Friend WithEvents LblModo3 As System.Windows.Forms.Label
    Friend WithEvents Lblrst3 As System.Windows.Forms.Label
    Friend WithEvents LblBand3 As System.Windows.Forms.Label
    Friend WithEvents LblUtc3 As System.Windows.Forms.Label
    Friend WithEvents Lbldata3 As System.Windows.Forms.Label
    Friend WithEvents Lblqso4 As System.Windows.Forms.Label
    Friend WithEvents LblModo4 As System.Windows.Forms.Label
    Friend WithEvents Lblrst4 As System.Windows.Forms.Label
    Friend WithEvents LblBand4 As System.Windows.Forms.Label
    Friend WithEvents LblUtc4 As System.Windows.Forms.Label
    Friend WithEvents Lbldata4 As System.Windows.Forms.Label
    Friend WithEvents Lblqso5 As System.Windows.Forms.Label
    Friend WithEvents LblModo5 As System.Windows.Forms.Label
    Friend WithEvents Lblrst5 As System.Windows.Forms.Label
    Friend WithEvents LblBand5 As System.Windows.Forms.Label
    Friend WithEvents LblUtc5 As System.Windows.Forms.Label
    Friend WithEvents Lbldata5 As System.Windows.Forms.Label
    Friend WithEvents Lblqso6 As System.Windows.Forms.Label
    Friend WithEvents LblModo6 As System.Windows.Forms.Label
    Friend WithEvents Lblrst6 As System.Windows.Forms.Label
    Friend WithEvents LblBand6 As System.Windows.Forms.Label
    Friend WithEvents LblUtc6 As System.Windows.Forms.Label
    Friend WithEvents Lbldata6 As System.Windows.Forms.Label
    Friend WithEvents Lblcomment3 As System.Windows.Forms.Label
    Friend WithEvents Lblcomment4 As System.Windows.Forms.Label
    Friend WithEvents Lblcomment5 As System.Windows.Forms.Label
    Friend WithEvents Lblcomment6 As System.Windows.Forms.Label
    Public WithEvents TextFree As System.Windows.Forms.TextBox
End Class
