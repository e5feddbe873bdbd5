Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

''' <summary>The rig control: the CAT setting read when the main window starts.</summary>
Public Class CatTests

    <Fact>
    Public Sub CatSettingReadAtStartFindsNoRadioAndKeepsTheProgramRunning()
        Using t As New Terminale()
            Terminale.Globale.GetMethod("ScriviFileIniBBlogger").Invoke(Nothing, New Object() {"MainConfiguration", "CAT", "ic7300bkt"})
            Using f As New FormBase()
                f.Show()
                Application.DoEvents()
                ' no radio answers: the menu stays unchecked, the rig is not in use
                Assert.False(Terminale.Parte(Of ToolStripMenuItem)(f, "MenuCATic7300").Checked)
                Dim bbl = CType(Terminale.Globale.GetField("BBL").GetValue(Nothing), ClassBBlogger)
                Assert.False(bbl.usaCATic7300)
                Terminale.Globale.GetField("ChiudiSubito").SetValue(Nothing, True)
                f.Close()
            End Using
        End Using
    End Sub
End Class
