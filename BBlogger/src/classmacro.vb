''' <summary>
''' Each option falls back to a default when none of its tags appears in the text. The tags stay
''' inside TestoMacro, and "/n" in the stored text becomes a CR-LF line break.
''' </summary>
Public Class ClassMacro
    Private nTextMacro As String

    Public Property TestoMacro() As String
        Get
            Return Me.nTextMacro
        End Get
        Set(ByVal value As String)
            Me.nTextMacro = value
        End Set
    End Property

    Private nAutoStop As Boolean
    Public Property AutoStop() As Boolean
        Get
            Return Me.nAutoStop
        End Get

        Set(ByVal value As Boolean)
            Me.nAutoStop = value
        End Set
    End Property

    Private nAutoTx As Boolean
    Public Property AutoTx() As Boolean
        Get
            Return Me.nAutoTx
        End Get

        Set(ByVal value As Boolean)
            Me.nAutoTx = value
        End Set
    End Property

    Private nClearTxWindow As Boolean
    Public Property ClearWinTx() As Boolean
        Get
            Return Me.nClearTxWindow
        End Get

        Set(ByVal value As Boolean)
            Me.nClearTxWindow = value
        End Set
    End Property

    Private nAutorepeat As Boolean
    Public Property AutoRepeatMacro() As Boolean
        Get
            Return Me.nAutorepeat
        End Get

        Set(ByVal value As Boolean)
            Me.nAutorepeat = value
        End Set
    End Property

    Public Sub New(ByVal MacroNumber As Int16)
        'legge nel file INI il testo del macro    
        Me.nTextMacro = LeggeFileIniBBTerm("MACRO" & MacroNumber, "TEXT").Replace("/n", vbCrLf)

        'verifica se il testo contiene i comandi di autostop o di non autostop
        'attribuisce questa eventuale variabile all'elemento autostop
        If Me.nTextMacro.Contains("<TXON>") Or Me.nTextMacro.Contains("<TXOFF>") Then
            ' <TXON> wins when both tags are present. AutoStop is False only with <TXON>; <TXOFF>
            ' alone, or no tag at all, gives True.
            If Me.nTextMacro.Contains("<TXON>") Then
                Me.nAutoStop = False
            Else
                Me.nAutoStop = True
            End If
        Else
            Me.nAutoStop = True
        End If

        'verifica se il testo contiene i comandi di autotx o no
        If Me.nTextMacro.Contains("<AUTOTX>") Or Me.nTextMacro.Contains("<NOAUTOTX>") Then
            ' With only <NOAUTOTX>, nothing is assigned and AutoTx keeps the Boolean default
            ' False. <AUTOTX> wins if both tags appear.
            If Me.nTextMacro.Contains("<AUTOTX>") Then
                Me.nAutoTx = True
            End If
        Else
            Me.nAutoTx = True
        End If

        'verifica se il testo contiene i comandi di cleartx o non cleartx
        If Me.nTextMacro.Contains("<CLEARTX>") Or Me.nTextMacro.Contains("<NOCLEARTX>") Then
            ' Same pattern: <NOCLEARTX> alone leaves False, and no tag at all gives True.
            If Me.nTextMacro.Contains("<CLEARTX>") Then
                Me.nClearTxWindow = True
            End If
        Else
            Me.nClearTxWindow = True
        End If

        'verifica se il macro è autorepeat
        If Me.nTextMacro.Contains("<AUTOREPEAT>") Or Me.nTextMacro.Contains("<AUTOCQ>") Then
            ' Either tag turns repeat on. No tag turns it off, so the default is False.
            Me.nAutorepeat = True
        End If
    End Sub
End Class
