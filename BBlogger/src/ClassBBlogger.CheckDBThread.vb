Imports BBlogger.ClassBBlogger.OMBand
Imports System.Data.OleDb

Partial Public Class ClassBBlogger
    'Datbase thread principale
    'Percorso principale db
#Region "Check per la duplicazione dei dati sul database"

    ''' <summary>
    ''' Runs the whole pass on one connection. Anomalies are fixed first and the EQSL defaults come
    ''' after, so the eqsl rows this pass inserts also get their 'N' defaults.
    ''' </summary>
    Public Sub CheckDBThreadExec()
        ' F is only a waiting window. It stays on top while the queries run and is disposed at the
        ' end.
        Dim F As New FormWaiting
        F.Show()
        F.SetLabel("Check DB")
        F.TopMost = True
        ObjConDBLogThread = New OleDbConnection
        ' Engine Type=5 asks Jet for the Jet 4.0 file format. The connection is not opened here;
        ' the first query opens it.
        ObjConDBLogThread.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password=DB_PASSWORD;"
        ObjConDBLogThread.ConnectionString &= "Data Source=" & dbMainPath & ";"
        ObjConDBLogThread.ConnectionString &= "Jet OLEDB:Engine Type=5;"
        'Effettuo i controlli di coerenza dell'archivio
        CorreggiAnomalieThread()
        AggiornaEqslTableThread()
        ' The connection is closed only if a query left it open. The field keeps the object for
        ' later calls.
        If ObjConDBLogThread.State = ConnectionState.Open Then
            ObjConDBLogThread.Close()
        End If
        F.Close()
        F.Dispose()
    End Sub

    ''' <summary>
    ''' Every error is returned as ExecSqlError and never thrown, so the pass goes on to the next
    ''' statement after one fails.
    ''' </summary>
    Public Function ExecSqlOnDBLogThreadExec(ParSql As String) As SqlState
        Dim Riuscito As SqlState = SqlState.ExecSqlOK
        Try
            If OpenConnToDBLogThread() = SqlState.ExecSqlOK Then
                Using cmd As New OleDbCommand(ParSql, ObjConDBLogThread)
                    cmd.ExecuteNonQuery()
                End Using
            Else
                Riuscito = SqlState.ExecSqlError
            End If
            ' DoEvents lets the waiting window repaint between statements. The sleep adds 10 ms to
            ' each one, so the 47 statements of a pass cost at least 0.47 s.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Catch ex As Exception
            Riuscito = SqlState.ExecSqlError
        End Try
        Return Riuscito
    End Function

    Public Function OpenConnToDBLogThread() As SqlState
        Dim Riuscito As SqlState = SqlState.ExecSqlOK
        Try
            ' The connection is opened only when Closed; in any other state it is used as it is.
            If ObjConDBLogThread.State = ConnectionState.Closed Then
                ObjConDBLogThread.Open()
            End If

        Catch ex As Exception
            ' End stops the whole application when the database cannot be opened, so this function
            ' returns only ExecSqlOK.
            Riuscito = SqlState.ExecSqlError
            End
        End Try
        Return Riuscito
    End Function
    ''' <summary>
    ''' Each statement either matches only values it rewrites away or rewrites a value to itself.
    ''' Running the pass on every start therefore leaves already corrected rows unchanged.
    ''' </summary>
    Private Sub CorreggiAnomalieThread()
        'Alcune volte vengono memorizzate delle occorrenze come NUll. Per tali record effettuo una sostituzione
        Dim StrSql As String = ""
        'Faccio in modo che la proprietà non sia mai null
        StrSql = "UPDATE mylog SET prop='' where prop is null"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Se per caso c'è qualche client che ha qsls=  R lo rimetto a Y
        StrSql = "UPDATE mylog Set qsls='Y' where qsls='R'"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Se per caso c'è qualche client che ha qslr=  R lo rimetto a N
        StrSql = "UPDATE mylog SET qslr='N' where qslr='R'"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Se per caso c'è qualche client che ha aDXCC=L lo riporto a N
        StrSql = "UPDATE AWDTABLE SET aDXCC='N' where aDXCC='L'"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Se per caso c'è qualche client che ha aWAS=L lo riporto a N
        StrSql = "UPDATE AWDTABLE SET aWAS='N' where aWAS='L'"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Se per caso qualche volta è stata salvata una riga con modo=TOR la converto in AMTORFEC
        StrSql = "UPDATE mylog SET modo='AMTORFEC' where modo='TOR'"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Ripristino i dati mancanti
        CorreggeDatiMancantiThread()
        'Correggo il MA con lo stesso errore di sintassi in was
        StrSql = "UPDATE mylog SET was='[MA] MASSACHUSETTS' where was='[MA] MASSACHUSSETS'"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Correggo il codice dxcc 522 per i QSO precedenti al 21/1/2018
        StrSql = "UPDATE mylog SET codedxcc=996 where codedxcc=522 and DATAUTC< #1/21/2018# "
        ' The date condition limits the code change to older contacts; later ones keep 522.
        ExecSqlOnDBLogThreadExec(StrSql)

        'Correggo Nuova provincia di Sassari al posto di Olbia-Tempio
        StrSql = "UPDATE mylog SET waip='[SS] SASSARI' where (waip='[OT] OLBIA-TEMPIO' and DATAUTC>= #1/1/2017#)"
        ' The renames for contacts on or after the cutoff and the '(DELETED)' markings for earlier
        ' ones use disjoint date ranges, so their order does not matter. Once a row carries the
        ' suffix, it no longer matches.
        ExecSqlOnDBLogThreadExec(StrSql)
        'Correggo Nuova provincia di Nuoro al posto di Ogliastra
        StrSql = "UPDATE mylog SET waip='[NU] NUORO' where (waip='[OG] OGLIASTRA' and DATAUTC>= #1/1/2017#)"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Correggo Nuova provincia di Sud Sardegna al posto di Medio Campidano
        StrSql = "UPDATE mylog SET waip='[SU] SUD SARDEGNA' where (waip='[VS] MEDIO CAMPIDANO' and DATAUTC>= #1/1/2017#)"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Da quando è stata introdotta Sud Sardegna al posto di Carbonia-Iglesias
        StrSql = "UPDATE mylog SET waip='[SU] SUD SARDEGNA' where waip='[CI] CARBONIA-IGLESIAS'"
        ' Unlike the other three provinces, this one is replaced whatever the contact date.
        ExecSqlOnDBLogThreadExec(StrSql)
        'cancello le province soppresse e sostituite con le nuove
        StrSql = "UPDATE mylog SET waip='[OT] OLBIA-TEMPIO (DELETED)' where (waip='[OT] OLBIA-TEMPIO' and DATAUTC< #1/1/2017#)"
        ExecSqlOnDBLogThreadExec(StrSql)
        StrSql = "UPDATE mylog SET waip='[OG] OGLIASTRA (DELETED)' where (waip='[OG] OGLIASTRA' and DATAUTC< #1/1/2017#)"
        ExecSqlOnDBLogThreadExec(StrSql)
        StrSql = "UPDATE mylog SET waip='[VS] MEDIO CAMPIDANO (DELETED)' where (waip='[VS] MEDIO CAMPIDANO' and DATAUTC<#1/1/2017#)"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Sistemo la dizione Republic of North Macedonia errata nel db
        StrSql = "UPDATE mylog SET dxcc='NORTH MACEDONIA (REPUBLIC OF)' where codedxcc=502"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Sistemo la dizione Cot d'Ivoire errata nel db
        StrSql = "UPDATE mylog SET dxcc=" & CTsql("COTE D'IVOIRE") & " where codedxcc=428"
        ' The name contains a single quote, which would close a plain SQL literal. That is why
        ' this value goes through CTsql instead of being written inline.
        ExecSqlOnDBLogThreadExec(StrSql)

        'Sistemo diversa codifica per PSK31 e BPSK31
        StrSql = "UPDATE mylog SET modo='PSK' where modo='BPSK'"
        ' These are exact matches, so 'BPSK' does not touch 'BPSK31'; each variant needs its own
        ' statement.
        ExecSqlOnDBLogThreadExec(StrSql)
        StrSql = "UPDATE mylog SET modo='PSK31' where modo='BPSK31'"
        ExecSqlOnDBLogThreadExec(StrSql)
        StrSql = "UPDATE mylog SET modo='PSK63' where modo='BPSK63'"
        ExecSqlOnDBLogThreadExec(StrSql)
        StrSql = "UPDATE mylog SET modo='PSK125' where modo='BPSK125'"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Rimuovo i sottomodi dalle connessioni in AMTORFEC, AMTORFEC(E) E AMTORFEC(I)
        StrSql = "UPDATE mylog SET modo='AMTORFEC' where INSTR(modo,'AMTOR')"
        ' INSTR is non-zero for any mode containing AMTOR, which includes AMTORFEC itself.
        ExecSqlOnDBLogThreadExec(StrSql)
        'Eliminiamo MFSK senza numero
        StrSql = "UPDATE mylog set modo='MFSK16' where MODO='MFSK'"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Sstituisco tutte le digi con PSK31
        StrSql = "UPDATE mylog SET modo='PSK31' WHERE MODO='DIGI'"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Sistemo Diversa codifica GTOR
        StrSql = "UPDATE mylog SET modo='GTOR' where modo='G_TOR'"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Sistemo Diversa codifica per Aurora
        'Cambiato codice da AU a AUR Giugno 2016
        StrSql = "UPDATE mylog SET prop='AUR' where prop='AU'"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Sistemo Diversa codifac per Clover
        StrSql = "UPDATE mylog SET modo='CLO' where modo='CLOVER'"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Sistemo Diversa codifac per Contestia
        StrSql = "UPDATE mylog SET modo='CONTESTI' where modo='CONTESTIA'"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Sistemo Diversa codifac per Packet
        StrSql = "UPDATE mylog SET modo='PKT' where modo='PACKET'"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Sisteml tutti i modi Throbs in unico modo
        StrSql = "UPDATE mylog SET modo='THRB' where INSTR(modo,'THR')"
        ' This matches THR anywhere in the mode. THOR does not contain THR, so it is left alone.
        ExecSqlOnDBLogThreadExec(StrSql)
        'Sistemo l'Antwerp in modo corretto
        StrSql = "UPDATE mylog SET wabp='[AN] ANTWERPEN' where wabp='[AN] ANTWERP'"
        ExecSqlOnDBLogThreadExec(StrSql)
    End Sub
    ''' <summary>
    ''' For the four sent/received flags, both null and empty count as missing. The other four flags
    ''' are filled only when null; an empty string stays.
    ''' </summary>
    Public Sub AggiornaEqslTableThread()
        'Aggiorno la tabella EQSL per inserire i valori di default
        Dim StrSql As String = ""
        StrSql = "UPDATE EQSL SET eqsls='N' where (eqsls is null or eqsls='')"
        ExecSqlOnDBLogThreadExec(StrSql)
        StrSql = "UPDATE EQSL SET eqslr='N' where (eqslr is null or eqslr='')"
        ExecSqlOnDBLogThreadExec(StrSql)
        StrSql = "UPDATE EQSL SET lotwqsls='N' where (lotwqsls is null or lotwqsls='')"
        ExecSqlOnDBLogThreadExec(StrSql)
        StrSql = "UPDATE EQSL SET lotwqslr='N' where (lotwqslr is null or lotwqslr='')"
        ExecSqlOnDBLogThreadExec(StrSql)
        StrSql = "UPDATE EQSL SET hrdnet='N' where hrdnet is null"
        ExecSqlOnDBLogThreadExec(StrSql)
        StrSql = "UPDATE EQSL SET enzolog='N' where enzolog is null"
        ExecSqlOnDBLogThreadExec(StrSql)
        StrSql = "UPDATE EQSL SET clublog='N' where clublog is null"
        ExecSqlOnDBLogThreadExec(StrSql)
        StrSql = "UPDATE EQSL SET ClubLogQSLr='N' where ClubLogQSLr is null"
        ExecSqlOnDBLogThreadExec(StrSql)
    End Sub
    ''' <summary>
    ''' Orphan eqsl rows are deleted before missing ones are inserted. Both inserts use a LEFT JOIN
    ''' on the id, so a repeated run adds no duplicates. The new rows carry only the id and get
    ''' their flags from the later UPDATE statements.
    ''' </summary>
    Public Sub CorreggeDatiMancantiThread()
        Dim StrSql As String = ""
        'Correggo le date di ricezione non valide in EQSL
        StrSql = "UPDATE eqsl SET DATEQSLR=NULL WHERE ((NOT ISDATE(DATEQSLR)) AND (NOT DATEQSLR IS NULL)) OR (DATEQSLR < #1/1/1948#)"
        ExecSqlOnDBLogThreadExec(StrSql)

        'Correggo le date di invio non valide in EQSL
        StrSql = "UPDATE eqsl SET DATEQSLS=NULL WHERE ((NOT ISDATE(DATEQSLS)) AND (NOT DATEQSLS IS NULL)) OR (DATEQSLS < #1/1/1948#)"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Elimino i riferimenti in eqsl senza corrispondenza in MyLog
        StrSql = "DELETE * FROM eqsl WHERE eid IN (SELECT EQSL.EID FROM EQSL LEFT JOIN MYLOG ON EQSL.EID=MYLOG.ID WHERE MYLOG.ID Is Null)"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Aggiungi il riferimento euquivalente in eqsl a quello presente in MyLog
        StrSql = "INSERT INTO eqsl (eid) SELECT mylog.id FROM mylog LEFT JOIN eqsl ON EQSL.EID=MYLOG.ID WHERE eqsl.eid Is Null"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Aggiungi il riferimento awdtable (idqso) a quello presente in MyLog
        StrSql = "INSERT INTO awdtable (aidqso) SELECT mylog.id FROM mylog LEFT JOIN awdtable ON awdtable.aidqso=MYLOG.ID WHERE awdtable.aidqso Is Null"
        ExecSqlOnDBLogThreadExec(StrSql)
        'Se i valori in awdtable sono vuoti li riempio con N
        StrSql = "UPDATE awdtable SET adxcc='N' where adxcc is null"
        ExecSqlOnDBLogThreadExec(StrSql)
        StrSql = "UPDATE awdtable SET adci='N' where adci is null"
        ExecSqlOnDBLogThreadExec(StrSql)
        StrSql = "UPDATE awdtable SET adai='N' where adai is null"
        ExecSqlOnDBLogThreadExec(StrSql)

    End Sub
#End Region


End Class
