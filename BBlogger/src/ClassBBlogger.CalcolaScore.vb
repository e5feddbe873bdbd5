' Keeps a running log score in step as QSOs are added or deleted, and prepares and loads the
' user's award tables in the log database. Both score routines recount unique calls through
' CountUniqueCallsingInLog, then shift the points stored on VistaLogOM by an amount set by mode
' and by how far the contact is from the operator: same DXCC, then same WAC, then elsewhere. The
' results are written back only when UpdateLogScore succeeds. The award routines run SQL through
' ExecSqlOnDBLog and call CloseDBLog after each statement, and every exception is silently
' discarded.
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports MailKit
Imports MailKit.Net.Imap
Imports MailKit.Net.Pop3
Imports MailKit.Net.Smtp
Imports MailKit.Security
Imports MailKit.Search
Imports MimeKit
Imports System.Security.Cryptography
Imports ICSharpCode.SharpZipLib.Zip
Imports JR_WSKey
Imports System.Net.Sockets
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates



Partial Public Class ClassBBlogger



    '#############################################################################################################################################
    ' ( Score su Log )
    '#############################################################################################################################################
    Sub CalcolaScoreQsoAggiunto(ByVal ParQso As QSOLOG)

        Dim CustomScore As ExpScore

        Try

            ' The flag is set before the count runs; the TotalQSOs field filled in by the call is
            ' used afterwards as the number of scored calls.
            CustomScore.OnlyTotalCalls = True
            CountUniqueCallsingInLog(CustomScore)

            ' Scoring is incremental: the new value starts from the stored points rather than
            ' being rebuilt from the whole log, and a mode not listed, such as FM, adds nothing.
            Dim lScorePoints As Short = VistaLogOM.ScorePoints

            ' Example: a CW contact in the operator's own DXCC with 10 stored points gives 13; SSB
            ' gives 11.
            If ParQso.CODEDXCC = VistaLogOM.DXCC_CODE Then

                Select Case ParQso.MODO

                    Case "SSB"
                        lScorePoints = lScorePoints + 1

                    Case "FSK31", "MFSK8", "MFSK16", "MFSK32", "MFSK64", "PSK31", "PSK63", "PSK125", "QPSK31", "QPSK63", "QPSK125", "RTTY", "GMSK"
                        lScorePoints = lScorePoints + 2

                    Case "CW"
                        lScorePoints = lScorePoints + 3

                End Select

            ElseIf ParQso.CODEDXCC <> VistaLogOM.DXCC_CODE Then

                ' Only reached when DXCC differs; a matching WAC is worth one point more than the
                ' same-DXCC case, and the Else branch, a different WAC, one more again, so an RTTY
                ' contact there turns 10 into 14.
                If ParQso.WAC = VistaLogOM.WAC Then

                    Select Case ParQso.MODO

                        Case "SSB"
                            lScorePoints = lScorePoints + 2

                        Case "FSK31", "MFSK8", "MFSK16", "MFSK32", "MFSK64", "PSK31", "PSK63", "PSK125", "QPSK31", "QPSK63", "QPSK125", "RTTY", "GMSK"
                            lScorePoints = lScorePoints + 3

                        Case "CW"
                            lScorePoints = lScorePoints + 4

                    End Select

                Else

                    Select Case ParQso.MODO

                        Case "SSB"
                            lScorePoints = lScorePoints + 3

                        Case "FSK31", "MFSK8", "MFSK16", "MFSK32", "MFSK64", "PSK31", "PSK63", "PSK125", "QPSK31", "QPSK63", "QPSK125", "RTTY", "GMSK"
                            lScorePoints = lScorePoints + 4

                        Case "CW"
                            lScorePoints = lScorePoints + 5

                    End Select

                End If

            End If

            ' The in-memory score changes only after the database update reports success, so the
            ' two stay aligned; if the Short sum overflows past 32767 the exception is caught and
            ' nothing is updated.
            If UpdateLogScore(lScorePoints, CustomScore.TotalQSOs) Then

                VistaLogOM.ScoreCalls = CustomScore.TotalQSOs
                VistaLogOM.ScorePoints = lScorePoints

            End If

        Catch ex As Exception

        End Try


    End Sub


    '#############################################################################################################################################
    ' ( Score su Log )
    '#############################################################################################################################################
    Sub CalcolaScoreQsoEliminato(ByVal ParQso As QSOLOG)

        Dim CustomScore As ExpScore

        Try

            CustomScore.OnlyTotalCalls = True
            CountUniqueCallsingInLog(CustomScore)

            ' Subtracts exactly the amounts the add routine grants, so the QSO passed in must
            ' carry the same DXCC, WAC and mode it had when added, otherwise the running score
            ' drifts.
            Dim lScorePoints As Short = VistaLogOM.ScorePoints

            If ParQso.CODEDXCC = VistaLogOM.DXCC_CODE Then

                Select Case ParQso.MODO

                    Case "SSB"
                        lScorePoints = lScorePoints - 1

                    Case "FSK31", "MFSK8", "MFSK16", "MFSK32", "MFSK64", "PSK31", "PSK63", "PSK125", "QPSK31", "QPSK63", "QPSK125", "RTTY", "GMSK"
                        lScorePoints = lScorePoints - 2

                    Case "CW"
                        lScorePoints = lScorePoints - 3

                End Select

            ElseIf ParQso.CODEDXCC <> VistaLogOM.DXCC_CODE Then

                If ParQso.WAC = VistaLogOM.WAC Then

                    Select Case ParQso.MODO

                        Case "SSB"
                            lScorePoints = lScorePoints - 2

                        Case "FSK31", "MFSK8", "MFSK16", "MFSK32", "MFSK64", "PSK31", "PSK63", "PSK125", "QPSK31", "QPSK63", "QPSK125", "RTTY", "GMSK"
                            lScorePoints = lScorePoints - 3

                        Case "CW"
                            lScorePoints = lScorePoints - 4

                    End Select

                Else

                    Select Case ParQso.MODO

                        Case "SSB"
                            lScorePoints = lScorePoints - 3

                        Case "FSK31", "MFSK8", "MFSK16", "MFSK32", "MFSK64", "PSK31", "PSK63", "PSK125", "QPSK31", "QPSK63", "QPSK125", "RTTY", "GMSK"
                            lScorePoints = lScorePoints - 4

                        Case "CW"
                            lScorePoints = lScorePoints - 5

                    End Select

                End If

            End If

            ' As when adding, the stored score is replaced only if the database write succeeds.
            If UpdateLogScore(lScorePoints, CustomScore.TotalQSOs) Then

                VistaLogOM.ScoreCalls = CustomScore.TotalQSOs
                VistaLogOM.ScorePoints = lScorePoints

            End If

        Catch ex As Exception

        End Try


    End Sub


