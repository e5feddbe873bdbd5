Imports System.Windows.Forms
Imports AxMMVARILib
Imports Xunit
Imports BBlogger

''' <summary>The BBTERMINAL tab's jobs through its own controls, on a copy of the program's folder.</summary>
Public Class TerminalTests

    <Fact>
    Public Sub MenuOfTheReceivedTextFillsTheQsoFields()
        Using t As New Terminale()
            t.Parte(Of RichTextBox)("Rxwindow").Text = "CQ de IK2ABC name Luigi qth Milano loc JN45NL ur 579 k"
            t.DalRicevuto("IK2ABC", "MenuCall")
            t.DalRicevuto("Luigi", "MenuName")
            t.DalRicevuto("Milano", "MenuQth")
            t.DalRicevuto("JN45NL", "Menulocator")
            t.DalRicevuto("579", "MenuHisRsq")
            Assert.Equal("IK2ABC", t.Parte(Of TextBox)("TextCALL").Text)
            Assert.Equal("Luigi", t.Parte(Of TextBox)("TextNAME").Text)
            Assert.Equal("Milano", t.Parte(Of TextBox)("TextQTH").Text)
            Assert.Equal("JN45NL", t.Parte(Of TextBox)("TextLOCATOR").Text)
            Assert.Equal("579", t.Parte(Of TextBox)("TextRSTr").Text)
        End Using
    End Sub

    <Fact>
    Public Sub MacroEditedSavedAndSentWithItsTagsExpanded()
        Using t As New Terminale()
            Dim macro1 = t.Parte(Of ToolStripButton)("Macro1")
            Terminale.Durante(Sub() Terminale.Chiama(t.Term, "Macro1MouseDown", macro1, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)),
                              "FormMacro",
                              Sub(f)
                                  Terminale.Parte(Of TextBox)(f, "TextHeader").Text = "ANS"
                                  Terminale.Parte(Of TextBox)(f, "TextMacro").Text = "<HISCALL> de <MYCALL> tnx <HISNAME> ur <MYRSQ>"
                                  Terminale.Parte(Of Button)(f, "BtnOk").PerformClick()
                              End Sub)
            Assert.Equal("ANS", macro1.Text)
            t.Parte(Of RichTextBox)("Rxwindow").Text = "IK2ABC name Luigi"
            t.DalRicevuto("IK2ABC", "MenuCall")
            t.DalRicevuto("Luigi", "MenuName")
            macro1.PerformClick()
            Assert.Equal("IK2ABC de IK0TST tnx Luigi ur 599" & vbCrLf, t.Parte(Of RichTextBox)("TxWindow").Text)
            Dim modem = t.Parte(Of AxMMVARI)("MMVARI")
            Assert.NotEqual(0S, modem.bTX)
        End Using
    End Sub
End Class
