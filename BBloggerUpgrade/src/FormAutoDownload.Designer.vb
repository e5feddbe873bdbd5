<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAutoDownload
    Inherits System.Windows.Forms.Form

    'Form sovrascrive il metodo Dispose per pulire l'elenco dei componenti.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAutoDownload))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LblTitoloagg = New System.Windows.Forms.Label
        Me.PBprogress = New System.Windows.Forms.ProgressBar
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.CheckFile = New System.Windows.Forms.CheckedListBox
        Me.BtnOk = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.LblTitoloScelta = New System.Windows.Forms.Label
        Me.SplitDownLoad = New System.Windows.Forms.SplitContainer
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.LblInfo2 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitDownLoad.Panel1.SuspendLayout()
        Me.SplitDownLoad.Panel2.SuspendLayout()
        Me.SplitDownLoad.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LblTitoloagg)
        Me.GroupBox1.Controls.Add(Me.PBprogress)
        Me.GroupBox1.Controls.Add(Me.BtnCancel)
        Me.GroupBox1.Controls.Add(Me.CheckFile)
        Me.GroupBox1.Controls.Add(Me.BtnOk)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.LblTitoloScelta)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(522, 215)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'LblTitoloagg
        '
        Me.LblTitoloagg.AutoSize = True
        Me.LblTitoloagg.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitoloagg.Location = New System.Drawing.Point(0, 56)
        Me.LblTitoloagg.Name = "LblTitoloagg"
        Me.LblTitoloagg.Size = New System.Drawing.Size(129, 13)
        Me.LblTitoloagg.TabIndex = 3
        Me.LblTitoloagg.Text = "Titolo aggiornamento"
        '
        'PBprogress
        '
        Me.PBprogress.BackColor = System.Drawing.Color.MediumSpringGreen
        Me.PBprogress.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PBprogress.Location = New System.Drawing.Point(3, 199)
        Me.PBprogress.Name = "PBprogress"
        Me.PBprogress.Size = New System.Drawing.Size(516, 13)
        Me.PBprogress.TabIndex = 12
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(407, 17)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(106, 23)
        Me.BtnCancel.TabIndex = 2
        Me.BtnCancel.Text = "Annullieren"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'CheckFile
        '
        Me.CheckFile.FormattingEnabled = True
        Me.CheckFile.Location = New System.Drawing.Point(3, 75)
        Me.CheckFile.Name = "CheckFile"
        Me.CheckFile.Size = New System.Drawing.Size(516, 116)
        Me.CheckFile.TabIndex = 2
        '
        'BtnOk
        '
        Me.BtnOk.Location = New System.Drawing.Point(407, 46)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(106, 23)
        Me.BtnOk.TabIndex = 1
        Me.BtnOk.Text = "Download"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(3, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(43, 38)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'LblTitoloScelta
        '
        Me.LblTitoloScelta.AutoSize = True
        Me.LblTitoloScelta.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitoloScelta.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblTitoloScelta.Location = New System.Drawing.Point(52, 17)
        Me.LblTitoloScelta.Name = "LblTitoloScelta"
        Me.LblTitoloScelta.Size = New System.Drawing.Size(310, 18)
        Me.LblTitoloScelta.TabIndex = 0
        Me.LblTitoloScelta.Text = "Scegliere gli aggiornamenti da scaricare"
        Me.LblTitoloScelta.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SplitDownLoad
        '
        Me.SplitDownLoad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitDownLoad.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitDownLoad.IsSplitterFixed = True
        Me.SplitDownLoad.Location = New System.Drawing.Point(0, 0)
        Me.SplitDownLoad.Name = "SplitDownLoad"
        Me.SplitDownLoad.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitDownLoad.Panel1
        '
        Me.SplitDownLoad.Panel1.Controls.Add(Me.GroupBox1)
        '
        'SplitDownLoad.Panel2
        '
        Me.SplitDownLoad.Panel2.Controls.Add(Me.GroupBox2)
        Me.SplitDownLoad.Size = New System.Drawing.Size(522, 376)
        Me.SplitDownLoad.SplitterDistance = 215
        Me.SplitDownLoad.TabIndex = 3
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ListBox1)
        Me.GroupBox2.Controls.Add(Me.LblInfo2)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(522, 157)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        '
        'ListBox1
        '
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(3, 33)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(516, 121)
        Me.ListBox1.TabIndex = 15
        '
        'LblInfo2
        '
        Me.LblInfo2.BackColor = System.Drawing.SystemColors.Control
        Me.LblInfo2.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblInfo2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInfo2.ForeColor = System.Drawing.Color.Navy
        Me.LblInfo2.Location = New System.Drawing.Point(3, 17)
        Me.LblInfo2.Name = "LblInfo2"
        Me.LblInfo2.Size = New System.Drawing.Size(516, 16)
        Me.LblInfo2.TabIndex = 14
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'FormAutoDownload
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(522, 376)
        Me.ControlBox = False
        Me.Controls.Add(Me.SplitDownLoad)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAutoDownload"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Aggiornamenti automatici"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitDownLoad.Panel1.ResumeLayout(False)
        Me.SplitDownLoad.Panel2.ResumeLayout(False)
        Me.SplitDownLoad.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents LblTitoloScelta As System.Windows.Forms.Label
    Friend WithEvents CheckFile As System.Windows.Forms.CheckedListBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LblTitoloagg As System.Windows.Forms.Label
    Friend WithEvents SplitDownLoad As System.Windows.Forms.SplitContainer
    Friend WithEvents LblInfo2 As System.Windows.Forms.Label
    Friend WithEvents PBprogress As System.Windows.Forms.ProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
End Class