#Region "GESTIONE AWARD UTENTE"


    '[ AGGIORNA STRUTTURE ]
    Private Sub VerifyTableMyAwards()

        ' All three statements share one Try, so an exception from any of them skips the ones
        ' after it.
        Try

            Dim lSQL As String = String.Empty

            lSQL = "CREATE TABLE MYAWARDS (ID Counter PRIMARY KEY,AWD_NAME Text(25) NULL,AWD_DESCRIPTION Text(100) NULL,AWD_DXCC Text(255) NULL)"
            ExecSqlOnDBLog(lSQL)
            CloseDBLog()

            ' Converts AWD_DXCC from Text(255) to memo so longer DXCC lists can be stored.
            lSQL = "ALTER TABLE MYAWARDS ALTER COLUMN AWD_DXCC memo;"
            ExecSqlOnDBLog(lSQL)
            CloseDBLog()

            lSQL = "ALTER TABLE MYAWARDS ADD COLUMN AWD_WWFF integer;"
            ExecSqlOnDBLog(lSQL)
            CloseDBLog()

        Catch ex As Exception

        End Try

    End Sub


    '[ AGGIORNA STRUTTURE ]
    Private Sub VerifyTableLogMyAwards()

        Try

            Dim lSQL As String = String.Empty

            ' Purges award log rows whose reference is empty or null.
            lSQL = "delete from LogMYAWARDS where (awd_ref='' or awd_ref is null)"
            ExecSqlOnDBLog(lSQL)
            CloseDBLog()

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Rebuilds ListOfMyAwards from MYAWARDS, mapping each award name to its DXCC list.
    ''' </summary>
    Sub LoadTableMyAwards()

        Try

            ' An existing table is cleared rather than replaced, so other references to the same
            ' Hashtable see the reload.
            If ListOfMyAwards Is Nothing Then

                ListOfMyAwards = New Hashtable

            Else

                ListOfMyAwards.Clear()

            End If

            Dim lSQL As String = "SELECT awd_name,awd_dxcc FROM myawards"
            Dim lDataReader As OleDbDataReader = Nothing

            If OpenReaderOnDataBase(lSQL, lDataReader) = SqlState.ExecSqlOK Then

                If lDataReader.HasRows Then

                    Do While lDataReader.Read

                        Try

                            ' Hashtable.Add throws on a key already present; the inner Try skips
                            ' that row, so with duplicate award names the first one read is kept
                            ' and loading continues.
                            ListOfMyAwards.Add(lDataReader("awd_name"), lDataReader("awd_dxcc"))

                        Catch ex As Exception

                        End Try

                    Loop

                End If

                ' The connection is closed only when the reader opened successfully.
                CloseDBLog()

            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
