' Copies a logged contact's award references into the award editor controls hosted in FlowAW.
' LoadAwardsOfQSO walks the children of FlowAW in collection order, treating each as a UCaward.
' For each one it picks the REF_AWD field of ParQso whose name matches the control's Type enum
' value and writes that value into the control's TxtRefAW text box. The method returns nothing and
' reads no state besides FlowAW and its argument. Any exception ends the walk silently, so
' controls after the failing one keep whatever text they already had.
Imports BBlogger
Namespace Global.BBlogger
Partial Public Class UCvariAwards
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Fills each award control's reference box from ParQso.REF_AWD. ParQso and its REF_AWD member
    ''' must be non-null for any box to be filled. Otherwise the first matching case throws, the
    ''' Catch below absorbs it, and the call returns with nothing changed.
    ''' </summary>
    Public Sub LoadAwardsOfQSO(ParQso As ClassBBlogger.QSOLOG)
        ' The empty Catch swallows every exception, including cast failures raised by the loop and
        ' null references on ParQso. The caller therefore gets a normal return and no signal that
        ' filling stopped partway.
        Try
            ' Each element of FlowAW.Controls is cast to UCaward as it is reached. A child of any
            ' other type raises InvalidCastException here, which ends the loop, so every child
            ' placed in FlowAW should be a UCaward.
            For Each AwCtrl As UCaward In FlowAW.Controls

                ' Pending window messages are processed before each control is filled, so the form
                ' keeps repainting during a long walk. Event handlers can run at this point,
                ' between two assignments, while the earlier controls already show the new
                ' contact's values.
                Application.DoEvents()


                ' Each CUSTOMERaward member is paired with the REF_AWD member of the same name,
                ' one to one. For example, a control whose Type is SOTA receives
                ' ParQso.REF_AWD.SOTA. A Type with no case here leaves that control's text box
                ' untouched, so a newly added award type needs its own line.
                Select Case AwCtrl.Type

                    ' The assignment replaces the box's current text outright, so a value typed
                    ' for an earlier contact is overwritten for every type matched here.
                    Case ClassAward.CUSTOMERaward.DAI : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DAI

                    Case ClassAward.CUSTOMERaward.DCI : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DCI

                    Case ClassAward.CUSTOMERaward.DOK : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DOK

                    Case ClassAward.CUSTOMERaward.IOCA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.IOCA

                    Case ClassAward.CUSTOMERaward.MIA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.MIA

                    Case ClassAward.CUSTOMERaward.OBLAST : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.OBLAST

                    Case ClassAward.CUSTOMERaward.COUNTY : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.COUNTY

                    Case ClassAward.CUSTOMERaward.CORA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.CORA

                    Case ClassAward.CUSTOMERaward.H26 : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.H26

                    Case ClassAward.CUSTOMERaward.WAIP : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.WAIP
                    ' DDFM and DPF follow WAIP with no blank line between them, but each is still
                    ' its own independent case.
                    Case ClassAward.CUSTOMERaward.DDFM : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DDFM
                    Case ClassAward.CUSTOMERaward.DPF : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DPF

                    ' IIA reads only REF_AWD.IIA. The separate IIA_NEW type further down reads its
                    ' own field, so the two boxes can show different values.
                    Case ClassAward.CUSTOMERaward.IIA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.IIA

                    Case ClassAward.CUSTOMERaward.RDA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.RDA

                    Case ClassAward.CUSTOMERaward.WAJA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.WAJA

                    Case ClassAward.CUSTOMERaward.JCC : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.JCC
                    Case ClassAward.CUSTOMERaward.JCG : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.JCG

                    Case ClassAward.CUSTOMERaward.WAS : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.WAS

                    Case ClassAward.CUSTOMERaward.POLSKA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.POLSKA

                    Case ClassAward.CUSTOMERaward.SP_POWIAT : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.SP_POWIAT

                    Case ClassAward.CUSTOMERaward.C19D : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.C19D

                    Case ClassAward.CUSTOMERaward.TRA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.TRA

                    Case ClassAward.CUSTOMERaward.WACE : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.WACE
                    Case ClassAward.CUSTOMERaward.WABRA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.WABRA
                    Case ClassAward.CUSTOMERaward.CCC : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.CCC

                    Case ClassAward.CUSTOMERaward.WAU : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.WAU

                    Case ClassAward.CUSTOMERaward.URDA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.URDA

                    Case ClassAward.CUSTOMERaward.CDM : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.CDM

                    Case ClassAward.CUSTOMERaward.IOSA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.IOSA

                    Case ClassAward.CUSTOMERaward.LIGHTHOUSES : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.LIGHTHOUSES
                    Case ClassAward.CUSTOMERaward.DLI : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DLI
                    Case ClassAward.CUSTOMERaward.DCIN : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DCIN
                    Case ClassAward.CUSTOMERaward.DCS : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DCS
                    Case ClassAward.CUSTOMERaward.TPEA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.TPEA
                    Case ClassAward.CUSTOMERaward.WASL : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.WASL
                    Case ClassAward.CUSTOMERaward.DCE : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DCE
                    Case ClassAward.CUSTOMERaward.DFCF : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DFCF
                    Case ClassAward.CUSTOMERaward.DIE : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DIE
                    Case ClassAward.CUSTOMERaward.DIEI : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DIEI
                    Case ClassAward.CUSTOMERaward.DME : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DME
                    Case ClassAward.CUSTOMERaward.BCA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.BCA
                    Case ClassAward.CUSTOMERaward.DIA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DIA
                    Case ClassAward.CUSTOMERaward.GIA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.GIA
                    Case ClassAward.CUSTOMERaward.DIFM : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DIFM
                    Case ClassAward.CUSTOMERaward.CANADAWARD : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.CANADAWARD
                    Case ClassAward.CUSTOMERaward.CISA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.CISA
                    Case ClassAward.CUSTOMERaward.USISL : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.USISL
                    Case ClassAward.CUSTOMERaward.GCOTA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.GCOTA
                    Case ClassAward.CUSTOMERaward.CASHOTA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.CASHOTA

                    ' COTA_RUSSIA is a separate enum member and field from COTA_9A and COTA_YL
                    ' below. Each control shows only the field that matches its exact Type.
                    Case ClassAward.CUSTOMERaward.COTA_RUSSIA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.COTA_RUSSIA


                    Case ClassAward.CUSTOMERaward.WFF : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.WFF

                    Case ClassAward.CUSTOMERaward.WALA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.WALA

                    Case ClassAward.CUSTOMERaward.WANCA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.WANCA

                    Case ClassAward.CUSTOMERaward.HOLYLAND : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.HOLYLAND

                    Case ClassAward.CUSTOMERaward.WASA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.WASA
                    Case ClassAward.CUSTOMERaward.SCA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.SCA
                    Case ClassAward.CUSTOMERaward.IFFA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.IFFA
                    Case ClassAward.CUSTOMERaward.DMI : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DMI
                    Case ClassAward.CUSTOMERaward.EURA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.EURA


                    ' WAB_SQ and WABP are distinct types, each mapped to the REF_AWD field spelled
                    ' the same way, underscore included.
                    Case ClassAward.CUSTOMERaward.WAB_SQ : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.WAB_SQ
                    Case ClassAward.CUSTOMERaward.WABP : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.WABP

                    Case ClassAward.CUSTOMERaward.RAAG : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.RAAG
                    ' CCA here and CCA_OK further down are different enum members, and each reads
                    ' its own REF_AWD field.
                    Case ClassAward.CUSTOMERaward.CCA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.CCA

                    Case ClassAward.CUSTOMERaward.WAHUC : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.WAHUC
                    Case ClassAward.CUSTOMERaward.WLOTA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.WLOTA

                    Case ClassAward.CUSTOMERaward.SCOTIA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.SCOTIA

                    Case ClassAward.CUSTOMERaward.SOTA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.SOTA
                    Case ClassAward.CUSTOMERaward.JIA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.JIA


                    Case ClassAward.CUSTOMERaward.RRA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.RRA
                    Case ClassAward.CUSTOMERaward.PIP_PORTUGAL : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.PIP_PORTUGAL

                    Case ClassAward.CUSTOMERaward.DIP : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DIP
                    Case ClassAward.CUSTOMERaward.DIFO : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DIFO
                    Case ClassAward.CUSTOMERaward.SPIA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.SPIA
                    Case ClassAward.CUSTOMERaward.ATDA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.ATDA
                    Case ClassAward.CUSTOMERaward.ROMANIA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.ROMANIA

                    Case ClassAward.CUSTOMERaward.DAV : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DAV
                    Case ClassAward.CUSTOMERaward.WVA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.WVA
                    Case ClassAward.CUSTOMERaward.DAS : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DAS

                    Case ClassAward.CUSTOMERaward.DAIN : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DAIN

                    Case ClassAward.CUSTOMERaward.PGA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.PGA
                    Case ClassAward.CUSTOMERaward.GIOTA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.GIOTA
                    Case ClassAward.CUSTOMERaward.DVGE : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DVGE
                    Case ClassAward.CUSTOMERaward.WCA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.WCA

                    ' Types from here on follow the same name-for-name rule. A Type is matched
                    ' against these cases only after none of the cases above has matched, since
                    ' Select Case stops at the first match.
                    Case ClassAward.CUSTOMERaward.OK_COUNTIES_AWARD : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.OK_COUNTIES_AWARD
                    Case ClassAward.CUSTOMERaward.SLOVENSKO : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.SLOVENSKO
                    Case ClassAward.CUSTOMERaward.COTA_9A : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.COTA_9A
                    Case ClassAward.CUSTOMERaward.CCA_OK : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.CCA_OK
                    Case ClassAward.CUSTOMERaward.SCA_OM : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.SCA_OM
                    Case ClassAward.CUSTOMERaward.S5_WCA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.S5_WCA
                    Case ClassAward.CUSTOMERaward.ZWP : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.ZWP
                    Case ClassAward.CUSTOMERaward.RHO : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.RHO
                    Case ClassAward.CUSTOMERaward.COTA_YL : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.COTA_YL
                    Case ClassAward.CUSTOMERaward.DCFP : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DCFP
                    Case ClassAward.CUSTOMERaward.DMHP : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DMHP
                    Case ClassAward.CUSTOMERaward.IDES : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.IDES
                    Case ClassAward.CUSTOMERaward.ASC_AWARD : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.ASC_AWARD
                    ' IIA_NEW reads REF_AWD.IIA_NEW, not REF_AWD.IIA, so the two boxes are filled
                    ' independently of each other.
                    Case ClassAward.CUSTOMERaward.IIA_NEW : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.IIA_NEW
                    Case ClassAward.CUSTOMERaward.LDK : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.LDK
                    Case ClassAward.CUSTOMERaward.DMF : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DMF
                    Case ClassAward.CUSTOMERaward.DPI : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DPI
                    Case ClassAward.CUSTOMERaward.WHSA : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.WHSA
                    Case ClassAward.CUSTOMERaward.WAIL : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.WAIL
                    ' DIA_IT is its own case, separate from DIA above. A control with Type DIA
                    ' never receives the DIA_IT value, and the reverse also holds.
                    Case ClassAward.CUSTOMERaward.DIA_IT : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DIA_IT
                    Case ClassAward.CUSTOMERaward.DVR : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DVR

                    Case ClassAward.CUSTOMERaward.DEE : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.DEE

                    ' EUCC is the last case, and the Select has no Case Else. Any control whose
                    ' Type is not listed passes through the loop without change, and the walk
                    ' moves on to the next child of FlowAW.
                    Case ClassAward.CUSTOMERaward.EUCC : AwCtrl.TxtRefAW.Text = ParQso.REF_AWD.EUCC

                End Select

            Next

        Catch ex As Exception

        End Try

    End Sub

End Class
End Namespace
