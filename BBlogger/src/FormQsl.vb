''' <summary>
''' The standard QSL cards: FormQsl (OM to OM), FormQslaSWL (OM to SWL) and FormSWLQsl (SWL to
''' OM). Each is the QSL buffer screen of FormQslCustom on the buffer rows of its kind, with its
''' standard card in place of the custom template: the card on screen carries the user's data and
''' can be edited in place, R turns it between horizontal and vertical, and each call (on an SWL's
''' card each call and station worked) gets a copy of it with its QSOs in the card's table.
''' </summary>
Public Class FormQsl
    Inherits FormQslCustom

    Private ReadOnly Orizzontale As Type
    Private ReadOnly Verticale As Type
    Private Card As Control

    Public Sub New()
        Me.New(ClassBBlogger.TipoOM.OM, GetType(UCqslHorOM), GetType(UCqslVertOM), "QSL OM - OM")
    End Sub

    Protected Sub New(ByVal kind As ClassBBlogger.TipoOM, ByVal horizontal As Type, ByVal vertical As Type, ByVal title As String)
        Destinazione = kind
        Orizzontale = horizontal
        Verticale = vertical
        Text = title
    End Sub

    Private Sub FormQsl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The template tools are the custom card's.
        For Each c As Control In New Control() {ListControls, BtnBackGround, CheckImg, Btnreset, BtnOpenTemplate, BtnSaveTemplate, LblX, LblY}
            c.Visible = False
        Next
        MettiCarta(Orizzontale)
    End Sub

    Private Sub TimerBuffer_Empty(sender As Object, e As EventArgs) Handles TimerBuffer.Tick
        If GridQsl.RowCount = 0 Then MsgBox(Bbl.GetResource("StringNessunqso"), MsgBoxStyle.Information)
    End Sub

    Private Sub BtnReverse_Turn(sender As Object, e As EventArgs) Handles BtnReverse.Click
        MettiCarta(If(Card.GetType() Is Orizzontale, Verticale, Orizzontale))
    End Sub

    ''' <summary>
    ''' Shows a new card of the layout given, with the user's call, name, QTH and locator, and makes
    ''' the page the card's size in millimetres (a card pixel is a hundredth of an inch).
    ''' </summary>
    Private Sub MettiCarta(ByVal layout As Type)
        Card = CType(Activator.CreateInstance(layout), Control)
        Card.Location = New Point(8, 11)
        Testo(Card, "LblQslMycall", VistaLogOM.MYCALL)
        Dim saluti As Control = Elemento(Card, "TxtQslTnxQso")
        If saluti IsNot Nothing Then saluti.Text = saluti.Text.Replace("Myname", VistaLogOM.MYNAME)
        Testo(Card, "TextFree1", VistaLogOM.MYNAME)
        Testo(Card, "TextFree2", VistaLogOM.MYQTH)
        Testo(Card, "TextFree3", VistaLogOM.LOCATOR)
        SplitContainer1.Panel2.Controls.Clear()
        SplitContainer1.Panel2.Controls.Add(Card)
        NEtwidth.Value = CDec(Math.Round(Card.Width * 0.254))
        NEtHeight.Value = CDec(Math.Round(Card.Height * 0.254))
    End Sub

    Private Shared Function Elemento(ByVal carta As Control, ByVal nome As String) As Control
        Return carta.Controls("PanelQsl").Controls(nome)
    End Function

    ''' <summary>Sets the text of a card's element, where the card has it.</summary>
    Private Shared Sub Testo(ByVal carta As Control, ByVal nome As String, ByVal valore As String)
        If Elemento(carta, nome) IsNot Nothing Then Elemento(carta, nome).Text = valore
    End Sub

    ''' <summary>
    ''' One card per call and station worked (an SWL's) for the ticked rows, its QSOs in its table;
    ''' a QSO already on a card of the call is not repeated.
    ''' </summary>
    Protected Overrides Sub CreaQSLGeneric()
        mDoc.Qsls = New List(Of Control)
        For Each riga As DataGridViewRow In GridQsl.Rows
            If riga.Cells(2).Value = True Then
                Dim chiamata As String = Destinatario(riga)
                Dim carta As Control = Nothing
                For Each c As Control In mDoc.Qsls
                    If Elemento(c, "LblQslYourcall").Text = chiamata AndAlso c.Tag = riga.Cells("swl").Value & "" Then carta = c
                Next
                If carta Is Nothing Then
                    carta = Copia(riga, chiamata)
                    carta.Tag = riga.Cells("swl").Value & ""
                    mDoc.Qsls.Add(carta)
                End If
                Dim qso As String() = RigaQso(riga)
                If QslQsoIsValid(qso, chiamata) Then CType(Elemento(carta, "TableQso"), DataGridView).Rows.Add(qso)
            End If
        Next
    End Sub

    ''' <summary>
    ''' A card for one call: the layout, texts, fonts and pictures the user gave the card on screen
    ''' (elements removed from it stay off), then the data of the card's first QSO.
    ''' </summary>
    Private Function Copia(ByVal riga As DataGridViewRow, ByVal chiamata As String) As Control
        Dim carta As Control = CType(Activator.CreateInstance(Card.GetType()), Control)
        For Each d As Control In carta.Controls("PanelQsl").Controls.Cast(Of Control)().ToList()
            Dim c As Control = Elemento(Card, d.Name)
            If c Is Nothing Then
                d.Parent.Controls.Remove(d)
            Else
                d.Bounds = c.Bounds
                d.Font = c.Font
                d.ForeColor = c.ForeColor
                d.Text = c.Text
                If TypeOf c Is PictureBox Then CType(d, PictureBox).Image = CType(c, PictureBox).Image
            End If
        Next
        Dim tabella As DataGridView = Elemento(carta, "TableQso"), modello As DataGridView = Elemento(Card, "TableQso")
        tabella.RowsDefaultCellStyle.Font = modello.RowsDefaultCellStyle.Font
        tabella.ColumnHeadersDefaultCellStyle.Font = modello.ColumnHeadersDefaultCellStyle.Font
        For Each col As DataGridViewColumn In modello.Columns
            tabella.Columns(col.Index).HeaderText = col.HeaderText
        Next
        Testo(carta, "LblQslMycall", riga.Cells("mycall").Value & "")
        Testo(carta, "LblQslYourcall", chiamata)
        Testo(carta, "LblQslYourManager", riga.Cells("qsl_manager").Value & "")
        Testo(carta, "LblWKD", riga.Cells("swl").Value & "")
        Testo(carta, "LblPseTnx", If(riga.Cells("qslr").Value & "" = "N", "Pse QSL", "Tnx QSL"))
        Return carta
    End Function

    ''' <summary>The call a QSO's card goes to.</summary>
    Protected Overridable Function Destinatario(ByVal riga As DataGridViewRow) As String
        Return riga.Cells(3).Value & ""
    End Function

    ''' <summary>A QSO's row of the card's table: date, UTC, band, mode, RST and the note column.</summary>
    Protected Overridable Function RigaQso(ByVal riga As DataGridViewRow) As String()
        Dim d As Date = CDate(riga.Cells("datautc").Value)
        Return New String() {d.ToString("dd-MM-yyyy"), d.ToString("HH:mm"), riga.Cells("banda").Value & "", riga.Cells("modo").Value & "", riga.Cells("rst").Value & "", ""}
    End Function

    ''' <summary>
    ''' After the preview the cards go to the printer chosen here: under Mono the preview's own
    ''' print button prints nothing, and the preview leaves its own print controller on the document.
    ''' </summary>
    Protected Overrides Sub Stampa(ByVal PrintPreview As PrintPreviewDialog)
        MyBase.Stampa(PrintPreview)
        Using d As New PrintDialog With {.Document = PrintPreview.Document}
            If d.ShowDialog() = DialogResult.OK Then
                PrintPreview.Document.PrintController = New Drawing.Printing.StandardPrintController
                PrintPreview.Document.Print()
            End If
        End Using
    End Sub
End Class

Public Class FormQslaSWL
    Inherits FormQsl
    Public Sub New()
        MyBase.New(ClassBBlogger.TipoOM.SWL, GetType(UCqslHorOMxSwl), GetType(UCqslVertOMxSwl), "QSL OM - SWL")
    End Sub

    ' The card goes to the SWL; its table names the station worked first and has no RST.
    Protected Overrides Function Destinatario(ByVal riga As DataGridViewRow) As String
        Return riga.Cells("swl").Value & ""
    End Function

    Protected Overrides Function RigaQso(ByVal riga As DataGridViewRow) As String()
        Dim r As String() = MyBase.RigaQso(riga)
        Return New String() {riga.Cells(3).Value & "", r(0), r(1), r(2), r(3), ""}
    End Function
End Class

Public Class FormSWLQsl
    Inherits FormQsl
    ' Every QSO of an SWL log, whether or not the heard station's correspondent is known.
    Public Sub New()
        MyBase.New(ClassBBlogger.TipoOM.CLUB_STATION, GetType(UCqslHorswl), GetType(UCqslVerSwl), "QSL SWL - OM")
    End Sub
End Class
