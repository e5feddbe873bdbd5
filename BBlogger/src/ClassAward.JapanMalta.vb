' Looks up award reference lists and cross-references in several award databases, each opened by
' name through OpenConnToDBAward and reached through the shared ObjConDBAward connection. Most
' methods build a SQL string, load a new DataTable through FillNewDatSet, close the connection and
' return the table. The lookup methods instead read rows through OpenReaderOnDBAward and keep a
' single string or a two-item list. Both helpers are treated as succeeding when they return False,
' so each body runs only on a False return. Every method catches all exceptions and returns
' whatever it had built, which is an empty string, table or list when the failure comes early.
Imports System.Data.OleDb
Partial Public Class ClassAward
    ''' <summary>
    ''' Returns the gruppo_iia value for the given codice_iia. Single quotes in the argument are
    ''' doubled so the value stays inside the SQL literal; for example A'B becomes A''B. With
    ''' several distinct rows the loop keeps the last one read, and no match leaves an empty string.
    ''' </summary>
    Public Function GetIIA_New_Group(ParIIANew As String) As String
        Dim SRet As String = ""
        Try
            If (OpenConnToDBAward("ITALY") = False) Then
                Dim MySql As String = String.Empty
                Dim MyReader As OleDbDataReader = Nothing
                MySql = "SELECT distinct gruppo_iia FROM iia_new where codice_iia='" & Replace(ParIIANew, "'", "''") & "'"
                If OpenReaderOnDBAward(MySql, MyReader) = False Then
                    While MyReader.Read
                        SRet = MyReader("gruppo_iia")
                    End While
                End If
                MyReader = Nothing
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        Finally
            ' Runs even when an exception skipped the close above, so the shared connection is
            ' closed on every path. A second Close on an already closed OleDbConnection has no
            ' effect.
            If ObjConDBAward IsNot Nothing Then ObjConDBAward.Close()
        End Try
        Return SRet
    End Function
    ''' <summary>
    ''' Maps a new IIA code to its ex_iia code, trimmed. Quoting and last-row-wins behave as in
    ''' GetIIA_New_Group.
    ''' </summary>
    Public Function GetOld_IIA_From_NewIIA(ParIIANew As String) As String
        Dim SRet As String = ""
        Try
            If (OpenConnToDBAward("ITALY") = False) Then
                Dim MySql As String = String.Empty
                Dim MyReader As OleDbDataReader = Nothing
                MySql = "SELECT distinct ex_iia FROM iia_new where codice_iia='" & Replace(ParIIANew, "'", "''") & "'"
                If OpenReaderOnDBAward(MySql, MyReader) = False Then
                    While MyReader.Read
                        SRet = MyReader("ex_iia").ToString.Trim
                    End While
                End If
                MyReader = Nothing
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return SRet
    End Function
    ''' <summary>
    ''' Returns the whole DLI table as reference, lake and region columns, sorted by reference. Both
    ''' branches build the same query text, so ParQso decides only which branch runs, not which rows
    ''' come back.
    ''' </summary>
    Public Function GetDataTableDLI(ParQso As ClassBBlogger.QSOLOG) As DataTable
        Dim MyDataTable As New DataTable
        Try
            If (OpenConnToDBAward("ITALY") = False) Then
                Dim MySql As String = ""
                If ParQso.CODEDXCC = 225 Then
                    MySql = "SELECT referenza as [DLI Reference],descrizione as LAKE,regione as REGION"
                    MySql = MySql & " FROM DLI"
                    MySql = MySql & " ORDER BY REFERENZA ASC"
                Else
                    Dim k As Byte
                    For k = 0 To 9
                        If ParQso.WPX.Contains(k) Then
                            Dim cifraWpx As String = k.ToString
                            Exit For
                        End If
                    Next k
                    MySql = "SELECT referenza as [DLI Reference],descrizione as LAKE,regione as REGION"
                    MySql = MySql & " FROM DLI"
                    MySql = MySql & " ORDER BY REFERENZA ASC"
                End If
                ' The table passed here is the same instance that is returned, so whatever
                ' FillNewDatSet loads into it becomes the result.
                FillNewDatSet(MySql, MyDataTable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return MyDataTable
    End Function
    ''' <summary>
    ''' Lists every DPI reference from the ITALY database with its description, EURA and waip (shown
    ''' as PR), sorted by ref_dpi.
    ''' </summary>
    Public Function GetDataTableDPI() As DataTable
        Dim MyDataTable As New DataTable
        Try
            If (OpenConnToDBAward("ITALY") = False) Then
                Dim MySql As String = ""
                MySql = "SELECT ref_dpi as [DPI Reference],name_dpi as Description,EURA,waip as PR"
                MySql = MySql & " FROM DPI ORDER BY ref_dpi ASC"
                FillNewDatSet(MySql, MyDataTable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return MyDataTable
    End Function
    ''' <summary>
    ''' Reads area/district pairs from HOLYLAND in the ASIA database. DISTINCT collapses repeated
    ''' pairs, so each pair appears once, ordered by area.
    ''' </summary>
    Public Function GetDataTableHOLYLAND() As DataTable
        Dim MyDataTable As New DataTable
        Try
            If (OpenConnToDBAward("ASIA") = False) Then
                Dim MySql As String = "SELECT DISTINCT AREA as [AREA Reference],DISTRICT"
                MySql = MySql & " FROM HOLYLAND ORDER BY AREA asc"
                FillNewDatSet(MySql, MyDataTable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return MyDataTable
    End Function

    ''' <summary>
    ''' Lists WAJA prefectures. A ParCodeDxcc of 0 returns all rows; any other value keeps only rows
    ''' whose CODE equals it, so 7 gives WHERE CODE=7 ORDER BY NR ASC.
    ''' </summary>
    Public Function GetDataTableWAJA(ParCodeDxcc As Short) As DataTable
        Dim MyDataTable As New DataTable
        Try
            If (OpenConnToDBAward("JAPAN") = False) Then
                Dim MySql As String = "SELECT distinct NR,Prefecture FROM waja"
                If ParCodeDxcc = 0 Then
                    MySql = MySql & " ORDER BY NR ASC"
                Else
                    MySql = MySql & " WHERE CODE=" & ParCodeDxcc & " ORDER BY NR ASC"
                End If
                FillNewDatSet(MySql, MyDataTable)
                If MyDataTable IsNot Nothing Then
                    ' NR is the first selected column and is renamed after loading, so this line
                    ' depends on NR staying first in the SELECT list.
                    MyDataTable.Columns.Item(0).ColumnName = "Nr°"
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return MyDataTable
    End Function

    ''' <summary>
    ''' Lists JCC cities valid on the QSO date. A row qualifies when valid_until is on or after
    ''' dataqso, and rows whose valid_until is NULL are always included.
    ''' </summary>
    Public Function GetDataTableJCC(dataqso As Date, ParCodeDxcc As Short) As DataTable
        Dim MyDataTable As New DataTable
        Try
            If (OpenConnToDBAward("JAPAN") = False) Then
                Dim MySql As String = "SELECT JCC_CODE AS JCC,CITY,NR FROM jcc"
                ' Both branches end the text so the validity condition can follow directly: 0
                ' gives WHERE (valid_until ...), while 5 gives WHERE CODE=5 AND (valid_until ...).
                If ParCodeDxcc = 0 Then
                    MySql = MySql & " WHERE"
                Else
                    MySql = MySql & " WHERE CODE=" & ParCodeDxcc & " AND"
                End If
                MySql = MySql & " (valid_until >= " & DTsql(dataqso) & " or valid_until IS NULL)"
                MySql = MySql & " ORDER BY jcc_code asc"

                FillNewDatSet(MySql, MyDataTable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return MyDataTable
    End Function
    ''' <summary>
    ''' Same query shape as GetDataTableJCC, run over the jcg table. It returns GUN names and sorts
    ''' by jcg_code.
    ''' </summary>
    Public Function GetDataTableJCG(dataqso As Date, ParCodeDxcc As Short) As DataTable
        Dim MyDataTable As New DataTable
        Try
            If (OpenConnToDBAward("JAPAN") = False) Then
                Dim MySql As String = "SELECT jcg_code AS JCG,GUN,NR FROM jcg"
                If ParCodeDxcc = 0 Then
                    MySql = MySql & " WHERE"
                Else
                    MySql = MySql & " WHERE CODE=" & ParCodeDxcc & " AND"
                End If
                MySql = MySql & " (valid_until >= " & DTsql(dataqso) & " or valid_until IS NULL)"
                MySql = MySql & " ORDER BY jcg_code asc"

                FillNewDatSet(MySql, MyDataTable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return MyDataTable
    End Function
    ''' <summary>
    ''' Lists JIA references with their JCG and JCC codes. A ParCodeDxcc of 0 returns every row; any
    ''' other value filters on CODE.
    ''' </summary>
    Public Function GetDataTableJIA(ParCodeDxcc As Short) As DataTable
        Dim MyDataTable As New DataTable
        Try
            If (OpenConnToDBAward("JAPAN") = False) Then
                Dim MySql As String = ""
                MySql = "SELECT distinct REF_JIA,DESCRIZIONE AS DESCRIPTION,"
                MySql = MySql & "JCG_CODE,JCC_CODE,NR FROM JIA"
                If ParCodeDxcc = 0 Then
                    MySql = MySql & " ORDER BY REF_JIA ASC"
                Else
                    MySql = MySql & " WHERE CODE=" & ParCodeDxcc & " ORDER BY REF_JIA ASC"
                End If
                FillNewDatSet(MySql, MyDataTable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return MyDataTable
    End Function
    ''' <summary>
    ''' Lists COTA_YL castles from the CCC database with their WCA and EURA references, sorted by
    ''' REF.
    ''' </summary>
    Public Function GetDataTableCOTA_YL() As DataTable
        Dim MyDataTable As New DataTable
        Try
            If (OpenConnToDBAward("CCC") = False) Then
                Dim MySql As String = ""
                MySql = "SELECT DISTINCT REF,NAME AS CASTLE,WCA,EURA"
                MySql = MySql & " FROM COTA_YL ORDER BY REF asc"
                FillNewDatSet(MySql, MyDataTable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return MyDataTable
    End Function

    ''' <summary>
    ''' Finds the EURA and EUCC for a zip code by scanning every row of latvia and testing whether
    ''' the code falls in that row's from_zip..to_zip range, both ends included. The result holds
    ''' EURA at index 0 and EUCC at index 1 from the first matching row. It is empty when no row
    ''' matches or the database cannot be opened.
    ''' </summary>
    Public Function GetLettoniaEUCCfromZipCode(ParCap As String) As ArrayList
        Dim ArLat As New ArrayList
        Try
            If (OpenConnToDBAward("europe") = False) Then
                Dim MySql As String
                MySql = "SELECT * FROM latvia"

                Dim fromzip As Integer = 0
                Dim tozip As Integer = 0
                Dim CounterInt As Integer = 0
                ' Val keeps only the leading numeric part of the text, so a non-numeric argument
                ' becomes 0 and can match only a range that includes 0.
                Dim intCAP As Integer = Val(ParCap)
                Dim MyReader As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(MySql, MyReader) = False Then
                    If MyReader.HasRows Then
                        While MyReader.Read
                            ' A hyphen after the first character marks a formatted code.
                            ' Remove(2,1) drops the character at index 2, so 12-345 becomes 12345
                            ' before Val reads it. The number comes out whole only when the hyphen
                            ' sits at index 2.
                            If MyReader("from_zip").ToString.IndexOf("-") > 0 Then
                                fromzip = Val(MyReader("from_zip").ToString.Remove(2, 1))
                            Else
                                fromzip = Val(MyReader("from_zip"))
                            End If
                            If MyReader("to_zip").ToString.IndexOf("-") > 0 Then
                                tozip = Val(MyReader("to_zip").ToString.Remove(2, 1))
                            Else
                                tozip = Val(MyReader("to_zip"))
                            End If
                            ' Steps through every value of the range instead of comparing bounds.
                            ' When from is above to there are no iterations, so that row never
                            ' matches. For example, 1000 to 1005 with a code of 1003 matches on
                            ' the fourth step.
                            For CounterInt = fromzip To tozip
                                If CounterInt = intCAP Then
                                    ' Appending an empty string turns a DBNull column into an
                                    ' empty string before Trim, so a match always adds exactly two
                                    ' entries.
                                    ArLat.Add((MyReader("EURA") & "").ToString.Trim())
                                    ArLat.Add((MyReader("eucc") & "").ToString.Trim())
                                    ' Leaves the whole Try at the first match, so later rows are
                                    ' not read; the Finally below still closes the connection.
                                    Exit Try
                                End If
                            Next
                        End While
                    End If
                End If
            End If
        Catch ex As Exception
        Finally
            If ObjConDBAward IsNot Nothing Then ObjConDBAward.Close()
        End Try
        Return ArLat
    End Function

    ''' <summary>
    ''' Lists distinct latvia regions. When IsEUCC is True, EUCC comes first and is the sort key;
    ''' otherwise EURA comes first and is the sort key.
    ''' </summary>
    Public Function GetDataTableEURA_Lettonia(IsEUCC As Boolean) As DataTable
        Dim MyDataTable As New DataTable
        Try
            If (OpenConnToDBAward("europe") = False) Then
                Dim MySql As String = ""
                If IsEUCC Then
                    MySql = "SELECT DISTINCT EUCC,EURA,eucc_name as Description,regname as [REGION]"
                    MySql = MySql & " FROM latvia ORDER BY eucc asc"
                Else
                    MySql = "SELECT DISTINCT EURA,EUCC,eucc_name as Description,regname as [REGION]"
                    MySql = MySql & " FROM latvia ORDER BY eura asc"
                End If

                FillNewDatSet(MySql, MyDataTable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return MyDataTable
    End Function

    ''' <summary>
    ''' Lists lighthouses of one DXCC entity, keeping only codes longer than two characters. Names
    ''' containing DELETED are dropped, because instr returns 0 only when that text is absent.
    ''' </summary>
    Public Function GetDataTableLIGHHOUSE(DxccCode As Short) As DataTable
        Dim MyDataTable As New DataTable
        Try
            If (OpenConnToDBAward("LIGHTHOUSES") = False) Then
                Dim MySql As String = ""
                MySql = "SELECT distinct L_CODE AS REF,LIGHTHOUSE,IOTA,GRID as WWL"
                MySql = MySql & " FROM LH where code=" & DxccCode & " and len(L_CODE)>2"
                MySql = MySql & " and instr(LIGHTHOUSE,'DELETED')=0 ORDER BY L_CODE ASC"
                FillNewDatSet(MySql, MyDataTable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return MyDataTable
    End Function

    ''' <summary>
    ''' Lists WLOTA references for one entity. The code filter is always applied here, so 0 matches
    ''' only rows stored with code 0.
    ''' </summary>
    Public Function GetDataTableWLOTA(DxccCode As Short) As DataTable
        Dim MyDataTable As New DataTable
        Try
            If (OpenConnToDBAward("LIGHTHOUSES") = False) Then
                Dim MySql As String = ""
                MySql = "SELECT distinct REF_WLOTA AS CODE,descrizione as DESCRIPTION,IOTA,GRID as WWL FROM WLOTA where"
                MySql = MySql & " code=" & DxccCode & " ORDER BY REF_WLOTA ASC"
                FillNewDatSet(MySql, MyDataTable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return MyDataTable
    End Function
    ''' <summary>
    ''' Loads every WAIL reference longer than two characters into the table the caller supplies,
    ''' with no entity filter.
    ''' </summary>
    Public Sub SetDataTableWAIL(ByRef ParTable As DataTable)
        Try
            If (OpenConnToDBAward("LIGHTHOUSES") = False) Then
                Dim MySql As String = ""
                MySql = "select DISTINCT WAIL as REF,LIGHTHOUSE AS DESCRIPTION,IOTA,GRID as WWL from LH"
                MySql = MySql & " where len(WAIl) >2 order by WAIL asc"
                FillNewDatSet(MySql, ParTable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Builds the same WAIL list as SetDataTableWAIL but returns it as a new table. A DxccCode
    ''' above 0 adds an entity filter; 0 or a negative value returns all entities.
    ''' </summary>
    Public Function GetDataTableWAIL(DxccCode As Short) As DataTable
        Dim MyDataTable As New DataTable
        Try
            If (OpenConnToDBAward("LIGHTHOUSES") = False) Then
                Dim MySql As String = ""
                MySql = "select DISTINCT WAIL as REF,LIGHTHOUSE AS DESCRIPTION,IOTA,GRID as WWL from LH"
                MySql = MySql & " where (len(WAIL) >2)"
                If DxccCode > 0 Then MySql = MySql & " and (code=" & DxccCode & ")"
                MySql = MySql & " order by WAIL asc"
                FillNewDatSet(MySql, MyDataTable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return MyDataTable
    End Function

    ''' <summary>
    ''' Translates between a lighthouse code and its WAIL reference. A non-empty ParLIGHTHOUSE is
    ''' looked up first, and ParWAIL is used only when ParLIGHTHOUSE is empty. Both queries alias
    ''' the column as ref so one read serves either direction, and Exit While keeps just the first
    ''' row. When both arguments are empty, MySql stays String.Empty.
    ''' </summary>
    Public Function Get_WAIL_LIGHTHOUSE(ParWAIL As String, ParLIGHTHOUSE As String) As String
        Dim SRet As String = ""
        Try
            If (OpenConnToDBAward("LIGHTHOUSES") = False) Then
                Dim MySql As String = String.Empty
                Dim MyReader As OleDbDataReader = Nothing
                If ParLIGHTHOUSE <> "" Then
                    MySql = "SELECT distinct wail as ref FROM lh where L_CODE='" & Replace(ParLIGHTHOUSE, "'", "''") & "'"
                ElseIf ParWAIL <> "" Then
                    MySql = "SELECT distinct L_CODE as ref FROM lh where wail='" & Replace(ParWAIL, "'", "''") & "'"
                End If
                If OpenReaderOnDBAward(MySql, MyReader) = False Then
                    While MyReader.Read
                        SRet = MyReader("ref").ToString.Trim
                        Exit While
                    End While
                End If
                MyReader = Nothing
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return SRet
    End Function

    ''' <summary>
    ''' Lists DVR references with description, QTH and EURA. A DxccCode above 0 adds a DXCC filter;
    ''' otherwise every row is returned.
    ''' </summary>
    Public Function GetDataTableDVR(DxccCode As Short) As DataTable
        Dim MyDataTable As New DataTable
        Try
            If (OpenConnToDBAward("ITALY") = False) Then
                Dim MySql As String = ""
                MySql = "select DISTINCT REF_DVR as REF,DENOMINAZIONE AS DESCRIPTION,QTH,EURA from DVR"
                If DxccCode > 0 Then MySql = MySql & " WHERE DXCC=" & DxccCode
                MySql = MySql & " order by REF_DVR asc"
                FillNewDatSet(MySql, MyDataTable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return MyDataTable
    End Function
    ''' <summary>
    ''' Same pattern as GetDataTableDVR, run over the DIA table.
    ''' </summary>
    Public Function GetDataTableDIA_IT(DxccCode As Short) As DataTable
        Dim MyDataTable As New DataTable
        Try
            If (OpenConnToDBAward("ITALY") = False) Then
                Dim MySql As String = ""
                MySql = "select DISTINCT REF_DIA as REF,DENOMINAZIONE AS DESCRIPTION,QTH,EURA from DIA"
                If DxccCode > 0 Then MySql = MySql & " WHERE DXCC=" & DxccCode
                MySql = MySql & " order by REF_DIA asc"
                FillNewDatSet(MySql, MyDataTable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return MyDataTable
    End Function
    ''' <summary>
    ''' Applies the range scan of GetLettoniaEUCCfromZipCode to lithuania2 in the mia database. It
    ''' returns EURA then EUCC from the first matching row, or an empty list.
    ''' </summary>
    Public Function GetLituaniaEUCCfromZipCode(ParCap As String) As ArrayList
        Dim ArLat As New ArrayList
        Try
            If (OpenConnToDBAward("mia") = False) Then
                Dim MySql As String
                    MySql = "SELECT * FROM lithuania2"

                    Dim fromzip As Integer = 0
                    Dim tozip As Integer = 0
                    Dim CounterInt As Integer = 0
                    Dim intCAP As Integer = Val(ParCap)
                    Dim MyReader As OleDbDataReader = Nothing

                    If OpenReaderOnDBAward(MySql, MyReader) = False Then
                        If MyReader.HasRows Then
                            While MyReader.Read
                                If MyReader("from_zip").ToString.IndexOf("-") > 0 Then
                                    fromzip = Val(MyReader("from_zip").ToString.Remove(2, 1))
                                Else
                                    fromzip = Val(MyReader("from_zip"))
                                End If
                                If MyReader("to_zip").ToString.IndexOf("-") > 0 Then
                                    tozip = Val(MyReader("to_zip").ToString.Remove(2, 1))
                                Else
                                    tozip = Val(MyReader("to_zip"))
                                End If
                                For CounterInt = fromzip To tozip
                                    If CounterInt = intCAP Then
                                        ArLat.Add((MyReader("EURA") & "").ToString.Trim())
                                        ArLat.Add((MyReader("eucc") & "").ToString.Trim())
                                        Exit Try
                                    End If
                                Next
                            End While
                        End If
                    End If
            End If
        Catch ex As Exception
        Finally
            If ObjConDBAward IsNot Nothing Then ObjConDBAward.Close()
        End Try
        Return ArLat
    End Function
    ''' <summary>
    ''' Same column order and sort choice as GetDataTableEURA_Lettonia, run over lithuania2.
    ''' </summary>
    Public Function GetDataTableEURA_EUCC_Lituania(IsEUCC As Boolean) As DataTable
        Dim MyDataTable As New DataTable
        Try
            If (OpenConnToDBAward("mia") = False) Then
                Dim MySql As String = ""
                If IsEUCC Then
                    MySql = "SELECT DISTINCT EUCC,EURA,eucc_name as Description,regname as [REGION]"
                    MySql = MySql & " FROM lithuania2 ORDER BY eucc asc"
                Else
                    MySql = "SELECT DISTINCT EURA,EUCC,eucc_name as Description,regname as [REGION]"
                    MySql = MySql & " FROM lithuania2 ORDER BY eura asc"
                End If
                FillNewDatSet(MySql, MyDataTable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return MyDataTable
    End Function
    ''' <summary>
    ''' Same range scan as GetLettoniaEUCCfromZipCode, run over the luxembourg table of the mia
    ''' database.
    ''' </summary>
    Public Function GetLuxembourgEUCCfromZipCode(ParCap As String) As ArrayList
        Dim ArLat As New ArrayList
        Try
            If (OpenConnToDBAward("mia") = False) Then
                Dim MySql As String
                    MySql = "SELECT * FROM luxembourg"
                    Dim fromzip As Integer = 0
                    Dim tozip As Integer = 0
                    Dim CounterInt As Integer = 0
                    Dim intCAP As Integer = Val(ParCap)
                    Dim MyReader As OleDbDataReader = Nothing

                    If OpenReaderOnDBAward(MySql, MyReader) = False Then
                        If MyReader.HasRows Then
                            While MyReader.Read
                                If MyReader("from_zip").ToString.IndexOf("-") > 0 Then
                                    fromzip = Val(MyReader("from_zip").ToString.Remove(2, 1))
                                Else
                                    fromzip = Val(MyReader("from_zip"))
                                End If
                                If MyReader("to_zip").ToString.IndexOf("-") > 0 Then
                                    tozip = Val(MyReader("to_zip").ToString.Remove(2, 1))
                                Else
                                    tozip = Val(MyReader("to_zip"))
                                End If
                                For CounterInt = fromzip To tozip
                                    If CounterInt = intCAP Then
                                        ArLat.Add((MyReader("EURA") & "").ToString.Trim())
                                        ArLat.Add((MyReader("eucc") & "").ToString.Trim())
                                        Exit Try
                                    End If
                                Next
                            End While
                        End If
                    End If
            End If
        Catch ex As Exception
        Finally
            If ObjConDBAward IsNot Nothing Then ObjConDBAward.Close()
        End Try
        Return ArLat
    End Function
    ''' <summary>
    ''' Same listing as GetDataTableEURA_Lettonia, run over the luxembourg table.
    ''' </summary>
    Public Function GetDataTableEURA_Luxembourg(IsEUCC As Boolean) As DataTable
        Dim MyDataTable As New DataTable
        Try
            If (OpenConnToDBAward("mia") = False) Then
                Dim MySql As String = ""
                If IsEUCC Then
                    MySql = "SELECT DISTINCT EUCC,EURA,eucc_name as Description,regname as [REGION]"
                    MySql = MySql & " FROM luxembourg ORDER BY eucc asc"
                Else
                    MySql = "SELECT DISTINCT EURA,EUCC,eucc_name as Description,regname as [REGION]"
                    MySql = MySql & " FROM luxembourg ORDER BY eura asc"
                End If

                FillNewDatSet(MySql, MyDataTable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return MyDataTable
    End Function
    ''' <summary>
    ''' Returns the GIOTA reference stored for a MIA code in the EUROPE database. CTsql supplies the
    ''' argument's literal form, and NTV is called with an empty-string default. With several rows
    ''' the last one read wins.
    ''' </summary>
    Public Function GetGIOTARefFromMIA(ParMIA As String) As String
        Dim SRet As String = ""
        Try
            If (OpenConnToDBAward("EUROPE") = False) Then
                Dim MySql As String = "SELECT reference FROM giota where mia=" & CTsql(ParMIA)
                Dim MyReader As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(MySql, MyReader) = False Then
                    If MyReader.HasRows Then
                        While MyReader.Read
                            SRet = NTV(MyReader("reference"), "")
                        End While
                    End If
                End If
                MyReader = Nothing
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return SRet
    End Function
    ''' <summary>
    ''' Maps between a MIA code and a local award reference. With ParMia set, it returns the local
    ''' reference for that MIA code and entity. With ParMia empty, it does the reverse and finds
    ''' codice from ParLocalAwd. Every branch aliases its column as isola so one read loop serves
    ''' all of them, and the last row read wins.
    ''' </summary>
    Public Function GetLocalRefFromMia(ParMia As String, ParLocalAwd As String, ParCode As Short, ParDateqso As Date) As String
        Dim SRet As String = ""
        Try
            If (OpenConnToDBAward("MIA") = False) Then
                Dim MySql As String = ""
                If ParMia <> "" Then
                    If ParCode = 248 Or ParCode = 225 Then
                        ' For codes 248 and 225, a QSO on or after the cutoff date selects
                        ' iia_new. The same codes before the cutoff, or any other code at any
                        ' date, select awd.
                        If ParDateqso >= New DateTime(2013, 1, 1) Then
                            MySql = "SELECT distinct iia_new as isola FROM mia where codice=" & CTsql(ParMia) & " and code=" & ParCode
                        Else
                            MySql = "SELECT distinct awd as isola FROM mia where codice=" & CTsql(ParMia) & " and code=" & ParCode
                        End If
                    Else
                        MySql = "SELECT distinct awd as isola FROM mia where codice=" & CTsql(ParMia) & " and code=" & ParCode
                    End If
                Else
                    MySql = "SELECT distinct codice as isola FROM mia where awd=" & CTsql(ParLocalAwd) & " and code=" & ParCode
                End If
                Dim MyReader As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(MySql, MyReader) = False Then
                    If MyReader.HasRows Then
                        While MyReader.Read
                            SRet = (MyReader("isola") & "").ToString.Trim
                        End While
                    End If
                End If
                MyReader = Nothing
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return SRet
    End Function
    ''' <summary>
    ''' Lists MIA references for one entity, skipping rows whose codice is empty. It fills through
    ''' its own OleDbDataAdapter on ObjConDBAward instead of FillNewDatSet, then closes the
    ''' connection before disposing the adapter.
    ''' </summary>
    Public Function GetDataTableMIA(ParCode As Short) As DataTable
        Dim MyDataTab As New DataTable
        Try
            If (OpenConnToDBAward("MIA") = False) Then
                Dim MySql As String = "SELECT codice as [MIA Reference],IOTA,"
                MySql = MySql & "nome as Description FROM mia where code=" & ParCode & " and codice<>'' ORDER BY codice asc"
                Dim MyDataAdapter As New OleDbDataAdapter(MySql, Me.ObjConDBAward)
                MyDataAdapter.Fill(MyDataTab)
                ObjConDBAward.Close()
                MyDataAdapter.Dispose()
            End If
        Catch ex As Exception
        End Try
        Return MyDataTab
    End Function
    ''' <summary>
    ''' Lists IOCA references from the awd column of the same mia table, sorted by awd, without
    ''' filtering out empty values.
    ''' </summary>
    Public Function GetDataTableIOCA(ParCode As Short) As DataTable
        Dim MyDataTab As New DataTable
        Try
            If (OpenConnToDBAward("MIA") = False) Then
                Dim MySql As String = "SELECT awd as [IOCA Reference],nome as Island,"
                MySql = MySql & "IOTA FROM mia where code=" & ParCode & " ORDER BY awd asc"
                FillNewDatSet(MySql, MyDataTab)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return MyDataTab
    End Function

End Class
