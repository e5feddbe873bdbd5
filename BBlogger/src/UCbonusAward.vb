''' <summary>
''' Shows which levels of an award the log's contacts reach, by filling a fixed set of level labels
''' and a certificate picture on a user control. LoadBonus is the single entry point. It sets isUK
''' from the own call's WPX prefix, stores the band counts in varParBand, sums the HF, VHF and
''' overall totals into fields, then dispatches on the award type to one private loader. Each loader
''' picks an image and hides the labels its award doesn't use. It then compares a count against
''' fixed thresholds, writing an "Ok" text with a colour or a resource text for each level. The
''' loaders read the fields LoadBonus sets, so they only give meaningful results after it has run.
''' </summary>
Public Class UCbonusAward

#Region "Dichiarazioni"
    ''' <summary>
    ''' Whole-number percentage of the EURA target reached; written and read only in LoadEURA.
    ''' </summary>
    Dim PERCENT As Integer
    ''' <summary>
    ''' Sum of Y_HF and N_HF from the band info; LoadWAB_SQUARES compares it against CostBonusHf,
    ''' and outside the EU adds it to the VHF total.
    ''' </summary>
    Dim AllContactHF As Integer
    ''' <summary>
    ''' Sum of Y_VHF and N_VHF, used by LoadWAB_SQUARES in the same way as the HF total.
    ''' </summary>
    Dim AllContactVHF As Integer

    ''' <summary>
    ''' TotQslY plus TotQslN; the count tested by the large squares, Channel Islands, overseas
    ''' bookholders and islands loaders.
    ''' </summary>
    Dim AllContact As Integer
    ''' <summary>
    ''' HF threshold for the squares award: 300 when isUK is set and 150 otherwise; assigned only in
    ''' LoadWAB_SQUARES.
    ''' </summary>
    Dim CostBonusHf As Integer
    ''' <summary>
    ''' VHF threshold for the squares award: 150 or 75 by the same rule; outside the EU it is also
    ''' the threshold for HF and VHF together.
    ''' </summary>
    Dim CostBonusVHf As Integer
    ''' <summary>
    ''' Starts False for each instance and only LoadBonus can set it True; no code in this class
    ''' sets it back to False.
    ''' </summary>
    Dim isUK As Boolean = False
    ''' <summary>
    ''' Band counts passed to LoadBonus, kept so the loaders can read per-mode, Acc and TotQslY
    ''' fields that aren't summed into the other fields.
    ''' </summary>
    Dim varParBand As ClassAward.BandeOM
#End Region

    ''' <summary>
    ''' InitializeComponent builds the labels and picture that every loader writes to, so LoadBonus
    ''' can only run after construction.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Global bonus way loading. Disk Resources.
    ''' Context:Global Bonus Window
    ''' </summary>
    ''' <param name="ParAward">Type of Award</param>
    ''' <param name="ParBand">Variable Class Award Info</param>
    ''' <remarks></remarks>
    Sub LoadBonus(ByVal ParAward As ClassAward.tipoAward, ByVal ParBand As ClassAward.BandeOM)
        ' Only HisWPX of the returned info is used, to choose between the UK and non-UK thresholds
        ' of the squares award. LoadBonus has no Try block, so an exception from this lookup or
        ' from the prefix tests reaches the caller, unlike failures inside the loaders.
        Dim MyInfoOm As ClassBBlogger.InfoCallOm = BBL.GetOwnCallForDxccWpx(VistaLogOM.MYCALL)
        'UK O ACCENTRATE
        If MyInfoOm.HisWPX.StartsWith("G") Or
            MyInfoOm.HisWPX.StartsWith("M") Or
            MyInfoOm.HisWPX.StartsWith("2E") Or
            MyInfoOm.HisWPX.StartsWith("GX") Or
            MyInfoOm.HisWPX.StartsWith("GJ") Or
            MyInfoOm.HisWPX.StartsWith("MJ") Or
            MyInfoOm.HisWPX.StartsWith("2J") Or
            MyInfoOm.HisWPX.StartsWith("GH") Or
            MyInfoOm.HisWPX.StartsWith("GM") Or
            MyInfoOm.HisWPX.StartsWith("MM") Or
            MyInfoOm.HisWPX.StartsWith("2M") Or
            MyInfoOm.HisWPX.StartsWith("GS") Or
            MyInfoOm.HisWPX.StartsWith("GW") Or
            MyInfoOm.HisWPX.StartsWith("MW") Or
            MyInfoOm.HisWPX.StartsWith("2W") Or
            MyInfoOm.HisWPX.StartsWith("GC") Or
            MyInfoOm.HisWPX.StartsWith("GD") Or
            MyInfoOm.HisWPX.StartsWith("MD") Or
            MyInfoOm.HisWPX.StartsWith("2D") Or
            MyInfoOm.HisWPX.StartsWith("GT") Or
            MyInfoOm.HisWPX.StartsWith("GI") Or
            MyInfoOm.HisWPX.StartsWith("MI") Or
            MyInfoOm.HisWPX.StartsWith("2I") Or
            MyInfoOm.HisWPX.StartsWith("GN") Or
            MyInfoOm.HisWPX.StartsWith("GU") Or
            MyInfoOm.HisWPX.StartsWith("MU") Or
            MyInfoOm.HisWPX.StartsWith("2U") Or
            MyInfoOm.HisWPX.StartsWith("GP") Then
            ' Or doesn't short-circuit, so every StartsWith runs. The G and M tests already match
            ' any prefix beginning with those letters, so only the entries beginning with 2 match
            ' anything further: a prefix beginning 2W sets the flag, one beginning 2A doesn't.
            isUK = True
        End If
        ' Stored before dispatch because LoadEURA, LoadWAB_BOOKS_NR, LoadWAB_DX, LoadCCA and
        ' LoadIARU read it directly.
        varParBand = ParBand

        ' The totals are computed before the Select Case because the loaders read these fields
        ' instead of ParBand. Example: Y_HF 120 and N_HF 40 give AllContactHF 160.
        AllContactHF = ParBand.Y_HF + ParBand.N_HF
        AllContactVHF = ParBand.Y_VHF + ParBand.N_VHF
        AllContact = ParBand.TotQslY + ParBand.TotQslN

        ' An award type with no Case here leaves the control exactly as constructed. No loader
        ' ever sets a control's Visible back to True, so a second LoadBonus call for a different
        ' award keeps hidden every label the first call hid.
        Select Case ParAward
            Case ClassAward.tipoAward.EURA
                LoadEURA()
            Case ClassAward.tipoAward.WAB_LARGE_SQ
                LoadWAB_LARGE_SQ()
            Case ClassAward.tipoAward.WAB_SQ
                LoadWAB_SQUARES()
            Case ClassAward.tipoAward.WAB_CHANNEL_ISL
                LoadWAB_CHAN_ISL()
            Case ClassAward.tipoAward.WAB_BOOK_NR
                LoadWAB_BOOKS_NR()
            Case ClassAward.tipoAward.WAB_OVERSEAS_BH
                LoadWAB_BOOKOVER()
            Case ClassAward.tipoAward.WAB_DX
                LoadWAB_DX()
            Case ClassAward.tipoAward.WAB_ISLANDS
                LoadWAB_ISLANDS()
            Case ClassAward.tipoAward.CCA
                LoadCCA()
            ' Both IARU types share one loader and the same thresholds, reading TotQslY whichever
            ' variant was chosen.
            Case ClassAward.tipoAward.IARU_R1_ALL_BANDS, ClassAward.tipoAward.IARU_R1_28_MHZ
                LoadIARU()
        End Select


    End Sub
#Region "Private Load Bonus"
    ''' <summary>
    ''' EURA BONUS
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadEURA()
        ' Any exception is caught and dropped, so a failure after some assignments leaves the
        ' labels partly updated with no message; every loader follows this pattern.
        Try
            PictBonus.Image = My.Resources.ResBonusImage.euragif

            ' EURA keeps the five first-row labels from LblBasic to LblhonourRollPlatinum, and
            ' hides LblSapphire and the whole second row.
            LblSapphire.Visible = False
            LblBasic2.Visible = False
            LblBronze2.Visible = False
            LblGold2.Visible = False
            LblSilver2.Visible = False
            LblhonourRollPlatinum2.Visible = False
            LblSapphire2.Visible = False


            ' / is floating-point division and Math.Floor rounds down. For example,
            ' 121 of 242 gives 50 (BASIC), and 145 gives 59.917, which stays at 59 (not BRONZE).
            PERCENT = CInt(Math.Floor(varParBand.TotQslY * 100 / 242))
            ' Each level is tested on its own rather than in an else-if chain, so a higher
            ' percentage lights every lower level too: 92 colours BASIC, BRONZE, SILVER and GOLD
            ' but not HONOUR ROLL.
            If PERCENT >= 50 Then
                LblBasic.Text = "BASIC Level Ok : " & PERCENT & " %"
                LblBasic.BackColor = Color.Cyan
            Else
                ' A level not reached gets the String143 resource text and keeps its designer
                ' background, since the Else branches never set BackColor; every loader works this
                ' way.
                LblBasic.Text = "BASIC : " & BBL.GetResource("String143")
            End If
            If PERCENT >= 60 Then
                LblBronze.Text = "BRONZE Level Ok : " & PERCENT & " %"
                LblBronze.BackColor = Color.Lime
            Else
                LblBronze.Text = "BRONZE : " & BBL.GetResource("String143")
            End If
            If PERCENT >= 75 Then
                LblSilver.Text = "SILVER Level Ok : " & PERCENT & " %"
                LblSilver.BackColor = Color.Silver
            Else
                LblSilver.Text = "SILVER : " & BBL.GetResource("String143")
            End If
            If PERCENT >= 90 Then
                LblGold.Text = "GOLD Level Ok : " & PERCENT & " %"
                LblGold.BackColor = Color.Gold
            Else
                LblGold.Text = "GOLD : " & BBL.GetResource("String143")
            End If

            ' PERCENT goes above 100 when TotQslY exceeds 242, and the label then shows that
            ' larger figure.
            If PERCENT >= 100 Then
                LblhonourRollPlatinum.Text = "HONOUR ROLL Level Ok : " & PERCENT & " %"
                LblhonourRollPlatinum.BackColor = Color.OrangeRed

            Else
                LblhonourRollPlatinum.Text = "HONOUR ROLL : " & BBL.GetResource("String143")

            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' WAB LARGE SQ BONUS
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadWAB_LARGE_SQ()
        Try


            ' Only LblBasic, LblBronze, LblSilver and LblGold stay visible, carrying the four
            ' classes from CLASS III up to PREMIER.
            PictBonus.Image = My.Resources.ResBonusImage.tn_large_squares_award_certificate
            LblhonourRollPlatinum.Visible = False
            LblSapphire.Visible = False
            LblBasic2.Visible = False
            LblBronze2.Visible = False
            LblGold2.Visible = False
            LblSilver2.Visible = False
            LblhonourRollPlatinum2.Visible = False
            LblSapphire2.Visible = False

            LblhonourRollPlatinum.Visible = False


            ' AllContact includes TotQslN as well as TotQslY. Example: 45 lights CLASS III and
            ' CLASS II, but not CLASS I, which needs 55.
            If AllContact >= 30 Then
                LblBasic.Text = "CLASS III Level Ok : " & AllContact & " WAB SQ."
                LblBasic.BackColor = Color.Cyan
            Else
                LblBasic.Text = "CLASS III : " & BBL.GetResource("String143")
            End If
            If AllContact >= 40 Then
                LblBronze.Text = "CLASS II Level Ok : " & AllContact & " WAB SQ."
                LblBronze.BackColor = Color.Lime
            Else
                LblBronze.Text = "CLASS II : " & BBL.GetResource("String143")
            End If
            If AllContact >= 55 Then
                LblSilver.Text = "CLASS I Level Ok : " & AllContact & " WAB SQ."
                LblSilver.BackColor = Color.Silver
            Else
                LblSilver.Text = "CLASS I : " & BBL.GetResource("String143")
            End If
            If AllContact >= 63 Then
                LblGold.Text = "PREMIER Level Ok : " & AllContact & " WAB SQ."
                LblGold.BackColor = Color.Gold
            Else
                LblGold.Text = "PREMIER : " & BBL.GetResource("String143")
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' WAB SQUARES BONUS
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadWAB_SQUARES()
        Try


            ' Only LblBasic and LblBronze stay visible for this award, and LblBronze is hidden as
            ' well in the Outside-EU branch.
            LblSapphire.Visible = False
            LblhonourRollPlatinum.Visible = False
            LblBronze2.Visible = False
            LblGold2.Visible = False
            LblSilver2.Visible = False
            LblhonourRollPlatinum2.Visible = False
            LblSapphire2.Visible = False
            LblGold.Visible = False
            LblSilver.Visible = False
            LblBasic2.Visible = False
            PictBonus.Image = My.Resources.ResBonusImage.tn_squares_award_certificate

            ' IIf returns Object, which is converted to Integer on assignment. A UK own call
            ' doubles both targets: 300 HF and 150 VHF, against 150 and 75.
            CostBonusHf = IIf(isUK, 300, 150)
            CostBonusVHf = IIf(isUK, 150, 75)



            ' Any WAC value other than "EU" takes the Outside-EU branch.
            If VistaLogOM.WAC = "EU" Then

                ' Inside the EU, HF and VHF are judged separately, each on its own label. Example:
                ' a non-UK log with 160 HF and 60 VHF passes HF (160 ≥ 150) but not VHF (60 < 75).
                If AllContactHF >= CostBonusHf Then
                    LblBasic.BackColor = Color.Cyan
                    ' IIf evaluates both text arguments before picking one, so both strings are
                    ' built every time; they differ only in the UK or EU wording.
                    LblBasic.Text = IIf(isUK, "BASIC UK-HF Ok : " & AllContactHF & " WAB SQ.", "BASIC EU-HF Ok : " & AllContactHF & " WAB SQ.")
                Else
                    LblBasic.Text = IIf(isUK, "BASIC UK-HF : " & BBL.GetResource("String143"), "BASIC EU-HF : " & BBL.GetResource("String143"))
                End If
                If AllContactVHF >= CostBonusVHf Then
                    LblBronze.BackColor = Color.Cyan
                    LblBronze.Text = IIf(isUK, "BASIC UK-VHF Ok : " & AllContactVHF & " WAB SQ.", "BASIC EU-VHF Ok : " & AllContactVHF & " WAB SQ.")
                Else
                    LblBronze.Text = IIf(isUK, "BASIC UK-VHF : " & BBL.GetResource("String143"), "BASIC EU-VHF : " & BBL.GetResource("String143"))
                End If

            Else
                LblBronze.Visible = False
                ' Outside the EU the two band totals are added and compared with the VHF
                ' threshold, not the HF one. Example: a non-UK log with 40 HF and 40 VHF reaches
                ' 80 ≥ 75 and passes. isUK still applies here, so a matching prefix raises the
                ' target to 150.
                If AllContactHF + AllContactVHF >= CostBonusVHf Then
                    LblBasic.BackColor = Color.Cyan
                    LblBasic.Text = "BASIC Outside-EU Ok : " & AllContactHF + AllContactVHF & " WAB SQ."
                Else
                    LblBasic.Text = "BASIC Outside-EU : " & BBL.GetResource("String143")
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' WAB CAHNNEL ISLANDS BONUS
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadWAB_CHAN_ISL()
        Try

            ' Single-level award: only LblBasic stays visible, and it passes at five contacts
            ' counting both TotQslY and TotQslN.
            PictBonus.Image = My.Resources.ResBonusImage.tn_channel_islands_award_certificate
            LblhonourRollPlatinum.Visible = False
            LblSapphire.Visible = False
            LblhonourRollPlatinum.Visible = False

            LblBasic2.Visible = False
            LblBronze2.Visible = False
            LblGold2.Visible = False
            LblSilver2.Visible = False
            LblhonourRollPlatinum2.Visible = False
            LblSapphire2.Visible = False

            LblBronze.Visible = False
            LblGold.Visible = False
            LblSilver.Visible = False

            ' Example: an AllContact of 4 leaves the resource text, and 5 passes.
            If AllContact >= 5 Then
                LblBasic.Text = "BASIC Level Ok " & AllContact
                LblBasic.BackColor = Color.Cyan
            Else
                LblBasic.Text = "BASIC : " & BBL.GetResource("String143")
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' WAB BOOKS NUMBERS
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadWAB_BOOKS_NR()
        Try

            ' Six independent series, one per first-row label from LblBasic to LblSapphire; none
            ' of the first-row labels is hidden here, only the second row.
            PictBonus.Image = My.Resources.ResBonusImage.tn_book_numbers_award_certificate


            LblBasic2.Visible = False
            LblBronze2.Visible = False
            LblGold2.Visible = False
            LblSilver2.Visible = False
            LblhonourRollPlatinum2.Visible = False
            LblSapphire2.Visible = False


            ' Each series reads its own counter from varParBand, in the order Acc10, Acc2, Acc30,
            ' Acc4, Acc15, Acc6, and each needs 100. The series don't depend on each other, so
            ' SECOND can pass while FIRST doesn't.
            If varParBand.Acc10 >= 100 Then
                LblBasic.Text = "FIRST Series Ok " & varParBand.Acc10
                LblBasic.BackColor = Color.Cyan
            Else
                LblBasic.Text = "FIRST Series : " & BBL.GetResource("String143")
            End If
            If varParBand.Acc2 >= 100 Then
                LblBronze.Text = "SECOND Series Ok " & varParBand.Acc2
                LblBronze.BackColor = Color.Lime
            Else
                LblBronze.Text = "SECOND Series : " & BBL.GetResource("String143")
            End If
            If varParBand.Acc30 >= 100 Then
                LblSilver.Text = "THIRD Series Ok " & varParBand.Acc30
                LblSilver.BackColor = Color.Silver
            Else
                LblSilver.Text = "THIRD Series : " & BBL.GetResource("String143")
            End If
            If varParBand.Acc4 >= 100 Then
                LblGold.Text = "FOURTH Series Ok " & varParBand.Acc4
                LblGold.BackColor = Color.Gold
            Else
                LblGold.Text = "FOURTH Series : " & BBL.GetResource("String143")
            End If
            If varParBand.Acc15 >= 100 Then
                LblhonourRollPlatinum.Text = "FIFTH Series Ok " & varParBand.Acc15
                LblhonourRollPlatinum.BackColor = Color.Orange
            Else
                LblhonourRollPlatinum.Text = "FIFTH Series : " & BBL.GetResource("String143")
            End If
            If varParBand.Acc6 >= 100 Then
                LblSapphire.Text = "SIXTH Series Ok " & varParBand.Acc6
                LblSapphire.BackColor = Color.OrangeRed
            Else
                LblSapphire.Text = "SIXTH Series : " & BBL.GetResource("String143")
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' WAB BOOK OVERSEAS
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadWAB_BOOKOVER()
        Try

            ' Single-level award on LblBasic, the same layout as the Channel Islands one but with
            ' a threshold of ten.
            PictBonus.Image = My.Resources.ResBonusImage.tn_overseas_bookholders_award_certificate
            LblhonourRollPlatinum.Visible = False
            LblSapphire.Visible = False
            LblhonourRollPlatinum.Visible = False

            LblBasic2.Visible = False
            LblBronze2.Visible = False
            LblGold2.Visible = False
            LblSilver2.Visible = False
            LblhonourRollPlatinum2.Visible = False
            LblSapphire2.Visible = False

            LblBronze.Visible = False
            LblGold.Visible = False
            LblSilver.Visible = False

            ' Example: an AllContact of 9 leaves the resource text, and 10 passes.
            If AllContact >= 10 Then
                LblBasic.Text = "BASIC Level Ok " & AllContact
                LblBasic.BackColor = Color.Cyan
            Else
                LblBasic.Text = "BASIC : " & BBL.GetResource("String143")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' WAB DX
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadWAB_DX()

        Try
            ' WAB DX is the only loader that uses the second label row. The first row holds four
            ' HF modes and the second row the matching VHF modes, all with a threshold of 10.
            PictBonus.Image = My.Resources.ResBonusImage.tn_dx_award_certificate
            LblhonourRollPlatinum.Visible = False
            LblSapphire.Visible = False
            LblhonourRollPlatinum.Visible = False

            LblhonourRollPlatinum2.Visible = False
            LblSapphire2.Visible = False

            ' Each of the eight counts is tested separately, so a log with 12 HF CW and 3 VHF CW
            ' lights only the HF CW label.
            If varParBand.TotQsl_HF_Phone >= 10 Then
                LblBasic.Text = "WAB DX HF PHONE Ok : " & varParBand.TotQsl_HF_Phone
                LblBasic.BackColor = Color.Cyan
            Else
                LblBasic.Text = "WAB DX HF PHONE : " & BBL.GetResource("String143")
            End If
            If varParBand.TotQsl_HF_Rtty >= 10 Then
                LblBronze.Text = "WAB DX HF RTTY Ok : " & varParBand.TotQsl_HF_Rtty
                LblBronze.BackColor = Color.Lime
            Else
                LblBronze.Text = "WAB DX HF RTTY : " & BBL.GetResource("String143")
            End If
            If varParBand.TotQsl_HF_Cw >= 10 Then
                LblSilver.Text = "WAB DX HF CW Ok : " & varParBand.TotQsl_HF_Cw
                LblSilver.BackColor = Color.Silver
            Else
                LblSilver.Text = "WAB DX HF CW : " & BBL.GetResource("String143")
            End If
            If varParBand.TotQsl_HF_Image >= 10 Then
                LblGold.Text = "WAB DX HF IMAGE Ok : " & varParBand.TotQsl_HF_Image
                LblGold.BackColor = Color.Gold
            Else
                LblGold.Text = "WAB DX HF IMAGE : " & BBL.GetResource("String143")
            End If

            If varParBand.TotQsl_VHF_Phone >= 10 Then
                LblBasic2.Text = "WAB DX VHF PHONE Ok : " & varParBand.TotQsl_VHF_Phone
                LblBasic2.BackColor = Color.Cyan
            Else
                LblBasic2.Text = "WAB DX VHF PHONE : " & BBL.GetResource("String143")
            End If
            If varParBand.TotQsl_VHF_Rtty >= 10 Then
                LblBronze2.Text = "WAB DX VHF RTTY Ok : " & varParBand.TotQsl_VHF_Rtty
                LblBronze2.BackColor = Color.Lime
            Else
                LblBronze2.Text = "WAB DX VHF RTTY : " & BBL.GetResource("String143")
            End If
            If varParBand.TotQsl_VHF_Cw >= 10 Then
                LblSilver2.Text = "WAB DX VHF CW Ok : " & varParBand.TotQsl_VHF_Cw
                LblSilver2.BackColor = Color.Silver
            Else
                LblSilver2.Text = "WAB DX VHF CW : " & BBL.GetResource("String143")
            End If
            If varParBand.TotQsl_VHF_Image >= 10 Then
                LblGold2.Text = "WAB DX VHF IMAGE Ok : " & varParBand.TotQsl_VHF_Image
                LblGold2.BackColor = Color.Gold
            Else
                LblGold2.Text = "WAB DX VHF IMAGE : " & BBL.GetResource("String143")
            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' WAB ISLANDS
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadWAB_ISLANDS()
        Try


            ' Shows the same certificate image as LoadWAB_CHAN_ISL and the same single-label
            ' layout; only the threshold differs, 25 here against 5.
            PictBonus.Image = My.Resources.ResBonusImage.tn_channel_islands_award_certificate

            LblhonourRollPlatinum.Visible = False
            LblSapphire.Visible = False
            LblhonourRollPlatinum.Visible = False

            LblBasic2.Visible = False
            LblBronze2.Visible = False
            LblGold2.Visible = False
            LblSilver2.Visible = False
            LblhonourRollPlatinum2.Visible = False
            LblSapphire2.Visible = False

            LblBronze.Visible = False
            LblGold.Visible = False
            LblSilver.Visible = False

            ' Example: an AllContact of 24 leaves the resource text, and 25 passes.
            If AllContact >= 25 Then
                LblBasic.Text = "BASIC Level Ok " & AllContact
                LblBasic.BackColor = Color.Cyan
            Else
                LblBasic.Text = "BASIC : " & BBL.GetResource("String143")
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' CCA
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadCCA()
        Try


            ' CCA keeps only LblBasic, LblBronze and LblSilver visible, one per level.
            PictBonus.Image = My.Resources.ResBonusImage._9Acounty

            LblhonourRollPlatinum.Visible = False
            LblSapphire.Visible = False

            LblBasic2.Visible = False
            LblBronze2.Visible = False
            LblGold2.Visible = False
            LblSilver2.Visible = False
            LblhonourRollPlatinum2.Visible = False
            LblSapphire2.Visible = False

            LblGold.Visible = False
            LblGold2.Visible = False
            LblhonourRollPlatinum.Visible = False

            ' CCA counts TotQslY alone, unlike the WAB loaders that use AllContact. Its three
            ' levels sit one label lower than their names suggest: BRONZE on LblBasic, SILVER on
            ' LblBronze, and GOLD on LblSilver with a silver background. Example: 16 lights BRONZE
            ' and SILVER, while GOLD needs 21.
            If varParBand.TotQslY >= 10 Then
                LblBasic.Text = "BRONZE Level Ok : " & varParBand.TotQslY & " Counties"
                LblBasic.BackColor = Color.Cyan
            Else
                LblBasic.Text = "BRONZE : " & BBL.GetResource("String143")
            End If
            If varParBand.TotQslY >= 15 Then
                LblBronze.Text = "SILVER Level Ok : " & varParBand.TotQslY & " Counties"
                LblBronze.BackColor = Color.Lime
            Else
                LblBronze.Text = "SILVER : " & BBL.GetResource("String143")
            End If
            If varParBand.TotQslY >= 21 Then

                LblSilver.Text = "GOLD Level Ok : " & varParBand.TotQslY & " Counties"
                LblSilver.BackColor = Color.Silver
            Else
                LblSilver.Text = "GOLD : " & BBL.GetResource("String143")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' IARU
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadIARU()
        Try


            ' IARU hides the picture instead of loading an image, and no code in this class shows
            ' it again.
            PictBonus.Visible = False

            LblhonourRollPlatinum.Visible = False
            LblSapphire.Visible = False

            LblBasic2.Visible = False
            LblBronze2.Visible = False
            LblGold2.Visible = False
            LblSilver2.Visible = False
            LblhonourRollPlatinum2.Visible = False
            LblSapphire2.Visible = False

            LblGold.Visible = False
            LblGold2.Visible = False
            LblhonourRollPlatinum.Visible = False

            ' Same three-label layout as LoadCCA, with thresholds of 40, 60 and 95 on TotQslY.
            ' Example: 70 passes CLASS 3 and CLASS 2 but not CLASS 1.
            If varParBand.TotQslY >= 40 Then
                LblBasic.Text = "CLASS 3 Level Ok : " & varParBand.TotQslY & " Countries"
                LblBasic.BackColor = Color.Cyan
            Else
                LblBasic.Text = "CLASS 3 : " & BBL.GetResource("String143")
            End If
            If varParBand.TotQslY >= 60 Then
                LblBronze.Text = "CLASS 2 Level Ok : " & varParBand.TotQslY & " Countries"
                LblBronze.BackColor = Color.Lime
            Else
                LblBronze.Text = "CLASS 2 : " & BBL.GetResource("String143")
            End If
            If varParBand.TotQslY >= 95 Then

                LblSilver.Text = "CLASS 1 Level Ok : " & varParBand.TotQslY & " Countries"
                LblSilver.BackColor = Color.Silver
            Else
                LblSilver.Text = "CLASS 1 : " & BBL.GetResource("String143")
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region




End Class
