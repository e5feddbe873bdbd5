<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormQARTest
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormQARTest))
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.ChkComment = New System.Windows.Forms.CheckBox()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.TxtMyLocator = New System.Windows.Forms.TextBox()
        Me.btnCaricaTutto = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDelay = New System.Windows.Forms.TextBox()
        Me.lblDelay = New System.Windows.Forms.Label()
        Me.txtMsgOut = New System.Windows.Forms.TextBox()
        Me.txtMsg = New System.Windows.Forms.TextBox()
        Me.grdView1 = New System.Windows.Forms.DataGridView()
        Me.lblNonSalvato = New System.Windows.Forms.Label()
        Me.lblDaVerificare = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btnReset = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.grdView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(436, 15)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(53, 20)
        Me.txtPort.TabIndex = 7
        '
        'lblPort
        '
        Me.lblPort.AutoSize = True
        Me.lblPort.Location = New System.Drawing.Point(404, 18)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(26, 13)
        Me.lblPort.TabIndex = 8
        Me.lblPort.Text = "Port"
        '
        'ChkComment
        '
        Me.ChkComment.AutoSize = True
        Me.ChkComment.Checked = True
        Me.ChkComment.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkComment.Location = New System.Drawing.Point(9, 19)
        Me.ChkComment.Name = "ChkComment"
        Me.ChkComment.Size = New System.Drawing.Size(174, 17)
        Me.ChkComment.TabIndex = 9
        Me.ChkComment.Text = "Copy contest name in comment"
        Me.ChkComment.UseVisualStyleBackColor = True
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(519, 13)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(75, 23)
        Me.btnStart.TabIndex = 11
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label39)
        Me.GroupBox1.Controls.Add(Me.TxtMyLocator)
        Me.GroupBox1.Controls.Add(Me.btnCaricaTutto)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtDelay)
        Me.GroupBox1.Controls.Add(Me.lblDelay)
        Me.GroupBox1.Controls.Add(Me.btnStart)
        Me.GroupBox1.Controls.Add(Me.ChkComment)
        Me.GroupBox1.Controls.Add(Me.txtMsgOut)
        Me.GroupBox1.Controls.Add(Me.txtPort)
        Me.GroupBox1.Controls.Add(Me.txtMsg)
        Me.GroupBox1.Controls.Add(Me.lblPort)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(600, 132)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.Red
        Me.Label39.Location = New System.Drawing.Point(221, 18)
        Me.Label39.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(55, 13)
        Me.Label39.TabIndex = 91
        Me.Label39.Text = "MY WWL"
        '
        'TxtMyLocator
        '
        Me.TxtMyLocator.BackColor = System.Drawing.Color.Yellow
        Me.TxtMyLocator.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtMyLocator.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMyLocator.ForeColor = System.Drawing.Color.Black
        Me.TxtMyLocator.Location = New System.Drawing.Point(285, 15)
        Me.TxtMyLocator.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TxtMyLocator.MaxLength = 6
        Me.TxtMyLocator.Name = "TxtMyLocator"
        Me.TxtMyLocator.Size = New System.Drawing.Size(96, 21)
        Me.TxtMyLocator.TabIndex = 92
        Me.TxtMyLocator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnCaricaTutto
        '
        Me.btnCaricaTutto.Location = New System.Drawing.Point(436, 48)
        Me.btnCaricaTutto.Name = "btnCaricaTutto"
        Me.btnCaricaTutto.Size = New System.Drawing.Size(158, 23)
        Me.btnCaricaTutto.TabIndex = 20
        Me.btnCaricaTutto.Text = "Load full log"
        Me.btnCaricaTutto.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(190, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(12, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "s"
        '
        'txtDelay
        '
        Me.txtDelay.Location = New System.Drawing.Point(131, 45)
        Me.txtDelay.Name = "txtDelay"
        Me.txtDelay.Size = New System.Drawing.Size(53, 20)
        Me.txtDelay.TabIndex = 17
        '
        'lblDelay
        '
        Me.lblDelay.AutoSize = True
        Me.lblDelay.Location = New System.Drawing.Point(7, 48)
        Me.lblDelay.Name = "lblDelay"
        Me.lblDelay.Size = New System.Drawing.Size(98, 13)
        Me.lblDelay.TabIndex = 18
        Me.lblDelay.Text = "QSO sending delay"
        '
        'txtMsgOut
        '
        Me.txtMsgOut.Enabled = False
        Me.txtMsgOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMsgOut.Location = New System.Drawing.Point(6, 106)
        Me.txtMsgOut.Name = "txtMsgOut"
        Me.txtMsgOut.Size = New System.Drawing.Size(585, 20)
        Me.txtMsgOut.TabIndex = 16
        Me.txtMsgOut.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMsg
        '
        Me.txtMsg.Enabled = False
        Me.txtMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMsg.Location = New System.Drawing.Point(6, 80)
        Me.txtMsg.Name = "txtMsg"
        Me.txtMsg.Size = New System.Drawing.Size(585, 20)
        Me.txtMsg.TabIndex = 15
        Me.txtMsg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'grdView1
        '
        Me.grdView1.AllowUserToAddRows = False
        Me.grdView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdView1.Location = New System.Drawing.Point(12, 195)
        Me.grdView1.MultiSelect = False
        Me.grdView1.Name = "grdView1"
        Me.grdView1.ReadOnly = True
        Me.grdView1.Size = New System.Drawing.Size(606, 306)
        Me.grdView1.TabIndex = 14
        '
        'lblNonSalvato
        '
        Me.lblNonSalvato.AutoSize = True
        Me.lblNonSalvato.BackColor = System.Drawing.Color.Yellow
        Me.lblNonSalvato.Location = New System.Drawing.Point(18, 153)
        Me.lblNonSalvato.Name = "lblNonSalvato"
        Me.lblNonSalvato.Size = New System.Drawing.Size(31, 13)
        Me.lblNonSalvato.TabIndex = 17
        Me.lblNonSalvato.Text = "--------"
        '
        'lblDaVerificare
        '
        Me.lblDaVerificare.AutoSize = True
        Me.lblDaVerificare.BackColor = System.Drawing.Color.Lime
        Me.lblDaVerificare.Location = New System.Drawing.Point(18, 170)
        Me.lblDaVerificare.Name = "lblDaVerificare"
        Me.lblDaVerificare.Size = New System.Drawing.Size(31, 13)
        Me.lblDaVerificare.TabIndex = 18
        Me.lblDaVerificare.Text = "--------"
        '
        'Timer1
        '
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(537, 160)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(75, 23)
        Me.btnReset.TabIndex = 17
        Me.btnReset.Text = "Reset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'FormQARTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 512)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.lblDaVerificare)
        Me.Controls.Add(Me.lblNonSalvato)
        Me.Controls.Add(Me.grdView1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormQARTest"
        Me.Text = "QARTest Interface"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.grdView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtPort As TextBox
    Friend WithEvents lblPort As Label
    Friend WithEvents ChkComment As CheckBox
    Friend WithEvents btnStart As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents grdView1 As DataGridView
    Friend WithEvents txtMsg As TextBox
    Friend WithEvents txtMsgOut As TextBox
    Friend WithEvents lblNonSalvato As Label
    Friend WithEvents lblDaVerificare As Label
    Friend WithEvents btnReset As Button
    Friend WithEvents txtDelay As TextBox
    Friend WithEvents lblDelay As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Timer1 As Timer
    Friend WithEvents btnCaricaTutto As Button
    Friend WithEvents Label39 As Label
    Friend WithEvents TxtMyLocator As TextBox
End Class
