''' <summary>
''' A user control that holds one award reference text box for one award type, checks the typed text
''' against per-type format rules and reports results to its host through events instead of acting
''' on them itself. The constructor fixes the caption, the type and the QSO id. While the user
''' types, TextChanged raises RefCambiata. When focus leaves, LostFocus raises ReferenzaNonValida
''' and clears any text that breaks the rule for its type. The info button raises ButtonClick or
''' ButtonMyAwardClick, and the dupe button raises RefDupe. Every handler branches on the public
''' Type field, and the click and TextChanged handlers discard any exception.
''' </summary>
Public Class UCaward
    ''' <summary>
    ''' Public and writable, and each handler reads it when its event fires, so changing it after
    ''' construction changes both the rules applied and the type sent with every event.
    ''' </summary>
    Public Type As ClassAward.CUSTOMERaward
    Public Event ButtonClick(EventArgs As ClassAward.CUSTOMERaward, S As String)
    Public Event ButtonMyAwardClick(AwdName As String, Value As String)
    Public Event ReferenzaNonValida(ByVal awText As String)
    Public Event RefCambiata(ByVal awText As String, awType As ClassAward.CUSTOMERaward)
    Public Event RefDupe(ByVal awText As String, awType As ClassAward.CUSTOMERaward)
    ''' <summary>
    ''' Read only in New, where a positive value disables the dupe button.
    ''' </summary>
    Dim varIdQso As Integer
    ''' <summary>
    ''' WFF is captioned "WWFF", MYAWARD takes its caption from ParName, and any other type shows
    ''' its enum name.
    ''' </summary>
    Public Sub New(ParType As ClassAward.CUSTOMERaward, ParId As Integer, Optional ParName As String = "")
        InitializeComponent()
        If ParType = ClassAward.CUSTOMERaward.WFF Then
            GBoxAw.Text = "WWFF"
        ElseIf ParType = ClassAward.CUSTOMERaward.MYAWARD Then
            BtnDupe.Visible = False
            GBoxAw.Text = ParName
            ' The box is sized from the group box; for example, a 200-pixel group gives a
            ' 150-pixel box.
            TxtRefAW.Width = GBoxAw.Width - 50
        Else
            GBoxAw.Text = ParType.ToString
        End If
        varIdQso = ParId
        Type = ParType
        ' Zero or a negative id leaves the dupe button as the designer set it.
        If varIdQso > 0 Then
            BtnDupe.Enabled = False
        End If
    End Sub


    Private Sub BtnInfoAW_Click(sender As Object, e As EventArgs) Handles BtnInfoAW.Click
        Dim refAward As String = ""
        Try
            If Type = ClassAward.CUSTOMERaward.SCA Then
                ' For SCA the key is the text before the first dash, so "ABC-12" sends "ABC";
                ' empty text still raises the event with an empty string.
                If TxtRefAW.Text <> "" Then
                    ' With no dash in the text, the whole text is sent.
                    refAward = If(TxtRefAW.Text.Contains("-"), TxtRefAW.Text.Substring(0, TxtRefAW.Text.IndexOf("-")), TxtRefAW.Text)
                End If
                RaiseEvent ButtonClick(Type, refAward)

            ElseIf Type = ClassAward.CUSTOMERaward.MYAWARD Then
                ' For MYAWARD the group caption is sent as the award name, together with the
                ' trimmed text.
                refAward = TxtRefAW.Text.Trim()
                RaiseEvent ButtonMyAwardClick(GBoxAw.Text, refAward)

            Else
                Dim start As Int16
                Dim stop_ As Int16
                ' The key is the text between the first "[" and the first "]". For "[ON] Ontario",
                ' start is 1 and the length is 3 - 1 = 2, giving "ON". If "]" comes before "[",
                ' the length is negative, Substring throws, the Catch swallows it and no event is
                ' raised.
                If (TxtRefAW.Text.Contains("[") AndAlso TxtRefAW.Text.Contains("]")) Then
                    start = TxtRefAW.Text.IndexOf("[") + 1
                    stop_ = TxtRefAW.Text.IndexOf("]") - start
                    refAward = TxtRefAW.Text.Substring(start, stop_)
                Else
                    refAward = TxtRefAW.Text
                End If
                RaiseEvent ButtonClick(Type, refAward)
            End If
        Catch ex As Exception
        End Try

    End Sub


    Private Sub TxtRefAW_LostFocus(sender As Object, e As EventArgs) Handles TxtRefAW.LostFocus
        ' Writing the trimmed text back fires TextChanged again, before any check runs.
        TxtRefAW.Text = TxtRefAW.Text.Trim()
        If TxtRefAW.Text.Length > 0 Then
            Select Case Type
                ' DCE and DCS, and every type not named below, are accepted unchecked.
                Case ClassAward.CUSTOMERaward.DCE, ClassAward.CUSTOMERaward.DCS

                Case ClassAward.CUSTOMERaward.DAI
                    ' DAI must be exactly six characters with no dash, so "AB1234" passes and
                    ' "AB-123" fails.
                    If TxtRefAW.Text.IndexOf("-") = -1 And TxtRefAW.Text.Length = 6 Then

                    Else
                        ' On failure the host gets a message naming the type and the text, and
                        ' clearing the box fires TextChanged with empty text, which resets the
                        ' colour and raises nothing.
                        RaiseEvent ReferenzaNonValida("Reference " + Type.ToString + "  " + TxtRefAW.Text)
                        TxtRefAW.Text = String.Empty
                    End If

                Case ClassAward.CUSTOMERaward.DCI
                    ' The text must start with "DCI" and have its first dash at index 3: "DCI-XY"
                    ' passes, but "DCIX-1" fails.
                    If TxtRefAW.Text.StartsWith("DCI") And TxtRefAW.Text.IndexOf("-") = 3 Then

                    Else
                        RaiseEvent ReferenzaNonValida("Reference " + Type.ToString + "  " + TxtRefAW.Text)
                        TxtRefAW.Text = String.Empty
                    End If

                Case ClassAward.CUSTOMERaward.MIA
                    ' The text must start with "M" and have a dash anywhere after the first
                    ' character.
                    If TxtRefAW.Text.StartsWith("M") And TxtRefAW.Text.IndexOf("-") > 0 Then

                    Else
                        RaiseEvent ReferenzaNonValida("Reference " + Type.ToString + "  " + TxtRefAW.Text)
                        TxtRefAW.Text = String.Empty
                    End If


                Case ClassAward.CUSTOMERaward.IOCA
                    ' The text must start with "CI" and have its first dash at index 2, as in
                    ' "CI-…".
                    If TxtRefAW.Text.StartsWith("CI") And TxtRefAW.Text.IndexOf("-") = 2 Then

                    Else
                        RaiseEvent ReferenzaNonValida("Reference " + Type.ToString + "  " + TxtRefAW.Text)
                        TxtRefAW.Text = String.Empty
                    End If


                Case ClassAward.CUSTOMERaward.WAIP
                    ' The text must start with "[" and have its first "]" at index 3, so exactly
                    ' two characters sit between the brackets, as in "[AB] …".
                    If TxtRefAW.Text.StartsWith("[") And TxtRefAW.Text.IndexOf("]") = 3 Then

                    Else
                        RaiseEvent ReferenzaNonValida("Reference " + Type.ToString + "  " + TxtRefAW.Text)
                        TxtRefAW.Text = String.Empty
                    End If

                Case ClassAward.CUSTOMERaward.DCIN
                    ' The prefix checks here and below use StartsWith, which is case-sensitive, so
                    ' lower-case input is rejected.
                    If TxtRefAW.Text.StartsWith("DCIN-") Then

                    Else
                        RaiseEvent ReferenzaNonValida("Reference " + Type.ToString + "  " + TxtRefAW.Text)
                        TxtRefAW.Text = String.Empty
                    End If

                Case ClassAward.CUSTOMERaward.EURA
                    If TxtRefAW.Text.StartsWith("EURA-") Then

                    Else
                        RaiseEvent ReferenzaNonValida("Reference " + Type.ToString + "  " + TxtRefAW.Text)
                        TxtRefAW.Text = String.Empty
                    End If


                Case ClassAward.CUSTOMERaward.WLOTA
                    If Not TxtRefAW.Text.StartsWith("WL-") Then
                        RaiseEvent ReferenzaNonValida("Reference " + Type.ToString + "  " + TxtRefAW.Text)
                        TxtRefAW.Text = String.Empty
                    End If

            End Select
        End If
    End Sub


    Private Sub TxtRefAW_TextChanged(sender As Object, e As EventArgs) Handles TxtRefAW.TextChanged
        Try
            ' The checks use the trimmed text; the box itself is trimmed on LostFocus.
            Dim refText As String = TxtRefAW.Text.Trim()
            ' The colour and tooltip are reset on every change, so any marking set by the host
            ' lasts only until the next keystroke.
            TxtRefAW.BackColor = Color.White
            ToolTip1.SetToolTip(TxtRefAW, "")
            If refText.Length > 0 Then
                Select Case Type
                    ' Length gates keep the host from seeing partial input for some types. DAI
                    ' fires at exactly 6 characters, DAIN above 7, DCI at 9 and DCIN at 10, while
                    ' all other types fire on every non-empty change.
                    Case ClassAward.CUSTOMERaward.DAI
                        If refText.Length = 6 Then
                            'cerco la provin.
                            RaiseEvent RefCambiata(refText, Type)
                        End If
                    Case ClassAward.CUSTOMERaward.DAIN
                        If refText.Length > 7 Then
                            '  cerco la provin.
                            RaiseEvent RefCambiata(refText, Type)
                        End If
                    Case ClassAward.CUSTOMERaward.DCI
                        If refText.Length = 9 Then
                            RaiseEvent RefCambiata(refText, Type)
                        End If
                    Case ClassAward.CUSTOMERaward.DCIN
                        If refText.Length = 10 Then
                            RaiseEvent RefCambiata(refText, Type)
                        End If
                    ' This branch behaves the same as Case Else.
                    Case ClassAward.CUSTOMERaward.DCE, ClassAward.CUSTOMERaward.DCS
                        RaiseEvent RefCambiata(refText, Type)
                    Case Else
                        RaiseEvent RefCambiata(refText, Type)
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BtnDupe_Click(sender As Object, e As EventArgs) Handles BtnDupe.Click
        Try
            ' The text is not trimmed here, so the Length tests count any surrounding spaces that
            ' LostFocus has not yet removed.
            Dim refAward As String = TxtRefAW.Text

            ' RefDupe is raised only when the text passes a coarse shape test for its type, such
            ' as a dash, a "]" or a fixed length; types not listed never raise it.
            Select Case Type
                Case ClassAward.CUSTOMERaward.DCI
                    If refAward.Length = 9 Then
                        RaiseEvent RefDupe(refAward, Type)
                    End If
                Case ClassAward.CUSTOMERaward.DAI
                    If refAward.Length = 6 Then
                        RaiseEvent RefDupe(refAward, Type)
                    End If
                Case ClassAward.CUSTOMERaward.COUNTY
                    If refAward.Contains("-") Then
                        RaiseEvent RefDupe(refAward, Type)
                    End If
                Case ClassAward.CUSTOMERaward.WAS
                    If refAward.Contains("]") Then
                        RaiseEvent RefDupe(refAward, Type)
                    End If
                Case ClassAward.CUSTOMERaward.OBLAST
                    If refAward.Contains("-") Then
                        RaiseEvent RefDupe(refAward, Type)
                    End If
                Case ClassAward.CUSTOMERaward.RDA
                    If refAward.Contains("-") Then
                        RaiseEvent RefDupe(refAward, Type)
                    End If
                Case ClassAward.CUSTOMERaward.DDFM
                    If refAward.Contains("]") Then
                        RaiseEvent RefDupe(refAward, Type)
                    End If
                Case ClassAward.CUSTOMERaward.DPF
                    ' DPF accepts any text of two or more characters.
                    If refAward.Length > 1 Then
                        RaiseEvent RefDupe(refAward, Type)
                    End If
                Case ClassAward.CUSTOMERaward.H26
                    If refAward.Contains("-") Then
                        RaiseEvent RefDupe(refAward, Type)
                    End If
                Case ClassAward.CUSTOMERaward.WFF
                    If refAward.Contains("-") Then
                        RaiseEvent RefDupe(refAward, Type)
                    End If
                Case ClassAward.CUSTOMERaward.IIA_NEW
                    ' IIA_NEW needs exactly four characters.
                    If refAward.Length = 4 Then
                        RaiseEvent RefDupe(refAward, Type)
                    End If
                Case ClassAward.CUSTOMERaward.IFFA
                    If refAward.Contains("-") Then
                        RaiseEvent RefDupe(refAward, Type)
                    End If


                Case ClassAward.CUSTOMERaward.DLI
                    If refAward.Contains("-") Then
                        RaiseEvent RefDupe(refAward, Type)
                    End If
                Case ClassAward.CUSTOMERaward.ASC_AWARD
                    If refAward.Contains("-") Then
                        RaiseEvent RefDupe(refAward, Type)
                    End If
                Case ClassAward.CUSTOMERaward.DMF
                    If refAward.Contains("-") Then
                        RaiseEvent RefDupe(refAward, Type)
                    End If
                Case ClassAward.CUSTOMERaward.LDK
                    If refAward.Contains("]") Then
                        RaiseEvent RefDupe(refAward, Type)
                    End If
                Case ClassAward.CUSTOMERaward.DPI
                    If refAward.Length = 6 Then
                        RaiseEvent RefDupe(refAward, Type)
                    End If
                Case ClassAward.CUSTOMERaward.WHSA
                    ' WHSA needs exactly eight characters.
                    If refAward.Length = 8 Then
                        RaiseEvent RefDupe(refAward, Type)
                    End If

            End Select
        Catch ex As Exception

        End Try
    End Sub


End Class
