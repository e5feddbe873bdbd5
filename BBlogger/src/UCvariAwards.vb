' Hosts a list of per-award reference entries (UCaward controls in FlowAW) beside a grid with a
' name-search toolbar. AssignAutoReferenceFound copies the matching award reference from a QSO
' record into each entry, and stores that QSO in nQso. CheckRefInLog looks a reference up in the
' log, colours the matching entry by how it was already confirmed, and puts the matches in a
' tooltip. ClearControl disposes every entry and empties the grid, label and search box so the
' control can be filled again. Both loops cast every FlowAW child to UCaward, so the panel is
' expected to hold only that type.
Option Explicit On
Option Infer Off
Imports ClassBBlogger

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UCvariAwards
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Holds the last QSO passed to AssignAutoReferenceFound.
    ''' </summary>
    Private nQso As ClassBBlogger.QSOLOG
    ''' <summary>
    ''' Created in the constructor, after the designer controls exist.
    ''' </summary>
    Private varAward As ClassAward
    Public nonVerificare As Boolean
    Private findBegin As Boolean
    Private findInto As Boolean

    Public Event upDateQso As upDateQsoEventHandler

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base Dispose still runs if disposing the designer components
        ' throws.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UCvariAwards))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.FlowAW = New System.Windows.Forms.FlowLayoutPanel()
        Me.DataGridAwd = New System.Windows.Forms.DataGridView()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.LblInfoGridAwd = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.textSearchName = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnSerachName = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridAwd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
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
        Me.SplitContainer1.Size = New System.Drawing.Size(557, 275)
        Me.SplitContainer1.SplitterDistance = 192
        Me.SplitContainer1.TabIndex = 1
        '
        'FlowAW
        '
        Me.FlowAW.AutoScroll = True
        Me.FlowAW.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowAW.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FlowAW.Location = New System.Drawing.Point(0, 0)
        Me.FlowAW.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.FlowAW.Name = "FlowAW"
        Me.FlowAW.Size = New System.Drawing.Size(192, 275)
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
        Me.DataGridAwd.Size = New System.Drawing.Size(361, 250)
        Me.DataGridAwd.TabIndex = 8
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LblInfoGridAwd, Me.ToolStripSeparator6, Me.textSearchName, Me.ToolStripSeparator7, Me.BtnSerachName})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(361, 25)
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
        'UCvariAwards
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "UCvariAwards"
        Me.Size = New System.Drawing.Size(557, 275)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridAwd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' WithEvents lets handler methods attach to these designer controls through Handles clauses.
    ''' </summary>
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents FlowAW As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents DataGridAwd As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents LblInfoGridAwd As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents textSearchName As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnSerachName As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' InitializeComponent must run first, because every other member reaches the designer
    ''' controls.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        varAward = New ClassAward
    End Sub

    ''' <summary>
    ''' Resets the control to empty so a new set of award entries can be loaded into FlowAW.
    ''' </summary>
    Public Sub ClearControl()
        LblInfoGridAwd.Text = String.Empty
        ' Disposing a child also removes it from FlowAW.Controls, so the loop always takes index 0
        ' until the count reaches zero. A For Each loop would skip items as the collection
        ' shrinks.
        Do While FlowAW.Controls.Count > 0
            FlowAW.Controls(0).Dispose()
        Loop
        FlowAW.Controls.Clear()
        ' Unbinding the data source empties the grid's rows.
        DataGridAwd.DataSource = Nothing
        textSearchName.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Each string from the log lookup carries a one-character flag followed by display text. The
    ''' flags are read in priority order: any "A" marks the first entry of ParType Cyan, whatever
    ''' else is present. Otherwise "E" and "Y" choose the colour: both give Orange, only Y gives
    ''' Lime, only E gives Yellow, and neither gives Red. For example, {"Yfoo","Ebar"} gives Orange
    ''' and the tooltip "foo", "bar", one per line. If the lookup returns nothing, the entry keeps
    ''' its old colour and tooltip.
    ''' </summary>
    Private Sub CheckRefInLog(ParRef As String, ParType As ClassAward.CUSTOMERaward)
        'Cerca il riferimento nel log e cerca il prefisso/country PKD_AWD.. e genera la tooltip.
        'Required for tooltip exist QSL/LotW/eQSL
        'This function generate tooltip 
        Try

            ' The award is passed by its enum member name, for example "WAS", together with the
            ' reference to look up.
            Dim arrRef As ArrayList = BBL.GetDuplicateRefInLog(ParType.ToString, ParRef)

            'verifica doppio flag
            Dim find_already_qsl As String = "N"
            Dim find_already_eqsl As String = "N"
            Dim find_already_lotw As String = "N"
            Dim tooltip As String = ""

            ' Only the first entry whose Type matches is updated, because of the Exit For below.
            If arrRef.Count > 0 Then
                For Each uc As UCaward In FlowAW.Controls
                    If uc.Type = ParType Then
                        'found it
                        For Each itm As String In arrRef
                            ' An empty string in the list makes Substring(1) throw. The Catch then
                            ' leaves the colour and tooltip unset.
                            tooltip += itm.Substring(1) & vbCrLf
                        Next
                        'Verify lotw exist
                        For Each itm As Object In arrRef
                            If CStr(itm).Substring(0, 1) = "A" Then
                                ' Uses "A" rather than "Y", but only the comparison with "N" below
                                ' matters.
                                find_already_lotw = "A"
                                Exit For
                            End If
                        Next
                        'cerca entry nel log
                        If find_already_lotw = "N" Then
                            'Verify eqsl exist
                            For Each itm As Object In arrRef
                                If CStr(itm).Substring(0, 1) = "E" Then
                                    find_already_eqsl = "Y"
                                    Exit For
                                End If
                            Next
                            'Verify qsl exist
                            For Each itm As Object In arrRef
                                If CStr(itm).Substring(0, 1) = "Y" Then
                                    find_already_qsl = "Y"
                                    Exit For
                                End If
                            Next

                            'Set color 
                            If find_already_eqsl = "Y" And find_already_qsl = "Y" Then
                                uc.TxtRefAW.BackColor = Color.Orange
                            ElseIf find_already_eqsl = "N" And find_already_qsl = "Y" Then
                                uc.TxtRefAW.BackColor = Color.Lime
                            ElseIf find_already_eqsl = "Y" And find_already_qsl = "N" Then
                                uc.TxtRefAW.BackColor = Color.Yellow
                            Else
                                uc.TxtRefAW.BackColor = Color.Red
                            End If
                        Else
                            ' Cyan wins over any QSL or eQSL flags, because those are not examined
                            ' once an "A" entry is found.
                            uc.TxtRefAW.BackColor = Color.Cyan
                        End If
                        ' The tooltip is attached to the entry's dupe button, not to the reference
                        ' text box, and lists every match regardless of flag.
                        uc.ToolTip1.SetToolTip(uc.BtnDupe, tooltip)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Fills each entry's reference box with the QSO's REF_AWD field that matches the entry's award
    ''' type. Entries whose type is not listed in the Select keep their current text. Any exception,
    ''' such as a missing REF_AWD, ends the fill silently, with earlier entries already set.
    ''' </summary>
    Public Sub AssignAutoReferenceFound(ObjQso As ClassBBlogger.QSOLOG)
        Try
            nQso = ObjQso
            For Each uc As UCaward In FlowAW.Controls
                ' Pending window messages are processed on each pass, so other handlers can run
                ' mid-loop. If they change FlowAW.Controls, the enumeration throws and the Catch
                ' stops the fill.
                Application.DoEvents()

                Select Case uc.Type
                    Case ClassAward.CUSTOMERaward.COUNTY
                        ' Each case copies the field named after the enum member. A new award type
                        ' needs both a case here and a matching REF_AWD field.
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.COUNTY
                    Case ClassAward.CUSTOMERaward.WAS
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.WAS
                    Case ClassAward.CUSTOMERaward.WAIP
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.WAIP
                    Case ClassAward.CUSTOMERaward.H26
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.H26
                    Case ClassAward.CUSTOMERaward.DDFM
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.DDFM
                    Case ClassAward.CUSTOMERaward.DPF
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.DPF
                    Case ClassAward.CUSTOMERaward.POLSKA
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.POLSKA
                    Case ClassAward.CUSTOMERaward.SP_POWIAT
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.SP_POWIAT
                    Case ClassAward.CUSTOMERaward.OBLAST
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.OBLAST
                    Case ClassAward.CUSTOMERaward.RDA
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.RDA
                    Case ClassAward.CUSTOMERaward.C19D
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.C19D
                    Case ClassAward.CUSTOMERaward.TRA
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.TRA
                    Case ClassAward.CUSTOMERaward.WACE
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.WACE
                    Case ClassAward.CUSTOMERaward.WABRA
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.WABRA
                    Case ClassAward.CUSTOMERaward.WAU
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.WAU
                    Case ClassAward.CUSTOMERaward.CCC
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.CCC
                    Case ClassAward.CUSTOMERaward.CDM
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.CDM
                    Case ClassAward.CUSTOMERaward.TPEA
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.TPEA
                    Case ClassAward.CUSTOMERaward.CANADAWARD
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.CANADAWARD
                    Case ClassAward.CUSTOMERaward.DOK
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.DOK
                    Case ClassAward.CUSTOMERaward.WALA
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.WALA
                    Case ClassAward.CUSTOMERaward.WANCA
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.WANCA
                    Case ClassAward.CUSTOMERaward.SCA
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.SCA
                    Case ClassAward.CUSTOMERaward.EURA
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.EURA
                    Case ClassAward.CUSTOMERaward.WABP
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.WABP
                    Case ClassAward.CUSTOMERaward.RAAG
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.RAAG
                    Case ClassAward.CUSTOMERaward.WAHUC
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.WAHUC
                    Case ClassAward.CUSTOMERaward.ATDA
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.ATDA
                    Case ClassAward.CUSTOMERaward.ROMANIA
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.ROMANIA
                    Case ClassAward.CUSTOMERaward.PGA
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.PGA
                    Case ClassAward.CUSTOMERaward.SLOVENSKO
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.SLOVENSKO
                    Case ClassAward.CUSTOMERaward.DIFM
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.DIFM
                    Case ClassAward.CUSTOMERaward.IOCA
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.IOCA
                    Case ClassAward.CUSTOMERaward.MIA
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.MIA
                    Case ClassAward.CUSTOMERaward.IIA
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.IIA
                    Case ClassAward.CUSTOMERaward.IIA_NEW
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.IIA_NEW
                    Case ClassAward.CUSTOMERaward.ASC_AWARD
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.ASC_AWARD
                    Case ClassAward.CUSTOMERaward.WASA
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.WASA
                    Case ClassAward.CUSTOMERaward.LDK
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.LDK
                    Case ClassAward.CUSTOMERaward.OK_COUNTIES_AWARD
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.OK_COUNTIES_AWARD
                    Case ClassAward.CUSTOMERaward.CCA
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.CCA
                    Case ClassAward.CUSTOMERaward.URDA
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.URDA
                    Case ClassAward.CUSTOMERaward.EUCC
                        uc.TxtRefAW.Text = ObjQso.REF_AWD.EUCC
                End Select
            Next
        Catch ex As Exception
        End Try
    End Sub


End Class
