Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

''' <summary>BBlogger's windows speak the language chosen in the settings.</summary>
Public Class ResourcesTests

    ''' <summary>
    ''' ModuleGlobal is reached by reflection from FormBase's assembly, so its shared fields can be
    ''' set directly.
    ''' </summary>
    Private Shared ReadOnly Globale As Type = GetType(FormBase).Assembly.GetType("BBlogger.ModuleGlobal")

    Private Shared Function Parte(Of T)(ByVal o As Object, ByVal nome As String) As T
        ' GetProperty returns Nothing for a wrong name, and GetValue then throws, so a renamed
        ' control fails the test at once.
        Return CType(o.GetType().GetProperty(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o), T)
    End Function

    ''' <summary>The title of the labels window's sheet box.</summary>
    Private Shared Function Foglio() As String
        Using f As New FormEtichette()
            ' Show raises the form's Load, so the caption read is the one the window sets when it
            ' loads.
            f.Show()
            ' Each call builds a new window, so the second call sees the language chosen in
            ' between.
            Return Parte(Of GroupBox)(f, "GroupSheet").Text
        End Using
    End Function

    <Fact>
    Public Sub LanguageChosenInTheSettingsIsSpokenByTheWindowsAndKeptForTheNextStart()
        Using programma As New CartellaProgramma()
            ' as FormBase's Load does before any other window opens
            Globale.GetField("BBL").SetValue(Nothing, New ClassBBlogger())
            Globale.GetField("VistaLogOM").SetValue(Nothing, New ClassBBlogger.VISTALOG With {.LOGNAME = "", .FAVORITEBANDS = "", .FAVORITEMODES = "", .CustomModes = New ArrayList})
            Assert.Equal("Sheet size (mm)", Foglio())
            Using m As New FormMaintenance()
                m.Show()
                ' Only setting SelectedIndex to the enum value is done here. No button is clicked,
                ' so the combo's change handling alone must apply and keep the language.
                Parte(Of ComboBox)(m, "CmbLanguage").SelectedIndex = ClassBBlogger.Lingua.ITALIANO
            End Using
            Assert.Equal("Misure del foglio (mm)", Foglio())
            ' A new ClassBBlogger reading MyLanguage shows the choice was stored, not only held by
            ' the current instance.
            Assert.Equal(ClassBBlogger.Lingua.ITALIANO, New ClassBBlogger().MyLanguage)
        End Using
    End Sub
End Class
