' Looks up award references and reference lists in several award databases through the one shared
' connection ObjConDBAward. Each method first opens a named database with OpenConnToDBAward, runs
' one query only if that returns ExecSqlOK, and closes ObjConDBAward when done. Queries run either
' through a reader from OpenReaderOnDBAward, with rows walked by hand, or into a DataTable through
' FillNewDatSet or an adapter. Every method swallows exceptions, so on any failure the caller gets
' an empty list, table or string, or zero. The zip-code lookups return three trimmed strings in a
' fixed order, and the IOTA lookups pass key values through CTsql into the SQL text.
Imports System.Data.OleDb
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Text.RegularExpressions

Partial Public Class ClassAward


	''' <summary>
	''' Reads every greece2 row and tests whether the numeric ParCap lies in that row's from_zip to
	''' to_zip range. The first row that matches adds EURA, eucc and raagaward, in that order. If no
	''' row matches, the list comes back empty.
	''' </summary>
	Public Function GetGreciaEUCCfromZipCode(ParCap As String) As ArrayList
		Dim mylist As New ArrayList
		Try
			If OpenConnToDBAward("mia") = ClassBBlogger.SqlState.ExecSqlOK Then
				Dim SQLString As String = "SELECT * FROM greece2"
				Dim myZipCode As Integer = 0
				Dim myFromZip As Integer = 0
				Dim myToZip As Integer = 0
				' Val ignores blanks and stops at the first non-digit, so "123 45" becomes 12345
				' and a non-numeric code becomes 0.
				Dim ToSearchZipCode As Integer = Val(ParCap)
				Dim DrGreece As OleDbDataReader = Nothing
				If OpenReaderOnDBAward(SQLString, DrGreece) = ClassBBlogger.SqlState.ExecSqlOK Then
					If DrGreece.HasRows Then
						Do While DrGreece.Read
							' A hyphenated value has the character at index 2 removed before
							' conversion, so "12-345" becomes "12345" and then 12345.
							If (DrGreece.Item("from_zip").ToString.IndexOf("-")) > 0 Then
								myFromZip = Val(DrGreece.Item("from_zip").ToString.Remove(2, 1))
							Else
								myFromZip = Val(DrGreece.Item("from_zip"))
							End If
							If (DrGreece.Item("to_zip").ToString.IndexOf("-")) > 0 Then
								myToZip = Val(DrGreece.Item("to_zip").ToString.Remove(2, 1))
							Else
								myToZip = Val(DrGreece.Item("to_zip"))
							End If
							' The range is walked one number at a time rather than bound-checked;
							' when from_zip is greater than to_zip the loop body never runs. Exit
							' Do leaves both this For and the reader loop, so the first matching
							' row wins.
							For myZipCode = myFromZip To myToZip
								If myZipCode = ToSearchZipCode Then
									mylist.Add((DrGreece.Item("EURA") & "").ToString().Trim())
									mylist.Add((DrGreece.Item("eucc") & "").ToString().Trim())
									mylist.Add((DrGreece.Item("raagaward") & "").ToString().Trim())
									Exit Do
								End If
							Next
						Loop
					End If
					DrGreece.Close()
				End If
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
		Return mylist
	End Function

	''' <summary>
	''' Returns the same three fields as the zip lookup, keyed by eucc instead. Single quotes are
	''' doubled so the value stays inside the SQL literal, e.g. O'X becomes 'O''X'. Exit While keeps
	''' only the first row.
	''' </summary>
	Public Function GetGreciafromEUCC(ParEUCC As String) As ArrayList
		Dim mylist As New ArrayList
		Try
			If OpenConnToDBAward("mia") = ClassBBlogger.SqlState.ExecSqlOK Then
				Dim SQLString As String = "SELECT * FROM greece2 where eucc='" & Replace(ParEUCC, "'", "''") & "'"
				Dim DrGreece As OleDbDataReader = Nothing
				If OpenReaderOnDBAward(SQLString, DrGreece) = ClassBBlogger.SqlState.ExecSqlOK Then
					If DrGreece.HasRows Then
						While DrGreece.Read
							mylist.Add((DrGreece.Item("EURA") & "").ToString().Trim())
							mylist.Add((DrGreece.Item("eucc") & "").ToString().Trim())
							mylist.Add((DrGreece.Item("raagaward") & "").ToString().Trim())
							Exit While
						End While
					End If
					DrGreece.Close()
				End If
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
		Return mylist
	End Function

	''' <summary>
	''' Fills a distinct, EURA-ordered list from hungary, with regname exposed under the column name
	''' REGION. The table stays empty if the database cannot be opened.
	''' </summary>
	Public Function GetDataTableEURA_Hungary() As DataTable
		'GetDataTableEURA_Hungary
		Dim dt As New DataTable
		Try
			If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
				Dim SqlStr As String = ""
				SqlStr = "SELECT DISTINCT EURA,EUCC,regname as [REGION]"
				SqlStr &= " FROM hungary ORDER BY eura asc"
				FillNewDatSet(SqlStr, dt)
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
		Return dt
	End Function

	''' <summary>
	''' Same source as above, but ordered by county, with the aliases COUNTIES and REGIONS becoming
	''' the DataTable column names.
	''' </summary>
	Public Function GetDataTableWAHUC() As DataTable
		'GetDataTableWAHUC
		Dim dt As New DataTable
		Try
			If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
				Dim SqlStr As String = "SELECT DISTINCT ha_county as [COUNTIES],REGNAME as [REGIONS],EURA"
				SqlStr &= " FROM HUNGARY ORDER BY HA_COUNTY asc"
				FillNewDatSet(SqlStr, dt)
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
		Return dt
	End Function

	''' <summary>
	''' Hungarian counterpart of the Greek zip lookup, with no hyphen handling; from_zip and to_zip
	''' go straight through Val. The match appends ha_county, eura and eucc to the caller's list
	''' without clearing it, so existing entries stay ahead of them.
	''' </summary>
	Public Sub GetUngheria_Aw(ByVal ParCap As String, ByRef ParList As ArrayList)
		'GetUngheria_Aw
		Try
			If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
				Dim SQLString As String = "SELECT * FROM hungary"
				Dim myZipCode As Integer = 0
				Dim myFromZip As Integer = 0
				Dim ToSearchZipCode As Integer = Val(ParCap)
				Dim DrHungary As OleDbDataReader = Nothing
				If OpenReaderOnDBAward(SQLString, DrHungary) = ClassBBlogger.SqlState.ExecSqlOK Then
					If DrHungary.HasRows Then
						Do While DrHungary.Read
							myFromZip = Val(DrHungary.Item("from_zip"))
							Dim myToZip As Integer = Val(DrHungary.Item("to_zip"))
							For myZipCode = myFromZip To myToZip
								If myZipCode = ToSearchZipCode Then
									ParList.Add(NTV(DrHungary.Item("ha_county"), "").ToString.Trim)
									ParList.Add(NTV(DrHungary.Item("eura"), "").ToString.Trim)
									ParList.Add(NTV(DrHungary.Item("eucc"), "").ToString.Trim)
									Exit Do
								End If
							Next myZipCode
						Loop
					End If
					DrHungary.Close()
				End If
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Single-column table of distinct county names, sorted ascending.
	''' </summary>
	Public Function GetCounties_WAHUC() As DataTable
		Dim dt As New DataTable
		Try
			If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
				Dim SqlStr As String = "SELECT DISTINCT ha_county"
				SqlStr &= " FROM hungary ORDER BY ha_county asc"
				FillNewDatSet(SqlStr, dt)
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
		Return dt
	End Function

	''' <summary>
	''' Counts distinct iota_ref values by reading every row. ParContinent is appended after WHERE
	''' as raw SQL, so it must be a complete condition. If the query cannot run, the count stays 0.
	''' </summary>
	Public Function GetRecordCountIOTA(ParContinent As String) As Integer
		Dim myCount As Integer = 0
		Try
			Dim mydrIota As OleDbDataReader = Nothing
			Dim SqlStr As String = ""
			SqlStr = "SELECT DISTINCT iota_ref AS N FROM IOTA where " & ParContinent
			If OpenConnToDBAward("IOTA") = ClassBBlogger.SqlState.ExecSqlOK Then
				If OpenReaderOnDBAward(SqlStr, mydrIota) = ClassBBlogger.SqlState.ExecSqlOK Then
					If mydrIota.HasRows Then
						While mydrIota.Read
							myCount += 1
						End While
					End If
				End If
				mydrIota = Nothing
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
		' This second close also runs when an exception skipped the close inside the Try.
		ObjConDBAward.Close()
		Return myCount
	End Function

	''' <summary>
	''' With code &gt; 0 the filter is "code=&lt;code&gt;", and ParContinent, if given, is joined
	''' with AND. For example, code 3 with condition X gives "... where code=3 AND X ORDER BY
	''' iota_ref asc". With code &lt;= 0, ParContinent alone becomes the WHERE clause, or no WHERE
	''' at all when it is empty.
	''' </summary>
	Public Function GetDataTableIota(code As Int16, Optional ParContinent As String = "") As DataTable
		Dim dt As New DataTable
		Try
			If OpenConnToDBAward("IOTA") = ClassBBlogger.SqlState.ExecSqlOK Then
				Dim SqlStr As String = String.Empty
				If code > 0 Then
					SqlStr = "SELECT distinct iota_ref as IOTA,island_name AS [Islands Group],Country FROM iota"
					SqlStr &= " where code=" & code
					If ParContinent <> "" Then
						SqlStr &= " AND " & ParContinent
					End If
					SqlStr &= " ORDER BY iota_ref asc"
				Else
					SqlStr = "SELECT distinct iota_ref as IOTA,island_name AS [Islands Group],Country FROM iota"
					If ParContinent <> "" Then
						SqlStr &= " where " & ParContinent
					End If
					SqlStr &= " ORDER BY iota_ref asc"
				End If
				FillNewDatSet(SqlStr, dt)
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
		Return dt
	End Function

	''' <summary>
	''' CTsql's output is concatenated with no surrounding quotes, so it supplies the whole SQL
	''' literal. Every row overwrites myResult, so the last island_name read is returned.
	''' </summary>
	Public Function GetIotaIslandGroup(Parref As String) As String
		Dim myResult As String = ""
		Try
			If OpenConnToDBAward("IOTA") = ClassBBlogger.SqlState.ExecSqlOK Then
				Dim sqlStr As String = "select distinct island_name from iota where iota_ref=" & CTsql(Parref) & ""

				Dim drRig As OleDbDataReader = Nothing
				If OpenReaderOnDBAward(sqlStr, drRig) = ClassBBlogger.SqlState.ExecSqlOK Then
					If drRig.HasRows Then
						While drRig.Read
							myResult = drRig.Item("island_name").ToString.Trim
						End While
					End If
				End If
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
		Return myResult
	End Function

	''' <summary>
	''' Same last-row-wins pattern as GetIotaIslandGroup, reading page from the topage table.
	''' </summary>
	Public Function GetIotaPageRsgb(Parref As String) As String
		Dim myResult As String = ""
		Try
			If OpenConnToDBAward("IOTA") = ClassBBlogger.SqlState.ExecSqlOK Then
				Dim sqlStr As String = "select distinct page from topage where iota_ref=" & CTsql(Parref) & ""

				Dim drRig As OleDbDataReader = Nothing
				If OpenReaderOnDBAward(sqlStr, drRig) = ClassBBlogger.SqlState.ExecSqlOK Then
					If drRig.HasRows Then
						While drRig.Read
							myResult = drRig.Item("page").ToString.Trim
						End While
					End If
				End If
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
		Return myResult
	End Function

	''' <summary>
	''' Forward half of an island_id/name_island pair; GetIotaIdFromIslandName performs the reverse
	''' lookup on the same table.
	''' </summary>
	Public Function GetIotaIslandNameFromID(ParId As String) As String
		Dim myResult As String = ""
		Try
			If OpenConnToDBAward("IOTA") = ClassBBlogger.SqlState.ExecSqlOK Then
				Dim sqlStr As String = "select distinct name_island from iota where island_id=" & CTsql(ParId) & ""

				Dim drRig As OleDbDataReader = Nothing
				If OpenReaderOnDBAward(sqlStr, drRig) = ClassBBlogger.SqlState.ExecSqlOK Then
					If drRig.HasRows Then
						While drRig.Read
							myResult = NTV(drRig.Item("name_island"), "").ToString.Trim
						End While
					End If
				End If
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
		Return myResult
	End Function

	''' <summary>
	''' Reverse of GetIotaIslandNameFromID; when several ids share a name, the last one read is
	''' returned.
	''' </summary>
	Public Function GetIotaIdFromIslandName(ParIsland As String) As String
		Dim myResult As String = ""
		Try
			If OpenConnToDBAward("IOTA") = ClassBBlogger.SqlState.ExecSqlOK Then
				Dim sqlStr As String = "select distinct island_id from iota where name_island=" & CTsql(ParIsland) & ""

				Dim drRig As OleDbDataReader = Nothing
				If OpenReaderOnDBAward(sqlStr, drRig) = ClassBBlogger.SqlState.ExecSqlOK Then
					If drRig.HasRows Then
						While drRig.Read
							myResult = NTV(drRig.Item("island_id"), "").ToString.Trim
						End While
					End If
				End If
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
		Return myResult
	End Function

	''' <summary>
	''' Appends every non-null island name for the reference to the caller's list; DBNull rows are
	''' skipped rather than added as empty strings.
	''' </summary>
	Public Sub GetArrayIotaIslandsName(ParIotaRef As String, ParArrayIota As ArrayList)
		Try
			If OpenConnToDBAward("IOTA") = ClassBBlogger.SqlState.ExecSqlOK Then
				Dim sqlStr As String = "select distinct name_island from iota where iota_ref=" & CTsql(ParIotaRef) & ""

				Dim drRig As OleDbDataReader = Nothing
				If OpenReaderOnDBAward(sqlStr, drRig) = ClassBBlogger.SqlState.ExecSqlOK Then
					If drRig.HasRows Then
						While drRig.Read
							If Not IsDBNull(drRig.Item("name_island")) Then
								ParArrayIota.Add(drRig.Item("name_island").ToString.Trim)
							End If
						End While
					End If
				End If
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' The award type chooses both the database and the query, and each query yields a column named
	''' or aliased iota. A type not listed leaves both strings empty, so the open or query fails and
	''' "" is returned.
	''' </summary>
	Public Function GetIOTAbasedOnReference(ParRefType As CUSTOMERaward, ParRefName As String) As String
		Dim myResult As String = ""
		Try
			Dim SQLstring As String = ""
			Dim SQLdb As String = ""
			Select Case ParRefType
				Case CUSTOMERaward.MIA
					SQLdb = "MIA"
					SQLstring = "SELECT iota FROM MIA where codice=" & CTsql(ParRefName) & ""
				Case CUSTOMERaward.IOCA
					SQLdb = "IOCA"
					SQLstring = "SELECT iota FROM IOCA where ioca=" & CTsql(ParRefName) & ""
				Case CUSTOMERaward.USISL
					SQLdb = "NORDAMERICA"
					SQLstring = "SELECT iota_ref as iota FROM USISL where isl_ref=" & CTsql(ParRefName) & ""
				Case CUSTOMERaward.GIA
					SQLdb = "EUROPE"
					SQLstring = "SELECT iota FROM GIA where reference=" & CTsql(ParRefName) & ""
				Case CUSTOMERaward.DIFM
					SQLdb = "EUROPE"
					SQLstring = "SELECT iota FROM DIFM where ref=" & CTsql(ParRefName) & ""
				Case CUSTOMERaward.IIA
					SQLdb = "ITALY"
					SQLstring = "SELECT iota FROM IIA where codice=" & CTsql(ParRefName) & ""
				Case CUSTOMERaward.IOSA
					SQLdb = "EUROPE"
					SQLstring = "SELECT iota FROM IOSA where iosa_code=" & CTsql(ParRefName) & ""
				Case CUSTOMERaward.SCOTIA
					SQLdb = "EUROPE"
					SQLstring = "SELECT iota FROM IOSA where SCOTIA=" & CTsql(ParRefName) & ""
				Case CUSTOMERaward.LIGHTHOUSES
					SQLdb = "LIGHTHOUSES"
					SQLstring = "SELECT iota FROM LH where l_code=" & CTsql(ParRefName) & ""
				Case CUSTOMERaward.WLOTA
					SQLdb = "LIGHTHOUSES"
					SQLstring = "SELECT iota FROM LH where WLOTA=" & CTsql(ParRefName) & ""
				Case CUSTOMERaward.DIA
					SQLdb = "EUROPE"
					SQLstring = "SELECT iota FROM DIA where reference=" & CTsql(ParRefName) & ""
				Case CUSTOMERaward.LDK
					SQLdb = "RUSSIA"
					SQLstring = "SELECT IOTA FROM RRA where REF_RRA=" & CTsql(ParRefName) & ""
				Case CUSTOMERaward.DMF
					SQLdb = "MIA"
					SQLstring = "SELECT IOTA FROM PIPDIP where PIP=" & CTsql(ParRefName) & ""
				Case CUSTOMERaward.DPI
					SQLdb = "MIA"
					SQLstring = "SELECT IOTA FROM PIPDIP where DIP=" & CTsql(ParRefName) & ""
				Case CUSTOMERaward.WHSA
					SQLdb = "MIA"
					SQLstring = "SELECT IOTA FROM DIFO where REF_DIFO=" & CTsql(ParRefName) & ""
				Case CUSTOMERaward.WAIL
					SQLdb = "MIA"
					SQLstring = "SELECT IOTA FROM SPIA where REF_SPIA=" & CTsql(ParRefName) & ""
				Case CUSTOMERaward.IIA_NEW
					SQLdb = "ITALY"
					SQLstring = "SELECT iota FROM IIA_new where codice_iia=" & CTsql(ParRefName) & ""


			End Select
			' Every award type shares one read loop; the last row read supplies the result.
			If OpenConnToDBAward(SQLdb) = ClassBBlogger.SqlState.ExecSqlOK Then
				Dim drRig As OleDbDataReader = Nothing
				If OpenReaderOnDBAward(SQLstring, drRig) = ClassBBlogger.SqlState.ExecSqlOK Then
					If drRig.HasRows Then
						While drRig.Read
							myResult = (drRig.Item("iota") & "").ToString.Trim
						End While
					End If
				End If
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
		' Results under six characters are discarded: "EU-5" (4 characters) becomes "", while
		' "EU-005" (6 characters) is kept.
		If myResult.Length < 6 Then myResult = ""
		Return myResult

	End Function

	''' <summary>
	''' ParQth is split on commas, and the first piece containing "[" gives the text before the
	''' bracket, e.g. "Town, Cork [C]" yields "Cork". Rows are then tested in order: the first
	''' ireland row whose eicounty occurs inside that text supplies eura. A text with no "[" skips
	''' the query and returns "".
	''' </summary>
	Public Function GetIrelandEURA(ParQth As String) As String
		Dim myResult As String = ""
		Try
			If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
				Dim ListCounty() As String = ParQth.Split(","c)
				Dim myEicounty As String = ""
				Dim drIreland As OleDbDataReader = Nothing
				For i As Integer = 0 To ListCounty.Length - 1
					If ListCounty(i).Contains("[") Then
						myEicounty = ListCounty(i).Substring(0, ListCounty(i).IndexOf("[")).Trim
						Exit For
					End If
				Next
				If myEicounty <> "" Then
					Dim sqlStr As String = "SELECT eura,eicounty FROM ireland"
					If OpenReaderOnDBAward(sqlStr, drIreland) = ClassBBlogger.SqlState.ExecSqlOK Then
						If drIreland.HasRows Then
							While drIreland.Read
								' The test is containment, not equality, so a shorter county name
								' that appears inside the text also matches, and row order then
								' decides the result.
								If myEicounty.Contains(drIreland.Item("eicounty").ToString) Then
									myResult = CStr(drIreland.Item("eura"))
									Exit While
								End If
							End While
						End If
					End If
				End If
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
		Return myResult
	End Function

	''' <summary>
	''' A ParWpx starting with IG9 or IH9 returns EURA-021 without any query. Otherwise the two
	''' characters at positions 1 and 2 of ParWaip become the italycap code, e.g. "XRM" gives "RM".
	''' A ParWaip shorter than three characters throws, which is caught, and "" is returned.
	''' </summary>
	Public Function GetItalianEURAFromWaip(ByVal ParWaip As String, ParWpx As String) As String
		Dim myResult As String = ""
		Try
			Dim SqlStr As String = String.Empty
			If ParWpx.StartsWith("IG9") Or ParWpx.StartsWith("IH9") Then
				myResult = "EURA-021"
			Else
				Dim myCAP As String = ParWaip.Substring(1, 2)
				SqlStr = "SELECT distinct eura FROM italycap where code=" & CTsql(myCAP) & ""
				myResult = GetResultFromEURA(SqlStr, "ITALY")
			End If
		Catch ex As Exception
		End Try
		Return myResult
	End Function

	''' <summary>
	''' Quotes in the WCA reference are doubled. When several DCIN rows share the reference, the
	''' last refer read is returned.
	''' </summary>
	Public Function GetReference_DCIN_FROM_WCA(WCAref As String) As String
		Dim myResult As String = String.Empty
		Try
			Dim drData As OleDbDataReader = Nothing
			Dim SQLstring As String = String.Empty
			SQLstring = "SELECT refer FROM DCIN where wca='" & Replace(WCAref, "'", "''") & "'"
			If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
				If OpenReaderOnDBAward(SQLstring, drData) = ClassBBlogger.SqlState.ExecSqlOK Then
					While drData.Read
						myResult = CStr(NTV(drData.Item("refer"), ""))
					End While
				End If
				ObjConDBAward.Close()
			End If
			drData = Nothing
		Catch ex As Exception
		End Try
		Return myResult

	End Function

	''' <summary>
	''' Same pattern as the DCIN lookup, reading ref from the dci table in the DCI database.
	''' </summary>
	Public Function GetReference_DCI_FROM_WCA(WCAref As String) As String
		Dim myResult As String = String.Empty
		Try
			Dim drData As OleDbDataReader = Nothing
			Dim SQLstring As String = String.Empty
			SQLstring = "SELECT ref FROM dci where wca='" & Replace(WCAref, "'", "''") & "'"
			If OpenConnToDBAward("DCI") = ClassBBlogger.SqlState.ExecSqlOK Then
				If OpenReaderOnDBAward(SQLstring, drData) = ClassBBlogger.SqlState.ExecSqlOK Then
					While drData.Read
						myResult = CStr(drData.Item("ref") & "")
					End While
				End If
				ObjConDBAward.Close()
			End If
			drData = Nothing
		Catch ex As Exception
		End Try
		Return myResult

	End Function


	''' <summary>
	''' Unlike the other table loaders, this fills dt with an adapter bound to the already open
	''' shared connection. Fill leaves an open connection open, so the explicit Close that follows
	''' is still needed; Using disposes only the adapter.
	''' </summary>
	Public Function GetDataTableASC() As DataTable
		'GetDataTableASC
		Dim dt As New DataTable
		Try
			If OpenConnToDBAward("ITALY") = ClassBBlogger.SqlState.ExecSqlOK Then
				Dim SqlStr As String = ""
				SqlStr = "SELECT distinct ref_asc AS REF,name as Location"
				SqlStr &= " FROM asc_award ORDER BY  ref_asc asc"
				Using adapter As New OleDbDataAdapter(SqlStr, ObjConDBAward)
					adapter.Fill(dt)
				End Using
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
		Return dt
	End Function

	''' <summary>
	''' Finds the ASC reference for a QSO using the callsign returned by BBL.GetOwnCallforCallbook.
	''' A row whose date window contains the QSO time wins at once. If none does, the last reference
	''' read that does not start with SASC is used.
	''' </summary>
	Public Function Get_SASC_FromCall(ParQso As ClassBBlogger.QSOLOG) As String
		Dim myResult As String = ""
		Try
			If OpenConnToDBAward("ITALY") = ClassBBlogger.SqlState.ExecSqlOK Then
				Dim SqlStr As String = ""
				Dim drASC As OleDbDataReader = Nothing
				Dim myCallsign As String = BBL.GetOwnCallforCallbook(ParQso.CALLSIGN)
				' 1 January 1900 marks a missing date, both as the starting value and as the
				' substitute for a null column.
				Dim myFromDate As Date = #1/1/1900#
				Dim myToDate As Date = #1/1/1900#
				Dim myBasicRef As String = ""



				SqlStr = "SELECT * FROM asc_award where callsign=" & CTsql(myCallsign) & ""
				If OpenReaderOnDBAward(SqlStr, drASC) = ClassBBlogger.SqlState.ExecSqlOK Then
					If drASC.HasRows Then
						While drASC.Read
							If Not drASC.Item("ref_asc").ToString.Trim.StartsWith("SASC") Then
								myBasicRef = drASC.Item("ref_asc").ToString.Trim
							End If
							myFromDate = CDate(NTV(drASC.Item("from_date"), #1/1/1900#))
							myToDate = CDate(NTV(drASC.Item("to_date"), #1/1/1900#))
							' Only rows with both dates present are tested. The window is widened
							' to whole days: a row from day D to day D covers D 00:00:00 through D
							' 23:59:59, and both ends are inclusive.
							If myFromDate <> #1/1/1900# And myToDate <> #1/1/1900# Then
								myFromDate = New Date(myFromDate.Year, myFromDate.Month, myFromDate.Day, 0, 0, 0)
								myToDate = New Date(myToDate.Year, myToDate.Month, myToDate.Day, 23, 59, 59)
								If ParQso.DATAUTC_ON >= myFromDate And ParQso.DATAUTC_ON <= myToDate Then
									myResult = drASC.Item("ref_asc").ToString.Trim
									Exit While
								End If
							End If
						End While
						' Applied only after the whole reader is consumed, so a later dated match
						' always beats the fallback reference.
						If myResult = "" And myBasicRef <> "" Then
							myResult = myBasicRef
						End If
					End If
				End If
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
		Return myResult
	End Function

	''' <summary>
	''' A positive code limits rows to that ccode; zero or less returns every italycap row, ordered
	''' by code.
	''' </summary>
	Public Function GetDataTableWaip(PardxccCode As Int16) As DataTable
		'GetDataTableWaip
		Dim dt As New DataTable
		Try
			If OpenConnToDBAward("ITALY") = ClassBBlogger.SqlState.ExecSqlOK Then
				Dim SqlStr As String = ""
				SqlStr = "SELECT distinct code AS PREFIX,Province,EURA"
				If PardxccCode > 0 Then
					SqlStr &= " FROM italycap where ccode=" & PardxccCode & " ORDER BY code asc"
				Else
					SqlStr &= " FROM italycap ORDER BY code asc"
				End If
				FillNewDatSet(SqlStr, dt)
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
		Return dt
	End Function

	''' <summary>
	''' Same positive-code rule as GetDataTableWaip, but filtering on the DAV column named code.
	''' </summary>
	Public Function GetDataTableDAV(PardxccCode As Int16) As DataTable
		'GetDataTableDAV
		Dim dt As New DataTable
		Try
			If OpenConnToDBAward("ITALY") = ClassBBlogger.SqlState.ExecSqlOK Then
				Dim SqlStr As String = ""
				SqlStr = "SELECT distinct REF_DAV AS DAV,DESCRIZIONE AS [LOCATION],PROV"
				If PardxccCode > 0 Then
					SqlStr &= " FROM DAV where code=" & PardxccCode & " ORDER BY REF_DAV asc"
				Else
					SqlStr &= " FROM DAV ORDER BY REF_DAV asc"
				End If
				FillNewDatSet(SqlStr, dt)
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
		Return dt
	End Function

	''' <summary>
	''' Unlike the WAIP and DAV tables, the code filter is always applied, so a code of 0 selects
	''' only rows whose code is 0.
	''' </summary>
	Public Function GetDataTableDMI(PardxccCode As Int16) As DataTable
		'GetDataTableDMI
		Dim dt As New DataTable
		Try
			If OpenConnToDBAward("ITALY") = ClassBBlogger.SqlState.ExecSqlOK Then
				Dim SqlStr As String = ""
				SqlStr = "SELECT distinct ref_dmi AS [DMI Reference],comune as [LOCATION],PROV,locator as WWL"
				SqlStr &= " FROM DMI where code=" & PardxccCode & " ORDER BY REF_DMI asc"
				FillNewDatSet(SqlStr, dt)
				ObjConDBAward.Close()
			End If
		Catch ex As Exception
		End Try
		Return dt
	End Function

End Class
