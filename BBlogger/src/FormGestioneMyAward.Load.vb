' Lets the user pick one of their custom awards and set filters for it: bands, classic and digital
' modes, continents, propagation paths and an optional date window. Load fills the checklists,
' SetProfile applies the default ticks, and changing the award in CmbAward resets the tabs and
' reloads the award's record into myAward. The Get*Critery functions turn the current ticks into
' SQL fragments. They are meant to run between BeginProcess, which locks the form and builds a
' fresh hidden result grid in gAW, and EndProcess, which unlocks the form and shows the grid.
Imports BBlogger
Imports System.Windows.Forms.ListView
Imports BBlogger.ClassAward
Imports BBlogger.ClassBBlogger
Imports System.Data.OleDb

Namespace Global.BBlogger
Partial Public Class FormGestioneMyAward
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Asks for confirmation twice, then writes the grant value to every row of the result grid.
    ''' One MY_AWARD instance is reused for all rows, and only AWD_REF changes from row to row. It
    ''' then recalculates with the routine that matches the award type.
    ''' </summary>
    Private Sub SetAllCredits(ByVal value As String, ByVal message As String)
        Dim msgx, msgmsg As String
        Dim nr, idx As Int32
        Dim ref As String
        Dim ma As MY_AWARD

        Try
            msgx = BBL.GetResource("String134")
            msgmsg = String.Empty
            If MsgBox(message, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                If MsgBox(msgx, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Cursor = Cursors.WaitCursor
                    ma = New MY_AWARD
                    ma.AWD_NAME = myAward.AWD_NAME
                    ma.AWD_GRANT = value
                    ' Each row must have "ref" and "id" cells. The id value is converted to Int32
                    ' when it is assigned, so a non-numeric id throws and lands in the Catch,
                    ' which leaves any earlier rows already written.
                    For Each riga As DataGridViewRow In gAW.GridAward.Rows
                        ref = riga.Cells("ref").Value
                        ma.AWD_REF = ref
                        idx = riga.Cells("id").Value
                        BBL.SetCreditOnTableMyAWD(ma, idx)
                    Next
                    ma = Nothing
                    BtnSetAllCredits.Visible = False
                    ' ValidWWFF is reset to 0 when an award is selected and then set by
                    ' LoadInfoMyAwards. Zero takes the generic recalculation and any other value
                    ' takes the WWFF one.
                    If myAward.ValidWWFF = 0 Then
                        Me.CalcolaGenericoAward()
                    Else
                        Me.CalcolaDerivatiWWFF()
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        ' Sits outside the Try, so the wait cursor is cleared after success, after an error, and
        ' after either "No" answer.
        Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Shows the date and time pickers and their labels only while CheckDate is ticked. Load calls
    ''' it to match the initial state of the checkbox.
    ''' </summary>
    Private Sub OpzioniCalendari()
        If CheckDate.Checked Then
            LblMaxDate.Visible = True
            LblMinDate.Visible = True
            MaxDate.Visible = True
            MinDate.Visible = True
            TimeMax.Visible = True
            TimeMin.Visible = True
        Else
            LblMaxDate.Visible = False
            LblMinDate.Visible = False
            MaxDate.Visible = False
            MinDate.Visible = False
            TimeMax.Visible = False
            TimeMin.Visible = False
        End If


    End Sub

    ''' <summary>
    ''' Keeps the visibility of the calendar controls in step with CheckDate.
    ''' </summary>
    Private Sub CheckDate_CheckedChanged(sender As Object, e As EventArgs)
        Me.OpzioniCalendari()
    End Sub


    ''' <summary>
    ''' Clicking the group box flips selBande and applies it to every band item. The items' current
    ''' ticks are not read, so each click simply alternates between tick-all and untick-all.
    ''' </summary>
    Private Sub GroupBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Click
        Dim i As Short
        'Check Band
        selBande = Not selBande
        For i = 0 To CheckeBand.Items.Count - 1
            CheckeBand.SetItemChecked(i, selBande)
        Next i
    End Sub
    ''' <summary>
    ''' Same toggle pattern as the band group, applied to the propagation list through selProp.
    ''' </summary>
    Private Sub GroupProp_Click(sender As Object, e As EventArgs) Handles GroupProp.Click
        Dim i As Short
        selProp = Not selProp
        For i = 0 To CheckProp.Items.Count - 1
            CheckProp.SetItemChecked(i, selProp)
        Next i
    End Sub

    Private Sub GroupBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox3.Click
        Dim i As Short
        'ModoClassico
        selModeClass = Not selModeClass
        For i = 0 To CheckedClassicMode.Items.Count - 1
            CheckedClassicMode.SetItemChecked(i, selModeClass)
        Next i

    End Sub
    Private Sub GroupBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox4.Click
        Dim i As Short
        'ModoDigital
        selModeDigi = Not selModeDigi
        For i = 0 To CheckedDigiMode.Items.Count - 1
            CheckedDigiMode.SetItemChecked(i, selModeDigi)
        Next i
    End Sub
    ''' <summary>
    ''' Disables the toolbars and tabs and shows the progress bar during long work. SbloccaForm
    ''' undoes exactly these changes.
    ''' </summary>
    Private Sub BloccaForm()
        Me.ToolStrip1.Enabled = False
        Me.ToolStrip2.Enabled = False
        Me.TabControl1.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        Me.PBarAwd.Visible = True

    End Sub
    Private Sub SbloccaForm()
        Me.ToolStrip1.Enabled = True
        Me.ToolStrip2.Enabled = True
        Me.TabControl1.Enabled = True
        Me.Cursor = Cursors.Default
        Me.PBarAwd.Visible = False
    End Sub
    ''' <summary>
    ''' Pressing Escape closes the form from its KeyDown event.
    ''' </summary>
    Private Sub FormKeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Lists every digital mode in quotes, ticked or not, and always adds 'RTTY' at the end. For
    ''' example, items JT65 and PSK31 give " modo IN ('JT65','PSK31','RTTY')", and an empty list
    ''' gives " modo IN ('RTTY')". The item text is not passed through CTsql.
    ''' </summary>
    Private Function FieldDigi() As String
        Dim frase As String
        Dim i As Short
        frase = ""
        For i = 0 To CheckedDigiMode.Items.Count - 1
            frase = frase & "'" & CheckedDigiMode.Items.Item(i) & "',"
        Next i
        If frase.EndsWith(",") Then
            frase = frase & "'RTTY'"
        Else
            frase = "'RTTY'"
        End If
        Return " modo IN (" & frase & ")"

    End Function
    ''' <summary>
    ''' Fills ListDetails from a hashtable. Each key becomes the item text, and each value must look
    ''' like "tag|text": the part before the first "|" goes into Tag and the rest becomes a subitem.
    ''' For example, "12|Italy" gives Tag "12" and subitem "Italy".
    ''' </summary>
    Private Sub AddToListSummary(ByVal arg As Hashtable, t As String, MenuExport As Boolean, MenuResetCredit As Boolean)
        Dim myEnumerator As System.Collections.IDictionaryEnumerator

        Try
            LblInformation.Text = t
            Dim rec As ListViewItem = Nothing
            Me.ListDetails.Items.Clear()
            myEnumerator = arg.GetEnumerator()
            While myEnumerator.MoveNext()
                Dim b As DictionaryEntry = myEnumerator.Current
                rec = New ListViewItem
                rec.Text = b.Key
                ' If a value has no "|", IndexOf returns -1 and Substring throws. The empty Catch
                ' then leaves the list partly filled and the Details tab not selected.
                rec.Tag = b.Value.ToString.Substring(0, b.Value.ToString.IndexOf("|"))
                rec.SubItems.Add(b.Value.ToString.Substring(b.Value.ToString.IndexOf("|") + 1))
                Me.ListDetails.Items.Add(rec)
                rec = Nothing
            End While
            rec = Nothing
            ' Ascending sorting orders the items by their key text, not by the order the hashtable
            ' enumerates them.
            Me.ListDetails.Sorting = Windows.Forms.SortOrder.Ascending
            Me.TabControl1.SelectedTab = Me.TabDetails
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Shows a warning, then asks for a Yes/No confirmation. On Yes it deletes the award named in
    ''' CmbAward and closes the form.
    ''' </summary>
    Private Sub BtnDeletAwd_Click(sender As Object, e As EventArgs) Handles BtnDeletAwd.Click
        Try
            MsgBox(BBL.GetResource("String231") & " --- > " & CmbAward.Text, MsgBoxStyle.Exclamation)
            If MsgBox(BBL.GetResource("MsgdeluserConfirm") & " -- > " & CmbAward.Text, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                BBL.DeleteMyAwards(CmbAward.Text)
                Me.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub FormGestioneMyAward_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim daw As DictionaryEntry
        Dim textModeCW(), textModeSSB(), nomeBand As String
        Dim s1, s2, s3 As DataTable
        Dim i As Integer
        Me.Text = "MyAward Manager - Mycall : " & VistaLogOM.MYCALL & "   Log : " & VistaLogOM.LOGNAME
        PBarAwd.Visible = False
        CheckDate.Text = BBL.GetResource("String74")
        LblMinDate.Text = BBL.GetResource("String87") & " >="
        LblMaxDate.Text = BBL.GetResource("String87") & " <="
        BtnDeletAwd.Text = IIf(BBL.MyLanguage = Lingua.ITALIANO, "Elimina Award", "Delete Award")
        Try
            ' The first row holds the log's earliest and latest QSO dates. A column that is not a
            ' date leaves the matching field unchanged, and any error, such as a missing row, is
            ' swallowed.
            s1 = BBL.GetMinMaxDateFromLog(VistaLogOM.LOGNAME)
            If IsDate(s1.Rows(0).Item(0)) Then
                minDateQso = s1.Rows(0).Item(0)
            End If
            If IsDate(s1.Rows(0).Item(1)) Then
                maxDateQso = s1.Rows(0).Item(1)
            End If
            s1.Dispose()
        Catch ex As Exception
        End Try
        For Each daw In BBL.ListOfMyAwards
            CmbAward.Items.Add(daw.Key)
        Next
        ' Setting index 0 raises SelectedIndexChanged, which loads the first award into myAward.
        ' If ListOfMyAwards is empty this throws, because the form has no error handling here.
        CmbAward.SelectedIndex = 0

        Dim elencobande As [String]() = [Enum].GetNames(GetType(OMBand))

        For Each bs As String In elencobande
            ' Underscores are removed from the OMBand names for display, so a name like X_Y
            ' appears as XY. The index of each item follows the enum's declaration order, and
            ' SetProfile depends on that order.
            nomeBand = bs.Replace("_", "")
            CheckeBand.Items.Add(nomeBand)
        Next
        ' SSB, CW and RTTY are added at indices 0, 1 and 2. SetProfile ticks those same indices
        ' again.
        CheckedClassicMode.Items.Add("SSB", True)
        CheckedClassicMode.Items.Add("CW", True)
        CheckedClassicMode.Items.Add("RTTY", True)
        CheckedClassicMode.Items.Add("SSTV")
        CheckedClassicMode.Items.Add("FAX")
        CheckedClassicMode.Items.Add("FM")
        CheckedClassicMode.Items.Add("AM")
        CheckedClassicMode.Items.Add("DV")
        CheckedClassicMode.Items.Add("ATV")
        CheckedClassicMode.Items.Add("PCW")
        CheckedCont.Items.Add("AFRICA", True)
        CheckedCont.Items.Add("ANTARCTICA", True)
        CheckedCont.Items.Add("ASIA", True)
        CheckedCont.Items.Add("EUROPE", True)
        CheckedCont.Items.Add("NORTH AMERICA", True)
        CheckedCont.Items.Add("OCEANIA", True)
        CheckedCont.Items.Add("SOUTH AMERICA", True)

        Me.LoadModes()

        For Each [via] As [String] In [Enum].GetNames(GetType(ViaMode))
            Me.CheckProp.Items.Add([via])
        Next

        ' Must run after all lists are filled: SetProfile ticks items by index and throws if a
        ' list is shorter than expected.
        OpzioniCalendari()
        Me.SetProfile()
        If BBL.OptDocuments = DOCUMENTI.OOP Then
            Me.DocExcel.Text = "Export in OpenOffice"
        ElseIf BBL.OptDocuments = DOCUMENTI.MS Then
            Me.DocExcel.Text = "Export in Excel"
        End If

    End Sub
    ''' <summary>
    ''' Applies the default selection: only SSB, CW and RTTY among classic modes, every digital
    ''' mode, all seven continents, and a fixed set of band indices. CheckeBand must hold at least
    ''' 17 items, or the call for index 16 throws.
    ''' </summary>
    Private Sub SetProfile()
        Dim i As Short
        For i = 0 To CheckedClassicMode.Items.Count - 1
            CheckedClassicMode.SetItemChecked(i, False)
        Next

        For i = 0 To CheckedDigiMode.Items.Count - 1
            CheckedDigiMode.SetItemChecked(i, True)
        Next

        For i = 0 To CheckeBand.Items.Count - 1
            CheckeBand.SetItemChecked(i, False)
        Next



        CheckedClassicMode.SetItemChecked(0, True)
        CheckedClassicMode.SetItemChecked(2, True)
        CheckedClassicMode.SetItemChecked(1, True)
        CheckedCont.SetItemChecked(0, True)
        CheckedCont.SetItemChecked(1, True)
        CheckedCont.SetItemChecked(2, True)
        CheckedCont.SetItemChecked(3, True)
        CheckedCont.SetItemChecked(4, True)
        CheckedCont.SetItemChecked(5, True)
        CheckedCont.SetItemChecked(6, True)

        ' These indices point into the OMBand name order, so adding or reordering enum members
        ' changes which bands are ticked by default.
        CheckeBand.SetItemChecked(3, True)
        CheckeBand.SetItemChecked(4, True)
        CheckeBand.SetItemChecked(6, True)
        CheckeBand.SetItemChecked(7, True)
        CheckeBand.SetItemChecked(8, True)
        CheckeBand.SetItemChecked(9, True)
        CheckeBand.SetItemChecked(10, True)
        CheckeBand.SetItemChecked(11, True)
        CheckeBand.SetItemChecked(12, True)
        CheckeBand.SetItemChecked(14, True)
        CheckeBand.SetItemChecked(16, True)

    End Sub
    ''' <summary>
    ''' Adds the built-in digital modes and then the user's custom modes from
    ''' VistaLogOM.CustomModes.
    ''' </summary>
    Private Sub LoadModes()
        Dim element As String
        ' Lista delle modalità digitali
        CheckedDigiMode.Items.Add("AMTORFEC")
        CheckedDigiMode.Items.Add("ASCI")
        CheckedDigiMode.Items.Add("CHIP64")
        CheckedDigiMode.Items.Add("CHIP128")
        CheckedDigiMode.Items.Add("CLO")
        CheckedDigiMode.Items.Add("CONTESTI")
        CheckedDigiMode.Items.Add("DOMINO")
        CheckedDigiMode.Items.Add("DOMINOF")
        CheckedDigiMode.Items.Add("FMHELL")
        CheckedDigiMode.Items.Add("FSK31")
        CheckedDigiMode.Items.Add("FSK441")
        CheckedDigiMode.Items.Add("GMSK")
        CheckedDigiMode.Items.Add("GTOR")
        CheckedDigiMode.Items.Add("HELL")
        CheckedDigiMode.Items.Add("HELL80")
        CheckedDigiMode.Items.Add("HFSK")
        CheckedDigiMode.Items.Add("JT6M")
        CheckedDigiMode.Items.Add("JT9")
        CheckedDigiMode.Items.Add("JT44")
        CheckedDigiMode.Items.Add("JT65")
        CheckedDigiMode.Items.Add("JT65A")
        CheckedDigiMode.Items.Add("JT65B")
        CheckedDigiMode.Items.Add("JT65C")
        CheckedDigiMode.Items.Add("MFSK8")
        CheckedDigiMode.Items.Add("MFSK16")
        CheckedDigiMode.Items.Add("MFSK32")
        CheckedDigiMode.Items.Add("MFSK64")
        CheckedDigiMode.Items.Add("MT63")
        CheckedDigiMode.Items.Add("OLIVIA")
        CheckedDigiMode.Items.Add("OPERA")
        CheckedDigiMode.Items.Add("PAC2")
        CheckedDigiMode.Items.Add("PAC3")
        CheckedDigiMode.Items.Add("PKT")
        CheckedDigiMode.Items.Add("PAX")
        CheckedDigiMode.Items.Add("PAX2")
        CheckedDigiMode.Items.Add("PSK10")
        CheckedDigiMode.Items.Add("PSK31")
        CheckedDigiMode.Items.Add("PSK63")
        CheckedDigiMode.Items.Add("PSK63F")
        CheckedDigiMode.Items.Add("PSK125")
        CheckedDigiMode.Items.Add("PSKAM10")
        CheckedDigiMode.Items.Add("PSKAM31")
        CheckedDigiMode.Items.Add("PSKAM50")
        CheckedDigiMode.Items.Add("PSKFEC31")
        CheckedDigiMode.Items.Add("PSKHELL")
        CheckedDigiMode.Items.Add("Q15")
        CheckedDigiMode.Items.Add("QPSK31")
        CheckedDigiMode.Items.Add("QPSK63")
        CheckedDigiMode.Items.Add("QPSK125")
        CheckedDigiMode.Items.Add("ROS")
        CheckedDigiMode.Items.Add("RTTYM")
        CheckedDigiMode.Items.Add("THOR")
        CheckedDigiMode.Items.Add("THRB")
        CheckedDigiMode.Items.Add("TOR")
        CheckedDigiMode.Items.Add("WSPR")
        CheckedDigiMode.Items.Add("VOI")
        'CustomMode
        For Each element In VistaLogOM.CustomModes
            CheckedDigiMode.Items.Add(element)
        Next
        ' Sorting after the items are added reorders them alphabetically, so their indices no
        ' longer match the order in which they were added.
        CheckedDigiMode.Sorted = True
    End Sub
    ''' <summary>
    ''' Prepares a run: locks the form, disposes any earlier grid, and adds a new UCgriglia for the
    ''' current award to TabLista. The grid is cleared and hidden, and EndProcess makes it visible.
    ''' </summary>
    Private Sub BeginProcess()


        Me.Cursor = Cursors.WaitCursor
        Me.BloccaForm()
        Me.TabLista.Controls.Clear()


        Me.LblInformation.Text = ""
        If Not gAW Is Nothing Then gAW.Dispose()
        gAW = New UCgriglia(ClassAward.tipoAward.CUSTOMIZE, myAward.AWD_NAME)
        With gAW.GridAward
            .Columns.Clear()
            .Rows.Clear()
            .Visible = False
        End With

        Me.TabLista.Controls.Add(gAW)
        gAW.Dock = DockStyle.Fill

        Me.TabLista.Controls.Add(gAW)
        gAW.Dock = DockStyle.Fill

        With Me.ListDetails
            .View = View.Details
            .LabelEdit = False
            .AllowColumnReorder = True
            .CheckBoxes = False
            .FullRowSelect = True
            .GridLines = True
            .Clear()
        End With
        Me.FlowAward.Controls.Clear()

    End Sub
    ''' <summary>
    ''' Dereferences gAW, so it may only be called after BeginProcess has created the grid. The
    ''' Get*Critery functions call it on empty selections.
    ''' </summary>
    Private Sub EndProcess()

        Me.SbloccaForm()
        gAW.GridAward.Visible = True
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Removes every tab and adds back Setting, Lista and Details in that fixed order. It hides the
    ''' credit buttons, then clears myAward's fields before LoadInfoMyAwards fills them for the
    ''' newly chosen award.
    ''' </summary>
    Private Sub CmbAward_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbAward.SelectedIndexChanged

        Me.TabControl1.Controls.Clear()
        Me.TabControl1.Controls.Add(TabSetting)
        Me.TabControl1.Controls.Add(TabLista)
        Me.TabControl1.Controls.Add(TabDetails)
        CheckedCont.Enabled = True
        Me.TabControl1.SelectedTab = Me.TabSetting
        Me.TabLista.Controls.Clear()
        Me.FlowAward.Controls.Clear()
        Me.BtnResetCredit.Visible = False
        Me.BtnSetAllCredits.Visible = False
        Me.GroupCalendar.Visible = True
        With Me.ListDetails
            .View = View.Details
            .LabelEdit = False
            .AllowColumnReorder = True
            .CheckBoxes = False
            .FullRowSelect = True
            .GridLines = True
            .Clear()
        End With

        With myAward
            .AWD_NAME = CmbAward.Text
            .AWD_DESCR = ""
            .AWD_GRANT = ""
            .AWD_REF = ""
            .AWD_DXCC = ""
            .ValidWWFF = 0
        End With
        BBL.LoadInfoMyAwards(myAward)
        Lblaward.Text = "Award - " & myAward.AWD_DESCR

    End Sub
    ''' <summary>
    ''' Joins the ticked bands, each passed through CTsql, into " banda IN (a,b)" after dropping the
    ''' trailing comma. With no band ticked it warns the user, calls EndProcess and returns "", so
    ''' the caller has to check for an empty result.
    ''' </summary>
    Private Function GetBandCritery() As String
        Dim cri As String
        Dim i As Int16
        Dim xBandCrit As String
        cri = ""
        xBandCrit = ""
        For i = 0 To CheckeBand.Items.Count - 1
            If CheckeBand.GetItemChecked(i) Then
                xBandCrit = xBandCrit & CTsql(CheckeBand.Items(i)) & ","
            End If
        Next
        If xBandCrit = "" Then
            MsgBox(BBL.GetResource("StrNoselBand"), MsgBoxStyle.Exclamation)
            Me.EndProcess()
        Else
            If xBandCrit.EndsWith(",") Then
                xBandCrit = xBandCrit.Substring(0, xBandCrit.Length - 1)
                cri = " banda IN (" & xBandCrit & ")"
            End If
        End If
        Return cri

    End Function

    ''' <summary>
    ''' Works like the band criterion, but collects the ticked classic modes first and then the
    ''' ticked digital modes into a single " modo IN (...)" list.
    ''' </summary>
    Private Function GetModeCritery() As String
        Dim cri As String
        Dim i As Int16
        Dim xModeCrit As String
        cri = ""
        xModeCrit = ""
        For i = 0 To CheckedClassicMode.Items.Count - 1
            If CheckedClassicMode.GetItemChecked(i) Then
                xModeCrit = xModeCrit & CTsql(CheckedClassicMode.Items(i)) & ","

            End If
        Next
        For i = 0 To CheckedDigiMode.Items.Count - 1
            If CheckedDigiMode.GetItemChecked(i) Then
                xModeCrit = xModeCrit & CTsql(CheckedDigiMode.Items(i)) & ","
            End If
        Next
        If xModeCrit = "" Then
            MsgBox(BBL.GetResource("StrNoselMode"), MsgBoxStyle.Exclamation)
            Me.EndProcess()
        Else
            If xModeCrit.EndsWith(",") Then
                xModeCrit = xModeCrit.Substring(0, xModeCrit.Length - 1)
                cri = " modo IN (" & xModeCrit & ")"
            End If
        End If
        Return cri

    End Function


    ''' <summary>
    ''' Returns "" when CheckDate is off. Otherwise it returns a fragment that starts with " AND ",
    ''' so it is appended to an existing condition. The minimum gets 0 seconds and the maximum 59
    ''' seconds, so 10:15 to 18:30 covers 10:15:00 through 18:30:59, including the whole last
    ''' minute.
    ''' </summary>
    Private Function GetDateCritery() As String
        Dim crit As String
        Dim mind, maxd As DateTime
        crit = String.Empty
        If CheckDate.Checked Then
            mind = New DateTime(MinDate.Value.Year, MinDate.Value.Month, MinDate.Value.Day, TimeMin.Value.Hour, TimeMin.Value.Minute, 0)
            maxd = New DateTime(MaxDate.Value.Year, MaxDate.Value.Month, MaxDate.Value.Day, TimeMax.Value.Hour, TimeMax.Value.Minute, 59)
            crit = " AND DATAUTC BETWEEN " & DTsql(mind) & " AND " & DTsql(maxd) & ""
        End If

        Return crit
    End Function
    ''' <summary>
    ''' Maps the seven continent ticks, in CheckedCont order, to WAC tests and joins them with " or
    ''' ". The last 4 characters, which are the trailing " or ", are removed, and the result is
    ''' wrapped in parentheses. For example, AF and EU ticked give "(WAC='AF' or WAC='EU')". With
    ''' nothing ticked it warns, calls EndProcess and returns "".
    ''' </summary>
    Private Function GetContinentCriteryLog() As String
        Dim cont, F() As String
        Dim x As Int16
        cont = String.Empty
        Try
            x = 0
            ' ReDim F(6) gives seven slots, 0 to 6, one per continent. An unticked slot stays
            ' Nothing, which VB treats as equal to "", so the join loop skips it.
            ReDim F(6)
            If CheckedCont.GetItemChecked(0) Then
                F(0) = "WAC='AF'"
            End If
            If CheckedCont.GetItemChecked(1) Then
                F(1) = "WAC='AN'"
            End If
            If CheckedCont.GetItemChecked(2) Then
                F(2) = "WAC='AS'"
            End If
            If CheckedCont.GetItemChecked(3) Then
                F(3) = "WAC='EU'"
            End If
            If CheckedCont.GetItemChecked(4) Then
                F(4) = "WAC='NA'"
            End If
            If CheckedCont.GetItemChecked(5) Then
                F(5) = "WAC='OC'"
            End If
            If CheckedCont.GetItemChecked(6) Then
                F(6) = "WAC='SA'"
            End If


            For x = 0 To F.Length - 1
                If Not F(x) = "" Then
                    cont = cont & F(x) & " or "
                End If
            Next

        Catch ex As Exception
        End Try
        If cont = "" Then
            MsgBox(BBL.GetResource("StrNoselCont"), MsgBoxStyle.Exclamation)
            Me.EndProcess()
        Else
            If cont.EndsWith(" or ") Then
                cont = "(" & cont.Substring(0, cont.Length - 4) & ")"
            End If
        End If
        Return cont
    End Function


    ''' <summary>
    ''' Builds the same kind of OR group on the CONT column. Unlike the log version, an empty
    ''' selection returns "" with no warning and without calling EndProcess.
    ''' </summary>
    Private Function GetContinentCriteryDxcc() As String
        Dim cont, F() As String
        Dim x As Int16
        cont = String.Empty
        Try
            x = 0
            ReDim F(6)
            If CheckedCont.GetItemChecked(0) Then
                F(0) = "CONT='AF'"
            End If
            If CheckedCont.GetItemChecked(1) Then
                F(1) = "CONT='AN'"
            End If
            If CheckedCont.GetItemChecked(2) Then
                F(2) = "CONT='AS'"
            End If
            If CheckedCont.GetItemChecked(3) Then
                F(3) = "CONT='EU'"
            End If
            If CheckedCont.GetItemChecked(4) Then
                F(4) = "CONT='NA'"
            End If
            If CheckedCont.GetItemChecked(5) Then
                F(5) = "CONT='OC'"
            End If
            If CheckedCont.GetItemChecked(6) Then
                F(6) = "CONT='SA'"
            End If


            For x = 0 To F.Length - 1
                If Not F(x) = "" Then
                    cont = cont & F(x) & " or "
                End If
            Next

        Catch ex As Exception
        End Try
        If Not cont = "" Then
            If cont.EndsWith(" or ") Then
                cont = "(" & cont.Substring(0, cont.Length - 4) & ")"
            End If
        End If
        Return cont
    End Function

    ''' <summary>
    ''' Tests the first two characters of IOTA_REF against each ticked continent code and joins the
    ''' tests in the same parenthesized OR form. An empty selection returns "" silently.
    ''' </summary>
    Private Function GetContinentCriteryIOTA() As String
        Dim cont, F() As String
        Dim x As Int16
        cont = String.Empty
        Try
            x = 0
            ReDim F(6)
            If CheckedCont.GetItemChecked(0) Then
                F(0) = "LEFT(IOTA_REF,2)='AF'"
            End If
            If CheckedCont.GetItemChecked(1) Then
                F(1) = "LEFT(IOTA_REF,2)='AN'"
            End If
            If CheckedCont.GetItemChecked(2) Then
                F(2) = "LEFT(IOTA_REF,2)='AS'"
            End If
            If CheckedCont.GetItemChecked(3) Then
                F(3) = "LEFT(IOTA_REF,2)='EU'"
            End If
            If CheckedCont.GetItemChecked(4) Then
                F(4) = "LEFT(IOTA_REF,2)='NA'"
            End If
            If CheckedCont.GetItemChecked(5) Then
                F(5) = "LEFT(IOTA_REF,2)='OC'"
            End If
            If CheckedCont.GetItemChecked(6) Then
                F(6) = "LEFT(IOTA_REF,2)='SA'"
            End If


            For x = 0 To F.Length - 1
                If Not F(x) = "" Then
                    cont = cont & F(x) & " or "
                End If
            Next

        Catch ex As Exception
        End Try
        If Not cont = "" Then
            If cont.EndsWith(" or ") Then
                cont = "(" & cont.Substring(0, cont.Length - 4) & ")"
            End If
        End If
        Return cont
    End Function

End Class
End Namespace
