Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' For each ticked band, this makes the band's grid column visible and adds six summary rows.
    ''' Bands are handled in fixed order from index 0 to 29, so rows come grouped by band in that
    ''' order. Within a band the rows are always worked, not worked, confirmed, unconfirmed,
    ''' credited and not credited. If no band is ticked, no row is added and no column is touched.
    ''' ParTotali is used only as the base from which each band's worked count is subtracted.
    ''' </summary>
    Private Sub Sommari(ByVal nBand As ClassAward.BandeOM, ByVal ParTotali As Integer)
        ' Each checklist index is tied to one band: index 0 must be the 2190 m item, and so on up
        ' to index 29 for 1 mm. If checklist items are reordered, inserted or removed without
        ' renumbering these calls, a tick shows another band's column and rows. GetItemChecked
        ' throws ArgumentOutOfRangeException for an index past the last item, so the checklist
        ' must hold at least 30 items before this runs.
        If CheckeBand.GetItemChecked(0) Then
            ' 2190
            gAW.GridAward.Columns("_2190M").Visible = True
            ' Worked is confirmed plus unconfirmed, so a station counted in neither field is
            ' treated as not worked. CInt turns the sum into an Integer and throws
            ' OverflowException if it falls outside the Integer range. For a full block, ParTotali
            ' = 340, Y2190 = 120, N2190 = 30 and Acc2190 = 95 give the rows 150, 190, 120, 30, 95
            ' and 25.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 2190 Mt : " + CInt(nBand.Y2190 + nBand.N2190).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._2190M, Nothing, "", "")
            ' Not worked is ParTotali minus the worked count above. With ParTotali = 340, Y2190 =
            ' 120 and N2190 = 30 the row shows 340 - 150 = 190. Nothing clamps the result, so if
            ' Y2190 + N2190 is larger than ParTotali the row shows a negative number.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 2190 Mt : " + (ParTotali - (nBand.Y2190 + nBand.N2190)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._2190M, Nothing, "", "")
            ' Confirmed and unconfirmed are printed straight from the fields, without the CInt
            ' used on the two rows above. These two rows always add up to the worked row, because
            ' that row is built from the same two fields.
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 2190 Mt : " + nBand.Y2190.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._2190M, Nothing, "", "")
            ' The unconfirmed row carries TotQslN. In every call in this method the fifth argument
            ' is Nothing and the last two are empty strings, so the six rows of a band differ only
            ' in label text, calculation type and column, while MyAward is the same on all of
            ' them.
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 2190 Mt : " + nBand.N2190.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._2190M, Nothing, "", "")
            ' Credited is printed as it stands. Apart from Y2190, it is the only input to the
            ' not-credited row that follows.
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 2190 Mt : " + nBand.Acc2190.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._2190M, Nothing, "", "")
            ' Not credited is measured against confirmed stations only, so N2190 plays no part.
            ' With Y2190 = 120 and Acc2190 = 95 the row shows 25, whatever N2190 is. Math.Abs
            ' keeps the row from going negative when more are credited than confirmed. In that
            ' case the sign is dropped: Y2190 = 120 and Acc2190 = 130 also shows 10, which reads
            ' the same as 10 confirmed but not yet credited.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 2190 Mt : " + Math.Abs(nBand.Y2190 - nBand.Acc2190).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._2190M, Nothing, "", "")
        End If
        ' Each band sits in its own If, not an ElseIf, so every ticked band adds its own block.
        ' Ticking only indexes 1 and 3 adds twelve rows: six for 630 m first, then six for 160 m.
        If CheckeBand.GetItemChecked(1) Then
            ' 630
            gAW.GridAward.Columns("_630M").Visible = True
            ' Same six-row pattern as 2190 m, reading the fields with suffix 630. With Y630 = 4
            ' and N630 = 2 the worked row reads 6.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 630 Mt : " + CInt(nBand.Y630 + nBand.N630).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._630M, Nothing, "", "")
            ' ParTotali does not change between bands, so every band's not-worked row is measured
            ' against the same total. Because this row and the worked row use the same sum, the
            ' two always add up to ParTotali: with ParTotali = 340 they read 6 and 334.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 630 Mt : " + (ParTotali - (nBand.Y630 + nBand.N630)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._630M, Nothing, "", "")
            ' Every block tags its six rows in the same order: TotColl, TotNonColl, TotQslY,
            ' TotQslN, TotQslAcc, TotQslNotAcc. Here Y630 = 4 prints 4.
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 630 Mt : " + nBand.Y630.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._630M, Nothing, "", "")
            ' N630 = 2 prints 2. Added to the confirmed 4 it gives back the worked 6, since both
            ' rows read the same two fields.
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 630 Mt : " + nBand.N630.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._630M, Nothing, "", "")
            ' Acc630 = 3 prints 3, and this field is read nowhere else except the next row.
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 630 Mt : " + nBand.Acc630.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._630M, Nothing, "", "")
            ' With Y630 = 4 and Acc630 = 3 this reads 1. While credited does not exceed confirmed,
            ' this row and the credited row add up to the confirmed row: 3 + 1 = 4.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 630 Mt : " + Math.Abs(nBand.Y630 - nBand.Acc630).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._630M, Nothing, "", "")
        End If
        ' Index 2 is 560 m. A ticked band with no contacts still gets all six rows: with every 560
        ' counter at 0 and ParTotali = 340 they read 0, 340, 0, 0, 0 and 0.
        If CheckeBand.GetItemChecked(2) Then
            ' 560
            gAW.GridAward.Columns("_560M").Visible = True
            ' With both counters at 0 the sum is 0, well inside the Integer range that CInt
            ' requires.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 560 Mt : " + CInt(nBand.Y560 + nBand.N560).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._560M, Nothing, "", "")
            ' With nothing worked, all of ParTotali is reported as not worked, here 340.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 560 Mt : " + (ParTotali - (nBand.Y560 + nBand.N560)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._560M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 560 Mt : " + nBand.Y560.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._560M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 560 Mt : " + nBand.N560.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._560M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 560 Mt : " + nBand.Acc560.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._560M, Nothing, "", "")
            ' Math.Abs(0 - 0) is 0, so an empty band shows nothing waiting for credit.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 560 Mt : " + Math.Abs(nBand.Y560 - nBand.Acc560).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._560M, Nothing, "", "")
        End If
        ' Index 3 is 160 m, reading the fields with suffix 160 and showing column _160M.
        If CheckeBand.GetItemChecked(3) Then
            ' 160
            gAW.GridAward.Columns("_160M").Visible = True
            ' With Y160 = 210 and N160 = 45 the worked row reads 255.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 160 Mt : " + CInt(nBand.Y160 + nBand.N160).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._160M, Nothing, "", "")
            ' With ParTotali = 340 the not-worked row reads 340 - 255 = 85, and 255 + 85 gives
            ' back the 340.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 160 Mt : " + (ParTotali - (nBand.Y160 + nBand.N160)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._160M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 160 Mt : " + nBand.Y160.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._160M, Nothing, "", "")
            ' N160 = 45 prints 45; with the confirmed 210 it sums to the 255 worked.
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 160 Mt : " + nBand.N160.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._160M, Nothing, "", "")
            ' Acc160 = 180 prints 180.
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 160 Mt : " + nBand.Acc160.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._160M, Nothing, "", "")
            ' With Y160 = 210 and Acc160 = 180 the row reads 30. The 45 unconfirmed stations are
            ' not counted here as waiting for credit.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 160 Mt : " + Math.Abs(nBand.Y160 - nBand.Acc160).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._160M, Nothing, "", "")
        End If
        ' Index 4 is 80 m. This method only ever sets a column's Visible to True, so the column of
        ' an unticked band keeps whatever visibility it had before the call.
        If CheckeBand.GetItemChecked(4) Then
            ' 80
            gAW.GridAward.Columns("_80M").Visible = True
            ' The label is the resource text, then " in 80 Mt : ", then the count. With Y80 = 90
            ' and N80 = 12 it ends in 102.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 80 Mt : " + CInt(nBand.Y80 + nBand.N80).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._80M, Nothing, "", "")
            ' With ParTotali = 340 this gives 340 - 102 = 238.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 80 Mt : " + (ParTotali - (nBand.Y80 + nBand.N80)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._80M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 80 Mt : " + nBand.Y80.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._80M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 80 Mt : " + nBand.N80.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._80M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 80 Mt : " + nBand.Acc80.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._80M, Nothing, "", "")
            ' With Y80 = 90 and Acc80 = 100 the difference is -10 and Math.Abs prints 10, so here
            ' credited plus not credited (100 + 10) no longer equals confirmed.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 80 Mt : " + Math.Abs(nBand.Y80 - nBand.Acc80).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._80M, Nothing, "", "")
        End If
        ' Index 5 is 60 m: suffix 60, column _60M.
        If CheckeBand.GetItemChecked(5) Then
            ' 60
            gAW.GridAward.Columns("_60M").Visible = True
            ' With Y60 = 3 and N60 = 1 the worked row reads 4.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 60 Mt : " + CInt(nBand.Y60 + nBand.N60).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._60M, Nothing, "", "")
            ' With ParTotali = 0 and the counts above, the row reads 0 - 4 = -4, since the
            ' subtraction is printed as it comes out.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 60 Mt : " + (ParTotali - (nBand.Y60 + nBand.N60)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._60M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 60 Mt : " + nBand.Y60.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._60M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 60 Mt : " + nBand.N60.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._60M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 60 Mt : " + nBand.Acc60.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._60M, Nothing, "", "")
            ' This row depends only on Y60 and Acc60; with Y60 = 3 and Acc60 = 3 it reads 0.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 60 Mt : " + Math.Abs(nBand.Y60 - nBand.Acc60).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._60M, Nothing, "", "")
        End If
        ' Index 6 is 40 m: suffix 40, column _40M.
        If CheckeBand.GetItemChecked(6) Then
            ' 40
            gAW.GridAward.Columns("_40M").Visible = True
            ' With Y40 = 50 and N40 = 10 the worked row reads 60.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 40 Mt : " + CInt(nBand.Y40 + nBand.N40).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._40M, Nothing, "", "")
            ' With ParTotali = 340 the not-worked row reads 280.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 40 Mt : " + (ParTotali - (nBand.Y40 + nBand.N40)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._40M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 40 Mt : " + nBand.Y40.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._40M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 40 Mt : " + nBand.N40.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._40M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 40 Mt : " + nBand.Acc40.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._40M, Nothing, "", "")
            ' With Y40 = 50 and Acc40 = 50 the row reads 0, as it does for any equal pair.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 40 Mt : " + Math.Abs(nBand.Y40 - nBand.Acc40).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._40M, Nothing, "", "")
        End If
        ' Index 7 is 30 m: column _30M and suffix 30. The 3 cm block at index 24 uses column _3CM
        ' and suffix 300, so check both when editing either.
        If CheckeBand.GetItemChecked(7) Then
            ' 30
            gAW.GridAward.Columns("_30M").Visible = True
            ' With Y30 = 20 and N30 = 5 the worked row reads 25.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 30 Mt : " + CInt(nBand.Y30 + nBand.N30).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._30M, Nothing, "", "")
            ' With ParTotali = 340 this reads 315.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 30 Mt : " + (ParTotali - (nBand.Y30 + nBand.N30)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._30M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 30 Mt : " + nBand.Y30.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._30M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 30 Mt : " + nBand.N30.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._30M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 30 Mt : " + nBand.Acc30.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._30M, Nothing, "", "")
            ' With Y30 = 20 and Acc30 = 0 the row reads 20, the whole confirmed count.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 30 Mt : " + Math.Abs(nBand.Y30 - nBand.Acc30).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._30M, Nothing, "", "")
        End If
        ' Index 8 is 20 m with suffix 20. The 2 m block at index 16 reads suffix 2 and the 2 mm
        ' block at index 28 reads suffix 2000; the three differ only in trailing zeros.
        If CheckeBand.GetItemChecked(8) Then
            ' 20
            gAW.GridAward.Columns("_20M").Visible = True
            ' With Y20 = 260 and N20 = 30 the worked row reads 290.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 20 Mt : " + CInt(nBand.Y20 + nBand.N20).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._20M, Nothing, "", "")
            ' With ParTotali = 340 this reads 50.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 20 Mt : " + (ParTotali - (nBand.Y20 + nBand.N20)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._20M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 20 Mt : " + nBand.Y20.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._20M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 20 Mt : " + nBand.N20.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._20M, Nothing, "", "")
            ' Acc20 = 240 prints 240.
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 20 Mt : " + nBand.Acc20.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._20M, Nothing, "", "")
            ' With Y20 = 260 and Acc20 = 240 this reads 20.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 20 Mt : " + Math.Abs(nBand.Y20 - nBand.Acc20).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._20M, Nothing, "", "")
        End If
        ' Index 9 is 17 m: suffix 17, column _17M.
        If CheckeBand.GetItemChecked(9) Then
            ' 17
            gAW.GridAward.Columns("_17M").Visible = True
            ' With Y17 = 30 and N17 = 0 the worked row equals the confirmed row, both 30.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 17 Mt : " + CInt(nBand.Y17 + nBand.N17).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._17M, Nothing, "", "")
            ' With ParTotali = 340 this reads 310.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 17 Mt : " + (ParTotali - (nBand.Y17 + nBand.N17)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._17M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 17 Mt : " + nBand.Y17.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._17M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 17 Mt : " + nBand.N17.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._17M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 17 Mt : " + nBand.Acc17.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._17M, Nothing, "", "")
            ' With Y17 = 30 and Acc17 = 28 this reads 2.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 17 Mt : " + Math.Abs(nBand.Y17 - nBand.Acc17).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._17M, Nothing, "", "")
        End If
        ' Index 10 is 15 m: suffix 15, column _15M.
        If CheckeBand.GetItemChecked(10) Then
            ' 15
            gAW.GridAward.Columns("_15M").Visible = True
            ' With Y15 = 180 and N15 = 40 the worked row reads 220.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 15 Mt : " + CInt(nBand.Y15 + nBand.N15).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._15M, Nothing, "", "")
            ' With ParTotali = 340 this reads 120.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 15 Mt : " + (ParTotali - (nBand.Y15 + nBand.N15)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._15M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 15 Mt : " + nBand.Y15.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._15M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 15 Mt : " + nBand.N15.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._15M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 15 Mt : " + nBand.Acc15.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._15M, Nothing, "", "")
            ' With Y15 = 180 and Acc15 = 150 this reads 30.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 15 Mt : " + Math.Abs(nBand.Y15 - nBand.Acc15).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._15M, Nothing, "", "")
        End If
        ' Column _12M belongs to 12 m. The column _12MM, one letter longer, belongs to the 1.25 cm
        ' block at index 25.
        If CheckeBand.GetItemChecked(11) Then
            '12
            gAW.GridAward.Columns("_12M").Visible = True
            ' 12 m reads Y12 and N12. These are separate from the Y1200 and N1200 fields of the
            ' 1.25 cm block, so a change here does not reach that block.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 12 Mt : " + CInt(nBand.Y12 + nBand.N12).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._12M, Nothing, "", "")
            ' With ParTotali = 340, Y12 = 0 and N12 = 1 the row reads 339.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 12 Mt : " + (ParTotali - (nBand.Y12 + nBand.N12)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._12M, Nothing, "", "")
            ' Y12 = 0 prints 0 even though one station is worked, because that station sits in
            ' N12.
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 12 Mt : " + nBand.Y12.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._12M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 12 Mt : " + nBand.N12.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._12M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 12 Mt : " + nBand.Acc12.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._12M, Nothing, "", "")
            ' With Y12 = 0 and Acc12 = 0 this reads 0.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 12 Mt : " + Math.Abs(nBand.Y12 - nBand.Acc12).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._12M, Nothing, "", "")
        End If
        ' Index 12 is 10 m: column _10M and suffix 10. The 1 mm block at index 29 uses suffix 1000
        ' and column _1MM.
        If CheckeBand.GetItemChecked(12) Then
            '10
            gAW.GridAward.Columns("_10M").Visible = True
            ' With Y10 = 120 and N10 = 25 the worked row reads 145.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 10 Mt : " + CInt(nBand.Y10 + nBand.N10).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._10M, Nothing, "", "")
            ' With ParTotali = 340 this reads 195.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 10 Mt : " + (ParTotali - (nBand.Y10 + nBand.N10)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._10M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 10 Mt : " + nBand.Y10.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._10M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 10 Mt : " + nBand.N10.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._10M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 10 Mt : " + nBand.Acc10.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._10M, Nothing, "", "")
            ' With Y10 = 120 and Acc10 = 118 this reads 2.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 10 Mt : " + Math.Abs(nBand.Y10 - nBand.Acc10).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._10M, Nothing, "", "")
        End If

        ' Index 13 is 8 m: suffix 8, column _8M.
        If CheckeBand.GetItemChecked(13) Then
            ' 8
            gAW.GridAward.Columns("_8M").Visible = True
            ' With Y8 = 1 and N8 = 0 the worked row reads 1.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 8 Mt : " + CInt(nBand.Y8 + nBand.N8).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._8M, Nothing, "", "")
            ' With ParTotali = 340 this reads 339.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 8 Mt : " + (ParTotali - (nBand.Y8 + nBand.N8)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._8M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 8 Mt : " + nBand.Y8.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._8M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 8 Mt : " + nBand.N8.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._8M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 8 Mt : " + nBand.Acc8.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._8M, Nothing, "", "")
            ' With Y8 = 1 and Acc8 = 0 this reads 1.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 8 Mt : " + Math.Abs(nBand.Y8 - nBand.Acc8).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._8M, Nothing, "", "")
        End If

        ' Index 14 is 6 m, the first of the three 6 blocks: suffix 6 and column _6M.
        If CheckeBand.GetItemChecked(14) Then
            ' 6
            gAW.GridAward.Columns("_6M").Visible = True
            ' With Y6 = 70 and N6 = 15 the worked row reads 85.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 6 Mt : " + CInt(nBand.Y6 + nBand.N6).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._6M, Nothing, "", "")
            ' With ParTotali = 340 this reads 255.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 6 Mt : " + (ParTotali - (nBand.Y6 + nBand.N6)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._6M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 6 Mt : " + nBand.Y6.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._6M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 6 Mt : " + nBand.N6.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._6M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 6 Mt : " + nBand.Acc6.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._6M, Nothing, "", "")
            ' With Y6 = 70 and Acc6 = 60 this reads 10.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 6 Mt : " + Math.Abs(nBand.Y6 - nBand.Acc6).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._6M, Nothing, "", "")
        End If

        ' Index 15 is 4 m: suffix 4, column _4M.
        If CheckeBand.GetItemChecked(15) Then
            ' 4
            gAW.GridAward.Columns("_4M").Visible = True
            ' With Y4 = 2 and N4 = 3 the worked row reads 5; more unconfirmed than confirmed
            ' changes nothing in the sum.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 4 Mt : " + CInt(nBand.Y4 + nBand.N4).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._4M, Nothing, "", "")
            ' With ParTotali = 340 this reads 335.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 4 Mt : " + (ParTotali - (nBand.Y4 + nBand.N4)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._4M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 4 Mt : " + nBand.Y4.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._4M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 4 Mt : " + nBand.N4.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._4M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 4 Mt : " + nBand.Acc4.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._4M, Nothing, "", "")
            ' With Y4 = 2 and Acc4 = 2 this reads 0, although three stations are still
            ' unconfirmed.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 4 Mt : " + Math.Abs(nBand.Y4 - nBand.Acc4).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._4M, Nothing, "", "")
        End If

        ' Index 16 is 2 m: suffix 2, column _2M.
        If CheckeBand.GetItemChecked(16) Then
            ' 2
            gAW.GridAward.Columns("_2M").Visible = True
            ' With Y2 = 40 and N2 = 10 the worked row reads 50.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 2 Mt : " + CInt(nBand.Y2 + nBand.N2).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._2M, Nothing, "", "")
            ' With ParTotali = 340 this reads 290.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 2 Mt : " + (ParTotali - (nBand.Y2 + nBand.N2)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._2M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 2 Mt : " + nBand.Y2.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._2M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 2 Mt : " + nBand.N2.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._2M, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 2 Mt : " + nBand.Acc2.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._2M, Nothing, "", "")
            ' With Y2 = 40 and Acc2 = 35 this reads 5.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 2 Mt : " + Math.Abs(nBand.Y2 - nBand.Acc2).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._2M, Nothing, "", "")
        End If

        ' 1.25 m uses the column _125CM and the counters with suffix 125. Do not confuse it with
        ' the 1.25 cm block at index 25, which uses column _12MM and suffix 1200.
        If CheckeBand.GetItemChecked(17) Then
            ' 1.25
            gAW.GridAward.Columns("_125CM").Visible = True
            ' The label says 1.25 Mt while the column is _125CM. With Y125 = 3 and N125 = 1 the
            ' worked row reads 4.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 1.25 Mt : " + CInt(nBand.Y125 + nBand.N125).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._125CM, Nothing, "", "")
            ' With ParTotali = 340 this reads 336.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 1.25 Mt : " + (ParTotali - (nBand.Y125 + nBand.N125)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._125CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 1.25 Mt : " + nBand.Y125.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._125CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 1.25 Mt : " + nBand.N125.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._125CM, Nothing, "", "")
            ' Acc125 = 2 prints 2.
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 1.25 Mt : " + nBand.Acc125.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._125CM, Nothing, "", "")
            ' With Y125 = 3 and Acc125 = 2 this reads 1.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 1.25 Mt : " + Math.Abs(nBand.Y125 - nBand.Acc125).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._125CM, Nothing, "", "")
        End If

        ' From here on, the counter suffixes do not match the label text. 70 cm reads Y700, N700
        ' and Acc700; 33 cm reads the 330 fields, 23 cm the 230 fields, and so on down to 1 mm
        ' with the 1000 fields. When editing a block, take the field names from the block itself,
        ' not from the label.
        If CheckeBand.GetItemChecked(18) Then
            ' 70
            gAW.GridAward.Columns("_70CM").Visible = True
            ' The worked row for 70 cm is Y700 + N700. With Y700 = 15 and N700 = 5 it reads 20.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 70 Cm : " + CInt(nBand.Y700 + nBand.N700).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._70CM, Nothing, "", "")
            ' With ParTotali = 340 this reads 320.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 70 Cm : " + (ParTotali - (nBand.Y700 + nBand.N700)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._70CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 70 Cm : " + nBand.Y700.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._70CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 70 Cm : " + nBand.N700.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._70CM, Nothing, "", "")
            ' Acc700 = 10 prints 10.
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 70 Cm : " + nBand.Acc700.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._70CM, Nothing, "", "")
            ' With Y700 = 15 and Acc700 = 10 this reads 5.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 70 Cm : " + Math.Abs(nBand.Y700 - nBand.Acc700).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._70CM, Nothing, "", "")
        End If

        ' Index 19 is 33 cm: column _33CM, counters with suffix 330.
        If CheckeBand.GetItemChecked(19) Then
            ' 33CM
            gAW.GridAward.Columns("_33CM").Visible = True
            ' With Y330 = 1 and N330 = 1 the worked row reads 2.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 33 Cm : " + CInt(nBand.Y330 + nBand.N330).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._33CM, Nothing, "", "")
            ' With ParTotali = 340 this reads 338.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 33 Cm : " + (ParTotali - (nBand.Y330 + nBand.N330)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._33CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 33 Cm : " + nBand.Y330.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._33CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 33 Cm : " + nBand.N330.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._33CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 33 Cm : " + nBand.Acc330.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._33CM, Nothing, "", "")
            ' With Y330 = 1 and Acc330 = 1 this reads 0.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 33 Cm : " + Math.Abs(nBand.Y330 - nBand.Acc330).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._33CM, Nothing, "", "")
        End If

        ' Index 20 is 23 cm: column _23CM, counters with suffix 230.
        If CheckeBand.GetItemChecked(20) Then
            ' 23CM
            gAW.GridAward.Columns("_23CM").Visible = True
            ' With Y230 = 8 and N230 = 2 the worked row reads 10.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 23 Cm : " + CInt(nBand.Y230 + nBand.N230).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._23CM, Nothing, "", "")
            ' With ParTotali = 340 this reads 330.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 23 Cm : " + (ParTotali - (nBand.Y230 + nBand.N230)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._23CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 23 Cm : " + nBand.Y230.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._23CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 23 Cm : " + nBand.N230.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._23CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 23 Cm : " + nBand.Acc230.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._23CM, Nothing, "", "")
            ' With Y230 = 8 and Acc230 = 6 this reads 2.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 23 Cm : " + Math.Abs(nBand.Y230 - nBand.Acc230).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._23CM, Nothing, "", "")
        End If

        ' Index 21 is 13 cm: column _13CM, counters with suffix 130.
        If CheckeBand.GetItemChecked(21) Then
            ' 13CM
            gAW.GridAward.Columns("_13CM").Visible = True
            ' With Y130 = 4 and N130 = 0 the worked row reads 4.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 13 Cm : " + CInt(nBand.Y130 + nBand.N130).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._13CM, Nothing, "", "")
            ' With ParTotali = 340 this reads 336.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 13 Cm : " + (ParTotali - (nBand.Y130 + nBand.N130)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._13CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 13 Cm : " + nBand.Y130.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._13CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 13 Cm : " + nBand.N130.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._13CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 13 Cm : " + nBand.Acc130.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._13CM, Nothing, "", "")
            ' With Y130 = 4 and Acc130 = 4 this reads 0.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 13 Cm : " + Math.Abs(nBand.Y130 - nBand.Acc130).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._13CM, Nothing, "", "")
        End If

        ' Index 22 is 9 cm: column _9CM, counters with suffix 900.
        If CheckeBand.GetItemChecked(22) Then
            ' 9CM
            gAW.GridAward.Columns("_9CM").Visible = True
            ' With Y900 = 0 and N900 = 2 the worked row reads 2 while the confirmed row below
            ' reads 0.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 9 Cm : " + CInt(nBand.Y900 + nBand.N900).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._9CM, Nothing, "", "")
            ' With ParTotali = 340 this reads 338.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 9 Cm : " + (ParTotali - (nBand.Y900 + nBand.N900)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._9CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 9 Cm : " + nBand.Y900.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._9CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 9 Cm : " + nBand.N900.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._9CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 9 Cm : " + nBand.Acc900.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._9CM, Nothing, "", "")
            ' With Y900 = 0 and Acc900 = 0 this reads 0.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 9 Cm : " + Math.Abs(nBand.Y900 - nBand.Acc900).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._9CM, Nothing, "", "")
        End If

        ' Index 23 is 6 cm: column _6CM, counters with suffix 600.
        If CheckeBand.GetItemChecked(23) Then
            ' 6CM
            gAW.GridAward.Columns("_6CM").Visible = True
            ' With Y600 = 2 and N600 = 1 the worked row reads 3.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 6 Cm : " + CInt(nBand.Y600 + nBand.N600).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._6CM, Nothing, "", "")
            ' With ParTotali = 340 this reads 337.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 6 Cm : " + (ParTotali - (nBand.Y600 + nBand.N600)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._6CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 6 Cm : " + nBand.Y600.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._6CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 6 Cm : " + nBand.N600.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._6CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 6 Cm : " + nBand.Acc600.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._6CM, Nothing, "", "")
            ' With Y600 = 2 and Acc600 = 1 this reads 1.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 6 Cm : " + Math.Abs(nBand.Y600 - nBand.Acc600).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._6CM, Nothing, "", "")
        End If

        ' Index 24 is 3 cm: column _3CM, counters with suffix 300.
        If CheckeBand.GetItemChecked(24) Then
            ' 3CM
            gAW.GridAward.Columns("_3CM").Visible = True
            ' With Y300 = 5 and N300 = 2 the worked row reads 7.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 3 Cm : " + CInt(nBand.Y300 + nBand.N300).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._3CM, Nothing, "", "")
            ' With ParTotali = 340 this reads 333.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 3 Cm : " + (ParTotali - (nBand.Y300 + nBand.N300)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._3CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 3 Cm : " + nBand.Y300.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._3CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 3 Cm : " + nBand.N300.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._3CM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 3 Cm : " + nBand.Acc300.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._3CM, Nothing, "", "")
            ' With Y300 = 5 and Acc300 = 3 this reads 2.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 3 Cm : " + Math.Abs(nBand.Y300 - nBand.Acc300).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._3CM, Nothing, "", "")
        End If

        ' The 1.25 cm band is shown in the column named _12MM and reported under
        ' NomiColonne._12MM, not under a name ending in CM. Its counters are the fields with
        ' suffix 1200.
        If CheckeBand.GetItemChecked(25) Then
            ' 1.25CM
            gAW.GridAward.Columns("_12MM").Visible = True
            ' The worked row for 1.25 cm is Y1200 + N1200. With Y1200 = 1 and N1200 = 0 it reads
            ' 1.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 1.25 Cm : " + CInt(nBand.Y1200 + nBand.N1200).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._12MM, Nothing, "", "")
            ' With ParTotali = 340 this reads 339.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 1.25 Cm mm : " + (ParTotali - (nBand.Y1200 + nBand.N1200)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._12MM, Nothing, "", "")
            ' Y1200 = 1 prints 1.
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 1.25 Cm : " + nBand.Y1200.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._12MM, Nothing, "", "")
            ' N1200 = 0 prints 0.
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 1.25 Cm : " + nBand.N1200.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._12MM, Nothing, "", "")
            ' Acc1200 = 0 prints 0.
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 1.25 Cm : " + nBand.Acc1200.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._12MM, Nothing, "", "")
            ' With Y1200 = 1 and Acc1200 = 0 this reads 1.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 1.25 Cm : " + Math.Abs(nBand.Y1200 - nBand.Acc1200).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._12MM, Nothing, "", "")
        End If

        ' 6 mm reads the 6000 fields and column _6MM. The 6 m block at index 14 uses suffix 6 and
        ' column _6M, and the 6 cm block at index 23 uses suffix 600 and column _6CM. The three
        ' are easy to mix up when copying a block.
        If CheckeBand.GetItemChecked(26) Then
            ' 6mm
            gAW.GridAward.Columns("_6MM").Visible = True
            ' The worked row for 6 mm is Y6000 + N6000. With Y6000 = 0 and N6000 = 1 it reads 1.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 6 mm : " + CInt(nBand.Y6000 + nBand.N6000).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._6MM, Nothing, "", "")
            ' With ParTotali = 340 this reads 339.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 6 mm : " + (ParTotali - (nBand.Y6000 + nBand.N6000)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._6MM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 6 mm : " + nBand.Y6000.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._6MM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 6 mm : " + nBand.N6000.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._6MM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 6 mm : " + nBand.Acc6000.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._6MM, Nothing, "", "")
            ' With Y6000 = 0 and Acc6000 = 0 this reads 0.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 6 mm : " + Math.Abs(nBand.Y6000 - nBand.Acc6000).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._6MM, Nothing, "", "")
        End If

        ' 4 mm reads the 4000 fields and column _4MM. The 4 m block at index 15 reads suffix 4 and
        ' column _4M, a one-letter difference in the column name.
        If CheckeBand.GetItemChecked(27) Then
            ' 4mm
            gAW.GridAward.Columns("_4MM").Visible = True
            ' The worked row for 4 mm is Y4000 + N4000. With Y4000 = 1 and N4000 = 1 it reads 2.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 4 mm : " + CInt(nBand.Y4000 + nBand.N4000).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._4MM, Nothing, "", "")
            ' With ParTotali = 340 this reads 338.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 4 mm : " + (ParTotali - (nBand.Y4000 + nBand.N4000)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._4MM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 4 mm : " + nBand.Y4000.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._4MM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 4 mm : " + nBand.N4000.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._4MM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 4 mm : " + nBand.Acc4000.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._4MM, Nothing, "", "")
            ' With Y4000 = 1 and Acc4000 = 1 this reads 0.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 4 mm : " + Math.Abs(nBand.Y4000 - nBand.Acc4000).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._4MM, Nothing, "", "")
        End If

        ' 2 mm reads the 2000 fields and column _2MM. The 2 m block at index 16 reads suffix 2 and
        ' column _2M.
        If CheckeBand.GetItemChecked(28) Then
            ' 2mm
            gAW.GridAward.Columns("_2MM").Visible = True
            ' The worked row for 2 mm is Y2000 + N2000. With Y2000 = 2 and N2000 = 0 it reads 2.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 2 mm : " + CInt(nBand.Y2000 + nBand.N2000).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._2MM, Nothing, "", "")
            ' With ParTotali = 340 this reads 338.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 2 mm : " + (ParTotali - (nBand.Y2000 + nBand.N2000)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._2MM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 2 mm : " + nBand.Y2000.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._2MM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 2 mm : " + nBand.N2000.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._2MM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 2 mm : " + nBand.Acc2000.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._2MM, Nothing, "", "")
            ' With Y2000 = 2 and Acc2000 = 1 this reads 1.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 2 mm : " + Math.Abs(nBand.Y2000 - nBand.Acc2000).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._2MM, Nothing, "", "")
        End If

        ' Index 29 is the highest index read here. A new band needs its own block with a new
        ' checklist index, column name, NomiColonne value and counter fields, and all four must be
        ' kept in step.
        If CheckeBand.GetItemChecked(29) Then
            ' 1MM
            gAW.GridAward.Columns("_1MM").Visible = True
            ' This is the last block. With all 30 indexes ticked the method adds 30 × 6 = 180
            ' rows, and these six for 1 mm come last.
            InsertAwardInfo(BBL.GetResource("Str_Collegati") + " in 1 mm : " + CInt(nBand.Y1000 + nBand.N1000).ToString, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne._1MM, Nothing, "", "")
            ' With ParTotali = 340, Y1000 = 0 and N1000 = 0 this reads 340.
            InsertAwardInfo(BBL.GetResource("Str_noncollegati") + " in 1 mm : " + (ParTotali - (nBand.Y1000 + nBand.N1000)).ToString, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne._1MM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_Confermati") + " in 1 mm : " + nBand.Y1000.ToString, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne._1MM, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_NonConfermati") + " in 1 mm : " + nBand.N1000.ToString, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne._1MM, Nothing, "", "")
            ' Acc1000 = 0 prints 0.
            InsertAwardInfo(BBL.GetResource("Str_accreditate") + " in 1 mm : " + nBand.Acc1000.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne._1MM, Nothing, "", "")
            ' This is the last row the method can add. With Y1000 = 0 and Acc1000 = 0 it reads 0.
            InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") + " in 1 mm : " + Math.Abs(nBand.Y1000 - nBand.Acc1000).ToString, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne._1MM, Nothing, "", "")
        End If
    End Sub
End Class
