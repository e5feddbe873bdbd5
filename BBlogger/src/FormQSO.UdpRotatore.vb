' Backs part of the QSO form: it starts the Wsjt_I helper, sends azimuth and elevation to a
' rotator over UDP, switches three UDP forwarding targets on and off, and checks the locator and
' operator fields. Settings are read and written through LeggeFileIniBBLogger and
' ScriviFileIniBBlogger under the sections WSJT_I, Rotator and MainConfiguration. Each Activated
' event calls SettaRotore and CaricaQsoUdp, so settings changed elsewhere are reloaded when the
' form regains focus. Several handlers check IDqso, so a new QSO (IDqso 0) and an edit of an
' existing one behave differently.
Partial Public Class FormQSO
    Inherits System.Windows.Forms.Form

    '=============================
    Private Class clsQsoUdp
        ''' <summary>
        ''' One forwarding target with defaults of empty ip, port -1 and sending off; in this file
        ''' only InvioAttivo is changed, by the btnUDPn handlers.
        ''' </summary>
        Public ip As String = ""
        Public port As Integer = -1
        Public formato As Integer = 0
        Public note As String = ""
        Public InvioAttivo As Boolean = False
    End Class
    '=============================
    Public Delegate Sub UpdateGridLogEventHandler(ByVal nQSO As ClassBBlogger.QSOLOG)
    '=============================

    Private Function AvviaWsjt_iExe() As Boolean
        ' Each of the six WSJT_I keys falls back to a default when blank, so an empty INI gives
        ' ADIF mode reading wsjtx_log.adi under LocalApplicationData.
        Dim sIP As String = LeggeFileIniBBLogger("WSJT_I", "IP")
        Dim sPort As String = LeggeFileIniBBLogger("WSJT_I", "Port")
        Dim sPrg As String = LeggeFileIniBBLogger("WSJT_I", "Programma")
        Dim sPath As String = LeggeFileIniBBLogger("WSJT_I", "Path")
        Dim sModo As String = LeggeFileIniBBLogger("WSJT_I", "Modo")
        Dim sMsgID As String = LeggeFileIniBBLogger("WSJT_I", "MsgID")
        If String.IsNullOrWhiteSpace(sIP) Then sIP = "127.0.0.1"
        If String.IsNullOrWhiteSpace(sPort) Then sPort = "2237"
        If String.IsNullOrWhiteSpace(sPrg) Then sPrg = "WSJT-X"
        If String.IsNullOrWhiteSpace(sPath) Then sPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\WSJT-X\wsjtx_log.adi"
        If String.IsNullOrWhiteSpace(sModo) Then sModo = "ADIF"
        If String.IsNullOrWhiteSpace(sMsgID) Then sMsgID = "5"
        ' The check box caption takes the program name before any launch, so it changes even when
        ' the method later returns False.
        Me.chkWsjtx.Text = sPrg

        If sModo = "UDP" Then
            Process.Start(System.IO.Path.Combine(Application.StartupPath, "WSJT_I", "Wsjt_I.exe"), sIP & " " & sPort & " 0 " & sMsgID)
        Else
            ' In file mode the helper is not started when the log file is missing, and the caller
            ' gets False.
            If IO.File.Exists(sPath) = False Then
                MsgBox(BBL.GetResource("WsjtxErroreFile"))
                Return False
            End If
            Process.Start(System.IO.Path.Combine(Application.StartupPath, "WSJT_I", "Wsjt_I.exe"), "File """ & sPath & """")
        End If
        Return True
    End Function

    Private Sub btnSetWsjt_i_Click(sender As System.Object, e As System.EventArgs) Handles btnSetWsjt_i.Click
        Dim frm As Object = New FormSetWsjt_i()
        ' The running state is captured before FermaWsjtx, so the helper restarts after the dialog
        ' closes only if it was running before.
        Dim wsIsStarted As Boolean = Me.chkWsjtx.Checked

        FermaWsjtx()
        frm.ShowDialog()
        If wsIsStarted = True Then
            AvviaWsjtx()
        End If
    End Sub

    Private Sub CheckSincroBKT_Click(sender As System.Object, e As System.EventArgs) Handles CheckSincroBKT.Click
        ' The setting changes only while IDqso is 0; clicking while editing an existing QSO saves
        ' nothing.
        If IDqso <> 0 Then
            Exit Sub
        End If
        ScriviFileIniBBlogger("MainConfiguration", "SincroBkt", IIf(CheckSincroBKT.Checked, "1", "0"))
        If CheckSincroBKT.Checked = True Then
            SincronizzaBKT()
        End If
    End Sub

    Private Sub txtRtrIP_Leave(sender As System.Object, e As System.EventArgs) Handles txtRtrIP.Leave
        Dim regex As String = "^(25[0-5]|2[0-4][0-9]|[0-1]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[0-1]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[0-1]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[0-1]?[0-9][0-9]?)$"
        Dim sIP As String = txtRtrIP.Text.Trim
        If System.Text.RegularExpressions.Regex.IsMatch(sIP, regex) Then
            ScriviFileIniBBlogger("Rotator", "IP", sIP)
        End If
    End Sub

    Private Sub txtRtrUDP_Leave(sender As System.Object, e As System.EventArgs) Handles txtRtrUDP.Leave
        Dim sPort As String = txtRtrUDP.Text
        ' Any text IsNumeric accepts in the range 0-65535 is stored. InviaAlRotatore falls back to
        ' 12000 if it is not a whole number.
        If IsNumeric(sPort) AndAlso CDbl(sPort) >= 0 AndAlso CDbl(sPort) <= 65535 Then
            ScriviFileIniBBlogger("Rotator", "Port", sPort)
        End If
    End Sub

    Public Sub InviaAlRotatore(azimut As String, elevation As String)
        Try
            ' IPAddress.Parse throws on a blank or malformed stored IP; the empty Catch below
            ' swallows it, so nothing is sent.
            Dim myRotatorIp As Net.IPAddress = Net.IPAddress.Parse(LeggeFileIniBBLogger("Rotator", "IP"))
            Dim myRotatorPort As String = LeggeFileIniBBLogger("Rotator", "Port")
            Dim rtrPort As Integer = 12000
            If Not Integer.TryParse(myRotatorPort, rtrPort) Then rtrPort = 12000
            ' A new socket is opened per call and released by Using, so no socket state carries
            ' over between calls.
            Using udpClient As New System.Net.Sockets.UdpClient
                ' Azimuth and elevation go as separate datagrams to the same endpoint; azimut
                ' "135" is sent as "<PST><AZIMUTH>135</AZIMUTH></PST>". An empty argument sends
                ' nothing for that axis.
                If String.IsNullOrEmpty(azimut) = False Then
                    Dim qryAzimut As String = "<PST><AZIMUTH>" & azimut & "</AZIMUTH></PST>"
                    Dim dp As Byte() = System.Text.Encoding.UTF8.GetBytes(qryAzimut)
                    udpClient.Send(dp, dp.Length, New System.Net.IPEndPoint(myRotatorIp, rtrPort))
                End If
                If String.IsNullOrEmpty(elevation) = False Then
                    Dim qryElevation As String = "<PST><ELEVATION>" & elevation & "</ELEVATION></PST>"
                    Dim dp As Byte() = System.Text.Encoding.UTF8.GetBytes(qryElevation)
                    udpClient.Send(dp, dp.Length, New System.Net.IPEndPoint(myRotatorIp, rtrPort))
                End If
            End Using
        Catch
        End Try
    End Sub

    Private Sub btnSP_Click(sender As System.Object, e As System.EventArgs) Handles btnSP.Click
        ' Short path and long path both send azimuth only, with an empty elevation, and only when
        ' the text passes IsNumeric.
        If String.IsNullOrWhiteSpace(rtrTxtSP.Text) = False AndAlso IsNumeric(rtrTxtSP.Text) = True Then
            InviaAlRotatore(rtrTxtSP.Text, "")
        End If
    End Sub

    Private Sub btnLP_Click(sender As System.Object, e As System.EventArgs) Handles btnLP.Click
        If String.IsNullOrWhiteSpace(rtrTxtLP.Text) = False AndAlso IsNumeric(rtrTxtLP.Text) = True Then
            InviaAlRotatore(rtrTxtLP.Text, "")
        End If
    End Sub

    Private Sub btnElevation_Click(sender As System.Object, e As System.EventArgs) Handles btnElevation.Click
        If String.IsNullOrWhiteSpace(rtrTxtElevation.Text) = False AndAlso IsNumeric(rtrTxtElevation.Text) = True Then
            ' The mirror case: only elevation is sent, with an empty azimuth.
            InviaAlRotatore("", rtrTxtElevation.Text)
        End If
    End Sub

    Private Sub btnVediQsl_Click(sender As System.Object, e As System.EventArgs) Handles btnVediQsl.Click
        Try
            Dim frmImg As FormQslPicture = New FormQslPicture
            BBL.CercaFormAperto("FormQslPicture", frmImg, True)
            frmImg.Show()
            ' Opens the image for the QSO currently shown; any exception from opening the form or
            ' the image is shown as a critical message.
            frmImg.OpenQsoImage(Me.IDqso)
            frmImg.BringToFront()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub btnSendQSLPerEmail_Click(sender As System.Object, e As System.EventArgs) Handles btnSendQSLPerEmail.Click
        Dim frm As New FormInviaQSLPerEmail
        frm.datiQSO = editQso
        frm.ShowDialog()
        ' The QSO is re-read from storage after the dialog, so AggiornaTastoInviaEmail reflects
        ' what was saved rather than the in-memory copy passed in.
        editQso = BBL.GetDataQSo(IDqso, 0)
        Me.AggiornaTastoInviaEmail(editQso)
    End Sub

    Private Sub FormQSO_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        ' Runs on every activation, not only the first, so rotator and UDP settings are refreshed
        ' each time the form comes back into focus.
        SettaRotore()
        CaricaQsoUdp()
    End Sub

    Private Sub btnUDP1_Click(sender As System.Object, e As System.EventArgs) Handles btnUDP1.Click
        Try
            Dim statoUDP As String = "1"
            ' Index 0 backs button 1. Red marks sending as on, and btnSP's colour serves as the
            ' "off" colour. The new state is saved as "1" or "0" under QSOUDP1. Any exception,
            ' such as qsoudp lacking the index, is swallowed and nothing is saved.
            If Me.qsoudp(0).InvioAttivo = True Then
                Me.btnUDP1.BackColor = Me.btnSP.BackColor
                Me.qsoudp(0).InvioAttivo = False
                statoUDP = "0"
            Else
                Me.btnUDP1.BackColor = Color.Red
                Me.qsoudp(0).InvioAttivo = True
                statoUDP = "1"
            End If
            ScriviFileIniBBlogger("MainConfiguration", "QSOUDP1", statoUDP)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnUDP2_Click(sender As System.Object, e As System.EventArgs) Handles btnUDP2.Click
        Try
            Dim statoUDP As String = "1"
            ' Same toggle for index 1, saved under QSOUDP2.
            If Me.qsoudp(1).InvioAttivo = True Then
                Me.btnUDP2.BackColor = Me.btnSP.BackColor
                Me.qsoudp(1).InvioAttivo = False
                statoUDP = "0"

            Else
                Me.btnUDP2.BackColor = Color.Red
                Me.qsoudp(1).InvioAttivo = True
                statoUDP = "1"
            End If
            ScriviFileIniBBlogger("MainConfiguration", "QSOUDP2", statoUDP)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnUDP3_Click(sender As System.Object, e As System.EventArgs) Handles btnUDP3.Click
        Try
            Dim statoUDP As String = "1"
            ' Same toggle for index 2, saved under QSOUDP3.
            If Me.qsoudp(2).InvioAttivo = True Then
                Me.btnUDP3.BackColor = Me.btnSP.BackColor
                Me.qsoudp(2).InvioAttivo = False
                statoUDP = "0"
            Else
                Me.btnUDP3.BackColor = Color.Red
                Me.qsoudp(2).InvioAttivo = True
                statoUDP = "1"
            End If
            ScriviFileIniBBlogger("MainConfiguration", "QSOUDP3", statoUDP)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TxtMyLocator_Leave(sender As System.Object, e As System.EventArgs) Handles TxtMyLocator.Leave
        ' A locator shorter than 6 characters, such as "JN61", is rejected. Focus goes back to the
        ' box and ElaboraLocator is not run.
        If String.IsNullOrWhiteSpace(TxtMyLocator.Text) Or TxtMyLocator.Text.Length < 6 Then
            MsgBox(BBL.GetResource("NoMyWWL"), MsgBoxStyle.Critical)
            TxtMyLocator.Focus()
            Exit Sub
        End If
        TxtMyLocator.Text = TxtMyLocator.Text.ToUpper
        ' Only a new QSO updates strMyLocator; an edited QSO keeps its own locator in the box
        ' without changing the stored default.
        If IDqso < 1 Then
            strMyLocator = TxtMyLocator.Text
        End If
        ElaboraLocator()
    End Sub

    Private Sub TxtOperatore_Leave(sender As System.Object, e As System.EventArgs) Handles TxtOperatore.Leave
        ' Text shorter than 3 characters is replaced by VistaLogOM.MYCALL before being trimmed and
        ' upper-cased.
        If String.IsNullOrWhiteSpace(TxtOperatore.Text) Or TxtOperatore.Text.Length < 3 Then
            TxtOperatore.Text = VistaLogOM.MYCALL
        End If
        TxtOperatore.Text = TxtOperatore.Text.Trim.ToUpper
        ' As with the locator, only a new QSO updates strMyOperator.
        If IDqso < 1 Then
            strMyOperator = TxtOperatore.Text
        End If
    End Sub


    ''' <summary>
    ''' Field container with no behaviour here. Frequency fr is held as a Long, while reports, power
    ''' and id are kept as text.
    ''' </summary>
    Public Class WSJTXQso
        Public letta As Short
        Public inizio As String
        Public fine As String
        Public fr As Long
        Public modo As String
        Public nominativo As String
        Public loc As String
        Public rptSend As String
        Public rptRx As String
        Public id As String
        Public txpower As String
        Public comments As String
        Public propagazione As String
        Public satellite As String
        Public satmodo As String
    End Class


End Class
