' Edits the program's "MainConfiguration" INI settings: serial port, PTT line, auto-CQ delay,
' digital output level, report type, and audio input and output devices. The Load handler reads
' each key into the controls and writes defaults for a missing delay or output level.
' CaricaSoundBlaster then builds mMixers and maps stored device ids to device names. BtnSet writes
' the controls back, and SalvaSoundBlaster turns the chosen names into ids using the same mMixers.
Imports WaveLib

Public Class FormSetBBterm
    Dim mMixers As AudioMixer.Mixers
    Dim rsqType As ClassBBlogger.RSQ

    Dim nDeviceInId As Integer
    Dim nDeviceOutId As Integer


    Private Sub FormKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' SoundBlasterInput and SoundBlasterOutput are written here with the ids from load, then
    ''' written again by SalvaSoundBlaster from the combo selections, so the later values are the
    ''' ones kept.
    ''' </summary>
    Private Sub BtnSet_Click(sender As Object, e As EventArgs) Handles BtnSet.Click
        ScriviFileIniBBTerm("MainConfiguration", "Comport", ComboPort.Text)
        ScriviFileIniBBTerm("MainConfiguration", "SoundBlasterInput", nDeviceInId)
        ScriviFileIniBBTerm("MainConfiguration", "SoundBlasterOutput", nDeviceOutId)
        ScriviFileIniBBTerm("MainConfiguration", "DELAYAUTOCQ", AutoCqDelay.Value)
        ' Stored as 0 when RTS is selected and 1 otherwise; the Load handler reads 0 back as RTS
        ' and any other value as DTR.
        ScriviFileIniBBTerm("MainConfiguration", "PTTSET", IIf(OptPTTrts.Checked = True, 0, 1))
        ScriviFileIniBBTerm("MainConfiguration", "DigitalOutput", TrackVolume.Value)
        ScriviFileIniBBTerm("MainConfiguration", "ComPortOpen", IIf(CheckPort.Checked = True, "1", "0"))

        ' If no report option is checked, rsqType keeps the value read at load and is saved
        ' unchanged.
        If OptOnlyRpt.Checked Then
            rsqType = ClassBBlogger.RSQ.ONLYRAPPORT
        ElseIf OptRptNumber.Checked Then
            rsqType = ClassBBlogger.RSQ.RAPPORT_NUMBER
        ElseIf OptRptNumberUtc.Checked Then
            rsqType = ClassBBlogger.RSQ.RAPPORT_NUMBER_UTC
        End If
        ScriviFileIniBBTerm("MainConfiguration", "RsqType", rsqType)

        SalvaSoundBlaster()
        Me.Close()
    End Sub

    ''' <summary>
    ''' If mMixers was never created because loading failed earlier, the loop throws and the empty
    ''' catch leaves the ids written by BtnSet in place.
    ''' </summary>
    Private Sub SalvaSoundBlaster()
        Try
            Dim m As AudioMixer.MixerDetail
            ' If no device name matches the combo text, nDeviceInId keeps its previous value; the
            ' same holds for the output loop.
            For Each m In mMixers.Recording.Devices 'Get Infos
                If m.MixerName = CmbSBin.Text Then
                    nDeviceInId = m.DeviceId
                    Exit For
                End If
            Next

            For Each m In mMixers.Playback.Devices 'Get Infos
                If m.MixerName = CmbSBout.Text Then
                    nDeviceOutId = m.DeviceId
                    Exit For
                End If
            Next

            ScriviFileIniBBTerm("MainConfiguration", "SoundBlasterInput", nDeviceInId.ToString)
            ScriviFileIniBBTerm("MainConfiguration", "SoundBlasterOutput", nDeviceOutId.ToString)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub FormSetBBterm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' "NONE" is always the first entry, ahead of the serial ports found on the machine.
            ComboPort.Items.Add("NONE")
            For Each porta_seriale As String In My.Computer.Ports.SerialPortNames
                ComboPort.Items.Add(porta_seriale)
            Next
            If LeggeFileIniBBTerm("MainConfiguration", "Comport") <> "" Then ComboPort.Text = LeggeFileIniBBTerm("MainConfiguration", "Comport")

            ' The trackbar covers 0 to 32767 and defaults to 16384. A stored DigitalOutput outside
            ' that range throws when assigned, and the catch then skips the remaining setup,
            ' including CaricaSoundBlaster.
            TrackVolume.LargeChange = 1000
            TrackVolume.Maximum = 32767
            TrackVolume.Minimum = 0
            TrackVolume.SmallChange = 100
            TrackVolume.TickFrequency = 3000
            TrackVolume.TickStyle = TickStyle.Both

            If LeggeFileIniBBTerm("MainConfiguration", "DELAYAUTOCQ") <> "" Then
                AutoCqDelay.Value = Val(LeggeFileIniBBTerm("MainConfiguration", "DELAYAUTOCQ"))
            Else
                ScriviFileIniBBTerm("MainConfiguration", "DELAYAUTOCQ", 30)
                AutoCqDelay.Value = 30
            End If

            If LeggeFileIniBBTerm("MainConfiguration", "DigitalOutput") <> "" Then
                TrackVolume.Value = Val(LeggeFileIniBBTerm("MainConfiguration", "DigitalOutput"))
            Else
                ScriviFileIniBBTerm("MainConfiguration", "DigitalOutput", 16384)
                TrackVolume.Value = 16384
            End If

            ' A missing RsqType key gives Val("") = 0, so the option buttons are set only when the
            ' stored number matches one of the three RSQ values.
            rsqType = Val(LeggeFileIniBBTerm("MainConfiguration", "RsqType"))
            If Val(LeggeFileIniBBTerm("MainConfiguration", "ComPortOpen")) <> 0 Then CheckPort.Checked = True Else CheckPort.Checked = False
            Select Case rsqType
                Case ClassBBlogger.RSQ.ONLYRAPPORT
                    OptOnlyRpt.Checked = True

                Case ClassBBlogger.RSQ.RAPPORT_NUMBER
                    OptRptNumber.Checked = True

                Case ClassBBlogger.RSQ.RAPPORT_NUMBER_UTC
                    OptRptNumberUtc.Checked = True

            End Select

            ' A missing PTTSET key also evaluates to 0, so it selects RTS.
            If CByte(Val(LeggeFileIniBBTerm("MainConfiguration", "PTTSET"))) = 0 Then
                OptPTTrts.Checked = True
            Else
                OptPTTdtr.Checked = True
            End If
            CaricaSoundBlaster()
        Catch ex As Exception

        End Try
    End Sub


    Private Sub CaricaSoundBlaster()
        Try
            mMixers = New AudioMixer.Mixers()

            Dim m As AudioMixer.MixerDetail

            For Each m In mMixers.Recording.Devices 'Get Infos
                CmbSBin.Items.Add(m.MixerName)
            Next
            For Each m In mMixers.Playback.Devices 'Get Infos
                CmbSBout.Items.Add(m.MixerName)
            Next


            ' A missing key yields id 0, so the device with DeviceId 0 is selected if one exists.
            nDeviceInId = Val(LeggeFileIniBBTerm("MainConfiguration", "SoundBlasterInput"))
            nDeviceOutId = Val(LeggeFileIniBBTerm("MainConfiguration", "SoundBlasterOutput"))

            For Each m In mMixers.Recording.Devices 'Get Infos
                If m.DeviceId = nDeviceInId Then
                    CmbSBin.Text = m.MixerName
                    Exit For
                End If
            Next

            For Each m In mMixers.Playback.Devices 'Get Infos
                If m.DeviceId = nDeviceOutId Then
                    CmbSBout.Text = m.MixerName
                    Exit For
                End If
            Next

            ' Falls back to the first device when no stored id matched. With an empty device list
            ' this throws, and the catch shows the message.
            If CmbSBin.Text = "" Then CmbSBin.SelectedIndex = 0
            If CmbSBout.Text = "" Then CmbSBout.SelectedIndex = 0

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub BtnFontRx_Click(sender As Object, e As EventArgs) Handles BtnFontRx.Click
        'RxWindow madeFont
        Dim Temp1 As String
        ' The font is stored as name#size#style. The ChangeFont result is saved only when a value
        ' already exists, so nothing happens the first time.
        Temp1 = LeggeFileIniBBTerm("MainConfiguration", "RxwindowFont")
        If Temp1 <> "" Then
            Dim TempFont As ModuleGlobal.MyChar
            Dim TempC() As String = Nothing
            TempC = Temp1.Split("#")
            TempFont = ModuleGlobal.ChangeFont(New Font(TempC(0), TempC(1), TempC(2), GraphicsUnit.Point), Color.Black, False)
            ScriviFileIniBBTerm("MainConfiguration", "RxwindowFont", TempFont.Carattere.Name & "#" & TempFont.Carattere.Size & "#" & TempFont.Carattere.Style)
        End If
    End Sub

    Private Sub BtnOut_Click(sender As Object, e As EventArgs) Handles BtnOut.Click
        Try
            ' Opens the Windows Sound control panel; any failure to start it is ignored.
            System.Diagnostics.Process.Start("mmsys.cpl")
        Catch ex As Exception

        End Try

    End Sub


End Class
