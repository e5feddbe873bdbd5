Imports BBlogger.ClassAward

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' costruisce il crireio per il continente di cui è richiesto il conteggio degli IOTA
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetContinentCriteryIOTA() As String
        GetContinentCriteryIOTA = String.Empty
        Try
            Dim ncont As Int16 = 0
            ' p(6) holds seven slots, 0 to 6, one per continent; unchecked slots stay Nothing.
            Dim p(6) As String
            ' Items 0 to 6 of CheckedCont must be in this continent order, and the list needs at
            ' least seven items. Otherwise GetItemChecked throws, and the catch keeps only the
            ' prefixes gathered so far.
            If CheckedCont.GetItemChecked(0) = True Then p(0) = "LEFT(IOTA_REF,2)='AF'"
            If CheckedCont.GetItemChecked(1) = True Then p(1) = "LEFT(IOTA_REF,2)='AN'"
            If CheckedCont.GetItemChecked(2) = True Then p(2) = "LEFT(IOTA_REF,2)='AS'"
            If CheckedCont.GetItemChecked(3) = True Then p(3) = "LEFT(IOTA_REF,2)='EU'"
            If CheckedCont.GetItemChecked(4) = True Then p(4) = "LEFT(IOTA_REF,2)='NA'"
            If CheckedCont.GetItemChecked(5) = True Then p(5) = "LEFT(IOTA_REF,2)='OC'"
            If CheckedCont.GetItemChecked(6) = True Then p(6) = "LEFT(IOTA_REF,2)='SA'"
            Dim maxp As Int16 = p.Length - 1
            ncont = 0
            Do While ncont <= maxp
                ' Nothing compares equal to "" here, so unchecked continents are skipped.
                If p(ncont) <> "" Then
                    GetContinentCriteryIOTA = GetContinentCriteryIOTA & p(ncont) & " or "
                End If
                ncont = ncont + 1
            Loop
        Catch ex As Exception

        End Try
        If GetContinentCriteryIOTA <> "" AndAlso GetContinentCriteryIOTA.EndsWith(" or ") = True Then
            ' Drops the trailing " or ", four characters. With AF and EU checked the result is
            ' "(LEFT(IOTA_REF,2)='AF' or LEFT(IOTA_REF,2)='EU')". With nothing checked it stays
            ' empty.
            GetContinentCriteryIOTA = "(" & GetContinentCriteryIOTA.Substring(0, GetContinentCriteryIOTA.Length - 4) & ")"
        End If
    End Function
    ''' <summary>
    ''' determina il filtro da utilizzare per selezionare le DXcc
    ''' in base alla proprieta selezionate e alla check selezione o esclusione
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetPropCritery() As String
        GetPropCritery = String.Empty
        Try
            Dim i As Int16
            ' Exclusion joins the checked modes with "and" and "<>" so a record must differ from
            ' every one. Inclusion joins them with "or" so a match on any one is enough.
            If CheckPropExclude.Checked = True Then
                For i = 0 To CheckProp.Items.Count - 1
                    If CheckProp.GetItemChecked(i) = True Then
                        GetPropCritery = GetPropCritery & "prop<>'" & CheckProp.Items.Item(i) & "' and "
                    End If
                Next
                ' Trim removes the trailing space, so the check below finds the joiner at the very
                ' end.
                GetPropCritery = GetPropCritery.Trim
                If GetPropCritery.EndsWith("and") Then
                    ' Length - 3 cuts "and"; an empty selection skips this and returns an empty
                    ' string.
                    GetPropCritery = "(" & GetPropCritery.Substring(0, GetPropCritery.Length - 3) & ")"
                End If
            Else
                For i = 0 To CheckProp.Items.Count - 1
                    If CheckProp.GetItemChecked(i) = True Then
                        GetPropCritery = GetPropCritery & "prop='" & CheckProp.Items.Item(i) & "' or "
                    End If
                Next
                GetPropCritery = GetPropCritery.Trim
                If GetPropCritery.EndsWith("or") Then
                    GetPropCritery = "(" & GetPropCritery.Substring(0, GetPropCritery.Length - 2) & ")"
                End If
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' inserimento di un singolo campo nella struttura dei required
    ''' nella relativa sezione (zl questo non parzializza la stampa in quanto la chiave è zona #
    ''' cont, band, mode
    ''' na lmow qso legale 
    ''' 0 no, 1 yes, 2 lotw legale 3 lotw non legale
    ''' </summary>
    ''' <param name="Testo"></param>
    ''' <param name="TipoC"></param>
    ''' <param name="TipoA"></param>
    ''' <param name="TipoColonna"></param>
    '''  <param name="nTestoLotw">campo di qotw riporta cosa fare con  qsl</param>
    ''' <remarks></remarks>
    Private Sub InsertAwardInfo(ByVal Testo As String, ByVal TipoC As TipoCalcoloAward,
                            ByVal TipoA As tipoAward, ByVal TipoColonna As NomiColonne, Optional partable As Hashtable = Nothing, Optional nTestoLotw As String = "",
                            Optional nContinent As String = "")
        Dim UC As UCinfoaward = Nothing

        ' Only triple play with "@" gets a panel with no info button and no ButtonClick handler,
        ' so clicking it never reaches AddToListSummary.
        If (MyAward = tipoAward.TRIPLE_PLAY_WAS And nTestoLotw = "@") Then
            'nel tripla era necessario togliere il @ e pertanto la situazione
            'viene modificata come segue
            UC = New UCinfoaward(TipoC, TipoColonna, gAW.GridAward, TipoA, partable, nTestoLotw, nContinent)
            UC.Lbl.Text = Testo
            UC.BtnInfoAW.Visible = False
            'aggiungo all'item container
            Me.FlowAward.Controls.Add(UC)
            Exit Sub
        End If

        'interfaccia utente di partenza
        UC = New UCinfoaward(TipoC, TipoColonna, gAW.GridAward, TipoA, partable, nTestoLotw, nContinent)
        UC.Lbl.Text = Testo
        'se si utilizza AddHandler occorre rilanciare l'evento dello user control all'esterno
        'si può anche aggiungere utilizzando il withevents della classse definita internamente
        'ad es. il textbox con pulsante 
        AddHandler UC.ButtonClick, AddressOf Me.AddToListSummary

        'aggiungo all'item container
        Me.FlowAward.Controls.Add(UC)

    End Sub

    Private Sub LoadBonusObject(ByVal Parband As ClassAward.BandeOM)
        ' Cleared first so at most one bonus panel is shown, even when the award changes.
        Do While Me.SplitContainer2.Panel1.Controls.Count > 0
            Me.SplitContainer2.Panel1.Controls(0).Dispose()
        Loop
        Me.SplitContainer2.Panel1.Controls.Clear()
        ' Both credit buttons become visible even for awards whose bonus pane is collapsed below.
        Me.BtnSetAllCredits.Visible = True
        Me.BtnResetCredit.Visible = True
        Select Case MyAward
            Case tipoAward.CCA,
              tipoAward.EURA,
              tipoAward.IARU_R1_ALL_BANDS,
              tipoAward.IARU_R1_28_MHZ,
              tipoAward.WAB_SQ,
              tipoAward.WAB_LARGE_SQ,
              tipoAward.WAB_ISLANDS,
              tipoAward.WAB_BOOK_NR,
              tipoAward.WAB_CHANNEL_ISL,
              tipoAward.WAB_OVERSEAS_BH,
              tipoAward.WAB_DX
                Me.SplitContainer2.Panel1Collapsed = False
                Dim UC As New UCbonusAward
                UC.LoadBonus(MyAward, Parband)
                UC.Dock = DockStyle.Fill
                Me.SplitContainer2.Panel1.Controls.Add(UC)
            Case Else
                Me.SplitContainer2.Panel1Collapsed = True
        End Select
    End Sub
    ''' <summary>
    ''' ritorna true se il qso è stato confermato secondo le opzioni impostate nella pagina
    ''' </summary>
    ''' <param name="ParRow"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function QsoIsConfirmed(ByVal ParRow As DataRow) As Boolean
        QsoIsConfirmed = False
        ' With no option checked the result stays False. An exception such as a missing column
        ' returns whatever was set before it.
        Try
            If OptOnlyQsl.Checked Then
                ' Appending "" turns DBNull into an empty string, so a null field simply fails to
                ' match. Paper QSL counts as either "Y" or "D".
                If ParRow("qslr") & "" = "Y" Or ParRow("qslr") & "" = "D" Then
                    QsoIsConfirmed = True
                End If

            ElseIf OptOnlyeQsl.Checked Then
                ' For IOTA the eQSL option checks Club Log or LoTW instead of eqslr.
                If MyAward = tipoAward.IOTA Then
                    If ParRow("clublogqslr") & "" = "Y" Or ParRow("lotwqslr") & "" = "Y" Then
                        QsoIsConfirmed = True
                    End If
                Else
                    If ParRow("eqslr") & "" = "Y" Then
                        QsoIsConfirmed = True
                    End If
                End If

            ElseIf OpteQslAndQsl.Checked Then
                If MyAward = tipoAward.IOTA Then
                    If ParRow("clublogqslr") & "" = "Y" Or ParRow("lotwqslr") & "" = "Y" Then
                        QsoIsConfirmed = True
                    End If
                Else
                    If ParRow("eqslr") & "" = "Y" Then
                        QsoIsConfirmed = True
                    End If
                End If
                ' Paper QSL is tested on its own, so either source alone confirms the contact.
                If ParRow("qslr") & "" = "Y" Or ParRow("qslr") & "" = "D" Then
                    QsoIsConfirmed = True
                End If

            ElseIf OptOnlyLotw.Checked Then
                If ParRow("lotwqslr") & "" = "Y" Then
                    QsoIsConfirmed = True
                End If

            ElseIf OptLotwAndQsl.Checked Then
                If ParRow("lotwqslr") & "" = "Y" Then
                    QsoIsConfirmed = True
                End If
                If ParRow("qslr") & "" = "Y" Or ParRow("qslr") & "" = "D" Then
                    QsoIsConfirmed = True
                End If

            ElseIf Opt_Low_Qsl_EQsl.Checked Then
                If ParRow("lotwqslr") & "" = "Y" Or ParRow("eqslr") & "" = "Y" Then
                    QsoIsConfirmed = True
                End If
                If ParRow("qslr") & "" = "Y" Or ParRow("qslr") & "" = "D" Then
                    QsoIsConfirmed = True
                End If
            End If


        Catch ex As Exception

        End Try
    End Function
End Class
