' Fills award reference boxes from the row the user double-clicks in DataGridAwd. The handler
' finds the UCaward controls in FlowAW whose Type matches the award currently active in varAward.
' It writes a reference built from the selected row's cells into each one's TxtRefAW. For many
' awards it also writes linked references into other award controls, either straight from other
' columns of the same row or through varAward lookup methods. Several branches also depend on
' nQso.CODEDXCC, and one changes nQso.LOCATOR and raises upDateQso; after the scan,
' FindFor_Iota_Eura_WFF_WCA and FindForEUCC run once.
Partial Public Class UCvariAwards
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Every cell read below comes from SelectedRows(0), and each case addresses columns by index
    ''' or by name, so each case's indexes must match the column layout the grid holds for that
    ''' award.
    ''' </summary>
    Private Sub DataGridAwd_DoubleClick(sender As Object, e As EventArgs) Handles DataGridAwd.DoubleClick
        ' hr is a scratch string reused by several branches to carry a reference from one step to
        ' the next, as in the WAIP-then-EURA chain of the EUCC branch where it first holds a
        ' two-character suffix and then the WAIP result.
        Dim hr As String = ""
        ' arPgaInfo holds the list returned by whichever varAward lookup ran last; each branch
        ' checks its Count before reading items from it.
        Dim arPgaInfo As ArrayList = Nothing
        ' Any exception, such as no selected row, an unknown column name or a short lookup result,
        ' ends the handler with a message. Fills already written stay in place and the two
        ' trailing lookups at the end do not run.
        Try
            'CLeaning EUCC
            For Each uc As UCaward In FlowAW.Controls
                ' Only the first EUCC control is cleared, because of Exit For. Clearing comes
                ' before the fill so an EUCC reference left by an earlier double-click does not
                ' stay next to a new selection whose branch writes no EUCC; branches that derive
                ' one overwrite this empty text.
                If uc.Type = ClassAward.CUSTOMERaward.EUCC Then
                    uc.TxtRefAW.Text = ""
                    Exit For
                End If
            Next
            ' The outer scan picks the control whose Type equals the active award; inside the
            ' Select, uc is that target and each ucc loop searches the same FlowAW collection
            ' again for linked controls.
            For Each uc As UCaward In FlowAW.Controls
                If uc.Type = varAward.AwardName Then
                    ' The Select tests the award name rather than uc.Type; the two are equal at
                    ' this point, so each case knows which grid layout it is reading.
                    Select Case varAward.AwardName
                        Case ClassAward.CUSTOMERaward.COUNTY
                            ' COUNTY writes the raw value of cell 1, not cell 0 as most cases do.
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(1).Value
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.WAS Then
                                    ' WAS is written in the same "[code] name" form WAS uses for
                                    ' itself, but from cells 3 and 4 of this row; cells "AB" and
                                    ' "Name" give "[AB] Name".
                                    ucc.TxtRefAW.Text = "[" & DataGridAwd.SelectedRows(0).Cells(3).Value & "] " & DataGridAwd.SelectedRows(0).Cells(4).Value
                                    Exit For
                                End If
                            Next
                        Case ClassAward.CUSTOMERaward.WAIP
                            ' Cell 0 "AB" and cell 1 "Name" give "[AB] Name"; the same bracketed
                            ' form is used by DDFM, WAS, POLSKA, SP_POWIAT, TPEA, WANCA and WABP.
                            uc.TxtRefAW.Text = "[" & DataGridAwd.SelectedRows(0).Cells(0).Value & "] " & DataGridAwd.SelectedRows(0).Cells(1).Value
                            ' This Exit For leaves the outer control scan, not the Select, so
                            ' after WAIP no further control is examined; the other cases keep
                            ' scanning and would also fill a second control of the same type.
                            Exit For
                        Case ClassAward.CUSTOMERaward.DDFM
                            uc.TxtRefAW.Text = "[" & DataGridAwd.SelectedRows(0).Cells(0).Value & "] " & DataGridAwd.SelectedRows(0).Cells(1).Value
                        Case ClassAward.CUSTOMERaward.IIA, ClassAward.CUSTOMERaward.IIA_NEW
                            ' A row whose cell 1 text begins with "[DELETED]" is refused with a
                            ' message and the IIA box keeps its previous text; otherwise only the
                            ' code in cell 0 is written.
                            If (DataGridAwd.SelectedRows(0).Cells(1).Value.ToString().StartsWith("[DELETED]")) Then
                                MsgBox(BBL.GetResource("String19"), MsgBoxStyle.OkOnly)
                            Else
                                uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value
                            End If
                        Case ClassAward.CUSTOMERaward.RDA
                            ' RDA, COTA_RUSSIA and RRA all fill the OBLAST box as well; RDA and
                            ' COTA_RUSSIA take it from column index 2, RRA from the column named
                            ' OBLAST.
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.OBLAST Then
                                    ' Appending an empty string turns a null or DBNull cell into
                                    ' empty text before it is assigned.
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(2).Value & ""
                                    Exit For
                                End If
                            Next

                        Case ClassAward.CUSTOMERaward.WAS
                            uc.TxtRefAW.Text = "[" & DataGridAwd.SelectedRows(0).Cells(0).Value & "] " & DataGridAwd.SelectedRows(0).Cells(1).Value

                        Case ClassAward.CUSTOMERaward.POLSKA
                            'Polska
                            uc.TxtRefAW.Text = "[" & DataGridAwd.SelectedRows(0).Cells(0).Value & "] " & DataGridAwd.SelectedRows(0).Cells(1).Value

                        Case ClassAward.CUSTOMERaward.SP_POWIAT
                            'Sp_Powiat
                            uc.TxtRefAW.Text = "[" & DataGridAwd.SelectedRows(0).Cells(0).Value & "] " & DataGridAwd.SelectedRows(0).Cells(1).Value
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.POLSKA Then
                                    ' There is no Exit For here, so every POLSKA control gets
                                    ' "[cell 4] cell 2", a different column pairing from the one
                                    ' used when POLSKA itself is the selected award.
                                    ucc.TxtRefAW.Text = "[" & DataGridAwd.SelectedRows(0).Cells(4).Value & "] " & DataGridAwd.SelectedRows(0).Cells(2).Value & ""
                                End If
                            Next
                        Case ClassAward.CUSTOMERaward.TPEA
                            uc.TxtRefAW.Text = "[" & DataGridAwd.SelectedRows(0).Cells(0).Value & "] " & DataGridAwd.SelectedRows(0).Cells(1).Value
                        Case ClassAward.CUSTOMERaward.COTA_RUSSIA
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.OBLAST Then
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(2).Value & ""
                                    Exit For
                                End If
                            Next

                        Case ClassAward.CUSTOMERaward.WANCA
                            uc.TxtRefAW.Text = "[" & DataGridAwd.SelectedRows(0).Cells(0).Value & "] " & DataGridAwd.SelectedRows(0).Cells(1).Value

                        Case ClassAward.CUSTOMERaward.DPF
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value

                        Case ClassAward.CUSTOMERaward.SCA
                            ' The two cells are joined with a bare hyphen, so "A" and "B" give
                            ' "A-B"; ROMANIA below uses " - " with spaces instead.
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & "-" & DataGridAwd.SelectedRows(0).Cells(1).Value

                        Case ClassAward.CUSTOMERaward.WABP
                            uc.TxtRefAW.Text = "[" & DataGridAwd.SelectedRows(0).Cells(0).Value & "] " & DataGridAwd.SelectedRows(0).Cells(1).Value

                        Case ClassAward.CUSTOMERaward.DIP
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.PIP_PORTUGAL Then
                                    ' DIP and PIP_PORTUGAL fill each other through named columns
                                    ' ("pip" and "dip"), so this link works by column name rather
                                    ' than position.
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells("pip").Value & ""
                                    Exit For
                                End If
                            Next

                        Case ClassAward.CUSTOMERaward.PIP_PORTUGAL

                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.DIP Then
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells("dip").Value & ""
                                    Exit For
                                End If
                            Next
                        Case ClassAward.CUSTOMERaward.JIA
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.JCC Then
                                    ' JIA fills three linked awards in one pass without Exit For;
                                    ' each If tests the same ucc, so one control matches at most
                                    ' one of them.
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells("JCC_CODE").Value & ""
                                End If
                                If ucc.Type = ClassAward.CUSTOMERaward.JCG Then
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells("JCG_CODE").Value & ""
                                End If
                                If ucc.Type = ClassAward.CUSTOMERaward.WAJA Then
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells("NR").Value
                                End If
                            Next
                        ' JCC and JCG share one branch: both write cell 0 and copy the row's NR
                        ' column into WAJA.
                        Case ClassAward.CUSTOMERaward.JCC, ClassAward.CUSTOMERaward.JCG
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.WAJA Then
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells("NR").Value
                                End If
                            Next

                        Case ClassAward.CUSTOMERaward.RRA
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.OBLAST Then
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells("OBLAST").Value & ""
                                End If
                            Next

                        Case ClassAward.CUSTOMERaward.ROMANIA
                            ' "AB" and "Name" give "AB - Name"; RHO writes ROMANIA in this same
                            ' form from cells 6 and 7.
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & " - " & DataGridAwd.SelectedRows(0).Cells(1).Value

                        Case ClassAward.CUSTOMERaward.SCOTIA
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.IOSA Then
                                    ' SCOTIA and IOSA mirror each other: each writes its own code
                                    ' from cell 0 and the other's code from a named column
                                    ' (iosa_code or scotia).
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells("iosa_code").Value & ""
                                End If
                            Next

                        Case ClassAward.CUSTOMERaward.IOSA
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.SCOTIA Then
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells("scotia").Value & ""
                                End If
                            Next
                        Case ClassAward.CUSTOMERaward.PGA
                            ' PGA hands the work to PGAdoppioClick and writes nothing to uc here.
                            PGAdoppioClick()
                        Case ClassAward.CUSTOMERaward.EURA
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value
                            ' EURA writes its code first; the entity code in nQso.CODEDXCC then
                            ' decides which other boxes are filled, and an entity not listed
                            ' leaves them untouched.
                            Select Case nQso.CODEDXCC
                                Case 269
                                    '{Poland Eura is linked to poland prov}
                                    For Each ucc As UCaward In FlowAW.Controls
                                        If ucc.Type = ClassAward.CUSTOMERaward.POLSKA Then
                                            hr = DataGridAwd.SelectedRows(0).Cells(0).Value
                                            ' The EURA value is embedded in a filter text as a
                                            ' quoted literal; doubling each single quote keeps a
                                            ' value that contains one from ending the literal
                                            ' early.
                                            arPgaInfo = varAward.GetInfoPoloniaFromPGA("eura='" & hr.Replace("'", "''") & "'")
                                            If arPgaInfo.Count > 0 Then
                                                ' The first returned entry is a "|"-separated
                                                ' record, and POLSKA is written as "[field 0] field
                                                ' 3"; "A|B|C|D" gives "[A] D".
                                                Dim pgaFields As String() = arPgaInfo.Item(0).ToString().Split("|")
                                                If pgaFields.Length > 0 Then
                                                    ucc.TxtRefAW.Text = "[" & pgaFields(0) & "] " & pgaFields(3)
                                                    ' This Exit For leaves only the ucc search, once the
                                                    ' first POLSKA box is filled.
                                                    Exit For
                                                End If
                                            End If
                                        End If
                                    Next
                                ' For these entities the EURA row also holds the EUCC reference in
                                ' cell 1 and the RAAG reference in cell 3; the EUCC branch fills
                                ' EURA and RAAG from the same positions for the same entities.
                                Case 40, 45, 236
                                    For Each ucc As UCaward In FlowAW.Controls
                                        If ucc.Type = ClassAward.CUSTOMERaward.EUCC Then
                                            ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(1).Value
                                        End If
                                        If ucc.Type = ClassAward.CUSTOMERaward.RAAG Then
                                            ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(3).Value
                                        End If
                                    Next

                                ' For these entities the row holds WAB_SQ in cell 4 and EUCC in
                                ' cell 1, and both are filled in one pass.
                                Case 245, 279, 294, 106, 122, 114, 223, 265
                                    For Each ucc As UCaward In FlowAW.Controls
                                        If ucc.Type = ClassAward.CUSTOMERaward.WAB_SQ Then
                                            ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(4).Value
                                        End If
                                        If ucc.Type = ClassAward.CUSTOMERaward.EUCC Then
                                            ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(1).Value
                                        End If
                                    Next
                                ' For these entities only EUCC is derived, from cell 1, and Exit
                                ' For stops at the first EUCC box.
                                Case 215, 221, 263, 224, 52, 254, 499, 146, 145
                                    For Each ucc As UCaward In FlowAW.Controls
                                        If ucc.Type = ClassAward.CUSTOMERaward.EUCC Then
                                            ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(1).Value
                                            Exit For
                                        End If

                                    Next
                            End Select

                        Case ClassAward.CUSTOMERaward.DVGE
                            ' DVGE fills DME from cell 4, while DEE further down fills DME from
                            ' cell 2, so the same award is read from different positions in the
                            ' two layouts.
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.DME Then
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(4).Value & ""
                                    Exit For
                                End If
                            Next

                        Case ClassAward.CUSTOMERaward.COTA_9A
                            ' COTA_9A also fills CCA from cell 3, and only the first CCA box.
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.CCA Then
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(3).Value & ""
                                    Exit For
                                End If
                            Next

                        Case ClassAward.CUSTOMERaward.CCA_OK
                            ' CCA_OK also fills the first OK_COUNTIES_AWARD box from cell 4.
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.OK_COUNTIES_AWARD Then
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(4).Value & ""
                                    Exit For
                                End If
                            Next

                        Case ClassAward.CUSTOMERaward.SCA_OM
                            ' SCA_OM also fills the first SLOVENSKO box from cell 5.
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.SLOVENSKO Then
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(5).Value & ""
                                    Exit For
                                End If
                            Next

                        Case ClassAward.CUSTOMERaward.ZWP
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            ' ZWP writes its own code here and passes the text of cell 7 to
                            ' GetPolandAwardFromPGA, which does the Polish lookup.
                            GetPolandAwardFromPGA(DataGridAwd.SelectedRows(0).Cells(7).Value & "")

                        Case ClassAward.CUSTOMERaward.RHO
                            ' RHO also fills ROMANIA as "cell 6 - cell 7", matching the form of
                            ' the ROMANIA branch.
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.ROMANIA Then
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(6).Value & " - " & DataGridAwd.SelectedRows(0).Cells(7).Value & ""
                                    Exit For
                                End If
                            Next

                        Case ClassAward.CUSTOMERaward.DCFP
                            ' DCFP, DMHP and IDES are linked: DCFP fills DMHP from cell 5 and
                            ' empties IDES, IDES fills DMHP from cell 5 and empties DCFP, and DMHP
                            ' fills DCFP from cell 5 and IDES from cell 6. Selecting DCFP or IDES
                            ' therefore clears the other, while selecting DMHP fills both.
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.DMHP Then
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(5).Value & ""
                                End If
                                If ucc.Type = ClassAward.CUSTOMERaward.IDES Then
                                    ucc.TxtRefAW.Text = ""
                                End If
                            Next

                        Case ClassAward.CUSTOMERaward.DMHP
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.DCFP Then
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(5).Value & ""
                                End If
                                If ucc.Type = ClassAward.CUSTOMERaward.IDES Then
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(6).Value & ""
                                End If
                            Next
                        Case ClassAward.CUSTOMERaward.IDES
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.DMHP Then
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(5).Value & ""
                                End If
                                If ucc.Type = ClassAward.CUSTOMERaward.DCFP Then
                                    ucc.TxtRefAW.Text = ""
                                End If
                            Next

                        Case ClassAward.CUSTOMERaward.LDK
                            ' LDK writes only the bracketed code with no name, so "AB" becomes
                            ' "[AB]"; the EUCC branch for entity 230 writes LDK without brackets.
                            uc.TxtRefAW.Text = "[" & DataGridAwd.SelectedRows(0).Cells(0).Value & "]"

                        Case ClassAward.CUSTOMERaward.DPI
                            ' DPI also fills the first WAIP box from cell 3.
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.WAIP Then
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(3).Value & ""
                                    Exit For
                                End If
                            Next
                        Case ClassAward.CUSTOMERaward.WHSA
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            ' Only a six-character wwl value is used as the locator; any other
                            ' length, including an empty or DBNull cell, leaves nQso.LOCATOR
                            ' unchanged and no event is raised.
                            If (DataGridAwd.SelectedRows(0).Cells("wwl").Value & "").ToString().Length = 6 Then
                                nQso.LOCATOR = DataGridAwd.SelectedRows(0).Cells("wwl").Value & ""
                                ' The event passes the changed nQso to the subscribers of
                                ' upDateQso, so the locator change reaches beyond this control.
                                RaiseEvent upDateQso(nQso)
                            End If

                        Case ClassAward.CUSTOMERaward.WAIL
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.LIGHTHOUSES Then
                                    ' WAIL and LIGHTHOUSES look each other up through
                                    ' Get_WAIL_LIGHTHOUSE: the known reference goes in the first
                                    ' argument when WAIL is selected and in the second when
                                    ' LIGHTHOUSES is selected, with the other argument empty.
                                    ucc.TxtRefAW.Text = varAward.Get_WAIL_LIGHTHOUSE(uc.TxtRefAW.Text, "")
                                    Exit For
                                End If
                            Next
                        Case ClassAward.CUSTOMERaward.LIGHTHOUSES
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.WAIL Then
                                    ucc.TxtRefAW.Text = varAward.Get_WAIL_LIGHTHOUSE("", uc.TxtRefAW.Text)
                                    Exit For
                                End If
                            Next

                        Case ClassAward.CUSTOMERaward.DEE
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.DME Then
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(2).Value & ""
                                    ' An empty DME reference stops the search here, so TPEA keeps
                                    ' its old text and no lookup runs.
                                    If ucc.TxtRefAW.Text = "" Then Exit For
                                    Dim arSpanishProv As New ArrayList
                                    ' The New ArrayList above is replaced by the list this lookup
                                    ' returns, keyed with tipoAward.DME; the EUCC branch makes the
                                    ' same call keyed with tipoAward.EUCC.
                                    arSpanishProv = varAward.GetSpanishProvFromRef(ClassAward.tipoAward.DME, ucc.TxtRefAW.Text)
                                    For Each QC As UCaward In FlowAW.Controls
                                        If QC.Type = ClassAward.CUSTOMERaward.TPEA Then
                                            ' TPEA is written only when the lookup returns exactly
                                            ' two items, code and name, giving "[code] name"; any
                                            ' other count leaves TPEA unchanged.
                                            If arSpanishProv.Count <> 2 Then Exit For
                                            QC.TxtRefAW.Text = "[" & arSpanishProv.Item(0) & "] " & arSpanishProv.Item(1)
                                            Exit For
                                        End If
                                    Next
                                    ' Ends the DME search after the first DME box, whether or not
                                    ' a TPEA box was found.
                                    Exit For
                                End If
                            Next
                        Case ClassAward.CUSTOMERaward.WAB_SQ

                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.EURA Then
                                    ' WAB_SQ rows hold EURA in cell 3 and EUCC in cell 4, and both
                                    ' boxes are filled in one pass.
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(3).Value & ""
                                End If
                                If ucc.Type = ClassAward.CUSTOMERaward.EUCC Then
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(4).Value & ""
                                End If
                            Next

                        Case ClassAward.CUSTOMERaward.EUCC
                            ' EUCC writes its code first; nQso.CODEDXCC then selects which related
                            ' awards to derive. Listed entities use either a varAward lookup keyed
                            ' on the EUCC text or other cells of the row, and unlisted entities
                            ' stop here.
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value
                            Select Case nQso.CODEDXCC
                                Case 225, 248
                                    'Sicily and Sardina
                                    'Unique code in WAIP
                                    hr = uc.TxtRefAW.Text.Substring(uc.TxtRefAW.Text.Length - 2)
                                    For Each ucc As UCaward In FlowAW.Controls
                                        If ucc.Type = ClassAward.CUSTOMERaward.WAIP Then
                                            ucc.TxtRefAW.Text = varAward.GetWAIP_FromProv(hr)
                                            ' The WAIP result is copied back into hr so the EURA
                                            ' lookup below works from the WAIP code. This loop
                                            ' must run first, and if no WAIP box exists, hr still
                                            ' holds the two-character suffix.
                                            hr = ucc.TxtRefAW.Text
                                            Exit For
                                        End If
                                    Next
                                    For Each ucc As UCaward In FlowAW.Controls
                                        If ucc.Type = ClassAward.CUSTOMERaward.EURA Then
                                            ' The Italian EURA lookup also takes nQso.WPX as a
                                            ' second key.
                                            ucc.TxtRefAW.Text = varAward.GetItalianEURAFromWaip(hr, nQso.WPX)
                                            Exit For
                                        End If
                                    Next

                                Case 29, 32, 21, 281
                                    hr = uc.TxtRefAW.Text
                                    For Each ucc As UCaward In FlowAW.Controls
                                        If ucc.Type = ClassAward.CUSTOMERaward.TPEA Then
                                            'althought it is single ref, I use this arraylist
                                            Dim arSpanishProv As ArrayList = Nothing
                                            arSpanishProv = varAward.GetSpanishProvFromRef(ClassAward.tipoAward.EUCC, hr)
                                            ' As in the DEE branch, TPEA is written only when
                                            ' exactly two items come back.
                                            If arSpanishProv.Count <> 2 Then Exit For
                                            ucc.TxtRefAW.Text = "[" & arSpanishProv.Item(0) & "] " & arSpanishProv.Item(1)
                                            Exit For
                                        End If
                                    Next

                                Case 269
                                    'Poland
                                    hr = uc.TxtRefAW.Text
                                    ' The filter uses the same quote doubling as the EURA branch,
                                    ' but the key is the eucc field.
                                    arPgaInfo = varAward.GetInfoPoloniaFromPGA("eucc='" & hr.Replace("'", "''") & "'")
                                    If arPgaInfo.Count > 0 Then
                                        Dim pgaFields As String() = arPgaInfo.Item(0).ToString().Split("|")
                                        If pgaFields.Length > 0 Then
                                            For Each ucc As UCaward In FlowAW.Controls
                                                If ucc.Type = ClassAward.CUSTOMERaward.POLSKA Then
                                                    ' From the first PGA record, POLSKA becomes "[field
                                                    ' 0] field 3" and SP_POWIAT becomes "[field 1] field
                                                    ' 2"; "A|B|C|D" gives "[A] D" and "[B] C". There is
                                                    ' no Exit For, so both boxes are found in one pass.
                                                    ucc.TxtRefAW.Text = "[" & pgaFields(0) & "] " & pgaFields(3)
                                                End If
                                                If ucc.Type = ClassAward.CUSTOMERaward.SP_POWIAT Then
                                                    ucc.TxtRefAW.Text = "[" & pgaFields(1) & "] " & pgaFields(2)
                                                End If
                                            Next
                                        End If
                                    End If
                                Case 504
                                    hr = uc.TxtRefAW.Text
                                    arPgaInfo = varAward.GetSLOVAKIA_FromEUCC(hr)
                                    ' Item 0 of the returned list goes to EURA and item 1 goes to
                                    ' SLOVENSKO.
                                    If arPgaInfo.Count > 0 Then
                                        For Each ucc As UCaward In FlowAW.Controls
                                            If ucc.Type = ClassAward.CUSTOMERaward.EURA Then
                                                ucc.TxtRefAW.Text = arPgaInfo.Item(0)
                                            End If
                                            If ucc.Type = ClassAward.CUSTOMERaward.SLOVENSKO Then
                                                ucc.TxtRefAW.Text = arPgaInfo.Item(1)
                                            End If
                                        Next
                                    End If
                                Case 275
                                    hr = uc.TxtRefAW.Text
                                    For Each ucc As UCaward In FlowAW.Controls
                                        If ucc.Type = ClassAward.CUSTOMERaward.ROMANIA Then
                                            ' The ROMANIA text is whatever GetCountyRomania_Eucc
                                            ' returns for the EUCC text.
                                            ucc.TxtRefAW.Text = varAward.GetCountyRomania_Eucc(hr)
                                            Exit For
                                        End If
                                    Next
                                Case 209
                                    hr = uc.TxtRefAW.Text
                                    For Each ucc As UCaward In FlowAW.Controls
                                        If ucc.Type = ClassAward.CUSTOMERaward.WABP Then
                                            ' WABP is looked up with the EUCC text as the first
                                            ' argument and an empty second argument.
                                            ucc.TxtRefAW.Text = varAward.GetBelgiumWABP(hr, "")
                                            Exit For
                                        End If

                                    Next
                                Case 230
                                    'Germany 'LDK
                                    hr = uc.TxtRefAW.Text
                                    For Each ucc As UCaward In FlowAW.Controls
                                        If ucc.Type = ClassAward.CUSTOMERaward.LDK Then
                                            ' LDK is the EUCC text with the "EUCC-DE-" prefix
                                            ' removed, so "EUCC-DE-ABC" becomes "ABC"; text
                                            ' without that prefix is copied unchanged.
                                            ucc.TxtRefAW.Text = hr.Replace("EUCC-DE-", "")
                                            Exit For
                                        End If
                                    Next
                                Case 79, 63, 214, 227
                                    hr = uc.TxtRefAW.Text
                                    arPgaInfo = varAward.GetFrance_DPF_DDFM_FromEUCC(hr)
                                    ' Exactly two items are required: item 0 goes to DDFM and item
                                    ' 1 to DPF, and any other count writes neither.
                                    If arPgaInfo.Count = 2 Then
                                        For Each ucc As UCaward In FlowAW.Controls
                                            If ucc.Type = ClassAward.CUSTOMERaward.DDFM Then
                                                ucc.TxtRefAW.Text = arPgaInfo.Item(0)
                                            End If
                                            If ucc.Type = ClassAward.CUSTOMERaward.DPF Then
                                                ucc.TxtRefAW.Text = arPgaInfo.Item(1)
                                            End If
                                        Next
                                    End If

                                Case 503 'Czech county
                                    hr = uc.TxtRefAW.Text
                                    arPgaInfo = varAward.GetCzechCountyfromEUCC(hr)
                                    ' Exactly two items are required: item 0 goes to
                                    ' OK_COUNTIES_AWARD and item 1 to EURA.
                                    If arPgaInfo.Count = 2 Then
                                        For Each ucc As UCaward In FlowAW.Controls
                                            If ucc.Type = ClassAward.CUSTOMERaward.OK_COUNTIES_AWARD Then
                                                ucc.TxtRefAW.Text = arPgaInfo.Item(0)
                                            End If
                                            If ucc.Type = ClassAward.CUSTOMERaward.EURA Then
                                                ucc.TxtRefAW.Text = arPgaInfo.Item(1)
                                            End If
                                        Next
                                    End If
                                Case 254
                                    ' For this entity, and for the two entities at the end of this
                                    ' Select, EURA gets a fixed reference that does not depend on
                                    ' the selected row.
                                    For Each ucc As UCaward In FlowAW.Controls
                                        If ucc.Type = ClassAward.CUSTOMERaward.EURA Then
                                            ucc.TxtRefAW.Text = "EURA-056"
                                            Exit For
                                        End If
                                    Next
                                Case 215
                                    For Each ucc As UCaward In FlowAW.Controls
                                        If ucc.Type = ClassAward.CUSTOMERaward.EURA Then
                                            ' For this entity EURA is copied from cell 1 of the
                                            ' EUCC row.
                                            ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(1).Value
                                            Exit For
                                        End If

                                    Next

                                Case 279, 122, 265, 223, 294, 114, 245, 106
                                    For Each ucc As UCaward In FlowAW.Controls
                                        If ucc.Type = ClassAward.CUSTOMERaward.WAB_SQ Then
                                            ' For these entities WAB_SQ is copied from cell 4 of
                                            ' the EUCC row, and every WAB_SQ box is filled.
                                            ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(4).Value
                                        End If

                                    Next
                                Case 52
                                    For Each ucc As UCaward In FlowAW.Controls
                                        If ucc.Type = ClassAward.CUSTOMERaward.EURA Then
                                            ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(1).Value
                                        End If

                                    Next
                                Case 40, 45, 236
                                    For Each ucc As UCaward In FlowAW.Controls
                                        ' This uses the same cell positions as the EURA branch for
                                        ' these entities, but in the other direction: EURA from
                                        ' cell 1 and RAAG from cell 3.
                                        If ucc.Type = ClassAward.CUSTOMERaward.EURA Then
                                            ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(1).Value
                                        End If
                                        If ucc.Type = ClassAward.CUSTOMERaward.RAAG Then
                                            ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(3).Value
                                        End If
                                    Next
                                Case 257
                                    For Each ucc As UCaward In FlowAW.Controls
                                        If ucc.Type = ClassAward.CUSTOMERaward.EURA Then
                                            ucc.TxtRefAW.Text = "EURA-227"
                                            Exit For
                                        End If
                                    Next
                                Case 149
                                    For Each ucc As UCaward In FlowAW.Controls
                                        If ucc.Type = ClassAward.CUSTOMERaward.EURA Then
                                            ucc.TxtRefAW.Text = "EURA-111"
                                            Exit For
                                        End If
                                    Next

                            End Select

                        Case ClassAward.CUSTOMERaward.RAAG
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                            For Each ucc As UCaward In FlowAW.Controls
                                If ucc.Type = ClassAward.CUSTOMERaward.EUCC Then
                                    ' RAAG fills every EUCC box from cell 2 of its row.
                                    ucc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(2).Value
                                End If
                            Next

                        Case Else
                            ' Any award without its own case writes just cell 0.
                            uc.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                    End Select
                End If
            Next
            ' These two calls run once, after the control scan ends, whichever case was taken,
            ' including the Case Else path.
            FindFor_Iota_Eura_WFF_WCA()
            FindForEUCC()
        Catch ex As Exception
            ' Only the exception's message text is shown to the user.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
