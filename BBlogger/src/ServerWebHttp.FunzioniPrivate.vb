' Helpers for the web server that read and write ADIF-import options in the ImportAdif section of
' the BBlogger ini file and show a short-lived notification window, plus the delegate and
' structure types the partial class exposes and a small DatiSwl data class. The getters fall back
' to the caller's default whenever a value is empty, cannot be parsed or the read throws.
' SaveImportAdifSettings writes values in a form those getters read back. The notification runs on
' its own thread, so callers return at once.
Imports BBlogger
Imports System.Net.Http
Imports MimeKit
Imports MailKit.Net.Imap
Imports MailKit.Net.Smtp
Imports MailKit
Imports MailKit.Search
Imports MailKit.Security
Imports BBlogger.ClassBBlogger
Imports ICSharpCode.SharpZipLib.Zip.Compression
Imports Newtonsoft.Json.Linq
Imports MimeKit.Cryptography
Imports System.ComponentModel
Imports System.Windows.Forms.VisualStyles
Imports System.Drawing
Imports Newtonsoft.Json
Imports System.Web
Imports System.Runtime.InteropServices

Namespace Global.BBlogger
Partial Public Class ServerWebHttp

#Region "Funzioni Private"

    ''' <summary>
    ''' Any read failure, including an exception from the ini reader, yields defaultValue rather
    ''' than propagating.
    ''' </summary>
    Private Function GetBooleanSetting(ByVal key As String, ByVal defaultValue As Boolean) As Boolean
        Try
            Dim valore As String = ModuleGlobal.LeggeFileIniBBlogger("ImportAdif", key)
            If String.IsNullOrEmpty(valore) Then
                Return defaultValue
            End If
            ' Only "true" in any letter case or exactly "1" give True: "TRUE" gives True, while
            ' "yes" or "0" give False rather than the default.
            Return valore.ToLower() = "true" Or valore = "1"
        Catch ex As Exception
            Return defaultValue
        End Try
    End Function

    Private Function GetIntegerSetting(ByVal key As String, ByVal defaultValue As Integer) As Integer
        Try
            Dim valore As String = ModuleGlobal.LeggeFileIniBBlogger("ImportAdif", key)
            If String.IsNullOrEmpty(valore) Then
                Return defaultValue
            End If
            Dim risultato As Integer
            ' "15" gives 15; "abc" or a value beyond the Integer range fails TryParse and falls
            ' through to defaultValue.
            If Integer.TryParse(valore, risultato) Then
                Return risultato
            End If
            Return defaultValue
        Catch ex As Exception
            Return defaultValue
        End Try
    End Function

    ''' <summary>
    ''' Boolean.ToString writes "True"/"False", which GetBooleanSetting accepts after lowering the
    ''' case, so saved values round-trip. Any write exception is swallowed, so a failed save leaves
    ''' earlier values in place without notice.
    ''' </summary>
    Private Sub SaveImportAdifSettings(ByVal updateMissing As Boolean, ByVal forceUpdate As Boolean, ByVal skipExisting As Boolean, ByVal doubleMinutes As Integer, ByVal checkDxcc As Boolean)
        Try
            ModuleGlobal.ScriviFileIniBBlogger("ImportAdif", "AggiornaDaCallBook", updateMissing.ToString())
            ModuleGlobal.ScriviFileIniBBlogger("ImportAdif", "AggiornaDaCallBookForza", forceUpdate.ToString())
            ModuleGlobal.ScriviFileIniBBlogger("ImportAdif", "NonAggiornareDupe", skipExisting.ToString())
            ModuleGlobal.ScriviFileIniBBlogger("ImportAdif", "MinutiDupe", doubleMinutes.ToString())
            ModuleGlobal.ScriviFileIniBBlogger("ImportAdif", "CheckDxcc", checkDxcc.ToString())
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' secondi becomes the timer interval in milliseconds, so it must be at least 1: a Windows
    ''' Forms timer rejects an interval of zero or less.
    ''' </summary>
    Private Sub MostraNotifica(ByVal messaggio As String, ByVal secondi As Integer)

        ' Crea un nuovo thread STA per mostrare il notifica
        Dim notificaThread As New System.Threading.Thread(New System.Threading.ThreadStart(
            Sub()
                ' Disposing the form when Application.Run returns also releases the label and font
                ' it holds.
                Using notificaForm As New Form()
                    ' Configura proprietà del form PRIMA di mostrarlo
                    notificaForm.FormBorderStyle = FormBorderStyle.None
                    notificaForm.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
                    notificaForm.ForeColor = System.Drawing.Color.White
                    notificaForm.Size = New System.Drawing.Size(350, 100)
                    notificaForm.TopMost = True
                    notificaForm.ShowInTaskbar = False
                    notificaForm.Opacity = 0.9

                    ' Posiziona in basso a destra
                    Dim schermo = Screen.PrimaryScreen.WorkingArea
                    notificaForm.StartPosition = FormStartPosition.Manual
                    ' Places the 350x100 box 20 pixels from the right and bottom edges. For a
                    ' working area ending at 1920, 1040 the corner is (1550, 920).
                    notificaForm.Location = New System.Drawing.Point(schermo.Right - notificaForm.Width - 20, schermo.Bottom - notificaForm.Height - 20)

                    ' Label per il messaggio
                    Dim lblMessaggio As New Label()
                    lblMessaggio.Text = messaggio
                    lblMessaggio.Dock = DockStyle.Fill
                    lblMessaggio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                    lblMessaggio.Font = New System.Drawing.Font("Segoe UI", 12, FontStyle.Regular)
                    notificaForm.Controls.Add(lblMessaggio)

                    ' Timer per chiudere automaticamente
                    Dim chiusuraTimer As New System.Windows.Forms.Timer With {.Interval = secondi * 1000}
                    ' The timer is created on this thread, so Tick runs on this thread's message
                    ' loop. Closing the form ends Application.Run, which lets the thread finish.
                    AddHandler chiusuraTimer.Tick, Sub(s, e)
                                                       notificaForm.Close()
                                                   End Sub
                    chiusuraTimer.Start()

                    ' Esegui il messaggio SENZA bloccare il thread
                    Application.Run(notificaForm)
                End Using
            End Sub))

        ' Windows Forms needs a single-threaded apartment, and this must be set before Start.
        notificaThread.SetApartmentState(System.Threading.ApartmentState.STA)
        ' As a background thread it does not keep the process alive if the application exits while
        ' the notice is still showing.
        notificaThread.IsBackground = True
        notificaThread.Start()

        ' NON aspettare - lascia che il notifica si mostri in background
    End Sub

#End Region

    Public Delegate Sub AggiornaLotwQslInviataEventHandler(ByVal idq As Integer, ByVal TipoQsl As String)
    Public Delegate Sub AggiornaLotwQslRicevutaEventHandler(ByVal idq As Integer, ByVal TipoQsl As String)
    Public Delegate Sub AggiornaQslInviataEventHandler(ByVal idq As Integer, ByVal TipoQsl As String)
    Public Delegate Sub AggiornaQslRicevutaEventHandler(ByVal idq As Integer, ByVal TipoQsl As String)
    Public Delegate Sub AggiornaeQslInviataEventHandler(ByVal idq As Integer, ByVal TipoQsl As String)
    Public Delegate Sub AggiornaeQslRicevutaEventHandler(ByVal idq As Integer, ByVal TipoQsl As String)
    Public Delegate Sub AggiornarecordEventHandler(ByVal qso As ClassBBlogger.QSOLOG)
    Public Delegate Sub DeleterecordEventHandler(ByVal nID As Integer)

    Public Structure ImportProgressInfo
        Public CurrentRecord As Integer
        Public TotalRecords As Integer
        Public Status As String
        Public IsCompleted As Boolean
    End Structure

    ''' <summary>
    ''' ErrorMessages is a reference field, so it stays Nothing until a list is assigned; the
    ''' counters start at zero.
    ''' </summary>
    Public Structure ImportWebResult
        Public Success As Boolean
        Public QsoImported As Integer
        Public QsoUpdated As Integer
        Public QsoSkipped As Integer
        Public TotalRecords As Integer
        Public ErrorMessages As List(Of String)
    End Structure

    Public Structure MultipartData
        Public Name As String
        Public FileName As String
        Public ContentType As String
        Public Value As String
        Public FileData As Byte()
    End Structure

    Public Delegate Sub RefreshLogAfterQslSendEventHandler(ByVal idq As Integer, ByVal dataQsl As DateTime)

End Class

Public Class DatiSwl

    Public Property CallString As String
    Public Property NumeroRiga As Integer
    Public Property Elaborato As Boolean
    Public Property DatOra As DateTime

    ''' <summary>
    ''' Copies each argument into the matching property with no validation.
    ''' </summary>
    Public Sub New(ByVal callswl As String, ByVal riga As Integer, ByVal flag As Boolean, ByVal dataora As DateTime)
        CallString = callswl
        NumeroRiga = riga
        Elaborato = flag
        DatOra = dataora
    End Sub

End Class
End Namespace
