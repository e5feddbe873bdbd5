' Keeps the award reference boxes hosted in FlowAW consistent with each other. When the reference
' of one award type changes, VerificaDoppiaReferenza derives related references through varAward
' lookups and writes them into the TxtRefAW boxes of the matching UCaward controls. Each branch
' scans FlowAW.Controls by Type to find the source control, then scans again for the target
' controls. Some branches also write into the shared nQso record (MIA reference, ITU, WAZ). After
' the branch, the method reloads own awards, refreshes the QTH from ClassCallbook and raises
' upDateQso with nQso.
Partial Public Class UCvariAwards
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' ParType chooses which award type acts as the source. The source reference is always read
    ''' from the TxtRefAW box of the control of that type, and most branches use only the first
    ''' control of that type in FlowAW order.
    ''' </summary>
    Private Sub VerificaDoppiaReferenza(ByVal ParRef As String, ByVal ParType As ClassAward.CUSTOMERaward)

        ' When nonVerificare is True the method returns before touching anything. No box is
        ' rewritten, LoadOwnAwards is not called and upDateQso is not raised.
        If nonVerificare Then Exit Sub
        Dim myAw As UCaward = Nothing
        ' Scratch string reused by many branches. In the Italian branches it holds the province
        ' returned by GetItalianProvFromRef, and an empty value means that no province has been
        ' found yet. The DCS and WANCA branches reuse it for their own derived text.
        Dim ProvItalyWANIPA As String = ""
        ' Receives the ArrayList results of the multi-part lookups. Each branch checks Count
        ' against the layout it expects (2 or 3 items) before indexing, so a result with any other
        ' length writes nothing.
        Dim provUSI As ArrayList = Nothing
        ' Set only by the IIA/IIA_NEW branch. If neither control there has text, it stays "" and
        ' that empty value is what gets passed to the province lookup.
        Dim RifTrovato As String = ""
        Try

            Select Case ParType
                Case ClassAward.CUSTOMERaward.WCA

                    ' The first WCA control with non-empty text becomes the source; the Exit For
                    ' below stops the outer scan after it. The inner scan has no Exit For, so
                    ' every control of each of the nine derived types gets its converted
                    ' reference.
                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.WCA _
                                       And ctrAW.TxtRefAW.Text <> "" Then
                            For Each zz1 As UCaward In FlowAW.Controls
                                Select Case zz1.Type
                                    Case ClassAward.CUSTOMERaward.DCI
                                        zz1.TxtRefAW.Text = varAward.GetReference_DCI_FROM_WCA(ctrAW.TxtRefAW.Text)
                                    Case ClassAward.CUSTOMERaward.DFCF
                                        zz1.TxtRefAW.Text = varAward.GetReference_DFCF_FROM_WCA(ctrAW.TxtRefAW.Text)
                                    Case ClassAward.CUSTOMERaward.DCIN
                                        zz1.TxtRefAW.Text = varAward.GetReference_DCIN_FROM_WCA(ctrAW.TxtRefAW.Text)
                                    Case ClassAward.CUSTOMERaward.DCS
                                        zz1.TxtRefAW.Text = varAward.GetReference_DCS_FROM_WCA(ctrAW.TxtRefAW.Text)
                                    Case ClassAward.CUSTOMERaward.BCA
                                        zz1.TxtRefAW.Text = varAward.GetReference_BCA_FROM_WCA(ctrAW.TxtRefAW.Text)
                                    Case ClassAward.CUSTOMERaward.DCE
                                        zz1.TxtRefAW.Text = varAward.GetReference_DCE_FROM_WCA(ctrAW.TxtRefAW.Text)
                                    Case ClassAward.CUSTOMERaward.CASHOTA
                                        zz1.TxtRefAW.Text = varAward.GetReference_CASHOTA_FROM_WCA(ctrAW.TxtRefAW.Text)
                                    Case ClassAward.CUSTOMERaward.GCOTA
                                        zz1.TxtRefAW.Text = varAward.GetReference_GCOTA_FROM_WCA(ctrAW.TxtRefAW.Text)
                                    Case ClassAward.CUSTOMERaward.COTA_RUSSIA
                                        zz1.TxtRefAW.Text = varAward.GetReference_COTA_RUSSIA_FROM_WCA(ctrAW.TxtRefAW.Text)
                                End Select
                            Next
                            Exit For
                        End If
                    Next
                ' Italian group, run in a fixed order: DAI to DAIN, DAIN back to DAI, DCI to WCA
                ' and DCIN, then a fallback chain that finds a province for WAIP and EURA, and
                ' finally DCIN to DCI. Each step reads boxes that earlier steps may have just
                ' rewritten, so reordering them changes the results.
                Case ClassAward.CUSTOMERaward.DAI, _
                     ClassAward.CUSTOMERaward.DCI, ClassAward.CUSTOMERaward.DCIN, _
                     ClassAward.CUSTOMERaward.DLI, ClassAward.CUSTOMERaward.DMI, _
                     ClassAward.CUSTOMERaward.DAV, _
                     ClassAward.CUSTOMERaward.DAIN, ClassAward.CUSTOMERaward.DIA_IT, _
                     ClassAward.CUSTOMERaward.DVR
                    For Each c0 As UCaward In FlowAW.Controls
                        If c0.Type = ClassAward.CUSTOMERaward.DAI Then
                            ' An empty first DAI box ends this step and leaves DAIN as it is. Only
                            ' the first DAI control is ever examined.
                            If c0.TxtRefAW.Text = "" Then Exit For
                            ProvItalyWANIPA = varAward.GetItalianProvFromRef(ClassAward.tipoAward.DAI, c0.TxtRefAW.Text)
                            ' Substring(1, 2) needs at least three characters, and this test
                            ' requires five. For a returned value such as "[VA]xx", characters 1
                            ' and 2 give "VA".
                            If ProvItalyWANIPA.Length > 4 Then
                                Dim TypeAWdainOLD As String = ProvItalyWANIPA.Substring(1, 2)
                                ' For VA, CO or VB the DAIN box becomes "DAIN-" plus the DAI text,
                                ' so DAI "X1" gives "DAIN-X1". Any other province, or a province
                                ' string that is too short, clears the DAIN box instead.
                                If TypeAWdainOLD = "VA" OrElse TypeAWdainOLD = "CO" OrElse TypeAWdainOLD = "VB" Then
                                    For Each zz1 As UCaward In FlowAW.Controls
                                        If zz1.Type = ClassAward.CUSTOMERaward.DAIN Then
                                            zz1.TxtRefAW.Text = "DAIN" & "-" & c0.TxtRefAW.Text
                                            Exit For
                                        End If
                                    Next
                                Else
                                    For Each zz1 As UCaward In FlowAW.Controls
                                        If zz1.Type = ClassAward.CUSTOMERaward.DAIN Then
                                            zz1.TxtRefAW.Text = ""
                                            Exit For
                                        End If
                                    Next
                                End If
                            Else
                                For Each zz1 As UCaward In FlowAW.Controls
                                    If zz1.Type = ClassAward.CUSTOMERaward.DAIN Then
                                        zz1.TxtRefAW.Text = ""
                                        Exit For
                                    End If
                                Next
                            End If
                            Exit For
                        End If
                    Next

                    ' Reverse step from DAIN to DAI. Because it runs right after the DAI step, a
                    ' DAIN just written as "DAIN-X1" is read back and gives DAI "X1" again. A DAIN
                    ' cleared by the DAI step makes this loop exit at the empty check.
                    For Each c0 As UCaward In FlowAW.Controls
                        If c0.Type = ClassAward.CUSTOMERaward.DAIN Then

                            '19/04/2019 errore segnalato
                            If c0.TxtRefAW.Text = "" Then Exit For
                            ProvItalyWANIPA = varAward.GetItalianProvFromRef(ClassAward.tipoAward.DAIN, c0.TxtRefAW.Text)
                            ' A province string of four characters or fewer leaves DAI untouched.
                            ' It still remains in ProvItalyWANIPA, however, and a non-empty value
                            ' there skips the whole fallback chain below.
                            If ProvItalyWANIPA.Length <= 4 Then Exit For
                            Dim TypeAWdainNEW As String = ProvItalyWANIPA.Substring(1, 2)

                            If TypeAWdainNEW = "VA" OrElse TypeAWdainNEW = "CO" OrElse TypeAWdainNEW = "VB" Then
                                For Each zz1 As UCaward In FlowAW.Controls
                                    If zz1.Type = ClassAward.CUSTOMERaward.DAI Then
                                        ' Replace removes every "DAIN-" occurrence, not only a
                                        ' leading one.
                                        zz1.TxtRefAW.Text = c0.TxtRefAW.Text.Replace("DAIN-", "")
                                        Exit For
                                    End If
                                Next
                            End If
                            Exit For
                        End If
                    Next

                    ' DCI step: only the first DCI control is used. An empty DCI exits before
                    ' ProvItalyWANIPA is reassigned, so any province found by the DAI or DAIN
                    ' steps survives into the chain below.
                    For Each c0 As UCaward In FlowAW.Controls
                        If c0.Type = ClassAward.CUSTOMERaward.DCI Then
                            If c0.TxtRefAW.Text = "" Then Exit For
                            ProvItalyWANIPA = varAward.GetItalianProvFromRef(ClassAward.tipoAward.DCI, c0.TxtRefAW.Text)
                            For Each zz2 As UCaward In FlowAW.Controls
                                If zz2.Type = ClassAward.CUSTOMERaward.WCA Then
                                    ' WCA is derived from DCI before the length check, so it is
                                    ' updated even when the province lookup returns a short or
                                    ' empty string.
                                    zz2.TxtRefAW.Text = varAward.GetReference_WCA(ClassAward.CUSTOMERaward.DCI, c0.TxtRefAW.Text)
                                    Exit For
                                End If
                            Next
                            If ProvItalyWANIPA.Length <= 4 Then Exit For

                            Dim TypeAWdcinOLD As String = ProvItalyWANIPA.Substring(1, 2)

                            If TypeAWdcinOLD = "VA" OrElse TypeAWdcinOLD = "CO" OrElse TypeAWdcinOLD = "VB" Then
                                For Each zz3 As UCaward In FlowAW.Controls
                                    If zz3.Type = ClassAward.CUSTOMERaward.DCIN Then
                                        ' Replace swaps every "DCI" substring, so "DCI-AB" becomes
                                        ' "DCIN-AB". The final step of this group applies the
                                        ' inverse replacement.
                                        zz3.TxtRefAW.Text = c0.TxtRefAW.Text.Replace("DCI", "DCIN")
                                        Exit For
                                    End If
                                Next
                            End If
                            Exit For
                        End If
                    Next

                    ' Fallback chain. Each lookup runs only while no province has been found, so
                    ' the first non-empty result wins in the order DAV, DMI, DLI, DCIN, DAIN,
                    ' DIA_IT, DVR. Any non-empty value left by the earlier steps, whatever its
                    ' length, skips the whole chain.
                    If ProvItalyWANIPA = "" Then
                        For Each c0 As UCaward In FlowAW.Controls
                            If c0.Type = ClassAward.CUSTOMERaward.DAV Then
                                If c0.TxtRefAW.Text = "" Then Exit For
                                ProvItalyWANIPA = varAward.GetItalianProvFromRef(ClassAward.tipoAward.DAV, c0.TxtRefAW.Text)
                                Exit For
                            End If
                        Next
                    End If

                    If ProvItalyWANIPA = "" Then
                        For Each c0 As UCaward In FlowAW.Controls
                            If c0.Type = ClassAward.CUSTOMERaward.DMI Then
                                If c0.TxtRefAW.Text = "" Then Exit For
                                ProvItalyWANIPA = varAward.GetItalianProvFromRef(ClassAward.tipoAward.DMI, c0.TxtRefAW.Text)
                                Exit For
                            End If
                        Next
                    End If
                    If ProvItalyWANIPA = "" Then
                        For Each c0 As UCaward In FlowAW.Controls
                            If c0.Type = ClassAward.CUSTOMERaward.DLI Then
                                If c0.TxtRefAW.Text = "" Then Exit For
                                ProvItalyWANIPA = varAward.GetItalianProvFromRef(ClassAward.tipoAward.DLI, c0.TxtRefAW.Text)
                                Exit For
                            End If
                        Next
                    End If
                    'DCIN-GE
                    If ProvItalyWANIPA = "" Then
                        ' Whenever the DCIN box has text and the chain reaches it, every H26
                        ' control gets the fixed "H-TI" and every DCS control gets the DCIN text
                        ' with "DCIN" replaced by "DCS". This happens even if the province lookup
                        ' returns "".
                        For Each c0 As UCaward In FlowAW.Controls
                            If c0.Type = ClassAward.CUSTOMERaward.DCIN Then
                                If c0.TxtRefAW.Text = "" Then Exit For
                                ProvItalyWANIPA = varAward.GetItalianProvFromRef(ClassAward.tipoAward.DCIN, c0.TxtRefAW.Text)
                                For Each c1 As UCaward In FlowAW.Controls
                                    If c1.Type = ClassAward.CUSTOMERaward.H26 Then
                                        c1.TxtRefAW.Text = "H-TI"

                                    ElseIf c1.Type = ClassAward.CUSTOMERaward.DCS Then
                                        c1.TxtRefAW.Text = c0.TxtRefAW.Text.Replace("DCIN", "DCS")
                                    End If
                                Next
                                Exit For
                            End If
                        Next

                    End If
                    ' Same pattern for DAIN: H26 becomes "H-TI" and every DAS control gets the
                    ' DAIN text with "DAIN" replaced by "DAS". It is reached only when the earlier
                    ' DAIN step left no province.
                    If ProvItalyWANIPA = "" Then
                        For Each c0 As UCaward In FlowAW.Controls
                            If c0.Type = ClassAward.CUSTOMERaward.DAIN Then
                                If c0.TxtRefAW.Text = "" Then Exit For
                                ProvItalyWANIPA = varAward.GetItalianProvFromRef(ClassAward.tipoAward.DAIN, c0.TxtRefAW.Text)
                                For Each c1 As UCaward In FlowAW.Controls
                                    If c1.Type = ClassAward.CUSTOMERaward.H26 Then
                                        c1.TxtRefAW.Text = "H-TI"
                                    ElseIf c1.Type = ClassAward.CUSTOMERaward.DAS Then
                                        c1.TxtRefAW.Text = c0.TxtRefAW.Text.Replace("DAIN", "DAS")
                                    End If

                                Next
                                Exit For
                            End If
                        Next
                    End If
                    If ProvItalyWANIPA = "" Then
                        For Each c0 As UCaward In FlowAW.Controls
                            If c0.Type = ClassAward.CUSTOMERaward.DIA_IT Then
                                If c0.TxtRefAW.Text = "" Then Exit For
                                ProvItalyWANIPA = varAward.GetItalianProvFromRef(ClassAward.tipoAward.DIA_IT, c0.TxtRefAW.Text)
                                Exit For
                            End If
                        Next
                    End If
                    If ProvItalyWANIPA = "" Then
                        For Each c0 As UCaward In FlowAW.Controls
                            If c0.Type = ClassAward.CUSTOMERaward.DVR Then
                                If c0.TxtRefAW.Text = "" Then Exit For
                                ProvItalyWANIPA = varAward.GetItalianProvFromRef(ClassAward.tipoAward.DVR, c0.TxtRefAW.Text)
                                Exit For
                            End If
                        Next
                    End If

                    ' All WAIP controls receive the province itself. All EURA controls receive the
                    ' value that GetItalianEURAFromWaip derives from that province and the QSO
                    ' prefix nQso.WPX.
                    If ProvItalyWANIPA <> "" Then
                        For Each zzi As UCaward In FlowAW.Controls
                            If zzi.Type = ClassAward.CUSTOMERaward.WAIP Then zzi.TxtRefAW.Text = ProvItalyWANIPA
                            If zzi.Type = ClassAward.CUSTOMERaward.EURA Then zzi.TxtRefAW.Text = varAward.GetItalianEURAFromWaip(ProvItalyWANIPA, nQso.WPX)
                        Next
                    End If

                    ' Runs last in the group, so DCI always ends up mirroring a non-empty DCIN.
                    ' For example, "DCIN-AB" gives "DCI-AB" in every DCI control, even when DCI
                    ' was the source that produced DCIN.
                    For Each zz4 As UCaward In FlowAW.Controls
                        If zz4.Type = ClassAward.CUSTOMERaward.DCIN Then
                            If zz4.TxtRefAW.Text = "" Then Exit For
                            For Each zz5 As UCaward In FlowAW.Controls
                                If zz5.Type = ClassAward.CUSTOMERaward.DCI Then
                                    zz5.TxtRefAW.Text = zz4.TxtRefAW.Text.Replace("DCIN", "DCI")
                                End If
                            Next
                            Exit For
                        End If
                    Next

                ' Only the first DFCF control is used, and the department lookup is called with an
                ' empty prefix. A three-item result {A, B, C} becomes DDFM "[A] B" and DPF "C".
                Case ClassAward.CUSTOMERaward.DFCF

                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.DFCF Then
                            If ctrAW.TxtRefAW.Text = "" Then Exit For
                            provUSI = varAward.GetFranceRegionDepartment(ctrAW.TxtRefAW.Text, "")
                            If provUSI.Count <> 3 Then Exit For
                            For Each zz2 As UCaward In FlowAW.Controls
                                If zz2.Type = ClassAward.CUSTOMERaward.DDFM Then
                                    zz2.TxtRefAW.Text = "[" & provUSI(0) & "] " & provUSI(1)
                                End If
                                If zz2.Type = ClassAward.CUSTOMERaward.DPF Then
                                    zz2.TxtRefAW.Text = provUSI(2)
                                End If
                            Next
                            Exit For
                        End If

                    Next


                ' Concatenating "" turns a Nothing returned by GetFrance_DPF into an empty string
                ' before it is assigned. The EURA box is derived from the same DDFM text.
                Case ClassAward.CUSTOMERaward.DDFM

                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.DDFM Then
                            If ctrAW.TxtRefAW.Text = "" Then Exit For
                            For Each zz2 As UCaward In FlowAW.Controls
                                If zz2.Type = ClassAward.CUSTOMERaward.DPF Then
                                    zz2.TxtRefAW.Text = varAward.GetFrance_DPF(ctrAW.TxtRefAW.Text) & ""
                                End If
                                If zz2.Type = ClassAward.CUSTOMERaward.EURA Then
                                    zz2.TxtRefAW.Text = varAward.GetFranceEURA(ctrAW.TxtRefAW.Text)
                                End If
                            Next
                            Exit For
                        End If
                    Next

                ' Unlike most branches, an empty DME box uses Continue For, so every DME control
                ' is tried in turn. A later non-empty one overwrites the TPEA value set by an
                ' earlier one.
                Case ClassAward.CUSTOMERaward.DME

                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.DME Then
                            If ctrAW.TxtRefAW.Text = "" Then Continue For
                            provUSI = varAward.GetSpanishProvFromRef(ClassAward.tipoAward.DME, ctrAW.TxtRefAW.Text)
                            For Each zz2 As UCaward In FlowAW.Controls
                                If zz2.Type = ClassAward.CUSTOMERaward.TPEA Then
                                    ' The lookup must return exactly two items, and TPEA is
                                    ' written as "[item0] item1". Any other count leaves TPEA
                                    ' unchanged.
                                    If provUSI.Count <> 2 Then Exit For
                                    zz2.TxtRefAW.Text = "[" & provUSI(0) & "] " & provUSI(1)
                                    Exit For
                                End If
                            Next
                        End If
                    Next


                ' Same flow as DME: every non-empty DIEI control is tried, and the first TPEA
                ' control receives "[item0] item1" from a two-item result.
                Case ClassAward.CUSTOMERaward.DIEI

                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.DIEI Then
                            If ctrAW.TxtRefAW.Text = "" Then Continue For
                            provUSI = varAward.GetSpanishProvFromRef(ClassAward.tipoAward.DIEI, ctrAW.TxtRefAW.Text)
                            For Each zz2 As UCaward In FlowAW.Controls
                                If zz2.Type = ClassAward.CUSTOMERaward.TPEA Then
                                    If provUSI.Count <> 2 Then Exit For
                                    zz2.TxtRefAW.Text = "[" & provUSI(0) & "] " & provUSI(1)
                                    Exit For
                                End If
                            Next
                        End If
                    Next

                ' Only the first DIE control is used. Besides TPEA, it fills the record's MIA
                ' reference when that is still empty, by calling GetLocalRefFromMia with "" as the
                ' first argument and the DIE text as the second, the reverse of the MIA branch.
                Case ClassAward.CUSTOMERaward.DIE
                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.DIE Then
                            If ctrAW.TxtRefAW.Text = "" Then Exit For
                            provUSI = varAward.GetSpanishProvFromRef(ClassAward.tipoAward.DIE, ctrAW.TxtRefAW.Text)
                            For Each zz2 As UCaward In FlowAW.Controls
                                If zz2.Type = ClassAward.CUSTOMERaward.TPEA Then
                                    If provUSI.Count <> 2 Then Exit For
                                    zz2.TxtRefAW.Text = "[" & provUSI(0) & "] " & provUSI(1)
                                    Exit For
                                End If
                            Next
                            If nQso.REF_AWD.MIA = "" Then
                                nQso.REF_AWD.MIA = varAward.GetLocalRefFromMia("", ctrAW.TxtRefAW.Text, nQso.CODEDXCC, nQso.DATAUTC_ON)
                            End If
                            Exit For
                        End If
                    Next
                ' A three-item result {A, B, C} writes TPEA "[A] B" and DME "C". The inner loop
                ' has no Exit For, so every TPEA and DME control is set, and each non-empty DCE
                ' control repeats this.
                Case ClassAward.CUSTOMERaward.DCE

                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.DCE Then
                            If ctrAW.TxtRefAW.Text = "" Then Continue For
                            provUSI = varAward.GetSpanishProvFromRef(ClassAward.tipoAward.DCE, ctrAW.TxtRefAW.Text)
                            For Each zz2 As UCaward In FlowAW.Controls
                                If zz2.Type = ClassAward.CUSTOMERaward.TPEA Then
                                    If provUSI.Count = 3 Then
                                        zz2.TxtRefAW.Text = "[" & provUSI(0) & "] " & provUSI(1)
                                    End If
                                End If
                                If zz2.Type = ClassAward.CUSTOMERaward.DME Then
                                    If provUSI.Count = 3 Then zz2.TxtRefAW.Text = provUSI(2)
                                End If
                            Next
                        End If
                    Next

                ' Each non-empty CCC control writes its Canadian province into the first
                ' CANADAWARD control. With several CCC controls, the last non-empty one wins.
                Case ClassAward.CUSTOMERaward.CCC

                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.CCC Then
                            If ctrAW.TxtRefAW.Text = "" Then Continue For
                            For Each zz2 As UCaward In FlowAW.Controls
                                If zz2.Type = ClassAward.CUSTOMERaward.CANADAWARD Then
                                    zz2.TxtRefAW.Text = varAward.GetProvinceOfCanadaOnRef(ClassAward.CUSTOMERaward.CCC, ctrAW.TxtRefAW.Text)
                                    Exit For
                                End If
                            Next
                        End If
                    Next

                ' Same as CCC, but the lookup is told that the source type is CISA.
                Case ClassAward.CUSTOMERaward.CISA

                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.CISA Then
                            If ctrAW.TxtRefAW.Text = "" Then Continue For
                            For Each zz2 As UCaward In FlowAW.Controls
                                If zz2.Type = ClassAward.CUSTOMERaward.CANADAWARD Then
                                    zz2.TxtRefAW.Text = varAward.GetProvinceOfCanadaOnRef(ClassAward.CUSTOMERaward.CISA, ctrAW.TxtRefAW.Text)
                                    Exit For
                                End If
                            Next
                        End If

                    Next

                ' For a two-item result, item 1 goes to every WAS control and item 0 to every
                ' COUNTY control. The order of the items is the reverse of the order of the
                ' targets.
                Case ClassAward.CUSTOMERaward.USISL

                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.USISL Then
                            If ctrAW.TxtRefAW.Text = "" Then Continue For
                            provUSI = varAward.GetWas_CountyUsisl(ctrAW.TxtRefAW.Text)
                            '10/02/2023 inserito controllo provUSI.Count = 2
                            If provUSI.Count = 2 Then
                                For Each zz2 As UCaward In FlowAW.Controls
                                    If zz2.Type = ClassAward.CUSTOMERaward.WAS Then
                                        zz2.TxtRefAW.Text = provUSI(1)
                                    End If
                                    If zz2.Type = ClassAward.CUSTOMERaward.COUNTY Then
                                        zz2.TxtRefAW.Text = provUSI(0)
                                    End If
                                Next
                            End If
                        End If

                    Next


                ' Only the first MIA control is used. For CODEDXCC 40, 45 or 236 only GIOTA is
                ' derived and the branch ends; every other code goes on to the local-reference
                ' lookup below.
                Case ClassAward.CUSTOMERaward.MIA

                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.MIA Then
                            If ctrAW.TxtRefAW.Text = "" Then Exit For
                            If nQso.CODEDXCC = 40 Or nQso.CODEDXCC = 45 Or nQso.CODEDXCC = 236 Then
                                For Each zz2 As UCaward In FlowAW.Controls
                                    If zz2.Type = ClassAward.CUSTOMERaward.GIOTA Then
                                        zz2.TxtRefAW.Text = varAward.GetGIOTARefFromMIA(ctrAW.TxtRefAW.Text)
                                        Exit For
                                    End If
                                Next
                                Exit For
                            End If

                            ' Here the MIA text is the first argument and the second is "", the
                            ' inverse of the calls in the DIE, DIFM and IIA branches. An empty
                            ' result ends the branch with nothing written.
                            Dim infoProv As String = varAward.GetLocalRefFromMia(ctrAW.TxtRefAW.Text, "", nQso.CODEDXCC, nQso.DATAUTC_ON)
                            If infoProv = "" Then Exit For
                            For Each zz2 As UCaward In FlowAW.Controls
                                ' The DXCC code decides which control type receives infoProv. Exit
                                ' For inside a Case leaves the zz2 scan, so only the first control
                                ' of the target type is written. Codes without a Case write
                                ' nothing.
                                Select Case nQso.CODEDXCC
                                    Case 225, 248
                                        ' Reset on every scanned control, so a stale province from
                                        ' an earlier iteration cannot reach WAIP.
                                        ProvItalyWANIPA = ""
                                        ' Whichever of IIA or IIA_NEW comes first in FlowAW order
                                        ' gets infoProv, and the scan then stops, so the other one
                                        ' is not filled. The province is looked up with the type
                                        ' of the box that was written.
                                        If zz2.Type = ClassAward.CUSTOMERaward.IIA Then
                                            zz2.TxtRefAW.Text = infoProv
                                            ProvItalyWANIPA = varAward.GetItalianProvFromRef(ClassAward.tipoAward.IIA, infoProv)
                                            If ProvItalyWANIPA = "" Then Exit For
                                            For Each zz3 As UCaward In FlowAW.Controls
                                                If zz3.Type = ClassAward.CUSTOMERaward.WAIP Then
                                                    zz3.TxtRefAW.Text = ProvItalyWANIPA
                                                    Exit For
                                                End If
                                            Next
                                            Exit For
                                        End If

                                        If zz2.Type = ClassAward.CUSTOMERaward.IIA_NEW Then
                                            zz2.TxtRefAW.Text = infoProv
                                            ProvItalyWANIPA = varAward.GetItalianProvFromRef(ClassAward.tipoAward.IIA_NEW, infoProv)
                                            If ProvItalyWANIPA = "" Then Exit For
                                            For Each zz3 As UCaward In FlowAW.Controls
                                                If zz3.Type = ClassAward.CUSTOMERaward.WAIP Then
                                                    zz3.TxtRefAW.Text = ProvItalyWANIPA
                                                    Exit For
                                                End If
                                            Next
                                            Exit For
                                        End If


                                    ' For these codes infoProv goes into the first DIFM control
                                    ' only.
                                    Case 214, 227
                                        If zz2.Type = ClassAward.CUSTOMERaward.DIFM Then
                                            zz2.TxtRefAW.Text = infoProv
                                            Exit For
                                        End If
                                    ' For these codes infoProv goes into the first DIE control
                                    ' only.
                                    Case 21, 32, 281
                                        If zz2.Type = ClassAward.CUSTOMERaward.DIE Then
                                            zz2.TxtRefAW.Text = infoProv
                                            Exit For
                                        End If
                                    ' For this code infoProv goes into the first IOCA control
                                    ' only.
                                    Case 497
                                        If zz2.Type = ClassAward.CUSTOMERaward.IOCA Then
                                            zz2.TxtRefAW.Text = infoProv
                                            Exit For
                                        End If
                                End Select
                            Next
                            Exit For
                        End If
                    Next

                ' Fills the record's MIA reference from the first DIFM text only when the record
                ' has none; the MIA box itself is not changed.
                Case ClassAward.CUSTOMERaward.DIFM

                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.DIFM Then
                            If ctrAW.TxtRefAW.Text = "" Then Exit For
                            If nQso.REF_AWD.MIA = "" Then
                                nQso.REF_AWD.MIA = varAward.GetLocalRefFromMia("", ctrAW.TxtRefAW.Text, nQso.CODEDXCC, nQso.DATAUTC_ON)
                            End If
                            Exit For
                        End If
                    Next


                ' Unlike DIFM, this writes the derived value into every MIA control box rather
                ' than into the record, and it does so only when the record's MIA is empty.
                Case ClassAward.CUSTOMERaward.IOCA

                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.IOCA Then
                            If ctrAW.TxtRefAW.Text = "" Then Exit For
                            If nQso.REF_AWD.MIA = "" Then
                                For Each zz As UCaward In FlowAW.Controls
                                    If zz.Type = ClassAward.CUSTOMERaward.MIA Then
                                        zz.TxtRefAW.Text = varAward.GetLocalRefFromMia("", ctrAW.TxtRefAW.Text, nQso.CODEDXCC, nQso.DATAUTC_ON)
                                    End If
                                Next
                            End If
                            Exit For
                        End If
                    Next

                ' The first control of type IIA or IIA_NEW in FlowAW order decides the path, and
                ' an empty box ends the search even if the other type has text. IIA keeps any
                ' existing record MIA, while IIA_NEW always overwrites it and also copies it into
                ' the MIA box.
                Case ClassAward.CUSTOMERaward.IIA, ClassAward.CUSTOMERaward.IIA_NEW

                    ProvItalyWANIPA = ""

                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.IIA Then
                            If ctrAW.TxtRefAW.Text = "" Then Exit For
                            RifTrovato = ctrAW.TxtRefAW.Text
                            If nQso.REF_AWD.MIA = "" Then
                                nQso.REF_AWD.MIA = varAward.GetLocalRefFromMia("", RifTrovato, nQso.CODEDXCC, nQso.DATAUTC_ON)
                            End If
                            Exit For
                        End If
                        If ctrAW.Type = ClassAward.CUSTOMERaward.IIA_NEW Then
                            If ctrAW.TxtRefAW.Text = "" Then Exit For
                            ' The new-style reference is converted to the old IIA form first, so
                            ' RifTrovato holds an old-style reference on both paths.
                            RifTrovato = varAward.GetOld_IIA_From_NewIIA(ctrAW.TxtRefAW.Text)
                            nQso.REF_AWD.MIA = varAward.GetLocalRefFromMia("", RifTrovato, nQso.CODEDXCC, nQso.DATAUTC_ON)
                            For Each c1 As UCaward In FlowAW.Controls
                                If c1.Type = ClassAward.CUSTOMERaward.MIA Then
                                    c1.TxtRefAW.Text = nQso.REF_AWD.MIA
                                    Exit For
                                End If
                            Next
                            Exit For
                        End If
                    Next

                    ' Always looked up as tipoAward.IIA, because RifTrovato is an old-style
                    ' reference on both paths. An empty RifTrovato is passed in as is.
                    ProvItalyWANIPA = varAward.GetItalianProvFromRef(ClassAward.tipoAward.IIA, RifTrovato)

                    If ProvItalyWANIPA <> "" Then
                        For Each ctrAW As UCaward In FlowAW.Controls
                            If ctrAW.Type = ClassAward.CUSTOMERaward.WAIP Then ctrAW.TxtRefAW.Text = ProvItalyWANIPA
                            If ctrAW.Type = ClassAward.CUSTOMERaward.EURA Then ctrAW.TxtRefAW.Text = varAward.GetItalianEURAFromWaip(ProvItalyWANIPA, nQso.WPX)
                        Next
                    End If

                ' Only the first DCS control is examined; both Exit For statements end the scan
                ' after it. When its text starts with "DCS-TI", DCIN gets the same text with "DCS"
                ' replaced by "DCIN".
                Case ClassAward.CUSTOMERaward.DCS
                    ProvItalyWANIPA = ""
                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.DCS Then
                            If ctrAW.TxtRefAW.Text.StartsWith("DCS-TI") Then
                                ProvItalyWANIPA = ctrAW.TxtRefAW.Text.Replace("DCS", "DCIN")

                                For Each ctrAW1 As UCaward In FlowAW.Controls
                                    If ctrAW1.Type = ClassAward.CUSTOMERaward.DCIN Then
                                        ctrAW1.TxtRefAW.Text = ProvItalyWANIPA
                                        Exit For
                                    End If
                                Next
                                Exit For
                            End If
                            Exit For
                        End If
                    Next

                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.DCS Then
                            If ctrAW.TxtRefAW.Text = "" Then Exit For
                            ' Characters 4 and 5 are taken, so "DCS-AB..." gives H26 "H-AB" and
                            ' "DCS-TI..." gives "H-TI", the same value the DCIN fallback writes. A
                            ' text shorter than six characters throws, and the outer Try then ends
                            ' the method.
                            ProvItalyWANIPA = "H-" & ctrAW.TxtRefAW.Text.Substring(4, 2)
                            For Each ctrAW1 As UCaward In FlowAW.Controls
                                If ctrAW1.Type = ClassAward.CUSTOMERaward.H26 Then
                                    ctrAW1.TxtRefAW.Text = ProvItalyWANIPA
                                    Exit For
                                End If
                            Next
                            Exit For
                        End If
                    Next

                ' There is no empty check here, so an empty WANCA box is also passed to
                ' GetReferenceWALA. The first WALA control receives the result.
                Case ClassAward.CUSTOMERaward.WANCA
                    ProvItalyWANIPA = ""
                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.WANCA Then
                            ProvItalyWANIPA = varAward.GetReferenceWALA(ctrAW.TxtRefAW.Text)
                            For Each ctrWala As UCaward In FlowAW.Controls
                                If ctrWala.Type = ClassAward.CUSTOMERaward.WALA Then
                                    ctrWala.TxtRefAW.Text = ProvItalyWANIPA
                                    Exit For
                                End If
                            Next
                            Exit For
                        End If
                    Next
                ' IFFA and WFF mirror each other verbatim. The first non-empty IFFA text is copied
                ' into the first WFF control.
                Case ClassAward.CUSTOMERaward.IFFA
                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.IFFA Then
                            If ctrAW.TxtRefAW.Text = "" Then Continue For
                            For Each ctrAW1 As UCaward In FlowAW.Controls
                                If ctrAW1.Type = ClassAward.CUSTOMERaward.WFF Then
                                    ctrAW1.TxtRefAW.Text = ctrAW.TxtRefAW.Text
                                    Exit For
                                End If
                            Next
                            Exit For
                        End If
                    Next
                ' Inverse of the IFFA branch: the first non-empty WFF text is copied into the
                ' first IFFA control.
                Case ClassAward.CUSTOMERaward.WFF
                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.WFF Then
                            If ctrAW.TxtRefAW.Text = "" Then Continue For
                            For Each ctrAW1 As UCaward In FlowAW.Controls
                                If ctrAW1.Type = ClassAward.CUSTOMERaward.IFFA Then
                                    ctrAW1.TxtRefAW.Text = ctrAW.TxtRefAW.Text
                                    Exit For
                                End If
                            Next
                            Exit For
                        End If
                    Next
                ' DOK, TPEA, SCA and WABP each use their first control's text to fill the first
                ' EURA control through a country-specific lookup, and an empty source ends the
                ' branch.
                Case ClassAward.CUSTOMERaward.DOK
                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.DOK Then
                            If ctrAW.TxtRefAW.Text = "" Then Exit For
                            For Each ctrAW1 As UCaward In FlowAW.Controls
                                If ctrAW1.Type = ClassAward.CUSTOMERaward.EURA Then
                                    ctrAW1.TxtRefAW.Text = varAward.GetGermanyEURA(ctrAW.TxtRefAW.Text)
                                    Exit For
                                End If
                            Next
                            Exit For
                        End If
                    Next
                Case ClassAward.CUSTOMERaward.TPEA
                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.TPEA Then
                            If ctrAW.TxtRefAW.Text = "" Then Exit For
                            For Each ctrAW1 As UCaward In FlowAW.Controls
                                If ctrAW1.Type = ClassAward.CUSTOMERaward.EURA Then
                                    ctrAW1.TxtRefAW.Text = varAward.GetSpainEURA(ctrAW.TxtRefAW.Text)
                                    Exit For
                                End If
                            Next
                            Exit For
                        End If
                    Next
                Case ClassAward.CUSTOMERaward.SCA
                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.SCA Then
                            If ctrAW.TxtRefAW.Text = "" Then Exit For
                            For Each ctrAW1 As UCaward In FlowAW.Controls
                                If ctrAW1.Type = ClassAward.CUSTOMERaward.EURA Then
                                    ctrAW1.TxtRefAW.Text = varAward.GetSwedenEURA(ctrAW.TxtRefAW.Text)
                                    Exit For
                                End If
                            Next
                            Exit For
                        End If
                    Next
                Case ClassAward.CUSTOMERaward.WABP
                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.WABP Then
                            If ctrAW.TxtRefAW.Text = "" Then Exit For
                            For Each ctrAW1 As UCaward In FlowAW.Controls
                                If ctrAW1.Type = ClassAward.CUSTOMERaward.EURA Then
                                    ctrAW1.TxtRefAW.Text = varAward.GetBelgioEURA(ctrAW.TxtRefAW.Text)
                                    Exit For
                                End If
                            Next
                            Exit For
                        End If
                    Next

                ' The WABP value is derived first, then EURA is computed from the WABP box just
                ' written. This repeats the WABP branch's own step without a second call to this
                ' method.
                Case ClassAward.CUSTOMERaward.BCA
                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.BCA Then
                            If ctrAW.TxtRefAW.Text = "" Then Exit For
                            For Each zzWABP As UCaward In FlowAW.Controls
                                If zzWABP.Type = ClassAward.CUSTOMERaward.WABP Then
                                    zzWABP.TxtRefAW.Text = varAward.GetBelgiumWABP("", ctrAW.TxtRefAW.Text)
                                    For Each zzEURA As UCaward In FlowAW.Controls
                                        If zzEURA.Type = ClassAward.CUSTOMERaward.EURA Then
                                            zzEURA.TxtRefAW.Text = varAward.GetBelgioEURA(zzWABP.TxtRefAW.Text)
                                            Exit For
                                        End If
                                    Next
                                    Exit For
                                End If
                            Next
                            Exit For
                        End If
                    Next

                ' Only the record is changed: item 0 becomes ITU and item 1 becomes WAZ. CShort
                ' throws on a non-numeric item, which the outer Try catches.
                Case ClassAward.CUSTOMERaward.WAS
                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.WAS Then
                            If ctrAW.TxtRefAW.Text = "" Then Exit For
                            provUSI = varAward.GetInfoDxccFromWas(ctrAW.TxtRefAW.Text)
                            If provUSI.Count <> 2 Then Exit For
                            nQso.ITU = CShort(provUSI(0))
                            nQso.WAZ = CShort(provUSI(1))
                            Exit For
                        End If
                    Next

                ' H26 gets "H-" plus characters 4 and 5 of the DAS text. DAIN is updated only
                ' inside the H26 match, so with no H26 control a "DAS-TI" reference does not reach
                ' DAIN.
                Case ClassAward.CUSTOMERaward.DAS
                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.DAS Then
                            If ctrAW.TxtRefAW.Text = "" Then Exit For
                            For Each ctrAW1 As UCaward In FlowAW.Controls
                                If ctrAW1.Type = ClassAward.CUSTOMERaward.H26 Then
                                    ctrAW1.TxtRefAW.Text = "H-" & ctrAW.TxtRefAW.Text.Substring(4, 2)
                                    If ctrAW.TxtRefAW.Text.StartsWith("DAS-TI") Then
                                        'DAIN-FI
                                        For Each zzz As UCaward In FlowAW.Controls
                                            If zzz.Type = ClassAward.CUSTOMERaward.DAIN Then
                                                zzz.TxtRefAW.Text = ctrAW.TxtRefAW.Text.Replace("DAS", "DAIN")
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    Exit For
                                End If
                            Next
                            Exit For
                        End If
                    Next
                ' Inverse of the MIA branch's GIOTA step: the first MIA control gets the reference
                ' derived from the first non-empty GIOTA.
                Case ClassAward.CUSTOMERaward.GIOTA
                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.GIOTA Then
                            If ctrAW.TxtRefAW.Text = "" Then Exit For
                            For Each zz2 As UCaward In FlowAW.Controls
                                If zz2.Type = ClassAward.CUSTOMERaward.MIA Then
                                    zz2.TxtRefAW.Text = varAward.GetMIARefFromGIOTA(ctrAW.TxtRefAW.Text)
                                    Exit For
                                End If
                            Next
                            Exit For
                        End If
                    Next
                Case ClassAward.CUSTOMERaward.DMF
                    For Each ctrAW As UCaward In FlowAW.Controls
                        If ctrAW.Type = ClassAward.CUSTOMERaward.DMF Then
                            If ctrAW.TxtRefAW.Text = "" Then Exit For
                            ' Substring(0, 2) needs at least two characters, or it throws. The
                            ' prefix is passed to the same department lookup that DFCF calls with
                            ' "", and the result is unpacked into the same three-item layout.
                            Dim prefix As String = ctrAW.TxtRefAW.Text.Substring(0, 2)
                            provUSI = varAward.GetFranceRegionDepartment(ctrAW.TxtRefAW.Text, prefix)
                            If provUSI.Count <> 3 Then Exit For
                            For Each zz2 As UCaward In FlowAW.Controls
                                If zz2.Type = ClassAward.CUSTOMERaward.DDFM Then
                                    zz2.TxtRefAW.Text = "[" & provUSI(0) & "] " & provUSI(1)
                                End If
                                If zz2.Type = ClassAward.CUSTOMERaward.DPF Then
                                    zz2.TxtRefAW.Text = provUSI(2)
                                End If
                            Next
                            Exit For
                        End If
                    Next
            End Select

            ' Runs for every ParType, including types with no Case above, once all the boxes have
            ' been rewritten.
            LoadOwnAwards()

            Dim infoDxcc As ClassBBlogger.QSOLOG = nQso
            ' QTH is cleared before the lookup, so a non-empty value afterwards is what
            ' GetaddressForPortable set. Only that non-empty value is copied into nQso.QTH.
            infoDxcc.QTH = String.Empty
            ClassCallbook.GetaddressForPortable(infoDxcc, False)
            If infoDxcc.QTH <> "" Then nQso.QTH = infoDxcc.QTH


            ' Listeners get nQso with any REF_AWD.MIA, ITU, WAZ or QTH changes made above. An
            ' exception anywhere earlier in the Try skips this event entirely.
            RaiseEvent upDateQso(nQso)

        Catch ex As Exception

        End Try

    End Sub

End Class
