Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports AxMMVARILib
Imports Xunit
Imports BBlogger

''' <summary>The BBTERMINAL tab with the modem stand-in: received text and the spectrum's right-click menu.</summary>
Public Class ModemTests

    <Fact>
    Public Sub TextSentToTheModemsInputShowsInTheRxWindowAndItsCallFillsTheQso()
        Using t As New Terminale()
            ' the modem's input: the file beside the program, named by the setting ModemRxFile
            File.AppendAllText(Path.Combine(t.Cartella, "ModemRx.txt"), "CQ CQ de IK2ABC IK2ABC pse k" & vbCr)
            Dim rx = t.Parte(Of RichTextBox)("Rxwindow")
            Terminale.Attendi(Function() rx.Text.Contains("pse k"), 10)
            Assert.Contains("CQ CQ de IK2ABC IK2ABC pse k", rx.Text)
            t.DalRicevuto("IK2ABC", "MenuCall")
            Assert.Equal("IK2ABC", t.Parte(Of TextBox)("TextCALL").Text)
        End Using
    End Sub

    <Fact>
    Public Sub RightClickOnTheSpectrumOpensTheNotchMenuAtTheFrequencyUnderTheMouse()
        Using t As New Terminale()
            Dim vista = t.Parte(Of AxXMMVView)("XMMVView")
            ' the right button pressed at a third of the view's width: 1000 Hz of its 3000
            GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(vista, {New MouseEventArgs(MouseButtons.Right, 1, vista.Width \ 3, 10, 0)})
            Dim menu = t.Parte(Of ContextMenuStrip)("mnuPopup")
            Terminale.Attendi(Function() menu.Visible, 5)
            Assert.True(menu.Visible)
            t.Parte(Of ToolStripMenuItem)("mnuTxCarrier").PerformClick()
            Assert.InRange(t.Parte(Of AxMMVARI)("MMVARI").wTxCarrier, 995, 1005)
        End Using
    End Sub
End Class
