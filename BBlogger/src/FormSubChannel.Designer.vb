Imports BBlogger
Namespace Global.BBlogger
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSubChannel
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
    'Può essere modificata mediante Progettazione Windows Form.  
    'Non modificarla in un editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSubChannel))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Rxwindow = New System.Windows.Forms.RichTextBox()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.LblSN = New System.Windows.Forms.Label()
        Me.XMMVView = New AxMMVARILib.AxXMMVView()
        Me.CmbFilter = New System.Windows.Forms.ComboBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuCall = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.XMMVView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Rxwindow)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel2MinSize = 10
        Me.SplitContainer1.Size = New System.Drawing.Size(414, 76)
        Me.SplitContainer1.SplitterDistance = 51
        Me.SplitContainer1.TabIndex = 0
        '
        'Rxwindow
        '
        Me.Rxwindow.AcceptsTab = True
        Me.Rxwindow.BackColor = System.Drawing.Color.White
        Me.Rxwindow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Rxwindow.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rxwindow.ForeColor = System.Drawing.Color.Black
        Me.Rxwindow.Location = New System.Drawing.Point(0, 0)
        Me.Rxwindow.Name = "Rxwindow"
        Me.Rxwindow.ReadOnly = True
        Me.Rxwindow.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.Rxwindow.Size = New System.Drawing.Size(414, 51)
        Me.Rxwindow.TabIndex = 10
        Me.Rxwindow.Text = ""
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.LblSN)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.XMMVView)
        Me.SplitContainer2.Panel2.Controls.Add(Me.CmbFilter)
        Me.SplitContainer2.Size = New System.Drawing.Size(414, 21)
        Me.SplitContainer2.SplitterDistance = 68
        Me.SplitContainer2.TabIndex = 0
        '
        'LblSN
        '
        Me.LblSN.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LblSN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblSN.ForeColor = System.Drawing.Color.Yellow
        Me.LblSN.Location = New System.Drawing.Point(0, 0)
        Me.LblSN.Name = "LblSN"
        Me.LblSN.Size = New System.Drawing.Size(68, 21)
        Me.LblSN.TabIndex = 0
        Me.LblSN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'XMMVView
        '
        Me.XMMVView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XMMVView.Enabled = True
        Me.XMMVView.Location = New System.Drawing.Point(0, 0)
        Me.XMMVView.Name = "XMMVView"
        Me.XMMVView.OcxState = CType(resources.GetObject("XMMVView.OcxState"), System.Windows.Forms.AxHost.State)
        Me.XMMVView.Size = New System.Drawing.Size(285, 21)
        Me.XMMVView.TabIndex = 5
        '
        'CmbFilter
        '
        Me.CmbFilter.Dock = System.Windows.Forms.DockStyle.Right
        Me.CmbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFilter.FormattingEnabled = True
        Me.CmbFilter.Items.AddRange(New Object() {"200 Hz", "400 Hz", "800 Hz"})
        Me.CmbFilter.Location = New System.Drawing.Point(285, 0)
        Me.CmbFilter.Name = "CmbFilter"
        Me.CmbFilter.Size = New System.Drawing.Size(57, 21)
        Me.CmbFilter.TabIndex = 4
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuCall, Me.ToolStripSeparator28, Me.MenuClear})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(121, 54)
        '
        'MenuCall
        '
        Me.MenuCall.Image = CType(resources.GetObject("MenuCall.Image"), System.Drawing.Image)
        Me.MenuCall.Name = "MenuCall"
        Me.MenuCall.Size = New System.Drawing.Size(120, 22)
        Me.MenuCall.Text = "CallSign"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(117, 6)
        '
        'MenuClear
        '
        Me.MenuClear.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuClear.Image = CType(resources.GetObject("MenuClear.Image"), System.Drawing.Image)
        Me.MenuClear.Name = "MenuClear"
        Me.MenuClear.Size = New System.Drawing.Size(120, 22)
        Me.MenuClear.Text = "Clear All"
        '
        'FormSubChannel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(414, 76)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.Name = "FormSubChannel"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "SubChannel"
        Me.TopMost = True
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.XMMVView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Rxwindow As System.Windows.Forms.RichTextBox
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents LblSN As System.Windows.Forms.Label
    Friend WithEvents CmbFilter As System.Windows.Forms.ComboBox
    Friend WithEvents XMMVView As AxMMVARILib.AxXMMVView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuCall As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuClear As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
