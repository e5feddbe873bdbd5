' Builds a one-line summary of the award references typed into the UCaward controls in FlowAW.
' LoadLabelInfo walks those controls in display order and asks varAward for a reference name where
' the award type has one. It joins the entries with " - " and then strips the trailing separator.
Partial Public Class UCvariAwards
    Inherits System.Windows.Forms.UserControl

#Region "Data AwardTraking"

    ''' <summary>
    ''' ParCodeDxcc is passed unchanged to every name lookup, and the result is empty when no
    ''' control holds a reference.
    ''' </summary>
    Public Function LoadLabelInfo(ByVal ParCodeDxcc As Short) As String

        Dim strReturn As String = String.Empty

        Try
            Dim strNameObl As String = ""
            For Each ctr As UCaward In FlowAW.Controls
                Application.DoEvents()
                ' Reset for each control so that a name found for one entry never carries into the
                ' next.
                strNameObl = ""
                ' Controls with an empty reference add nothing, not even a separator.
                If ctr.TxtRefAW.Text <> "" Then
                    If ctr.Type = ClassAward.CUSTOMERaward.OBLAST Then
                        ' OBLAST references are looked up in the RUSSIA list, while the other
                        ' lookups use the matching tipoAward member.
                        strNameObl = varAward.GetCustomerReferenceName(ctr.TxtRefAW.Text, ClassAward.tipoAward.RUSSIA, ParCodeDxcc, "")
                        strReturn &= ctr.Type.ToString & " ( " & ctr.TxtRefAW.Text & "  " & strNameObl & " ) - "
                    ElseIf ctr.Type = ClassAward.CUSTOMERaward.WAU Then
                        strNameObl = varAward.GetCustomerReferenceName(ctr.TxtRefAW.Text, ClassAward.tipoAward.WAU, ParCodeDxcc, "")
                        strReturn &= ctr.Type.ToString & " ( " & ctr.TxtRefAW.Text & "  " & strNameObl & " ) - "
                    ElseIf ctr.Type = ClassAward.CUSTOMERaward.RDA Then
                        strNameObl = varAward.GetCustomerReferenceName(ctr.TxtRefAW.Text, ClassAward.tipoAward.RDA, ParCodeDxcc, "")
                        strReturn &= ctr.Type.ToString & " ( " & ctr.TxtRefAW.Text & "  " & strNameObl & " ) - "
                    ElseIf ctr.Type = ClassAward.CUSTOMERaward.URDA Then
                        strNameObl = varAward.GetCustomerReferenceName(ctr.TxtRefAW.Text, ClassAward.tipoAward.URDA, ParCodeDxcc, "")
                        strReturn &= ctr.Type.ToString & " ( " & ctr.TxtRefAW.Text & "  " & strNameObl & " ) - "
                    ElseIf ctr.Type = ClassAward.CUSTOMERaward.EURA Then
                        strNameObl = varAward.GetCustomerReferenceName(ctr.TxtRefAW.Text, ClassAward.tipoAward.EURA, ParCodeDxcc, "")
                        ' EURA entries leave out the type name, so a reference "R" with name "N"
                        ' gives "R ( N ) - ".
                        strReturn &= ctr.TxtRefAW.Text & " ( " & strNameObl & " ) - "
                    ElseIf ctr.Type = ClassAward.CUSTOMERaward.DCI Then
                        ' DCI, DCIN, DMI and EUCC entries show only the bracketed reference, with
                        ' no prefix and no name.
                        strReturn &= " ( " & ctr.TxtRefAW.Text & " ) - "
                    ElseIf ctr.Type = ClassAward.CUSTOMERaward.DCIN Then
                        strReturn &= " ( " & ctr.TxtRefAW.Text & " ) - "
                    ElseIf ctr.Type = ClassAward.CUSTOMERaward.DMI Then
                        strReturn &= " ( " & ctr.TxtRefAW.Text & " ) - "
                    ElseIf ctr.Type = ClassAward.CUSTOMERaward.WAB_SQ Then
                        strReturn &= ctr.Type.ToString & " ( " & ctr.TxtRefAW.Text & "  " & strNameObl & " ) - "
                    ElseIf ctr.Type = ClassAward.CUSTOMERaward.H26 Then
                        strNameObl = varAward.GetCustomerReferenceName(ctr.TxtRefAW.Text, ClassAward.tipoAward.H26, ParCodeDxcc, "")
                        strReturn &= ctr.Type.ToString & " ( " & ctr.TxtRefAW.Text & "  " & strNameObl & " ) - "
                    ElseIf ctr.Type = ClassAward.CUSTOMERaward.LDK Then
                        strNameObl = varAward.GetCustomerReferenceName(ctr.TxtRefAW.Text, ClassAward.tipoAward.LDK, ParCodeDxcc, "")
                        strReturn &= ctr.Type.ToString & " ( " & ctr.TxtRefAW.Text & "  " & strNameObl & " ) - "
                    ElseIf ctr.Type = ClassAward.CUSTOMERaward.EUCC Then
                        strReturn &= " ( " & ctr.TxtRefAW.Text & " ) - "
                    Else
                        ' Any other type gets its enum name and reference but no looked-up name.
                        strReturn &= ctr.Type.ToString & " ( " & ctr.TxtRefAW.Text & " ) - "
                    End If
                End If
            Next
            ' For example, "RDA ( R1  N ) - DCI ( R2 ) - " trims to "... ( R2 ) -", and then the
            ' dash is cut, leaving "RDA ( R1  N ) - DCI ( R2 )".
            strReturn = strReturn.Trim
            If strReturn.EndsWith("-") Then
                strReturn = strReturn.Substring(0, strReturn.Length - 1).Trim
            End If
        Catch ex As Exception

        End Try
        ' After an exception, the text built so far is returned without the final trim.
        Return strReturn
    End Function

#End Region

End Class
