Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

''' <summary>Keys of the main window handed on to its BBTERMINAL tab.</summary>
Public Class MainWindowKeysTests

    <Fact>
    Public Sub EscapeFromTheMainWindowClearsTheTextToSend()
        Using t As New Terminale()
            ' the tab as the main window's LoadbbTERM keeps it
            Terminale.Globale.GetField("Terminale").SetValue(Nothing, t.Term)
            Using f As New FormBase()
                Dim tx = t.Parte(Of RichTextBox)("TxWindow")
                tx.Text = "CQ CQ DE TEST"
                Terminale.Chiama(f, "OnKeyDown", New KeyEventArgs(Keys.Escape))
                Assert.Equal("", tx.Text)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub MainWindowClosedWithItsTerminalTabSavesTheTerminalSettings()
        Using t As New Terminale()
            Dim f As New FormBase()
            Terminale.Chiama(f, "LoadbbTERM")
            Dim term = CType(Terminale.Globale.GetField("Terminale").GetValue(Nothing), UCbbterm)
            Terminale.Parte(Of TextBox)(term, "TextNumber").Text = "12"
            ' the windows made, as when the main window shows the tab
            f.CreateControl()
            Dim h = term.Handle
            ' closing the window destroys the tab's handle, which hands the tab back to the main window
            f.Dispose()
            Assert.Null(Terminale.Globale.GetField("Terminale").GetValue(Nothing))
            Assert.Equal("12", t.Ini("MainConfiguration", "ContestValue"))
        End Using
    End Sub
End Class
