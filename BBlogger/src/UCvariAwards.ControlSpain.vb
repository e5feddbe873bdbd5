' Fills the FlowAW container with one UCaward control for each award that applies to the QSO held
' in nQso, with one routine per country or award group. Each check asks varAward.AwardIsValid
' whether an award key holds for the QSO's UTC start time and DXCC code. Only when the answer is
' True does it create a UCaward for the matching ClassAward.CUSTOMERaward value and the QSO ID,
' then append it. The order of the checks is therefore the order in which controls are added to
' FlowAW. The EURA routine may also write a reference into nQso.REF_AWD when the QSO's own EURA
' value is '?'.
Partial Public Class UCvariAwards
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Adds the controls for the keys checked below, in the order they appear. DIEI is the only
    ''' check here that has an extra DXCC test in front of AwardIsValid.
    ''' </summary>
    Private Sub LoadControl_SPAIN_CEUTA()
        ' Reused for every control. Each New gives a separate instance and FlowAW.Controls keeps
        ' its reference, so overwriting the variable does not remove an earlier control.
        Dim Ctrl As UCaward = Nothing

        ' The third argument is False and the last constructor argument is an empty string in
        ' every call in this file. Only the key, the QSO's start time and its DXCC code vary from
        ' one check to the next.
        If varAward.AwardIsValid("DAV", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.DAV, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("DCE", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.DCE, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("DEE", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.DEE, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("DIE", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.DIE, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        ' DIEI is never offered when the DXCC code is 32, even if AwardIsValid would accept it.
        ' Every other key in this routine depends on AwardIsValid alone.
        If nQso.CODEDXCC <> 32 Then
            If varAward.AwardIsValid("DIEI", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
                Ctrl = New UCaward(ClassAward.CUSTOMERaward.DIEI, nQso.ID, "")
                FlowAW.Controls.Add(Ctrl)
            End If
        End If
        If varAward.AwardIsValid("DME", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.DME, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("DVGE", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.DVGE, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("TPEA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.TPEA, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("SOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.SOTA, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("WVA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.WVA, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as the Spain routine with its own key list. DAV, SOTA and WVA are shared with
    ''' it.
    ''' </summary>
    Private Sub LoadControl_GERMANY()
        Dim Ctrl As UCaward = Nothing

        If varAward.AwardIsValid("DAV", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.DAV, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        ' The key passed to AwardIsValid is DLD, while the control is built for CUSTOMERaward.DOK.
        ' A change to either name must keep this pairing.
        If varAward.AwardIsValid("DLD", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.DOK, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("GCOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.GCOTA, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("GIA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.GIA, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("LDK", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.LDK, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("SOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.SOTA, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("WVA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.WVA, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
    End Sub
    ''' <summary>
    ''' Adds EUCC and then EURA controls, both gated by AwardIsValid with nQso.CODEDXCC. After the
    ''' EURA control is added, a QSO whose EURA field is '?' gets a reference looked up from its
    ''' callsign.
    ''' </summary>
    Private Sub LoadControl_EURA(ByVal ParCodeDxcc As Short)
        If varAward.AwardIsValid("EUCC", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Dim Ctrl As New UCaward(ClassAward.CUSTOMERaward.EUCC, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If

        If varAward.AwardIsValid("EURA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Dim Ctrl As New UCaward(ClassAward.CUSTOMERaward.EURA, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
            ' Only the exact value '?' triggers the lookup. Any other value, including an empty
            ' one, leaves REF_AWD untouched.
            If nQso.EURA = "?" Then
                ' The lookup uses the callsign and the QSO's start time and returns a list of
                ' candidate entries, which the loop filters.
                Dim dxccFound As List(Of ClassDXCC.DXCC) = BBL.ObjDxcc.GetDXCC_Info(nQso.CALLSIGN, nQso.DATAUTC_ON)
                For xN = 0 To dxccFound.Count - 1
                    ' Only an entry whose DXCC code equals the QSO's own code is considered. A
                    ' callsign that matches several entities therefore takes its reference from
                    ' the entity already stored on the QSO.
                    If dxccFound.Item(xN).CODEDXCC = nQso.CODEDXCC Then
                        ' Entries whose EURA text has no hyphen are skipped. For example, if two
                        ' entries share the QSO's code, the first without '-' and the second with
                        ' it, the second one's value is stored.
                        If dxccFound.Item(xN).EURA.Contains("-") = True Then
                            nQso.REF_AWD.EURA = dxccFound.Item(xN).EURA
                            ' Exit Sub stops at the first accepted entry, so later matches never
                            ' overwrite it. It ends the whole routine, which works here because
                            ' nothing follows the lookup.
                            Exit Sub
                        End If
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Offers up to three controls. Each is gated first by a fixed list of codes tested against
    ''' ParCodeDxcc and then by AwardIsValid with nQso.CODEDXCC. The three Select blocks are
    ''' independent, so one code can yield LIGHTHOUSES, WAIL and WLOTA together.
    ''' </summary>
    Private Sub LoadControl_LIGHTHOUSE_WLOTA(ByVal ParCodeDxcc As Short)

        ' A code missing from this list never gets a LIGHTHOUSES control, whatever AwardIsValid
        ' would say, so offering it for another entity means adding that code here.
        Select Case ParCodeDxcc
            Case 1, 5, 6, 7, 11, 12, 13, 15, 17, 18, 20, 21, 22, 29, 31, 32, 33, 34, 36,
                     40, 45, 46, 49, 50, 51, 52, 54, 56, 60, 62, 63, 64, 66, 69, 70, 71, 72, 74, 75, 76,
                     77, 78, 79, 80, 82, 84, 85, 86, 88, 89, 90, 91, 94, 97, 98, 100, 103, 105, 106, 107,
                     108, 109, 110, 112, 114, 116, 120, 122, 124, 125, 126, 129, 131, 136, 137, 140, 141, 142, 144, 145, 146, 148, 149, 150,
                     152, 158, 159, 161, 162, 163, 165, 166, 167, 169, 170, 173, 175, 176, 181, 182, 185, 190, 192, 197,
                     202, 204, 206, 207, 209, 211, 212, 213, 214, 215, 216, 217, 219, 221, 222, 223, 224, 225, 227, 230,
                     232, 233, 236, 237, 238, 241, 242, 245, 247, 248, 252, 253, 255, 256, 257, 259, 260, 263,
                     265, 266, 269, 272, 273, 275, 276, 277, 279, 281, 284, 285, 287, 288, 291, 293, 294, 296, 299, 302,
                     304, 305, 308, 309, 312, 315, 318, 321, 324, 327, 330, 336, 339, 342, 344, 345, 348, 354, 370, 372,
                     375, 376, 378, 379, 381, 382, 384, 386, 387, 390, 391, 400, 401, 406, 409, 411, 412, 414, 416, 420,
                     422, 424, 428, 430, 434, 436, 438, 444, 446, 450, 453, 456, 458, 462, 464, 466, 470, 474, 478, 483,
                     492, 497, 499, 501, 511, 514, 516, 517, 518, 520
                If varAward.AwardIsValid("LIGHTHOUSES", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
                    Dim Ctrl As New UCaward(ClassAward.CUSTOMERaward.LIGHTHOUSES, nQso.ID, "")
                    FlowAW.Controls.Add(Ctrl)
                End If
        End Select
        Select Case ParCodeDxcc
            ' WAIL is offered only for codes 225 and 248, and both also appear in the LIGHTHOUSES
            ' and WLOTA lists.
            Case 225, 248
                If varAward.AwardIsValid("WAIL", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
                    Dim Ctrl As New UCaward(ClassAward.CUSTOMERaward.WAIL, nQso.ID, "")
                    FlowAW.Controls.Add(Ctrl)
                End If
        End Select

        Select Case ParCodeDxcc
            ' This WLOTA list is not the same as the LIGHTHOUSES list above. For example, 20
            ' passes the LIGHTHOUSES list but not this one, and 4 does the reverse.
            Case 1, 4, 5, 6, 7, 9, 10, 11, 12, 13, 15, 17, 18, 21, 29, 32, 33, 34,
                     40, 41, 45, 46, 47, 50, 51, 52, 54, 56, 60, 62, 63, 64, 65, 66, 69, 70, 71, 72, 77, 78, 79, 80, 82,
                     84, 85, 86, 88, 89, 90, 91, 94, 96, 97, 98, 100, 103, 105, 106, 107, 108, 109, 110, 112, 114,
                     116, 118, 120, 122, 124, 125, 129, 131, 136, 137, 141, 142, 144, 148, 149, 150, 159, 160, 161, 162,
                     163, 165, 166, 167, 169, 170, 173, 174, 175, 176, 181, 185, 188, 189, 190, 192, 195,
                     202, 204, 205, 207, 211, 212, 213, 214, 215, 216, 217, 219, 221, 222, 223, 224, 225, 227, 230,
                     236, 237, 238, 241, 242, 245, 247, 248, 249, 250, 252, 253, 255, 256, 257, 259, 263, 265, 266, 269,
                     272, 273, 276, 277, 279, 281, 283, 284, 285, 288, 291, 293, 294, 297, 298, 299, 304, 305,
                     308, 309, 312, 315, 318, 321, 324, 327, 330, 339,
                     344, 345, 348, 354, 370, 372, 375, 376, 378, 379, 381, 382, 386, 387, 390, 391, 400, 401, 409, 411, 424,
                     430, 436, 438, 446, 450, 453, 456, 458, 462, 466, 470, 474, 478, 492, 497, 505, 506, 508, 509, 511,
                     514, 516, 517, 518, 519, 520
                If varAward.AwardIsValid("WLOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
                    Dim Ctrl As New UCaward(ClassAward.CUSTOMERaward.WLOTA, nQso.ID, "")
                    FlowAW.Controls.Add(Ctrl)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Adds a CCC control when AwardIsValid accepts that key for this QSO's date and DXCC code.
    ''' </summary>
    Private Sub LoadControl_CCC(ByVal ParCodeDxcc As Short)
        If varAward.AwardIsValid("CCC", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Dim Ctrl As New UCaward(ClassAward.CUSTOMERaward.CCC, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
    End Sub
    ''' <summary>
    ''' Same pattern with keys specific to this routine, followed by DAV, SOTA and WVA, which other
    ''' country routines also check. Each key string here matches the enum member it creates.
    ''' </summary>
    Private Sub LoadControl_CROAZIA()
        Dim Ctrl As UCaward = Nothing

        If varAward.AwardIsValid("COTA_9A", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.COTA_9A, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("CCA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.CCA, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("DAV", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.DAV, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("IOCA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.IOCA, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("SOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.SOTA, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("WVA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.WVA, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
    End Sub
    ''' <summary>
    ''' Same pattern for the Swiss key list. Every key string matches its enum member name, unlike
    ''' the DLD and DOK pair in the German routine.
    ''' </summary>
    Private Sub LoadControl_SWISSE()
        Dim Ctrl As UCaward = Nothing

        If varAward.AwardIsValid("DAIN", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.DAIN, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("DAS", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.DAS, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("DAV", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.DAV, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("DCIN", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.DCIN, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("DCS", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.DCS, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("H26", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.H26, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("SOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.SOTA, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        If varAward.AwardIsValid("WASL", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.WASL, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
        ' WVA ends the list, so its control is the last one this routine adds.
        If varAward.AwardIsValid("WVA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) = True Then
            Ctrl = New UCaward(ClassAward.CUSTOMERaward.WVA, nQso.ID, "")
            FlowAW.Controls.Add(Ctrl)
        End If
    End Sub
End Class
