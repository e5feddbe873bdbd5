Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger.Qso.Tests.LogAperto

' The log view's actions on several selected QSOs, through its right-click menu.
Partial Public Class QsoTests

    ''' <summary>
    ''' Both rows are selected before the menu opens, so the change must reach every selected QSO
    ''' and not only the current one.
    ''' </summary>
    <Fact>
    Public Sub TwoSelectedQsosBothGetTheChangeOfTheRightClickMenu()
        Using l As New LogAperto()
            l.Logga("DL1ABC").Close()
            l.Logga("OE1XYZ").Close()
            Dim g = l.Griglia
            g.ClearSelection()
            g.Rows(0).Selected = True
            g.Rows(1).Selected = True
            ' the right button pressed on the first row, as the grid receives it
            Dim cella = g.GetCellDisplayRectangle(g.Columns("CALLSIGN").Index, 0, False)
            ' OnMouseDown is protected, so it is invoked by reflection. The right click lands 5
            ' pixels inside row 0's CALLSIGN cell, and the grid handles it as a real click on a
            ' selected row.
            GetType(DataGridView).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(g, {New MouseEventArgs(MouseButtons.Right, 1, cella.X + 5, cella.Y + 5, 0)})
            ' The condition is never true, so this only pumps messages for one second, letting the
            ' grid's mouse handling and menu settle.
            Attendi(Function() False, 1)
            Parte(Of ToolStripMenuItem)(l.Logger, "MenuModQso").PerformClick()
            Dim f = Application.OpenForms("FormQsoChange")
            Parte(Of RadioButton)(f, "OptComment").Checked = True
            Parte(Of TextBox)(f, "TextComment").Text = "BOTH"
            ' Durante's timer answers Yes to any message box the OK click raises, so the change
            ' completes without a blocked dialog.
            Durante(Sub() Parte(Of Button)(f, "BtnOk").PerformClick())
            Assert.Equal("BOTH", CStr(l.Qso("DL1ABC").Rows(0)("COMMENT")))
            Assert.Equal("BOTH", CStr(l.Qso("OE1XYZ").Rows(0)("COMMENT")))
        End Using
    End Sub
End Class
