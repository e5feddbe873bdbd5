<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSpeedSearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSpeedSearch))
        Me.CmbRef = New System.Windows.Forms.ComboBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.LblTot = New System.Windows.Forms.Label()
        Me.BtnSearch = New System.Windows.Forms.Button()
        Me.CmbSearch = New System.Windows.Forms.ComboBox()
        Me.DGresult = New System.Windows.Forms.DataGridView()
        Me.MenuGridLog = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuModificaQSO = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DGresult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuGridLog.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmbRef
        '
        Me.CmbRef.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbRef.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbRef.FormattingEnabled = True
        Me.CmbRef.Location = New System.Drawing.Point(3, 2)
        Me.CmbRef.Name = "CmbRef"
        Me.CmbRef.Size = New System.Drawing.Size(135, 21)
        Me.CmbRef.TabIndex = 1
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.LblTot)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnSearch)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CmbSearch)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CmbRef)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DGresult)
        Me.SplitContainer1.Size = New System.Drawing.Size(387, 170)
        Me.SplitContainer1.SplitterDistance = 25
        Me.SplitContainer1.TabIndex = 1
        '
        'LblTot
        '
        Me.LblTot.AutoSize = True
        Me.LblTot.Location = New System.Drawing.Point(144, 5)
        Me.LblTot.Name = "LblTot"
        Me.LblTot.Size = New System.Drawing.Size(11, 13)
        Me.LblTot.TabIndex = 4
        Me.LblTot.Text = "-"
        '
        'BtnSearch
        '
        Me.BtnSearch.Image = CType(resources.GetObject("BtnSearch.Image"), System.Drawing.Image)
        Me.BtnSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSearch.Location = New System.Drawing.Point(335, 3)
        Me.BtnSearch.Name = "BtnSearch"
        Me.BtnSearch.Size = New System.Drawing.Size(49, 20)
        Me.BtnSearch.TabIndex = 3
        Me.BtnSearch.Text = "Qso"
        Me.BtnSearch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSearch.UseVisualStyleBackColor = True
        '
        'CmbSearch
        '
        Me.CmbSearch.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbSearch.FormattingEnabled = True
        Me.CmbSearch.Location = New System.Drawing.Point(218, 2)
        Me.CmbSearch.Name = "CmbSearch"
        Me.CmbSearch.Size = New System.Drawing.Size(111, 21)
        Me.CmbSearch.TabIndex = 2
        '
        'DGresult
        '
        Me.DGresult.AllowUserToAddRows = False
        Me.DGresult.AllowUserToDeleteRows = False
        Me.DGresult.AllowUserToResizeColumns = False
        Me.DGresult.AllowUserToResizeRows = False
        Me.DGresult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.DGresult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGresult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGresult.Location = New System.Drawing.Point(0, 0)
        Me.DGresult.Name = "DGresult"
        Me.DGresult.ReadOnly = True
        Me.DGresult.RowHeadersVisible = False
        Me.DGresult.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGresult.Size = New System.Drawing.Size(387, 141)
        Me.DGresult.TabIndex = 2
        '
        'MenuGridLog
        '
        Me.MenuGridLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuGridLog.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuModificaQSO})
        Me.MenuGridLog.Name = "MenuGridLog"
        Me.MenuGridLog.Size = New System.Drawing.Size(136, 26)
        '
        'MenuModificaQSO
        '
        Me.MenuModificaQSO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuModificaQSO.Image = CType(resources.GetObject("MenuModificaQSO.Image"), System.Drawing.Image)
        Me.MenuModificaQSO.Name = "MenuModificaQSO"
        Me.MenuModificaQSO.Size = New System.Drawing.Size(135, 22)
        Me.MenuModificaQSO.Text = "Vedi QSO"
        '
        'FormSpeedSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(387, 170)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Name = "FormSpeedSearch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ricerca Referenza"
        Me.TopMost = True
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DGresult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuGridLog.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CmbRef As System.Windows.Forms.ComboBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents DGresult As System.Windows.Forms.DataGridView
    Friend WithEvents MenuGridLog As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuModificaQSO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmbSearch As System.Windows.Forms.ComboBox
    Friend WithEvents BtnSearch As System.Windows.Forms.Button
    Friend WithEvents LblTot As System.Windows.Forms.Label
End Class
