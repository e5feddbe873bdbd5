Imports System.Windows.Forms
Imports Xunit

''' <summary>The terminal's auto-CQ indicator: it blinks while an auto-repeat macro runs and stops when Escape ends it.</summary>
Public Class AutoCqTests

    <Fact>
    Public Sub AutoCqMacroMakesTheIndicatorBlinkUntilEscape()
        Using t As New Terminale()
            ' The macro text is written to the terminal's ini before the click, so the button
            ' sends it. The AUTOCQ token makes the macro repeat.
            Terminale.Globale.GetMethod("ScriviFileIniBBTerm").Invoke(Nothing, New Object() {"MACRO2", "TEXT", "CQ CQ de <MYCALL> <AUTOCQ>"})
            t.Parte(Of ToolStripButton)("Macro2").PerformClick()
            Dim spia = t.Parte(Of Label)("LblAutocq")
            ' The label's visibility changes are counted. Three changes within five seconds show
            ' steady blinking, not a single toggle.
            Dim stato = spia.Visible, cambi = 0
            Terminale.Attendi(Function()
                                  If spia.Visible <> stato Then
                                      stato = spia.Visible
                                      cambi += 1
                                  End If
                                  Return cambi >= 3
                              End Function, 5)
            Assert.Equal(3, cambi)
            ' Escape ends the repeat.
            t.Term.TermKeyDownEsc()
            Dim orologio = t.Parte(Of Timer)("WatchAutoCq")
            ' The check waits up to five seconds for the watch timer to stop, then requires the
            ' label hidden.
            Terminale.Attendi(Function() Not orologio.Enabled, 5)
            Assert.False(orologio.Enabled)
            Assert.False(spia.Visible)
        End Using
    End Sub
End Class
