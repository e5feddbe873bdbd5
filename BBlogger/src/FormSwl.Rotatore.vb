' Drives an antenna rotator over UDP and handles several QSO-editing actions on FormSwl.
' ElaboraLocator turns the contact's and own locators into short and long path azimuths and a
' distance, and fills the rotator text boxes. The SP, LP and elevation buttons pass those numbers
' to InviaAlRotatore. InviaAlRotatore reads the rotator IP and port from the ini file, which the
' Leave handlers save only after validation. The remaining handlers persist checkbox settings,
' open the QSL picture and email forms, check the own locator, recolor the manager controls and
' save without clearing.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions

Partial Public Class FormSwl
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A field-only holder with no behaviour.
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
    ''' <summary>
    ''' Maps a numeric mode code to a name: 1 and 2 both give SSB, and any unknown code also falls
    ''' back to SSB, while 4, for example, gives CW.
    ''' </summary>
    Private Sub TraslateModeBKT(ParModo As Integer)
        Try
            Dim nomeModo As String = ""
            Select Case ParModo
                Case 1, 2
                    nomeModo = "SSB"
                Case 3
                    nomeModo = "AM"
                Case 4
                    nomeModo = "CW"
                Case 5
                    nomeModo = "RTTY"
                Case 6
                    nomeModo = "FM"
                Case Else
                    nomeModo = "SSB"
            End Select
            ' FindString matches item prefixes without regard to case; when nothing matches, the
            ' name is added first so that setting Text selects a real item.
            Dim RitFind As Integer = CmbModo.FindString(nomeModo, 0)
            If RitFind = -1 Then
                CmbModo.Items.Add(nomeModo)
                CmbModo.Text = nomeModo
            Else
                CmbModo.Text = nomeModo
            End If
        Catch ex As Exception

        End Try
    End Sub
    'VARIABILI PER SCRIVERE SUI CONTROLLI NEL THREAD FORM2
    Public Delegate Sub UpdateGridLogEventHandler(ByVal nQSO As ClassBBlogger.QSOLOG)
    Private Sub chkClipboard_Click(sender As Object, e As EventArgs) Handles chkClipboard.Click
        If chkClipboard.Checked Then
            ' The clipboard is emptied when the option is switched on, so only text copied after
            ' that point is present; the setting is stored as "1" or "0".
            My.Computer.Clipboard.Clear()
            ScriviFileIniBBlogger("MainConfiguration", "ClipBoard", "1")
        Else
            ScriviFileIniBBlogger("MainConfiguration", "ClipBoard", "0")
        End If

    End Sub

    Private Sub CheckSincroBKT_Click(sender As Object, e As EventArgs) Handles CheckSincroBKT.Click
        ' The click is saved and synchronised only when IDqso is 0; otherwise the checkbox toggles
        ' on screen but nothing is written or synced.
        If IDqso = 0 Then
            ScriviFileIniBBlogger("MainConfiguration", "SincroBkt", IIf(CheckSincroBKT.Checked, "1", "0"))
            If CheckSincroBKT.Checked = True Then SincronizzaBKT()
        End If
    End Sub

    Private Sub txtRtrIP_Leave(sender As Object, e As EventArgs) Handles txtRtrIP.Leave
        'TEST VALIDO IP SE VALIDO SCRIVE IN FILE INI
        Dim ipv4Pattern As String = "^(25[0-5]|2[0-4][0-9]|[0-1]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[0-1]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[0-1]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[0-1]?[0-9][0-9]?)$"
        Dim ipAddress As String = txtRtrIP.Text.Trim
        If Regex.IsMatch(ipAddress, ipv4Pattern) Then

            ScriviFileIniBBlogger("Rotator", "IP", ipAddress)
        End If
    End Sub
    Private Sub txtRtrUDP_Leave(sender As Object, e As EventArgs) Handles txtRtrUDP.Leave
        Dim Valore As String = txtRtrUDP.Text
        ' Only values from 0 to 65535 are saved; anything else leaves the stored port unchanged.
        If IsNumeric(Valore) AndAlso CDbl(Valore) >= 0 AndAlso CDbl(Valore) <= 65535 Then
            ScriviFileIniBBlogger("Rotator", "Port", Valore)
        End If
    End Sub
    Public Sub InviaAlRotatore(azimut As String, elevation As String)
        Try
            ' 1. Configurazione dei parametri
            Dim remoteIP As IPAddress = IPAddress.Parse(LeggeFileIniBBLogger("Rotator", "IP")) ' IP del PC remoto
            Dim stringaPort As String = LeggeFileIniBBLogger("Rotator", "Port")
            Dim remotePort As Integer = 12000
            ' TryParse sets remotePort to 0 on failure, so the default of 12000 must be assigned
            ' again.
            If Not Integer.TryParse(stringaPort, remotePort) Then remotePort = 12000 ' Porta UDP
            ' 2. Creazione del client UDP
            Using udpClient As New UdpClient()
                ' 3. Invio dell'azimut se fornito
                If Not String.IsNullOrEmpty(azimut) Then
                    ' Costruzione del dataframe per l'azimut
                    Dim azimutMessage As String = "<PST><AZIMUTH>" & azimut & "</AZIMUTH></PST>"

                    ' Conversione della stringa in byte
                    Dim azimutData() As Byte = System.Text.Encoding.UTF8.GetBytes(azimutMessage)

                    ' Invio del pacchetto
                    udpClient.Send(azimutData, azimutData.Length, New IPEndPoint(remoteIP, remotePort))
                End If

                ' 4. Invio dell'elevazione se fornita
                If Not String.IsNullOrEmpty(elevation) Then
                    ' Costruzione del dataframe per l'elevazione
                    Dim elevationMessage As String = "<PST><ELEVATION>" & elevation & "</ELEVATION></PST>"

                    ' Conversione della stringa in byte
                    Dim elevationData() As Byte = System.Text.Encoding.UTF8.GetBytes(elevationMessage)

                    ' Invio del pacchetto
                    udpClient.Send(elevationData, elevationData.Length, New IPEndPoint(remoteIP, remotePort))
                End If
            End Using
        Catch
        End Try
    End Sub
    Private Sub btnSP_Click(sender As Object, e As EventArgs) Handles btnSP.Click
        ' Both the short path and long path buttons send their value as an azimuth with an empty
        ' elevation; an azimuth of 45 becomes the single datagram
        ' <PST><AZIMUTH>45</AZIMUTH></PST>.
        If Not String.IsNullOrWhiteSpace(rtrTxtSP.Text) Then
            If IsNumeric(rtrTxtSP.Text) Then
                InviaAlRotatore(rtrTxtSP.Text, "")
            End If
        End If
    End Sub

    Private Sub btnLP_Click(sender As Object, e As EventArgs) Handles btnLP.Click
        If Not String.IsNullOrWhiteSpace(rtrTxtLP.Text) Then
            If IsNumeric(rtrTxtLP.Text) Then
                InviaAlRotatore(rtrTxtLP.Text, "")
            End If
        End If

    End Sub
    ''' <summary>
    ''' An empty azimuth makes InviaAlRotatore skip the azimuth datagram and send only the
    ''' elevation.
    ''' </summary>
    Private Sub btnElevation_Click(sender As Object, e As EventArgs) Handles btnElevation.Click
        If Not String.IsNullOrWhiteSpace(rtrTxtElevation.Text) Then
            If IsNumeric(rtrTxtElevation.Text) Then
                InviaAlRotatore("", rtrTxtElevation.Text)
            End If
        End If
    End Sub
    Private Sub btnVediQsl_Click(sender As Object, e As EventArgs) Handles btnVediQsl.Click
        Try
            ' The form is shown and brought to the top before it loads the image for the current
            ' IDqso.
            Dim FM = New FormQslPicture
            FM.Show()
            FM.TopMost = True
            FM.OpenQsoImage(IDqso)
        Catch ex As Exception

        End Try

    End Sub
    Private Sub btnSendQSLPerEmail_Click(sender As Object, e As EventArgs) Handles btnSendQSLPerEmail.Click
        Dim FM = New FormInviaQSLPerEmail
        ' ShowDialog blocks until the email form closes; the QSO is then reloaded from the
        ' database so the email button reflects what was stored.
        FM.datiQSO = editQso
        FM.ShowDialog()
        'RICARICO I DATI
        editQso = BBL.GetDataQSo(IDqso, 0)
        AggiornaTastoInviaEmail(editQso)
    End Sub
    Private Sub TxtMyLocator_Leave(sender As Object, e As EventArgs) Handles TxtMyLocator.Leave
        ' Fewer than six characters are rejected, and focus is returned to the box so the user
        ' can't leave it with a short locator.
        If String.IsNullOrWhiteSpace(TxtMyLocator.Text) Or TxtMyLocator.Text.Length < 6 Then
            MsgBox(BBL.GetResource("NoMyWWL"), vbCritical)
            TxtMyLocator.Focus()
            Exit Sub
        End If
        TxtMyLocator.Text = TxtMyLocator.Text.ToUpper
        ' The own-locator variable is updated only when IDqso is below 1; the bearing is
        ' recalculated either way.
        If IDqso < 1 Then strMyLocator = TxtMyLocator.Text
        ElaboraLocator()
    End Sub
    Private Sub ElaboraLocator()
        ' At least four characters of the contact locator are needed; otherwise the bearing label
        ' is hidden and the three rotator boxes are cleared.
        If TextLOC.Text.Length >= 4 Then
            Dim DAZ As ClassGeo.DIST_AZIMUTH = BBL.LocatorToBearingShort(TextLOC.Text, TxtMyLocator.Text)
            LblbearingShort.Text = "AZIMUTH - Short : " & DAZ.ShortAz & "° Long : " & DAZ.LongAz & "°"
            ' These values prefill the SP and LP boxes that btnSP_Click and btnLP_Click send to
            ' the rotator.
            rtrTxtSP.Text = DAZ.ShortAz
            rtrTxtLP.Text = DAZ.LongAz
            Textqrb.Text = DAZ.Dist
            DAZ = Nothing
            If LblbearingShort.Text <> "" Then
                LblbearingShort.Visible = True
            Else
                LblbearingShort.Visible = False
                rtrTxtSP.Text = ""
                rtrTxtLP.Text = ""
                rtrTxtElevation.Text = ""
            End If

        Else
            LblbearingShort.Visible = False
            rtrTxtSP.Text = ""
            rtrTxtLP.Text = ""
            rtrTxtElevation.Text = ""
        End If

    End Sub
    ''' <summary>
    ''' True highlights the manager controls; False copies the colors of BtnManagerNet and TextFreq
    ''' to restore the normal look.
    ''' </summary>
    Private Sub CambiaColoreLocalManager(si As Boolean)
        If si Then
            BtnManager.BackColor = Color.Yellow
            BtnManager.ForeColor = Color.Red
            TextManager.BackColor = Color.Yellow
        Else
            BtnManager.BackColor = BtnManagerNet.BackColor
            BtnManager.ForeColor = BtnManagerNet.ForeColor
            TextManager.BackColor = TextFreq.BackColor
        End If
    End Sub
    Private Sub BtnSaveNoClr_Click(sender As Object, e As EventArgs) Handles BtnSaveNoClr.Click
        Me.Cursor = Cursors.WaitCursor
        ' timeOnWsjt is reset only when LogInDB reports success.
        If LogInDB(False) Then
            timeOnWsjt = False
        End If
        Me.Cursor = Cursors.Default
    End Sub

End Class
