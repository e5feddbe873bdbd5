' Part of ClassBBlogger that holds public settings, connections and events, and imports contacts
' from an external Jet database whose path is read from the DM780Path key in the MainConfiguration
' section of the ini file. GetDB_HRD reports which of two known table layouts that database
' contains, matching ReadFromDM780_OLD to TBL_LOGBOOK and ReadFromDM780_NEW to
' TABLE_HRD_CONTACTS_V01. Each reader replaces ObjConDM780 with a fresh connection and loads the
' selected rows into a DataTable. For each row it looks up the DXCC entity through ObjDxcc, fills
' a QSOLOG and writes it with WriteNewQsoFromAdif, returning how many writes succeeded. ObjDxcc
' must be assigned before a reader runs, and errors are swallowed rather than raised to the
' caller.
Imports System.Data.OleDb
Imports System.Globalization
Imports ADIF
Imports BBlogger.MODULO
Imports MimeKit

Partial Public Class ClassBBlogger
    Protected procCheckDB As System.Diagnostics.Process
    Private ObjConDBLog As OleDbConnection
    Private ObjConDBLogThread As OleDbConnection
    Private ObjConManager As OleDbConnection
    ''' <summary>
    ''' Shared by GetDB_HRD and both readers: each disposes the previous instance, then creates and
    ''' opens a new one, and leaves it open on return.
    ''' </summary>
    Private ObjConDM780 As OleDbConnection


    Public Event UpdateInfo As UpdateInfoEventHandler

    Public Event UpdateLogChecking As UpdateLogCheckingEventHandler

    Public Event ReloadMyLog As ReloadMyLogEventHandler


    Public MyLanguage As Lingua
    Public MyFont As Font


    Public OptCallbook As TipoCallbook
    Public OfficeDocuments As Boolean
    Public OpenOfficeDocuments As Boolean
    Public OptDocuments As DOCUMENTI
    Public OptEditQsoF4 As Boolean ' edit qso in modalita 

    Public Event ProcessAdifImport As ProcessAdifImportEventHandler
    Public Event AdifNotImported As AdifNotImportedEventHandler
    Public Event AdifImported As AdifImportedEventHandler


    Public usaCATic7300 As Boolean
    Public usaCATic7000 As Boolean
    Public usaCATic7100 As Boolean
    Public usaCATic706 As Boolean
    Public usaCATmulti As Boolean
    Public noQslSomeCBM As Boolean

    Public usaMarkerLotw As Boolean

    Public QslsDefault As String

    Public ListUSA As Hashtable
    Public CALLBOOK_IK1MTT As OleDb.OleDbConnection
    Public CALLBOOK_RADAMATO As OleDbConnection


    Public ObjDxcc As ClassDXCC

    ''' <summary>
    ''' Joins the assembly version and the assembly trademark text with a single space between them.
    ''' </summary>
    Public Function TornaVersione() As String
        TornaVersione = My.Application.Info.Version.ToString & " " & My.Application.Info.Trademark.ToString
    End Function


    ''' <summary>
    ''' Returns "TBL_LOGBOOK" or "TABLE_HRD_CONTACTS_V01" when that table exists in the configured
    ''' database. It returns an empty string when neither is found or when opening or reading the
    ''' schema throws, because the Catch is empty.
    ''' </summary>
    Public Function GetDB_HRD() As String
        Dim TabHrd As String = ""
        Try
            If ObjConDM780 IsNot Nothing Then
                ObjConDM780.Dispose()
            End If
            ObjConDM780 = New OleDb.OleDbConnection
            Dim DM780MainPath As String = LeggeFileIniBBLogger("MainConfiguration", "DM780Path")
            ' Jet 4.0 provider with Engine Type 5; the data source is exactly the ini value, so an
            ' empty or wrong path makes Open throw and the function returns "".
            ObjConDM780.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password=;"
            ObjConDM780.ConnectionString &= "Data Source=" & DM780MainPath & ";Jet OLEDB:Engine Type=5;"
            ObjConDM780.Open()
            If ObjConDM780.State = ConnectionState.Open Then

                Dim DT As DataTable

                ' Four unset restriction values mean GetSchema applies no filter, so every table
                ' in the database, including system tables, is listed.
                Dim restrictions(3) As String
                DT = ObjConDM780.GetSchema("Tables", restrictions)
                For Each row As DataRow In DT.Rows
                    For Each col As DataColumn In DT.Columns
                        If col.ColumnName.ToUpper = "TABLE_NAME" Then
                            ' Exit For only leaves the column loop, so scanning continues over
                            ' later rows; if both tables exist, whichever row comes last in the
                            ' schema result decides the return value.
                            If row(col) = "TBL_LOGBOOK" Then
                                TabHrd = "TBL_LOGBOOK"
                                Exit For
                            End If
                            If row(col) = "TABLE_HRD_CONTACTS_V01" Then
                                TabHrd = "TABLE_HRD_CONTACTS_V01"
                                Exit For
                            End If

                        End If
                    Next
                Next
            End If
        Catch ex As Exception

        End Try
        Return TabHrd
    End Function



    ''' <summary>
    ''' Imports from TBL_LOGBOOK and returns the number of contacts written. Each row is handled in
    ''' its own Try, so one bad row is skipped without stopping the loop, and a failure before the
    ''' loop returns 0.
    ''' </summary>
    Public Function ReadFromDM780_OLD(ByVal ParDate As String, ByVal ParLog As VISTALOG) As Integer
        ReadFromDM780_OLD = 0
        Dim frmWait As New FormWaiting

        Try
            If ObjConDM780 IsNot Nothing Then
                ObjConDM780.Dispose()
            End If
            ObjConDM780 = New OleDb.OleDbConnection
            Dim DM780MainPath As String = LeggeFileIniBBLogger("MainConfiguration", "DM780Path")

            ObjConDM780.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password=;"
            ObjConDM780.ConnectionString &= "Data Source=" & DM780MainPath & ";Jet OLEDB:Engine Type=5;"
            ObjConDM780.Open()
            If ObjConDM780.State = ConnectionState.Open Then

                Dim QSO_RECORD As OleDbDataReader = Nothing

                Dim SQLComm As String = ""
                Dim AdifQso, AdifRec As QSOLOG
                Dim adifDxccRec As ClassDXCC.DXCC
                Dim listaDxcc As New List(Of ClassDXCC.DXCC)
                'tutti i record
                SQLComm += "select station,starttime,remark,reportrecv,"
                SQLComm += "reportsent,bandmhz,mode,locator,dxcc,"
                SQLComm += "iota,qslrecv,qslsent,eqslrecv,eqslsent,"
                SQLComm += "qslvia,name,address,qth from TBL_LOGBOOK"
                ' ParDate is appended verbatim after the table name, so it must be empty (all
                ' rows) or start with a space, e.g. " where starttime > #...#".
                SQLComm &= ParDate

                Dim DT As New DataTable
                Using COMM As New OleDb.OleDbCommand(SQLComm, ObjConDM780)
                    QSO_RECORD = COMM.ExecuteReader
                End Using
                ' When the query returns no rows, the reader is closed here and the count stays 0;
                ' otherwise DT.Load consumes it.
                If QSO_RECORD.HasRows = True Then
                    DT.Load(QSO_RECORD)
                    frmWait.Show()
                    frmWait.PB1.Style = ProgressBarStyle.Marquee

                    For Each dr As DataRow In DT.Rows
                        ' Keeps the marquee waiting form painting while a long import runs on the
                        ' UI thread.
                        Application.DoEvents()

                        ' Resets the shared AdifRec for each row so no field carries over from the
                        ' previous contact.
                        ClearQSO(AdifRec, ParLog)
                        listaDxcc.Clear()
                        adifDxccRec = Nothing

                        Try
                            AdifRec.CALLSIGN = NTV(dr.Item("station"), "")
                            ' Rows whose starttime is not a valid date are skipped without any
                            ' lookup or write.
                            If IsDate(dr.Item("starttime")) = True Then
                                AdifRec.DATAUTC_ON = dr.Item("starttime")


                                'qui leggi dxcc

                                listaDxcc = ObjDxcc.GetDXCC_Info(AdifRec.CALLSIGN, AdifRec.DATAUTC_ON)
                                ' Only the first entity returned for the call and date is used;
                                ' with no match, adifDxccRec stays unset.
                                If listaDxcc.Count > 0 Then
                                    adifDxccRec = listaDxcc.Item(0)
                                End If


                                ' Rows with no usable DXCC result are not imported; an unset
                                ' record either fails this test or throws into the per-row Catch.
                                If adifDxccRec.CODEDXCC > 0 Then
                                    AdifRec.CALLSIGN2 = String.Empty
                                    ' The source has only a start time, so the end time is one
                                    ' minute later, e.g. 14:30 becomes 14:31.
                                    AdifRec.DATAUTC_OFF = AdifRec.DATAUTC_ON.AddMinutes(1)
                                    AdifRec.MODO = TraslateModeImport(NTV(dr.Item("mode"), ""))
                                    AdifRec.BANDA = NTV(dr.Item("bandmhz"), "")

                                    ' QTH and address are joined with a space and trimmed, so qth
                                    ' "Rome" with a null address becomes "Rome", not "Rome ".
                                    AdifRec.QTH = CStr(NTV(dr.Item("qth"), "") & " " & NTV(dr.Item("address"), "")).Trim

                                    AdifRec.NAMEOM = NTV(dr.Item("name"), "")
                                    AdifRec.QSLs = NTV(dr.Item("qslsent"), "N")
                                    AdifRec.QSLr = NTV(dr.Item("qslrecv"), "N")
                                    ' Null reports fall back to 59, the default passed to NTV.
                                    AdifRec.RSTr = NTV(dr.Item("reportrecv"), 59)
                                    AdifRec.RSTs = NTV(dr.Item("reportsent"), 59)
                                    AdifRec.QSL_MANAGER = NTV(dr.Item("qslvia"), "")
                                    AdifRec.TIPO_LOG = VistaLogOM.TIPOLOG
                                    AdifRec.PROPAGAZIONE = ""
                                    AdifRec.COMMENT = NTV(dr.Item("remark"), "")
                                    AdifRec.IOTA_GROUP = String.Empty
                                    AdifRec.IOTA_REF = NTV(dr.Item("iota"), "")
                                    AdifRec.ISLAND_ID = String.Empty
                                    ' An empty locator column falls back to the locator stored
                                    ' with the DXCC entity.
                                    AdifRec.LOCATOR = NTV(dr.Item("locator"), adifDxccRec.LOCATOR)
                                    AdifRec.eQslr = String.Empty
                                    AdifRec.eQsls = String.Empty
                                    AdifRec.LotwQslr = String.Empty
                                    AdifRec.LotwQsls = String.Empty
                                    AdifRec.QRB = 0
                                    ' The frequency is not read from the row; it is derived from
                                    ' band and mode by BandToFrequency, divided by 1000 and
                                    ' formatted.
                                    AdifRec.FREQ = FrequencyToString(BandToFrequency(AdifRec.BANDA, AdifRec.MODO) / 1000)
                                    AdifRec.SATNAME = String.Empty
                                    AdifRec.SATMODE = String.Empty

                                    AdifRec.DXCC = adifDxccRec.COUNTRY
                                    AdifRec.WAC = adifDxccRec.CONT
                                    AdifRec.WAZ = adifDxccRec.CQ_ZONE
                                    AdifRec.ITU = adifDxccRec.ITU_ZONE
                                    AdifRec.WPX = adifDxccRec.WPX
                                    AdifRec.EURA = ""
                                    AdifRec.CODEDXCC = adifDxccRec.CODEDXCC
                                    AdifRec.ID_PFX = adifDxccRec.ID_PREF

                                    ' An IOTA reference on the DXCC entity replaces the one read
                                    ' from the row and also supplies the group description.
                                    If adifDxccRec.IOTA <> "" Then
                                        AdifRec.IOTA_REF = adifDxccRec.IOTA
                                        AdifRec.IOTA_GROUP = adifDxccRec.IOTA_DESCR
                                    End If

                                    ' Distance is computed only from a locator of at least 4
                                    ' characters, e.g. "JN61"; a shorter value leaves QRB at 0.
                                    If AdifRec.LOCATOR.Length >= 4 Then
                                        Dim TempDistAzLp As ClassGeo.DIST_AZIMUTH = LocatorToBearingShort(AdifRec.LOCATOR, "")
                                        AdifRec.QRB = TempDistAzLp.Dist
                                        TempDistAzLp = Nothing
                                    End If
                                    ' A contact with no operator takes the call of the target log.
                                    If String.IsNullOrWhiteSpace(AdifRec.Operatore) Then AdifRec.Operatore = ParLog.MYCALL

                                    ' Only writes that report ExecSqlOK are counted, so rows the
                                    ' writer rejects still cost a lookup but do not raise the
                                    ' total.
                                    If WriteNewQsoFromAdif(AdifRec, False, False, False) = SqlState.ExecSqlOK Then
                                        ReadFromDM780_OLD += 1
                                    End If
                                End If

                            End If
                            DT.Dispose()
                        Catch ex As Exception
                        End Try

                    Next





                Else
                    QSO_RECORD.Close()
                End If
            End If

        Catch ex As Exception
        End Try
        ' Reached whether or not an exception occurred, since both Catch blocks swallow it, so the
        ' waiting form is always released.
        frmWait.Dispose()

    End Function


    ''' <summary>
    ''' Same import as ReadFromDM780_OLD, but reads TABLE_HRD_CONTACTS_V01 and also brings in
    ''' propagation, satellite, eQSL, LoTW and state fields.
    ''' </summary>
    Public Function ReadFromDM780_NEW(ByVal ParDate As String, ByVal ParLog As VISTALOG) As Integer
        ' Counts successful writes like the older reader; 0 means nothing was written or the setup
        ' failed before the loop.
        ReadFromDM780_NEW = 0
        Dim frmWait As New FormWaiting

        Try
            If ObjConDM780 IsNot Nothing Then
                ObjConDM780.Dispose()
            End If
            ObjConDM780 = New OleDb.OleDbConnection
            Dim DM780MainPath As String = LeggeFileIniBBLogger("MainConfiguration", "DM780Path")

            ObjConDM780.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password=;"
            ObjConDM780.ConnectionString &= "Data Source=" & DM780MainPath & ";Jet OLEDB:Engine Type=5;"
            ObjConDM780.Open()
            If ObjConDM780.State = ConnectionState.Open Then

                Dim QSO_RECORD As OleDbDataReader = Nothing

                Dim SQLComm As String = ""
                Dim AdifQso, AdifRec As QSOLOG
                Dim adifDxccRec As ClassDXCC.DXCC
                Dim listaDxcc As New List(Of ClassDXCC.DXCC)
                'tutti i record
                SQLComm = "select COL_BAND,COL_CALL,COL_CNTY,COL_COMMENT,COL_CONT,COL_DXCC,COL_EQSL_QSL_RCVD,COL_EQSL_QSL_SENT,"
                SQLComm &= "COL_GRIDSQUARE,COL_IOTA,COL_LOTW_QSL_RCVD,COL_LOTW_QSL_SENT,COL_MODE,COL_PROP_MODE,COL_QSLRDATE,"
                SQLComm &= "COL_QSLSDATE,COL_QSL_RCVD,COL_QSL_RCVD_VIA,COL_QSL_SENT,COL_QSL_SENT_VIA,COL_QSL_VIA,COL_QTH,"
                SQLComm &= "COL_RST_RCVD,COL_RST_SENT,COL_SAT_MODE,COL_SAT_NAME,COL_STATE,COL_NAME,COL_TIME_ON,COL_TX_PWR"
                SQLComm &= " from TABLE_HRD_CONTACTS_V01"
                ' Appended directly after the table name, with the same rule as in the older
                ' reader: empty, or a clause beginning with a space.
                SQLComm &= ParDate

                Dim DT As New DataTable
                Using COMM As New OleDb.OleDbCommand(SQLComm, ObjConDM780)
                    QSO_RECORD = COMM.ExecuteReader
                End Using
                If QSO_RECORD.HasRows = True Then
                    DT.Load(QSO_RECORD)
                    frmWait.Show()
                    frmWait.PB1.Style = ProgressBarStyle.Marquee

                    For Each dr As DataRow In DT.Rows
                        Application.DoEvents()

                        ClearQSO(AdifRec, ParLog)
                        listaDxcc.Clear()
                        adifDxccRec = Nothing

                        Try
                            AdifRec.CALLSIGN = NTV(dr.Item("COL_CALL"), "")
                            ' A null time becomes "" through NTV, which fails IsDate, so such rows
                            ' are skipped instead of throwing on the date assignment.
                            If IsDate(NTV(dr.Item("COL_TIME_ON"), "")) = True Then
                                AdifRec.DATAUTC_ON = dr.Item("COL_TIME_ON")


                                'qui leggi dxcc

                                listaDxcc = ObjDxcc.GetDXCC_Info(AdifRec.CALLSIGN, AdifRec.DATAUTC_ON)
                                If listaDxcc.Count > 0 Then
                                    adifDxccRec = listaDxcc.Item(0)
                                End If


                                If adifDxccRec.CODEDXCC > 0 Then
                                    AdifRec.CALLSIGN2 = String.Empty
                                    AdifRec.DATAUTC_OFF = AdifRec.DATAUTC_ON.AddMinutes(1)
                                    AdifRec.MODO = TraslateModeImport(NTV(dr.Item("COL_MODE"), ""))
                                    AdifRec.BANDA = NTV(dr.Item("COL_BAND"), "")
                                    ' Unlike the older reader, only COL_QTH is used; there is no
                                    ' address column to append.
                                    AdifRec.QTH = NTV(dr.Item("COL_QTH"), "")
                                    AdifRec.NAMEOM = NTV(dr.Item("COL_NAME"), "")
                                    ' QSL, eQSL and LoTW flags fall back to "N" when the column is
                                    ' null, whereas the older reader leaves eQSL and LoTW empty.
                                    AdifRec.QSLs = NTV(dr.Item("COL_QSL_SENT"), "N")
                                    AdifRec.QSLr = NTV(dr.Item("COL_QSL_RCVD"), "N")
                                    AdifRec.RSTr = NTV(dr.Item("COL_RST_RCVD"), 59)
                                    AdifRec.RSTs = NTV(dr.Item("COL_RST_SENT"), 59)
                                    AdifRec.QSL_MANAGER = NTV(dr.Item("COL_QSL_VIA"), "")
                                    AdifRec.TIPO_LOG = VistaLogOM.TIPOLOG
                                    AdifRec.PROPAGAZIONE = NTV(dr.Item("COL_PROP_MODE"), "")
                                    AdifRec.COMMENT = NTV(dr.Item("COL_COMMENT"), "")
                                    AdifRec.IOTA_GROUP = String.Empty
                                    AdifRec.IOTA_REF = NTV(dr.Item("COL_IOTA"), "")
                                    AdifRec.ISLAND_ID = String.Empty
                                    ' The grid square column wins; the DXCC entity locator is used
                                    ' only as the fallback given to NTV.
                                    AdifRec.LOCATOR = NTV(dr.Item("COL_GRIDSQUARE"), adifDxccRec.LOCATOR)
                                    AdifRec.eQslr = NTV(dr.Item("COL_EQSL_QSL_RCVD"), "N")
                                    AdifRec.eQsls = NTV(dr.Item("COL_EQSL_QSL_SENT"), "N")
                                    AdifRec.LotwQslr = NTV(dr.Item("COL_LOTW_QSL_RCVD"), "N")
                                    AdifRec.LotwQsls = NTV(dr.Item("COL_LOTW_QSL_SENT"), "N")
                                    AdifRec.QRB = 0
                                    ' As in the older reader, the frequency comes from band and
                                    ' mode, not from a frequency column, which this query does not
                                    ' select.
                                    AdifRec.FREQ = FrequencyToString(BandToFrequency(AdifRec.BANDA, AdifRec.MODO) / 1000)
                                    AdifRec.SATNAME = NTV(dr.Item("COL_SAT_NAME"), "")
                                    AdifRec.SATMODE = NTV(dr.Item("COL_SAT_MODE"), "")
                                    AdifRec.DXCC = adifDxccRec.COUNTRY
                                    AdifRec.WAC = adifDxccRec.CONT
                                    AdifRec.WAZ = adifDxccRec.CQ_ZONE
                                    AdifRec.ITU = adifDxccRec.ITU_ZONE

                                    ' The state column fills the WAS award reference.
                                    AdifRec.REF_AWD.WAS = NTV(dr.Item("COL_STATE"), "")

                                    AdifRec.WPX = adifDxccRec.WPX
                                    AdifRec.EURA = ""
                                    AdifRec.CODEDXCC = adifDxccRec.CODEDXCC
                                    AdifRec.ID_PFX = adifDxccRec.ID_PREF

                                    If adifDxccRec.IOTA <> "" Then
                                        AdifRec.IOTA_REF = adifDxccRec.IOTA
                                        AdifRec.IOTA_GROUP = adifDxccRec.IOTA_DESCR
                                    End If

                                    ' Same 4-character minimum as the older reader before a
                                    ' distance is calculated.
                                    If AdifRec.LOCATOR.Length >= 4 Then
                                        Dim TempDistAzLp As ClassGeo.DIST_AZIMUTH = LocatorToBearingShort(AdifRec.LOCATOR, "")
                                        AdifRec.QRB = TempDistAzLp.Dist
                                        TempDistAzLp = Nothing
                                    End If
                                    If String.IsNullOrWhiteSpace(AdifRec.Operatore) Then AdifRec.Operatore = ParLog.MYCALL

                                    ' Each successful write adds one to the returned total;
                                    ' rejected writes are silently skipped.
                                    If WriteNewQsoFromAdif(AdifRec, False, False, False) = SqlState.ExecSqlOK Then
                                        ReadFromDM780_NEW += 1
                                    End If
                                End If

                            End If
                            DT.Dispose()
                        Catch ex As Exception
                        End Try

                    Next


                Else
                    QSO_RECORD.Close()
                End If
            End If

        Catch ex As Exception
            ' Setup or query failures are printed to the console and the function returns whatever
            ' count was reached.
            Console.WriteLine(ex.Message)
        End Try
        ' Disposed after the Try in every case, since the Catch above does not rethrow.
        frmWait.Dispose()

    End Function

    Public interrompi As Boolean

    Public qslImagePath As String
    Public dbMainPath As String

    Public userReg As Integer


    Public autoCompleteqso As Boolean
    Public MyCulture As CultureInfo

    Public ListOfMyAwards As Hashtable
End Class
