' Re-checks every QSO of the current station's log, limited by a caller-supplied filter, against
' DXCC lookup data and corrects stored country, code, continent, zones, WPX and prefix id where
' they differ. Rows are loaded into a DataTable, and each callsign and date is looked up through
' ObjDxcc.GetDXCC_Info. Several matches open a FormResult dialog so the user picks one, unless the
' QSO is already flagged as changed. Problems go to a timestamped text file, and the user is
' pointed to it at the end.
Imports System.IO
Imports System.IO.Ports
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.CompilerServices
Imports MimeKit
Imports MailKit.Net.Imap
Imports MailKit.Security
Imports MailKit

Partial Public Class ClassBBlogger

    '*************Update Log Checking



    Public Sub CheckAllDXCCinLog(ParDatarange As String)


        ' The name has minute resolution, so runs started in the same minute write to the same
        ' file.
        Dim nomefile As String = "CheckLogError_" & Now.ToString("ddMMyyyy_HHmm") & ".txt"

        Try


            Dim T As DataTable = New DataTable
            Dim C As String = ""
            Dim trovato As Boolean = False
            Dim riga As Integer = 0

            C = "SELECT M.id,M.datautc,M.callsign,M.wac,"
            C &= "M.dxcc,M.codedxcc,M.waz,M.itu,M.wpx,M.id_pfx,D.changed"
            ' The LEFT JOIN keeps QSOs with no DXCC_CHANGED row; their changed column is then
            ' null, which NTV and the concatenation with "" turn into a comparable string.
            C &= " FROM mylog as M LEFT JOIN DXCC_CHANGED as D"
            C &= " ON D.IDQSO=M.ID WHERE"
            C &= " mycall=" & CTsql(VistaLogOM.MYCALL) & " AND"
            ' ParDatarange is appended raw after the logname condition, so it must start with a
            ' connector such as AND, or be empty.
            C &= " logname=" & CTsql(VistaLogOM.LOGNAME) & ParDatarange
            C &= " ORDER BY DATAUTC ASC"

            Dim M As ClassAward


            Dim RCK As OleDbDataReader = Nothing

            Dim Lista As New List(Of ClassDXCC.DXCC)

            If OpenReaderOnDataBase(C, RCK) = SqlState.ExecSqlOK Then

                M = New ClassAward

                T.Load(RCK)
                ' The first event passes the total row count with 0; each later event passes 0
                ' with the current 1-based row number.
                RaiseEvent UpdateLogChecking(T.Rows.Count, 0)
                For Each Row As DataRow In T.Rows
                    riga = riga + 1
                    RaiseEvent UpdateLogChecking(0, riga)
                    System.Windows.Forms.Application.DoEvents()

                    Lista.Clear()

                    Dim DXCC As New ClassDXCC.DXCC
                    trovato = False
                    Lista = ObjDxcc.GetDXCC_Info(Row("callsign"), Row("datautc"))

                    ' Rows already flagged "Y" never reach the dialog and fall to the final Else
                    ' branch, so the user is asked at most once per QSO.
                    If Lista.Count > 1 And NTV(Row("changed"), "") <> "Y" Then
                        ' controllare e correggere tutti i DXCC nell'array se esistono più prefissi

                        Dim FM As New FormResult
                        FM.LblHeader.Text = "Multi DXCC Results for > "
                        FM.LblHeader.Text &= Row("callsign") & " - "
                        FM.LblHeader.Text &= CDate(Row("datautc")).ToShortDateString

                        FM.LoadResult(Lista)
                        FM.ShowDialog()

                        ' Only the first pipe-separated field is compared with COUNTRY; if no
                        ' entry matches, trovato stays False and the row is left unchanged.
                        Dim risult() As String = FM.result.Split("|")

                        For Each DX As ClassDXCC.DXCC In Lista
                            System.Windows.Forms.Application.DoEvents()
                            If DX.COUNTRY = risult(0) Then
                                DXCC = DX
                                trovato = True
                                ' If flagging fails, the loop exits without logging, but trovato
                                ' is already True, so the update below still runs.
                                If UpdateDateTableMultiDxcc(Row("id")) = False Then
                                    Exit For
                                End If
                                WriteErrorLog("DXCC Changed - " & " CALL : " & Row("callsign") & " Date : " & Row("datautc"), nomefile)
                                Exit For
                            End If
                        Next
                        FM.Dispose()
                    ElseIf Lista.Count = 1 Then ' se il dxcc esiste

                        DXCC = Lista(0)
                        ' A single match with code 0 is logged as an error and never applied.
                        If DXCC.CODEDXCC = 0 Then
                            WriteErrorLog(GetResource("String7") & "  CALL : " & Row("callsign") & " Date : " & Row("datautc"), nomefile)
                        Else
                            trovato = True
                        End If

                        ' se è già stato cambiato salta
                    ElseIf Row("changed") & "" <> "Y" Then
                        WriteErrorLog(GetResource("String7") & "  CALL : " & Row("callsign") & " Date : " & Row("datautc"), nomefile)
                    Else
                        trovato = True
                    End If

                    ' A deleted entity only produces a warning; it does not block the update.
                    If DXCC.DELETED = "*" Then
                        WriteErrorLog(GetResource("String8") & "  CALL : " & Row("callsign") & " Date : " & Row("datautc"), nomefile)
                    End If

                    ' Writes only when a match was accepted, its code is positive and at least one
                    ' stored field differs; for example stored WAZ 14 against lookup 15 triggers
                    ' the update.
                    If trovato AndAlso (Row("dxcc") <> DXCC.COUNTRY Or Row("codedxcc") <> DXCC.CODEDXCC Or Row("wac") <> DXCC.CONT Or Row("waz") <> DXCC.CQ_ZONE Or Row("itu") <> DXCC.ITU_ZONE Or Row("wpx") <> DXCC.WPX Or Row("id_pfx") <> DXCC.ID_PREF) AndAlso DXCC.CODEDXCC > 0 Then ' e se viene trovato e se sono state cambiate le coordinate

                        C = "UPDATE mylog SET "
                        C &= "DXCC=" & CTsql(DXCC.COUNTRY) & ","
                        C &= "CODEDXCC=" & DXCC.CODEDXCC & ","
                        C &= "WAC=" & CTsql(DXCC.CONT) & ","
                        C &= "WAZ=" & DXCC.CQ_ZONE & ","
                        C &= "ITU=" & DXCC.ITU_ZONE & ","
                        C &= "WPX=" & CTsql(DXCC.WPX) & ","
                        C &= "ID_PFX=" & CTsql(DXCC.ID_PREF)
                        C &= " WHERE ID=" & Row("id") & ""
                        ExecSqlOnDBLog(C)
                    End If

                Next


            End If

            Lista = Nothing
            RCK = Nothing

        Catch ex As Exception
            WriteErrorLog(ex.Message, nomefile)
        Finally
            ' Runs whether or not an exception occurred, so the log database is closed on every
            ' path.
            CloseDBLog()
        End Try


        ' The message is shown only if the log file exists at this path.
        If System.IO.File.Exists(Application.StartupPath & "\FilesLog\" & nomefile) Then
            MsgBox(GetResource("StringErroriAdif") & vbCrLf & Application.StartupPath & "\FilesLog\" & nomefile, MsgBoxStyle.Information)
        End If

    End Sub


End Class
