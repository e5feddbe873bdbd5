<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormManager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormManager))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Timerwait = New System.Windows.Forms.Timer(Me.components)
        Me.BNav = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel()
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox()
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnFindManager = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnFindCall = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TextFind = New System.Windows.Forms.ToolStripTextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabManager = New System.Windows.Forms.TabPage()
        Me.DataGridMng = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CancellaManager = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuModifica = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabNewManager = New System.Windows.Forms.TabPage()
        Me.TextNote = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CmbAnno = New System.Windows.Forms.ComboBox()
        Me.Btnsave = New System.Windows.Forms.Button()
        Me.TextInfo = New System.Windows.Forms.TextBox()
        Me.TextManager = New System.Windows.Forms.TextBox()
        Me.TextCall = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.BNav, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BNav.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabManager.SuspendLayout()
        CType(Me.DataGridMng, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.TabNewManager.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timerwait
        '
        Me.Timerwait.Interval = 50
        '
        'BNav
        '
        Me.BNav.AddNewItem = Nothing
        Me.BNav.CountItem = Me.BindingNavigatorCountItem
        Me.BNav.DeleteItem = Nothing
        Me.BNav.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BNav.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.BtnFindManager, Me.ToolStripSeparator1, Me.BtnFindCall, Me.ToolStripSeparator2, Me.TextFind})
        Me.BNav.Location = New System.Drawing.Point(0, 0)
        Me.BNav.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.BNav.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.BNav.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.BNav.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.BNav.Name = "BNav"
        Me.BNav.PositionItem = Me.BindingNavigatorPositionItem
        Me.BNav.Size = New System.Drawing.Size(651, 25)
        Me.BNav.TabIndex = 8
        Me.BNav.Text = "BindingNavigator1"
        '
        'BindingNavigatorCountItem
        '
        Me.BindingNavigatorCountItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BindingNavigatorCountItem.Name = "BindingNavigatorCountItem"
        Me.BindingNavigatorCountItem.Size = New System.Drawing.Size(41, 22)
        Me.BindingNavigatorCountItem.Text = "di {0}"
        Me.BindingNavigatorCountItem.ToolTipText = "Numero totale di elementi"
        '
        'BindingNavigatorMoveFirstItem
        '
        Me.BindingNavigatorMoveFirstItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveFirstItem.Image = CType(resources.GetObject("BindingNavigatorMoveFirstItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveFirstItem.Name = "BindingNavigatorMoveFirstItem"
        Me.BindingNavigatorMoveFirstItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveFirstItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveFirstItem.Text = "First"
        '
        'BindingNavigatorMovePreviousItem
        '
        Me.BindingNavigatorMovePreviousItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMovePreviousItem.Image = CType(resources.GetObject("BindingNavigatorMovePreviousItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMovePreviousItem.Name = "BindingNavigatorMovePreviousItem"
        Me.BindingNavigatorMovePreviousItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMovePreviousItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMovePreviousItem.Text = "Previous"
        '
        'BindingNavigatorSeparator
        '
        Me.BindingNavigatorSeparator.Name = "BindingNavigatorSeparator"
        Me.BindingNavigatorSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorPositionItem
        '
        Me.BindingNavigatorPositionItem.AccessibleName = "Posizione"
        Me.BindingNavigatorPositionItem.AutoSize = False
        Me.BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(50, 21)
        Me.BindingNavigatorPositionItem.Text = "0"
        '
        'BindingNavigatorSeparator1
        '
        Me.BindingNavigatorSeparator1.Name = "BindingNavigatorSeparator1"
        Me.BindingNavigatorSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorMoveNextItem
        '
        Me.BindingNavigatorMoveNextItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveNextItem.Image = CType(resources.GetObject("BindingNavigatorMoveNextItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveNextItem.Name = "BindingNavigatorMoveNextItem"
        Me.BindingNavigatorMoveNextItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveNextItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveNextItem.Text = "Next"
        '
        'BindingNavigatorMoveLastItem
        '
        Me.BindingNavigatorMoveLastItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveLastItem.Image = CType(resources.GetObject("BindingNavigatorMoveLastItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveLastItem.Name = "BindingNavigatorMoveLastItem"
        Me.BindingNavigatorMoveLastItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveLastItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveLastItem.Text = "Last"
        '
        'BindingNavigatorSeparator2
        '
        Me.BindingNavigatorSeparator2.Name = "BindingNavigatorSeparator2"
        Me.BindingNavigatorSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'BtnFindManager
        '
        Me.BtnFindManager.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnFindManager.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnFindManager.Image = CType(resources.GetObject("BtnFindManager.Image"), System.Drawing.Image)
        Me.BtnFindManager.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnFindManager.Name = "BtnFindManager"
        Me.BtnFindManager.Size = New System.Drawing.Size(116, 22)
        Me.BtnFindManager.Text = "Ricerca x Manager"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BtnFindCall
        '
        Me.BtnFindCall.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnFindCall.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnFindCall.Image = CType(resources.GetObject("BtnFindCall.Image"), System.Drawing.Image)
        Me.BtnFindCall.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnFindCall.Name = "BtnFindCall"
        Me.BtnFindCall.Size = New System.Drawing.Size(86, 22)
        Me.BtnFindCall.Text = "Ricerca x Call"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'TextFind
        '
        Me.TextFind.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextFind.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextFind.ForeColor = System.Drawing.Color.Navy
        Me.TextFind.Name = "TextFind"
        Me.TextFind.Size = New System.Drawing.Size(100, 25)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabManager)
        Me.TabControl1.Controls.Add(Me.TabNewManager)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 25)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(651, 309)
        Me.TabControl1.TabIndex = 9
        '
        'TabManager
        '
        Me.TabManager.Controls.Add(Me.DataGridMng)
        Me.TabManager.Location = New System.Drawing.Point(4, 22)
        Me.TabManager.Name = "TabManager"
        Me.TabManager.Padding = New System.Windows.Forms.Padding(3)
        Me.TabManager.Size = New System.Drawing.Size(643, 283)
        Me.TabManager.TabIndex = 0
        Me.TabManager.Text = "Managers"
        Me.TabManager.UseVisualStyleBackColor = True
        '
        'DataGridMng
        '
        Me.DataGridMng.AllowUserToAddRows = False
        Me.DataGridMng.AllowUserToDeleteRows = False
        Me.DataGridMng.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DataGridMng.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridMng.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridMng.ContextMenuStrip = Me.ContextMenuStrip1
        Me.DataGridMng.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridMng.Location = New System.Drawing.Point(3, 3)
        Me.DataGridMng.Name = "DataGridMng"
        Me.DataGridMng.Size = New System.Drawing.Size(637, 277)
        Me.DataGridMng.TabIndex = 6
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CancellaManager, Me.MenuModifica})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(183, 48)
        '
        'CancellaManager
        '
        Me.CancellaManager.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancellaManager.Image = CType(resources.GetObject("CancellaManager.Image"), System.Drawing.Image)
        Me.CancellaManager.Name = "CancellaManager"
        Me.CancellaManager.Size = New System.Drawing.Size(182, 22)
        Me.CancellaManager.Text = "Elimina il record"
        '
        'MenuModifica
        '
        Me.MenuModifica.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuModifica.Image = CType(resources.GetObject("MenuModifica.Image"), System.Drawing.Image)
        Me.MenuModifica.Name = "MenuModifica"
        Me.MenuModifica.Size = New System.Drawing.Size(182, 22)
        Me.MenuModifica.Text = "Edit Manager(F4)"
        '
        'TabNewManager
        '
        Me.TabNewManager.Controls.Add(Me.TextNote)
        Me.TabNewManager.Controls.Add(Me.Label5)
        Me.TabNewManager.Controls.Add(Me.CmbAnno)
        Me.TabNewManager.Controls.Add(Me.Btnsave)
        Me.TabNewManager.Controls.Add(Me.TextInfo)
        Me.TabNewManager.Controls.Add(Me.TextManager)
        Me.TabNewManager.Controls.Add(Me.TextCall)
        Me.TabNewManager.Controls.Add(Me.Label4)
        Me.TabNewManager.Controls.Add(Me.Label3)
        Me.TabNewManager.Controls.Add(Me.Label2)
        Me.TabNewManager.Controls.Add(Me.Label1)
        Me.TabNewManager.Location = New System.Drawing.Point(4, 22)
        Me.TabNewManager.Name = "TabNewManager"
        Me.TabNewManager.Padding = New System.Windows.Forms.Padding(3)
        Me.TabNewManager.Size = New System.Drawing.Size(643, 283)
        Me.TabNewManager.TabIndex = 1
        Me.TabNewManager.Text = "Edit Manager"
        Me.TabNewManager.UseVisualStyleBackColor = True
        '
        'TextNote
        '
        Me.TextNote.Location = New System.Drawing.Point(77, 131)
        Me.TextNote.MaxLength = 255
        Me.TextNote.Multiline = True
        Me.TextNote.Name = "TextNote"
        Me.TextNote.Size = New System.Drawing.Size(429, 82)
        Me.TextNote.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 134)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Notes"
        '
        'CmbAnno
        '
        Me.CmbAnno.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbAnno.FormattingEnabled = True
        Me.CmbAnno.Location = New System.Drawing.Point(77, 64)
        Me.CmbAnno.Name = "CmbAnno"
        Me.CmbAnno.Size = New System.Drawing.Size(85, 21)
        Me.CmbAnno.Sorted = True
        Me.CmbAnno.TabIndex = 2
        '
        'Btnsave
        '
        Me.Btnsave.Location = New System.Drawing.Point(410, 58)
        Me.Btnsave.Name = "Btnsave"
        Me.Btnsave.Size = New System.Drawing.Size(96, 25)
        Me.Btnsave.TabIndex = 5
        Me.Btnsave.Text = "Salva"
        Me.Btnsave.UseVisualStyleBackColor = True
        '
        'TextInfo
        '
        Me.TextInfo.Location = New System.Drawing.Point(77, 94)
        Me.TextInfo.MaxLength = 255
        Me.TextInfo.Name = "TextInfo"
        Me.TextInfo.Size = New System.Drawing.Size(429, 21)
        Me.TextInfo.TabIndex = 3
        '
        'TextManager
        '
        Me.TextManager.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextManager.Location = New System.Drawing.Point(77, 38)
        Me.TextManager.Name = "TextManager"
        Me.TextManager.Size = New System.Drawing.Size(105, 21)
        Me.TextManager.TabIndex = 1
        '
        'TextCall
        '
        Me.TextCall.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextCall.Location = New System.Drawing.Point(77, 11)
        Me.TextCall.Name = "TextCall"
        Me.TextCall.Size = New System.Drawing.Size(105, 21)
        Me.TextCall.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 97)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Info"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Anno"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Manager"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(27, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Call"
        '
        'FormManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(651, 334)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.BNav)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FormManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Manager"
        Me.TopMost = True
        CType(Me.BNav, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BNav.ResumeLayout(False)
        Me.BNav.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabManager.ResumeLayout(False)
        CType(Me.DataGridMng, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.TabNewManager.ResumeLayout(False)
        Me.TabNewManager.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timerwait As System.Windows.Forms.Timer
    Friend WithEvents BNav As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabManager As System.Windows.Forms.TabPage
    Friend WithEvents TabNewManager As System.Windows.Forms.TabPage
    Friend WithEvents CmbAnno As System.Windows.Forms.ComboBox
    Friend WithEvents Btnsave As System.Windows.Forms.Button
    Friend WithEvents TextInfo As System.Windows.Forms.TextBox
    Friend WithEvents TextManager As System.Windows.Forms.TextBox
    Friend WithEvents TextCall As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DataGridMng As System.Windows.Forms.DataGridView
    Friend WithEvents BtnFindManager As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnFindCall As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TextFind As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CancellaManager As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextNote As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents MenuModifica As System.Windows.Forms.ToolStripMenuItem
End Class
