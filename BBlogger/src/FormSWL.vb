' Declares the form's state flags, its grid-log event, a shared WSJTXQso instance and designer
' controls, and disposes the designer component container before the base form releases its own
' resources.
Imports System.ComponentModel
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormSwl
    Inherits System.Windows.Forms.Form

    Const WM_GETFREQUENCY As Integer = 0
    Const WM_GETMODE As Integer = 2
    Dim nDxcc As ClassDXCC.DXCC
    Public Event UpdateGridLog As UpdateGridLogEventHandler
    Dim noCheck As Boolean
    Dim editQso As ClassBBlogger.QSOLOG
    Dim spotRCV As Boolean
    Public IDqso As Integer
    Dim varAwards As UCvariAwards
    Dim aw As ClassAward
    Dim freqOk As Boolean
    Dim isReversed As Boolean
    ''' <summary>
    ''' Shared, so every FormSwl instance uses this one object; typing it As Object makes its member
    ''' calls late-bound and resolved at run time.
    ''' </summary>
    Public Shared wsjtxClass As Object = New WSJTXQso
    Dim timerWsjtx As Boolean
    Dim timeOnWsjt As Boolean
    Dim timeOnBloccato As Boolean
    Dim timeManuale As Boolean
    Dim catRCV As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose call, and only when a container
            ' exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Inside Finally, so the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach event handlers to these controls.
    ''' </summary>
    Friend WithEvents btnSendQSLPerEmail As Button
    Friend WithEvents btnVediQsl As Button
    Friend WithEvents Label27 As Label
    Friend WithEvents TxtMyLocator As TextBox
    Friend WithEvents BtnSaveNoClr As Button
End Class
