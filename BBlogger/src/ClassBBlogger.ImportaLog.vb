' Copies the QSOs of one log into another. It reads the source log's rows, left-joined with their
' eQSL data, and rebuilds each row as a QSOLOG that carries the destination log's identity. Each
' QSOLOG is handed to WriteNewQso one at a time while a FormWaiting progress bar advances. Once
' every row has been processed, it can delete the source log's records from several tables. Any
' exception skips the remaining work and changes the returned state to an error, but the waiting
' form is closed and disposed in every case.
#Region "Option and Import"

Option Explicit On

Imports System.Net.Mail

Imports System.Security.Cryptography
Imports System.Data.SqlTypes

Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports FKeys
Imports System.Net.Sockets
Imports BBlogger.DirectConnect.AlphaTelnet
Imports System.Drawing.Drawing2D

Imports System.Data.Odbc
Imports BBlogger.clsHamLib
Imports Heijden.Dns.Resolver
Imports Heijden.Dns.Portable
Imports Heijden.DNS
Imports BBlogger.SoloQSL
Imports BBlogger.ClassLotwNG
Imports BBlogger.BBLoggerService.CCkWebService
Imports DOCXWriter
Imports BBlogger.CloudLack
Imports BBlogger.BBLoggerService
Imports BBlogger.ClassDblGis
Imports Newtonsoft.Json
Imports BBlogger.Json_QSLsend
Imports System.Net.Http
Imports Newtonsoft.Json.Linq
Imports BBlogger.ClassHlog
Imports BBlogger.ClassMqtt
#End Region
Partial Public Class ClassBBlogger
#Region "Misc"
	''' <summary>
	''' LogSource names the log to read and LogDest the log whose view data stamps each copied QSO.
	''' DeleteLog decides whether the source log is purged afterwards, and ParCheckComment is passed
	''' unchanged as the second flag of each WriteNewQso call. The result stays ExecSqlOK unless an
	''' exception reaches the outer Catch.
	''' </summary>
	Public Function ImportaLogLog(LogSource As String, LogDest As String, DeleteLog As Boolean, ParCheckComment As Boolean) As SqlState
		Dim Stato As SqlState = SqlState.ExecSqlOK
		Dim l1 As New FormWaiting
		Try
			Dim ss As String = String.Empty
			Dim mydataset As New DataSet
			' The left join keeps QSOs that have no eqsl row, so their eQSL columns arrive as
			' DBNull and end up as "" after the & "" conversions below.
			ss = "SELECT * FROM mylog left join eqsl on eqsl.eid=mylog.id"
			' LogSource passes through CTsql before it is concatenated into the SQL text, and the
			' same pattern is used for every DELETE below.
			ss += " WHERE logname = " & CTsql(LogSource)
			Using cmd As New OleDbCommand(ss, ObjConDBLog)
				Dim da As New OleDbDataAdapter(cmd)
				da.Fill(mydataset, "mylog")
				da.Dispose()
			End Using
			' An empty source log skips the progress window and the loop but still reaches the
			' DeleteLog step, so an empty log can be removed.
			If mydataset.Tables(0).Rows.Count > 0 Then
				' The destination's view data is read once, outside the loop, and supplies MYCALL,
				' LOGNAME and TIPOLOG for every copied QSO.
				Dim MyVISTA As VISTALOG = GetMyVistaData(LogDest)
				' A single QSOLOG is reused for all rows and reset through ClearQSO at the start
				' of each pass, before the fields are assigned.
				Dim Miaqso As New QSOLOG
				l1.Show()
				l1.PB1.Style = ProgressBarStyle.Blocks
				l1.PB1.Maximum = mydataset.Tables(0).Rows.Count
				For Each riga As DataRow In mydataset.Tables(0).Rows
					l1.PB1.PerformStep()
					' DoEvents lets the progress form repaint and the UI respond during what can
					' be a long loop.
					Application.DoEvents()
					ClearQSO(Miaqso, MyVISTA)
					' The identity fields come from the destination view rather than the row, and
					' this is what moves the QSO into LogDest.
					Miaqso.MYCALL = MyVISTA.MYCALL
					Miaqso.LOGNAME = MyVISTA.LOGNAME
					Miaqso.TIPO_LOG = MyVISTA.TIPOLOG
					' In Visual Basic, concatenating DBNull with "" gives "", so null text columns
					' become empty strings instead of throwing.
					Miaqso.CALLSIGN = riga("CALLSIGN") & ""
					Miaqso.CALLSIGN2 = riga("CALLSIGN2") & ""
					' DATAUTC has no null guard, so a null value makes CDate throw and ends the
					' whole import in the outer Catch, before any deletion.
					Miaqso.DATAUTC_ON = CDate(riga("DATAUTC"))
					If IsDBNull(riga("DATAUTCOFF")) = False Then
						Miaqso.DATAUTC_OFF = CDate(riga("DATAUTCOFF"))
					Else
						' With no off time, the QSO gets a one-minute length, so an on time of
						' 10:15 gives an off time of 10:16.
						Miaqso.DATAUTC_OFF = Miaqso.DATAUTC_ON.AddMinutes(1)
					End If
					Miaqso.MODO = CStr(riga(("MODO")) & "")
					Miaqso.BANDA = CStr(riga(("BANDA")) & "")
					Miaqso.QTH = CStr(riga(("QTH")) & "")
					Miaqso.DXCC = CStr(riga(("DXCC")) & "")
					Miaqso.WAC = CStr(riga(("WAC")) & "")
					' A null WAZ or ITU becomes "", which Val turns into 0.
					Miaqso.WAZ = CShort(Val(riga(("WAZ")) & ""))
					Miaqso.ITU = CShort(Val(riga(("ITU")) & ""))
					Miaqso.NAMEOM = CStr(riga(("NAMEOM")) & "")
					Miaqso.WPX = CStr(riga(("WPX")) & "")
					Miaqso.CODEDXCC = CShort(Val(riga(("CODEDXCC"))))
					Miaqso.ID_PFX = CStr(riga(("ID_PFX")) & "")
					Miaqso.QSLs = CStr(riga(("QSLs")) & "")
					Miaqso.QSLr = CStr(riga(("QSLr")) & "")
					Miaqso.RSTs = CStr(riga(("RSTs")) & "")
					Miaqso.RSTr = CStr(riga(("RSTr")) & "")
					Miaqso.eQslr = CStr(riga(("Eqslr")) & "")
					' The top-level EURA is blanked for every row, while REF_AWD.EURA is copied
					' from the row only for non-expedition destinations.
					Miaqso.EURA = String.Empty
					' The eQSL and LotW flags default to "N" when empty, which includes rows
					' without a matching eqsl record.
					If Miaqso.eQslr = "" Then
						Miaqso.eQslr = "N"
					End If

					Miaqso.eQsls = CStr(riga(("Eqsls")) & "")
					If Miaqso.eQsls = "" Then
						Miaqso.eQsls = "N"
					End If
					Miaqso.LotwQslr = CStr(riga(("lotwqslr")) & "")
					If Miaqso.LotwQslr = "" Then
						Miaqso.LotwQslr = "N"
					End If
					Miaqso.LotwQsls = CStr(riga(("lotwqsls")) & "")
					If Miaqso.LotwQsls = "" Then
						Miaqso.LotwQsls = "N"
					End If
					' Null QSL dates become 1900-01-01 through NTV. If either conversion throws,
					' both dates are reset, so a valid sent date followed by an unparsable
					' received date leaves both at 1900-01-01.
					Try
						Miaqso.DateQSLs = CDate(NTV(riga(("dateqsls")), New Date(1900, 1, 1)))
						Miaqso.DateQSLr = CDate(NTV(riga(("dateqslr")), New Date(1900, 1, 1)))
					Catch ex As Exception
						Miaqso.DateQSLs = New Date(1900, 1, 1)
						Miaqso.DateQSLr = New Date(1900, 1, 1)
					End Try
					Miaqso.COMMENT = CStr(riga(("COMMENT")) & "")
					Miaqso.LOCATOR = CStr(riga(("LOCATOR")) & "")
					Miaqso.QSL_MANAGER = CStr(riga(("QSL_MANAGER")) & "")
					Miaqso.PROPAGAZIONE = CStr(riga(("prop")) & "")
					Miaqso.PWR = CStr(riga(("PWR")) & "")
					' A null QRB becomes 0. Otherwise Val reads the leading number and CLng rounds
					' it, so "123.7" becomes 124.
					Miaqso.QRB = CLng(Val(NTV(riga(("QRB")), 0)))
					Miaqso.FREQ = CStr(riga(("FREQ")) & "")
					Miaqso.SATNAME = CStr(riga(("SATNAME")) & "")
					Miaqso.SATMODE = CStr(riga(("SATMODE")) & "")
					' For an EXPEDITIONER destination, the IOTA and award reference columns are
					' not copied and keep whatever ClearQSO left in them.
					If MyVISTA.TIPOLOG <> TipoLOG.EXPEDITIONER Then
						Miaqso.IOTA_REF = CStr(riga(("IOTA_REF")) & "")
						Miaqso.IOTA_GROUP = CStr(riga(("IOTA_ISL")) & "")
						Miaqso.ISLAND_ID = CStr(riga(("ISLAND_ID")) & "")

						Miaqso.REF_AWD.DAI = CStr(riga(("DAI")) & "")
						Miaqso.REF_AWD.DCI = CStr(riga(("DCI")) & "")

						Miaqso.REF_AWD.DOK = CStr(riga(("DOK")) & "")
						Miaqso.REF_AWD.IOCA = CStr(riga(("IOCA")) & "")
						Miaqso.REF_AWD.OBLAST = CStr(riga(("OBLAST")) & "")
						Miaqso.REF_AWD.MIA = CStr(riga(("MIA")) & "")
						Miaqso.REF_AWD.COUNTY = CStr(riga(("COUNTY")) & "")
						Miaqso.REF_AWD.CORA = CStr(riga(("CORA")) & "")
						Miaqso.REF_AWD.H26 = CStr(riga(("H26")) & "")
						Miaqso.REF_AWD.WAIP = CStr(riga(("WAIP")) & "")
						Miaqso.REF_AWD.DDFM = CStr(riga(("DDFM")) & "")
						Miaqso.REF_AWD.DPF = CStr(riga(("DPF")) & "")
						Miaqso.REF_AWD.IIA = CStr(riga(("IIA")) & "")
						Miaqso.REF_AWD.RDA = CStr(riga(("RDA")) & "")
						Miaqso.REF_AWD.WAJA = CStr(riga(("WAJA")) & "")
						Miaqso.REF_AWD.JCC = CStr(riga(("JCC")) & "")
						Miaqso.REF_AWD.JCG = CStr(riga(("JCG")) & "")
						Miaqso.REF_AWD.WAS = CStr(riga(("WAS")) & "")
						Miaqso.REF_AWD.POLSKA = CStr(riga(("POLSKA")) & "")
						Miaqso.REF_AWD.SP_POWIAT = CStr(riga(("SP_POWIAT")) & "")
						Miaqso.REF_AWD.C19D = CStr(riga(("C19D")) & "")
						Miaqso.REF_AWD.TRA = CStr(riga(("TRA")) & "")
						Miaqso.REF_AWD.WACE = CStr(riga(("WACE")) & "")
						Miaqso.REF_AWD.WABRA = CStr(riga(("WABRA")) & "")
						Miaqso.REF_AWD.CCC = CStr(riga(("CCC")) & "")
						Miaqso.REF_AWD.WAU = CStr(riga(("WAU")) & "")
						Miaqso.REF_AWD.URDA = CStr(riga(("URDA")) & "")
						Miaqso.REF_AWD.CDM = CStr(riga(("CDM")) & "")
						Miaqso.REF_AWD.IOSA = CStr(riga(("IOSA")) & "")
						Miaqso.REF_AWD.LIGHTHOUSES = CStr(riga(("LIGHTHOUSES")) & "")
						Miaqso.REF_AWD.DLI = CStr(riga(("DLI")) & "")
						Miaqso.REF_AWD.DCIN = CStr(riga(("DCIN")) & "")
						Miaqso.REF_AWD.DCS = CStr(riga(("DCS")) & "")
						Miaqso.REF_AWD.TPEA = CStr(riga(("TPEA")) & "")
						Miaqso.REF_AWD.WASL = CStr(riga(("WASL")) & "")
						Miaqso.REF_AWD.BCA = CStr(riga(("BCA")) & "")
						Miaqso.REF_AWD.DCE = CStr(riga(("DCE")) & "")
						Miaqso.REF_AWD.DIE = CStr(riga(("DIE")) & "")
						Miaqso.REF_AWD.DME = CStr(riga(("DME")) & "")
						Miaqso.REF_AWD.DFCF = CStr(riga(("DFCF")) & "")
						Miaqso.REF_AWD.DIEI = CStr(riga(("DIEI")) & "")
						Miaqso.REF_AWD.DIA = CStr(riga(("DIA")) & "")
						Miaqso.REF_AWD.GIA = CStr(riga(("GIA")) & "")
						Miaqso.REF_AWD.DIFM = CStr(riga(("DIFM")) & "")
						Miaqso.REF_AWD.CANADAWARD = CStr(riga(("CANADAWARD")) & "")
						Miaqso.REF_AWD.CISA = CStr(riga(("CISA")) & "")
						Miaqso.REF_AWD.USISL = CStr(riga(("USISL")) & "")
						Miaqso.REF_AWD.COTA_RUSSIA = CStr(riga(("COTA_RUSSIA")) & "")
						Miaqso.REF_AWD.GCOTA = CStr(riga(("GCOTA")) & "")
						Miaqso.REF_AWD.CASHOTA = CStr(riga(("CASHOTA")) & "")
						Miaqso.REF_AWD.WFF = CStr(riga(("WFF")) & "")
						Miaqso.REF_AWD.WALA = CStr(riga(("WALA")) & "")
						Miaqso.REF_AWD.WANCA = CStr(riga(("WANCA")) & "")
						Miaqso.REF_AWD.HOLYLAND = CStr(riga(("HOLYLAND")) & "")
						Miaqso.REF_AWD.WASA = CStr(riga(("WASA")) & "")
						Miaqso.REF_AWD.SCA = CStr(riga(("SCA")) & "")
						Miaqso.REF_AWD.IFFA = CStr(riga(("IFFA")) & "")
						Miaqso.REF_AWD.DMI = CStr(riga(("DMI")) & "")
						Miaqso.REF_AWD.EURA = CStr(riga(("EURA")) & "")
						Miaqso.REF_AWD.WAB_SQ = CStr(riga(("WAB_SQ")) & "")
						Miaqso.REF_AWD.WABP = CStr(riga(("WABP")) & "")
						Miaqso.REF_AWD.RAAG = CStr(riga(("RAAG")) & "")
						Miaqso.REF_AWD.CCA = CStr(riga(("CCA")) & "")
						Miaqso.REF_AWD.WAHUC = CStr(riga(("WAHUC")) & "")
						Miaqso.REF_AWD.WLOTA = CStr(riga(("WLOTA")) & "")
						Miaqso.REF_AWD.SCOTIA = CStr(riga(("SCOTIA")) & "")
						Miaqso.REF_AWD.SOTA = CStr(riga(("SOTA")) & "")
						Miaqso.REF_AWD.JIA = CStr(riga(("JIA")) & "")
						Miaqso.REF_AWD.RRA = CStr(riga(("RRA")) & "")
						Miaqso.REF_AWD.PIP_PORTUGAL = CStr(riga(("PIP_PORTUGAL")) & "")
						Miaqso.REF_AWD.DIP = CStr(riga(("DIP")) & "")
						Miaqso.REF_AWD.DIFO = CStr(riga(("DIFO")) & "")
						Miaqso.REF_AWD.SPIA = CStr(riga(("SPIA")) & "")
						Miaqso.REF_AWD.ATDA = CStr(riga(("ATDA")) & "")
						Miaqso.REF_AWD.ROMANIA = CStr(riga(("ROMANIA")) & "")
						Miaqso.REF_AWD.DAV = CStr(riga(("DAV")) & "")
						Miaqso.REF_AWD.WVA = CStr(riga(("WVA")) & "")
						Miaqso.REF_AWD.DAS = CStr(riga(("DAS")) & "")
						Miaqso.REF_AWD.DAIN = CStr(riga(("DAIN")) & "")
						Miaqso.REF_AWD.PGA = CStr(riga(("PGA")) & "")
						Miaqso.REF_AWD.GIOTA = CStr(riga(("GIOTA")) & "")
						Miaqso.REF_AWD.DVGE = CStr(riga(("DVGE")) & "")
						Miaqso.REF_AWD.WCA = CStr(riga(("WCA")) & "")
						Miaqso.REF_AWD.OK_COUNTIES_AWARD = CStr(riga(("OK_COUNTIES_AWARD")) & "")
						Miaqso.REF_AWD.SLOVENSKO = CStr(riga(("SLOVENSKO")) & "")
						Miaqso.REF_AWD.COTA_9A = CStr(riga(("COTA_9A")) & "")
						Miaqso.REF_AWD.CCA_OK = CStr(riga(("CCA_OK")) & "")
						Miaqso.REF_AWD.SCA_OM = CStr(riga(("SCA_OM")) & "")
						Miaqso.REF_AWD.S5_WCA = CStr(riga(("S5_WCA")) & "")
						Miaqso.REF_AWD.ZWP = CStr(riga(("ZWP")) & "")
						Miaqso.REF_AWD.RHO = CStr(riga(("RHO")) & "")
						Miaqso.REF_AWD.COTA_YL = CStr(riga(("COTA_YL")) & "")
						Miaqso.REF_AWD.DCFP = CStr(riga(("DCFP")) & "")
						Miaqso.REF_AWD.DMHP = CStr(riga(("DMHP")) & "")
						Miaqso.REF_AWD.IDES = CStr(riga(("IDES")) & "")
						Miaqso.REF_AWD.ASC_AWARD = CStr(riga(("ASC_AWARD")) & "")
						Miaqso.REF_AWD.IIA_NEW = CStr(riga(("IIA_NEW")) & "")
						Miaqso.REF_AWD.LDK = CStr(riga(("LDK")) & "")
						Miaqso.REF_AWD.DMF = CStr(riga(("DMF")) & "")
						Miaqso.REF_AWD.DPI = CStr(riga(("DPI")) & "")
						Miaqso.REF_AWD.WHSA = CStr(riga(("WHSA")) & "")
						Miaqso.REF_AWD.WAIL = CStr(riga(("WAIL")) & "")
						Miaqso.REF_AWD.DIA_IT = CStr(riga(("DIA_IT")) & "")
						Miaqso.REF_AWD.DVR = CStr(riga(("DVR")) & "")
						Miaqso.REF_AWD.DEE = CStr(riga(("DEE")) & "")
						Miaqso.REF_AWD.EUCC = CStr(riga(("EUCC")) & "")
					End If
					' The WriteNewQso calls run one per row, and only the ParCheckComment flag
					' varies. QSOs already written stay in place if a later row fails.
					WriteNewQso(Miaqso, True, ParCheckComment, False)
				Next
			End If

			' The deletion runs only when the loop finished without an exception, so a failed
			' import leaves the source log intact. The return values of ExecSqlOnDBLog are not
			' inspected, which means Stato reflects exceptions only.
			If DeleteLog = True Then
				ss = "DELETE FROM viste WHERE logname=" & CTsql(LogSource) & ""
				ExecSqlOnDBLog(ss)
				ss = "DELETE FROM mylog WHERE logname=" & CTsql(LogSource) & ""
				ExecSqlOnDBLog(ss)
				ss = "DELETE FROM qslbuffer WHERE logname=" & CTsql(LogSource) & ""
				ExecSqlOnDBLog(ss)
				ss = "DELETE FROM dxcc_vintage WHERE logname=" & CTsql(LogSource) & ""
				ExecSqlOnDBLog(ss)
				' LogMYAWARDS is cleared only when BBL.ListOfMyAwards has at least one entry.
				If BBL.ListOfMyAwards.Count > 0 Then
					ss = "DELETE FROM LogMYAWARDS WHERE logname=" & CTsql(LogSource) & ""
					ExecSqlOnDBLog(ss)
				End If
			End If

		Catch ex As Exception
			' Reaching this point means the rows processed before the failure have already been
			' passed to WriteNewQso, and the deletion step was skipped.
			Stato = SqlState.ExecSqlError
		End Try
		' Close and Dispose sit after the Try block, so they run on success, on error and when
		' Show was never called because there were no rows.
		l1.Close()
		l1.Dispose()
		Return Stato
	End Function
#End Region


End Class
