' Imports an ADIF log file into the logbook and returns how many QSOs were written. The whole file
' is read and upper-cased, and LoTW or eQSL downloads are refused. Files carrying this program's
' error-export marker go to ImportAdifErrori. Any other file is split into records at <EOR> and
' each record into tag pieces at "<", which fill one reused QSOLOG. Each record is then completed
' (band or frequency, default RST, QSL flags, start and end times), filtered by the optional date
' range, matched to a DXCC entity and passed to WriteNewQsoFromAdif. Rejected records are reported
' through the ProcessAdifImport and AdifNotImported events, a text error log and an ADIF file of
' the rejected records.
Imports System.IO

Partial Public Class ClassBBlogger
    'Function import Adif file
    Public Function ImportAdifLog(FileAdif As String, ParLog As VISTALOG, MinDate As String, MaxDate As String, ParCheckDxcc As Boolean, ParCheckQsls As Boolean, ParCheckComment As Boolean, ParCheckQslr As Boolean) As Integer
        'send progress bar values 
        Dim F1 As New FormWaiting
        ' Count of records that were written, or that were accepted as duplicates while a QSL
        ' update flag is set. The early exits return it while it is still 0.
        Dim IntQsoimp As Integer = 0
        ' Read Adif file
        Dim FileErrori As String = "Error_" & Now.ToString("ddMMyyyy_HHmm") & "_" & Dir(FileAdif, FileAttribute.Normal).ToUpper.Replace(".ADI", ".txt")
        ' Same prefix, but the upper-cased name keeps its .ADI extension. ExportLogAdifErrori is
        ' given the pieces of each rejected record with this name.
        Dim FileErroriAdif As String = "Error_" & Now.ToString("ddMMyyyy_HHmm") & "_" & Dir(FileAdif, FileAttribute.Normal).ToUpper
        Dim NomeAdiflog As String = String.Empty

        ' The Catch of this Try is empty, so any exception ends the import quietly. Control then
        ' falls through to the summary messages with whatever IntQsoimp has reached.
        Try
            ' Set per record. It becomes True only when the start time was built and falls inside
            ' the optional range. The ambiguous-DXCC path resets it to False to block the write.
            Dim DataOkMinMax As Boolean = False
            Dim scrittura As SqlState = SqlState.ExecSqlOK

            ' Number of usable records reported by GetNumAdi. It is used only for the confirmation
            ' prompt and to decide whether the file is valid.
            Dim NumAdif As Integer = 0
            ' Holds the QSL_SENT_VIA value of the current record (not a manager). It is applied
            ' after all of the record's tags have been read.
            Dim QSLMGR As String = String.Empty
            ' Holds the QSL_RCVD_VIA value of the current record, applied after the tag loop.
            Dim PROGRAMIQSL As String = String.Empty

            ' One QSOLOG instance is reused for every record. ClearQSO resets it at the start of
            ' each record so that no values leak between QSOs.
            Dim QsoinAdif As New QSOLOG

            Dim ObjAward As New ClassAward
            ' Raw QSO_DATE text (exactly 8 characters) and normalized six-character TIME_ON and
            ' TIME_OFF strings. They are kept apart until the date and time are combined after the
            ' tag loop.
            Dim DATAUTC_ONAdif As String = String.Empty
            Dim TIME_ON As String = String.Empty
            Dim TIME_OFF As String = String.Empty

            'verify if dailog because wrong (my call doesn't exist) so wrong export from dailog
            Dim dailog As Boolean = False

            ' Candidate entities returned by the DXCC lookup. It is cleared before each record's
            ' lookup.
            Dim listaentita As New List(Of ClassDXCC.DXCC)
            ' Entity chosen for the current record. A fresh instance is created before each lookup
            ' and set to Nothing at the end of the record.
            Dim EntitaQso As ClassDXCC.DXCC
            Dim wSR As IO.StreamReader
            Dim ContenutoAdif As String = ""
            'Variabile collegando il submode dall'adif se presente, in questo modo non forziamo a farsi il calcolo automatico/forzato (CHECK ACCESS --> CheckSubmode Function )
            Dim submode As String = ""
            Dim DatiAdif() As String
            ' The whole file is loaded into memory at once.
            wSR = My.Computer.FileSystem.OpenTextFileReader(FileAdif)
            ' Upper-casing the whole content lets every tag test below use upper-case names and
            ' values, so "y" in the file matches "Y". Free-text fields such as NAME, QTH and
            ' COMMENT are stored upper-case as a result.
            ContenutoAdif = wSR.ReadToEnd.ToUpper()
            wSR.Close()
            ' NomeAdiflog is used throughout as a scratch string. Here it holds what NomeAdif
            ' reports about the file's origin.
            NomeAdiflog = NomeAdif(ContenutoAdif)
            ' Confirmation downloads from LoTW or eQSL are not imported. The method warns the user
            ' and returns 0.
            If NomeAdiflog.Contains("LOTW") Then
                MsgBox(GetResource("Msgfilecontiene") & " QSOs ARRL LoTW", vbExclamation)
                Return IntQsoimp

            ElseIf NomeAdiflog.Contains("EQSL") Then
                MsgBox(GetResource("Msgfilecontiene") & " QSOs eQSL", vbExclamation)
                Return IntQsoimp
            End If


            ' Files written by this program's own error export are handed, minus their header, to
            ' ImportAdifErrori, and the normal loop is skipped. IndexOf returns the start of
            ' "<EOH>" and adding 5 skips the marker itself. If the marker is missing, IndexOf
            ' gives -1 and only the first four characters are dropped.
            If ContenutoAdif.Contains("BBLOGGER ERROR ADIF EXPORTING FILE") Then
                ContenutoAdif = ContenutoAdif.Substring(ContenutoAdif.IndexOf("<EOH>") + 5)

                ImportAdifErrori(ContenutoAdif, ParLog)
                Return IntQsoimp
            End If
            ' When this header text is present, NAME tags are ignored for every record in the
            ' file.
            If ContenutoAdif.Contains("THIS FILE IS CREATED FROM DAI PROGRAM BY N0CALL") Then
                dailog = True
            End If
            NomeAdiflog = ""
            ' Drops the header so that the first record starts the content.
            ContenutoAdif = ContenutoAdif.Substring(ContenutoAdif.IndexOf("<EOH>") + 5)
            DatiAdif = Nothing
            ' Each piece between <EOR> markers is a record. Trailing text after the last <EOR>,
            ' such as a line break, becomes its own piece. Splitting that piece on "<" gives a
            ' single element, so the Length > 4 test below skips it.
            Dim DatiEsportaz() As String = ContenutoAdif.Split(New String() {"<EOR>"}, StringSplitOptions.RemoveEmptyEntries)
            ' NumAdif counts the records with CALL and QSO_DATE; the loop walks every piece.
            NumAdif = GetNumAdi(DatiEsportaz)
            ' When no usable record is found, the user is told the file is not valid ADIF and
            ' nothing is imported.
            If NumAdif > 0 Then
                ' Answering No skips the loop. The summary below then reports that no QSO was
                ' imported.
                If MsgBox((GetResource("Msgfilecontiene") & " : " & NumAdif & " Qso" & vbCrLf & GetResource("Msg3importadif")), vbYesNo) = vbYes Then

                    F1.Show()
                    F1.PB1.Style = ProgressBarStyle.Blocks

                    ' The progress bar's Maximum equals the number of record pieces, and
                    ' PerformStep is called once per piece.
                    F1.PB1.Maximum = DatiEsportaz.Length
                    For Q1 As Integer = 0 To DatiEsportaz.Length - 1


                        F1.PB1.PerformStep()
                        NomeAdiflog = String.Empty
                        submode = ""
                        DataOkMinMax = False

                        ' Splitting on "<" gives one piece per tag, with the tag name and length
                        ' at the front. For example, "<CALL:4>ABCD <BAND:3>20M " becomes
                        ' "CALL:4>ABCD " and "BAND:3>20M ", which is why each test below uses
                        ' StartsWith on "NAME:".
                        DatiAdif = DatiEsportaz(Q1).Split(New String() {"<"}, StringSplitOptions.RemoveEmptyEntries)

                        ' Reset before any tag is read. The per-record locals below are cleared as
                        ' well, so a record without TIME_OFF never inherits the previous one.
                        ClearQSO(QsoinAdif, ParLog)

                        DATAUTC_ONAdif = String.Empty
                        TIME_ON = String.Empty
                        TIME_OFF = String.Empty
                        QSLMGR = String.Empty
                        PROGRAMIQSL = String.Empty
                        ' interrompi is class-level state. When it is True the loop stops before
                        ' handling the current record, and the flag is cleared so the next import
                        ' is not stopped at once.
                        If interrompi Then
                            interrompi = False
                            Exit For
                        End If
                        ' Processes pending window messages so the waiting form stays responsive
                        ' during a long import.
                        Application.DoEvents()
                        ' Records with four or fewer tag pieces are skipped without any error
                        ' report.
                        If DatiAdif.Length > 4 Then
                            ' Every piece is tested against every tag prefix, so tag order in the
                            ' record does not matter. If a tag appears twice, the last value wins.
                            For Y As Integer = 0 To DatiAdif.Length - 1
                                NomeAdiflog = String.Empty


                                ' StartsWith anchors the match at the tag name, so "MY_CALL:" or
                                ' "STATION_CALLSIGN:" pieces do not match here.
                                If DatiAdif(Y).StartsWith("CALL:") Then
                                    QsoinAdif.CALLSIGN = GetInfoTagAdif(DatiAdif(Y))
                                End If
                                'logga in clublog diretto 
                                If DatiAdif(Y).StartsWith("WKD:") Then
                                    QsoinAdif.CALLSIGN2 = GetInfoTagAdif(DatiAdif(Y))
                                End If
                                If DatiAdif(Y).StartsWith("QSO_DATE:") Then
                                    NomeAdiflog = String.Empty
                                    NomeAdiflog = GetInfoTagAdif(DatiAdif(Y))
                                    ' Only an 8-character date (YYYYMMDD) is kept. Anything else
                                    ' leaves the date empty, and the record is later reported as a
                                    ' date/time error.
                                    If NomeAdiflog.Length = 8 Then
                                        DATAUTC_ONAdif = NomeAdiflog
                                    End If


                                End If
                                If DatiAdif(Y).StartsWith("TIME_ON:") Then
                                    NomeAdiflog = String.Empty
                                    NomeAdiflog = GetInfoTagAdif(DatiAdif(Y))
                                    ' A time needs at least 4 characters and no dot. If the hour
                                    ' is non-numeric or above 23 it becomes "00", and only the
                                    ' first four characters are kept. An invalid minute becomes
                                    ' "01". The result is then padded with zeros to 6 characters.
                                    ' For example, "2561" becomes "0061", then "0001", then
                                    ' "000100", and "1230" becomes "123000". Seconds are not
                                    ' checked here: "123075" passes and later fails when the date
                                    ' is built.
                                    If NomeAdiflog.Length >= 4 And Not NomeAdiflog.Contains(".") Then
                                        If Not IsNumeric(NomeAdiflog.Substring(0, 2)) Or Val(NomeAdiflog.Substring(0, 2)) > 23 Then
                                            NomeAdiflog = "00" & NomeAdiflog.Substring(2, 2)
                                        End If

                                        If Not IsNumeric(NomeAdiflog.Substring(2, 2)) Or Val(NomeAdiflog.Substring(2, 2)) > 59 Then
                                            NomeAdiflog = NomeAdiflog.Substring(0, 2) & "01"
                                        End If
                                        If NomeAdiflog.Length < 6 Then

                                            NomeAdiflog = NomeAdiflog & New String("0"c, 6 - NomeAdiflog.Length)
                                        End If
                                        TIME_ON = NomeAdiflog
                                    End If

                                End If
                                ' Same normalization as TIME_ON: the hour falls back to 00, the
                                ' minute to 01, and the value is padded to HHMMSS.
                                If DatiAdif(Y).StartsWith("TIME_OFF:") Then
                                    NomeAdiflog = String.Empty
                                    NomeAdiflog = GetInfoTagAdif(DatiAdif(Y))
                                    If NomeAdiflog.Length >= 4 And Not NomeAdiflog.Contains(".") Then
                                        If Not IsNumeric(NomeAdiflog.Substring(0, 2)) Or Val(NomeAdiflog.Substring(0, 2)) > 23 Then
                                            NomeAdiflog = "00" & NomeAdiflog.Substring(2, 2)
                                        End If

                                        If Not IsNumeric(NomeAdiflog.Substring(2, 2)) Or Val(NomeAdiflog.Substring(2, 2)) > 59 Then
                                            NomeAdiflog = NomeAdiflog.Substring(0, 2) & "01"
                                        End If
                                        If NomeAdiflog.Length < 6 Then

                                            NomeAdiflog = NomeAdiflog & New String("0"c, 6 - NomeAdiflog.Length)
                                        End If

                                        TIME_OFF = NomeAdiflog
                                    End If
                                End If


                                If DatiAdif(Y).StartsWith("MODE:") Then
                                    Dim valuetraslate As String = GetInfoTagAdif(DatiAdif(Y))
                                    ' Mode is translated through TraslateModeImport. This
                                    ' translated mode decides the default RST below, because
                                    ' SUBMODE is applied only later.
                                    QsoinAdif.MODO = TraslateModeImport(valuetraslate)
                                End If
                                If DatiAdif(Y).StartsWith("SUBMODE:") Then
                                    ' SUBMODE is held aside and replaces MODO only once the record
                                    ' has passed the callsign, date, mode and band checks.
                                    submode = GetInfoTagAdif(DatiAdif(Y))
                                End If
                                If DatiAdif(Y).StartsWith("RST_SENT:") Then

                                    QsoinAdif.RSTs = GetInfoTagAdif(DatiAdif(Y))
                                End If
                                If DatiAdif(Y).StartsWith("RST_RCVD:") Then
                                    QsoinAdif.RSTr = GetInfoTagAdif(DatiAdif(Y))


                                End If
                                If DatiAdif(Y).StartsWith("BAND:") Then
                                    ' BAND and FREQ are kept apart here. If only one is present,
                                    ' the other is derived after the tag loop.
                                    QsoinAdif.BANDA = GetInfoBandaAdif(DatiAdif(Y))
                                End If
                                If DatiAdif(Y).StartsWith("FREQ:") Then
                                    QsoinAdif.FREQ = GetInfoTagAdif(DatiAdif(Y))
                                    ' Only a positive numeric value is reformatted by
                                    ' FrequencyToString. A zero or non-numeric FREQ is kept as it
                                    ' was read.
                                    If Val(QsoinAdif.FREQ) > 0 Then
                                        QsoinAdif.FREQ = FrequencyToString(QsoinAdif.FREQ)
                                    End If
                                End If
                                If DatiAdif(Y).StartsWith("QSL_SENT:") Then
                                    NomeAdiflog = GetInfoTagAdif(DatiAdif(Y))
                                    Select Case NomeAdiflog
                                        Case "Y"
                                            QsoinAdif.QSLs = "Y"
                                        Case "S"
                                            QsoinAdif.QSLs = "Y"
                                        Case "B"
                                            QsoinAdif.QSLs = "Y"
                                        Case "E"
                                            QsoinAdif.QSLs = "N" : QsoinAdif.eQsls = "Y"
                                        Case "D"
                                            QsoinAdif.QSLs = "D"
                                        Case "M"
                                            QsoinAdif.QSLs = "I"
                                        Case "X"
                                            QsoinAdif.QSLs = "I"
                                        Case "I"
                                            QsoinAdif.QSLs = "I"
                                        Case "R"
                                            QsoinAdif.QSLs = "N"
                                    End Select
                                End If
                                If DatiAdif(Y).StartsWith("QSL_RCVD:") Then
                                    NomeAdiflog = GetInfoTagAdif(DatiAdif(Y))
                                    ' Same mapping for QSL received, with V also counted as Y.
                                    Select Case NomeAdiflog
                                        Case "Y"
                                            QsoinAdif.QSLr = "Y"
                                        Case "S"
                                            QsoinAdif.QSLr = "Y"
                                        Case "B"
                                            QsoinAdif.QSLr = "Y"
                                        Case "V"
                                            QsoinAdif.QSLr = "Y"
                                        Case "E"
                                            QsoinAdif.QSLr = "N" : QsoinAdif.eQslr = "Y"
                                        Case "D"
                                            QsoinAdif.QSLr = "D"
                                        Case "M"
                                            QsoinAdif.QSLr = "I"
                                        Case "X"
                                            QsoinAdif.QSLr = "I"
                                        Case "I"
                                            QsoinAdif.QSLr = "I"
                                        Case "R"
                                            QsoinAdif.QSLr = "N"
                                    End Select
                                End If
                                If DatiAdif(Y).StartsWith("QSL_RCVD_VIA:") Then
                                    ' Applied after the loop because its effect depends on
                                    ' QSL_RCVD, which may come later in the record.
                                    PROGRAMIQSL = GetInfoTagAdif(DatiAdif(Y))
                                End If
                                If DatiAdif(Y).StartsWith("QSL_SENT_VIA:") Then
                                    QSLMGR = GetInfoTagAdif(DatiAdif(Y))
                                End If
                                If DatiAdif(Y).StartsWith("QSL_VIA:") Then
                                    QsoinAdif.QSL_MANAGER = GetInfoTagAdif(DatiAdif(Y))

                                    ' QSL_VIA is cut to its first 20 characters.
                                    If QsoinAdif.QSL_MANAGER.Length > 20 Then QsoinAdif.QSL_MANAGER = QsoinAdif.QSL_MANAGER.Substring(0, 20)
                                End If
                                If DatiAdif(Y).StartsWith("GRIDSQUARE:") Then
                                    QsoinAdif.LOCATOR = GetInfoTagAdif(DatiAdif(Y))
                                    ' Locators longer than six characters are cut to six, so
                                    ' "AB12CD34" becomes "AB12CD".
                                    If QsoinAdif.LOCATOR.Length > 6 Then
                                        QsoinAdif.LOCATOR = QsoinAdif.LOCATOR.Substring(0, 6)
                                    End If
                                End If
                                If DatiAdif(Y).StartsWith("DXCC:") Then
                                    ' Val turns a non-numeric value into 0, which later means
                                    ' "look the entity up from the callsign". A value beyond the
                                    ' Short range makes CShort throw, and the outer Catch then
                                    ' ends the import.
                                    QsoinAdif.CODEDXCC = CShort(Val(GetInfoTagAdif(DatiAdif(Y))))
                                End If
                                If DatiAdif(Y).StartsWith("CNTY:") Then
                                    NomeAdiflog = GetInfoTagAdif(DatiAdif(Y))
                                    ' Commas in the county value are replaced by hyphens.
                                    QsoinAdif.REF_AWD.COUNTY = NomeAdiflog.Trim.Replace(",", "-")
                                End If
                                If DatiAdif(Y).StartsWith("STATE:") Then
                                    NomeAdiflog = GetInfoTagAdif(DatiAdif(Y))
                                    ' The converted state is kept only if the resolved entity code
                                    ' is 6, 110 or 291. Otherwise it is cleared before writing.
                                    QsoinAdif.REF_AWD.WAS = GetWASfromStateUsa(NomeAdiflog)
                                End If
                                If DatiAdif(Y).StartsWith("MIA:") Then
                                    QsoinAdif.REF_AWD.MIA = GetInfoTagAdif(DatiAdif(Y))
                                End If
                                If DatiAdif(Y).StartsWith("IOCA:") Then
                                    QsoinAdif.REF_AWD.IOCA = GetInfoTagAdif(DatiAdif(Y))
                                End If
                                If DatiAdif(Y).StartsWith("DAI:") Then
                                    QsoinAdif.REF_AWD.DAI = GetInfoTagAdif(DatiAdif(Y))
                                End If
                                If DatiAdif(Y).StartsWith("DCI:") Then
                                    QsoinAdif.REF_AWD.DCI = GetInfoTagAdif(DatiAdif(Y))
                                End If
                                If DatiAdif(Y).StartsWith("IOTA:") Then
                                    QsoinAdif.IOTA_REF = GetInfoTagAdif(DatiAdif(Y))
                                End If

                                If DatiAdif(Y).StartsWith("COMMENT:") Then
                                    QsoinAdif.COMMENT = GetInfoTagAdif(DatiAdif(Y))
                                End If
                                If DatiAdif(Y).StartsWith("QTH:") Then
                                    QsoinAdif.QTH = GetInfoTagAdif(DatiAdif(Y))
                                End If
                                If DatiAdif(Y).StartsWith("NAME:") Then
                                    ' For files carrying the header marker found above, NAME
                                    ' values are not stored.
                                    If Not dailog Then


                                        QsoinAdif.NAMEOM = GetInfoTagAdif(DatiAdif(Y))
                                    End If
                                End If
                                If DatiAdif(Y).StartsWith("PROP_MODE:") Then
                                    QsoinAdif.PROPAGAZIONE = GetInfoTagAdif(DatiAdif(Y))
                                End If
                                If DatiAdif(Y).StartsWith("QRB:") Then
                                    ' Val reads the leading number, and CLng converts it to the
                                    ' stored distance.
                                    QsoinAdif.QRB = CLng(Val(GetInfoTagAdif(DatiAdif(Y))))
                                End If
                                If DatiAdif(Y).StartsWith("SAT_MODE:") Then
                                    QsoinAdif.SATMODE = GetInfoTagAdif(DatiAdif(Y))
                                End If
                                If DatiAdif(Y).StartsWith("SAT_NAME:") Then
                                    QsoinAdif.SATNAME = GetInfoTagAdif(DatiAdif(Y))
                                End If

                                If DatiAdif(Y).StartsWith("TX_PWR:") Then
                                    QsoinAdif.PWR = GetInfoTagAdif(DatiAdif(Y))

                                    ' Reduces the power to its leading number through Val, so
                                    ' "100W" becomes "100" and a non-numeric value becomes "0".
                                    QsoinAdif.PWR = CStr(Val(QsoinAdif.PWR))
                                End If
                                If DatiAdif(Y).StartsWith("EQSL_QSL_RCVD:") Then
                                    NomeAdiflog = GetInfoTagAdif(DatiAdif(Y))
                                    ' The eQSL and LoTW confirmation flags are set only on "Y".
                                    ' Other values leave the flag as ClearQSO or the
                                    ' QSL_SENT/QSL_RCVD mapping left it.
                                    If NomeAdiflog = "Y" Then

                                        QsoinAdif.eQslr = "Y"
                                    End If
                                End If
                                If DatiAdif(Y).StartsWith("EQSL_QSL_SENT:") Then
                                    NomeAdiflog = GetInfoTagAdif(DatiAdif(Y))
                                    If NomeAdiflog = "Y" Then

                                        QsoinAdif.eQsls = "Y"
                                    End If
                                End If
                                If DatiAdif(Y).StartsWith("LOTW_QSL_RCVD:") Then
                                    NomeAdiflog = GetInfoTagAdif(DatiAdif(Y))
                                    If NomeAdiflog = "Y" Then

                                        QsoinAdif.LotwQslr = "Y"
                                    End If
                                End If
                                If DatiAdif(Y).StartsWith("LOTW_QSL_SENT:") Then
                                    NomeAdiflog = GetInfoTagAdif(DatiAdif(Y))
                                    If NomeAdiflog = "Y" Then

                                        QsoinAdif.LotwQsls = "Y"
                                    End If
                                End If
                                If DatiAdif(Y).StartsWith("QSLRDATE:") Then
                                    NomeAdiflog = String.Empty
                                    NomeAdiflog = GetInfoTagAdif(DatiAdif(Y))

                                    ' QSL dates are read as YYYYMMDD. An impossible date, such as
                                    ' month 13, throws inside the inner Try and is ignored, so the
                                    ' field keeps its cleared value.
                                    If NomeAdiflog.Length = 8 Then
                                        Try
                                            QsoinAdif.DateQSLr = New Date(CInt(NomeAdiflog.Substring(0, 4)), CInt(NomeAdiflog.Substring(4, 2)), CInt(NomeAdiflog.Substring(6, 2)))
                                        Catch ex As Exception

                                        End Try
                                    End If
                                End If
                                If DatiAdif(Y).StartsWith("QSLSDATE:") Then
                                    NomeAdiflog = String.Empty
                                    NomeAdiflog = GetInfoTagAdif(DatiAdif(Y))
                                    If NomeAdiflog.Length = 8 Then
                                        Try
                                            QsoinAdif.DateQSLs = New Date(CInt(NomeAdiflog.Substring(0, 4)), CInt(NomeAdiflog.Substring(4, 2)), CInt(NomeAdiflog.Substring(6, 2)))
                                        Catch ex As Exception

                                        End Try
                                    End If
                                End If
                                If DatiAdif(Y).StartsWith("CONT:") Then
                                    NomeAdiflog = GetInfoTagAdif(DatiAdif(Y))
                                    ' A continent is accepted only as a two-letter code. Otherwise
                                    ' it is filled from the entity later.
                                    If NomeAdiflog.Length = 2 Then
                                        QsoinAdif.WAC = NomeAdiflog
                                    End If
                                End If
                                If DatiAdif(Y).StartsWith("CQZ:") Then
                                    NomeAdiflog = GetInfoTagAdif(DatiAdif(Y))
                                    ' Only CQ zones 1 to 40 are accepted. A value outside that
                                    ' range leaves WAZ at 0, and the entity's zone is used later.
                                    If Val(NomeAdiflog) > 0 And Val(NomeAdiflog) < 41 Then
                                        QsoinAdif.WAZ = CShort(Val(NomeAdiflog))
                                    End If
                                End If
                                If DatiAdif(Y).StartsWith("ITUZ:") Then
                                    NomeAdiflog = GetInfoTagAdif(DatiAdif(Y))
                                    ' Only ITU zones 1 to 99 are accepted. Otherwise the entity's
                                    ' zone fills ITU later.
                                    If Val(NomeAdiflog) > 0 And Val(NomeAdiflog) < 100 Then
                                        QsoinAdif.ITU = CShort(Val(NomeAdiflog))
                                    End If
                                End If
                                If DatiAdif(Y).StartsWith("PFX:") Then
                                    NomeAdiflog = GetInfoTagAdif(DatiAdif(Y))
                                    ' For records that pass the checks, WPX is overwritten below
                                    ' by the GetOwnCallForDxccWpx result. This value is therefore
                                    ' kept only on records that are not written.
                                    If NomeAdiflog <> "" Then
                                        QsoinAdif.WPX = NomeAdiflog
                                    End If
                                End If
                                If DatiAdif(Y).StartsWith("MY_GRIDSQUARE:") Then
                                    QsoinAdif.MyLocator = GetInfoTagAdif(DatiAdif(Y))
                                    ' Own locator is cut to six characters like GRIDSQUARE.
                                    If QsoinAdif.MyLocator.Length > 6 Then
                                        QsoinAdif.MyLocator = QsoinAdif.MyLocator.Substring(0, 6)
                                    End If
                                End If
                                If DatiAdif(Y).StartsWith("OPERATOR:") Then
                                    QsoinAdif.Operatore = GetInfoTagAdif(DatiAdif(Y))
                                End If

                            Next
                            ' Completion steps run in their own Try with an empty Catch. An
                            ' unexpected exception leaves the record with DataOkMinMax still
                            ' False, so it is not written.
                            Try
                                ' When only BAND is known, a frequency comes from BandToFrequency
                                ' for that band and mode, divided by 1000. When only FREQ is
                                ' known, FreqToBand derives the band. If both are empty they stay
                                ' empty, and the band check below drops the record.
                                If QsoinAdif.BANDA <> "" And QsoinAdif.FREQ = "" Then
                                    QsoinAdif.FREQ = FrequencyToString(CStr(BandToFrequency(QsoinAdif.BANDA, QsoinAdif.MODO) / 1000))
                                ElseIf QsoinAdif.BANDA = "" And QsoinAdif.FREQ <> "" Then
                                    QsoinAdif.BANDA = FreqToBand(Val(QsoinAdif.FREQ))
                                End If
                                ' A missing or "0" report gets a default: 59 for SSB, AM and FM,
                                ' and 599 for every other mode. The mode used is the one
                                ' translated from MODE, before SUBMODE.
                                If QsoinAdif.RSTs = "0" Or QsoinAdif.RSTs = "" Then
                                    If QsoinAdif.MODO = "SSB" Or QsoinAdif.MODO = "AM" Or QsoinAdif.MODO = "FM" Then
                                        QsoinAdif.RSTs = "59"
                                    Else
                                        QsoinAdif.RSTs = "599"
                                    End If

                                End If
                                If QsoinAdif.RSTr = "0" Or QsoinAdif.RSTr = "" Then
                                    If QsoinAdif.MODO = "SSB" Or QsoinAdif.MODO = "AM" Or QsoinAdif.MODO = "FM" Then
                                        QsoinAdif.RSTr = "59"
                                    Else
                                        QsoinAdif.RSTr = "599"
                                    End If

                                End If
                                ' QSL_RCVD_VIA matters only when the paper QSL was marked
                                ' received. B keeps Y. E moves the confirmation to eQSL and clears
                                ' the paper flag, unless either QSL update option is on. D turns
                                ' QSLr into D. Other values leave Y.
                                If PROGRAMIQSL <> "" And QsoinAdif.QSLr = "Y" Then

                                    If PROGRAMIQSL <> "B" Then
                                        Select Case PROGRAMIQSL
                                            Case "E"
                                                QsoinAdif.eQslr = "Y"
                                                If ParCheckQsls = False And ParCheckQslr = False Then
                                                    QsoinAdif.QSLr = "N"
                                                End If
                                            Case "D"
                                                QsoinAdif.QSLr = "D"
                                        End Select
                                    Else
                                        QsoinAdif.QSLr = "Y"
                                    End If
                                End If
                                ' QSL_SENT_VIA acts the same way on QSL sent, except that E sets
                                ' eQSL sent without clearing the paper flag.
                                If QSLMGR <> "" And QsoinAdif.QSLs = "Y" Then

                                    If QSLMGR <> "B" Then
                                        Select Case QSLMGR
                                            Case "E"
                                                QsoinAdif.eQsls = "Y"
                                            Case "D"
                                                QsoinAdif.QSLs = "D"
                                        End Select
                                    Else
                                        QsoinAdif.QSLs = "Y"

                                    End If
                                End If
                                ' A start time can be built only from an 8-character date and a
                                ' 6-character time. Otherwise the record goes to the error branch
                                ' below.
                                If DATAUTC_ONAdif.Length = 8 And TIME_ON.Length = 6 Then
                                    Try
                                        ' New Date throws on values such as month 13 or second 75,
                                        ' and the Catch below reports them as date/time errors.
                                        QsoinAdif.DATAUTC_ON = New Date(CInt(DATAUTC_ONAdif.Substring(0, 4)), CInt(DATAUTC_ONAdif.Substring(4, 2)), CInt(DATAUTC_ONAdif.Substring(6, 2)), CInt(TIME_ON.Substring(0, 2)), CInt(TIME_ON.Substring(2, 2)), CInt(TIME_ON.Substring(4, 2)))
                                        If TIME_OFF.Length = 6 Then


                                            ' TIME_OFF is placed on the QSO_DATE day. If it falls
                                            ' before the start, the end becomes start plus one
                                            ' minute. For example, on 23:50 and off 00:10 gives an
                                            ' end of 23:51 on the same day. Without TIME_OFF the
                                            ' end is also start plus one minute.
                                            QsoinAdif.DATAUTC_OFF = New Date(CInt(DATAUTC_ONAdif.Substring(0, 4)), CInt(DATAUTC_ONAdif.Substring(4, 2)), CInt(DATAUTC_ONAdif.Substring(6, 2)), CInt(TIME_OFF.Substring(0, 2)), CInt(TIME_OFF.Substring(2, 2)), CInt(TIME_OFF.Substring(4, 2)))
                                            If DateDiff(DateInterval.Minute, QsoinAdif.DATAUTC_ON, QsoinAdif.DATAUTC_OFF) < 0 Then
                                                QsoinAdif.DATAUTC_OFF = QsoinAdif.DATAUTC_ON.AddMinutes(1)
                                            End If
                                        Else
                                            QsoinAdif.DATAUTC_OFF = QsoinAdif.DATAUTC_ON.AddMinutes(1)
                                        End If

                                        ' The range applies only when both bounds are given, and
                                        ' both bounds are excluded. CDate reads them with the
                                        ' current culture settings. Records outside the range keep
                                        ' DataOkMinMax False and are skipped without any error
                                        ' report.
                                        If MinDate <> "" And MaxDate <> "" Then
                                            If QsoinAdif.DATAUTC_ON > CDate(MinDate) And QsoinAdif.DATAUTC_ON < CDate(MaxDate) Then

                                                DataOkMinMax = True
                                            End If
                                        Else
                                            DataOkMinMax = True
                                        End If
                                    Catch ex As Exception

                                        ' An unbuildable date or time is reported to listeners and
                                        ' written to the text log. The record's tag pieces are
                                        ' also passed to the ADIF error file.
                                        NomeAdiflog = "Qso Error DATE or TIME : " & QsoinAdif.CALLSIGN
                                        NomeAdiflog = NomeAdiflog & " - BAND : " & QsoinAdif.BANDA & " - MODE : " & QsoinAdif.MODO
                                        RaiseEvent ProcessAdifImport(NomeAdiflog)
                                        RaiseEvent AdifNotImported(QsoinAdif)

                                        WriteErrorLogImported(NomeAdiflog, FileErrori)
                                        ExportLogAdifErrori(FileErroriAdif, DatiAdif)

                                    End Try
                                Else
                                    ' A missing or malformed QSO_DATE or TIME_ON gets the same
                                    ' report as an unbuildable date.
                                    NomeAdiflog = "Qso Error DATE or TIME : " & QsoinAdif.CALLSIGN
                                    NomeAdiflog = NomeAdiflog & " - BAND : " & QsoinAdif.BANDA & " - MODE : " & QsoinAdif.MODO
                                    RaiseEvent ProcessAdifImport(NomeAdiflog)
                                    RaiseEvent AdifNotImported(QsoinAdif)

                                    WriteErrorLogImported(NomeAdiflog, FileErrori)
                                    ExportLogAdifErrori(FileErroriAdif, DatiAdif)

                                End If

                            Catch ex As Exception

                            End Try
                            NomeAdiflog = ""
                            listaentita.Clear()
                            ' Writing requires a callsign, an accepted date, a mode and a band.
                            ' Records that already failed on the date are not reported again here,
                            ' unless the callsign is also empty.
                            If QsoinAdif.CALLSIGN <> "" And DataOkMinMax = True And QsoinAdif.MODO <> "" And QsoinAdif.BANDA <> "" Then

                                ' A SUBMODE replaces the mode only at this point, after the RST
                                ' defaults were chosen.
                                If submode <> "" Then QsoinAdif.MODO = TraslateSubModeImport(submode)
                                ' A fresh entity keeps EntitaQso non-Nothing even when the lookup
                                ' returns nothing, so the CODEDXCC tests below can run.
                                EntitaQso = New ClassDXCC.DXCC
                                'IN QSOLUZIONI HIS_WPX E' MENTORE DI WPX  
                                QsoinAdif.WPX = GetOwnCallForDxccWpx(QsoinAdif.CALLSIGN).HisWPX
                                ' Without a DXCC code in the file, the entity is looked up from
                                ' the callsign and QSO date. With a code, the lookup uses the code
                                ' and date, and falls back to the callsign if that finds nothing.
                                If QsoinAdif.CODEDXCC = 0 Then
                                    listaentita = ObjDxcc.GetDXCC_Info(QsoinAdif.CALLSIGN, QsoinAdif.DATAUTC_ON.Date)
                                Else
                                    'la ricerca deve avvenire sulla data xche' tutta l'antartide era nello stesso dxcc
                                    listaentita = ObjDxcc.GetDXCC_Diretto("", QsoinAdif.DATAUTC_ON.Date, "", QsoinAdif.CODEDXCC)
                                    If listaentita.Count = 0 Then
                                        listaentita = ObjDxcc.GetDXCC_Info(QsoinAdif.CALLSIGN, QsoinAdif.DATAUTC_ON.Date)

                                    End If
                                End If

                                ' When more than one entity matches and ParCheckDxcc is set, the
                                ' first entity is taken but the record is reported as ambiguous
                                ' and blocked by resetting DataOkMinMax. Without the option, the
                                ' user picks an entity in a dialog.
                                If listaentita.Count > 1 Then
                                    If ParCheckDxcc Then
                                        EntitaQso = listaentita(0)
                                        NomeAdiflog = "Country DXCC ambiguous Call = " & QsoinAdif.CALLSIGN & " " & QsoinAdif.DATAUTC_ON
                                        WriteErrorLogImported(NomeAdiflog, FileErrori)
                                        RaiseEvent AdifNotImported(QsoinAdif)
                                        RaiseEvent ProcessAdifImport(NomeAdiflog)

                                        ExportLogAdifErrori(FileErroriAdif, DatiAdif)
                                        DataOkMinMax = False

                                    Else

                                        Dim FormRicercaRis As New FormResult
                                        FormRicercaRis.LblHeader.Text = "Multi DXCC Results for > " & QsoinAdif.CALLSIGN

                                        FormRicercaRis.LoadResult(listaentita)
                                        FormRicercaRis.ShowDialog()
                                        ' The dialog's result text is split on "|", and its first
                                        ' part is compared with each candidate's COUNTRY. If none
                                        ' match, EntitaQso stays the empty instance created above.
                                        Dim risultato() As String = FormRicercaRis.result.Split("|"c)
                                        For Each itm As ClassDXCC.DXCC In listaentita

                                            Application.DoEvents()
                                            If itm.COUNTRY = risultato(0) Then

                                                EntitaQso = itm
                                                Exit For
                                            End If

                                        Next
                                        FormRicercaRis.Dispose()
                                    End If


                                ElseIf listaentita.Count = 1 Then
                                    EntitaQso = listaentita(0)
                                End If
                                ' A record is written only when the date check passed and an
                                ' entity with a nonzero code was found. An ambiguous record
                                ' blocked above matches neither branch, so it is not reported
                                ' twice.
                                If DataOkMinMax And EntitaQso.CODEDXCC > 0 Then
                                    'DA QSOLUZIONI 
                                    If QsoinAdif.WAC = "" Then
                                        ' Continent, CQ zone and ITU zone from the file take
                                        ' priority. The entity's values fill them only when they
                                        ' are empty or 0.
                                        QsoinAdif.WAC = If(EntitaQso.CONT, "")
                                    End If

                                    If QsoinAdif.WAZ = 0 Then QsoinAdif.WAZ = EntitaQso.CQ_ZONE
                                    If QsoinAdif.ITU = 0 Then QsoinAdif.ITU = EntitaQso.ITU_ZONE


                                    ' Country name, code and prefix id are always taken from the
                                    ' resolved entity, even when the file gave a different DXCC
                                    ' code.
                                    QsoinAdif.DXCC = If(EntitaQso.COUNTRY, "")
                                    QsoinAdif.CODEDXCC = EntitaQso.CODEDXCC
                                    QsoinAdif.ID_PFX = If(EntitaQso.ID_PREF, "")
                                    If QsoinAdif.IOTA_GROUP = "" Then QsoinAdif.IOTA_GROUP = If(EntitaQso.IOTA_DESCR, "")


                                    If QsoinAdif.IOTA_REF = "" Then QsoinAdif.IOTA_REF = If(EntitaQso.IOTA, "")

                                    ' The island id is always stored blank, whatever the file
                                    ' held.
                                    QsoinAdif.ISLAND_ID = ""

                                    If QsoinAdif.LOCATOR = "" Then QsoinAdif.LOCATOR = If(EntitaQso.LOCATOR, "")

                                    ' The state is kept only for entity codes 6, 110 and 291, and
                                    ' cleared for every other entity.
                                    If QsoinAdif.REF_AWD.WAS <> "" Then
                                        Select Case QsoinAdif.CODEDXCC
                                            Case 6, 110, 291
                                            Case Else
                                                QsoinAdif.REF_AWD.WAS = ""
                                        End Select
                                    End If
                                    ' When the file gives no operator, the log's own callsign is
                                    ' stored.
                                    If String.IsNullOrWhiteSpace(QsoinAdif.Operatore) Then
                                        QsoinAdif.Operatore = ParLog.MYCALL
                                    End If
                                    ' An OK result counts as imported. A duplicate counts only
                                    ' when either QSL update option is on, in which case it is
                                    ' treated as an update of the existing QSO. Otherwise the
                                    ' duplicate is reported. Any other result is neither counted
                                    ' nor reported.
                                    scrittura = WriteNewQsoFromAdif(QsoinAdif, ParCheckQsls, ParCheckQslr, ParCheckComment)
                                    Select Case scrittura
                                        Case SqlState.ExecSqlOK
                                            IntQsoimp += 1
                                        Case SqlState.ExecSqlDuplicate
                                            If ParCheckQsls = False And ParCheckQslr = False Then
                                                NomeAdiflog = "Qso Duplicate " & QsoinAdif.CALLSIGN & " - " & QsoinAdif.DATAUTC_ON

                                                WriteErrorLogImported(NomeAdiflog, FileErrori)
                                                RaiseEvent AdifNotImported(QsoinAdif)
                                                RaiseEvent ProcessAdifImport(NomeAdiflog)

                                            Else

                                                IntQsoimp += 1
                                            End If

                                    End Select
                                ElseIf EntitaQso.CODEDXCC = 0 Then
                                    ' A zero entity code means no lookup matched the callsign. The
                                    ' record is reported and logged, but its pieces are not added
                                    ' to the ADIF error file.
                                    NomeAdiflog = "Invalid Callsign for DXCC !! CALL : " & QsoinAdif.CALLSIGN & " - DATE : " & QsoinAdif.DATAUTC_ON & " - BAND : " & QsoinAdif.BANDA & " - MODE : " & QsoinAdif.MODO
                                    RaiseEvent ProcessAdifImport(NomeAdiflog)
                                    RaiseEvent AdifNotImported(QsoinAdif)
                                    WriteErrorLogImported(NomeAdiflog, FileErrori)
                                End If
                            Else
                                ' Among records failing the gate, only an empty callsign is
                                ' reported here. A missing mode or band, or a date outside the
                                ' range, is dropped without any message.
                                If QsoinAdif.CALLSIGN = "" Then
                                    NomeAdiflog = "Invalid Callsign (empty) : " & " DATE : " & QsoinAdif.DATAUTC_ON & " - BAND : " & QsoinAdif.BANDA & " - MODE : " & QsoinAdif.MODO

                                    RaiseEvent ProcessAdifImport(NomeAdiflog)
                                    RaiseEvent AdifNotImported(QsoinAdif)

                                    WriteErrorLogImported(NomeAdiflog, FileErrori)
                                End If

                            End If
                        End If

                        ' Reset so the next record starts from a fresh entity.
                        EntitaQso = Nothing
                        NomeAdiflog = String.Empty

                    Next


                    EntitaQso = Nothing

                    wSR.Close()
                    wSR.Dispose()

                End If
            Else
                MsgBox(GetResource("MsgNoValidAdif"), vbExclamation)
            End If

        Catch ex As Exception

        End Try

        F1.Dispose()

        ' An empty message is raised before the summary line.
        RaiseEvent ProcessAdifImport("")

        ' Summary shows the count of written or updated QSOs, or a "no QSO" message when the count
        ' is 0. This also happens after a refused prompt or an exception.
        If IntQsoimp > 0 Then
            NomeAdiflog = GetResource("StringQsoimportati") & " : " & IntQsoimp & Space(1) & "QSO"

            RaiseEvent ProcessAdifImport(NomeAdiflog)

            MsgBox(NomeAdiflog, vbInformation)
        Else
            NomeAdiflog = GetResource("StringNessunqso")

            RaiseEvent ProcessAdifImport(NomeAdiflog)

            MsgBox(NomeAdiflog, vbExclamation)
        End If
        ' The error summary is shown only when a file named FileErrori exists in the
        ' FilesAdif\Adif_Errors folder under the startup path.
        Dim FilePathFileErrori As String = Application.StartupPath & "\FilesAdif\Adif_Errors\" & FileErrori
        If File.Exists(FilePathFileErrori) Then

            RaiseEvent ProcessAdifImport("")

            NomeAdiflog = GetResource("StringErroriAdif") & vbCrLf & FilePathFileErrori

            RaiseEvent ProcessAdifImport(GetResource("StringErroriAdif"))
            RaiseEvent ProcessAdifImport(FilePathFileErrori)

            MsgBox(NomeAdiflog, vbInformation)
        End If
        ' Returns the same count that the summary message showed.
        Return IntQsoimp

    End Function

End Class
