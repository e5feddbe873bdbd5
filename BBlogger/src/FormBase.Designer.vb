<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormBase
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormBase))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuNewOM = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuDatiOM = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuDelUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuNuovoLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuApriLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuModificaLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuCancellaLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.CreaLOGFiltrato = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MergeLogLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolOption = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.ManagerTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuPathFinder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.DXCCTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.StatoPropagazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuPSKRep = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.APRSOnLineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.HAMMaps = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.Dbview = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuQSLman = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.QARTestInterface = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator43 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuCluster = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuBBTerm = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCATic7300 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCATic7000 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCATic7100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCATic706 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCatMulti = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCat = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStampe = New System.Windows.Forms.ToolStripMenuItem()
        Me.StampaLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintLabels = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintQsl = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuQslOMtoOM = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuQslOMtoSWL = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuQslSWLtoOM = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCustomer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolAwardsManager = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolAwardDxcc = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolAwardCQ = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolAwardCastle = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolAwardIsland = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolAwardWFF = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolItalyaward = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolAwardPolska = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolAwardEU = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolAwardCustom = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolAwardToplist = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolWHSAExp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolCustomAwards = New System.Windows.Forms.ToolStripMenuItem()
        Me.TollNewMyAward = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolEditMyAward = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TollViewMyAward = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator45 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.BBLoggerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BBLoggerForumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BBLoggerBetaPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerStart = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Tab2 = New System.Windows.Forms.TabControl()
        Me.TabLog = New System.Windows.Forms.TabPage()
        Me.CatTimer = New System.Windows.Forms.Timer(Me.components)
        Me.CheckBBLoggerUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Tab2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.BackColor = System.Drawing.SystemColors.Control
        Me.MenuStrip.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.LogMenu, Me.ToolOption, Me.MenuStampe, Me.ToolAwardsManager, Me.ToolCustomAwards, Me.HelpMenu})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.MenuStrip.Size = New System.Drawing.Size(694, 24)
        Me.MenuStrip.TabIndex = 6
        Me.MenuStrip.Text = "MenuStrip"
        '
        'FileMenu
        '
        Me.FileMenu.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FileMenu.Image = CType(resources.GetObject("FileMenu.Image"), System.Drawing.Image)
        Me.FileMenu.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.ShowShortcutKeys = False
        Me.FileMenu.Size = New System.Drawing.Size(107, 20)
        Me.FileMenu.Text = "&File Manager"
        '
        'LogMenu
        '
        Me.LogMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuNewOM, Me.ToolStripSeparator7, Me.MenuDatiOM, Me.ToolStripSeparator11, Me.MenuDelUser, Me.ToolStripSeparator2, Me.MenuNuovoLog, Me.ToolStripSeparator12, Me.MenuApriLog, Me.ToolStripSeparator13, Me.MenuModificaLog, Me.ToolStripSeparator14, Me.MenuCancellaLog, Me.ToolStripSeparator15, Me.CreaLOGFiltrato, Me.ToolStripSeparator5, Me.MergeLogLog, Me.ToolStripSeparator8})
        Me.LogMenu.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LogMenu.Image = CType(resources.GetObject("LogMenu.Image"), System.Drawing.Image)
        Me.LogMenu.Name = "LogMenu"
        Me.LogMenu.ShowShortcutKeys = False
        Me.LogMenu.Size = New System.Drawing.Size(55, 20)
        Me.LogMenu.Text = "&Log"
        '
        'MenuNewOM
        '
        Me.MenuNewOM.Image = CType(resources.GetObject("MenuNewOM.Image"), System.Drawing.Image)
        Me.MenuNewOM.Name = "MenuNewOM"
        Me.MenuNewOM.ShowShortcutKeys = False
        Me.MenuNewOM.Size = New System.Drawing.Size(199, 22)
        Me.MenuNewOM.Text = "Aggiungere nuovo User"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(196, 6)
        '
        'MenuDatiOM
        '
        Me.MenuDatiOM.Image = CType(resources.GetObject("MenuDatiOM.Image"), System.Drawing.Image)
        Me.MenuDatiOM.Name = "MenuDatiOM"
        Me.MenuDatiOM.Size = New System.Drawing.Size(199, 22)
        Me.MenuDatiOM.Text = "Modifica dati User"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(196, 6)
        '
        'MenuDelUser
        '
        Me.MenuDelUser.Image = CType(resources.GetObject("MenuDelUser.Image"), System.Drawing.Image)
        Me.MenuDelUser.Name = "MenuDelUser"
        Me.MenuDelUser.Size = New System.Drawing.Size(199, 22)
        Me.MenuDelUser.Text = "Elimina User"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(196, 6)
        '
        'MenuNuovoLog
        '
        Me.MenuNuovoLog.Image = CType(resources.GetObject("MenuNuovoLog.Image"), System.Drawing.Image)
        Me.MenuNuovoLog.Name = "MenuNuovoLog"
        Me.MenuNuovoLog.Size = New System.Drawing.Size(199, 22)
        Me.MenuNuovoLog.Text = "Nuovo LOG"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(196, 6)
        '
        'MenuApriLog
        '
        Me.MenuApriLog.Image = CType(resources.GetObject("MenuApriLog.Image"), System.Drawing.Image)
        Me.MenuApriLog.Name = "MenuApriLog"
        Me.MenuApriLog.Size = New System.Drawing.Size(199, 22)
        Me.MenuApriLog.Text = "Apri Log"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(196, 6)
        '
        'MenuModificaLog
        '
        Me.MenuModificaLog.Image = CType(resources.GetObject("MenuModificaLog.Image"), System.Drawing.Image)
        Me.MenuModificaLog.Name = "MenuModificaLog"
        Me.MenuModificaLog.Size = New System.Drawing.Size(199, 22)
        Me.MenuModificaLog.Text = "Modifica LOG"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(196, 6)
        '
        'MenuCancellaLog
        '
        Me.MenuCancellaLog.Image = CType(resources.GetObject("MenuCancellaLog.Image"), System.Drawing.Image)
        Me.MenuCancellaLog.Name = "MenuCancellaLog"
        Me.MenuCancellaLog.Size = New System.Drawing.Size(199, 22)
        Me.MenuCancellaLog.Text = "Elimina LOG"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(196, 6)
        '
        'CreaLOGFiltrato
        '
        Me.CreaLOGFiltrato.Image = CType(resources.GetObject("CreaLOGFiltrato.Image"), System.Drawing.Image)
        Me.CreaLOGFiltrato.Name = "CreaLOGFiltrato"
        Me.CreaLOGFiltrato.Size = New System.Drawing.Size(199, 22)
        Me.CreaLOGFiltrato.Text = "Crea LOG Filtrato"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(196, 6)
        '
        'MergeLogLog
        '
        Me.MergeLogLog.Image = CType(resources.GetObject("MergeLogLog.Image"), System.Drawing.Image)
        Me.MergeLogLog.Name = "MergeLogLog"
        Me.MergeLogLog.Size = New System.Drawing.Size(199, 22)
        Me.MergeLogLog.Text = "Merge Log/Log"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(196, 6)
        '
        'ToolOption
        '
        Me.ToolOption.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuOptions, Me.ToolStripSeparator16, Me.ManagerTool, Me.ToolStripSeparator6, Me.MenuPathFinder, Me.ToolStripSeparator17, Me.DXCCTool, Me.ToolStripSeparator18, Me.StatoPropagazione, Me.ToolStripSeparator19, Me.MenuPSKRep, Me.ToolStripSeparator1, Me.APRSOnLineToolStripMenuItem, Me.ToolStripSeparator9, Me.HAMMaps, Me.ToolStripSeparator20, Me.Dbview, Me.ToolStripSeparator26, Me.MenuQSLman, Me.ToolStripSeparator10, Me.QARTestInterface, Me.ToolStripSeparator43, Me.MenuCluster, Me.ToolStripSeparator24, Me.MenuBBTerm, Me.MenuCATic7300, Me.MenuCATic7000, Me.MenuCATic7100, Me.MenuCATic706, Me.MenuCatMulti, Me.MenuCat})
        Me.ToolOption.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolOption.Image = CType(resources.GetObject("ToolOption.Image"), System.Drawing.Image)
        Me.ToolOption.Name = "ToolOption"
        Me.ToolOption.Size = New System.Drawing.Size(92, 20)
        Me.ToolOption.Text = "&Strumenti"
        '
        'MenuOptions
        '
        Me.MenuOptions.Image = CType(resources.GetObject("MenuOptions.Image"), System.Drawing.Image)
        Me.MenuOptions.Name = "MenuOptions"
        Me.MenuOptions.ShowShortcutKeys = False
        Me.MenuOptions.Size = New System.Drawing.Size(263, 22)
        Me.MenuOptions.Text = "Configurazione/Manutenzione"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(260, 6)
        '
        'ManagerTool
        '
        Me.ManagerTool.Image = CType(resources.GetObject("ManagerTool.Image"), System.Drawing.Image)
        Me.ManagerTool.Name = "ManagerTool"
        Me.ManagerTool.Size = New System.Drawing.Size(263, 22)
        Me.ManagerTool.Text = "Manager (Local)"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(260, 6)
        '
        'MenuPathFinder
        '
        Me.MenuPathFinder.Image = CType(resources.GetObject("MenuPathFinder.Image"), System.Drawing.Image)
        Me.MenuPathFinder.Name = "MenuPathFinder"
        Me.MenuPathFinder.Size = New System.Drawing.Size(263, 22)
        Me.MenuPathFinder.Text = "Manager (Pathfinder)"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(260, 6)
        '
        'DXCCTool
        '
        Me.DXCCTool.Image = CType(resources.GetObject("DXCCTool.Image"), System.Drawing.Image)
        Me.DXCCTool.Name = "DXCCTool"
        Me.DXCCTool.Size = New System.Drawing.Size(263, 22)
        Me.DXCCTool.Text = "DXCC Countries"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(260, 6)
        '
        'StatoPropagazione
        '
        Me.StatoPropagazione.Image = CType(resources.GetObject("StatoPropagazione.Image"), System.Drawing.Image)
        Me.StatoPropagazione.Name = "StatoPropagazione"
        Me.StatoPropagazione.Size = New System.Drawing.Size(263, 22)
        Me.StatoPropagazione.Text = "Propagation OnLine"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(260, 6)
        '
        'MenuPSKRep
        '
        Me.MenuPSKRep.Image = CType(resources.GetObject("MenuPSKRep.Image"), System.Drawing.Image)
        Me.MenuPSKRep.Name = "MenuPSKRep"
        Me.MenuPSKRep.Size = New System.Drawing.Size(263, 22)
        Me.MenuPSKRep.Text = "PSKReport On line"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(260, 6)
        '
        'APRSOnLineToolStripMenuItem
        '
        Me.APRSOnLineToolStripMenuItem.Image = CType(resources.GetObject("APRSOnLineToolStripMenuItem.Image"), System.Drawing.Image)
        Me.APRSOnLineToolStripMenuItem.Name = "APRSOnLineToolStripMenuItem"
        Me.APRSOnLineToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.APRSOnLineToolStripMenuItem.Text = "APRS On Line"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(260, 6)
        '
        'HAMMaps
        '
        Me.HAMMaps.Image = CType(resources.GetObject("HAMMaps.Image"), System.Drawing.Image)
        Me.HAMMaps.Name = "HAMMaps"
        Me.HAMMaps.Size = New System.Drawing.Size(263, 22)
        Me.HAMMaps.Text = "HAM Maps/BandPlan/Morse Code"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(260, 6)
        '
        'Dbview
        '
        Me.Dbview.Image = CType(resources.GetObject("Dbview.Image"), System.Drawing.Image)
        Me.Dbview.Name = "Dbview"
        Me.Dbview.Size = New System.Drawing.Size(263, 22)
        Me.Dbview.Text = "Visualizza DB Award"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(260, 6)
        '
        'MenuQSLman
        '
        Me.MenuQSLman.Image = CType(resources.GetObject("MenuQSLman.Image"), System.Drawing.Image)
        Me.MenuQSLman.Name = "MenuQSLman"
        Me.MenuQSLman.Size = New System.Drawing.Size(263, 22)
        Me.MenuQSLman.Text = "QSL Management"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(260, 6)
        '
        'QARTestInterface
        '
        Me.QARTestInterface.Name = "QARTestInterface"
        Me.QARTestInterface.Size = New System.Drawing.Size(263, 22)
        Me.QARTestInterface.Text = "QARTest Interface"
        '
        'ToolStripSeparator43
        '
        Me.ToolStripSeparator43.Name = "ToolStripSeparator43"
        Me.ToolStripSeparator43.Size = New System.Drawing.Size(260, 6)
        '
        'MenuCluster
        '
        Me.MenuCluster.Checked = True
        Me.MenuCluster.CheckOnClick = True
        Me.MenuCluster.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuCluster.Name = "MenuCluster"
        Me.MenuCluster.Size = New System.Drawing.Size(263, 22)
        Me.MenuCluster.Text = "BBCLUSTER"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(260, 6)
        '
        'MenuBBTerm
        '
        Me.MenuBBTerm.Checked = True
        Me.MenuBBTerm.CheckOnClick = True
        Me.MenuBBTerm.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuBBTerm.Name = "MenuBBTerm"
        Me.MenuBBTerm.Size = New System.Drawing.Size(263, 22)
        Me.MenuBBTerm.Text = "BBTERMINAL (MMVARI)"
        '
        'MenuCATic7300
        '
        Me.MenuCATic7300.CheckOnClick = True
        Me.MenuCATic7300.Name = "MenuCATic7300"
        Me.MenuCATic7300.Size = New System.Drawing.Size(263, 22)
        Me.MenuCATic7300.Text = "BBLCAT (IC7300BKT)"
        '
        'MenuCATic7000
        '
        Me.MenuCATic7000.CheckOnClick = True
        Me.MenuCATic7000.Name = "MenuCATic7000"
        Me.MenuCATic7000.Size = New System.Drawing.Size(263, 22)
        Me.MenuCATic7000.Text = "BBLCAT (IC7000BKT)"
        '
        'MenuCATic7100
        '
        Me.MenuCATic7100.CheckOnClick = True
        Me.MenuCATic7100.Name = "MenuCATic7100"
        Me.MenuCATic7100.Size = New System.Drawing.Size(263, 22)
        Me.MenuCATic7100.Text = "BBLCAT (IC7100BKT)"
        '
        'MenuCATic706
        '
        Me.MenuCATic706.CheckOnClick = True
        Me.MenuCATic706.Name = "MenuCATic706"
        Me.MenuCATic706.Size = New System.Drawing.Size(263, 22)
        Me.MenuCATic706.Text = "BBLCAT (IC706BKT)"
        '
        'MenuCatMulti
        '
        Me.MenuCatMulti.CheckOnClick = True
        Me.MenuCatMulti.Name = "MenuCatMulti"
        Me.MenuCatMulti.Size = New System.Drawing.Size(263, 22)
        Me.MenuCatMulti.Text = "BBLCAT (Multi Rig CATBKT)"
        '
        'MenuCat
        '
        Me.MenuCat.Name = "MenuCat"
        Me.MenuCat.Size = New System.Drawing.Size(263, 22)
        Me.MenuCat.Text = "BBLCAT (Omnirig Controller)"
        '
        'MenuStampe
        '
        Me.MenuStampe.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StampaLog, Me.ToolStripSeparator21, Me.PrintLabels, Me.ToolStripSeparator22, Me.PrintQsl})
        Me.MenuStampe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MenuStampe.Image = CType(resources.GetObject("MenuStampe.Image"), System.Drawing.Image)
        Me.MenuStampe.Name = "MenuStampe"
        Me.MenuStampe.Size = New System.Drawing.Size(79, 20)
        Me.MenuStampe.Text = "Stam&pe"
        '
        'StampaLog
        '
        Me.StampaLog.Image = CType(resources.GetObject("StampaLog.Image"), System.Drawing.Image)
        Me.StampaLog.Name = "StampaLog"
        Me.StampaLog.Size = New System.Drawing.Size(172, 22)
        Me.StampaLog.Text = "Stampa Log"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(169, 6)
        '
        'PrintLabels
        '
        Me.PrintLabels.Image = CType(resources.GetObject("PrintLabels.Image"), System.Drawing.Image)
        Me.PrintLabels.Name = "PrintLabels"
        Me.PrintLabels.Size = New System.Drawing.Size(172, 22)
        Me.PrintLabels.Text = "Stampa Etichette"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(169, 6)
        '
        'PrintQsl
        '
        Me.PrintQsl.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuQslOMtoOM, Me.MenuQslOMtoSWL, Me.MenuQslSWLtoOM, Me.MenuCustomer})
        Me.PrintQsl.Image = CType(resources.GetObject("PrintQsl.Image"), System.Drawing.Image)
        Me.PrintQsl.Name = "PrintQsl"
        Me.PrintQsl.Size = New System.Drawing.Size(172, 22)
        Me.PrintQsl.Text = "Stampa QSL"
        '
        'MenuQslOMtoOM
        '
        Me.MenuQslOMtoOM.Name = "MenuQslOMtoOM"
        Me.MenuQslOMtoOM.Size = New System.Drawing.Size(145, 22)
        Me.MenuQslOMtoOM.Text = "OM > OM"
        '
        'MenuQslOMtoSWL
        '
        Me.MenuQslOMtoSWL.Name = "MenuQslOMtoSWL"
        Me.MenuQslOMtoSWL.Size = New System.Drawing.Size(145, 22)
        Me.MenuQslOMtoSWL.Text = "OM > SWL"
        '
        'MenuQslSWLtoOM
        '
        Me.MenuQslSWLtoOM.Name = "MenuQslSWLtoOM"
        Me.MenuQslSWLtoOM.Size = New System.Drawing.Size(145, 22)
        Me.MenuQslSWLtoOM.Text = "SWL > OM"
        '
        'MenuCustomer
        '
        Me.MenuCustomer.Name = "MenuCustomer"
        Me.MenuCustomer.Size = New System.Drawing.Size(145, 22)
        Me.MenuCustomer.Text = "QSL CUSTOM"
        '
        'ToolAwardsManager
        '
        Me.ToolAwardsManager.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolAwardDxcc, Me.ToolAwardCQ, Me.ToolAwardCastle, Me.ToolAwardIsland, Me.ToolAwardWFF, Me.ToolItalyaward, Me.ToolAwardPolska, Me.ToolAwardEU, Me.ToolAwardCustom, Me.ToolAwardToplist, Me.ToolWHSAExp})
        Me.ToolAwardsManager.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolAwardsManager.Image = CType(resources.GetObject("ToolAwardsManager.Image"), System.Drawing.Image)
        Me.ToolAwardsManager.Name = "ToolAwardsManager"
        Me.ToolAwardsManager.Size = New System.Drawing.Size(130, 20)
        Me.ToolAwardsManager.Text = "&Awards Manager"
        '
        'ToolAwardDxcc
        '
        Me.ToolAwardDxcc.Image = CType(resources.GetObject("ToolAwardDxcc.Image"), System.Drawing.Image)
        Me.ToolAwardDxcc.Name = "ToolAwardDxcc"
        Me.ToolAwardDxcc.Size = New System.Drawing.Size(223, 22)
        Me.ToolAwardDxcc.Text = "ARRL AWARDS"
        '
        'ToolAwardCQ
        '
        Me.ToolAwardCQ.Image = CType(resources.GetObject("ToolAwardCQ.Image"), System.Drawing.Image)
        Me.ToolAwardCQ.Name = "ToolAwardCQ"
        Me.ToolAwardCQ.Size = New System.Drawing.Size(223, 22)
        Me.ToolAwardCQ.Text = "CQ AWARDS"
        '
        'ToolAwardCastle
        '
        Me.ToolAwardCastle.Image = CType(resources.GetObject("ToolAwardCastle.Image"), System.Drawing.Image)
        Me.ToolAwardCastle.Name = "ToolAwardCastle"
        Me.ToolAwardCastle.Size = New System.Drawing.Size(223, 22)
        Me.ToolAwardCastle.Text = "CASTLES/ABBEYS AWARDS"
        '
        'ToolAwardIsland
        '
        Me.ToolAwardIsland.Image = CType(resources.GetObject("ToolAwardIsland.Image"), System.Drawing.Image)
        Me.ToolAwardIsland.Name = "ToolAwardIsland"
        Me.ToolAwardIsland.Size = New System.Drawing.Size(223, 22)
        Me.ToolAwardIsland.Text = "ISLANDS AWARDS"
        '
        'ToolAwardWFF
        '
        Me.ToolAwardWFF.Image = CType(resources.GetObject("ToolAwardWFF.Image"), System.Drawing.Image)
        Me.ToolAwardWFF.Name = "ToolAwardWFF"
        Me.ToolAwardWFF.Size = New System.Drawing.Size(223, 22)
        Me.ToolAwardWFF.Text = "FLORA FAUNA AWARDS"
        '
        'ToolItalyaward
        '
        Me.ToolItalyaward.Image = CType(resources.GetObject("ToolItalyaward.Image"), System.Drawing.Image)
        Me.ToolItalyaward.Name = "ToolItalyaward"
        Me.ToolItalyaward.Size = New System.Drawing.Size(223, 22)
        Me.ToolItalyaward.Text = "ITALIAN AWARDS"
        '
        'ToolAwardPolska
        '
        Me.ToolAwardPolska.Image = CType(resources.GetObject("ToolAwardPolska.Image"), System.Drawing.Image)
        Me.ToolAwardPolska.Name = "ToolAwardPolska"
        Me.ToolAwardPolska.Size = New System.Drawing.Size(223, 22)
        Me.ToolAwardPolska.Text = "POLISH AWARDS"
        '
        'ToolAwardEU
        '
        Me.ToolAwardEU.Image = CType(resources.GetObject("ToolAwardEU.Image"), System.Drawing.Image)
        Me.ToolAwardEU.Name = "ToolAwardEU"
        Me.ToolAwardEU.Size = New System.Drawing.Size(223, 22)
        Me.ToolAwardEU.Text = "EU AWARDS"
        '
        'ToolAwardCustom
        '
        Me.ToolAwardCustom.Image = CType(resources.GetObject("ToolAwardCustom.Image"), System.Drawing.Image)
        Me.ToolAwardCustom.Name = "ToolAwardCustom"
        Me.ToolAwardCustom.Size = New System.Drawing.Size(223, 22)
        Me.ToolAwardCustom.Text = "OTHER AWARDS"
        '
        'ToolAwardToplist
        '
        Me.ToolAwardToplist.Image = CType(resources.GetObject("ToolAwardToplist.Image"), System.Drawing.Image)
        Me.ToolAwardToplist.Name = "ToolAwardToplist"
        Me.ToolAwardToplist.Size = New System.Drawing.Size(223, 22)
        Me.ToolAwardToplist.Text = "TOP LIST && STATISTICS"
        '
        'ToolWHSAExp
        '
        Me.ToolWHSAExp.Name = "ToolWHSAExp"
        Me.ToolWHSAExp.Size = New System.Drawing.Size(223, 22)
        Me.ToolWHSAExp.Text = "WHSA Activation Report"
        '
        'ToolCustomAwards
        '
        Me.ToolCustomAwards.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TollNewMyAward, Me.ToolStripSeparator4, Me.ToolEditMyAward, Me.ToolStripSeparator3, Me.TollViewMyAward})
        Me.ToolCustomAwards.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolCustomAwards.Image = CType(resources.GetObject("ToolCustomAwards.Image"), System.Drawing.Image)
        Me.ToolCustomAwards.Name = "ToolCustomAwards"
        Me.ToolCustomAwards.Size = New System.Drawing.Size(123, 20)
        Me.ToolCustomAwards.Text = "Custom Awards"
        '
        'TollNewMyAward
        '
        Me.TollNewMyAward.Image = CType(resources.GetObject("TollNewMyAward.Image"), System.Drawing.Image)
        Me.TollNewMyAward.Name = "TollNewMyAward"
        Me.TollNewMyAward.Size = New System.Drawing.Size(215, 22)
        Me.TollNewMyAward.Text = "New Custom Award"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(212, 6)
        '
        'ToolEditMyAward
        '
        Me.ToolEditMyAward.Image = CType(resources.GetObject("ToolEditMyAward.Image"), System.Drawing.Image)
        Me.ToolEditMyAward.Name = "ToolEditMyAward"
        Me.ToolEditMyAward.Size = New System.Drawing.Size(215, 22)
        Me.ToolEditMyAward.Text = "Edit Custom Award"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(212, 6)
        '
        'TollViewMyAward
        '
        Me.TollViewMyAward.Image = CType(resources.GetObject("TollViewMyAward.Image"), System.Drawing.Image)
        Me.TollViewMyAward.Name = "TollViewMyAward"
        Me.TollViewMyAward.Size = New System.Drawing.Size(215, 22)
        Me.TollViewMyAward.Text = "Custom Awards Manager"
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem, Me.ToolStripSeparator45, Me.MenuUpdate, Me.CheckBBLoggerUpdateToolStripMenuItem, Me.ToolStripSeparator23, Me.BBLoggerToolStripMenuItem, Me.BBLoggerForumToolStripMenuItem, Me.BBLoggerBetaPageToolStripMenuItem})
        Me.HelpMenu.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpMenu.Image = CType(resources.GetObject("HelpMenu.Image"), System.Drawing.Image)
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.ShowShortcutKeys = False
        Me.HelpMenu.Size = New System.Drawing.Size(58, 20)
        Me.HelpMenu.Text = "&Info"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Image = CType(resources.GetObject("HelpToolStripMenuItem.Image"), System.Drawing.Image)
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.HelpToolStripMenuItem.Text = "Help (F1)"
        '
        'ToolStripSeparator45
        '
        Me.ToolStripSeparator45.Name = "ToolStripSeparator45"
        Me.ToolStripSeparator45.Size = New System.Drawing.Size(208, 6)
        '
        'MenuUpdate
        '
        Me.MenuUpdate.Image = CType(resources.GetObject("MenuUpdate.Image"), System.Drawing.Image)
        Me.MenuUpdate.Name = "MenuUpdate"
        Me.MenuUpdate.Size = New System.Drawing.Size(209, 22)
        Me.MenuUpdate.Text = "Check reference update"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(208, 6)
        '
        'BBLoggerToolStripMenuItem
        '
        Me.BBLoggerToolStripMenuItem.Name = "BBLoggerToolStripMenuItem"
        Me.BBLoggerToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.BBLoggerToolStripMenuItem.Text = "BBLogger Page"
        '
        'BBLoggerForumToolStripMenuItem
        '
        Me.BBLoggerForumToolStripMenuItem.Name = "BBLoggerForumToolStripMenuItem"
        Me.BBLoggerForumToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.BBLoggerForumToolStripMenuItem.Text = "BBLogger Forum"
        '
        'BBLoggerBetaPageToolStripMenuItem
        '
        Me.BBLoggerBetaPageToolStripMenuItem.Name = "BBLoggerBetaPageToolStripMenuItem"
        Me.BBLoggerBetaPageToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.BBLoggerBetaPageToolStripMenuItem.Text = "BBLogger Preview Page"
        '
        'TimerStart
        '
        Me.TimerStart.Interval = 500
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 24)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Tab2)
        Me.SplitContainer1.Size = New System.Drawing.Size(694, 325)
        Me.SplitContainer1.SplitterDistance = 113
        Me.SplitContainer1.TabIndex = 11
        '
        'Tab2
        '
        Me.Tab2.Controls.Add(Me.TabLog)
        Me.Tab2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tab2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab2.Location = New System.Drawing.Point(0, 0)
        Me.Tab2.Name = "Tab2"
        Me.Tab2.SelectedIndex = 0
        Me.Tab2.Size = New System.Drawing.Size(690, 204)
        Me.Tab2.TabIndex = 0
        '
        'TabLog
        '
        Me.TabLog.Location = New System.Drawing.Point(4, 22)
        Me.TabLog.Name = "TabLog"
        Me.TabLog.Padding = New System.Windows.Forms.Padding(3)
        Me.TabLog.Size = New System.Drawing.Size(682, 178)
        Me.TabLog.TabIndex = 0
        Me.TabLog.Text = "MainLog"
        Me.TabLog.UseVisualStyleBackColor = True
        '
        'CatTimer
        '
        Me.CatTimer.Interval = 5000
        '
        'CheckBBLoggerUpdateToolStripMenuItem
        '
        Me.CheckBBLoggerUpdateToolStripMenuItem.Name = "CheckBBLoggerUpdateToolStripMenuItem"
        Me.CheckBBLoggerUpdateToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.CheckBBLoggerUpdateToolStripMenuItem.Text = "Check BBLogger update"
        '
        'FormBase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Navy
        Me.ClientSize = New System.Drawing.Size(694, 349)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MenuStrip)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FormBase"
        Me.Text = "BBLOGGER"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Tab2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuNewOM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuDatiOM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuDelUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuNuovoLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuApriLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuModificaLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuCancellaLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CreaLOGFiltrato As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MergeLogLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ManagerTool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DXCCTool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StatoPropagazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HAMMaps As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Dbview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuQSLman As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator43 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuBBTerm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStampe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StampaLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintLabels As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintQsl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolAwardsManager As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolAwardDxcc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator45 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerStart As System.Windows.Forms.Timer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Public WithEvents MenuQslOMtoOM As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MenuQslOMtoSWL As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MenuQslSWLtoOM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCustomer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolAwardToplist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolAwardCustom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCATic7000 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCATic706 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCatMulti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CatTimer As System.Windows.Forms.Timer
    Friend WithEvents ToolAwardIsland As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents APRSOnLineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolAwardWFF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCluster As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolAwardCQ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolAwardPolska As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolItalyaward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolWHSAExp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolAwardCastle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPSKRep As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolCustomAwards As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TollNewMyAward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TollViewMyAward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolEditMyAward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuCATic7100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolAwardEU As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Tab2 As System.Windows.Forms.TabControl
    Friend WithEvents TabLog As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuPathFinder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCATic7300 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QARTestInterface As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BBLoggerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BBLoggerForumToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BBLoggerBetaPageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckBBLoggerUpdateToolStripMenuItem As ToolStripMenuItem
End Class
