' Stand-in for the MMVARI sound-card modem ActiveX control (AxMMVARILib: AxMMVARI, AxXMMVView,
' AxXMMVLvl and their event types). There is no sound card modem here: the controls keep the
' settings the terminal gives them (per sub-channel where the control has them), take the text
' to send character by character while transmitting into a queue and draw nothing. While active
' the modem receives, on channel 0, the text written to the file named by the setting ModemRxFile
' (BBlogger.exe.config, beside the program), and the view tells of a right-click with the
' frequency under the mouse, so the terminal opens and runs.
Namespace Global.AxMMVARILib
    Public Class _DMMVARIEvents_OnRxCharEvent
        Public nIndex As Short
        Public strChar As String
    End Class
    Public Class _DMMVARIEvents_OnTxStateEvent
        Public wState As Short
    End Class
    Public Class _DMMVARIEvents_OnNETEvent
        Public bNET As Short
    End Class
    Public Class _DMMVARIEvents_OnGetTxCharEvent
    End Class
    Public Class _DMMVARIEvents_OnDrawFFTEvent
    End Class
    Public Class _DMMVARIEvents_OnDrawWaveEvent
    End Class
    Public Class _DXMMVViewEvents_OnRMouseDownEvent
        Public wFreq As Short
    End Class

    ''' <summary>Settings kept by name and sub-channel index.</summary>
    Public Class ChannelSettings
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
        Private ReadOnly values As New Dictionary(Of String, Object)
        Protected Function GetV(Of T)(ByVal name As String, ByVal index As Short, ByVal def As T) As T
            Dim v As Object = Nothing
            Return If(values.TryGetValue(name & index, v), CType(v, T), def)
        End Function
        Protected Sub SetV(ByVal name As String, ByVal index As Short, ByVal value As Object)
            values(name & index) = value
        End Sub
        ''' <summary>
        ''' OcxState is only stored here. On a real AxHost, setting it loads the saved state into
        ''' the ActiveX control.
        ''' </summary>
        Public Property OcxState As System.Windows.Forms.AxHost.State
    End Class

    ''' <summary>The modem.</summary>
    Public Class AxMMVARI
        Inherits ChannelSettings
        Public Property bATC As Boolean
        Public Property strPTTPort As String = "NONE"
        Public Property bReqRX As Boolean
        ''' <summary>While transmitting the modem asks for the text one character at a time (OnGetTxChar)
        ''' until receive is requested (bReqRX); the state changes are told by OnTxState. As with the
        ''' control's COM events, an exception of a handler goes no further than the event.</summary>
        Private WithEvents txClock As New System.Windows.Forms.Timer With {.Interval = 10}
        Private txOn As Short
        Public Property bTX As Short
            Get
                Return txOn
            End Get
            Set(value As Short)
                txOn = value
                bReqRX = False
                txClock.Enabled = value <> 0
                Try
                    RaiseEvent OnTxState(Me, New _DMMVARIEvents_OnTxStateEvent With {.wState = If(value <> 0, 1S, 0S)})
                Catch
                End Try
            End Set
        End Property
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then txClock.Dispose() : rxClock.Dispose()
            MyBase.Dispose(disposing)
        End Sub
        Private Sub txClock_Tick(sender As Object, e As EventArgs) Handles txClock.Tick
            If bReqRX Then
                bTX = 0
            Else
                Try
                    RaiseEvent OnGetTxChar(Me, New _DMMVARIEvents_OnGetTxCharEvent)
                Catch
                End Try
            End If
        End Sub
        Public Property bCOMFSK As Boolean
        Public Property bCOMFSKINV As Boolean
        Public Property bNET As Boolean
        ''' <summary>What is written to the input file after the modem is activated is received
        ''' character by character (OnRxChar).</summary>
        Private WithEvents rxClock As New System.Windows.Forms.Timer With {.Interval = 50}
        Private rxPos As Long
        Private Function RxFile() As String
            Return IO.Path.Combine(Application.StartupPath, If(System.Configuration.ConfigurationManager.AppSettings("ModemRxFile"), "ModemRx.txt"))
        End Function
        Public Property bActive As Boolean
            Get
                Return rxClock.Enabled
            End Get
            Set(value As Boolean)
                rxPos = If(IO.File.Exists(RxFile()), New IO.FileInfo(RxFile()).Length, 0)
                rxClock.Enabled = value
            End Set
        End Property
        Private Sub rxClock_Tick(sender As Object, e As EventArgs) Handles rxClock.Tick
            If Not IO.File.Exists(RxFile()) Then Return
            Dim text As String
            Using f As New IO.FileStream(RxFile(), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                f.Position = Math.Min(rxPos, f.Length)
                text = New IO.StreamReader(f, System.Text.Encoding.UTF8).ReadToEnd()
                rxPos = f.Length
            End Using
            For Each c As Char In text
                RaiseEvent OnRxChar(Me, New _DMMVARIEvents_OnRxCharEvent With {.nIndex = 0, .strChar = c})
            Next
        End Sub
        Public Property wTxCarrier As Short = 1750
        Public Property wCollectType As Short
        Public Property wBufferCount As Short
        Public Property wModGain As Short
        Public Property strSoundID As String = "-1"
        Public Property nBPF As Short
        Public Property dwHandle As Integer
        Public Property copia As Short
        Public ReadOnly TxQueue As New System.Text.StringBuilder
        Private ReadOnly notches As New List(Of Short)

        Public Property strMode(ByVal index As Short) As String
            Get
                Return GetV("strMode", index, "GMSK")
            End Get
            Set(value As String)
                SetV("strMode", index, value)
            End Set
        End Property
        Public Property dblSpeed(ByVal index As Short) As Double
            Get
                Return GetV("dblSpeed", index, 31.25)
            End Get
            Set(value As Double)
                SetV("dblSpeed", index, value)
            End Set
        End Property
        Public Property bAFC(ByVal index As Short) As Boolean
            Get
                Return GetV("bAFC", index, False)
            End Get
            Set(value As Boolean)
                SetV("bAFC", index, value)
            End Set
        End Property
        Public Property bPTTLines(ByVal index As Short) As Boolean
            Get
                Return GetV("bPTTLines", index, False)
            End Get
            Set(value As Boolean)
                SetV("bPTTLines", index, value)
            End Set
        End Property
        Public Property bRxEnabled(ByVal index As Short) As Boolean
            Get
                Return GetV("bRxEnabled", index, False)
            End Get
            Set(value As Boolean)
                SetV("bRxEnabled", index, value)
            End Set
        End Property
        Public Property bRTTYFFT(ByVal index As Short) As Boolean
            Get
                Return GetV("bRTTYFFT", index, False)
            End Get
            Set(value As Boolean)
                SetV("bRTTYFFT", index, value)
            End Set
        End Property
        Public Property wRxCarrier(ByVal index As Short) As Short
            Get
                Return GetV("wRxCarrier", index, 1750S)
            End Get
            Set(value As Short)
                SetV("wRxCarrier", index, value)
            End Set
        End Property
        Public Property wCharset(ByVal index As Short) As Short
            Get
                Return GetV("wCharset", index, 0S)
            End Get
            Set(value As Short)
                SetV("wCharset", index, value)
            End Set
        End Property
        ''' <summary>Signal/noise of a sub-channel: nothing is received, so 0 dB.</summary>
        Public ReadOnly Property wSN(ByVal index As Short) As Short
            Get
                Return 0
            End Get
        End Property
        Public Sub SendText(ByVal text As String)
            TxQueue.Append(text)
        End Sub
        Public Sub AddNotchFreq(ByVal freq As Short)
            notches.Add(freq)
        End Sub
        Public Sub DeleteNotch(ByVal index As Short)
            If index < 0 Then notches.Clear() Else If index < notches.Count Then notches.RemoveAt(index)
        End Sub

        Public Event OnRxChar(ByVal sender As Object, ByVal e As _DMMVARIEvents_OnRxCharEvent)
        Public Event OnTxState(ByVal sender As Object, ByVal e As _DMMVARIEvents_OnTxStateEvent)
        Public Event OnNET(ByVal sender As Object, ByVal e As _DMMVARIEvents_OnNETEvent)
        Public Event OnGetTxChar(ByVal sender As Object, ByVal e As _DMMVARIEvents_OnGetTxCharEvent)
        Public Event OnDrawFFT(ByVal sender As Object, ByVal e As _DMMVARIEvents_OnDrawFFTEvent)
        Public Event OnDrawWave(ByVal sender As Object, ByVal e As _DMMVARIEvents_OnDrawWaveEvent)
    End Class

    ''' <summary>The waterfall / spectrum view: keeps its settings, draws nothing; its width spans
    ''' 0 to wWidthFreq Hz.</summary>
    Public Class AxXMMVView
        Inherits ChannelSettings
        Public Property dwFreqHz As Integer
        Public Property wWidthFreq As Short = 3000
        Public Property wType As Short
        Public Property wCursorFreq As Short
        Public Property wMouseNotch As Short
        Public Property bWaterAGC As Boolean
        Public Property bHighQuality As Boolean
        Public Property wWaterLevel(ByVal index As Short) As Short
            Get
                Return GetV("wWaterLevel", index, 0S)
            End Get
            Set(value As Short)
                SetV("wWaterLevel", index, value)
            End Set
        End Property
        Public Sub Draw(ByVal handle As Integer)
        End Sub
        Public Sub DrawWave(ByVal handle As Integer)
        End Sub
        Public Sub DrawSmallWater(ByVal handle As Integer, ByVal index As Short)
        End Sub
        Public Event OnRMouseDown(ByVal sender As Object, ByVal e As _DXMMVViewEvents_OnRMouseDownEvent)
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Right AndAlso Width > 0 Then
                RaiseEvent OnRMouseDown(Me, New _DXMMVViewEvents_OnRMouseDownEvent With {.wFreq = CShort(e.X * CInt(wWidthFreq) \ Width)})
            End If
        End Sub
    End Class

    ''' <summary>The level meter: draws nothing.</summary>
    Public Class AxXMMVLvl
        Inherits ChannelSettings
        Public Sub Draw(ByVal handle As Integer, ByVal index As Short)
        End Sub
    End Class
End Namespace

' The control's index constants (its type library MMVARILib).
Namespace Global.MMVARILib
    Public Enum PTTLINES
        DTR = 0
        RTS = 1
    End Enum
    Public Enum WATERLAVEL
        PHASE = 0
    End Enum
End Namespace
