' Fills the award panel FlowAW with one UCaward tile for each award that applies to the current
' contact nQso, using one routine per country or group of DXCC entities. Each routine asks
' varAward.AwardIsValid whether a named award holds for the contact's DATAUTC_ON and CODEDXCC, and
' on success appends a new UCaward bound to nQso.ID. Some routines first branch on a DXCC code,
' and one also on the WPX prefix, to choose which awards to test. They all read the shared fields
' nQso, varAward and FlowAW, which must be set before any routine runs. Controls.Add appends, so
' the order of the checks sets the order of the tiles.
Imports BBlogger.ClassAward

Partial Public Class UCvariAwards
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Signature for a handler that takes a single QSOLOG record.
    ''' </summary>
    Public Delegate Sub upDateQsoEventHandler(ByVal arg As ClassBBlogger.QSOLOG)

    ''' <summary>
    ''' Runs two independent Select blocks on ParCodeDxcc, so one code can match a Case in each and
    ''' collect tiles from both. For example, code 7 gets MIA from the first block and then CDM from
    ''' the second. Code 296 gets only MIA, 180 only CDM, and a code in neither list adds nothing.
    ''' The branch follows ParCodeDxcc, but AwardIsValid always receives nQso.CODEDXCC, so the two
    ''' values should agree.
    ''' </summary>
    Private Sub LoadControl_CDM_MIA(ByVal ParCodeDxcc As Short)
        ' ctl is reused for every tile. Each Add receives a new instance, so reassigning ctl never
        ' affects tiles already placed in FlowAW.
        Dim ctl As UCaward = Nothing
        Select Case ParCodeDxcc
            ' These codes get only MIA from this block. Every one of them except 296 also appears
            ' in the first Case of the second block, so they end up with MIA followed by CDM.
            Case 7, 21, 32, 214, 215, 225, 227, 248, 257, 281, 296, 354, 384, 390, 400, 436, 474, 478, 497, 514
                If varAward.AwardIsValid("MIA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.MIA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
            ' Codes 40, 45 and 236 match no Case in the second block, so these four checks are all
            ' they get, in the order CDM, GIOTA, MIA, RAAG.
            Case 40, 45, 236
                If varAward.AwardIsValid("CDM", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.CDM, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
                If varAward.AwardIsValid("GIOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.GIOTA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
                If varAward.AwardIsValid("MIA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.MIA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
                If varAward.AwardIsValid("RAAG", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.RAAG, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
        End Select

        ' Runs whether or not the first block matched. This is what adds CDM after MIA for the
        ' codes the two lists share.
        Select Case ParCodeDxcc
            ' Codes 180, 233, 260, 283, 446, 499, 501 and 510 appear only here, so at most a CDM
            ' tile is added for them.
            Case 7, 21, 32, 180, 214, 215, 225, 227, 233, 248, 257, 260, 281, 283, 354, 384, 390, 400, 436, 446, 474, 478, 497, 499, 501, 510, 514
                If varAward.AwardIsValid("CDM", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.CDM, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
            ' Code 336 is in no Case of the first block, so its tiles come only from here: CDM,
            ' HOLYLAND, then MIA.
            Case 336
                If varAward.AwardIsValid("CDM", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.CDM, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
                If varAward.AwardIsValid("HOLYLAND", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.HOLYLAND, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
                If varAward.AwardIsValid("MIA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.MIA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Branches on nQso.CODEDXCC directly rather than on a parameter. DAV is tested first and WVA
    ''' last for every code. Code 15 runs eight checks: DAV, CORA, COTA_RUSSIA, OBLAST, RDA, RRA,
    ''' SOTA, WVA. Code 61 runs DAV, RDA, RRA, SOTA, WVA, and code 151 runs DAV, RRA, SOTA, WVA. Any
    ''' other code runs only DAV and WVA, so SOTA is never offered for it here.
    ''' </summary>
    Private Sub LoadControl_RUSSIA()
        Dim ctl As UCaward = Nothing
        If varAward.AwardIsValid("DAV", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.DAV, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        ' This block and the next one test disjoint codes, so for a given contact at most one of
        ' them adds tiles.
        Select Case nQso.CODEDXCC
            Case 15, 54, 126
                If varAward.AwardIsValid("CORA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.CORA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
                If varAward.AwardIsValid("COTA_RUSSIA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.COTA_RUSSIA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
                ' Validity is checked under the key MMIL, but the tile is created with the award
                ' kind OBLAST. These two names have to be edited together to keep the check and
                ' the tile matched.
                If varAward.AwardIsValid("MMIL", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.OBLAST, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
                If varAward.AwardIsValid("RDA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.RDA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
                If varAward.AwardIsValid("RRA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.RRA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
                If varAward.AwardIsValid("SOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.SOTA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
        End Select
        ' Codes 61 and 151 get shorter versions of the list above: 61 drops CORA, COTA_RUSSIA and
        ' OBLAST, and 151 also drops RDA.
        Select Case nQso.CODEDXCC
            Case 61
                If varAward.AwardIsValid("RDA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.RDA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
                If varAward.AwardIsValid("RRA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.RRA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
                If varAward.AwardIsValid("SOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.SOTA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
            Case 151
                If varAward.AwardIsValid("RRA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.RRA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
                If varAward.AwardIsValid("SOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.SOTA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
        End Select
        ' Placed after both Select blocks, so WVA is always the last tile this routine can add.
        If varAward.AwardIsValid("WVA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.WVA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
    End Sub

    ''' <summary>
    ''' Has no branching: the five checks run in fixed order, and the tiles shown, from none up to
    ''' five, depend only on what AwardIsValid returns for the contact.
    ''' </summary>
    Private Sub LoadControl_UCRAINA()
        Dim ctl As UCaward = Nothing
        If varAward.AwardIsValid("DAV", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.DAV, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("SOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.SOTA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("URDA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.URDA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("WAU", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.WAU, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("WVA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.WVA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
    End Sub

    ''' <summary>
    ''' DAV opens and SOTA, WVA close the list for every code, and the Select in between adds
    ''' entity-specific awards. Code 6 gives DAV, COUNTY, USISL, WAS, SOTA, WVA. Code 1 gives DAV,
    ''' CISA, CANADAWARD, SOTA, WVA. An unlisted code gives only DAV, SOTA, WVA.
    ''' </summary>
    Private Sub LoadControl_USA(ByVal ParCodeDxcc As Short)
        Dim ctl As UCaward = Nothing
        If varAward.AwardIsValid("DAV", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.DAV, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        Select Case ParCodeDxcc
            Case 6, 110, 291
                ' Validity is checked under the key USA_CA, but the tile's award kind is COUNTY,
                ' so the two names must change together.
                If varAward.AwardIsValid("USA_CA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.COUNTY, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
                If varAward.AwardIsValid("USISL", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.USISL, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
                ' WAS is added with no AwardIsValid check, so codes 6, 110 and 291 always get a
                ' WAS tile whatever the contact's date. It is the only unconditional tile in these
                ' routines.
                ctl = New UCaward(ClassAward.CUSTOMERaward.WAS, nQso.ID, "")
                FlowAW.Controls.Add(ctl)
            ' These codes get only USISL from the Select, on top of the DAV, SOTA and WVA checks
            ' common to all codes.
            Case 9, 20, 43, 103, 123, 134, 138, 166, 174, 182, 197, 202, 285, 297
                If varAward.AwardIsValid("USISL", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.USISL, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
            ' Codes 211 and 252 share CISA with code 1, which additionally gets CANADAWARD.
            Case 211, 252
                If varAward.AwardIsValid("CISA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.CISA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
            Case 1
                If varAward.AwardIsValid("CISA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.CISA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
                If varAward.AwardIsValid("CANADAWARD", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.CANADAWARD, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
        End Select
        ' Runs after the Select for every code, so SOTA and WVA tiles always follow any
        ' entity-specific ones.
        If varAward.AwardIsValid("SOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.SOTA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("WVA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.WVA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
    End Sub

    ''' <summary>
    ''' Has no branching: seven checks run in fixed order, and each tile appears only when
    ''' AwardIsValid accepts that award for the contact.
    ''' </summary>
    Private Sub LoadControl_JAPAN()
        Dim ctl As UCaward = Nothing
        If varAward.AwardIsValid("DAV", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.DAV, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("JCC", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.JCC, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("JCG", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.JCG, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("JIA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.JIA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("SOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.SOTA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("WAJA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.WAJA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("WVA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.WVA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
    End Sub

    ''' <summary>
    ''' Has no branching: eight checks run in fixed order, from DAV first to WVA last.
    ''' </summary>
    Private Sub LoadControl_POLONIA()
        Dim ctl As UCaward = Nothing
        If varAward.AwardIsValid("DAV", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.DAV, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("PGA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.PGA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("POLSKA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.POLSKA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("SPIA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.SPIA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("SOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.SOTA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        ' Validity is checked under the key SPPA, but the tile's award kind is SP_POWIAT, so the
        ' two names must be kept in step.
        If varAward.AwardIsValid("SPPA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.SP_POWIAT, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("ZWP", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.ZWP, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("WVA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.WVA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
    End Sub

    ''' <summary>
    ''' Has no branching. Unlike the other routines, CASHOTA is tested before DAV, so when valid it
    ''' becomes the first tile.
    ''' </summary>
    Private Sub LoadControl_SCOZIA()
        Dim ctl As UCaward = Nothing
        If varAward.AwardIsValid("CASHOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.CASHOTA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("DAV", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.DAV, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("IOSA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.IOSA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("SCOTIA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.SCOTIA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("SOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.SOTA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("WAB_SQ", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.WAB_SQ, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("WVA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.WVA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
    End Sub

    ''' <summary>
    ''' Only DAV is tested for every code. This routine has no SOTA or WVA check, so a code not
    ''' listed below gets at most a DAV tile. Code 13 is split further by the contact's WPX prefix.
    ''' </summary>
    Private Sub LoadControl_NORDIC(ByVal ParCodeDxcc As Short)
        Dim ctl As UCaward = Nothing
        If varAward.AwardIsValid("DAV", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.DAV, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        Select Case ParCodeDxcc
            Case 13
                ' The ElseIf chain stops at the first matching prefix, and a WPX that matches none
                ' adds nothing beyond DAV. nQso.WPX must not be Nothing when the code is 13,
                ' because StartsWith is called on it. For example, "3Y0" gives WANCA, "CE9" gives
                ' WACE and "LU" gives TRA.
                If nQso.WPX.StartsWith("3Y") Then
                    If varAward.AwardIsValid("WANCA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                        ctl = New UCaward(ClassAward.CUSTOMERaward.WANCA, nQso.ID, "")
                        FlowAW.Controls.Add(ctl)
                    End If
                ElseIf nQso.WPX.StartsWith("I") Then
                    If varAward.AwardIsValid("ASC_AWARD", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                        ctl = New UCaward(ClassAward.CUSTOMERaward.ASC_AWARD, nQso.ID, "")
                        FlowAW.Controls.Add(ctl)
                    End If
                    If varAward.AwardIsValid("IFFA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                        ctl = New UCaward(ClassAward.CUSTOMERaward.IFFA, nQso.ID, "")
                        FlowAW.Controls.Add(ctl)
                    End If
                ElseIf nQso.WPX.StartsWith("CE9") Then
                    If varAward.AwardIsValid("WACE", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                        ctl = New UCaward(ClassAward.CUSTOMERaward.WACE, nQso.ID, "")
                        FlowAW.Controls.Add(ctl)
                    End If
                ElseIf nQso.WPX.StartsWith("FT") Then
                    If varAward.AwardIsValid("DIFO", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                        ctl = New UCaward(ClassAward.CUSTOMERaward.DIFO, nQso.ID, "")
                        FlowAW.Controls.Add(ctl)
                    End If
                ElseIf nQso.WPX.StartsWith("L") Or nQso.WPX.StartsWith("AY") Or nQso.WPX.StartsWith("AZ") Then
                    If varAward.AwardIsValid("TRA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                        ctl = New UCaward(ClassAward.CUSTOMERaward.TRA, nQso.ID, "")
                        FlowAW.Controls.Add(ctl)
                    End If
                End If
            ' These four codes each get WALA then WANCA. WANCA is the same award that code 13 gets
            ' for a 3Y prefix.
            Case 24, 118, 259, 266
                If varAward.AwardIsValid("WALA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.WALA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
                If varAward.AwardIsValid("WANCA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.WANCA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
            Case 125, 217
                If varAward.AwardIsValid("WACE", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.WACE, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
            ' Code 221 gets only DIA here, and code 284 below gets SCA then WASA.
            Case 221
                If varAward.AwardIsValid("DIA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.DIA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
            Case 284
                If varAward.AwardIsValid("SCA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.SCA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
                If varAward.AwardIsValid("WASA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.WASA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Two Select blocks on ParCodeDxcc surround the common DAV and SOTA checks, and WVA closes the
    ''' list. Code 122 gives CASHOTA, DAV, SOTA, WAB_SQ, WVA. Code 106 gives DAV, SOTA, WAB_SQ, WVA.
    ''' A code in neither list gives DAV, SOTA, WVA.
    ''' </summary>
    Private Sub LoadControl_GRAN_BRETAGNA(ByVal ParCodeDxcc As Short)
        Dim ctl As UCaward = Nothing
        ' Runs before DAV, so for codes 122, 223 and 294 a valid CASHOTA tile comes first,
        ' matching the order used in LoadControl_SCOZIA.
        Select Case ParCodeDxcc
            Case 122, 223, 294
                If varAward.AwardIsValid("CASHOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.CASHOTA, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
        End Select
        If varAward.AwardIsValid("DAV", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.DAV, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("SOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.SOTA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        ' Its list contains all the codes of the first block plus 106, 114 and 265, so any code
        ' that can get CASHOTA can also get WAB_SQ.
        Select Case ParCodeDxcc
            Case 106, 114, 122, 223, 265, 294
                If varAward.AwardIsValid("WAB_SQ", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    ctl = New UCaward(ClassAward.CUSTOMERaward.WAB_SQ, nQso.ID, "")
                    FlowAW.Controls.Add(ctl)
                End If
        End Select
        If varAward.AwardIsValid("WVA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.WVA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
    End Sub

    ''' <summary>
    ''' Has no branching: five checks in fixed order, with BCA first and WVA last.
    ''' </summary>
    Private Sub LoadControl_BELGIO()
        Dim ctl As UCaward = Nothing
        If varAward.AwardIsValid("BCA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.BCA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("DAV", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.DAV, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("SOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.SOTA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("WABP", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.WABP, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
        If varAward.AwardIsValid("WVA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            ctl = New UCaward(ClassAward.CUSTOMERaward.WVA, nQso.ID, "")
            FlowAW.Controls.Add(ctl)
        End If
    End Sub
End Class
