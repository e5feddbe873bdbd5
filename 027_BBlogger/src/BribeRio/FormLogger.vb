Imports BBlogger
Namespace Global.BribeRio
Partial Public Class FormLogger
    Inherits UiExtender.Docking.DockContent

    Dim ModoColumn As Short

    Public Event LogStarted As FormLogger.LogStartedEventHandler

    Private coleQslr As Boolean
    Private colLotW As Boolean
    Private colQslr As Boolean
    Private colQsls As Boolean
    Private logTable As DataTable

    ''' <summary>
    ''' Builds the designer controls; until it runs, every control field stays Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
