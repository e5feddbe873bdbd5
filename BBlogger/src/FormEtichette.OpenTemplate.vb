' Loads a saved label layout from an XML file into the form. It replaces the design surface with a
' fresh custom label control, then walks the root element's children: field elements become labels
' or text boxes through CreaLabel and CreaTextBox, while the size and option elements are copied
' straight into the form's numeric and check controls. The file name is shown only after every
' element has been handled. Any exception while loading or applying values sends control to
' ResetToDefault instead.
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Drawing.Printing
Imports MailKit.Net.Smtp
Imports MimeKit
Imports System.Drawing.Imaging
Imports System.Drawing.Text

Partial Public Class FormEtichette
    Inherits System.Windows.Forms.Form

    Private Sub OpenTemplateOM(ByVal FileLabel As String)
        Try
            ' The old control is removed from the panel before it is disposed, so the panel never
            ' keeps a disposed child.
            PanelLabel.Controls.Clear()
            If labelTemplate IsNot Nothing Then
                labelTemplate.Dispose()
            End If
            ' A new surface is created, docked and added before any element is read, so every
            ' field created later finds it already in place.
            labelTemplate = New UClabelCustom(True)
            labelTemplate.BorderStyle = BorderStyle.None
            labelTemplate.Dock = DockStyle.Fill
            PanelLabel.Controls.Add(labelTemplate)
            Dim doc As System.Xml.XmlDocument = New Xml.XmlDocument()
            ' With no resolver, loading does not fetch external DTDs or entities that the file
            ' refers to.
            doc.XmlResolver = Nothing
            'carica il documento xml
            doc.Load(FileLabel)
            Dim root As Xml.XmlElement = doc.DocumentElement
            For Each nd As Xml.XmlNode In root.ChildNodes
                ' Element names are lowercased, so elements match whatever their case. Attribute
                ' names below are compared with exact case, so an attribute written as "locationx"
                ' is ignored. Elements that match no case are skipped.
                Select Case nd.Name.ToLower()
                    ' These element names cover the header fields plus six numbered rows of QSO
                    ' fields, 1 through 6. Each element gets its own ObjProperty. Attributes that
                    ' are missing leave that property at its default, and unrecognized attributes
                    ' are ignored.
                    Case "lblqslyourcall", "lblqslyourmanager", "lblvia", "lblpsetnx", "lblqslmycall", "lbldatah", "lblutch", "lblbandh", "lblrsth", "lblmodoh", "lblmodo1", _
                        "lblrst1", "lblband1", "lblutc1", "lbldata1", "lblqso1", "lblcomment1", "lblmodo2", "lblrst2", "lblband2", "lblutc2", "lbldata2", "lblqso2", "lblcomment2", _
                        "lblmodo3", "lblrst3", "lblband3", "lblutc3", "lbldata3", "lblqso3", "lblcomment3", "lblmodo4", "lblrst4", "lblband4", "lblutc4", "lbldata4", "lblqso4", "lblcomment4", _
                        "lblmodo5", "lblrst5", "lblband5", "lblutc5", "lbldata5", "lblqso5", "lblcomment5", "lblmodo6", "lblrst6", "lblband6", "lblutc6", "lbldata6", "lblqso6", "lblcomment6"
                        Dim objProp As ObjProperty = New ObjProperty()
                        objProp.Name = nd.Name
                        For Each attribute As Xml.XmlAttribute In nd.Attributes
                            Select Case attribute.Name
                                Case "LocationX"
                                    objProp.LocationX = attribute.Value
                                Case "LocationY"
                                    objProp.LocationY = attribute.Value
                                Case "Text"
                                    objProp.Text = attribute.Value
                                Case "FontName"
                                    objProp.FontName = attribute.Value
                                Case "FontSize"
                                    objProp.FontSize = attribute.Value
                                Case "FontStyle"
                                    objProp.FontStyle = attribute.Value
                                Case "ForeColor"
                                    objProp.ForeColor = attribute.Value
                                Case "ObjSizeHeight"
                                    objProp.SizeHeight = attribute.Value
                                Case "ObjSizeWidth"
                                    objProp.SizeWidth = attribute.Value
                            End Select
                        Next
                        ' CreaLabel is called once per element, after all of that element's
                        ' attributes are gathered, so attribute order inside an element does not
                        ' matter.
                        CreaLabel(objProp)
                    ' These elements use the same attribute mapping as the labels but are built as
                    ' text boxes by CreaTextBox.
                    Case "txtqslconfirm", "txtqsltnxqso", "textfree"
                        Dim objProp As ObjProperty = New ObjProperty()
                        objProp.Name = nd.Name
                        For Each attribute As Xml.XmlAttribute In nd.Attributes
                            Select Case attribute.Name
                                Case "LocationX"
                                    objProp.LocationX = attribute.Value
                                Case "LocationY"
                                    objProp.LocationY = attribute.Value
                                Case "Text"
                                    objProp.Text = attribute.Value
                                Case "FontName"
                                    objProp.FontName = attribute.Value
                                Case "FontSize"
                                    objProp.FontSize = attribute.Value
                                Case "FontStyle"
                                    objProp.FontStyle = attribute.Value
                                Case "ForeColor"
                                    objProp.ForeColor = attribute.Value
                                Case "ObjSizeHeight"
                                    objProp.SizeHeight = attribute.Value
                                Case "ObjSizeWidth"
                                    objProp.SizeWidth = attribute.Value
                            End Select
                        Next
                        CreaTextBox(objProp)
                    ' Sheet geometry is applied directly to form controls in the order the
                    ' attributes appear in the file. No ObjProperty is built for it.
                    Case "labelsize"
                        For Each attribute As Xml.XmlAttribute In nd.Attributes
                            Select Case attribute.Name
                                Case "LabelWidth"
                                    ' The attribute string is assigned to Value by implicit
                                    ' conversion. Text that cannot be converted, or a value the
                                    ' control rejects, throws and ends in the catch block.
                                    ' Anything applied before that point stays applied.
                                    NEtwidth.Value = attribute.Value
                                Case "LabelHeight"
                                    NEtHeight.Value = attribute.Value
                                Case "SheetUp"
                                    Nsup.Value = attribute.Value
                                Case "SheetDown"
                                    Ninf.Value = attribute.Value
                                Case "SheetDx"
                                    Ndx.Value = attribute.Value
                                Case "SheetSx"
                                    Nsx.Value = attribute.Value
                                Case "Hspace"
                                    NspaceH.Value = attribute.Value
                                Case "Vspace"
                                    NspaceV.Value = attribute.Value
                                Case "SheetRows"
                                    NumRows.Value = attribute.Value
                                Case "SheetColumns"
                                    NumCols.Value = attribute.Value
                                Case "Xvalue"
                                    Xvalue.Value = attribute.Value
                                Case "Yvalue"
                                    Yvalue.Value = attribute.Value
                                Case "CheckEconomy"
                                    ' The string converts to Boolean, so values like "True" or
                                    ' "False" work, and any other text throws.
                                    CheckEconomy.Checked = attribute.Value
                                Case "SheetHeight"
                                    SheetHeight.Value = attribute.Value
                                Case "SheetWidth"
                                    SheetWidth.Value = attribute.Value
                            End Select
                        Next
                    Case "labeloption"
                        For Each attribute As Xml.XmlAttribute In nd.Attributes
                            Select Case attribute.Name
                                Case "Bordo"
                                    CheckBordo.Checked = attribute.Value
                                Case "MultiCall"
                                    CheckMulticall.Checked = attribute.Value
                                Case "MyCallFree"
                                    ' The MyCallFree attribute is stored in CheckGrid.
                                    CheckGrid.Checked = attribute.Value
                                Case "Commenti"
                                    CheckComment.Checked = attribute.Value
                                Case "Parentesi"
                                    CheckParentesi.Checked = attribute.Value
                                Case "Discendente"
                                    ' Discendente and Ascendente are set independently, in file
                                    ' order, so when both appear the one written later is applied
                                    ' last.
                                    OptDESC.Checked = attribute.Value
                                Case "Ascendente"
                                    OptASC.Checked = attribute.Value
                            End Select
                        Next
                End Select
            Next
            ' Dir returns only the file-name part of the path when the file exists. This line runs
            ' only after the whole loop has succeeded.
            LblName.Text = Dir(FileLabel, FileAttribute.Normal)
        Catch ex As Exception
            ' A missing file, malformed XML or an unconvertible value all end up here. The
            ' exception is not shown, and ResetToDefault runs after whatever elements were already
            ' applied.
            ResetToDefault()
        End Try
    End Sub

End Class
