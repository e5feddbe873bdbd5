' Copies the reference text from each award entry control on the FlowAW panel into the matching
' member of nQso.REF_AWD, so the contact record carries the award references shown in this user
' control. LoadOwnAwards walks FlowAW.Controls in collection order. For each UCaward it reads Type
' to choose the target member and takes the text of its TxtRefAW box unchanged. The method shares
' state with the rest of the class only through nQso, which it writes to but doesn't create, so
' nQso must already hold the record to fill before the call. Members for award types with no
' control on the panel keep whatever value they had before.
Partial Public Class UCvariAwards
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Pulls award references from the UI into nQso.REF_AWD. It has no return value and gives no
    ''' sign of success. Its only effect is the assignments, and a failure partway through leaves
    ''' earlier assignments in place because nothing is undone.
    ''' </summary>
    Private Sub LoadOwnAwards()
        ' Every exception raised inside the loop ends up in the empty Catch below and is dropped.
        ' The caller can't tell a full copy from a partial one, and controls after the failing one
        ' are never read.
        Try
            ' The With target is evaluated once, so every .REF_AWD assignment in the loop writes
            ' into the same nQso record across all iterations.
            With nQso
                ' Controls are visited in FlowAW's collection order, and each one is converted to
                ' UCaward as it's taken. The panel is therefore expected to hold only UCaward
                ' controls: a failed conversion ends the loop through the Catch and skips every
                ' control after it.
                For Each Aw As UCaward In FlowAW.Controls
                    ' Aw.Type decides which single member receives the text. Select Case runs only
                    ' the first matching branch and there is no Case Else, so a control whose Type
                    ' matches none of these values is passed over and changes nothing.
                    Select Case Aw.Type
                        ' Every branch follows one pattern: the enum value and the REF_AWD member
                        ' have the same name. A new award type needs an enum value, a member and a
                        ' branch here, or its controls are silently ignored.
                        Case ClassAward.CUSTOMERaward.DAI

                            ' Text is copied as-is, with no trimming or check, so an empty box
                            ' writes an empty string and clears a value set earlier. If two
                            ' controls share a Type, the later one in FlowAW order wins. For
                            ' example, DAI controls holding A and then B leave .REF_AWD.DAI as B.
                            .REF_AWD.DAI = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DCI

                            .REF_AWD.DCI = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DOK

                            .REF_AWD.DOK = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.IOCA

                            .REF_AWD.IOCA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.MIA

                            .REF_AWD.MIA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.OBLAST

                            .REF_AWD.OBLAST = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.COUNTY

                            ' COUNTY and OK_COUNTIES_AWARD are separate enum values writing
                            ' separate members, so filling one never touches the other.
                            .REF_AWD.COUNTY = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.CORA

                            .REF_AWD.CORA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.H26

                            .REF_AWD.H26 = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.WAIP

                            .REF_AWD.WAIP = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DDFM

                            .REF_AWD.DDFM = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DPF

                            .REF_AWD.DPF = Aw.TxtRefAW.Text

                        ' IIA and IIA_NEW are distinct types with distinct members. A control of
                        ' type IIA_NEW leaves .REF_AWD.IIA unchanged, and the reverse is also
                        ' true.
                        Case ClassAward.CUSTOMERaward.IIA

                            .REF_AWD.IIA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.RDA

                            .REF_AWD.RDA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.WAJA

                            .REF_AWD.WAJA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.JCC

                            .REF_AWD.JCC = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.JCG

                            .REF_AWD.JCG = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.WAS

                            .REF_AWD.WAS = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.POLSKA

                            .REF_AWD.POLSKA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.SP_POWIAT

                            .REF_AWD.SP_POWIAT = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.C19D

                            .REF_AWD.C19D = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.TRA

                            .REF_AWD.TRA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.WACE

                            .REF_AWD.WACE = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.WABRA

                            .REF_AWD.WABRA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.CCC

                            .REF_AWD.CCC = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.URDA

                            .REF_AWD.URDA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.WAU

                            .REF_AWD.WAU = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.CDM

                            .REF_AWD.CDM = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.IOSA

                            .REF_AWD.IOSA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.LIGHTHOUSES

                            .REF_AWD.LIGHTHOUSES = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DLI

                            .REF_AWD.DLI = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DCIN

                            .REF_AWD.DCIN = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DCS

                            .REF_AWD.DCS = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.TPEA

                            .REF_AWD.TPEA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.WASL

                            .REF_AWD.WASL = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DCE

                            .REF_AWD.DCE = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DFCF

                            .REF_AWD.DFCF = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DIE

                            .REF_AWD.DIE = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DIEI

                            .REF_AWD.DIEI = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.BCA

                            .REF_AWD.BCA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DME

                            .REF_AWD.DME = Aw.TxtRefAW.Text

                        ' DIA and DIA_IT are handled by different branches and stored in different
                        ' members, so both can hold a reference for the same contact.
                        Case ClassAward.CUSTOMERaward.DIA

                            .REF_AWD.DIA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.GIA

                            .REF_AWD.GIA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DIFM

                            .REF_AWD.DIFM = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.CANADAWARD

                            .REF_AWD.CANADAWARD = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.CISA

                            .REF_AWD.CISA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.USISL

                            .REF_AWD.USISL = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.CASHOTA

                            .REF_AWD.CASHOTA = Aw.TxtRefAW.Text

                        ' COTA_RUSSIA, COTA_9A and COTA_YL each have their own branch and member.
                        ' A reference entered under one of them is never copied into the others.
                        Case ClassAward.CUSTOMERaward.COTA_RUSSIA

                            .REF_AWD.COTA_RUSSIA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.GCOTA

                            .REF_AWD.GCOTA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.WFF

                            .REF_AWD.WFF = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.WALA

                            .REF_AWD.WALA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.WANCA

                            .REF_AWD.WANCA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.HOLYLAND

                            .REF_AWD.HOLYLAND = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.WASA

                            .REF_AWD.WASA = Aw.TxtRefAW.Text

                        ' SCA and SCA_OM are independent here: each writes only its own member.
                        Case ClassAward.CUSTOMERaward.SCA

                            .REF_AWD.SCA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.IFFA

                            .REF_AWD.IFFA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DMI

                            .REF_AWD.DMI = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.EURA

                            .REF_AWD.EURA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.WAB_SQ

                            .REF_AWD.WAB_SQ = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.WABP

                            .REF_AWD.WABP = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.RAAG

                            .REF_AWD.RAAG = Aw.TxtRefAW.Text

                        ' CCA and CCA_OK are separate cases. The match is on the exact enum value,
                        ' not on a shared prefix, so CCA_OK text never lands in .REF_AWD.CCA.
                        Case ClassAward.CUSTOMERaward.CCA

                            .REF_AWD.CCA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.WAHUC

                            .REF_AWD.WAHUC = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.WLOTA

                            .REF_AWD.WLOTA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.SCOTIA

                            .REF_AWD.SCOTIA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.SOTA

                            .REF_AWD.SOTA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.JIA

                            .REF_AWD.JIA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.RRA

                            .REF_AWD.RRA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.PIP_PORTUGAL

                            .REF_AWD.PIP_PORTUGAL = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DIP

                            .REF_AWD.DIP = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DIFO

                            .REF_AWD.DIFO = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.SPIA

                            .REF_AWD.SPIA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.ATDA

                            .REF_AWD.ATDA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.ROMANIA

                            .REF_AWD.ROMANIA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DAV

                            .REF_AWD.DAV = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.WVA

                            .REF_AWD.WVA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DAS

                            .REF_AWD.DAS = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DAIN

                            .REF_AWD.DAIN = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.PGA

                            .REF_AWD.PGA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.GIOTA

                            .REF_AWD.GIOTA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DVGE

                            .REF_AWD.DVGE = Aw.TxtRefAW.Text

                        ' WCA and S5_WCA are matched as separate enum values and stored in
                        ' separate members.
                        Case ClassAward.CUSTOMERaward.WCA

                            .REF_AWD.WCA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.OK_COUNTIES_AWARD

                            .REF_AWD.OK_COUNTIES_AWARD = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.SLOVENSKO

                            .REF_AWD.SLOVENSKO = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.COTA_9A

                            .REF_AWD.COTA_9A = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.CCA_OK

                            .REF_AWD.CCA_OK = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.SCA_OM

                            .REF_AWD.SCA_OM = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.S5_WCA

                            .REF_AWD.S5_WCA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.ZWP

                            .REF_AWD.ZWP = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.RHO

                            .REF_AWD.RHO = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.COTA_YL

                            .REF_AWD.COTA_YL = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DCFP

                            .REF_AWD.DCFP = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DMHP

                            .REF_AWD.DMHP = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.IDES

                            .REF_AWD.IDES = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.ASC_AWARD

                            .REF_AWD.ASC_AWARD = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.IIA_NEW

                            .REF_AWD.IIA_NEW = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.LDK

                            .REF_AWD.LDK = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DMF

                            .REF_AWD.DMF = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DPI

                            .REF_AWD.DPI = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.WHSA

                            .REF_AWD.WHSA = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.WAIL

                            .REF_AWD.WAIL = Aw.TxtRefAW.Text

                        ' This branch writes DIA_IT only. The earlier DIA branch is not reached
                        ' for this Type, because Select Case takes just the first equal value.
                        Case ClassAward.CUSTOMERaward.DIA_IT

                            .REF_AWD.DIA_IT = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DVR

                            .REF_AWD.DVR = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.DEE

                            .REF_AWD.DEE = Aw.TxtRefAW.Text

                        Case ClassAward.CUSTOMERaward.EUCC

                            ' This is the last branch. After it, any control whose Type matched
                            ' nothing falls out of the Select unchanged, and the loop moves on to
                            ' the next control.
                            .REF_AWD.EUCC = Aw.TxtRefAW.Text
                    End Select

                Next
            End With
        Catch ex As Exception

        End Try

    End Sub

End Class
