<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSetWsjt_i_swl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSetWsjt_i_swl))
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnOK = New System.Windows.Forms.Button()
        Me.grpADIF = New System.Windows.Forms.GroupBox()
        Me.lblSelPrg = New System.Windows.Forms.Label()
        Me.btnSelAdif = New System.Windows.Forms.Button()
        Me.cmbSoftware = New System.Windows.Forms.ComboBox()
        Me.txtAdifFile = New System.Windows.Forms.TextBox()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.grpADIF.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(168, 121)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "Save"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'grpADIF
        '
        Me.grpADIF.Controls.Add(Me.lblSelPrg)
        Me.grpADIF.Controls.Add(Me.btnSelAdif)
        Me.grpADIF.Controls.Add(Me.cmbSoftware)
        Me.grpADIF.Controls.Add(Me.txtAdifFile)
        Me.grpADIF.Controls.Add(Me.lblPath)
        Me.grpADIF.Location = New System.Drawing.Point(9, 10)
        Me.grpADIF.Margin = New System.Windows.Forms.Padding(2)
        Me.grpADIF.Name = "grpADIF"
        Me.grpADIF.Padding = New System.Windows.Forms.Padding(2)
        Me.grpADIF.Size = New System.Drawing.Size(429, 93)
        Me.grpADIF.TabIndex = 7
        Me.grpADIF.TabStop = False
        Me.grpADIF.Text = "ADIF Mode"
        '
        'lblSelPrg
        '
        Me.lblSelPrg.AutoSize = True
        Me.lblSelPrg.Location = New System.Drawing.Point(8, 28)
        Me.lblSelPrg.Name = "lblSelPrg"
        Me.lblSelPrg.Size = New System.Drawing.Size(79, 13)
        Me.lblSelPrg.TabIndex = 9
        Me.lblSelPrg.Text = "Select Program"
        '
        'btnSelAdif
        '
        Me.btnSelAdif.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelAdif.Location = New System.Drawing.Point(394, 60)
        Me.btnSelAdif.Margin = New System.Windows.Forms.Padding(2)
        Me.btnSelAdif.Name = "btnSelAdif"
        Me.btnSelAdif.Size = New System.Drawing.Size(28, 19)
        Me.btnSelAdif.TabIndex = 3
        Me.btnSelAdif.Text = "..."
        Me.btnSelAdif.UseVisualStyleBackColor = True
        '
        'cmbSoftware
        '
        Me.cmbSoftware.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSoftware.FormattingEnabled = True
        Me.cmbSoftware.Items.AddRange(New Object() {"WSJT-X", "JTDX", "MSHV", "GENERIC"})
        Me.cmbSoftware.Location = New System.Drawing.Point(142, 20)
        Me.cmbSoftware.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbSoftware.Name = "cmbSoftware"
        Me.cmbSoftware.Size = New System.Drawing.Size(92, 21)
        Me.cmbSoftware.TabIndex = 10
        '
        'txtAdifFile
        '
        Me.txtAdifFile.Location = New System.Drawing.Point(88, 60)
        Me.txtAdifFile.Name = "txtAdifFile"
        Me.txtAdifFile.Size = New System.Drawing.Size(302, 20)
        Me.txtAdifFile.TabIndex = 1
        '
        'lblPath
        '
        Me.lblPath.Location = New System.Drawing.Point(6, 50)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(76, 28)
        Me.lblPath.TabIndex = 2
        Me.lblPath.Text = "Path wsjtx_log.adi"
        '
        'FormSetWsjt_i_swl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(445, 162)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpADIF)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormSetWsjt_i_swl"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Setup Wsjtx Interface"
        Me.TopMost = True
        Me.grpADIF.ResumeLayout(False)
        Me.grpADIF.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents btnOK As Button
    Friend WithEvents grpADIF As GroupBox
    Friend WithEvents btnSelAdif As Button
    Friend WithEvents txtAdifFile As TextBox
    Friend WithEvents lblPath As Label
    Friend WithEvents lblSelPrg As Label
    Friend WithEvents cmbSoftware As ComboBox
End Class
