' Holds the shared state, constants and constructor of a designer-generated partial form. Dispose
' frees the designer's components before the base form, and the constructor only builds the
' controls.
Imports BBlogger
Imports System.Threading
Imports System.Data.SqlClient

Imports ICSharpCode.SharpZipLib.Zip
Imports MailKit.Net.Smtp

Imports MMVARILib
Imports System.Net.Sockets


Imports System.Data.Odbc


Namespace Global.BBlogger
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormQSOFast
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is still disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer


    ''' <summary>
    ''' Shared, so every FormQSOFast instance uses this one WSJTXQso object; because it is typed
    ''' Object, calls on it are late-bound.
    ''' </summary>
    Public Shared wsjtxClass As Object = New WSJTXQso


    Const WM_USER As Int32 = 1924

    Private Const WM_GETFREQUENCY As Int32 = 0
    Private Const WM_GETMODE As Int32 = 2



    Private freqOk As Boolean



    Private spotRCV As Boolean
    Private catRCV As Boolean


    Private tableName As String = "FastQSOBuffer"
    Private dbName As String = "BBLBuffer"

    Private logOnLine As Boolean = False


    'Qso da UDP(WSJTX)

    Private flagElabora As Boolean = False
    Private rowContent As String = ""

    ''' <summary>
    ''' All three elements are created with the form, so indexes 0 to 2 are never Nothing at start.
    ''' </summary>
    Private qsoudp As clsQsoUdp() = {New clsQsoUdp, New clsQsoUdp, New clsQsoUdp}



    ''' <summary>
    ''' InitializeComponent must run before any control on the form is used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
