Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

''' <summary>The rig control: the CAT setting read when the main window starts, and the CAT over TCP.</summary>
Public Class CatTests

    <Fact>
    Public Sub CatOverTcpReadsAndSetsTheRigsFrequencyAndMode()
        Dim server As New CatTcpServer()
        Dim cat As New ClassCATTcp()
        Dim freq As Double = 0, modo As String = ""
        AddHandler cat.FrequenzaRicevuta, Sub(f) freq = f
        AddHandler cat.ModoRicevuto, Sub(m) modo = m
        Try
            cat.Connect("127.0.0.1", server.Port, 0)
            Terminale.Attendi(Function() freq <> 0 AndAlso modo <> "", 10)
            Assert.Equal(14074000.0, freq)
            Assert.Equal("USB", modo)
            ' the rig is tuned: the next poll reads it back
            cat.SendFrequenzaModo(7074, "LSB")
            Terminale.Attendi(Function() freq = 7074000.0 AndAlso modo = "LSB", 10)
            Assert.Equal(7074000.0, freq)
            Assert.Equal("LSB", modo)
            cat.SendModo(7074, "CW")
            Terminale.Attendi(Function() modo = "CW", 10)
            Assert.Equal("CW", modo)
        Finally
            cat.Disconnect()
            server.Stop()
        End Try
    End Sub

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
