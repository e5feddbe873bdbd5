Option Strict Off
Option Explicit On
Imports BBlogger
Imports System.Threading.Timer
Imports BBlogger.ClassBBlogger
Imports BBlogger.ClassAward
Namespace Global.BBlogger
Partial Public Class UCvariAwards
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Checks every award reference typed in the FlowAW panel against the contact's UTC start date.
    ''' It writes the outcome into ParQso.REF_AWD. A reference is stored only when its award passes
    ''' the check, and a failing award has its field blanked. An empty box leaves its field exactly
    ''' as it was. ParQso is passed ByRef, so the changes reach the caller even if QSOLOG is a value
    ''' type.
    ''' </summary>
    Public Sub LoadAndCheckAward(ByRef ParQso As QSOLOG)

        'se l'utente ha carcato il valore nel TBX della lista award verifica per singolo Award se è veramente assegnabile
        Try
            ' Each control in FlowAW is taken as a UCaward, so the loop expects the panel to hold
            ' only UCaward controls. The empty Catch swallows any exception raised during the
            ' pass, whether from that conversion or from a validity check. Fields already written
            ' keep their new values, the remaining controls are not looked at, and the caller is
            ' not told. An empty panel leaves the contact unchanged. If two controls share a Type,
            ' the later one in panel order decides the field.
            For Each Ctr As UCaward In FlowAW.Controls
                ' An empty box counts as "nothing entered", and the matching field on the contact
                ' is not touched, so a value already on ParQso survives. The text is trimmed first,
                ' as the box is trimmed only when it loses the focus.
                Ctr.TxtRefAW.Text = Ctr.TxtRefAW.Text.Trim()
                ' After the trim, a box holding only blanks compares equal to "" here and is
                ' skipped exactly like an empty one. The trimmed string is also written back into
                ' the control, so a box showing "  AB 12 " now shows "AB 12". That trimmed value
                ' is the text any branch below copies onto the contact.
                If Ctr.TxtRefAW.Text <> "" Then
                    ' Most cases pass the enum member name from Type.ToString as the key for
                    ' AwardIsValid. Renaming a CUSTOMERaward member therefore changes the key that
                    ' is looked up. A Type that matches no Case leaves the contact unchanged.
                    Select Case Ctr.Type
                        ' Every case below has the same shape: the Case member, the key and the
                        ' REF_AWD field must all refer to the same award. A case that tests one
                        ' member but writes another field would store the reference under the
                        ' wrong award.
                        Case CUSTOMERaward.DAI
                            ' The check receives only the award key and the contact's DATAUTC_ON,
                            ' never the typed reference. Any non-empty reference is therefore
                            ' accepted whenever the award is valid on that date. The True and 0
                            ' arguments are the same in every case that calls AwardIsValid.
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ' The reference is copied exactly as typed, with no trimming or
                                ' change of case.
                                ParQso.REF_AWD.DAI = Ctr.TxtRefAW.Text
                            Else
                                ' Unlike the empty-box path, this branch removes a reference
                                ' already on the contact when the award fails on this date. Every
                                ' rejecting branch except the last ends with Continue For. Any
                                ' step later added after End Select would then run only for
                                ' accepted references, plus a rejected EUCC.
                                ParQso.REF_AWD.DAI = ""
                                Continue For
                            End If

                        ' Trace for DCI: the box holds "AB 12" and the contact already carries
                        ' REF_AWD.DCI = "XY 9", and the key passed is "DCI". If the check returns
                        ' True the field becomes "AB 12"; if it returns False the field becomes
                        ' "". Either way the earlier "XY 9" is gone once the box is filled, and
                        ' only an empty box would have kept it.
                        Case CUSTOMERaward.DCI
                            ' ParQso.DATAUTC_ON is read again in each case, but it holds one value
                            ' for the whole pass, because no branch of this method writes it and
                            ' only fields under REF_AWD change. Every award in the panel is
                            ' therefore judged against the same contact date.
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DCI = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DCI = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DOK
                            ' DOK is checked under the fixed key "DLD", not its enum name.
                            ' Renaming the DOK member does not affect this lookup, and any change
                            ' to that key has to be made on this line.
                            If varAward.AwardIsValid("DLD", ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DOK = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DOK = ""
                                Continue For
                            End If

                        ' Select Case runs only the first Case whose value equals Ctr.Type, so
                        ' once a control matches IOCA here, none of the cases below are tested for
                        ' it. If two members ever shared one underlying value, only the earlier of
                        ' their two cases could run for either of them.
                        Case CUSTOMERaward.IOCA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.IOCA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.IOCA = ""
                                Continue For
                            End If

                        ' Worked duplicate for MIA: two MIA boxes in panel order hold "AB 1" and
                        ' "AB 2", and both are checked under the key "MIA" on the same date. If
                        ' both checks pass, REF_AWD.MIA ends as "AB 2". If the second check fails,
                        ' the field ends as "", wiping the "AB 1" written a moment earlier.
                        Case CUSTOMERaward.MIA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.MIA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.MIA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.OBLAST
                            ' Like DOK, OBLAST is checked under a fixed key, "MMIL", rather than
                            ' its enum name, while the reference is still written to the OBLAST
                            ' field.
                            If varAward.AwardIsValid("MMIL", ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.OBLAST = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.OBLAST = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.COUNTY
                            ' COUNTY is checked under the fixed key "USA_CA" instead of its enum
                            ' name, and the result lands in the COUNTY field.
                            If varAward.AwardIsValid("USA_CA", ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.COUNTY = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.COUNTY = ""
                                Continue For
                            End If

                        ' A field is written only for an award whose box is filled. A contact
                        ' arriving with REF_AWD.CORA = "AB 7" and no CORA control in FlowAW, or
                        ' only an empty one, goes back to the caller with "AB 7" still in place,
                        ' even if CORA would fail on this date.
                        Case CUSTOMERaward.CORA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.CORA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.CORA = ""
                                Continue For
                            End If

                        ' The key for this case is "H26", the member name as ToString returns it,
                        ' digits included. No trimming, change of case or other rewriting is
                        ' applied to the key before the call, so the lookup sees exactly the
                        ' member's spelling.
                        Case CUSTOMERaward.H26
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.H26 = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.H26 = ""
                                Continue For
                            End If

                        ' If AwardIsValid throws while checking WAIP, the assignment below is
                        ' never reached and the Catch ends the pass. REF_AWD.WAIP keeps whatever
                        ' it held on entry, and fields already written for earlier controls stay
                        ' changed. Controls after this one in FlowAW are not read at all.
                        Case CUSTOMERaward.WAIP
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WAIP = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WAIP = ""
                                Continue For
                            End If

                        ' DDFM follows the common pattern with the key "DDFM". A reference entered
                        ' for a date on which the check fails is not kept anywhere on the contact.
                        ' The typed text remains only in the box, while the DDFM field is set to
                        ' "".
                        Case CUSTOMERaward.DDFM
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DDFM = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DDFM = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DPF
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DPF = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DPF = ""
                                Continue For
                            End If

                        ' A box of type IIA writes only REF_AWD.IIA and never touches
                        ' REF_AWD.IIA_NEW, whose case sits further down. Entering a reference here
                        ' and none in an IIA_NEW box leaves IIA_NEW exactly as it was.
                        Case CUSTOMERaward.IIA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.IIA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.IIA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.RDA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.RDA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.RDA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WAJA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WAJA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WAJA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.JCC
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.JCC = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.JCC = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.JCG
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.JCG = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.JCG = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WAS
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WAS = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WAS = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.POLSKA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.POLSKA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.POLSKA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.SP_POWIAT
                            ' SP_POWIAT is checked under the fixed key "SPPA" instead of its enum
                            ' name, so renaming the member leaves this lookup unchanged.
                            If varAward.AwardIsValid("SPPA", ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.SP_POWIAT = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.SP_POWIAT = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.C19D
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.C19D = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.C19D = ""
                                Continue For
                            End If

                        ' Trace for TRA on a contact date for which AwardIsValid rejects "TRA":
                        ' the box text "AB 3" is discarded, REF_AWD.TRA is set to "", and Continue
                        ' For moves straight on to the next control in FlowAW.
                        Case CUSTOMERaward.TRA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.TRA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.TRA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WACE
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WACE = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WACE = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WABRA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WABRA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WABRA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.CCC
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.CCC = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.CCC = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.URDA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.URDA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.URDA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WAU
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WAU = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WAU = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.CDM
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.CDM = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.CDM = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.IOSA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.IOSA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.IOSA = ""
                                Continue For
                            End If

                        ' Here the member name, the key and the field name are all the word
                        ' LIGHTHOUSES. The key is derived at run time from the member, while the
                        ' field name is fixed in source. Renaming the enum member alone would
                        ' change the lookup to the new spelling but still write to
                        ' REF_AWD.LIGHTHOUSES.
                        Case CUSTOMERaward.LIGHTHOUSES
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.LIGHTHOUSES = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.LIGHTHOUSES = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DLI
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DLI = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DLI = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DCIN
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DCIN = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DCIN = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DCS
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DCS = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DCS = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.TPEA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.TPEA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.TPEA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WASL
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WASL = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WASL = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DCE
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DCE = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DCE = ""
                                Continue For
                            End If


                        Case CUSTOMERaward.DFCF
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DFCF = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DFCF = ""
                                Continue For
                            End If


                        Case CUSTOMERaward.DIE
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DIE = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DIE = ""
                                Continue For
                            End If


                        Case CUSTOMERaward.DIEI
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DIEI = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DIEI = ""
                                Continue For
                            End If


                        Case CUSTOMERaward.BCA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.BCA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.BCA = ""
                                Continue For
                            End If


                        Case CUSTOMERaward.DME
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DME = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DME = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DIA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DIA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DIA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.GIA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.GIA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.GIA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DIFM
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DIFM = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DIFM = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.CANADAWARD
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.CANADAWARD = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.CANADAWARD = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.CISA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.CISA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.CISA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.USISL
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.USISL = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.USISL = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.CASHOTA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.CASHOTA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.CASHOTA = ""
                                Continue For
                            End If

                        ' ToString keeps the underscore, so the key sent here is "COTA_RUSSIA",
                        ' with no spaces or hyphens. The other COTA members below, COTA_9A and
                        ' COTA_YL, follow the same rule with their own keys and fields.
                        Case CUSTOMERaward.COTA_RUSSIA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.COTA_RUSSIA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.COTA_RUSSIA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.GCOTA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.GCOTA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.GCOTA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WFF
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WFF = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WFF = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WALA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WALA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WALA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WANCA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WANCA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WANCA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.HOLYLAND
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.HOLYLAND = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.HOLYLAND = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WASA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WASA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WASA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.SCA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.SCA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.SCA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.IFFA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.IFFA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.IFFA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DMI
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DMI = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DMI = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.EURA
                            ' EURA alone goes through IsValidEURA, which receives the typed
                            ' reference instead of the award name. The outcome can therefore
                            ' differ between two references on the same date. With duplicate EURA
                            ' controls, a later invalid reference blanks an earlier valid one. No
                            ' numeric argument is passed here.
                            If varAward.IsValidEURA(Ctr.TxtRefAW.Text, ParQso.DATAUTC_ON, True) Then
                                ' The stored text is the same string IsValidEURA just examined.
                                ' When this branch runs, REF_AWD.EURA therefore holds a reference
                                ' that was accepted for this contact's date, never a different one
                                ' typed elsewhere.
                                ParQso.REF_AWD.EURA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.EURA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WAB_SQ
                            ' WAB_SQ has no validity check. Any non-empty text is stored whatever
                            ' the contact date, and this method never blanks the field.
                            ParQso.REF_AWD.WAB_SQ = Ctr.TxtRefAW.Text

                        ' WABP has nothing to do with the unchecked WAB_SQ just above. It goes
                        ' through AwardIsValid under "WABP", so a date on which that check fails
                        ' blanks REF_AWD.WABP. A WAB_SQ box on the same contact is stored
                        ' regardless of the date.
                        Case CUSTOMERaward.WABP
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WABP = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WABP = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.RAAG
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.RAAG = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.RAAG = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.CCA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.CCA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.CCA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WAHUC
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WAHUC = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WAHUC = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WLOTA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WLOTA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WLOTA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.SCOTIA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.SCOTIA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.SCOTIA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.SOTA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.SOTA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.SOTA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.JIA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.JIA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.JIA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.RRA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.RRA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.RRA = ""
                                Continue For
                            End If

                        ' The key is the full member name "PIP_PORTUGAL", underscore included. Its
                        ' text is read from Ctr.Type at run time, so the enum member's spelling,
                        ' not the field name REF_AWD.PIP_PORTUGAL, decides what AwardIsValid is
                        ' asked about.
                        Case CUSTOMERaward.PIP_PORTUGAL
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.PIP_PORTUGAL = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.PIP_PORTUGAL = ""
                                Continue For
                            End If

                        ' DIP here and DPI further down use the same letters in a different order.
                        ' Each is its own member, key and field, so a reference typed in a DIP box
                        ' is checked under "DIP" and stored only in REF_AWD.DIP.
                        Case CUSTOMERaward.DIP
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DIP = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DIP = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DIFO
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DIFO = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DIFO = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.SPIA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.SPIA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.SPIA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.ATDA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.ATDA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.ATDA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.ROMANIA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.ROMANIA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.ROMANIA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DAV
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DAV = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DAV = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WVA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WVA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WVA = ""
                                Continue For
                            End If


                        Case CUSTOMERaward.DAS
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DAS = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DAS = ""
                                Continue For
                            End If

                        ' DAIN and DAI at the top of the Select are separate members. Select Case
                        ' compares whole values, not name prefixes, so a DAIN box matches only
                        ' this case, is checked under "DAIN" and writes only REF_AWD.DAIN. The
                        ' same holds for DCIN against DCI and URDA against RDA.
                        Case CUSTOMERaward.DAIN
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DAIN = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DAIN = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.PGA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.PGA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.PGA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.GIOTA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.GIOTA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.GIOTA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DVGE
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DVGE = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DVGE = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WCA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WCA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WCA = ""
                                Continue For
                            End If

                        ' The key is the whole member name, "OK_COUNTIES_AWARD", underscores
                        ' included. It shares the letters OK with CCA_OK further down, but each
                        ' member has its own case, key and field, so the two never affect each
                        ' other.
                        Case CUSTOMERaward.OK_COUNTIES_AWARD
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.OK_COUNTIES_AWARD = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.OK_COUNTIES_AWARD = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.SLOVENSKO
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.SLOVENSKO = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.SLOVENSKO = ""
                                Continue For
                            End If

                        ' The key here is "COTA_9A", with the digit and the underscore kept as
                        ' ToString returns them. A passing check stores the box text in
                        ' REF_AWD.COTA_9A and a failing one blanks only that field.
                        Case CUSTOMERaward.COTA_9A
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.COTA_9A = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.COTA_9A = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.CCA_OK
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.CCA_OK = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.CCA_OK = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.SCA_OM
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.SCA_OM = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.SCA_OM = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.S5_WCA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.S5_WCA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.S5_WCA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.ZWP
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.ZWP = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.ZWP = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.RHO
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.RHO = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.RHO = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.COTA_YL
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.COTA_YL = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.COTA_YL = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DCFP
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DCFP = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DCFP = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DMHP
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DMHP = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DMHP = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.IDES
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.IDES = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.IDES = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.ASC_AWARD
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.ASC_AWARD = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.ASC_AWARD = ""
                                Continue For
                            End If

                        ' Members with a shared prefix are distinct awards with their own fields.
                        ' Examples are IIA and IIA_NEW, DIA and DIA_IT, CCA and CCA_OK, SCA and
                        ' SCA_OM, and WCA and S5_WCA. Each is checked under its own member name,
                        ' so a contact can hold both of a pair.
                        Case CUSTOMERaward.IIA_NEW
                            ' Trace for a pair: one contact has an IIA box with "AB 1" and an
                            ' IIA_NEW box with "AB 2". Each is checked under its own key, "IIA"
                            ' and "IIA_NEW". If IIA fails and IIA_NEW passes, the contact ends
                            ' with REF_AWD.IIA = "" and REF_AWD.IIA_NEW = "AB 2".
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.IIA_NEW = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.IIA_NEW = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.LDK
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.LDK = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.LDK = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DMF
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DMF = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DMF = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DPI
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DPI = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DPI = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WHSA
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WHSA = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WHSA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WAIL
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WAIL = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WAIL = ""
                                Continue For
                            End If

                        ' The key for this case is "DIA_IT", not "DIA", so the two awards can pass
                        ' or fail independently on the same date. A failing DIA_IT blanks only
                        ' REF_AWD.DIA_IT.
                        Case CUSTOMERaward.DIA_IT
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DIA_IT = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DIA_IT = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DVR
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DVR = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DVR = ""
                                Continue For
                            End If

                        ' An award's reference reaches the contact here only when three things
                        ' exist together: a CUSTOMERaward member, a REF_AWD field and a Case in
                        ' this Select. A UCaward whose Type has no Case still has its box trimmed
                        ' above, but its text is never copied onto ParQso.
                        Case CUSTOMERaward.DEE
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DEE = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DEE = ""
                                Continue For
                            End If
                        ' EUCC is the last case, so its rejecting branch ends the loop body
                        ' without Continue For and behaves the same as the branches above it.
                        Case CUSTOMERaward.EUCC
                            If varAward.AwardIsValid(Ctr.Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.EUCC = Ctr.TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.EUCC = ""
                            End If


                    End Select
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub


End Class
End Namespace
