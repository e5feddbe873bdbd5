' Holds two members of ClassBBlogger: a lookup that turns a state code into the matching value
' from ListUSA, and a routine that re-reads ADIF text whose records were not imported. The routine
' cuts the text at each <EOR>, rebuilds each record into a QSOLOG, repairs or fills its time,
' band, frequency and RST fields, and hands the result to listeners through the ProcessAdifImport
' and AdifNotImported events. Parsing state lives in local variables that are reset for each
' record, while ClearQSO resets the record itself with the given VISTALOG. Failures inside the
' routine are swallowed, so callers learn of records only through those events.
Imports System.Data.OleDb
Imports System.IO


Imports MimeKit 'IMAPS
Imports MailKit.Net.Smtp 'IMAPS
Imports MailKit 'IMAPS
Imports MailKit.Security
Imports MailKit.Search 'IMAPS

Imports ICSharpCode.SharpZipLib.Zip


Imports System.Net.Mail 'solo SMTP
Imports BBlogger.BBService 'GLOLOG

Partial Public Class ClassBBlogger

    ''' <summary>
    ''' Only the first two characters of arg are compared, so "NYC" is looked up as "NY"; shorter
    ''' input returns an empty string at once. arg must not be Nothing, as its Length is read before
    ''' the Try. Each ListUSA entry is read as a DictionaryEntry, and the first whose key equals the
    ''' code gives the result; with no match, or if the loop throws, the result is an empty string.
    ''' </summary>
    Public Function GetWASfromStateUsa(ByVal arg As String) As String
        'arg 2 characters state name
        If arg.Length < 2 Then Return String.Empty
        If arg.Length > 2 Then arg = arg.Substring(0, 2)
        Dim rv As String = String.Empty
        Try
            Dim de As DictionaryEntry
            For Each de In ListUSA
                If de.Key = arg Then
                    rv = de.Value
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
        Return rv
    End Function

    ''' <summary>
    ''' Parses the text of records that were not imported and raises events describing each one; the
    ''' method itself stores nothing. ParLog is only passed to ClearQSO. The whole body sits in one
    ''' Try, so an exception outside the inner Try blocks ends the loop silently and later records
    ''' go unreported.
    ''' </summary>
    Private Sub ImportAdifErrori(ByVal ParStringReader As String, ByVal ParLog As VISTALOG)

        Try
            Dim Counter As Integer = 0
            Dim Progress As String = String.Empty
            Dim Index As Integer = 0
            Dim RecQso As QSOLOG = Nothing
            Dim DataQso As String = String.Empty
            Dim OraQso As String = String.Empty
            Dim ArrayAdi() As String = Nothing
            Dim NumAdi As Integer = 0
            Dim SubMode As String = ""

            Dim separatore(0) As String
            separatore(0) = "<EOR>"
            ' The split is on the exact upper-case text "<EOR>" and drops empty pieces, so a
            ' trailing <EOR> adds no extra record, while a lower-case "<eor>" would leave two
            ' records joined in one piece.
            Dim StringReader() As String = ParStringReader.Split(separatore, StringSplitOptions.RemoveEmptyEntries)

            NumAdi = GetNumAdi(StringReader)

            ' When GetNumAdi returns zero or less, no event is raised at all. The count shown is
            ' GetNumAdi's result; the loop below walks every piece regardless.
            If NumAdi > 0 Then

                Progress = GetResource("Msgfilecontiene") & " : " & CStr(NumAdi) & " QSOs not imported"
                RaiseEvent ProcessAdifImport(Progress)


                For Counter = 0 To StringReader.Length - 1
                    Progress = String.Empty
                    ' Splitting on "<" leaves each tag at the start of its own piece:
                    ' "<CALL:4>TEST<BAND:3>20m" gives "", "CALL:4>TEST" and "BAND:3>20m", the
                    ' first piece being whatever came before the first tag.
                    ArrayAdi = Split(StringReader(Counter), "<") 'pulisco la stringa
                    'riinizializza
                    ClearQSO(RecQso, ParLog)

                    DataQso = String.Empty
                    SubMode = ""
                    OraQso = String.Empty

                    ' Lets the window handle pending messages between records, since the loop runs
                    ' on the caller's thread.
                    System.Windows.Forms.Application.DoEvents()
                    ' A piece needs at least four tags, five parts counting the leading one, to be
                    ' reported; shorter pieces such as a header or stray text are skipped with no
                    ' event.
                    If ArrayAdi.Length > 4 Then
                        For Index = 0 To ArrayAdi.Length - 1
                            Progress = String.Empty

                            ' Tags are matched by case-sensitive prefix including the colon, which
                            ' keeps QSL_SENT: apart from QSL_SENT_VIA: and QSL_RCVD: apart from
                            ' QSL_RCVD_VIA:, and leaves lower-case tag names unmatched. When a tag
                            ' appears twice, the later one wins.
                            If ArrayAdi(Index).StartsWith("CALL:") Then
                                RecQso.CALLSIGN = GetInfoTagAdif(ArrayAdi(Index))
                            End If

                            If ArrayAdi(Index).StartsWith("QSO_DATE:") Then
                                Progress = String.Empty
                                Progress = GetInfoTagAdif(ArrayAdi(Index))
                                ' Only an eight-character date is kept; any other length leaves
                                ' DataQso empty, and then DATAUTC_ON is not built below.
                                If Progress.Length = 8 Then
                                    DataQso = Progress
                                End If
                            End If

                            If ArrayAdi(Index).StartsWith("TIME_ON:") Then
                                Progress = String.Empty
                                Progress = GetInfoTagAdif(ArrayAdi(Index))
                                ' Values shorter than four characters or containing a point leave
                                ' OraQso empty.
                                If Progress.Length >= 4 And Progress.Contains(".") = False Then
                                    ' Or does not short-circuit, but Val reads only leading digits
                                    ' and returns 0 otherwise, so it runs on non-numeric text
                                    ' without throwing. A bad hour becomes 00, keeping the minutes
                                    ' and dropping anything after them: "2530" and "253015" both
                                    ' give "0030".
                                    If Not (IsNumeric(Progress.Substring(0, 2))) Or (Val(Progress.Substring(0, 2)) > 23) Then
                                        Progress = "00" & Progress.Substring(2, 2)
                                    End If

                                    ' A bad minute becomes 01 with the same truncation: "1275"
                                    ' gives "1201".
                                    If Not (IsNumeric(Progress.Substring(2, 2))) Or (Val(Progress.Substring(2, 2)) > 59) Then
                                        Progress = Progress.Substring(0, 2) & "01"
                                    End If

                                    ' Pads to hhmmss, so "1230" becomes "123000"; only the first
                                    ' four characters are used when the timestamp is built.
                                    If Progress.Length < 6 Then
                                        Progress &= New String("0", 6 - Progress.Length)
                                    End If
                                    OraQso = Progress
                                End If


                            End If

                            If ArrayAdi(Index).StartsWith("MODE:") Then
                                Dim sTempMode As String = GetInfoTagAdif(ArrayAdi(Index))
                                ' This translated mode is what the RST defaults below test; a
                                ' SUBMODE replaces MODO only after those defaults are chosen.
                                RecQso.MODO = TraslateModeImport(sTempMode)
                            End If

                            If ArrayAdi(Index).StartsWith("SUBMODE:") Then
                                ' Held aside rather than applied here, so where SUBMODE sits in
                                ' the record does not matter.
                                SubMode = GetInfoTagAdif(ArrayAdi(Index))
                            End If

                            If ArrayAdi(Index).StartsWith("RST_SENT:") Then
                                RecQso.RSTs = GetInfoTagAdif(ArrayAdi(Index))
                            End If

                            If ArrayAdi(Index).StartsWith("RST_RCVD:") Then
                                RecQso.RSTr = GetInfoTagAdif(ArrayAdi(Index))
                            End If

                            If ArrayAdi(Index).StartsWith("BAND:") Then
                                RecQso.BANDA = GetInfoBandaAdif(ArrayAdi(Index))
                            End If

                            If ArrayAdi(Index).StartsWith("FREQ:") Then
                                RecQso.FREQ = GetInfoTagAdif(ArrayAdi(Index))
                                'leggo  anche FREQ in chiaro in mhz 
                                If Val(RecQso.FREQ) > 0 Then
                                    ' Reformatting happens only when Val reads a positive number;
                                    ' a zero or non-numeric value is stored exactly as given.
                                    RecQso.FREQ = FrequencyToString(RecQso.FREQ)
                                End If
                            End If

                            If ArrayAdi(Index).StartsWith("COMMENT:") Then
                                RecQso.COMMENT = GetInfoTagAdif(ArrayAdi(Index))
                            End If

                            If ArrayAdi(Index).StartsWith("PROP_MODE:") Then
                                RecQso.PROPAGAZIONE = GetInfoTagAdif(ArrayAdi(Index))
                            End If

                            If ArrayAdi(Index).StartsWith("QRB:") Then
                                ' Val gives 0 for a non-numeric distance instead of throwing.
                                RecQso.QRB = Val(GetInfoTagAdif(ArrayAdi(Index)))
                            End If

                            If ArrayAdi(Index).StartsWith("QSL_SENT:") Then
                                Progress = GetInfoTagAdif(ArrayAdi(Index))
                                Select Case Progress
                                    Case "Y", "S", "B"
                                        RecQso.QSLs = "Y"
                                    Case "E"
                                        RecQso.QSLs = "N"
                                        RecQso.eQsls = "Y"
                                    Case "D"
                                        RecQso.QSLs = "D"
                                    Case "M", "X", "I", "R"
                                        RecQso.QSLs = "I"
                                End Select
                            End If

                            If ArrayAdi(Index).StartsWith("QSL_RCVD:") Then
                                Progress = GetInfoTagAdif(ArrayAdi(Index))
                                ' Same mapping as QSL_SENT, applied to QSLr and eQslr.
                                Select Case Progress
                                    Case "Y", "S", "B"
                                        RecQso.QSLr = "Y"
                                    Case "E"
                                        RecQso.QSLr = "N"
                                        RecQso.eQslr = "Y"
                                    Case "D"
                                        RecQso.QSLr = "D"
                                    Case "M", "X", "I", "R"
                                        RecQso.QSLr = "I"
                                End Select
                            End If

                            If ArrayAdi(Index).StartsWith("QSL_RCVD_VIA:") Then
                                Progress = GetInfoTagAdif(ArrayAdi(Index))
                                ' Only B, E and D are handled. Because tags are read in record
                                ' order, a later QSL_RCVD_VIA can override QSL_RCVD: QSL_RCVD:Y
                                ' followed by QSL_RCVD_VIA:E ends with QSLr N and eQslr Y.
                                Select Case Progress
                                    Case "B"
                                        RecQso.QSLr = "Y"
                                    Case "E"
                                        RecQso.eQslr = "Y"
                                        RecQso.QSLr = "N"
                                    Case "D"
                                        RecQso.QSLr = "D"

                                End Select
                            End If
                            If ArrayAdi(Index).StartsWith("QSL_SENT_VIA:") Then
                                Progress = GetInfoTagAdif(ArrayAdi(Index))
                                ' Mirrors QSL_RCVD_VIA for the sent side, with the same
                                ' last-tag-wins effect on QSLs.
                                Select Case Progress
                                    Case "B"
                                        RecQso.QSLs = "Y"
                                    Case "E"
                                        RecQso.eQsls = "Y"
                                        RecQso.QSLs = "N"
                                    Case "D"
                                        RecQso.QSLs = "D"

                                End Select
                            End If

                            If ArrayAdi(Index).StartsWith("QTH:") Then
                                RecQso.QTH = GetInfoTagAdif(ArrayAdi(Index))
                            End If

                            If ArrayAdi(Index).StartsWith("NAME:") Then
                                RecQso.NAMEOM = GetInfoTagAdif(ArrayAdi(Index))
                            End If

                            If ArrayAdi(Index).StartsWith("IOTA:") Then
                                RecQso.IOTA_REF = GetInfoTagAdif(ArrayAdi(Index))
                            End If

                            If ArrayAdi(Index).StartsWith("QSL_VIA:") Then
                                RecQso.QSL_MANAGER = GetInfoTagAdif(ArrayAdi(Index))
                                If RecQso.QSL_MANAGER.Length > 20 Then RecQso.QSL_MANAGER = RecQso.QSL_MANAGER.Substring(0, 20)
                            End If

                            If ArrayAdi(Index).StartsWith("GRIDSQUARE:") Then
                                RecQso.LOCATOR = GetInfoTagAdif(ArrayAdi(Index))
                            End If

                            If ArrayAdi(Index).StartsWith("EQSL_QSL_RCVD:") Then
                                Progress = GetInfoTagAdif(ArrayAdi(Index))
                                ' Only Y sets the flag; N or any other value does not clear a Y
                                ' already set by an E value in QSL_RCVD or QSL_RCVD_VIA.
                                If Progress = "Y" Then
                                    RecQso.eQslr = "Y"
                                End If
                            End If

                            If ArrayAdi(Index).StartsWith("EQSL_QSL_SENT:") Then
                                Progress = GetInfoTagAdif(ArrayAdi(Index))
                                If Progress = "Y" Then
                                    RecQso.eQsls = "Y"
                                End If
                            End If

                            ' As with the eQSL flags, only Y is acted on here and in
                            ' LOTW_QSL_SENT.
                            If ArrayAdi(Index).StartsWith("LOTW_QSL_RCVD:") Then
                                Progress = GetInfoTagAdif(ArrayAdi(Index))
                                If Progress = "Y" Then
                                    RecQso.LotwQslr = "Y"
                                End If
                            End If

                            If ArrayAdi(Index).StartsWith("LOTW_QSL_SENT:") Then
                                Progress = GetInfoTagAdif(ArrayAdi(Index))
                                If Progress = "Y" Then
                                    RecQso.LotwQsls = "Y"
                                End If
                            End If

                            If ArrayAdi(Index).StartsWith("QSLRDATE:") Then
                                Progress = String.Empty
                                Progress = GetInfoTagAdif(ArrayAdi(Index))
                                If Progress.Length = 8 Then
                                    ' An impossible date is ignored, and the record keeps the
                                    ' value that ClearQSO set.
                                    Try
                                        RecQso.DateQSLr = New Date(CInt(Progress.Substring(0, 4)), CInt(Progress.Substring(4, 2)), CInt(Progress.Substring(6, 2)))
                                    Catch ex As Exception

                                    End Try
                                End If
                            End If

                            If ArrayAdi(Index).StartsWith("QSLSDATE:") Then
                                Progress = String.Empty
                                Progress = GetInfoTagAdif(ArrayAdi(Index))
                                ' Same yyyymmdd reading as QSLRDATE: CInt throws on non-digits and
                                ' New Date on an impossible month or day, and either is caught so
                                ' the sent date stays unchanged.
                                If Progress.Length = 8 Then
                                    Try
                                        RecQso.DateQSLs = New Date(CInt(Progress.Substring(0, 4)), CInt(Progress.Substring(4, 2)), CInt(Progress.Substring(6, 2)))
                                    Catch ex As Exception

                                    End Try
                                End If
                            End If

                        Next

                        ' The fills and defaults share one Try, so an exception from the band or
                        ' frequency helpers also skips the RST defaults and the timestamp for that
                        ' record, though the record is still reported.
                        Try
                            If RecQso.BANDA <> "" And RecQso.FREQ = "" Then
                                ' With a band but no frequency, the frequency comes from
                                ' BandToFrequency for that band and mode, divided by 1000 before
                                ' formatting. When both or neither are present, nothing is filled.
                                RecQso.FREQ = FrequencyToString(BandToFrequency(RecQso.BANDA, RecQso.MODO) / 1000)

                            ElseIf RecQso.BANDA = "" And RecQso.FREQ <> "" Then
                                ' The frequency text is read by Val, with a point as its decimal
                                ' separator whatever the culture.
                                RecQso.BANDA = FreqToBand(Val(RecQso.FREQ))

                            End If

                            ' An RST of "0" or empty counts as missing: 59 for SSB, AM and FM, 599
                            ' for every other mode such as CW.
                            If RecQso.RSTs = "0" Or RecQso.RSTs = "" Then
                                If RecQso.MODO = "SSB" Or RecQso.MODO = "AM" Or RecQso.MODO = "FM" Then
                                    RecQso.RSTs = "59"

                                Else
                                    RecQso.RSTs = "599"

                                End If
                            End If

                            If RecQso.RSTr = "0" Or RecQso.RSTr = "" Then
                                If RecQso.MODO = "SSB" Or RecQso.MODO = "AM" Or RecQso.MODO = "FM" Then
                                    RecQso.RSTr = "59"

                                Else
                                    RecQso.RSTr = "599"
                                End If
                            End If


                            ' The timestamp needs both a kept date and a repaired time, and its
                            ' seconds are always zero: TIME_ON 1430 gives hour 14 and minute 30.
                            ' An impossible date such as month 13 throws and is caught, leaving
                            ' DATAUTC_ON as ClearQSO set it.
                            If DataQso.Length = 8 And OraQso.Length >= 4 Then
                                RecQso.DATAUTC_ON = New DateTime(CInt(DataQso.Substring(0, 4)), CInt(DataQso.Substring(4, 2)), CInt(DataQso.Substring(6, 2)), CInt(OraQso.Substring(0, 2)), CInt(OraQso.Substring(2, 2)), 0)
                                ' The end time is fixed at one minute after the start, since no
                                ' TIME_OFF tag is read here.
                                RecQso.DATAUTC_OFF = RecQso.DATAUTC_ON.AddMinutes(1)
                            End If

                        Catch ex As Exception

                        End Try

                        'INSERSCO IL SUBMODE
                        If SubMode <> "" Then RecQso.MODO = TraslateSubModeImport(SubMode)

                        ' CStr formats DATAUTC_ON in the current culture, so the message text
                        ' varies with regional settings.
                        Progress = "Qso Error CALL : " & RecQso.CALLSIGN & " - DATE : " & CStr(RecQso.DATAUTC_ON) & " - BAND : " & RecQso.BANDA & " - MODE : " & RecQso.MODO
                        RaiseEvent ProcessAdifImport(Progress)

                        ' Raised for every reported piece, after the text message, so a listener
                        ' gets the rebuilt record with the sub-mode already applied.
                        RaiseEvent AdifNotImported(RecQso)

                    End If 'LenghtArray

                Next
            End If
        Catch ex As Exception

        End Try

    End Sub

End Class
