<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UCvariMyAwards
    Inherits System.Windows.Forms.UserControl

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UCvariMyAwards))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.FlowAW = New System.Windows.Forms.FlowLayoutPanel()
        Me.DataGridAwd = New System.Windows.Forms.DataGridView()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.LblInfoGridAwd = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.textSearchName = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnSerachName = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridAwd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.SplitContainer1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(557, 275)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 17)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.FlowAW)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridAwd)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip2)
        Me.SplitContainer1.Size = New System.Drawing.Size(551, 255)
        Me.SplitContainer1.SplitterDistance = 189
        Me.SplitContainer1.TabIndex = 2
        '
        'FlowAW
        '
        Me.FlowAW.AutoScroll = True
        Me.FlowAW.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowAW.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FlowAW.Location = New System.Drawing.Point(0, 0)
        Me.FlowAW.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.FlowAW.Name = "FlowAW"
        Me.FlowAW.Size = New System.Drawing.Size(189, 255)
        Me.FlowAW.TabIndex = 0
        '
        'DataGridAwd
        '
        Me.DataGridAwd.AllowUserToAddRows = False
        Me.DataGridAwd.AllowUserToDeleteRows = False
        Me.DataGridAwd.AllowUserToResizeColumns = False
        Me.DataGridAwd.AllowUserToResizeRows = False
        Me.DataGridAwd.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.DataGridAwd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridAwd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridAwd.GridColor = System.Drawing.Color.Blue
        Me.DataGridAwd.Location = New System.Drawing.Point(0, 25)
        Me.DataGridAwd.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.DataGridAwd.Name = "DataGridAwd"
        Me.DataGridAwd.RowHeadersVisible = False
        Me.DataGridAwd.Size = New System.Drawing.Size(358, 230)
        Me.DataGridAwd.TabIndex = 8
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LblInfoGridAwd, Me.ToolStripSeparator6, Me.textSearchName, Me.ToolStripSeparator7, Me.BtnSerachName})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(358, 25)
        Me.ToolStrip2.TabIndex = 7
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'LblInfoGridAwd
        '
        Me.LblInfoGridAwd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInfoGridAwd.Name = "LblInfoGridAwd"
        Me.LblInfoGridAwd.Size = New System.Drawing.Size(12, 22)
        Me.LblInfoGridAwd.Text = "-"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'textSearchName
        '
        Me.textSearchName.Name = "textSearchName"
        Me.textSearchName.Size = New System.Drawing.Size(200, 25)
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'BtnSerachName
        '
        Me.BtnSerachName.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BtnSerachName.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnSerachName.Image = CType(resources.GetObject("BtnSerachName.Image"), System.Drawing.Image)
        Me.BtnSerachName.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnSerachName.Name = "BtnSerachName"
        Me.BtnSerachName.Size = New System.Drawing.Size(23, 22)
        Me.BtnSerachName.Text = "ToolStripButton1"
        '
        'UCvariMyAwards
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "UCvariMyAwards"
        Me.Size = New System.Drawing.Size(557, 275)
        Me.GroupBox1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridAwd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents FlowAW As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents DataGridAwd As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents LblInfoGridAwd As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents textSearchName As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnSerachName As System.Windows.Forms.ToolStripButton

End Class
