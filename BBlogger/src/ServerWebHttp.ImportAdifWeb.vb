' Imports one ADIF log file into the open BBlogger log for the web server and returns counts and
' messages in an ImportWebResult. The file is read whole, uppercased, stripped of its header and
' split into records on <EOR>; each record is split again on "<" into tag pieces that fill a
' reused QSOLOG. Each QSO then gets missing frequency or band, RST and QSL fields filled in, a UTC
' start and end time built, and DXCC data added. It is then written with BBL.WriteNewQso, updated,
' or skipped as a duplicate. Progress goes both to a FormWaiting window and, when importId is
' given, to the shared importProgressData entry under progressLock.
Imports System.IO

Partial Public Class ServerWebHttp

    ''' <summary>
    ''' MinutiPerDupe is used only when ParSkipDupe is True. An empty importId turns off progress
    ''' reporting. The function returns its result rather than throwing: any exception that reaches
    ''' the outer handler becomes Success False with an "Import error" message.
    ''' </summary>
    Public Function ImportAdifWeb(ByVal FileAdif As String, ByVal ParLog As ClassBBlogger.VISTALOG, ByVal ParCheckDxcc As Boolean, ByVal ParAggiornaDaCallbook As Boolean, ByVal ParForzaAggDaCallbook As Boolean, ByVal ParSkipDupe As Boolean, Optional ByVal MinutiPerDupe As Short = 0, Optional ByVal cancellationToken As System.Threading.CancellationToken = Nothing, Optional ByVal importId As String = "") As ImportWebResult

        ' Success starts True and is set False only by the no-record exit, by cancellation or by
        ' the outer catch. Failures on single records add messages but leave Success unchanged.
        Dim result As New ImportWebResult()
        result.QsoImported = 0
        result.QsoUpdated = 0
        result.QsoSkipped = 0
        result.ErrorMessages = New List(Of String)
        result.Success = True

        ' The waiting form is created before the Try so that it can be closed and disposed after
        ' the Catch.
        Dim IXb As New FormWaiting
        Try

            Dim ImportedQso As Integer = 0
            Dim UpdateQso As Integer = 0
            Dim SkippedDuped As Integer = 0
            Dim ErrorMessages As New List(Of String)
            Dim ErrMsgTemp As String = String.Empty
            Dim ix As Integer = 0
            Dim ixAdif As Integer = 0
            Dim ImportQsoQsl As Boolean = False
            Dim SqlRes As ClassBBlogger.SqlState = ClassBBlogger.SqlState.ExecSqlOK
            Dim dxccrec As ClassDXCC.DXCC
            Dim numQso As Integer = 0
            Dim qslRcvdVia As String = String.Empty
            Dim qslSentVia As String = String.Empty
            ' A single QSOLOG is reused for every record and is reset by BBL.ClearQSO at the start
            ' of each iteration.
            Dim rec As New ClassBBlogger.QSOLOG
            Dim awardLookup As New ClassAward
            Dim timeOff As String = String.Empty
            Dim dayOn As String = String.Empty
            Dim timeOn As String = String.Empty
            Dim SubMode As String = String.Empty
            Dim TheyAreSwl As Boolean = False
            Dim dxccMatches As New List(Of ClassDXCC.DXCC)

            'File ADI lettura
            Dim objread As StreamReader
            Dim AdifString As String = ""

            ' The whole file is loaded into memory and uppercased at once. All tag comparisons
            ' below use uppercase names, and every imported value, including comments and names,
            ' is stored in uppercase.
            objread = My.Computer.FileSystem.OpenTextFileReader(FileAdif)

            Try
                AdifString = objread.ReadToEnd().ToUpper()
            Finally
                objread.Close()
            End Try

            ErrMsgTemp = BBL.NomeAdif(AdifString)
            'Check HRD swl log
            If AdifString.Contains("THIS FILE IS CREATED FROM DAI PROGRAM BY N0CALL") Then
                ' When this marker text is anywhere in the file, NAME values are not copied into
                ' the records.
                TheyAreSwl = True
            End If
            ErrMsgTemp = String.Empty

            ' When a header is present, everything up to and including <EOH> (5 characters) is
            ' dropped; nothing in the header is read after this.
            If AdifString.Contains("<EOH>") Then AdifString = AdifString.Substring(AdifString.IndexOf("<EOH>") + 5)
            Dim SplAdif() As String = Nothing
            ' Example: "<CALL:4>...<BAND:3>20M<EOR><CALL:4>...<EOR>" gives one string per QSO.
            ' Empty pieces, such as those between consecutive <EOR> tags, are dropped.
            Dim mySplAdif() As String = AdifString.Split(New String() {"<EOR>"}, StringSplitOptions.RemoveEmptyEntries)

            ' The loop below indexes mySplAdif from 0 to numQso - 1. It therefore relies on
            ' BBL.GetNumAdi returning no more than the number of split pieces.
            numQso = BBL.GetNumAdi(mySplAdif)

            ' Update progress: Starting
            If Not String.IsNullOrEmpty(importId) Then
                SyncLock progressLock
                    If importProgressData.ContainsKey(importId) Then
                        Dim progress As Object = importProgressData(importId)
                        progress.TotalRecords = numQso
                        progress.Status = $"Processing {numQso} QSOs..."
                        importProgressData(importId) = progress
                    End If
                End SyncLock
            End If

            ' With no records the function returns early. Success is False and the Italian message
            ' is kept as it stands, after the progress entry has already received a total of 0.
            If numQso = 0 Then
                result.Success = False
                result.ErrorMessages.Add("Nessun record ADIF valido trovato")
                objread.Close()
                Return result
            End If

            ' The form is shown by marshalling onto the thread that owns fbase. This happens only
            ' when the call comes from another thread; on the owning thread the form is not shown.
            If fbase.InvokeRequired Then
                fbase.Invoke(New MethodInvoker(Sub()

                                                   IXb.Show()
                                               End Sub))
            End If

            System.Threading.Thread.Sleep(100)

            For ix = 0 To numQso - 1
                ' The third argument scales the bar to its maximum. With PB1.Maximum 100 and 40
                ' QSOs, record 10 passes 100 * 10 / 40 = 25.
                IXb.AvanzaBarra(ix + 1, numQso, IXb.PB1.Maximum * (ix + 1) / numQso)
                ' An abort from the waiting form stops the loop without a message and leaves
                ' Success True. Counts collected so far are still returned.
                If IXb.GetAbort Then Exit For

                ' Check for cancellation request
                If cancellationToken.IsCancellationRequested Then
                    ' A cancelled import leaves the loop with ix below numQso. That keeps Success
                    ' False at the final check after the loop.
                    result.Success = False
                    result.ErrorMessages.Add("Import cancelled by user")
                    Exit For
                End If

                ' Update progress every 5 records to reduce overhead
                If ix Mod 5 = 0 Then
                    ' Update progress in session if provided
                    If Not String.IsNullOrEmpty(importId) Then
                        ' Because ix Mod 5 = 0, the shared entry is updated at records 1, 6, 11
                        ' and so on. The lock keeps this write apart from other threads that read
                        ' or write importProgressData.
                        SyncLock progressLock
                            If importProgressData.ContainsKey(importId) Then
                                Dim progress As Object = importProgressData(importId)
                                progress.CurrentRecord = ix + 1
                                progress.Status = $"Importing QSO {ix + 1} of {numQso}"
                                importProgressData(importId) = progress
                            End If
                        End SyncLock
                    End If
                End If
                ErrMsgTemp = String.Empty
                SubMode = String.Empty
                ImportQsoQsl = False
                ' Example: "<BAND:3>20M <MODE:2>CW" becomes the pieces "BAND:3>20M " and
                ' "MODE:2>CW". Each piece begins with its tag name, which is what the StartsWith
                ' tests below match on.
                SplAdif = mySplAdif(ix).Split(New String() {"<"}, StringSplitOptions.RemoveEmptyEntries)
                ' Per-record locals are cleared here as well as rec. Without this, a date, time,
                ' submode or QSL-via value from the previous record would carry into a record that
                ' lacks that tag.
                BBL.ClearQSO(rec, ParLog)
                dayOn = String.Empty
                timeOn = String.Empty
                timeOff = String.Empty
                qslSentVia = String.Empty
                qslRcvdVia = String.Empty
                ' A record must split into at least five pieces. Shorter records are skipped with
                ' no message and no count.
                If SplAdif.Length > 4 Then
                    For ixAdif = 0 To SplAdif.Length - 1
                        ErrMsgTemp = String.Empty
                        ' Each piece is tested against every tag name. When a tag appears twice in
                        ' one record, the later value wins.
                        If SplAdif(ixAdif).StartsWith("CALL:") Then
                            rec.CALLSIGN = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                        End If
                        If SplAdif(ixAdif).StartsWith("WKD:") Then
                            rec.CALLSIGN2 = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                        End If
                        If SplAdif(ixAdif).StartsWith("QSO_DATE:") Then
                            ErrMsgTemp = String.Empty
                            ErrMsgTemp = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            ' Only an 8-character value (YYYYMMDD) is kept. Any other length
                            ' leaves dayOn empty, and the record then fails with a DATE or TIME
                            ' error.
                            If ErrMsgTemp.Length = 8 Then dayOn = ErrMsgTemp
                        End If
                        If SplAdif(ixAdif).StartsWith("TIME_ON:") Then
                            ErrMsgTemp = String.Empty
                            ErrMsgTemp = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            ' Values shorter than four characters or containing a dot are ignored,
                            ' which again leads to the DATE or TIME error later.
                            If ErrMsgTemp.Length >= 4 And Not ErrMsgTemp.Contains(".") Then
                                ' An invalid hour is replaced by 00 and only the minutes are kept,
                                ' so any seconds are dropped. Example: "253012" becomes "0030" and
                                ' then "003000".
                                If Not IsNumeric(ErrMsgTemp.Substring(0, 2)) Or Val(ErrMsgTemp.Substring(0, 2)) > 23 Then
                                    ErrMsgTemp = "00" & ErrMsgTemp.Substring(2, 2)
                                End If
                                ' An invalid minute becomes 01. Example: "1275" becomes "1201" and
                                ' then, after padding, "120100".
                                If Not IsNumeric(ErrMsgTemp.Substring(2, 2)) Or Val(ErrMsgTemp.Substring(2, 2)) > 59 Then
                                    ErrMsgTemp = ErrMsgTemp.Substring(0, 2) & "01"
                                End If
                                ' Four- and five-character values are right-padded with zeros to
                                ' HHMMSS, so "1230" becomes "123000".
                                If ErrMsgTemp.Length < 6 Then
                                    ErrMsgTemp &= New [String]("0"c, 6 - ErrMsgTemp.Length)
                                End If
                                ' timeOn receives the start time; it is joined with dayOn when
                                ' DATAUTC_ON is built.
                                timeOn = ErrMsgTemp
                            End If
                        End If
                        If SplAdif(ixAdif).StartsWith("TIME_OFF:") Then
                            ErrMsgTemp = String.Empty
                            ErrMsgTemp = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            ' TIME_OFF gets the same repair as TIME_ON. Example: "2575" becomes
                            ' "0075", then "0001", then "000100".
                            If ErrMsgTemp.Length >= 4 And Not ErrMsgTemp.Contains(".") Then
                                If Not IsNumeric(ErrMsgTemp.Substring(0, 2)) Or Val(ErrMsgTemp.Substring(0, 2)) > 23 Then
                                    ErrMsgTemp = "00" & ErrMsgTemp.Substring(2, 2)
                                End If
                                If Not IsNumeric(ErrMsgTemp.Substring(2, 2)) Or Val(ErrMsgTemp.Substring(2, 2)) > 59 Then
                                    ErrMsgTemp = ErrMsgTemp.Substring(0, 2) & "01"
                                End If
                                If ErrMsgTemp.Length < 6 Then
                                    ErrMsgTemp &= New [String]("0"c, 6 - ErrMsgTemp.Length)
                                End If
                                timeOff = ErrMsgTemp
                            End If
                        End If
                        If SplAdif(ixAdif).StartsWith("MODE:") Then rec.MODO = BBL.TraslateModeImport(BBL.GetInfoTagAdif(SplAdif(ixAdif)))
                        ' SUBMODE is only held here. It replaces MODO after validation, so the RST
                        ' defaults below are chosen from the MODE value.
                        If SplAdif(ixAdif).StartsWith("SUBMODE:") Then SubMode = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                        If SplAdif(ixAdif).StartsWith("RST_SENT:") Then rec.RSTs = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                        If SplAdif(ixAdif).StartsWith("RST_RCVD:") Then rec.RSTr = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                        If SplAdif(ixAdif).StartsWith("BAND:") Then rec.BANDA = BBL.GetInfoBandaAdif(SplAdif(ixAdif))
                        If SplAdif(ixAdif).StartsWith("FREQ:") Then
                            rec.FREQ = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            ' The frequency is normalised only when it parses to a positive
                            ' number. Otherwise the raw text is kept and may later fail in
                            ' FreqToBand.
                            If Val(rec.FREQ) > 0 Then rec.FREQ = BBL.FrequencyToString(rec.FREQ)
                        End If
                        If SplAdif(ixAdif).StartsWith("QSL_SENT:") Then
                            ErrMsgTemp = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            Select Case ErrMsgTemp
                                Case "Y", "S", "B"
                                    rec.QSLs = "Y"
                                Case "E"
                                    rec.QSLs = "N"
                                    rec.eQsls = "Y"
                                Case "D"
                                    rec.QSLs = "D"
                                Case "M", "X", "I"
                                    rec.QSLs = "I"
                                Case "R"
                                    rec.QSLs = "N"
                            End Select
                        End If
                        If SplAdif(ixAdif).StartsWith("QSL_RCVD:") Then
                            ErrMsgTemp = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            Select Case ErrMsgTemp
                                ' The received status uses the same mapping as the sent one, with
                                ' V also counted as received.
                                Case "Y", "S", "B", "V"
                                    rec.QSLr = "Y"
                                Case "E"
                                    rec.QSLr = "N"
                                    rec.eQslr = "Y"
                                Case "D"
                                    rec.QSLr = "D"
                                Case "M", "X", "I"
                                    rec.QSLr = "I"
                                Case "R"
                                    rec.QSLr = "N"
                            End Select
                        End If
                        If SplAdif(ixAdif).StartsWith("QSL_RCVD_VIA:") Then qslRcvdVia = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                        If SplAdif(ixAdif).StartsWith("QSL_SENT_VIA:") Then qslSentVia = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                        If SplAdif(ixAdif).StartsWith("QSL_VIA:") Then
                            rec.QSL_MANAGER = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            ' The QSL manager is cut to its first 20 characters and the locator,
                            ' below, to 6.
                            If rec.QSL_MANAGER.Length > 20 Then rec.QSL_MANAGER = rec.QSL_MANAGER.Substring(0, 20)
                        End If
                        If SplAdif(ixAdif).StartsWith("GRIDSQUARE:") Then
                            rec.LOCATOR = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            If rec.LOCATOR.Length > 6 Then rec.LOCATOR = rec.LOCATOR.Substring(0, 6)
                        End If
                        ' Val returns 0 for non-numeric text, and a DXCC code of 0 makes the
                        ' lookup below use the callsign instead.
                        If SplAdif(ixAdif).StartsWith("DXCC:") Then rec.CODEDXCC = Val(BBL.GetInfoTagAdif(SplAdif(ixAdif)))
                        If SplAdif(ixAdif).StartsWith("CNTY:") Then
                            ErrMsgTemp = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            ' Commas inside the county are replaced with hyphens, so "A,B" is
                            ' stored as "A-B".
                            rec.REF_AWD.COUNTY = ErrMsgTemp.Trim.Replace(",", "-")
                        End If
                        If SplAdif(ixAdif).StartsWith("STATE:") Then
                            ErrMsgTemp = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            rec.REF_AWD.WAS = BBL.GetWASfromStateUsa(ErrMsgTemp)
                        End If
                        If SplAdif(ixAdif).StartsWith("MIA:") Then rec.REF_AWD.MIA = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                        If SplAdif(ixAdif).StartsWith("IOCA:") Then rec.REF_AWD.IOCA = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                        If SplAdif(ixAdif).StartsWith("DAI:") Then rec.REF_AWD.DAI = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                        If SplAdif(ixAdif).StartsWith("DCI:") Then rec.REF_AWD.DCI = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                        If SplAdif(ixAdif).StartsWith("IOTA:") Then rec.IOTA_REF = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                        If SplAdif(ixAdif).StartsWith("COMMENT:") Then rec.COMMENT = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                        If SplAdif(ixAdif).StartsWith("QTH:") Then rec.QTH = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                        If SplAdif(ixAdif).StartsWith("NAME:") AndAlso Not TheyAreSwl Then rec.NAMEOM = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                        If SplAdif(ixAdif).StartsWith("PROP_MODE:") Then rec.PROPAGAZIONE = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                        If SplAdif(ixAdif).StartsWith("QRB:") Then rec.QRB = Val(BBL.GetInfoTagAdif(SplAdif(ixAdif)))
                        If SplAdif(ixAdif).StartsWith("SAT_MODE:") Then rec.SATMODE = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                        If SplAdif(ixAdif).StartsWith("SAT_NAME:") Then rec.SATNAME = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                        If SplAdif(ixAdif).StartsWith("TX_PWR:") Then
                            rec.PWR = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            ' Val keeps only the leading number, so "100W" is stored as 100.
                            rec.PWR = Val(rec.PWR)
                        End If
                        If SplAdif(ixAdif).StartsWith("EQSL_QSL_RCVD:") Then
                            ErrMsgTemp = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            ' These four tags can only set their flag to Y. A value of N does not
                            ' clear a flag set earlier by QSL_SENT or QSL_RCVD.
                            If ErrMsgTemp = "Y" Then rec.eQslr = "Y"
                        End If
                        If SplAdif(ixAdif).StartsWith("EQSL_QSL_SENT:") Then
                            ErrMsgTemp = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            If ErrMsgTemp = "Y" Then rec.eQsls = "Y"
                        End If
                        If SplAdif(ixAdif).StartsWith("LOTW_QSL_RCVD:") Then
                            ErrMsgTemp = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            If ErrMsgTemp = "Y" Then rec.LotwQslr = "Y"
                        End If
                        If SplAdif(ixAdif).StartsWith("LOTW_QSL_SENT:") Then
                            ErrMsgTemp = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            If ErrMsgTemp = "Y" Then rec.LotwQsls = "Y"
                        End If
                        If SplAdif(ixAdif).StartsWith("QSLRDATE:") Then
                            ErrMsgTemp = String.Empty
                            ErrMsgTemp = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            ' The digits are converted with CInt and the Date constructor. These
                            ' calls run outside the per-record Try, so an invalid value such as
                            ' month 13 reaches the outer handler and ends the whole import with
                            ' Success False.
                            If ErrMsgTemp.Length = 8 Then rec.DateQSLr = New Date(CInt(ErrMsgTemp.Substring(0, 4)), CInt(ErrMsgTemp.Substring(4, 2)), CInt(ErrMsgTemp.Substring(6, 2)))
                        End If
                        If SplAdif(ixAdif).StartsWith("QSLSDATE:") Then
                            ErrMsgTemp = String.Empty
                            ErrMsgTemp = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            If ErrMsgTemp.Length = 8 Then rec.DateQSLs = New Date(CInt(ErrMsgTemp.Substring(0, 4)), CInt(ErrMsgTemp.Substring(4, 2)), CInt(ErrMsgTemp.Substring(6, 2)))
                        End If
                        If SplAdif(ixAdif).StartsWith("CONT:") Then
                            ErrMsgTemp = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            ' Continent is accepted only as two characters, CQ zone only as 1 to
                            ' 40 and ITU zone only as 1 to 99. Rejected values stay 0 or empty and
                            ' may be filled from DXCC data later.
                            If ErrMsgTemp.Length = 2 Then rec.WAC = ErrMsgTemp
                        End If
                        If SplAdif(ixAdif).StartsWith("CQZ:") Then
                            ErrMsgTemp = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            If Val(ErrMsgTemp) > 0 And Val(ErrMsgTemp) < 41 Then rec.WAZ = Val(ErrMsgTemp)
                        End If
                        If SplAdif(ixAdif).StartsWith("ITUZ:") Then
                            ErrMsgTemp = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            If Val(ErrMsgTemp) > 0 And Val(ErrMsgTemp) < 100 Then rec.ITU = Val(ErrMsgTemp)
                        End If
                        If SplAdif(ixAdif).StartsWith("PFX:") Then
                            ErrMsgTemp = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            ' For records that go on to DXCC processing, this value is replaced by
                            ' the prefix computed from the callsign.
                            If ErrMsgTemp <> "" Then rec.WPX = ErrMsgTemp
                        End If
                        If SplAdif(ixAdif).StartsWith("MY_GRIDSQUARE:") Then
                            rec.MyLocator = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                            If rec.MyLocator.Length > 6 Then rec.MyLocator = rec.MyLocator.Substring(0, 6)
                        End If
                        If SplAdif(ixAdif).StartsWith("OPERATOR:") Then rec.Operatore = BBL.GetInfoTagAdif(SplAdif(ixAdif))
                    Next

                    ' Exceptions from the band and frequency conversion land in the catch below.
                    ' The record is then skipped with a FREQ or BAND message.
                    Try

                        If rec.BANDA <> "" And rec.FREQ = "" Then
                            ' Only one of band and frequency needs to be present. The missing one
                            ' is derived from the other, using the mode when a band is turned into
                            ' a frequency.
                            rec.FREQ = BBL.FrequencyToString(CStr(BBL.BandToFrequency(rec.BANDA, rec.MODO) / 1000))
                        ElseIf rec.BANDA = "" And rec.FREQ <> "" Then
                            ' Any comma is swapped for a dot and the value is parsed with the
                            ' invariant culture, so it reads the same under every culture.
                            rec.BANDA = BBL.FreqToBand(Single.Parse(rec.FREQ.Replace(",", "."), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture))
                        End If

                        ' A missing or "0" report defaults to 59 for SSB, AM and FM and to 599 for
                        ' any other mode, with the same rule for received reports below.
                        If rec.RSTs = "0" Or rec.RSTs = "" Then
                            If rec.MODO = "SSB" Or rec.MODO = "AM" Or rec.MODO = "FM" Then
                                rec.RSTs = "59"
                            Else
                                rec.RSTs = "599"
                            End If
                        End If
                        If rec.RSTr = "0" Or rec.RSTr = "" Then
                            If rec.MODO = "SSB" Or rec.MODO = "AM" Or rec.MODO = "FM" Then
                                rec.RSTr = "59"
                            Else
                                rec.RSTr = "599"
                            End If
                        End If

                        ' The via field refines a received status only when it is already Y. E
                        ' keeps paper Y and also sets the eQSL flag, D turns it into D, and B and
                        ' M leave it unchanged.
                        If qslRcvdVia <> "" And rec.QSLr = "Y" Then
                            Select Case qslRcvdVia
                                Case "B"

                                    rec.QSLr = "Y"
                                Case "E"

                                    rec.eQslr = "Y"
                                Case "D"
                                    rec.QSLr = "D"
                                Case "M"

                            End Select
                        End If
                        ' The sent side works the same way, and adds O, which sets the sent status
                        ' to O.
                        If qslSentVia <> "" And rec.QSLs = "Y" Then
                            Select Case qslSentVia
                                Case "B"

                                    rec.QSLs = "Y"
                                Case "E"

                                    rec.eQsls = "Y"
                                Case "D"

                                    rec.QSLs = "D"
                                Case "O"

                                    rec.QSLs = "O"
                                Case "M"

                            End Select
                        End If

                        ' Both on and off times use the QSO date. If the off time falls earlier
                        ' than the on time, for example 235900 and 000200, or if there is no off
                        ' time, the end is set to start plus one minute.
                        If dayOn.Length = 8 And timeOn.Length = 6 Then
                            Try
                                rec.DATAUTC_ON = New Date(CInt(dayOn.Substring(0, 4)), CInt(dayOn.Substring(4, 2)), CInt(dayOn.Substring(6, 2)), CInt(timeOn.Substring(0, 2)), CInt(timeOn.Substring(2, 2)), CInt(timeOn.Substring(4, 2)))
                                If timeOff.Length = 6 Then
                                    rec.DATAUTC_OFF = New Date(CInt(dayOn.Substring(0, 4)), CInt(dayOn.Substring(4, 2)), CInt(dayOn.Substring(6, 2)), CInt(timeOff.Substring(0, 2)), CInt(timeOff.Substring(2, 2)), CInt(timeOff.Substring(4, 2)))
                                    If DateDiff(DateInterval.Minute, rec.DATAUTC_ON, rec.DATAUTC_OFF) < 0 Then rec.DATAUTC_OFF = rec.DATAUTC_ON.AddMinutes(1)
                                Else
                                    rec.DATAUTC_OFF = rec.DATAUTC_ON.AddMinutes(1)
                                End If
                                ImportQsoQsl = True
                            Catch ex As Exception
                                ErrMsgTemp = "Qso Error DATE or TIME: " & rec.CALLSIGN
                                ErrMsgTemp &= " - BAND: " & rec.BANDA & " - MODE: " & rec.MODO
                                ErrorMessages.Add(ErrMsgTemp)
                                Continue For
                            End Try
                        Else
                            ErrMsgTemp = "Qso Error DATE or TIME: " & rec.CALLSIGN
                            ErrMsgTemp &= " - BAND: " & rec.BANDA & " - MODE: " & rec.MODO
                            ErrorMessages.Add(ErrMsgTemp)
                            Continue For
                        End If

                    Catch exa As Exception
                        ErrorMessages.Add("Qso Error FREQ or BAND: " & rec.CALLSIGN & " - " & exa.Message)
                        Continue For
                    End Try
                    ErrMsgTemp = ""
                    dxccMatches.Clear()
                    ' A record with a callsign but no mode or band ends here with no message and
                    ' no count.
                    If rec.CALLSIGN <> "" And ImportQsoQsl And rec.MODO <> "" And rec.BANDA <> "" Then

                        If SubMode <> "" Then rec.MODO = BBL.TraslateSubModeImport(SubMode)

                        dxccrec = New ClassDXCC.DXCC
                        ' The prefix is always recomputed from the callsign, overriding any PFX
                        ' tag.
                        rec.WPX = BBL.GetOwnCallForDxccWpx(rec.CALLSIGN).HisWPX

                        ' With no DXCC code the entity is looked up by callsign and QSO date. With
                        ' a code it is looked up directly, falling back to the callsign when the
                        ' code gives no match.
                        If rec.CODEDXCC = 0 Then
                            dxccMatches = BBL.ObjDxcc.GetDXCC_Info(rec.CALLSIGN, rec.DATAUTC_ON.Date)
                        Else
                            dxccMatches = BBL.ObjDxcc.GetDXCC_Diretto("", rec.DATAUTC_ON.Date, "", rec.CODEDXCC)
                            If dxccMatches.Count = 0 Then dxccMatches = BBL.ObjDxcc.GetDXCC_Info(rec.CALLSIGN, rec.DATAUTC_ON.Date)
                        End If
                        ' With several matches the first is used. When ParCheckDxcc is True the
                        ' QSO is not written and only the "ambiguous" message is reported.
                        If dxccMatches.Count > 1 Then
                            If ParCheckDxcc Then
                                dxccrec = dxccMatches(0)
                                ErrMsgTemp = "Country DXCC ambiguous Call = " & rec.CALLSIGN & " " & rec.DATAUTC_ON
                                ErrorMessages.Add(ErrMsgTemp)
                                ImportQsoQsl = False
                            Else
                                dxccrec = dxccMatches(0)
                            End If
                        ElseIf dxccMatches.Count = 1 Then
                            dxccrec = dxccMatches(0)
                        End If
                        ' With no match, dxccrec keeps the fresh instance from above, and the Else
                        ' branch reports the callsign as invalid when its code is 0.
                        If ImportQsoQsl And dxccrec.CODEDXCC > 0 Then
                            ' Values read from the file win. DXCC data fills only an empty
                            ' continent, zero zones, empty IOTA fields and an empty locator, while
                            ' country, code and prefix ID are always taken from the match.
                            If rec.WAC = "" Then rec.WAC = If(dxccrec.CONT, "")
                            If rec.WAZ = 0 Then rec.WAZ = dxccrec.CQ_ZONE
                            If rec.ITU = 0 Then rec.ITU = dxccrec.ITU_ZONE
                            rec.DXCC = If(dxccrec.COUNTRY, "")
                            rec.CODEDXCC = dxccrec.CODEDXCC
                            rec.ID_PFX = If(dxccrec.ID_PREF, "")
                            If rec.IOTA_GROUP = "" Then
                                rec.IOTA_GROUP = If(dxccrec.IOTA_DESCR, "")
                            End If
                            If rec.IOTA_REF = "" Then
                                rec.IOTA_REF = If(dxccrec.IOTA, "")
                            End If
                            rec.ISLAND_ID = ""
                            If rec.LOCATOR = "" Then
                                rec.LOCATOR = If(dxccrec.LOCATOR, "")
                            End If
                            ' A WAS state is kept only for DXCC codes 6, 110 and 291 and is
                            ' cleared for every other code.
                            If rec.REF_AWD.WAS <> "" Then
                                Select Case rec.CODEDXCC
                                    Case 6, 110, 291

                                    Case Else
                                        rec.REF_AWD.WAS = ""
                                End Select
                            End If
                            If String.IsNullOrWhiteSpace(rec.Operatore) Then rec.Operatore = ParLog.MYCALL

                            Dim SkipDuped As Boolean = False
                            If ParSkipDupe Then
                                ' MinutiPerDupe sets the time window for the duplicate check.
                                SqlRes = BBL.CheckDuplicateQso(rec, MinutiPerDupe)
                                If SqlRes = ClassBBlogger.SqlState.ExecSqlDuplicate Then
                                    SkipDuped = True
                                End If
                            End If

                            ' The callbook reference lookup runs only when one callbook flag is
                            ' set and the QSO is not a duplicate being skipped. Non-blank text
                            ' from GetAllReferenceOfThisCall adds a warning, but the QSO is still
                            ' written below.
                            If (ParAggiornaDaCallbook Or ParForzaAggDaCallbook) And ((Not ParSkipDupe) Or (ParSkipDupe And Not SkipDuped)) AndAlso Not String.IsNullOrWhiteSpace(awardLookup.GetAllReferenceOfThisCall(rec, Not ParCheckDxcc, Nothing, False, False, UsaQRZ, UsaHamQth)) Then

                                ErrMsgTemp = "QSO imported but references need to be checked = " & rec.CALLSIGN & " " & rec.DATAUTC_ON
                                ErrorMessages.Add(ErrMsgTemp)
                                ImportQsoQsl = False
                            End If
                            'Now Write to Database
                            If (Not ParSkipDupe) Or (Not SkipDuped) Or (ParSkipDupe And Not SkipDuped) Then
                                SqlRes = BBL.WriteNewQso(rec, False, False, False)
                            Else
                                SqlRes = ClassBBlogger.SqlState.ExecSqlDuplicate
                            End If

                            Select Case SqlRes
                                Case ClassBBlogger.SqlState.ExecSqlDuplicate
                                    ' With ParSkipDupe, a duplicate is only counted as skipped.
                                    ' Without it, a duplicate returned by WriteNewQso is
                                    ' overwritten through BBL.UpdateQso and counted as updated.
                                    If ParSkipDupe Then
                                        SkippedDuped += 1
                                    Else
                                        SqlRes = BBL.UpdateQso(rec)
                                        If SqlRes = ClassBBlogger.SqlState.ExecSqlOK Then
                                            UpdateQso += 1
                                        Else
                                            ErrMsgTemp = "Error update " & rec.CALLSIGN & " - " & rec.DATAUTC_ON
                                            ErrorMessages.Add(ErrMsgTemp)
                                        End If
                                    End If

                                ' SqlState values not listed here add neither a count nor a
                                ' message.
                                Case ClassBBlogger.SqlState.ExecSqlOK
                                    ImportedQso += 1
                                Case ClassBBlogger.SqlState.ExecSqlError
                                    ErrMsgTemp = "Error import " & rec.CALLSIGN & " - " & rec.DATAUTC_ON
                                    ErrorMessages.Add(ErrMsgTemp)
                            End Select
                        Else
                            If dxccrec.CODEDXCC = 0 Then
                                ErrMsgTemp = "Invalid Callsign for DXCC !! CALL: " & rec.CALLSIGN & " - DATE: " & rec.DATAUTC_ON & " - BAND: " & rec.BANDA & " - MODE: " & rec.MODO
                                ErrorMessages.Add(ErrMsgTemp)
                            End If
                        End If
                    ElseIf rec.CALLSIGN = "" Then
                        ErrMsgTemp = "Invalid Callsign (empty): DATE: " & rec.DATAUTC_ON & " - BAND: " & rec.BANDA & " - MODE: " & rec.MODO
                        ErrorMessages.Add(ErrMsgTemp)
                    End If
                End If

                ' dxccrec is reset so that a record that never reaches the lookup does not keep
                ' the previous record's match.
                dxccrec = New ClassDXCC.DXCC
                ErrMsgTemp = String.Empty
            Next
            awardLookup = Nothing

            dxccrec = New ClassDXCC.DXCC
            objread.Close()
            objread.Dispose()

            ' Set result
            result.QsoImported = ImportedQso
            result.QsoUpdated = UpdateQso
            result.QsoSkipped = SkippedDuped
            ' Messages already stored in result, such as the cancellation notice, are placed
            ' before the per-record messages.
            ErrorMessages.InsertRange(0, result.ErrorMessages)
            result.ErrorMessages = ErrorMessages
            ' After a normal run ix equals numQso and Success is True. When the loop is left by
            ' cancellation at record 7 of 10, ix is 6 and the token is set, so Success stays
            ' False.
            If Not cancellationToken.IsCancellationRequested OrElse ix >= numQso Then result.Success = True
            result.TotalRecords = numQso

            ' Update progress: Completed
            If Not String.IsNullOrEmpty(importId) Then
                SyncLock progressLock
                    If importProgressData.ContainsKey(importId) Then
                        Dim progress As Object = importProgressData(importId)
                        progress.CurrentRecord = numQso
                        progress.Status = $"Completed processing {numQso} QSOs"
                        importProgressData(importId) = progress
                    End If
                End SyncLock
            End If

        Catch ex As Exception
            ' Counts are assigned only on the normal path, so after an exception they stay 0. The
            ' progress entry is not marked completed in that case.
            result.Success = False
            result.ErrorMessages.Add("Import error: " & ex.Message)

        End Try
        ' The waiting form is closed and disposed after either the normal path or the catch has
        ' finished.
        IXb.CloseFormSafe()
        IXb.Dispose()
        Return result

    End Function

End Class
