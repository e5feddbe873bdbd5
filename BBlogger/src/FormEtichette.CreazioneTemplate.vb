' Saves the current label layout as an XML template file chosen by the user, then records that
' file's path as the default custom label in the program's INI settings. The click handler first
' makes sure a QslTemplate folder exists under the startup path and opens a save dialog there. It
' then builds an XmlDocument with a QSL root holding three kinds of child: one LabelSize element
' with sheet and label geometry, one element per Label or TextBox on labelTemplate carrying its
' position, text, font, colour and size, and one LabelOption element with print flags. The
' document is written before the INI entry, so a failed save leaves the previous default
' untouched, and any exception is shown in a message box.
Imports System.IO

Partial Public Class FormEtichette
    Inherits System.Windows.Forms.Form

#Region " Dichiarazioni "
#End Region

#Region " Creazione Template Label "
    ''' <summary>
    ''' Crea il nuovo template per la stampa delle label
    ''' </summary>
    Private Sub BtnSaveTemplate_Click(sender As Object, e As EventArgs) Handles BtnSaveTemplate.Click
        ' Directory creation, the dialog and the XML building all run inside the Try, so an error
        ' at any step ends in the message box and nothing after that step runs.
        Try
            ' verifico la directory e la creo se non esiste
            Dim cartella = Application.StartupPath & "\QslTemplate\"
            ' The folder must exist before it becomes the dialog's InitialDirectory;
            ' CreateDirectory also builds any missing parent folders.
            If Not Directory.Exists(cartella) Then
                Directory.CreateDirectory(cartella)
            End If
            ' istanzio il filedialog per salvataggio file
            Dim SalvaDialog As New System.Windows.Forms.SaveFileDialog()
            With SalvaDialog
                ' CreatePrompt asks before a new file name is created and OverwritePrompt asks
                ' before an existing file is replaced; with DefaultExt set, a typed name "MyLabel"
                ' is saved as "MyLabel.lblc".
                .CreatePrompt = True
                .OverwritePrompt = True
                .FileName = "CustomLabel"
                .DefaultExt = "lblc"
                .Filter = "File Label Template (*.lblc)|*.lblc"
                .InitialDirectory = cartella
            End With
            ' se ok scrivo document
            If SalvaDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The document is built only after OK; cancelling skips straight to Dispose,
                ' leaving no file and no INI change.
                Dim disegno = New Xml.XmlDocument
                Dim xtwNodo As Xml.XmlNode
                Dim xtwAttr As Xml.XmlAttribute
                ' Passing Nothing for encoding and standalone produces a declaration carrying only
                ' the version.
                Dim xmlDec = disegno.CreateXmlDeclaration("1.0", Nothing, Nothing)
                disegno.AppendChild(xmlDec)
                ' creo root element
                Dim root As Xml.XmlElement = disegno.CreateElement("QSL")
                disegno.AppendChild(root)
                '
                '   NODO LAYOUT ETICHETTA       ***************************************************
                '
                xtwNodo = disegno.CreateElement("LabelSize")
                'attributo larghezza
                xtwAttr = disegno.CreateAttribute("LabelWidth")
                ' Attribute values are strings, so each control value is converted implicitly
                ' here; decimal values follow the current culture's number format, and checkbox
                ' states such as CheckEconomy become "True" or "False".
                xtwAttr.Value = NEtwidth.Value
                xtwNodo.Attributes.Append(xtwAttr)
                'attributo altezza
                xtwAttr = disegno.CreateAttribute("LabelHeight")
                xtwAttr.Value = NEtHeight.Value
                xtwNodo.Attributes.Append(xtwAttr)
                'attributo sup
                xtwAttr = disegno.CreateAttribute("SheetUp")
                xtwAttr.Value = Nsup.Value
                xtwNodo.Attributes.Append(xtwAttr)
                'attributo inf
                xtwAttr = disegno.CreateAttribute("SheetDown")
                xtwAttr.Value = Ninf.Value
                xtwNodo.Attributes.Append(xtwAttr)
                'attributo dx
                xtwAttr = disegno.CreateAttribute("SheetDx")
                xtwAttr.Value = Ndx.Value
                xtwNodo.Attributes.Append(xtwAttr)
                'attributo sx
                xtwAttr = disegno.CreateAttribute("SheetSx")
                xtwAttr.Value = Nsx.Value
                xtwNodo.Attributes.Append(xtwAttr)
                'attributo distanza orizz
                xtwAttr = disegno.CreateAttribute("Hspace")
                xtwAttr.Value = NspaceH.Value
                xtwNodo.Attributes.Append(xtwAttr)
                'attributo distanza vert
                xtwAttr = disegno.CreateAttribute("Vspace")
                xtwAttr.Value = NspaceV.Value
                xtwNodo.Attributes.Append(xtwAttr)
                'attributo num righe
                xtwAttr = disegno.CreateAttribute("SheetRows")
                xtwAttr.Value = NumRows.Value
                xtwNodo.Attributes.Append(xtwAttr)
                'attributo X
                xtwAttr = disegno.CreateAttribute("Xvalue")
                xtwAttr.Value = Xvalue.Value
                xtwNodo.Attributes.Append(xtwAttr)
                'attributo Y
                xtwAttr = disegno.CreateAttribute("Yvalue")
                xtwAttr.Value = Yvalue.Value
                xtwNodo.Attributes.Append(xtwAttr)
                'attributo risparmio toner
                xtwAttr = disegno.CreateAttribute("CheckEconomy")
                xtwAttr.Value = CheckEconomy.Checked
                xtwNodo.Attributes.Append(xtwAttr)
                'attributo altezza foglio
                xtwAttr = disegno.CreateAttribute("SheetHeight")
                xtwAttr.Value = SheetHeight.Value
                xtwNodo.Attributes.Append(xtwAttr)
                'attributo larghezza foglio
                xtwAttr = disegno.CreateAttribute("SheetWidth")
                xtwAttr.Value = SheetWidth.Value
                xtwNodo.Attributes.Append(xtwAttr)
                'attributo colonne per foglio
                xtwAttr = disegno.CreateAttribute("SheetColumns")
                xtwAttr.Value = NumCols.Value
                xtwNodo.Attributes.Append(xtwAttr)
                'enter NODO in xml
                root.AppendChild(xtwNodo)
                '
                '   NODI DA CONTROLLO QSL      **************************************************
                '
                For Each c As Object In labelTemplate.Controls
                    ' Matching on the full type name is exact, so only controls whose runtime type
                    ' is exactly Label or TextBox are written, and derived types such as LinkLabel
                    ' match neither case. Because c is declared As Object, the member accesses
                    ' below are resolved at run time.
                    Select Case c.GetType().ToString()
                        Case "System.Windows.Forms.Label", "System.Windows.Forms.TextBox"
                            ' creo il Child Element
                            xtwNodo = disegno.CreateElement(c.Name)
                            ' attributo X
                            xtwAttr = disegno.CreateAttribute("LocationX")
                            xtwAttr.Value = c.Location.X
                            xtwNodo.Attributes.Append(xtwAttr)
                            ' attributo Y
                            xtwAttr = disegno.CreateAttribute("LocationY")
                            xtwAttr.Value = c.Location.Y
                            xtwNodo.Attributes.Append(xtwAttr)
                            ' attributo testo
                            xtwAttr = disegno.CreateAttribute("Text")
                            xtwAttr.Value = c.Text
                            xtwNodo.Attributes.Append(xtwAttr)
                            ' attributo nome Font
                            xtwAttr = disegno.CreateAttribute("FontName")
                            xtwAttr.Value = c.Font.Name
                            xtwNodo.Attributes.Append(xtwAttr)
                            ' attributo size Font
                            xtwAttr = disegno.CreateAttribute("FontSize")
                            xtwAttr.Value = c.Font.Size
                            xtwNodo.Attributes.Append(xtwAttr)
                            ' attributo Style Font
                            xtwAttr = disegno.CreateAttribute("FontStyle")
                            xtwAttr.Value = c.Font.Style 'intero
                            xtwNodo.Attributes.Append(xtwAttr)
                            ' attributo color
                            xtwAttr = disegno.CreateAttribute("ForeColor")
                            ' ToArgb packs alpha and RGB into one signed integer; for example,
                            ' opaque black gives -16777216.
                            xtwAttr.Value = c.ForeColor.ToArgb 'intero
                            xtwNodo.Attributes.Append(xtwAttr)
                            ' attributo altezza
                            xtwAttr = disegno.CreateAttribute("ObjSizeHeight")
                            ' Height and width are stored so the field's box size is kept along
                            ' with its position.
                            xtwAttr.Value = c.Height
                            xtwNodo.Attributes.Append(xtwAttr)
                            ' attributo larghezza
                            xtwAttr = disegno.CreateAttribute("ObjSizeWidth")
                            xtwAttr.Value = c.Width
                            xtwNodo.Attributes.Append(xtwAttr)
                            root.AppendChild(xtwNodo)
                    End Select
                    ' inserisco NODO IN XML
                    root.AppendChild(xtwNodo)
                Next
                '
                '   NODO OPZIONI ETICHETTE     ***************************************************
                '
                xtwNodo = disegno.CreateElement("LabelOption")
                'attributo Bordo
                xtwAttr = disegno.CreateAttribute("Bordo")
                xtwAttr.Value = CheckBordo.Checked
                xtwNodo.Attributes.Append(xtwAttr)
                'attributo Multicall
                xtwAttr = disegno.CreateAttribute("MultiCall")
                xtwAttr.Value = CheckMulticall.Checked
                xtwNodo.Attributes.Append(xtwAttr)
                'attributo Coordinate
                xtwAttr = disegno.CreateAttribute("MyCallFree")
                ' The grid checkbox state is saved under the attribute name MyCallFree, so code
                ' reading the file must look for that name.
                xtwAttr.Value = CheckGrid.Checked
                xtwNodo.Attributes.Append(xtwAttr)
                'attributo Comment
                xtwAttr = disegno.CreateAttribute("Commenti")
                xtwAttr.Value = CheckComment.Checked
                xtwNodo.Attributes.Append(xtwAttr)
                'attributo qsl da stampare
                ' Parentesi - Discendente
                xtwAttr = disegno.CreateAttribute("Parentesi")
                xtwAttr.Value = CheckParentesi.Checked
                xtwNodo.Attributes.Append(xtwAttr)
                xtwAttr = disegno.CreateAttribute("Discendente")
                ' The two sort flags are stored as separate booleans rather than as one value, so
                ' a reader must check both.
                xtwAttr.Value = OptDESC.Checked
                xtwNodo.Attributes.Append(xtwAttr)
                xtwAttr = disegno.CreateAttribute("Ascendente")
                xtwAttr.Value = OptASC.Checked
                xtwNodo.Attributes.Append(xtwAttr)
                'enter NODO in xml
                root.AppendChild(xtwNodo)
                '
                '   SAVE FILE
                '
                ' salvo XML Nome File
                disegno.Save(SalvaDialog.FileName)
                ' Reaching this line means Save returned without error, so the INI entry written
                ' next always names a template that exists on disk.
                disegno = Nothing ' rimuovo oggetto
                ' scrivo file INI
                ScriviFileIniBBlogger("MainConfiguration", "LabelCustomDefault", SalvaDialog.FileName)
            End If
            ' Dispose runs after both OK and Cancel.
            SalvaDialog.Dispose()
        Catch ex As Exception
            ' The error box uses the form's caption as its title and shows only the exception
            ' message.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

End Class
