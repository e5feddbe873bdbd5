Imports System.Data.OleDb
Imports System.Drawing.Drawing2D

Imports ClassGeo
Imports Etier.IconHandler
Imports System.Net.Sockets
Partial Public Class FormQSOFast
    Inherits System.Windows.Forms.Form

    '************* veloce con wsjt-x

    Public Sub ClearQSO(ByRef ParQso As ClassBBlogger.QSOLOG, ParLog As ClassBBlogger.VISTALOG)
        ' ElaboraQSO starts from this 0, and after WriteNewQso it runs the online uploads only
        ' when ID has become greater than 0.
        ParQso.ID = 0
        ' MyLocator takes the LOCATOR value the record held on entry. LOCATOR itself is blanked
        ' further down, so this line must stay above that reset.
        ParQso.MyLocator = ParQso.LOCATOR
        ' Own call, log name, operator and log type come from the passed VISTALOG, so the cleared
        ' record is already bound to the active log. Every other field is blanked or given a fixed
        ' starting value.
        ParQso.MYCALL = ParLog.MYCALL
        ParQso.LOGNAME = ParLog.LOGNAME
        ParQso.Operatore = ParLog.MYCALL
        ParQso.CALLSIGN = String.Empty
        ParQso.CALLSIGN2 = String.Empty

        ' 1 January 1900 is the reset value for every date here. ElaboraQSO passes the same value
        ' as the empty QSL dates to Aggiornamento_EQSL_LOTW.
        ParQso.DATAUTC_ON = #1/1/1900#
        ParQso.DATAUTC_OFF = #1/1/1900#
        ParQso.MODO = String.Empty
        ParQso.BANDA = String.Empty
        ParQso.QTH = String.Empty
        ParQso.DXCC = String.Empty
        ParQso.CODEDXCC = 0
        ParQso.WAC = String.Empty
        ParQso.WAZ = 0
        ParQso.ITU = 0
        ParQso.NAMEOM = String.Empty
        ParQso.WPX = String.Empty
        ' Sent paper QSL starts from the configured default, while every other QSL and upload flag
        ' starts at "N".
        ParQso.QSLs = BBL.QslsDefault
        ParQso.QSLr = "N"
        ParQso.DateQSLr = #1/1/1900#
        ParQso.DateQSLs = #1/1/1900#
        ParQso.eQslr = "N"
        ParQso.eQsls = "N"
        ParQso.LotwQslr = "N"
        ParQso.LotwQsls = "N"
        ParQso.ClubLogQslr = "N"

        ParQso.RSTr = String.Empty
        ParQso.RSTs = String.Empty
        ParQso.Hrdnet = "N"
        ParQso.ENZOLOG = "N"
        ParQso.CLUBLOG = "N"
        ParQso.EURA = String.Empty
        ParQso.ID_PFX = String.Empty
        ParQso.LOCATOR = String.Empty
        ParQso.QSL_MANAGER = String.Empty
        ParQso.COMMENT = String.Empty
        ParQso.PROPAGAZIONE = String.Empty
        ParQso.QRB = 0
        ParQso.FREQ = String.Empty
        ParQso.PWR = String.Empty
        ParQso.SATNAME = String.Empty
        ParQso.SATMODE = String.Empty
        ParQso.ISLAND_ID = String.Empty
        ParQso.TIPO_LOG = ParLog.TIPOLOG

        ParQso.IOTA_REF = String.Empty
        ParQso.IOTA_GROUP = String.Empty
        ' The list is created only when missing. An existing REF_MyAWD keeps its entries, because
        ' it is not emptied here.
        If ParQso.REF_MyAWD Is Nothing Then ParQso.REF_MyAWD = New List(Of ClassBBlogger.MY_AWARD)

        ' Unlike REF_MyAWD, REF_AWD is not created here, and its award fields are overwritten in
        ' place with empty strings.
        ParQso.REF_AWD.CCA = String.Empty
        ParQso.REF_AWD.COUNTY = String.Empty
        ParQso.REF_AWD.CORA = String.Empty
        ParQso.REF_AWD.DAI = String.Empty
        ParQso.REF_AWD.DDFM = String.Empty
        ParQso.REF_AWD.DLI = String.Empty
        ParQso.REF_AWD.DOK = String.Empty
        ParQso.REF_AWD.DPF = String.Empty
        ParQso.REF_AWD.H26 = String.Empty
        ParQso.REF_AWD.IIA = String.Empty
        ParQso.REF_AWD.IOCA = String.Empty
        ParQso.REF_AWD.JCC = String.Empty
        ParQso.REF_AWD.JCG = String.Empty
        ParQso.REF_AWD.MIA = String.Empty
        ParQso.REF_AWD.OBLAST = String.Empty
        ParQso.REF_AWD.RDA = String.Empty
        ParQso.REF_AWD.WAIP = String.Empty
        ParQso.REF_AWD.WAJA = String.Empty
        ParQso.REF_AWD.WAS = String.Empty
        ParQso.REF_AWD.WAU = String.Empty
        ParQso.REF_AWD.URDA = String.Empty
        ParQso.REF_AWD.DCI = String.Empty
        ParQso.REF_AWD.POLSKA = String.Empty
        ParQso.REF_AWD.SP_POWIAT = String.Empty
        ParQso.REF_AWD.C19D = String.Empty
        ParQso.REF_AWD.TRA = String.Empty
        ParQso.REF_AWD.WACE = String.Empty
        ParQso.REF_AWD.WABRA = String.Empty
        ParQso.REF_AWD.WAHUC = String.Empty
        ParQso.REF_AWD.CCC = String.Empty
        ParQso.REF_AWD.CDM = String.Empty
        ParQso.REF_AWD.IOSA = String.Empty
        ParQso.REF_AWD.LIGHTHOUSES = String.Empty
        ParQso.REF_AWD.TPEA = String.Empty
        ParQso.REF_AWD.WASL = String.Empty
        ParQso.REF_AWD.DCS = String.Empty
        ParQso.REF_AWD.DCIN = String.Empty
        ParQso.REF_AWD.BCA = String.Empty
        ParQso.REF_AWD.DCE = String.Empty
        ParQso.REF_AWD.DIE = String.Empty
        ParQso.REF_AWD.DME = String.Empty
        ParQso.REF_AWD.DFCF = String.Empty
        ParQso.REF_AWD.DIEI = String.Empty
        ParQso.REF_AWD.DIA = String.Empty
        ParQso.REF_AWD.GIA = String.Empty
        ParQso.REF_AWD.DIFM = String.Empty
        ParQso.REF_AWD.CANADAWARD = String.Empty
        ParQso.REF_AWD.CISA = String.Empty
        ParQso.REF_AWD.USISL = String.Empty
        ParQso.REF_AWD.GCOTA = String.Empty
        ParQso.REF_AWD.CASHOTA = String.Empty
        ParQso.REF_AWD.COTA_RUSSIA = String.Empty
        ParQso.REF_AWD.WABP = String.Empty
        ParQso.REF_AWD.RAAG = String.Empty
        ParQso.REF_AWD.WAB_SQ = String.Empty
        ParQso.REF_AWD.WAB_LARGE_SQ = String.Empty
        ParQso.REF_AWD.WAB_ISLANDS = String.Empty
        ParQso.REF_AWD.WAB_BOOK_NR = String.Empty
        ParQso.REF_AWD.WAB_CHANNEL_ISL = String.Empty
        ParQso.REF_AWD.WAB_OVERSEAS_BH = String.Empty
        ParQso.REF_AWD.WAB_DX = String.Empty
        ParQso.REF_AWD.WFF = String.Empty
        ParQso.REF_AWD.WALA = String.Empty
        ParQso.REF_AWD.WANCA = String.Empty
        ParQso.REF_AWD.HOLYLAND = String.Empty
        ParQso.REF_AWD.WASA = String.Empty
        ParQso.REF_AWD.SCA = String.Empty
        ParQso.REF_AWD.IFFA = String.Empty
        ParQso.REF_AWD.DMI = String.Empty
        ParQso.REF_AWD.EURA = String.Empty
        ParQso.REF_AWD.WLOTA = String.Empty
        ParQso.REF_AWD.SCOTIA = String.Empty
        ParQso.REF_AWD.SOTA = String.Empty
        ParQso.REF_AWD.JIA = String.Empty
        ParQso.REF_AWD.RRA = String.Empty
        ParQso.REF_AWD.PIP_PORTUGAL = String.Empty
        ParQso.REF_AWD.DIP = String.Empty
        ParQso.REF_AWD.DIFO = String.Empty
        ParQso.REF_AWD.SPIA = String.Empty
        ParQso.REF_AWD.ATDA = String.Empty
        ParQso.REF_AWD.ROMANIA = String.Empty
        ParQso.REF_AWD.DAV = String.Empty
        ParQso.REF_AWD.WVA = String.Empty
        ParQso.REF_AWD.DAS = String.Empty
        ParQso.REF_AWD.DAIN = String.Empty
        ParQso.REF_AWD.PGA = String.Empty
        ParQso.REF_AWD.GIOTA = String.Empty
        ParQso.REF_AWD.DVGE = String.Empty
        ParQso.REF_AWD.WCA = String.Empty
        ParQso.REF_AWD.OK_COUNTIES_AWARD = String.Empty
        ParQso.REF_AWD.SLOVENSKO = String.Empty
        ParQso.REF_AWD.COTA_9A = String.Empty
        ParQso.REF_AWD.CCA_OK = String.Empty
        ParQso.REF_AWD.SCA_OM = String.Empty
        ParQso.REF_AWD.S5_WCA = String.Empty
        ParQso.REF_AWD.ZWP = String.Empty
        ParQso.REF_AWD.RHO = String.Empty
        ParQso.REF_AWD.COTA_YL = String.Empty
        ParQso.REF_AWD.DCFP = String.Empty
        ParQso.REF_AWD.DMHP = String.Empty
        ParQso.REF_AWD.IDES = String.Empty
        ParQso.REF_AWD.ASC_AWARD = String.Empty
        ParQso.REF_AWD.IIA_NEW = String.Empty
        ParQso.REF_AWD.LDK = String.Empty
        ParQso.REF_AWD.DMF = String.Empty
        ParQso.REF_AWD.DPI = String.Empty
        ParQso.REF_AWD.WHSA = String.Empty
        ParQso.REF_AWD.WAIL = String.Empty
        ParQso.REF_AWD.DIA_IT = String.Empty
        ParQso.REF_AWD.DVR = String.Empty
        ParQso.REF_AWD.DEE = String.Empty
        ParQso.REF_AWD.EUCC = String.Empty

    End Sub

    ''' <summary>
    ''' The return value means "NO DXCC" when nothing matches or the first match has code 0, "MULTI
    ''' DXCC" when several entries match, "DXCC DELETED" for a deleted country, an exception message
    ''' on error, and an empty string when the country is usable.
    ''' </summary>
    Private Function TextCallDxcc(callsign As String, dataora As DateTime) As String
        Dim ritorno = ""
        Try
            Dim lstDxcc As List(Of ClassDXCC.DXCC) = BBL.ObjDxcc.GetDXCC_Info(callsign, dataora)
            If lstDxcc.Count > 0 Then
                ' The first match is stored in the form field nDxcc, which ElaboraQSO reads after
                ' this call to fill country, zones, continent and prefix. On "MULTI DXCC" that
                ' first entry is still the one used.
                nDxcc = lstDxcc(0)
                If nDxcc.CODEDXCC = 0 Then
                    ScriviMsgThreadOut(callsign + " -> " + BBL.GetResource("String7"))
                    Return "NO DXCC"
                Else
                    ' This test is reached only when the first entry has a non-zero code, so a
                    ' list whose first entry has code 0 reports "NO DXCC" even if it holds more
                    ' entries.
                    If lstDxcc.Count > 1 Then
                        Return "MULTI DXCC"
                    End If
                End If
            Else
                ScriviMsgThreadOut(callsign + " -> " + BBL.GetResource("String7"))
                Return "NO DXCC"
            End If

            'setta i valori Dxcc
            lstDxcc = Nothing
            ' A deleted country is only marked, not rejected. ElaboraQSO stops processing only on
            ' "NO DXCC".
            If nDxcc.DELETED = "*" Then

                ScriviMsgThreadOut(callsign + " -> " + BBL.GetResource("String8"))
                ritorno = "DXCC DELETED"

            Else
                ritorno = ""
            End If

        Catch ex As Exception
            ' The exception text is returned as the result. Because it is neither "NO DXCC" nor
            ' empty, ElaboraQSO marks the row and still saves the contact.
            ritorno = ex.Message

        End Try
        Return ritorno
    End Function

    ''' <summary>
    ''' The return value is "DUPE" when a matching contact exists in mylog, an exception message on
    ''' error, and an empty string otherwise, including when the query cannot be opened.
    ''' </summary>
    Public Function CheckDoubleQsoTh(callsign As String, modo As String, banda As String, dxcc As Short, dataora As DateTime) As String
        Dim ritorno = ""
        Try
            Dim reader As OleDbDataReader = Nothing

            Dim stringa_query As String = ""

            stringa_query = "SELECT callsign FROM mylog WHERE"
            ' Own call and log name come from VistaLogOM, not from the pending row, so a duplicate
            ' is searched only in the active log.
            stringa_query &= " MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            stringa_query &= " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND"
            stringa_query &= " codeDXCC=" & CStr(dxcc) & " AND"
            stringa_query &= " CALLSIGN=" & CTsql(callsign) & " AND"
            stringa_query &= " MODO=" & CTsql(modo) & " AND"
            stringa_query &= " BANDA=" & CTsql(banda) & " AND"
            ' Seconds are ignored and the match is to the minute. A contact at 14:05:07 matches
            ' one logged at 14:05:52, but not one at 14:06:00.
            stringa_query &= String.Format(" Year(DATAUTC) = {0} AND Month(DATAUTC) = {1} AND Day(DATAUTC) = {2} AND Hour(DATAUTC) = {3} AND Minute(DATAUTC) = {4};",
                                           dataora.Year, dataora.Month, dataora.Day, dataora.Hour, dataora.Minute)

            ' Any state other than ExecSqlOK skips the check and leaves the result empty, so the
            ' contact is treated as new.
            If BBL.OpenReaderOnDataBase(stringa_query, reader) = ClassBBlogger.SqlState.ExecSqlOK Then
                If reader.HasRows Then
                    'Duplicazione QSO

                    ritorno = "DUPE"
                End If
                reader.Close()
            End If

            reader = Nothing

        Catch ex As Exception
            ritorno = ex.Message
        End Try
        ' This runs after the Try block, so the log database is closed on success, on a duplicate
        ' and after an exception.
        BBL.CloseDBLog()
        Return ritorno

    End Function

    Private Sub CalcolaQRB(ByRef sqso As ClassBBlogger.QSOLOG)


        ' Fewer than four locator characters leaves QRB unchanged, which is 0 after ClearQSO. The
        ' distance is computed from the contacted locator to MyLocator.
        If sqso.LOCATOR.Length >= 4 Then
            Dim mydist As ClassGeo.DIST_AZIMUTH = BBL.LocatorToBearingShort(sqso.LOCATOR, sqso.MyLocator)
            sqso.QRB = mydist.Dist
        End If

    End Sub
    ''' <summary>
    ''' InviaAdUdpAttivi reads ip, port, formato and note only when InvioAttivo is True. A new entry
    ''' starts with port -1 and sending off.
    ''' </summary>
    Private Class clsQsoUdp
        Public ip As String = ""
        Public port As Integer = -1
        Public formato As Integer = 0
        Public note As String = ""
        Public InvioAttivo As Boolean = False
    End Class
    ''' <summary>
    ''' Upload errors are swallowed here and nothing is returned. A failure in this method or the
    ''' next two is neither shown nor marked on the pending row, and ElaboraQSO carries on.
    ''' </summary>
    Private Sub InviaQsoClubLog(ParQso As ClassBBlogger.QSOLOG)
        Try
            ClassWeb.InvioDatiCLUBLOG(ParQso)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub InviaQsoEnzoLog(ParQso As ClassBBlogger.QSOLOG)
        Try
            ClassWeb.InvioDatiQRZLOG(ParQso)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub InviaQsoHrdNet(ParQso As ClassBBlogger.QSOLOG)
        Try
            ClassWeb.InvioDatiHRDLOG(ParQso, False)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Type characters set the field types: each name ending in $ is a String and fr&amp; is a
    ''' Long.
    ''' </summary>
    Public Class WSJTXQso
        Public letta As Short
        Public inizio$
        Public fine$
        Public fr&
        Public modo$
        Public nominativo$
        Public loc$ ' locator
        Public rptSend$ ' report tx
        Public rptRx$  ' report rx
        Public id$
        Public txpower$
        Public comments$
        Public propagazione$
        Public satellite$
        Public satmodo$
    End Class

    ''' <summary>
    ''' LogInDB fills this from the form controls and then writes each field into the pending-table
    ''' INSERT. LogOnline is written as True or False text.
    ''' </summary>
    Public Structure QSOLOGTmp
        Public MYCALL As String
        Public LOGNAME As String
        Public CALLSIGN As String
        Public DATAUTC_ON As DateTime
        Public DATAUTC_OFF As DateTime
        Public MODO As String
        Public BANDA As String
        Public QTH As String
        Public NAMEOM As String
        Public RSTr As String
        Public RSTs As String
        Public COMMENT As String
        Public LOCATOR As String
        Public QSL_MANAGER As String
        Public PROPAGAZIONE As String
        Public SATNAME As String
        Public SATMODE As String
        Public FREQ As String
        Public PWR As String
        Public MyLocator As String
        Public LogOnline As Boolean
        Public Operatore As String
    End Structure

    ''' <summary>
    ''' The signature takes a single QSOLOG, the same argument AggiornaMainLog passes when it raises
    ''' UpdateGridLog.
    ''' </summary>
    Public Delegate Sub UpdateGridLogEventHandler(nQSO As ClassBBlogger.QSOLOG)

    Private Sub BtnHamQth_Click(sender As Object, e As EventArgs) Handles btnHamQTH.Click
        ' An empty callsign does nothing. Otherwise the call is first passed through
        ' GetOwnCallforCallbook, and its result is appended to the site address.
        If TextCall.Text = "" Then Exit Sub
        Try
            Cursor = Cursors.WaitCursor
            Dim CallZoom As String = BBL.GetOwnCallforCallbook(TextCall.Text)

            Process.Start("https://www.hamqth.com/" & CallZoom)
        Catch ex As Exception

        End Try
        Cursor = Cursors.Default
    End Sub

    Private Sub BtnQrz_Click_1(sender As Object, e As EventArgs) Handles btnQRZ.Click
        If TextCall.Text = "" Then Exit Sub
        Try
            Cursor = Cursors.WaitCursor
            Dim CallZoom As String = BBL.GetOwnCallforCallbook(TextCall.Text)
            Dim LinkQRZ = ""
            ' The base address is read from the LinkToQRZ key. When the key is empty, the built-in
            ' address is used and written back, so later clicks read the stored value and editing
            ' the ini changes the target.
            LinkQRZ = LeggeFileIniBBLogger("MainConfiguration", "LinkToQRZ")
            If LinkQRZ = "" Then
                LinkQRZ = "https://www.qrz.com/db/"
                ScriviFileIniBBlogger("MainConfiguration", "LinkToQRZ", LinkQRZ)
            End If
            Process.Start(LinkQRZ & CallZoom)
        Catch ex As Exception

        End Try
        Cursor = Cursors.Default
    End Sub

    Private Sub BtnManagerDB_Click(sender As Object, e As EventArgs) Handles BtnManagerDB.Click
        ManagerLocale()
        TextCall.Select()
    End Sub

    Private Sub ManagerLocale()

        Try
            ' The method leaves before the cursor changes, so nothing needs restoring on this
            ' path.
            If TextCall.Text = String.Empty Then Exit Sub
            Cursor = Cursors.WaitCursor
            Dim gestore = BBL.SearchLocalManager(TextCall.Text)
            ' An empty lookup result keeps whatever manager is already in the box instead of
            ' clearing it.
            If gestore <> "" Then
                TextManager.Text = gestore
            End If
        Catch ex As Exception

        End Try
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Passing False restores the normal look by copying colours from btnQRZ and TextFreq rather
    ''' than using fixed values.
    ''' </summary>
    Private Sub CambiaColoreLocalManager(si As Boolean)

        If si Then
            BtnManagerDB.BackColor = Color.Yellow
            BtnManagerDB.ForeColor = Color.Red
            TextManager.BackColor = Color.Yellow
        Else
            BtnManagerDB.BackColor = btnQRZ.BackColor
            BtnManagerDB.ForeColor = btnQRZ.ForeColor
            TextManager.BackColor = TextFreq.BackColor
        End If

    End Sub


    Private Sub TxtOperatore_Leave(sender As Object, e As EventArgs) Handles TxtOperatore.Leave
        ' Blank input or input under three characters falls back to the station's own call. The
        ' length is measured before trimming, so text with spaces around one letter passes. "
        ' iz0abc" becomes "IZ0ABC".
        If String.IsNullOrWhiteSpace(TxtOperatore.Text) Or TxtOperatore.Text.Length < 3 Then
            TxtOperatore.Text = VistaLogOM.MYCALL
        End If
        TxtOperatore.Text = TxtOperatore.Text.Trim.ToUpper

        ' The cleaned value is also kept in strMyOperator, so the field and the text box always
        ' hold the same operator.
        strMyOperator = TxtOperatore.Text

    End Sub

    ''' <summary>
    ''' Cells in column 0 are deselected as soon as they are selected, so a selection never includes
    ''' the delete-image column.
    ''' </summary>
    Private Sub grdView1_SelectionChanged(sender As Object, e As EventArgs) Handles grdView1.SelectionChanged
        For Each cell As DataGridViewCell In grdView1.SelectedCells
            If cell.ColumnIndex = 0 Then cell.Selected = False
        Next
    End Sub

    Private Sub grdView1_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles grdView1.CellMouseEnter

        ' RowIndex of at least 0 excludes the header row, so the hand cursor shows only over
        ' column 0 in data rows.
        If (e.ColumnIndex = 0 AndAlso e.RowIndex >= 0) Then
            grdView1.Cursor = Cursors.Hand
        Else
            grdView1.Cursor = Cursors.Default
        End If

    End Sub

    Private Sub grdView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdView1.CellContentClick

        ' The column is found by the name imgDelete, and the record key is read from the ID cell
        ' of the clicked row.
        If e.ColumnIndex = grdView1.Columns("imgDelete").Index AndAlso e.RowIndex >= 0 Then
            Dim myid As Integer = Convert.ToInt32(grdView1.Rows(e.RowIndex).Cells("ID").Value)
            Dim risposta As Integer = MessageBox.Show(BBL.GetResource("QARTestEliminaQSO"), "Fast QSO - " + BBL.GetResource("String37"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' Any answer except No deletes the record.
            If risposta <> DialogResult.No Then
                CancellaRecord(myid)
                ' The row is removed straight from the grid without reloading, unlike
                ' grdView1_UserDeletingRow, which calls LoadGrid after deleting.
                grdView1.Rows.RemoveAt(e.RowIndex)
            End If
        End If

    End Sub

End Class
