' Wires the form's buttons to work: the calculation branches on the award's WWFF setting, both
' credit buttons call SetAllCredits with a flag and a localized message, and the date checkbox
' reapplies calendar options.
Partial Public Class FormGestioneMyAward
    Inherits System.Windows.Forms.Form

    Private Sub BtnCalcola_Click(ByVal sender As System.Object, _
                         ByVal e As System.EventArgs) _
                         Handles BtnCalcola.Click


        ' A zero ValidWWFF runs the generic calculation; any other value runs the WWFF-derived
        ' one.
        If myAward.ValidWWFF = 0 Then
            CalcolaGenericoAward()
        Else
            CalcolaDerivatiWWFF()
        End If

    End Sub


    Private Sub BtnResetCredit_Click(sender As Object, e As EventArgs) Handles BtnResetCredit.Click
        Dim Textmsg As String = ModuleGlobal.BBL.GetResource("String125")
        ' Swaps the selected award name into the resource text's DXCC placeholder.
        Textmsg = Textmsg.Replace("DXCC", CmbAward.Text)
        Textmsg = Textmsg & vbCrLf & "                        " & ModuleGlobal.BBL.GetResource("String134")

        ' Passes flag "N", while the set-all handler passes "A".
        SetAllCredits("N", Textmsg)
    End Sub

    Private Sub BtnSetAllCredits_Click(sender As Object, e As EventArgs) Handles BtnSetAllCredits.Click
        SetAllCredits("A", ModuleGlobal.BBL.GetResource("String227"))
    End Sub

    Private Sub CheckDate_CheckedChanged_1(sender As Object, e As EventArgs) Handles CheckDate.CheckedChanged
        OpzioniCalendari()
    End Sub

End Class
