''' <summary>
''' A settings dialog for the WSJT_I section of the BBLogger ini file, which chooses between reading
''' an ADIF log file and receiving UDP data from a digital-mode program. On load it reads six keys,
''' writes a default back for any that are blank, fills the controls, then calls settacontrolli to
''' enable the fields of the loaded mode. The two combo handlers refuse the pairing of GENERIC with
''' UDP. The program handler uses softpre to put back the previous program when it refuses that
''' pairing. Saving checks only the fields of the current mode, writes them together with Modo, and
''' closes the form.
''' </summary>
Public Class FormSetWsjt_i

    ''' <summary>
    ''' The last accepted program name, set on load and after each accepted program change, and
    ''' restored into cmbSoftware when GENERIC is refused in UDP mode.
    ''' </summary>
    Dim softpre As String

    Private Sub FormSetWsjt_i_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        LoadLanguage()

        Dim letto_ip As String
        Dim letto_porta As String
        Dim letto_adif_file As String
        Dim programma As String
        Dim modo As String
        Dim msgid As String

        ' Each key is read and, if blank, replaced by a default that is also written back, so the
        ' section is complete in the ini after the form is first opened.
        letto_ip = LeggeFileIniBBLogger("WSJT_I", "IP")
        letto_porta = LeggeFileIniBBLogger("WSJT_I", "Port")
        programma = LeggeFileIniBBLogger("WSJT_I", "Programma")
        letto_adif_file = LeggeFileIniBBLogger("WSJT_I", "Path")
        modo = LeggeFileIniBBLogger("WSJT_I", "Modo")
        msgid = LeggeFileIniBBLogger("WSJT_I", "MsgID")


        If String.IsNullOrWhiteSpace(letto_ip) Then
            letto_ip = "127.0.0.1"
            ScriviFileIniBBlogger("WSJT_I", "IP", letto_ip)
        End If


        If String.IsNullOrWhiteSpace(letto_porta) Then
            letto_porta = "2237"
            ScriviFileIniBBlogger("WSJT_I", "Port", letto_porta)
        End If

        If String.IsNullOrWhiteSpace(programma) Then
            programma = "WSJT-X"
            ScriviFileIniBBlogger("WSJT_I", "Programma", programma)
        End If

        If String.IsNullOrWhiteSpace(letto_adif_file) Then
            ' This default matches the path cmbSoftware_SelectedIndexChanged sets for WSJT-X:
            ' LocalApplicationData followed by WSJT-X\wsjtx_log.adi.
            letto_adif_file = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\WSJT-X\wsjtx_log.adi"
            ScriviFileIniBBlogger("WSJT_I", "Path", letto_adif_file)
        End If

        If String.IsNullOrWhiteSpace(modo) Then
            modo = "ADIF"  'modo adif or udp
            ScriviFileIniBBlogger("WSJT_I", "Modo", modo)
        End If

        If String.IsNullOrWhiteSpace(msgid) Then
            msgid = "5"  'id
            ScriviFileIniBBlogger("WSJT_I", "MsgID", msgid)
        End If

        txtIP.Text = letto_ip
        txtPort.Text = letto_porta

        cmbSoftware.Text = programma
        softpre = programma

        ' The path is filled after the program combo, so the saved path replaces any path the
        ' program change handler may have set.
        txtAdifFile.Text = letto_adif_file
        cmbSelModo.Text = modo
        CmbMsgID.Text = msgid

        ' Enables either the UDP fields or the ADIF path controls, matching the loaded mode.
        settacontrolli()

    End Sub


    Private Sub LoadLanguage()

        'scrive le risorse nel linguaggio scelto
        Text = BBL.GetResource("WsjtxSetup")
        grpADIF.Text = BBL.GetResource("WsjtxModoADIF")
        lblSelPrg.Text = BBL.GetResource("WsjtxSelezionaPrg")
        lblPath.Text = BBL.GetResource("WsjtxPercorso")
        grpUDP.Text = BBL.GetResource("WsjtxModoUDP")
        lblPort.Text = BBL.GetResource("WsjtxPorta")
        lblSelModo.Text = BBL.GetResource("WsjtxSelezionaModo")
        btnOK.Text = BBL.GetResource("WsjtxSalva")
        lblMsgID.Text = BBL.GetResource("WsjtxMsgID")
        lblMsgID12.Text = BBL.GetResource("WsjtxMsgID12")

    End Sub

    ''' <summary>
    ''' Only the fields of the selected mode are checked and saved, so the ini keeps the stored
    ''' values of the other mode. A failed check shows a message, focuses the control and leaves
    ''' without writing Modo or closing. Mode text other than UDP or ADIF matches neither case, and
    ''' then only Modo is written.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Dim ip As String
        Dim porta As String
        Dim modo As String

        modo = cmbSelModo.Text

        Select Case modo

            Case "UDP"

                ip = txtIP.Text
                porta = txtPort.Text

                If String.IsNullOrWhiteSpace(ip) Then

                    MessageBox.Show(BBL.GetResource("WsjtxErroreIP"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtIP.Focus()
                    Exit Sub

                End If

                If String.IsNullOrWhiteSpace(porta) Then

                    MessageBox.Show(BBL.GetResource("WsjtxErrorePorta"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtPort.Focus()
                    Exit Sub

                End If

                ScriviFileIniBBlogger("WSJT_I", "IP", ip)
                ScriviFileIniBBlogger("WSJT_I", "Port", porta)
                ScriviFileIniBBlogger("WSJT_I", "Programma", cmbSoftware.Text)
                ScriviFileIniBBlogger("WSJT_I", "MsgID", CmbMsgID.Text)

            Case "ADIF"

                Dim filepath As String = txtAdifFile.Text

                ' ADIF mode needs the log file to exist already, so a path to a log that has not
                ' been created yet is refused.
                If Not System.IO.File.Exists(filepath) Then

                    MessageBox.Show(BBL.GetResource("WsjtxErroreFile"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtAdifFile.Focus()
                    Return

                End If

                ScriviFileIniBBlogger("WSJT_I", "Path", txtAdifFile.Text)
                ScriviFileIniBBlogger("WSJT_I", "Programma", cmbSoftware.Text)

        End Select


        ' This line is reached only when the selected case passed its checks, so the mode is never
        ' saved alongside fields that were refused.
        ScriviFileIniBBlogger("WSJT_I", "Modo", modo)

        Me.Close()

    End Sub

    ''' <summary>
    ''' The picker starts in LocalApplicationData with the .adi filter selected. A cancelled dialog
    ''' leaves the current path unchanged.
    ''' </summary>
    Private Sub btnSelAdif_Click(sender As Object, e As EventArgs) Handles btnSelAdif.Click

        Dim openFileDialog1 As New OpenFileDialog()

        openFileDialog1.Title = BBL.GetResource("WsjtxSelLog")
        openFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        openFileDialog1.Filter = "ADI files (*.adi)|*.adi|All files (*.*)|*.*"
        openFileDialog1.FilterIndex = 1
        openFileDialog1.RestoreDirectory = True

        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            txtAdifFile.Text = openFileDialog1.FileName
        End If

    End Sub

    ''' <summary>
    ''' GENERIC is refused while in UDP mode by restoring softpre, and softpre is not updated in
    ''' that case.
    ''' </summary>
    Private Sub cmbSoftware_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSoftware.SelectedIndexChanged

        'generic program selected can only work in adif mode
        If cmbSelModo.Text = "UDP" And cmbSoftware.Text = "GENERIC" Then
            MessageBox.Show(BBL.GetResource("WsjtxNonUDPInGeneric"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Information)
            cmbSoftware.Text = softpre
            Exit Sub
        End If

        ' The path is cleared first, so a program with no known default, such as GENERIC, leaves
        ' it empty for the user to fill in.
        txtAdifFile.Text = ""

        If cmbSoftware.Text = "WSJT-X" Then
            txtAdifFile.Text = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\WSJT-X\wsjtx_log.adi"
        End If
        If cmbSoftware.Text = "JTDX" Then
            txtAdifFile.Text = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\JTDX\wsjtx_log.adi"
        End If

        ' For MSHV the D: location is used if that file exists; otherwise the C: location is set
        ' without checking that it exists.
        If cmbSoftware.Text = "MSHV" Then
            Dim mshvFile1 As String
            mshvFile1 = "D:\MSHV\log\mshvlog.adi"
            If System.IO.File.Exists(mshvFile1) Then
                txtAdifFile.Text = mshvFile1
            Else
                txtAdifFile.Text = "C:\MSHV\log\mshvlog.adi"
            End If

        End If

        softpre = cmbSoftware.Text

    End Sub

    ''' <summary>
    ''' Switching to UDP while GENERIC is selected forces the mode back to ADIF before the controls
    ''' are updated.
    ''' </summary>
    Private Sub cmbSelModo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSelModo.SelectedIndexChanged

        ' impedisce di selezionare il GENERIC in modalita UDP
        If cmbSelModo.Text = "UDP" And cmbSoftware.Text = "GENERIC" Then
            MessageBox.Show(BBL.GetResource("WsjtxNonUDPInGeneric"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Information)
            cmbSelModo.Text = "ADIF"
        End If


        settacontrolli()

    End Sub

    ''' <summary>
    ''' The text ADIF enables the path picker and disables the IP, port and message-ID fields. Any
    ''' other text, including UDP or an empty value, does the reverse. The path box is hidden in UDP
    ''' mode, not just disabled.
    ''' </summary>
    Public Sub settacontrolli()


        If cmbSelModo.Text = "ADIF" Then
            txtIP.Enabled = False
            txtPort.Enabled = False
            CmbMsgID.Enabled = False
            txtAdifFile.Visible = True
            btnSelAdif.Enabled = True
        Else
            txtIP.Enabled = True
            txtPort.Enabled = True
            CmbMsgID.Enabled = True
            txtAdifFile.Visible = False
            btnSelAdif.Enabled = False
        End If

    End Sub


End Class
