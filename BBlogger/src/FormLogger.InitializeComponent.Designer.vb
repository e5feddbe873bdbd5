Imports BBlogger
Namespace Global.BBlogger
Partial Class FormLogger
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormLogger))
        Dim DataGridViewCellStyle44 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle43 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.BtnNewQso = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.BtnSearchLog = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.Qslsend = New System.Windows.Forms.ToolStripDropDownButton
        Me.SetYToQslS = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.SetDToQslS = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.SetOToQslS = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.SetIToQslS = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.Qslrx = New System.Windows.Forms.ToolStripDropDownButton
        Me.SetYToQslR = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator47 = New System.Windows.Forms.ToolStripSeparator
        Me.SetDToQslR = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator46 = New System.Windows.Forms.ToolStripSeparator
        Me.SetIToQslR = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.BtnRac = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.BtnManager = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator
        Me.BtnColonne = New System.Windows.Forms.ToolStripSplitButton
        Me.MenuRiordinoColonne = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator48 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuAutosizeColonne = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuAutoCol = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator50 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuManualCol = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator49 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuGridFont = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator51 = New System.Windows.Forms.ToolStripSeparator
        Me.LogDiplayedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExactToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.PartialToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Menu100rec = New System.Windows.Forms.ToolStripMenuItem
        Me.Menu1000rec = New System.Windows.Forms.ToolStripMenuItem
        Me.Menu5000rec = New System.Windows.Forms.ToolStripMenuItem
        Me.Menu10000rec = New System.Windows.Forms.ToolStripMenuItem
        Me.Menu20000rec = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuHeaderStyle = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator
        Me.BtnSpeddSearch = New System.Windows.Forms.ToolStripButton
        Me.MenuGridLog2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuModQso = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuExportAdif = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuQthSelection = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator53 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuCheckDXCC = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuDelSelection = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuGridLog = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuModificaQSO = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStatusCall = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStatusDXCC = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuEliminaQSO = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.StatusLog = New System.Windows.Forms.ToolStripStatusLabel
        Me.GridLog = New System.Windows.Forms.DataGridView
        Me.TimerLog = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1.SuspendLayout()
        Me.MenuGridLog2.SuspendLayout()
        Me.MenuGridLog.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.GridLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnNewQso, Me.ToolStripSeparator6, Me.BtnSearchLog, Me.ToolStripSeparator3, Me.Qslsend, Me.ToolStripSeparator10, Me.Qslrx, Me.ToolStripSeparator9, Me.BtnRac, Me.ToolStripSeparator4, Me.BtnManager, Me.ToolStripSeparator24, Me.BtnColonne, Me.ToolStripSeparator25, Me.BtnSpeddSearch})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(821, 25)
        Me.ToolStrip1.TabIndex = 12
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'BtnNewQso
        '
        Me.BtnNewQso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnNewQso.Image = CType(resources.GetObject("BtnNewQso.Image"), System.Drawing.Image)
        Me.BtnNewQso.ImageTransparentColor = System.Drawing.Color.Black
        Me.BtnNewQso.Name = "BtnNewQso"
        Me.BtnNewQso.Size = New System.Drawing.Size(112, 22)
        Me.BtnNewQso.Text = "Nuovo Qso (F2)"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'BtnSearchLog
        '
        Me.BtnSearchLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnSearchLog.Image = CType(resources.GetObject("BtnSearchLog.Image"), System.Drawing.Image)
        Me.BtnSearchLog.ImageTransparentColor = System.Drawing.Color.Black
        Me.BtnSearchLog.Name = "BtnSearchLog"
        Me.BtnSearchLog.Size = New System.Drawing.Size(102, 22)
        Me.BtnSearchLog.Text = "Ricerche (F3)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'Qslsend
        '
        Me.Qslsend.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetYToQslS, Me.ToolStripSeparator5, Me.SetDToQslS, Me.ToolStripSeparator2, Me.SetOToQslS, Me.ToolStripSeparator13, Me.SetIToQslS})
        Me.Qslsend.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Qslsend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Qslsend.Image = CType(resources.GetObject("Qslsend.Image"), System.Drawing.Image)
        Me.Qslsend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Qslsend.Name = "Qslsend"
        Me.Qslsend.Size = New System.Drawing.Size(60, 22)
        Me.Qslsend.Text = "QslS"
        '
        'SetYToQslS
        '
        Me.SetYToQslS.Image = CType(resources.GetObject("SetYToQslS.Image"), System.Drawing.Image)
        Me.SetYToQslS.Name = "SetYToQslS"
        Me.SetYToQslS.Size = New System.Drawing.Size(173, 22)
        Me.SetYToQslS.Text = "Qsl Spedita (Y)"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(170, 6)
        '
        'SetDToQslS
        '
        Me.SetDToQslS.Image = CType(resources.GetObject("SetDToQslS.Image"), System.Drawing.Image)
        Me.SetDToQslS.Name = "SetDToQslS"
        Me.SetDToQslS.Size = New System.Drawing.Size(173, 22)
        Me.SetDToQslS.Text = "Qsl Spedita (D)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(170, 6)
        '
        'SetOToQslS
        '
        Me.SetOToQslS.Image = CType(resources.GetObject("SetOToQslS.Image"), System.Drawing.Image)
        Me.SetOToQslS.Name = "SetOToQslS"
        Me.SetOToQslS.Size = New System.Drawing.Size(173, 22)
        Me.SetOToQslS.Text = "Qsl OQRS (O)"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(170, 6)
        '
        'SetIToQslS
        '
        Me.SetIToQslS.Image = CType(resources.GetObject("SetIToQslS.Image"), System.Drawing.Image)
        Me.SetIToQslS.Name = "SetIToQslS"
        Me.SetIToQslS.Size = New System.Drawing.Size(173, 22)
        Me.SetIToQslS.Text = "Qsl Ignorata (I)"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        'Qslrx
        '
        Me.Qslrx.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetYToQslR, Me.ToolStripSeparator47, Me.SetDToQslR, Me.ToolStripSeparator46, Me.SetIToQslR})
        Me.Qslrx.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Qslrx.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Qslrx.Image = CType(resources.GetObject("Qslrx.Image"), System.Drawing.Image)
        Me.Qslrx.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Qslrx.Name = "Qslrx"
        Me.Qslrx.Size = New System.Drawing.Size(61, 22)
        Me.Qslrx.Text = "QslR"
        '
        'SetYToQslR
        '
        Me.SetYToQslR.Image = CType(resources.GetObject("SetYToQslR.Image"), System.Drawing.Image)
        Me.SetYToQslR.Name = "SetYToQslR"
        Me.SetYToQslR.Size = New System.Drawing.Size(176, 22)
        Me.SetYToQslR.Text = "Qsl Ricevuta (Y)"
        '
        'ToolStripSeparator47
        '
        Me.ToolStripSeparator47.Name = "ToolStripSeparator47"
        Me.ToolStripSeparator47.Size = New System.Drawing.Size(173, 6)
        '
        'SetDToQslR
        '
        Me.SetDToQslR.Image = CType(resources.GetObject("SetDToQslR.Image"), System.Drawing.Image)
        Me.SetDToQslR.Name = "SetDToQslR"
        Me.SetDToQslR.Size = New System.Drawing.Size(176, 22)
        Me.SetDToQslR.Text = "Qsl Ricevuta (D)"
        '
        'ToolStripSeparator46
        '
        Me.ToolStripSeparator46.Name = "ToolStripSeparator46"
        Me.ToolStripSeparator46.Size = New System.Drawing.Size(173, 6)
        '
        'SetIToQslR
        '
        Me.SetIToQslR.Image = CType(resources.GetObject("SetIToQslR.Image"), System.Drawing.Image)
        Me.SetIToQslR.Name = "SetIToQslR"
        Me.SetIToQslR.Size = New System.Drawing.Size(176, 22)
        Me.SetIToQslR.Text = "Qsl Ignorata (I)"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'BtnRac
        '
        Me.BtnRac.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnRac.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnRac.Image = CType(resources.GetObject("BtnRac.Image"), System.Drawing.Image)
        Me.BtnRac.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnRac.Name = "BtnRac"
        Me.BtnRac.Size = New System.Drawing.Size(50, 22)
        Me.BtnRac.Text = "RAC"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'BtnManager
        '
        Me.BtnManager.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnManager.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnManager.Image = CType(resources.GetObject("BtnManager.Image"), System.Drawing.Image)
        Me.BtnManager.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnManager.Name = "BtnManager"
        Me.BtnManager.Size = New System.Drawing.Size(77, 22)
        Me.BtnManager.Text = "Manager"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(6, 25)
        '
        'BtnColonne
        '
        Me.BtnColonne.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuRiordinoColonne, Me.ToolStripSeparator48, Me.MenuAutosizeColonne, Me.ToolStripSeparator49, Me.MenuGridFont, Me.ToolStripSeparator51, Me.LogDiplayedToolStripMenuItem, Me.ToolStripSeparator8, Me.MenuHeaderStyle})
        Me.BtnColonne.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnColonne.Image = CType(resources.GetObject("BtnColonne.Image"), System.Drawing.Image)
        Me.BtnColonne.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnColonne.Name = "BtnColonne"
        Me.BtnColonne.Size = New System.Drawing.Size(107, 22)
        Me.BtnColonne.Text = "Colonne Log"
        '
        'MenuRiordinoColonne
        '
        Me.MenuRiordinoColonne.Name = "MenuRiordinoColonne"
        Me.MenuRiordinoColonne.Size = New System.Drawing.Size(226, 22)
        Me.MenuRiordinoColonne.Text = "Riordino Colonne"
        '
        'ToolStripSeparator48
        '
        Me.ToolStripSeparator48.Name = "ToolStripSeparator48"
        Me.ToolStripSeparator48.Size = New System.Drawing.Size(223, 6)
        '
        'MenuAutosizeColonne
        '
        Me.MenuAutosizeColonne.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuAutoCol, Me.ToolStripSeparator50, Me.MenuManualCol})
        Me.MenuAutosizeColonne.Name = "MenuAutosizeColonne"
        Me.MenuAutosizeColonne.Size = New System.Drawing.Size(226, 22)
        Me.MenuAutosizeColonne.Text = "Larghezza Colonne"
        '
        'MenuAutoCol
        '
        Me.MenuAutoCol.Name = "MenuAutoCol"
        Me.MenuAutoCol.Size = New System.Drawing.Size(133, 22)
        Me.MenuAutoCol.Text = "Auto"
        '
        'ToolStripSeparator50
        '
        Me.ToolStripSeparator50.Name = "ToolStripSeparator50"
        Me.ToolStripSeparator50.Size = New System.Drawing.Size(130, 6)
        '
        'MenuManualCol
        '
        Me.MenuManualCol.Name = "MenuManualCol"
        Me.MenuManualCol.Size = New System.Drawing.Size(133, 22)
        Me.MenuManualCol.Text = "Manuale"
        '
        'ToolStripSeparator49
        '
        Me.ToolStripSeparator49.Name = "ToolStripSeparator49"
        Me.ToolStripSeparator49.Size = New System.Drawing.Size(223, 6)
        '
        'MenuGridFont
        '
        Me.MenuGridFont.Name = "MenuGridFont"
        Me.MenuGridFont.Size = New System.Drawing.Size(226, 22)
        Me.MenuGridFont.Text = "Tipo di Caratteri"
        '
        'ToolStripSeparator51
        '
        Me.ToolStripSeparator51.Name = "ToolStripSeparator51"
        Me.ToolStripSeparator51.Size = New System.Drawing.Size(223, 6)
        '
        'LogDiplayedToolStripMenuItem
        '
        Me.LogDiplayedToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExactToolStripMenuItem, Me.ToolStripSeparator12, Me.PartialToolStripMenuItem})
        Me.LogDiplayedToolStripMenuItem.Name = "LogDiplayedToolStripMenuItem"
        Me.LogDiplayedToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.LogDiplayedToolStripMenuItem.Text = "Max num QSOs displayed"
        '
        'ExactToolStripMenuItem
        '
        Me.ExactToolStripMenuItem.Name = "ExactToolStripMenuItem"
        Me.ExactToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.ExactToolStripMenuItem.Text = "Exact"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(119, 6)
        '
        'PartialToolStripMenuItem
        '
        Me.PartialToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu100rec, Me.Menu1000rec, Me.Menu5000rec, Me.Menu10000rec, Me.Menu20000rec})
        Me.PartialToolStripMenuItem.Name = "PartialToolStripMenuItem"
        Me.PartialToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.PartialToolStripMenuItem.Text = "Partial"
        '
        'Menu100rec
        '
        Me.Menu100rec.Name = "Menu100rec"
        Me.Menu100rec.Size = New System.Drawing.Size(120, 22)
        Me.Menu100rec.Text = "100"
        '
        'Menu1000rec
        '
        Me.Menu1000rec.Name = "Menu1000rec"
        Me.Menu1000rec.Size = New System.Drawing.Size(120, 22)
        Me.Menu1000rec.Text = "1000"
        '
        'Menu5000rec
        '
        Me.Menu5000rec.Name = "Menu5000rec"
        Me.Menu5000rec.Size = New System.Drawing.Size(120, 22)
        Me.Menu5000rec.Text = "5000"
        '
        'Menu10000rec
        '
        Me.Menu10000rec.Name = "Menu10000rec"
        Me.Menu10000rec.Size = New System.Drawing.Size(120, 22)
        Me.Menu10000rec.Text = "10000"
        '
        'Menu20000rec
        '
        Me.Menu20000rec.Name = "Menu20000rec"
        Me.Menu20000rec.Size = New System.Drawing.Size(120, 22)
        Me.Menu20000rec.Text = "20000"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(223, 6)
        '
        'MenuHeaderStyle
        '
        Me.MenuHeaderStyle.Name = "MenuHeaderStyle"
        Me.MenuHeaderStyle.Size = New System.Drawing.Size(226, 22)
        Me.MenuHeaderStyle.Text = "Header Style"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(6, 25)
        '
        'BtnSpeddSearch
        '
        Me.BtnSpeddSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnSpeddSearch.Image = CType(resources.GetObject("BtnSpeddSearch.Image"), System.Drawing.Image)
        Me.BtnSpeddSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnSpeddSearch.Name = "BtnSpeddSearch"
        Me.BtnSpeddSearch.Size = New System.Drawing.Size(92, 22)
        Me.BtnSpeddSearch.Text = "Ricerca REF"
        '
        'MenuGridLog2
        '
        Me.MenuGridLog2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuModQso, Me.ToolStripSeparator11, Me.MenuExportAdif, Me.ToolStripSeparator22, Me.MenuQthSelection, Me.ToolStripSeparator53, Me.MenuCheckDXCC, Me.ToolStripSeparator7, Me.MenuDelSelection})
        Me.MenuGridLog2.Name = "MenuGridLog"
        Me.MenuGridLog2.Size = New System.Drawing.Size(229, 138)
        '
        'MenuModQso
        '
        Me.MenuModQso.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuModQso.Image = CType(resources.GetObject("MenuModQso.Image"), System.Drawing.Image)
        Me.MenuModQso.Name = "MenuModQso"
        Me.MenuModQso.Size = New System.Drawing.Size(228, 22)
        Me.MenuModQso.Text = "Modifica QSO Selezionati"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(225, 6)
        '
        'MenuExportAdif
        '
        Me.MenuExportAdif.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuExportAdif.Image = CType(resources.GetObject("MenuExportAdif.Image"), System.Drawing.Image)
        Me.MenuExportAdif.Name = "MenuExportAdif"
        Me.MenuExportAdif.Size = New System.Drawing.Size(228, 22)
        Me.MenuExportAdif.Text = "Adif Export"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(225, 6)
        '
        'MenuQthSelection
        '
        Me.MenuQthSelection.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuQthSelection.Image = CType(resources.GetObject("MenuQthSelection.Image"), System.Drawing.Image)
        Me.MenuQthSelection.Name = "MenuQthSelection"
        Me.MenuQthSelection.Size = New System.Drawing.Size(228, 22)
        Me.MenuQthSelection.Text = "Ricavare dati da Callbook"
        '
        'ToolStripSeparator53
        '
        Me.ToolStripSeparator53.Name = "ToolStripSeparator53"
        Me.ToolStripSeparator53.Size = New System.Drawing.Size(225, 6)
        '
        'MenuCheckDXCC
        '
        Me.MenuCheckDXCC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuCheckDXCC.Image = CType(resources.GetObject("MenuCheckDXCC.Image"), System.Drawing.Image)
        Me.MenuCheckDXCC.Name = "MenuCheckDXCC"
        Me.MenuCheckDXCC.Size = New System.Drawing.Size(228, 22)
        Me.MenuCheckDXCC.Text = "Check DXCC"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(225, 6)
        '
        'MenuDelSelection
        '
        Me.MenuDelSelection.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuDelSelection.Image = CType(resources.GetObject("MenuDelSelection.Image"), System.Drawing.Image)
        Me.MenuDelSelection.Name = "MenuDelSelection"
        Me.MenuDelSelection.Size = New System.Drawing.Size(228, 22)
        Me.MenuDelSelection.Text = "Elimina QSO Selezionati"
        '
        'MenuGridLog
        '
        Me.MenuGridLog.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuModificaQSO, Me.ToolStripSeparator1, Me.MenuStatusCall, Me.ToolStripSeparator17, Me.MenuStatusDXCC, Me.ToolStripSeparator16, Me.MenuEliminaQSO})
        Me.MenuGridLog.Name = "MenuGridLog"
        Me.MenuGridLog.Size = New System.Drawing.Size(185, 110)
        '
        'MenuModificaQSO
        '
        Me.MenuModificaQSO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuModificaQSO.Image = CType(resources.GetObject("MenuModificaQSO.Image"), System.Drawing.Image)
        Me.MenuModificaQSO.Name = "MenuModificaQSO"
        Me.MenuModificaQSO.Size = New System.Drawing.Size(184, 22)
        Me.MenuModificaQSO.Text = "Modifica QSO (F4)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(181, 6)
        '
        'MenuStatusCall
        '
        Me.MenuStatusCall.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStatusCall.Image = CType(resources.GetObject("MenuStatusCall.Image"), System.Drawing.Image)
        Me.MenuStatusCall.Name = "MenuStatusCall"
        Me.MenuStatusCall.Size = New System.Drawing.Size(184, 22)
        Me.MenuStatusCall.Text = "Status CALL"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(181, 6)
        '
        'MenuStatusDXCC
        '
        Me.MenuStatusDXCC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStatusDXCC.Image = CType(resources.GetObject("MenuStatusDXCC.Image"), System.Drawing.Image)
        Me.MenuStatusDXCC.Name = "MenuStatusDXCC"
        Me.MenuStatusDXCC.Size = New System.Drawing.Size(184, 22)
        Me.MenuStatusDXCC.Text = "Status DXCC"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(181, 6)
        '
        'MenuEliminaQSO
        '
        Me.MenuEliminaQSO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuEliminaQSO.Image = CType(resources.GetObject("MenuEliminaQSO.Image"), System.Drawing.Image)
        Me.MenuEliminaQSO.Name = "MenuEliminaQSO"
        Me.MenuEliminaQSO.Size = New System.Drawing.Size(184, 22)
        Me.MenuEliminaQSO.Text = "Elimina QSO"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLog})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 162)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(821, 22)
        Me.StatusStrip1.TabIndex = 15
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusLog
        '
        Me.StatusLog.BackColor = System.Drawing.Color.Navy
        Me.StatusLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusLog.ForeColor = System.Drawing.Color.White
        Me.StatusLog.Name = "StatusLog"
        Me.StatusLog.Size = New System.Drawing.Size(806, 17)
        Me.StatusLog.Spring = True
        '
        'GridLog
        '
        Me.GridLog.AllowUserToAddRows = False
        Me.GridLog.AllowUserToDeleteRows = False
        Me.GridLog.AllowUserToResizeRows = False
        Me.GridLog.BackgroundColor = System.Drawing.SystemColors.Control
        Me.GridLog.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        DataGridViewCellStyle44.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle44.BackColor = System.Drawing.Color.Navy
        DataGridViewCellStyle44.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle44.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle44.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle44.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle44.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GridLog.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle44
        Me.GridLog.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridLog.GridColor = System.Drawing.Color.Navy
        Me.GridLog.Location = New System.Drawing.Point(0, 25)
        Me.GridLog.Name = "GridLog"
        DataGridViewCellStyle43.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle43.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle43.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle43.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle43.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle43.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle43.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GridLog.RowHeadersDefaultCellStyle = DataGridViewCellStyle43
        Me.GridLog.Size = New System.Drawing.Size(821, 137)
        Me.GridLog.TabIndex = 17
        '
        'FormLogger
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(821, 184)
        Me.CloseButton = False
        Me.ControlBox = False
        Me.Controls.Add(Me.GridLog)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HideOnClose = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormLogger"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TabText = "LOGGER"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuGridLog2.ResumeLayout(False)
        Me.MenuGridLog.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.GridLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
