' Declares part of the logger form as a dockable panel, with a constructor that builds its
' designer controls.
Imports BBlogger
Namespace Global.BBlogger
Partial Public Class FormLogger
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    Dim ModoColumn As Short


    Private coleQslr As Boolean
    Private colLotW As Boolean
    Private colQslr As Boolean
    Private colQsls As Boolean

    ''' <summary>
    ''' InitializeComponent must run before other code touches the form's controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
