' Brings an existing log database up to the current schema and repairs stored data in it, all by
' sending SQL text through ExecSqlOnDBLog. The UpLoad… methods create tables and add or resize
' columns one statement at a time. CorreggiAnomalie, AggiornaEqslTable and CorreggeDatiMancanti
' rewrite legacy codes, fill nulls with 'N' and keep the EQSL and AWDTABLE tables aligned
' one-to-one with mylog rows by ID. CheckNewStandardDigiMode and OpenReaderOnDataBase read the
' viste rows back, and AggiornaVersioneDB records a version string in the single-row VersioneDB
' table.
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.Net.Mail
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class ClassBBlogger
    ''' <summary>
    ''' Runs a fixed sequence of UPDATE statements against mylog and AWDTABLE that rename legacy
    ''' values to their current spelling. Application.DoEvents between statements lets the window
    ''' process pending messages while the batch runs. Each statement only matches rows still
    ''' holding the old value, so running the whole method again changes nothing already corrected.
    ''' </summary>
    Private Sub CorreggiAnomalie()
        Dim sqlCmd As String = ""
        ' Null prop becomes an empty string, so later code that compares or concatenates prop sees
        ' '' instead of DBNull.
        sqlCmd = "UPDATE mylog SET prop='' where prop is null"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        ' Every 'R' left in qsls is folded into 'Y'.
        sqlCmd = "UPDATE mylog Set qsls='Y' where qsls='R'"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        'correzione QSL non richieste
        sqlCmd = "UPDATE mylog SET qslr='N' where qslr='R'"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        ' An 'L' award flag is reset to 'N'; the same is done for aWAS below.
        sqlCmd = "UPDATE AWDTABLE SET aDXCC='N' where aDXCC='L'"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        sqlCmd = "UPDATE AWDTABLE SET aWAS='N' where aWAS='L'"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        ' Only the exact value TOR is handled here; the INSTR update further down catches any
        ' other mode containing AMTOR.
        sqlCmd = "UPDATE mylog SET modo='AMTORFEC' where modo='TOR'"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        ' Runs in the middle of the batch so AWDTABLE and EQSL gain their missing rows, with null
        ' flags set to 'N', before the remaining mylog fixes. It also runs after the 'L'-to-'N'
        ' updates above, so rows it inserts are not touched by them.
        CorreggeDatiMancanti()

        Application.DoEvents()
        sqlCmd = "UPDATE mylog SET was='[MA] MASSACHUSETTS' where was='[MA] MASSACHUSSETS'"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        ' The code is remapped only for contacts dated before the cutoff literal; later contacts
        ' keep 522.
        sqlCmd = "UPDATE mylog SET codedxcc=996 where codedxcc=522 and DATAUTC< #1/21/2018# "
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        ' This update and the "(DELETED)" update for the same value further down use complementary
        ' date tests (>= and <). A dated '[OT] OLBIA-TEMPIO' row therefore becomes either '[SS]
        ' SASSARI' or '[OT] OLBIA-TEMPIO (DELETED)'. A row with null DATAUTC matches neither and
        ' keeps its value.
        sqlCmd = "UPDATE mylog SET waip='[SS] SASSARI' where (waip='[OT] OLBIA-TEMPIO' and DATAUTC>= #1/1/2017#)"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        sqlCmd = "UPDATE mylog SET waip='[NU] NUORO' where (waip='[OG] OGLIASTRA' and DATAUTC>= #1/1/2017#)"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        sqlCmd = "UPDATE mylog SET waip='[SU] SUD SARDEGNA' where (waip='[VS] MEDIO CAMPIDANO' and DATAUTC>= #1/1/2017#)"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        ' Unlike the three province updates around it, this one has no date condition, so every
        ' CARBONIA-IGLESIAS row is renamed, whatever its date.
        sqlCmd = "UPDATE mylog SET waip='[SU] SUD SARDEGNA' where waip='[CI] CARBONIA-IGLESIAS'"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        ' Because the renames above already moved the newer rows away, this update only marks the
        ' rows older than the cutoff. The two statements have disjoint date conditions, so their
        ' order does not change the result.
        sqlCmd = "UPDATE mylog SET waip='[OT] OLBIA-TEMPIO (DELETED)' where (waip='[OT] OLBIA-TEMPIO' and DATAUTC< #1/1/2017#)"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        sqlCmd = "UPDATE mylog SET waip='[OG] OGLIASTRA (DELETED)' where (waip='[OG] OGLIASTRA' and DATAUTC< #1/1/2017#)"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        sqlCmd = "UPDATE mylog SET waip='[VS] MEDIO CAMPIDANO (DELETED)' where (waip='[VS] MEDIO CAMPIDANO' and DATAUTC<#1/1/2017#)"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        ' The country name is set from codedxcc alone, overwriting whatever dxcc text those rows
        ' held.
        sqlCmd = "UPDATE mylog SET dxcc='NORTH MACEDONIA (REPUBLIC OF)' where codedxcc=502"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        ' The country name contains an apostrophe, which would end a quoted literal inside the
        ' command text. It is therefore passed through CTsql instead of being written inline.
        sqlCmd = "UPDATE mylog SET dxcc=" & CTsql("COTE D'IVOIRE") & " where codedxcc=428"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        'Correzione tipi di modo non standard 
        'BPSK,BPSK31,BPSK63,BPSK125
        sqlCmd = "UPDATE mylog SET modo='PSK' where modo='BPSK'"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        sqlCmd = "UPDATE mylog SET modo='PSK31' where modo='BPSK31'"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        sqlCmd = "UPDATE mylog SET modo='PSK63' where modo='BPSK63'"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()
        sqlCmd = "UPDATE mylog SET modo='PSK125' where modo='BPSK125'"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        ' In the Jet SQL used here, INSTR returns the 1-based position of the substring, and any
        ' nonzero result counts as true. Any mode containing AMTOR anywhere, for example
        ' 'AMTORARQ', becomes 'AMTORFEC'.
        sqlCmd = "UPDATE mylog SET modo='AMTORFEC' where INSTR(modo,'AMTOR')"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        ' Only the bare value MFSK is mapped to MFSK16; longer values such as MFSK8 do not match.
        sqlCmd = "UPDATE mylog set modo='MFSK16' where MODO='MFSK'"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        'DIGI
        sqlCmd = "UPDATE mylog SET modo='PSK31' WHERE MODO='DIGI'"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        'G_TOR
        sqlCmd = "UPDATE mylog SET modo='GTOR' where modo='G_TOR'"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        'AURORA
        sqlCmd = "UPDATE mylog SET prop='AUR' where prop='AU'"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        sqlCmd = "UPDATE mylog SET modo='CLO' where modo='CLOVER'"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        sqlCmd = "UPDATE mylog SET modo='CONTESTI' where modo='CONTESTIA'"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        sqlCmd = "UPDATE mylog SET modo='PKT' where modo='PACKET'"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        'correzione modi THR
        sqlCmd = "UPDATE mylog SET modo='THRB' where INSTR(modo,'THR')"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

        '[AN] ANTWERPEN
        sqlCmd = "UPDATE mylog SET wabp='[AN] ANTWERPEN' where wabp='[AN] ANTWERP'"
        ExecSqlOnDBLog(sqlCmd)
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Fills EQSL status columns with 'N'. The first four columns treat both null and '' as unset.
    ''' The last four only replace null, so an empty string stays empty in those.
    ''' </summary>
    Public Sub AggiornaEqslTable()
        Dim CmdSql As String = ""
        CmdSql = "UPDATE EQSL SET eqsls='N' where (eqsls is null or eqsls='')"
        ExecSqlOnDBLog(CmdSql)
        CmdSql = "UPDATE EQSL SET eqslr='N' where (eqslr is null or eqslr='')"
        ExecSqlOnDBLog(CmdSql)
        CmdSql = "UPDATE EQSL SET lotwqsls='N' where (lotwqsls is null or lotwqsls='')"
        ExecSqlOnDBLog(CmdSql)
        CmdSql = "UPDATE EQSL SET lotwqslr='N' where (lotwqslr is null or lotwqslr='')"
        ExecSqlOnDBLog(CmdSql)
        CmdSql = "UPDATE EQSL SET hrdnet='N' where hrdnet is null"
        ExecSqlOnDBLog(CmdSql)
        CmdSql = "UPDATE EQSL SET enzolog='N' where enzolog is null"
        ExecSqlOnDBLog(CmdSql)

        CmdSql = "UPDATE EQSL SET clublog='N' where clublog is null"
        ExecSqlOnDBLog(CmdSql)

        CmdSql = "UPDATE EQSL SET ClubLogQSLr='N' where ClubLogQSLr is null"
        ExecSqlOnDBLog(CmdSql)

    End Sub
    ''' <summary>
    ''' Repairs EQSL and AWDTABLE so they stay consistent with mylog, which both refer to by ID
    ''' (EQSL.EID and awdtable.aidqso both match MYLOG.ID).
    ''' </summary>
    Public Sub CorreggeDatiMancanti()
        Dim sqlCmd As String = ""

        ' ISDATE rejects text that cannot be read as a date, and a value earlier than the cutoff
        ' literal is also treated as invalid. Both cases are set to NULL, while NULL itself is
        ' left alone. The same rule is applied to DATEQSLS below.
        sqlCmd = "UPDATE eqsl SET DATEQSLR=NULL WHERE ((NOT ISDATE(DATEQSLR)) AND (NOT DATEQSLR IS NULL)) OR (DATEQSLR < #1/1/1948#)"
        ExecSqlOnDBLog(sqlCmd)

        sqlCmd = "UPDATE eqsl SET DATEQSLS=NULL WHERE ((NOT ISDATE(DATEQSLS)) AND (NOT DATEQSLS IS NULL)) OR (DATEQSLS < #1/1/1948#)"
        ExecSqlOnDBLog(sqlCmd)

        'Rimuove eventuali incongruenze
        sqlCmd = "DELETE * FROM eqsl WHERE eid IN (SELECT EQSL.EID FROM EQSL LEFT JOIN MYLOG ON EQSL.EID=MYLOG.ID WHERE MYLOG.ID Is Null)"
        ExecSqlOnDBLog(sqlCmd)

        'Mancano alcuni nominativi si aggiorna la tabella eqsl
        sqlCmd = "INSERT INTO eqsl (eid) SELECT mylog.id FROM mylog LEFT JOIN eqsl ON EQSL.EID=MYLOG.ID WHERE eqsl.eid Is Null"
        BBL.ExecSqlOnDBLog(sqlCmd)

        ' Same gap-filling for AWDTABLE, keyed by aidqso. Only missing ids are inserted, so
        ' repeated runs do not create duplicates. Unlike EQSL, AWDTABLE has no orphan delete here.
        sqlCmd = "INSERT INTO awdtable (aidqso) SELECT mylog.id FROM mylog LEFT JOIN awdtable ON awdtable.aidqso=MYLOG.ID WHERE awdtable.aidqso Is Null"
        BBL.ExecSqlOnDBLog(sqlCmd)

        ' New rows from the INSERT above have null award flags; these three updates set adxcc,
        ' adci and adai to 'N'.
        sqlCmd = "UPDATE awdtable SET adxcc='N' where adxcc is null"
        BBL.ExecSqlOnDBLog(sqlCmd)
        sqlCmd = "UPDATE awdtable SET adci='N' where adci is null"
        BBL.ExecSqlOnDBLog(sqlCmd)
        sqlCmd = "UPDATE awdtable SET adai='N' where adai is null"
        BBL.ExecSqlOnDBLog(sqlCmd)

    End Sub
    ''' <summary>
    ''' Adds the viste columns one ALTER at a time, each sent as its own ExecSqlOnDBLog call.
    ''' </summary>
    Private Sub UpLoadTableVISTE()
        Dim sqlTable As String = ""
        sqlTable = "ALTER TABLE VISTE ADD COLUMN EQSLLOG Text(1) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE VISTE ADD COLUMN HRDLOG Text(1) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE VISTE ADD COLUMN ENZOLOG Text(1) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE VISTE ADD COLUMN CLUBLOG Text(1) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE viste ADD COLUMN EXPCOMMENT Text(100) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE viste ADD COLUMN EXPTYPE Text(25) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE viste ADD COLUMN FAVORITEBANDS Text(100) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE viste ADD COLUMN FAVORITEMODES Text(200) NULL;"
        ExecSqlOnDBLog(sqlTable)

        ' ADD COLUMN cannot change a column that already exists. This ALTER COLUMN gives
        ' favoritemodes the Text(200) size even where the column was created earlier with another
        ' size.
        sqlTable = "ALTER TABLE viste ALTER COLUMN favoritemodes Text(200);"
        ExecSqlOnDBLog(sqlTable)


        sqlTable = "ALTER TABLE viste ADD COLUMN COLUMNS Text(50) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE viste ADD COLUMN CUSTOMMODES Text(255) NULL;"
        ExecSqlOnDBLog(sqlTable)
    End Sub
    ''' <summary>
    ''' Adds mylog and packetcluster columns. It also drops CallListened1 and resizes the RST
    ''' columns to Text(10).
    ''' </summary>
    Private Sub UpLoadTableMylog()
        Dim sqlTable As String = String.Empty
        ' One Text(50) column is added per name in the ClassAward.CUSTOMERaward enum, so adding an
        ' enum member adds a column on the next run. Enum names go into the SQL verbatim and must
        ' be valid column identifiers. UploadTabellaAward adds the matching "a"-prefixed Text(1)
        ' flag to AWDTABLE.
        For Each mycustomer As String In [Enum].GetNames(GetType(ClassAward.CUSTOMERaward))
            Application.DoEvents()
            sqlTable = "ALTER TABLE mylog ADD COLUMN " & mycustomer & " Text(50) NULL;"
            ExecSqlOnDBLog(sqlTable)
        Next

        sqlTable = "ALTER TABLE packetcluster ADD COLUMN userlogin Text(25) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE packetcluster ADD COLUMN usrpassword Text(255) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE packetcluster ADD COLUMN nodetype Text(25) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE mylog DROP CallListened1;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE mylog ADD COLUMN CALLSIGN2 Text(15) NULL;"
        ExecSqlOnDBLog(sqlTable)

        ' PROP, QRB, FREQ, DATAUTCOFF and the columns that follow are declared without NULL,
        ' unlike the columns added above.
        sqlTable = "ALTER TABLE mylog ADD COLUMN PROP Text(25);"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE mylog ADD COLUMN QRB long;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE mylog ADD COLUMN FREQ Text(10);"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE mylog ADD COLUMN LOCATOR Text(10) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE mylog ADD COLUMN DATAUTCOFF datetime;"
        ExecSqlOnDBLog(sqlTable)

        ' ALTER COLUMN changes the type or size of an existing column; here RSTr and RSTs become
        ' Text(10).
        sqlTable = "ALTER TABLE mylog ALTER COLUMN RSTr Text(10);"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE mylog ALTER COLUMN RSTs Text(10);"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE mylog ADD COLUMN SATNAME Text(40);"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE mylog ADD COLUMN SATMODE Text(5);"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE mylog ADD COLUMN PWR Text(10);"
        ExecSqlOnDBLog(sqlTable)

    End Sub
    ''' <summary>
    ''' Adds the tabellauser columns that hold the user's station details and the account fields for
    ''' the external logging services, each as Text with a fixed length.
    ''' </summary>
    Private Sub UpLoadTableUser()
        Dim sqlTable As String = String.Empty
        sqlTable = "ALTER TABLE tabellauser ADD COLUMN zipcode Text(15) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE tabellauser ADD COLUMN eqsluser Text(100) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE tabellauser ADD COLUMN eqslpsw Text(100) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE tabellauser ADD COLUMN lotwuser Text(100) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE tabellauser ADD COLUMN lotwpsw Text(100) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE tabellauser ADD COLUMN radio Text(100) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE tabellauser ADD COLUMN antenna Text(100) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE tabellauser ADD COLUMN CodeHRDNet Text(20) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE tabellauser ADD COLUMN enzouser Text(50) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE tabellauser ADD COLUMN enzopsw Text(50) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE tabellauser ADD COLUMN clublogmail Text(50) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE tabellauser ADD COLUMN clublogpsw Text(50) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE tabellauser ADD COLUMN TQSLPW Text(50) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE tabellauser ADD COLUMN TQSLSTATION Text(100) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE tabellauser ADD COLUMN HAMQTHUSER Text(50) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE tabellauser ADD COLUMN HAMQTHPSW Text(100) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE tabellauser ADD COLUMN EQSLNickName Text(100) NULL;"
        ExecSqlOnDBLog(sqlTable)

    End Sub
    ''' <summary>
    ''' Adds qslbuffer columns and resizes RST_2X to Text(10).
    ''' </summary>
    Private Sub UpLoadTableQSLBuffer()
        Dim sqlTable As String = String.Empty
        sqlTable = "ALTER TABLE qslbuffer ADD COLUMN SWL Text(15) NULL;"
        ExecSqlOnDBLog(sqlTable)
        sqlTable = "ALTER TABLE qslbuffer ADD COLUMN sdirect datetime;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE qslbuffer ADD COLUMN QSLr Text(1) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE qslbuffer ADD COLUMN Logname Text(255) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE qslbuffer ALTER COLUMN RST_2X Text(10);"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE qslbuffer ADD COLUMN EQSLs Text(1);"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE qslbuffer ADD COLUMN LOTWs Text(1);"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE qslbuffer ADD COLUMN QTH Text(255);"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE qslbuffer ADD COLUMN OPERATOR Text(255);"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE qslbuffer ADD COLUMN COUNTRY Text(50) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE qslbuffer ADD COLUMN BURO Text(5) NULL;"
        ExecSqlOnDBLog(sqlTable)

        sqlTable = "ALTER TABLE qslbuffer ADD COLUMN LOCATOR Text(10) NULL;"
        ExecSqlOnDBLog(sqlTable)

    End Sub
    ''' <summary>
    ''' Creates AWDTABLE with a Counter (autonumber) primary key and aIDQSO, which links each row to
    ''' a mylog id. It then adds one Text(1) flag column per award. Inside the Try, an exception
    ''' from any call skips the remaining statements, and the empty Catch discards it.
    ''' </summary>
    Private Sub UploadTabellaAward()
        Try
            Dim sqlStrAward As String = String.Empty
            'crea la tabella
            sqlStrAward = "CREATE TABLE AWDTABLE (ID Counter PRIMARY KEY,aIDQSO long)"
            ExecSqlOnDBLog(sqlStrAward)

            sqlStrAward = "ALTER TABLE AWDTABLE ADD COLUMN aIOTA_REF Text(1) NULL;"
            ExecSqlOnDBLog(sqlStrAward)

            'modifica la tabella DXCC 
            sqlStrAward = "ALTER TABLE AWDTABLE ADD COLUMN aDXCC Text(1) NULL;"
            ExecSqlOnDBLog(sqlStrAward)

            'modifica la tabella CQDX 
            sqlStrAward = "ALTER TABLE AWDTABLE ADD COLUMN aCQDX Text(1) NULL;"
            ExecSqlOnDBLog(sqlStrAward)

            'modifica la tabella WPX 
            sqlStrAward = "ALTER TABLE AWDTABLE ADD COLUMN aWPX Text(1) NULL;"
            ExecSqlOnDBLog(sqlStrAward)

            'modifica la tabella WAC 
            sqlStrAward = "ALTER TABLE AWDTABLE ADD COLUMN aWAC Text(1) NULL;"
            ExecSqlOnDBLog(sqlStrAward)

            'modifica la tabella WAZ
            sqlStrAward = "ALTER TABLE AWDTABLE ADD COLUMN aWAZ Text(1) NULL;"
            ExecSqlOnDBLog(sqlStrAward)

            'modifica la tabella Large_sq
            sqlStrAward = "ALTER TABLE AWDTABLE ADD COLUMN aWAB_LARGE_SQ Text(1) NULL;"
            ExecSqlOnDBLog(sqlStrAward)

            'modifica la tabella Large ISLAND
            sqlStrAward = "ALTER TABLE AWDTABLE ADD COLUMN aWAB_ISLANDS Text(1) NULL;"
            ExecSqlOnDBLog(sqlStrAward)

            'modifica la tabella BOOK nr
            sqlStrAward = "ALTER TABLE AWDTABLE ADD COLUMN aWAB_BOOK_NR Text(1) NULL;"
            ExecSqlOnDBLog(sqlStrAward)

            'modifica la tabella WAB CHANNELISLAND 
            sqlStrAward = "ALTER TABLE AWDTABLE ADD COLUMN aWAB_CHANNEL_ISL Text(1) NULL;"
            ExecSqlOnDBLog(sqlStrAward)

            'modifica la tabella WAB overseas_bh
            sqlStrAward = "ALTER TABLE AWDTABLE ADD COLUMN aWAB_OVERSEAS_BH Text(1) NULL;"
            ExecSqlOnDBLog(sqlStrAward)

            'modifica la tabella WAB DX
            sqlStrAward = "ALTER TABLE AWDTABLE ADD COLUMN aWAB_DX Text(1) NULL;"
            ExecSqlOnDBLog(sqlStrAward)

            'modifica la tabella IARU AWARD ALL BANDS
            sqlStrAward = "ALTER TABLE AWDTABLE ADD COLUMN aIARU_R1_ALL_BANDS Text(1) NULL;"
            ExecSqlOnDBLog(sqlStrAward)

            'modifica la tabella IARU AWARD 28 MHZ
            sqlStrAward = "ALTER TABLE AWDTABLE ADD COLUMN aIARU_R1_28_MHZ Text(1) NULL;"
            ExecSqlOnDBLog(sqlStrAward)

            'modifica la tabella TPWAS
            sqlStrAward = "ALTER TABLE AWDTABLE ADD COLUMN aTPWAS Text(1) NULL;"
            ExecSqlOnDBLog(sqlStrAward)

            ' For an enum member named X this adds column aX. This matches the X column added to
            ' mylog by UpLoadTableMylog.
            For Each mycustomer As String In [Enum].GetNames(GetType(ClassAward.CUSTOMERaward))
                sqlStrAward = "ALTER TABLE AWDTABLE ADD COLUMN a" & mycustomer & " Text(1) NULL;"
                ExecSqlOnDBLog(sqlStrAward)
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Creates MYMANAGERS and adds its text columns. An exception stops the remaining statements
    ''' and is discarded.
    ''' </summary>
    Private Sub UpLoadTabellaManagers()
        Try
            Dim SqlTable As String = String.Empty
            'crea la tabella
            SqlTable = "CREATE TABLE MYMANAGERS (ID Counter PRIMARY KEY)"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE MYMANAGERS ADD COLUMN CALL Text(10) NULL;"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE MYMANAGERS ADD COLUMN MANAG Text(10) NULL;"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE MYMANAGERS ADD COLUMN ANNO Text(5) NULL;"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE MYMANAGERS ADD COLUMN INFO Text(50) NULL;"
            ExecSqlOnDBLog(SqlTable)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Creates EQSL, whose EID column holds the mylog id. CorreggeDatiMancanti deletes and inserts
    ''' rows by that link. The status columns added here are the ones AggiornaEqslTable later
    ''' defaults to 'N'.
    ''' </summary>
    Private Sub UpLoadTabellaEQSL()
        Try
            Dim SqlTable As String = String.Empty
            'crea la tabella
            SqlTable = "CREATE TABLE EQSL (IDc Counter PRIMARY KEY,EID long)"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE EQSL ADD COLUMN EQSLs Text(1) NULL;"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE EQSL ADD COLUMN EQSLr Text(1) NULL;"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE EQSL ADD COLUMN LOTWQSLs Text(1) NULL;"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE EQSL ADD COLUMN LOTWQSLr Text(1) NULL;"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE EQSL ADD COLUMN DateQSLs datetime NULL;"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE EQSL ADD COLUMN DateQSLr datetime NULL;"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE EQSL ADD COLUMN hrdnet Text(1) NULL;"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE EQSL ADD COLUMN enzolog Text(1) NULL;"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE EQSL ADD COLUMN clublog Text(1) NULL;"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE EQSL ADD COLUMN eqsllog Text(1) NULL;"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE EQSL ADD COLUMN clubLogQSLr Text(1) NULL;"
            ExecSqlOnDBLog(SqlTable)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Creates CFM_SWL, linked to a contact through IDqso, and adds its columns.
    ''' </summary>
    Private Sub UpLoadTabellaSWLContact()
        Try
            Dim SqlTable As String = String.Empty
            'crea la tabella
            SqlTable = "CREATE TABLE CFM_SWL (SWLID Counter PRIMARY KEY,IDqso long)"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE CFM_SWL ADD COLUMN SWL_CALLSIGN Text(20) NULL;"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE CFM_SWL ADD COLUMN DATECFM datetime NULL;"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE CFM_SWL ADD COLUMN CALLHEARD Text(20) NULL;"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE CFM_SWL ADD COLUMN DATEQSO datetime NULL;"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE CFM_SWL ADD COLUMN QSLs Text(1) NULL;"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE CFM_SWL ADD COLUMN COMMENT Text(255) NULL;"
            ExecSqlOnDBLog(SqlTable)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Creates DXCC_CHANGED, keyed by IDqso, with a single CHANGED flag.
    ''' </summary>
    Private Sub UpLoadTabellaDxccMulti()
        Try
            Dim SqlTable As String = String.Empty
            'crea la tabella
            SqlTable = "CREATE TABLE DXCC_CHANGED (ID Counter PRIMARY KEY,IDqso long)"
            ExecSqlOnDBLog(SqlTable)

            ' CHANGED is the only column in this file declared NOT NULL.
            SqlTable = "ALTER TABLE DXCC_CHANGED ADD COLUMN CHANGED Text(1) NOT NULL;"
            ExecSqlOnDBLog(SqlTable)

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Creates DXCC_VINTAGE, keyed by IDQSO, and adds its columns.
    ''' </summary>
    Private Sub UpLoadTabellaVintage()
        Try
            Dim sqltable As String = String.Empty
            sqltable = "CREATE TABLE DXCC_VINTAGE (ID Counter PRIMARY KEY,IDQSO long)"
            ExecSqlOnDBLog(sqltable)

            sqltable = "ALTER TABLE DXCC_VINTAGE ADD COLUMN CALLSIGN Text(15) NULL;"
            ExecSqlOnDBLog(sqltable)

            sqltable = "ALTER TABLE DXCC_VINTAGE ADD COLUMN BANDA Text(5) NULL;"
            ExecSqlOnDBLog(sqltable)

            sqltable = "ALTER TABLE DXCC_VINTAGE ADD COLUMN MODO Text(10) NULL;"
            ExecSqlOnDBLog(sqltable)

            sqltable = "ALTER TABLE DXCC_VINTAGE ADD COLUMN DATAUTC datetime NULL;"
            ExecSqlOnDBLog(sqltable)

            sqltable = "ALTER TABLE DXCC_VINTAGE ADD COLUMN COUNTRY Text(50) NULL;"
            ExecSqlOnDBLog(sqltable)

            sqltable = "ALTER TABLE DXCC_VINTAGE ADD COLUMN CFM Text(1) NULL;"
            ExecSqlOnDBLog(sqltable)

            sqltable = "ALTER TABLE DXCC_VINTAGE ADD COLUMN ACC Text(1) NULL;"
            ExecSqlOnDBLog(sqltable)

            sqltable = "ALTER TABLE DXCC_VINTAGE ADD COLUMN LOGNAME Text(100) NULL;"
            ExecSqlOnDBLog(sqltable)

            sqltable = "ALTER TABLE DXCC_VINTAGE ADD COLUMN MYCALL Text(10) NULL;"
            ExecSqlOnDBLog(sqltable)

            sqltable = "ALTER TABLE DXCC_VINTAGE ADD COLUMN PFX Text(10) NULL;"
            ExecSqlOnDBLog(sqltable)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Makes sure every viste row lists FT8 among its custom modes. It reads all rows through
    ''' OpenReaderOnDataBase and updates only those that lack FT8.
    ''' </summary>
    Private Sub CheckNewStandardDigiMode()
        Try
            Dim MyReader As OleDbDataReader = Nothing
            Dim sql As String = "SELECT id, custommodes from viste"
            Dim customodes As String = ""
            If OpenReaderOnDataBase(sql, MyReader) = SqlState.ExecSqlOK Then
                If MyReader.HasRows Then
                    Do While MyReader.Read()
                        ' The column value is passed through NTV with "" as the second argument
                        ' before CStr, so a row whose CUSTOMMODES is DBNull gives the empty
                        ' string.
                        customodes = CStr(NTV(MyReader("CUSTOMMODES"), ""))
                        ' InStr returns 0 only when the text is absent. For example, "PSK31;"
                        ' becomes "PSK31;FT8;" and "" becomes "FT8;", while a value already
                        ' containing FT8 is left as it is.
                        If InStr(customodes, "FT8") = 0 Then
                            customodes += "FT8;"
                            ' The new text and the row ID are passed as ? parameters, so the mode
                            ' list is never spliced into the SQL string.
                            ExecSqlParametri("UPDATE viste SET custommodes=? WHERE id=?", customodes, MyReader("ID"))
                        End If
                    Loop
                End If
                ' The reader is closed only on the success path, inside the ExecSqlOK branch.
                MyReader.Close()
            End If
            MyReader = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Creates VersioneDB with an autonumber key and a Versione column declared as Text(1).
    ''' </summary>
    Private Sub UpLoadTabellaVersioneDB()
        Try
            Dim SqlTable As String = String.Empty
            'crea la tabella
            SqlTable = "CREATE TABLE VersioneDB (ID Counter PRIMARY KEY)"
            ExecSqlOnDBLog(SqlTable)

            SqlTable = "ALTER TABLE VersioneDB ADD COLUMN Versione Text(1);"
            ExecSqlOnDBLog(SqlTable)

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Empties VersioneDB and inserts one row holding v, so after a successful run the table holds
    ''' exactly that value.
    ''' </summary>
    Private Sub AggiornaVersioneDB(v As String)
        Try
            Dim SqlTable As String = String.Empty
            SqlTable = "DELETE FROM VersioneDB WHERE 1=1"
            ExecSqlOnDBLog(SqlTable)
            ' Single quotes in v are doubled before formatting, so v = "O'K" produces VALUES
            ' ('O''K'). The first DELETE runs before this INSERT; if the INSERT fails, the table
            ' is left empty.
            SqlTable = String.Format("INSERT INTO VersioneDB (Versione) VALUES ('{0}')", Replace(v, "'", "''"))
            ExecSqlOnDBLog(SqlTable)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Creates PREFERRED with an autonumber key and a CALLSIGN column.
    ''' </summary>
    Private Sub UpLoadTabellaPreferred()
        Try
            Dim sqlTabella As String = String.Empty
            'crea la tabella
            sqlTabella = "CREATE TABLE PREFERRED (ID Counter PRIMARY KEY)"
            ExecSqlOnDBLog(sqlTabella)

            sqlTabella = "ALTER TABLE PREFERRED ADD COLUMN CALLSIGN Text(15) NULL;"
            ExecSqlOnDBLog(sqlTabella)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs ParSql on the ObjConDBLog connection and hands back an open reader through ParReader,
    ''' with ExecSqlOK as the result. If the connection cannot be opened or the query throws, it
    ''' returns ExecSqlError and leaves ParReader unassigned.
    ''' </summary>
    Public Function OpenReaderOnDataBase(ByVal ParSql As String, ByRef ParReader As OleDbDataReader) As SqlState

        Dim FuncState As SqlState = SqlState.ExecSqlOK

        Try
            ' The Using disposes only the command, and the reader outlives this block. The caller
            ' must close the reader, as CheckNewStandardDigiMode does.
            Using cmd As New OleDbCommand(ParSql, ObjConDBLog)
                ' The command is built before OpenConnToDBLog is called. The reader is only
                ' requested once that call reports success.
                If OpenConnToDBLog() = SqlState.ExecSqlOK Then
                    ParReader = cmd.ExecuteReader
                Else
                    FuncState = SqlState.ExecSqlError
                End If
            End Using
        Catch ex As Exception
            FuncState = SqlState.ExecSqlError
        End Try
        Return FuncState
    End Function

End Class
