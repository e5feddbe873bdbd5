<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCapplied
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(UCapplied))
        Me.BtnCoverApplied = New System.Windows.Forms.Button()
        Me.Btnmatchlotw = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.LblCountCalls = New System.Windows.Forms.Label()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnCoverApplied
        '
        Me.BtnCoverApplied.BackColor = System.Drawing.SystemColors.Control
        Me.BtnCoverApplied.Location = New System.Drawing.Point(41, 18)
        Me.BtnCoverApplied.Name = "BtnCoverApplied"
        Me.BtnCoverApplied.Size = New System.Drawing.Size(184, 29)
        Me.BtnCoverApplied.TabIndex = 33
        Me.BtnCoverApplied.Text = "Applied - > Awarded"
        Me.BtnCoverApplied.UseVisualStyleBackColor = False
        '
        'Btnmatchlotw
        '
        Me.Btnmatchlotw.BackColor = System.Drawing.SystemColors.Control
        Me.Btnmatchlotw.Location = New System.Drawing.Point(41, 66)
        Me.Btnmatchlotw.Name = "Btnmatchlotw"
        Me.Btnmatchlotw.Size = New System.Drawing.Size(184, 28)
        Me.Btnmatchlotw.TabIndex = 34
        Me.Btnmatchlotw.Text = "List LoTW + QSLr"
        Me.Btnmatchlotw.UseVisualStyleBackColor = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(41, 115)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(184, 165)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 35
        Me.PictureBox2.TabStop = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.LinkColor = System.Drawing.Color.White
        Me.LinkLabel1.Location = New System.Drawing.Point(62, 295)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(133, 21)
        Me.LinkLabel1.TabIndex = 51
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Click here to ARRL LoTW"
        '
        'LblCountCalls
        '
        Me.LblCountCalls.AutoSize = True
        Me.LblCountCalls.BackColor = System.Drawing.SystemColors.Control
        Me.LblCountCalls.Location = New System.Drawing.Point(49, 333)
        Me.LblCountCalls.Name = "LblCountCalls"
        Me.LblCountCalls.Size = New System.Drawing.Size(0, 13)
        Me.LblCountCalls.TabIndex = 52
        Me.LblCountCalls.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UCapplied
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Navy
        Me.Controls.Add(Me.LblCountCalls)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.Btnmatchlotw)
        Me.Controls.Add(Me.BtnCoverApplied)
        Me.Name = "UCapplied"
        Me.Size = New System.Drawing.Size(260, 380)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BtnCoverApplied As Button
    Friend WithEvents Btnmatchlotw As Button
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents LblCountCalls As Label
End Class
