Imports System.Windows.Forms
Imports Xunit
Imports BBlogger
Imports BBlogger.Tools.Tests.Programma

''' <summary>Keys of the main window handed on to its BBTERMINAL tab.</summary>
Public Class MainWindowKeysTests

    <Fact>
    Public Sub EscapeFromTheMainWindowClearsTheTextToSend()
        Using p As New Programma()
            Using f = p.Principale()
                Dim tx = Parte(Of RichTextBox)(Globale.GetField("Terminale").GetValue(Nothing), "TxWindow")
                tx.Text = "CQ CQ DE TEST"
                Chiama(f, "OnKeyDown", New KeyEventArgs(Keys.Escape))
                Assert.Equal("", tx.Text)
                Globale.GetField("ChiudiSubito").SetValue(Nothing, True)
            End Using
        End Using
    End Sub
End Class
