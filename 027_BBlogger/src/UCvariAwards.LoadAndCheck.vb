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
                ' is not touched, so a value already on ParQso survives. Text made only of spaces
                ' is not empty here, so it goes through the check and is stored as typed.
                If CType(Ctr, UCaward).TxtRefAW.Text <> "" Then
                    ' Most cases pass the enum member name from Type.ToString as the key for
                    ' AwardIsValid. Renaming a CUSTOMERaward member therefore changes the key that
                    ' is looked up. A Type that matches no Case leaves the contact unchanged.
                    Select Case CType(Ctr, UCaward).Type
                        ' Every case below has the same shape: the Case member, the key and the
                        ' REF_AWD field must all refer to the same award. A case that tests one
                        ' member but writes another field would store the reference under the
                        ' wrong award.
                        Case CUSTOMERaward.DAI
                            ' The check receives only the award key and the contact's DATAUTC_ON,
                            ' never the typed reference. Any non-empty reference is therefore
                            ' accepted whenever the award is valid on that date. The True and 0
                            ' arguments are the same in every case that calls AwardIsValid.
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ' The reference is copied exactly as typed, with no trimming or
                                ' change of case.
                                ParQso.REF_AWD.DAI = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ' Unlike the empty-box path, this branch removes a reference
                                ' already on the contact when the award fails on this date. Every
                                ' rejecting branch except the last ends with Continue For. Any
                                ' step later added after End Select would then run only for
                                ' accepted references, plus a rejected EUCC.
                                ParQso.REF_AWD.DAI = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DCI
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DCI = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DCI = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DOK
                            ' DOK is checked under the fixed key "DLD", not its enum name.
                            ' Renaming the DOK member does not affect this lookup, and any change
                            ' to that key has to be made on this line.
                            If varAward.AwardIsValid("DLD", ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DOK = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DOK = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.IOCA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.IOCA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.IOCA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.MIA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.MIA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.MIA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.OBLAST
                            ' Like DOK, OBLAST is checked under a fixed key, "MMIL", rather than
                            ' its enum name, while the reference is still written to the OBLAST
                            ' field.
                            If varAward.AwardIsValid("MMIL", ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.OBLAST = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.OBLAST = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.COUNTY
                            ' COUNTY is checked under the fixed key "USA_CA" instead of its enum
                            ' name, and the result lands in the COUNTY field.
                            If varAward.AwardIsValid("USA_CA", ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.COUNTY = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.COUNTY = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.CORA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.CORA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.CORA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.H26
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.H26 = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.H26 = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WAIP
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WAIP = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WAIP = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DDFM
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DDFM = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DDFM = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DPF
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DPF = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DPF = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.IIA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.IIA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.IIA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.RDA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.RDA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.RDA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WAJA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WAJA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WAJA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.JCC
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.JCC = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.JCC = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.JCG
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.JCG = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.JCG = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WAS
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WAS = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WAS = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.POLSKA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.POLSKA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.POLSKA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.SP_POWIAT
                            ' SP_POWIAT is checked under the fixed key "SPPA" instead of its enum
                            ' name, so renaming the member leaves this lookup unchanged.
                            If varAward.AwardIsValid("SPPA", ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.SP_POWIAT = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.SP_POWIAT = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.C19D
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.C19D = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.C19D = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.TRA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.TRA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.TRA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WACE
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WACE = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WACE = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WABRA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WABRA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WABRA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.CCC
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.CCC = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.CCC = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.URDA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.URDA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.URDA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WAU
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WAU = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WAU = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.CDM
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.CDM = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.CDM = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.IOSA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.IOSA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.IOSA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.LIGHTHOUSES
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.LIGHTHOUSES = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.LIGHTHOUSES = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DLI
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DLI = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DLI = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DCIN
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DCIN = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DCIN = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DCS
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DCS = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DCS = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.TPEA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.TPEA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.TPEA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WASL
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WASL = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WASL = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DCE
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DCE = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DCE = ""
                                Continue For
                            End If


                        Case CUSTOMERaward.DFCF
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DFCF = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DFCF = ""
                                Continue For
                            End If


                        Case CUSTOMERaward.DIE
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DIE = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DIE = ""
                                Continue For
                            End If


                        Case CUSTOMERaward.DIEI
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DIEI = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DIEI = ""
                                Continue For
                            End If


                        Case CUSTOMERaward.BCA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.BCA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.BCA = ""
                                Continue For
                            End If


                        Case CUSTOMERaward.DME
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DME = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DME = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DIA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DIA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DIA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.GIA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.GIA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.GIA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DIFM
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DIFM = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DIFM = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.CANADAWARD
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.CANADAWARD = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.CANADAWARD = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.CISA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.CISA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.CISA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.USISL
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.USISL = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.USISL = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.CASHOTA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.CASHOTA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.CASHOTA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.COTA_RUSSIA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.COTA_RUSSIA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.COTA_RUSSIA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.GCOTA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.GCOTA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.GCOTA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WFF
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WFF = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WFF = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WALA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WALA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WALA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WANCA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WANCA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WANCA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.HOLYLAND
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.HOLYLAND = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.HOLYLAND = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WASA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WASA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WASA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.SCA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.SCA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.SCA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.IFFA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.IFFA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.IFFA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DMI
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DMI = CType(Ctr, UCaward).TxtRefAW.Text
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
                            If varAward.IsValidEURA(CType(Ctr, UCaward).TxtRefAW.Text, ParQso.DATAUTC_ON, True) Then
                                ParQso.REF_AWD.EURA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.EURA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WAB_SQ
                            ' WAB_SQ has no validity check. Any non-empty text is stored whatever
                            ' the contact date, and this method never blanks the field.
                            ParQso.REF_AWD.WAB_SQ = CType(Ctr, UCaward).TxtRefAW.Text

                        Case CUSTOMERaward.WABP
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WABP = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WABP = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.RAAG
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.RAAG = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.RAAG = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.CCA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.CCA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.CCA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WAHUC
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WAHUC = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WAHUC = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WLOTA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WLOTA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WLOTA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.SCOTIA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.SCOTIA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.SCOTIA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.SOTA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.SOTA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.SOTA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.JIA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.JIA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.JIA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.RRA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.RRA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.RRA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.PIP_PORTUGAL
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.PIP_PORTUGAL = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.PIP_PORTUGAL = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DIP
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DIP = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DIP = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DIFO
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DIFO = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DIFO = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.SPIA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.SPIA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.SPIA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.ATDA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.ATDA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.ATDA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.ROMANIA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.ROMANIA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.ROMANIA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DAV
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DAV = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DAV = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WVA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WVA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WVA = ""
                                Continue For
                            End If


                        Case CUSTOMERaward.DAS
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DAS = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DAS = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DAIN
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DAIN = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DAIN = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.PGA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.PGA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.PGA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.GIOTA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.GIOTA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.GIOTA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DVGE
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DVGE = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DVGE = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WCA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WCA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WCA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.OK_COUNTIES_AWARD
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.OK_COUNTIES_AWARD = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.OK_COUNTIES_AWARD = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.SLOVENSKO
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.SLOVENSKO = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.SLOVENSKO = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.COTA_9A
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.COTA_9A = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.COTA_9A = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.CCA_OK
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.CCA_OK = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.CCA_OK = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.SCA_OM
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.SCA_OM = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.SCA_OM = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.S5_WCA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.S5_WCA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.S5_WCA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.ZWP
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.ZWP = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.ZWP = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.RHO
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.RHO = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.RHO = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.COTA_YL
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.COTA_YL = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.COTA_YL = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DCFP
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DCFP = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DCFP = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DMHP
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DMHP = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DMHP = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.IDES
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.IDES = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.IDES = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.ASC_AWARD
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.ASC_AWARD = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.ASC_AWARD = ""
                                Continue For
                            End If

                        ' Members with a shared prefix are distinct awards with their own fields.
                        ' Examples are IIA and IIA_NEW, DIA and DIA_IT, CCA and CCA_OK, SCA and
                        ' SCA_OM, and WCA and S5_WCA. Each is checked under its own member name,
                        ' so a contact can hold both of a pair.
                        Case CUSTOMERaward.IIA_NEW
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.IIA_NEW = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.IIA_NEW = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.LDK
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.LDK = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.LDK = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DMF
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DMF = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DMF = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DPI
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DPI = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DPI = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WHSA
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WHSA = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WHSA = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.WAIL
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.WAIL = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.WAIL = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DIA_IT
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DIA_IT = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DIA_IT = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DVR
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DVR = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DVR = ""
                                Continue For
                            End If

                        Case CUSTOMERaward.DEE
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.DEE = CType(Ctr, UCaward).TxtRefAW.Text
                            Else
                                ParQso.REF_AWD.DEE = ""
                                Continue For
                            End If
                        ' EUCC is the last case, so its rejecting branch ends the loop body
                        ' without Continue For and behaves the same as the branches above it.
                        Case CUSTOMERaward.EUCC
                            If varAward.AwardIsValid(CType(Ctr, UCaward).Type.ToString, ParQso.DATAUTC_ON, True, 0) Then
                                ParQso.REF_AWD.EUCC = CType(Ctr, UCaward).TxtRefAW.Text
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
