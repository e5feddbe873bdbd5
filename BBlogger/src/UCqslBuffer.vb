''' <summary>
''' Holds only its designer setup and has no logic of its own.
''' </summary>
Public Class UCqslBuffer

    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

    End Sub

End Class
