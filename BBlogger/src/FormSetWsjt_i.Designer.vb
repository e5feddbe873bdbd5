<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSetWsjt_i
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
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSetWsjt_i))
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.txtIP = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.grpUDP = New System.Windows.Forms.GroupBox()
        Me.lblMsgID = New System.Windows.Forms.Label()
        Me.CmbMsgID = New System.Windows.Forms.ComboBox()
        Me.grpADIF = New System.Windows.Forms.GroupBox()
        Me.lblSelPrg = New System.Windows.Forms.Label()
        Me.btnSelAdif = New System.Windows.Forms.Button()
        Me.cmbSoftware = New System.Windows.Forms.ComboBox()
        Me.txtAdifFile = New System.Windows.Forms.TextBox()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.cmbSelModo = New System.Windows.Forms.ComboBox()
        Me.lblSelModo = New System.Windows.Forms.Label()
        Me.lblMsgID12 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.grpUDP.SuspendLayout()
        Me.grpADIF.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'txtIP
        '
        Me.txtIP.Location = New System.Drawing.Point(49, 20)
        Me.txtIP.Name = "txtIP"
        Me.txtIP.Size = New System.Drawing.Size(118, 20)
        Me.txtIP.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(17, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "IP"
        '
        'lblPort
        '
        Me.lblPort.AutoSize = True
        Me.lblPort.Location = New System.Drawing.Point(4, 56)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(26, 13)
        Me.lblPort.TabIndex = 4
        Me.lblPort.Text = "Port"
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(49, 49)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(118, 20)
        Me.txtPort.TabIndex = 3
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(71, 77)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "Save"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'grpUDP
        '
        Me.grpUDP.Controls.Add(Me.txtPort)
        Me.grpUDP.Controls.Add(Me.txtIP)
        Me.grpUDP.Controls.Add(Me.lblMsgID)
        Me.grpUDP.Controls.Add(Me.Label1)
        Me.grpUDP.Controls.Add(Me.CmbMsgID)
        Me.grpUDP.Controls.Add(Me.lblPort)
        Me.grpUDP.Location = New System.Drawing.Point(9, 119)
        Me.grpUDP.Margin = New System.Windows.Forms.Padding(2)
        Me.grpUDP.Name = "grpUDP"
        Me.grpUDP.Padding = New System.Windows.Forms.Padding(2)
        Me.grpUDP.Size = New System.Drawing.Size(171, 115)
        Me.grpUDP.TabIndex = 6
        Me.grpUDP.TabStop = False
        Me.grpUDP.Text = "UDP Mode"
        '
        'lblMsgID
        '
        Me.lblMsgID.AutoSize = True
        Me.lblMsgID.Location = New System.Drawing.Point(4, 87)
        Me.lblMsgID.Name = "lblMsgID"
        Me.lblMsgID.Size = New System.Drawing.Size(74, 13)
        Me.lblMsgID.TabIndex = 9
        Me.lblMsgID.Text = "Select Msg ID"
        '
        'CmbMsgID
        '
        Me.CmbMsgID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMsgID.FormattingEnabled = True
        Me.CmbMsgID.Items.AddRange(New Object() {"5", "12"})
        Me.CmbMsgID.Location = New System.Drawing.Point(111, 84)
        Me.CmbMsgID.Margin = New System.Windows.Forms.Padding(2)
        Me.CmbMsgID.Name = "CmbMsgID"
        Me.CmbMsgID.Size = New System.Drawing.Size(56, 21)
        Me.CmbMsgID.TabIndex = 10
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
        'cmbSelModo
        '
        Me.cmbSelModo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSelModo.FormattingEnabled = True
        Me.cmbSelModo.Items.AddRange(New Object() {"ADIF", "UDP"})
        Me.cmbSelModo.Location = New System.Drawing.Point(123, 17)
        Me.cmbSelModo.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbSelModo.Name = "cmbSelModo"
        Me.cmbSelModo.Size = New System.Drawing.Size(92, 21)
        Me.cmbSelModo.TabIndex = 8
        '
        'lblSelModo
        '
        Me.lblSelModo.AutoSize = True
        Me.lblSelModo.Location = New System.Drawing.Point(227, 139)
        Me.lblSelModo.Name = "lblSelModo"
        Me.lblSelModo.Size = New System.Drawing.Size(67, 13)
        Me.lblSelModo.TabIndex = 4
        Me.lblSelModo.Text = "Select Mode"
        '
        'lblMsgID12
        '
        Me.lblMsgID12.BackColor = System.Drawing.SystemColors.Info
        Me.lblMsgID12.Location = New System.Drawing.Point(9, 245)
        Me.lblMsgID12.Name = "lblMsgID12"
        Me.lblMsgID12.Size = New System.Drawing.Size(424, 32)
        Me.lblMsgID12.TabIndex = 11
        Me.lblMsgID12.Text = "To use Msg ID 12, you may need to enable the ""Enable ADIF file sending for the lo" &
    "g"" option in the configuration of JTDX, MSHV, and WSJT-X."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmbSelModo)
        Me.GroupBox1.Controls.Add(Me.btnOK)
        Me.GroupBox1.Location = New System.Drawing.Point(216, 119)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(223, 115)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        '
        'FormSetWsjt_i
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(445, 286)
        Me.Controls.Add(Me.lblMsgID12)
        Me.Controls.Add(Me.lblSelModo)
        Me.Controls.Add(Me.grpADIF)
        Me.Controls.Add(Me.grpUDP)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormSetWsjt_i"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Setup Wsjtx Interface"
        Me.TopMost = True
        Me.grpUDP.ResumeLayout(False)
        Me.grpUDP.PerformLayout()
        Me.grpADIF.ResumeLayout(False)
        Me.grpADIF.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents txtIP As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents lblPort As Label
    Friend WithEvents txtPort As TextBox
    Friend WithEvents btnOK As Button
    Friend WithEvents grpUDP As GroupBox
    Friend WithEvents grpADIF As GroupBox
    Friend WithEvents btnSelAdif As Button
    Friend WithEvents txtAdifFile As TextBox
    Friend WithEvents lblPath As Label
    Friend WithEvents cmbSelModo As ComboBox
    Friend WithEvents lblSelModo As Label
    Friend WithEvents lblSelPrg As Label
    Friend WithEvents cmbSoftware As ComboBox
    Friend WithEvents lblMsgID As Label
    Friend WithEvents CmbMsgID As ComboBox
    Friend WithEvents lblMsgID12 As Label
    Friend WithEvents GroupBox1 As GroupBox
End Class
