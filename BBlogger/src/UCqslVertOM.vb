' Lets the user rearrange and edit the labels, text boxes, grid and picture boxes inside PanelQsl
' with the mouse. The constructor attaches drag handlers to each direct child of the panel
' according to its type. A left-button press records the grab point in startX/startY, and each
' MouseMove with the left button held shifts the control by the cursor's offset from that point. A
' press with any other button stores the control in obj and chooses which items of MenuModifica
' are visible. The menu's click handlers then act on obj, so they rely on a mouse event having set
' it first.
Imports System.Windows.Forms
Imports System.Drawing

Public Class UCqslVertOM

    ''' <summary>
    ''' Cursor position at the last left-button press, in the pressed control's own client
    ''' coordinates; the MouseMove handlers use it as the drag anchor.
    ''' </summary>
    Private startX As Integer
    Private startY As Integer
    ''' <summary>
    ''' Typed As Object, so calls such as obj.BorderStyle or obj.name are resolved late, at run
    ''' time. It holds the control last pressed or hovered.
    ''' </summary>
    Private obj As Object
    Public mycall As String

    Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent(). 
        'SENZA QUESTE IL mouse.down NON FUNZIONA COSA STRANA??????????????????/
        For Each control As Control In PanelQsl.Controls

            ' Only direct children of PanelQsl get handlers. Controls nested in another container
            ' inside the panel, or added after construction, are not wired.
            If TypeOf (control) Is Label Then
                Dim VarLbl As Label
                VarLbl = control

                AddHandler VarLbl.MouseDown, AddressOf lbl_MouseDown
                AddHandler VarLbl.MouseMove, AddressOf lbl_MouseMove
                AddHandler VarLbl.MouseLeave, AddressOf Lbl_MouseLeave
            End If

            If TypeOf (control) Is TextBox Then
                Dim VarTXT As TextBox
                VarTXT = control

                AddHandler VarTXT.MouseDown, AddressOf TXT_MouseDown
                AddHandler VarTXT.MouseMove, AddressOf TXT_MouseMove
                AddHandler VarTXT.MouseLeave, AddressOf txt_MouseLeave
            End If

            ' The grid gets no MouseLeave handler, and its MouseMove never sets a border.
            If TypeOf (control) Is DataGridView Then
                Dim DTV As DataGridView

                DTV = control
                AddHandler DTV.MouseDown, AddressOf DataGridView_MouseDown
                AddHandler DTV.MouseMove, AddressOf DataGridView_MouseMove
            End If

            If TypeOf (control) Is PictureBox Then
                Dim PB As PictureBox

                PB = control
                AddHandler PB.MouseDown, AddressOf PictureBox_MouseDown
                AddHandler PB.MouseMove, AddressOf PictureBox_MouseMove
                AddHandler PB.MouseLeave, AddressOf PictureBox_MouseLeave
            End If
        Next
        '
        SetGridStyle()
        '
        MenuElimina.Text = BBL.GetResource("String37")
        ' Menu captions come from the resource lookup, so they follow the resource strings rather
        ' than the designer text.
        MenuChangeImage.Text = BBL.GetResource("String169")

    End Sub


    'ROUTINE!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!
    Private Sub SetGridStyle()
        ' Any failure while setting the fonts is swallowed, and the grid keeps its designer fonts.
        Try
            With TableQso
                .RowsDefaultCellStyle.Font = New Font("Tahoma", 9, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 9, FontStyle.Bold)
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub lbl_MouseDown(ByVal sender As Object,
                               ByVal e As System.Windows.Forms.MouseEventArgs)

        'Primo click sinistro sull'oggetto da spostare
        If e.Button = Windows.Forms.MouseButtons.Left Then
            'startX prende la coordinata x del mouse che vienne assegnata a LocationX
            startX = e.X
            'startY prende la coordinata y del mouse che vienne assegnata a LocationY
            startY = e.Y

        Else
            ' The Else branch runs for any non-left button, including the middle one. For labels
            ' the menu offers font and delete, but not header text or image change.
            obj = DirectCast(sender, Label)
            obj.ContextMenuStrip = MenuModifica
            MenuFont.Visible = True
            MenuTestoH.Visible = False
            MenuElimina.Visible = True
            MenuChangeImage.Visible = False
            ' The menu opens at the click point, taken relative to the label.
            MenuModifica.Show(obj, New Point(e.X, e.Y))
        End If
    End Sub
    Private Sub lbl_MouseMove(ByVal sender As Object,
                               ByVal e As System.Windows.Forms.MouseEventArgs)

        obj = DirectCast(sender, Label)
        obj.BorderStyle = BorderStyle.FixedSingle
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Example: a label at X=100 pressed at startX=10, with the cursor now at e.X=25, moves
            ' to 100-(10-25)=115. The grab point stays under the cursor, and since e.X is relative
            ' to the moved control, the next event again reads about 10.
            obj.Location = New Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If

    End Sub
    Private Sub Lbl_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        ' Resets the border on obj rather than sender; normally that is the label just left,
        ' because MouseMove assigned it.
        obj.BorderStyle = BorderStyle.None
    End Sub

    Private Sub TXT_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        'primo click sinistro sull'oggetto da spostare
        If e.Button = Windows.Forms.MouseButtons.Left Then

            'startX prende la coordinata x del mouse che vienne assegnata a LocationX
            startX = e.X
            'startY prende la coordinata y del mouse che vienne assegnata a LocationY
            startY = e.Y
        Else
            ' Text boxes get the same menu layout as labels.
            obj = DirectCast(sender, TextBox)
            obj.ContextMenuStrip = MenuModifica
            MenuFont.Visible = True
            MenuTestoH.Visible = False
            MenuElimina.Visible = True
            MenuChangeImage.Visible = False
            MenuModifica.Show(obj, New Point(e.X, e.Y))
        End If
    End Sub
    Private Sub TXT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        obj = DirectCast(sender, TextBox)
        obj.BorderStyle = BorderStyle.FixedSingle
        If e.Button = Windows.Forms.MouseButtons.Left Then
            obj.Location = New Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub
    ''' <summary>
    ''' Like the label version, this clears the border of whatever obj currently holds.
    ''' </summary>
    Private Sub txt_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        obj.BorderStyle = BorderStyle.None
    End Sub

    Private Sub DataGridView_MouseDown(ByVal sender As Object,
                                       ByVal e As System.Windows.Forms.MouseEventArgs)

        'Primo click sinistro sull'oggetto da spostare
        If e.Button = Windows.Forms.MouseButtons.Left Then
            'startX prende la coordinata x del mouse che vienne assegnata a LocationX
            startX = e.X
            'startY prende la coordinata y del mouse che vienne assegnata a LocationY
            startY = e.Y
        Else
            ' For the grid only font and header text are offered; delete and image change are
            ' hidden. No Show call is made in this branch.
            obj = DirectCast(sender, DataGridView)
            obj.ContextMenuStrip = MenuModifica
            MenuFont.Visible = True
            MenuTestoH.Visible = True
            MenuElimina.Visible = False
            MenuChangeImage.Visible = False
        End If
    End Sub
    Private Sub DataGridView_MouseMove(ByVal sender As Object,
                                        ByVal e As System.Windows.Forms.MouseEventArgs)

        ' obj is taken from the grid only while the left button is held, so hovering the grid
        ' leaves obj unchanged.
        If e.Button = Windows.Forms.MouseButtons.Left Then


            obj = DirectCast(sender, DataGridView)
            obj.Location = New Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If

    End Sub
    '
    Private Sub PictureBox_MouseDown(ByVal sender As Object,
                                      ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Assigned before the button test, so even a left press makes this picture box the target
        ' of later menu actions.
        obj = DirectCast(sender, PictureBox)
        'Primo click sinistro sull'oggetto da spostare
        If e.Button = Windows.Forms.MouseButtons.Left Then
            'startX prende la coordinata x del mouse che vienne assegnata a LocationX
            startX = e.X
            'startY prende la coordinata y del mouse che vienne assegnata a LocationY
            startY = e.Y
        Else
            obj.ContextMenuStrip = MenuModifica
            ' Pictures offer delete and image change but not font.
            MenuFont.Visible = False
            MenuElimina.Visible = True
            MenuTestoH.Visible = False
            MenuChangeImage.Visible = True
            MenuModifica.Show(obj, New Point(e.X, e.Y))
        End If
    End Sub

    Private Sub PictureBox_MouseMove(ByVal sender As Object,
                                   ByVal e As System.Windows.Forms.MouseEventArgs)


        obj = DirectCast(sender, PictureBox)
        obj.BorderStyle = BorderStyle.FixedSingle
        If e.Button = Windows.Forms.MouseButtons.Left Then
            obj.Location = New Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub
    Private Sub PictureBox_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        ' Unlike the label and text box versions, this takes the control from sender before
        ' clearing its border.
        obj = DirectCast(sender, PictureBox)
        obj.BorderStyle = BorderStyle.None
    End Sub
    '
    Private Sub MenuFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFont.Click
        Try

            Dim newChar As MyChar

            ' Chosen by the runtime type name. The grid path restyles the row cells, while any
            ' other control takes the returned font and colour directly. Any exception, including
            ' a late-bound member the control lacks, is swallowed.
            If obj.GetType().ToString = "System.Windows.Forms.DataGridView" Then
                newChar = ChangeFont(TableQso.RowsDefaultCellStyle.Font, _TableQso.RowsDefaultCellStyle.ForeColor, False)
                ' controllo se nel font dialog premo ok o annulla
                If newChar.Carattere IsNot Nothing Then
                    '----------> Assegno ora il nuovo font alle righe del datagridview
                    TableQso.RowsDefaultCellStyle.Font = newChar.Carattere
                    TableQso.RowsDefaultCellStyle.ForeColor = newChar.Colore
                    ' Copies the family and size of the chosen font but forces bold, keeping
                    ' headers bold as SetGridStyle set them.
                    TableQso.ColumnHeadersDefaultCellStyle.Font = New Font(newChar.Carattere, FontStyle.Bold)
                End If
            Else
                ' The third argument is False for the grid and True here.
                newChar = ChangeFont(obj.Font, obj.ForeColor, True)
                obj.Font = newChar.Carattere
                obj.ForeColor = newChar.Colore
            End If

        Catch ex As Exception
        End Try
    End Sub
    Private Sub MenuElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElimina.Click
        Try
            ' This takes the control out of the panel and disposes it, though obj still
            ' refers to it.
            PanelQsl.Controls.Remove(obj)
            obj.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub MenuChangeImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuChangeImage.Click
        Try
            ' Using disposes the dialog even on the early Exit Sub.
            Using opf As New OpenFileDialog()
                Dim dirpath As String = String.Empty

                ' Matched by the control's Name, so only PictLogo and PictSign are handled. Any
                ' other picture box closes the dialog without showing it.
                If obj.name = "PictLogo" Then

                    ' The dialog starts in the folder of the current image, or in My Pictures when
                    ' no image path has been set.
                    If PictLogo.ImageLocation IsNot Nothing Then
                        opf.InitialDirectory = System.IO.Path.GetDirectoryName(PictLogo.ImageLocation)
                    Else
                        opf.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
                    End If
                    If opf.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                        dirpath = opf.FileName
                    End If
                    ' dirpath stays empty unless OK was pressed, so a cancel leaves the image
                    ' untouched.
                    If dirpath = String.Empty Then
                        Exit Sub
                    Else
                        ' Setting ImageLocation makes the PictureBox load the image from that
                        ' path.
                        PictLogo.ImageLocation = dirpath
                    End If

                End If
                '
                If obj.name = "PictSign" Then

                    If PictSign.ImageLocation IsNot Nothing Then
                        opf.InitialDirectory = System.IO.Path.GetDirectoryName(PictSign.ImageLocation)

                    Else
                        opf.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
                    End If
                    If opf.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                        dirpath = opf.FileName
                    End If
                    If dirpath = String.Empty Then
                        Exit Sub
                    Else
                        PictSign.ImageLocation = dirpath
                    End If

                End If
            End Using
        Catch ex As Exception
        End Try
    End Sub
    Private Sub MenuTestoH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuTestoH.Click
        Try
            ' InputBox returns an empty string on Cancel, and then the header is kept.
            Dim noteHeader As String = InputBox(BBL.GetResource("String27"), "", "")
            ' The column is looked up by the name "colnote". If no such column exists the lookup
            ' yields Nothing, and the resulting exception is swallowed by the Catch.
            If noteHeader <> String.Empty Then TableQso.Columns("colnote").HeaderText = noteHeader
        Catch ex As Exception
        End Try

    End Sub

End Class
