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
End Class
