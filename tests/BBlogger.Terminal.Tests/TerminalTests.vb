Imports System.Windows.Forms
Imports AxMMVARILib
Imports Xunit
Imports BBlogger

' the program's state is global (BBL, the open log, the program folder): one test at a time
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The BBTERMINAL tab's jobs through its own controls, on a copy of the program's folder.</summary>
Public Class TerminalTests

    ''' <summary>
    ''' Each command of the RX window's menu copies the word selected in Rxwindow into its own QSO
    ''' field. The text is set directly, so the modem plays no part. Every word passed to
    ''' DalRicevuto must occur in the text, because its first match is the one selected.
    ''' </summary>
    <Fact>
    Public Sub MenuOfTheReceivedTextFillsTheQsoFields()
        Using t As New Terminale()
            ' The whole line carries one sample of each field, so every later selection finds its
            ' word at its first occurrence.
            t.Parte(Of RichTextBox)("Rxwindow").Text = "CQ de IK2ABC name Luigi qth Milano loc JN45NL ur 579 k"
            t.DalRicevuto("IK2ABC", "MenuCall")
            t.DalRicevuto("Luigi", "MenuName")
            t.DalRicevuto("Milano", "MenuQth")
            t.DalRicevuto("JN45NL", "Menulocator")
            ' The report command fills TextRSTr, the report received, as the assertion below
            ' checks.
            t.DalRicevuto("579", "MenuHisRsq")
            Assert.Equal("IK2ABC", t.Parte(Of TextBox)("TextCALL").Text)
            Assert.Equal("Luigi", t.Parte(Of TextBox)("TextNAME").Text)
            Assert.Equal("Milano", t.Parte(Of TextBox)("TextQTH").Text)
            Assert.Equal("JN45NL", t.Parte(Of TextBox)("TextLOCATOR").Text)
            Assert.Equal("579", t.Parte(Of TextBox)("TextRSTr").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Right-clicking Macro1 opens the modal macro editor. The call blocks until the editor closes,
    ''' so Durante's timer fills in and confirms the form while it waits.
    ''' </summary>
    <Fact>
    Public Sub MacroEditedSavedAndSentWithItsTagsExpanded()
        Using t As New Terminale()
            Dim macro1 = t.Parte(Of ToolStripButton)("Macro1")
            ' The mouse-down handler is reached by reflection with a right-button event, which is
            ' the button that opens the editor rather than sending the macro.
            Terminale.Durante(Sub() Terminale.Chiama(t.Term, "Macro1MouseDown", macro1, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)),
                              "FormMacro",
                              Sub(f)
                                  Terminale.Parte(Of TextBox)(f, "TextHeader").Text = "ANS"
                                  ' The tags mix the other station's data, taken from the QSO
                                  ' fields, with the operator's own call and report.
                                  Terminale.Parte(Of TextBox)(f, "TextMacro").Text = "<HISCALL> de <MYCALL> tnx <HISNAME> ur <MYRSQ>"
                                  Terminale.Parte(Of Button)(f, "BtnOk").PerformClick()
                              End Sub)
            ' Confirming the editor makes the header the button's caption at once.
            Assert.Equal("ANS", macro1.Text)
            t.Parte(Of RichTextBox)("Rxwindow").Text = "IK2ABC name Luigi"
            ' The call and name have to be in the QSO fields before the click, because the tags
            ' take their values when the macro is sent.
            t.DalRicevuto("IK2ABC", "MenuCall")
            t.DalRicevuto("Luigi", "MenuName")
            macro1.PerformClick()
            ' The TX window shows the expanded text with a CRLF added. Here the operator's call
            ' Terminale stored in tabellauser is expanded, and <MYRSQ> becomes 599, because no
            ' contest number was set.
            Assert.Equal("IK2ABC de IK0TST tnx Luigi ur 599" & vbCrLf, t.Parte(Of RichTextBox)("TxWindow").Text)
            ' The header is also written to BBTermconfig.ini under MACRO1, so it survives the tab
            ' being rebuilt.
            Assert.Equal("ANS", t.Ini("MACRO1", "HEADER"))
            ' the modem has taken the text to send and gone back to receive
            Dim modem = t.Parte(Of AxMMVARI)("MMVARI")
            ' bTX returning to 0 means the transmission is over, and only then is the queue
            ' complete. The wait gives up after 10 seconds.
            Terminale.Attendi(Function() modem.bTX = 0, 10)
            ' Trim drops the line end that the modem's queue keeps.
            Assert.Equal("IK2ABC de IK0TST tnx Luigi ur 599", modem.TxQueue.ToString().Trim())
            ' a macro with <SAVE_QSO> logs the QSO once it has been sent
            Assert.Equal("tnx Luigi 73", Invia(t, "tnx <HISNAME> 73 <SAVE_QSO>"))
            ' The QSO is logged only after sending ends, so the row is polled for rather than
            ' expected at once.
            Terminale.Attendi(Function() t.Qso("IK2ABC").Rows.Count = 1, 10)
            Assert.Equal("Luigi", t.Qso("IK2ABC").Rows(0)("NAMEOM"))
        End Using
    End Sub

    <Fact>
    Public Sub MacroOpenedAndSavedAgainKeepsItsText()
        Using t As New Terminale()
            Dim macro1 = t.Parte(Of ToolStripButton)("Macro1")
            ' With Nothing, the editor keeps the text it loaded from the ini file, so OK writes
            ' back exactly what it read.
            Dim salva = Sub(testo As String)
                            Terminale.Durante(Sub() Terminale.Chiama(t.Term, "Macro1MouseDown", macro1, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)),
                                              "FormMacro",
                                              Sub(f)
                                                  If testo IsNot Nothing Then Terminale.Parte(Of TextBox)(f, "TextMacro").Text = testo
                                                  Terminale.Parte(Of Button)(f, "BtnOk").PerformClick()
                                              End Sub)
                        End Sub
            salva("CQ de <MYCALL>")
            ' The test compares against the stored form rather than the literal, so any conversion
            ' the save applies counts as the expected value.
            Dim salvato = t.Ini("MACRO1", "TEXT")
            ' opened and saved unchanged, twice: the stored text stays as it was
            salva(Nothing)
            ' Two rounds are needed: a change that grows with each open-and-save cycle would show
            ' only after a repeat.
            salva(Nothing)
            Assert.Equal(salvato, t.Ini("MACRO1", "TEXT"))
        End Using
    End Sub

    <Fact>
    Public Sub F12LogsTheQsoOfTheTerminalFields()
        Using t As New Terminale()
            t.Parte(Of ComboBox)("CmbMode").Text = "PSK31"
            t.Parte(Of ComboBox)("CmbBand").Text = "20m"
            t.Parte(Of TextBox)("TextCALL").Text = "IK2ABC"
            t.Parte(Of TextBox)("TextNAME").Text = "Luigi"
            t.Parte(Of TextBox)("TextQTH").Text = "Milano"
            t.Parte(Of TextBox)("TextLOCATOR").Text = "JN45NL"
            t.Parte(Of TextBox)("TextRSTr").Text = "579"
            ' The saving routine is called directly. This is the same job F12 triggers, without
            ' sending a key.
            t.Term.SalvaQsoBBterm()
            Dim q = t.Qso("IK2ABC")
            Assert.Equal(1, q.Rows.Count)
            ' The mode and band come from the combo boxes' text, not from a selected list item.
            Assert.Equal("PSK31", q.Rows(0)("MODO"))
            Assert.Equal("20m", q.Rows(0)("BANDA"))
            Assert.Equal("Luigi", q.Rows(0)("NAMEOM"))
            Assert.Equal("JN45NL", q.Rows(0)("LOCATOR"))
            Assert.Equal("579", q.Rows(0)("RSTr"))
            ' the fields are cleared for the next QSO
            Assert.Equal("", t.Parte(Of TextBox)("TextCALL").Text)
        End Using
    End Sub

    ''' <summary>A macro sent at once: its text as the modem has taken it.</summary>
    Private Shared Function Invia(ByVal t As Terminale, ByVal testo As String) As String
        ' The macro's text is written straight into BBTermconfig.ini under MACRO2. Clicking the
        ' button then sends whatever is stored there, with its tags expanded.
        Terminale.Globale.GetMethod("ScriviFileIniBBTerm").Invoke(Nothing, New Object() {"MACRO2", "TEXT", testo})
        Dim modem = t.Parte(Of AxMMVARI)("MMVARI")
        ' Clearing the queue first makes the result hold only this macro's text, not text left
        ' over from earlier sends.
        modem.TxQueue.Clear()
        t.Parte(Of ToolStripButton)("Macro2").PerformClick()
        Terminale.Attendi(Function() modem.bTX = 0, 10)
        ' Read only after bTX is 0, so the whole text has been taken.
        Return modem.TxQueue.ToString().Trim()
    End Function

    <Fact>
    Public Sub SettingsAndStationDataReachTheReportAndTheMacros()
        Using t As New Terminale()
            ' SETTING: reports with a contest number
            Terminale.Durante(Sub() t.Parte(Of ToolStripButton)("Btnsetting").PerformClick(), "FormSetBBterm",
                              Sub(f)
                                  ' The port chosen in the settings is stored as Comport, as the
                                  ' assertion below shows.
                                  Terminale.Parte(Of ComboBox)(f, "ComboPort").Text = "NONE"
                                  ' Reports with a contest number set RsqType to 1 and start the
                                  ' number field at 001.
                                  Terminale.Parte(Of RadioButton)(f, "OptRptNumber").Checked = True
                                  Terminale.Parte(Of Button)(f, "BtnSet").PerformClick()
                              End Sub)
            Assert.Equal("1", t.Ini("MainConfiguration", "RsqType"))
            Assert.Equal("NONE", t.Ini("MainConfiguration", "Comport"))
            Assert.Equal("001", t.Parte(Of TextBox)("TextNumber").Text)
            ' MY TAG: the station data of the macros
            Terminale.Durante(Sub() t.Parte(Of ToolStripButton)("BtnMytag").PerformClick(), "FormUserBBterm",
                              Sub(f)
                                  ' In the station grid, column 1 holds the values. Row 1 is the
                                  ' operator's name, stored as MYNAME, and row 5 is the rig, which
                                  ' <MYRIG> expands to.
                                  Dim dati = Terminale.Parte(Of DataGridView)(f, "DataTag")
                                  dati.Rows(1).Cells(1).Value = "Marco"
                                  dati.Rows(5).Cells(1).Value = "FT-991"
                                  Terminale.Parte(Of Button)(f, "BtnStart").PerformClick()
                              End Sub)
            Assert.Equal("Marco", t.Ini("MainConfiguration", "MYNAME"))
            ' mode and band stay for the next time the tab opens
            t.Parte(Of ComboBox)("CmbMode").Text = "PSK63"
            ' Apri disposes of the tab and builds a new one, so the mode can only come back from
            ' the stored settings.
            t.Apri()
            Assert.Equal("PSK63", t.Parte(Of ComboBox)("CmbMode").Text)
            t.Parte(Of TextBox)("TextCALL").Text = "IK2ABC"
            ' With contest numbering, <MYRSQ> expands to the report plus the number, for example
            ' "599 - 001".
            Assert.Equal("IK2ABC ur 599 - 001 op Marco rig FT-991", Invia(t, "<HISCALL> ur <MYRSQ> op <MYNAME> rig <MYRIG>"))
        End Using
    End Sub

    <Fact>
    Public Sub ExpeditionScoreGrowsWithTheLoggedQsoAndShowsInTheWhsaReport()
        ' an expeditioner's log, portable, with score
        Using t As New Terminale(1, "1;1")
            ' A log of type 1 with "1;1" in AWD_ENUM shows the score box.
            Assert.True(t.Parte(Of Control)("ScoreBox").Visible)
            t.Parte(Of ComboBox)("CmbMode").Text = "PSK31"
            t.Parte(Of TextBox)("TextCALL").Text = "IK2ABC"
            t.Term.SalvaQsoBBterm()
            ' same country, digital: 2 points
            Assert.Equal("1", t.Parte(Of Label)("LblCallWkd").Text)
            ' One call worked, worth 2 points, as the comment above states.
            Assert.Equal("2", t.Parte(Of Label)("LblPoints").Text)
            ' the score stays with the log for the next time the tab opens
            t.Apri()
            ' After the rebuild the score is recomputed from the stored log, not kept in the old
            ' tab.
            t.Term.AggiornaScore()
            Assert.Equal("2", t.Parte(Of Label)("LblPoints").Text)
            Using p As New FormPontScore()
                p.Show()
                Dim griglia = Terminale.Parte(Of DataGridView)(p, "DGrid")
                ' Row 1 of the report grid counts the single QSO, and row 9 holds the totals: the
                ' QSO count label and 2 points in column 3.
                Assert.Equal(1, griglia.Rows(1).Cells(1).Value)
                Assert.Equal("Tot. QSOs", griglia.Rows(9).Cells(0).Value)
                Assert.Equal(2, griglia.Rows(9).Cells(3).Value)
                Assert.Equal("Final Points : 2", Terminale.Parte(Of Label)(p, "LblFinPoint").Text)
            End Using
        End Using
    End Sub
End Class
