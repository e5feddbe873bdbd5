' Reads reference data for awards from the award databases through the shared connection
' ObjConDBAward. It covers IARU region rows, the subdivision, zones and counties behind a worked
' callsign, award rules from the awddir table, and whether a callsign appears in the LoTW, epc or
' eqslag tables. Each method first asks OpenConnToDBAward for a named database and goes on only on
' ExecSqlOK. It builds its SQL by concatenating values passed through CTsql, reads through
' FillNewDatSet or OpenReaderOnDBAward, and closes the connection before returning. Every method
' catches and drops exceptions, so callers get the default value the method starts from instead of
' an error.
Imports System.Data.OleDb
Partial Public Class ClassAward

#Region "LegendaADIF"

    ''' <summary>
    ''' Groups one String per award reference, each Nothing until assigned; being a Structure, an
    ''' assigned copy is independent, so setting a field on the copy leaves the source unchanged.
    ''' </summary>
    Public Structure AWD
        Dim CCA As String
        Dim COUNTY As String
        Dim CORA As String
        Dim DAI As String
        Dim DDFM As String
        Dim DLI As String
        Dim DOK As String
        Dim DPF As String
        Dim H26 As String
        Dim IIA As String
        Dim IOCA As String
        Dim JCC As String
        Dim JCG As String
        Dim MIA As String
        Dim OBLAST As String
        Dim RDA As String
        Dim WAIP As String
        Dim WAJA As String
        Dim WAS As String
        Dim WAU As String
        Dim URDA As String
        Dim DCI As String
        Dim POLSKA As String
        Dim SP_POWIAT As String
        Dim C19D As String
        Dim TRA As String
        Dim WACE As String
        Dim WABRA As String
        Dim WAHUC As String
        Dim CCC As String
        Dim CDM As String
        Dim IOSA As String
        Dim LIGHTHOUSES As String
        Dim TPEA As String
        Dim WASL As String
        Dim DCS As String
        Dim DCIN As String
        Dim BCA As String
        Dim DCE As String
        Dim DIE As String
        Dim DME As String
        Dim DFCF As String
        Dim DIEI As String
        Dim DIA As String
        Dim GIA As String
        Dim DIFM As String
        Dim CANADAWARD As String
        Dim CISA As String
        Dim USISL As String
        Dim GCOTA As String
        Dim CASHOTA As String
        Dim COTA_RUSSIA As String
        Dim WABP As String
        Dim RAAG As String
        Dim WAB_SQ As String
        Dim WAB_LARGE_SQ As String
        Dim WAB_ISLANDS As String
        Dim WAB_BOOK_NR As String
        Dim WAB_CHANNEL_ISL As String
        Dim WAB_OVERSEAS_BH As String
        Dim WAB_DX As String
        Dim WFF As String
        Dim WALA As String
        Dim WANCA As String
        Dim HOLYLAND As String
        Dim WASA As String
        Dim SCA As String
        Dim IFFA As String
        Dim DMI As String
        Dim EURA As String
        Dim WLOTA As String
        Dim SCOTIA As String
        Dim SOTA As String
        Dim JIA As String
        Dim RRA As String
        Dim PIP_PORTUGAL As String
        Dim DIP As String
        Dim DIFO As String
        Dim SPIA As String
        Dim ATDA As String
        Dim ROMANIA As String
        Dim DAV As String
        Dim WVA As String
        Dim DAS As String
        Dim DAIN As String
        Dim PGA As String
        Dim GIOTA As String
        Dim DVGE As String
        Dim WCA As String
        Dim OK_COUNTIES_AWARD As String
        Dim SLOVENSKO As String
        Dim COTA_9A As String
        Dim CCA_OK As String
        Dim SCA_OM As String
        Dim S5_WCA As String
        Dim ZWP As String
        Dim RHO As String
        Dim COTA_YL As String
        Dim DCFP As String
        Dim DMHP As String
        Dim IDES As String
        Dim ASC_AWARD As String
        Dim IIA_NEW As String
        Dim LDK As String
        Dim DMF As String
        Dim DPI As String
        Dim WHSA As String
        Dim WAIL As String
        Dim DIA_IT As String
        Dim DVR As String
        Dim DEE As String
        Dim EUCC As String
    End Structure

#End Region

#Region "IARU"

    ''' <summary>
    ''' Carica datatable con gli stati IARU
    ''' </summary>
    ''' <param name="objDt"></param>
    ''' <remarks></remarks>
    Public Sub GetDataTableIARU(ByRef objDt As System.Data.DataTable)
        ' Fills objDt with the distinct code, country and prefix rows of iaru_r1. If the
        ' connection cannot be opened, the DataSet stays without tables and objDt keeps whatever
        ' the caller passed in; only an exception sets it to Nothing.
        Dim Dt As New DataSet
        Try
            If OpenConnToDBAward("ccc") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = ""
                sql = "select DISTINCT code,country,prefix from iaru_r1"

                Dim da As OleDbDataAdapter = New OleDbDataAdapter(sql, ObjConDBAward)

                da.Fill(Dt)
                da.Dispose()
                ObjConDBAward.Close()
            End If
            ' This guards the failed-connection case, where Fill never ran and Tables(0) would
            ' throw.
            If Dt.Tables.Count > 0 Then
                objDt = Dt.Tables(0)
            End If
        Catch ex As Exception
            objDt = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the distinct IARU country names in alphabetical order; on a failed connection or an
    ''' error the returned table is empty but never Nothing.
    ''' </summary>
    Public Function GetDataTable_IARU() As DataTable

        Dim dt As New DataTable

        Try

            If OpenConnToDBAward("CCC") = ClassBBlogger.SqlState.ExecSqlOK Then

                Dim sql As String = "SELECT DISTINCT country"
                sql &= " FROM iaru_r1 ORDER BY country asc"

                FillNewDatSet(sql, dt)

                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Torna la lista dei codici IARU
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetListOfCodeIARU() As String
        ' Builds a comma-separated list of the distinct iaru_r1 codes whose value, read through
        ' NTV with 0 as fallback, is above zero, so null or zero codes are dropped; codes 1, 2 and
        ' 3 give "1,2,3", and no rows or a failed connection give an empty string.
        Dim il As String = ""
        Try
            If OpenConnToDBAward("ccc") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = ""
                Dim rs As OleDbDataReader = Nothing
                sql = "select DISTINCT code from iaru_r1"
                If OpenReaderOnDBAward(sql, rs) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If rs.HasRows Then
                        While rs.Read
                            If NTV(rs.Item("code"), 0) > 0 Then
                                il &= rs.Item("code").ToString & ","
                            End If
                        End While
                    End If
                    ' Each code was appended with a trailing comma, so the last one is removed
                    ' here.
                    If il.EndsWith(",") Then
                        il = il.Substring(0, il.Length - 1)
                    End If
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return il
    End Function

    ''' <summary>
    ''' Torna il Sub Divisione del dxcc per le WAS USA-CAN o WAB-WAC OCEANIA e NORDAMERICA oppure nothing se l'award non è di queste tipo
    ''' Se Dxcc=ND oppure QTH  viene utilizzata la WAC per sapere qual'è la tabella da interrogare
    ''' </summary>
    ''' <param name="ParQso">QSOLOG che si vuol trattare</param>
    ''' <param name="ParCap">Codice da interrogare</param>
    ''' <param name="ParSubDiv">Passata l'indicazione del suddivisione se esiste, si prende da le tabelle awwas,awwca,awwba,awwae oppure main se is tratta di awwcq , GST200 se awwade,deutsch se awwde</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDXCC_SubDivision(ByVal ParQso As ClassBBlogger.QSOLOG, ByVal ParCap As String, ByRef ParSubDiv As SUBdxcc) As SUBdxcc
        ' Finds the subdivision row for the QSO's callsign. It clears ParSubDiv, picks a database
        ' and a table from the continent and DXCC code, then queries keys built from the callsign
        ' until a row matches; the same structure is written through ByRef and also returned.
        Dim IsSPC As Boolean = False
        Dim IsGERMANY As Boolean = False
        Dim DesSelDxcc As String
        Dim SelDxcc As String
        Dim subcall As String
        Dim sublen As Int16


        ' Every field is cleared before the lookup so a failed or partial match never keeps values
        ' from the caller's structure; COUNTY gets a fresh list because the NA/OC branch appends
        ' to it.
        ParSubDiv.COUNTRY = String.Empty
        ParSubDiv.PREFIX = String.Empty
        ParSubDiv.CONT = String.Empty
        ParSubDiv.SUBDIVISION = String.Empty
        ParSubDiv.CQ_ZONE = Nothing
        ParSubDiv.ITU_ZONE = Nothing
        ParSubDiv.ID_PREF = String.Empty
        ParSubDiv.LOCATOR = String.Empty
        ParSubDiv.CODE = Nothing

        ParSubDiv.COUNTY = New ArrayList
        ParSubDiv.OBL_CODE = String.Empty
        ParSubDiv.DOK_CODE = String.Empty
        ParSubDiv.RDA_CODE = String.Empty
        ParSubDiv.WAS = String.Empty

        Try
            DesSelDxcc = String.Empty
            ' SelDxcc starts as the QSO's DXCC name and is used as the table name, while
            ' DesSelDxcc is the database key for OpenConnToDBAward. The continent switch overrides
            ' them: an EU QSO with CODEDXCC 248 opens ITALY and queries table ITALY, while another
            ' EU code opens EUROPE and keeps its own DXCC name as the table. A WAC outside the
            ' listed continents leaves DesSelDxcc empty.
            SelDxcc = ParQso.DXCC
            ' scelgo la colonna e la tabella da interrogare
            Select Case ParQso.WAC
                Case "EU"
                    DesSelDxcc = "EUROPE"
                    Select Case ParQso.CODEDXCC
                        Case 15 ' RUSSIA
                            DesSelDxcc = "RUSSIA"
                            SelDxcc = "RUSSIA"
                        Case 54 ' BELARUS
                            DesSelDxcc = "RUSSIA"
                            SelDxcc = "RUSSIA"
                        Case 126 ' RUSSIA
                            DesSelDxcc = "RUSSIA"
                            SelDxcc = "RUSSIA"
                        Case 151 ' RUSSIA
                            DesSelDxcc = "RUSSIA"
                            SelDxcc = "RUSSIA"
                        Case 288 ' UKRAINA
                            DesSelDxcc = "EUROPE"
                            SelDxcc = "UKRAINE"
                        Case 248 ' ITALY
                            DesSelDxcc = "ITALY"
                            SelDxcc = "ITALY"
                        Case 225 ' SARDINIA
                            DesSelDxcc = "EUROPE"
                            SelDxcc = "SARDINIA"
                        Case Else
                            DesSelDxcc = "EUROPE"
                    End Select

                Case "SA"
                    DesSelDxcc = "SUDAMERICA"
                    Select Case ParQso.CODEDXCC
                        Case 47, 112, 125, 217 ' CHILE
                            SelDxcc = "CHILE"
                    End Select

                Case "NA"
                    DesSelDxcc = "NORDAMERICA"
                    SelDxcc = "USA"

                Case "AN" ' se antartide oppure rdaor
                    DesSelDxcc = "RUSSIA"
                    SelDxcc = "RUSSIA"

                Case "AS" ' se e.r o asia
                    DesSelDxcc = "ASIA"
                    If ParQso.CODEDXCC = 15 Then
                        DesSelDxcc = "RUSSIA"
                        SelDxcc = "RUSSIA"
                    End If

                Case "OC"
                    ' In Oceania code 110 is routed to the NORDAMERICA database and USA table, so
                    ' it also takes the zip lookup and the county handling below.
                    If ParQso.CODEDXCC = 110 Then
                        DesSelDxcc = "NORDAMERICA"
                        SelDxcc = "USA"
                    Else
                        DesSelDxcc = "OCEANIA"
                    End If
            End Select

            ' IsSPC marks tables whose SUBDIVISION column is copied into ParSubDiv; because
            ' SelDxcc may still hold the QSO's own DXCC name, names the switch never sets, such as
            ' AZORES, can also match.
            If SelDxcc = "AZORES" Or
                SelDxcc = "BELARUS" Or
                SelDxcc = "SARDINIA" Or
                SelDxcc = "UKRAINE" Or
                SelDxcc = "CHINA" Or
                SelDxcc = "TAJIKISTAN" Or
                SelDxcc = "ITALY" Or
                SelDxcc = "AUSTRALIA" Or
                SelDxcc = "CORA_RUSSIA" Or
                SelDxcc = "RUSSIA" Or
                SelDxcc = "ARGENTINA" Or
                SelDxcc = "BOLIVIA" Or
                SelDxcc = "BRAZIL" Or
                SelDxcc = "CHILE" Or
                SelDxcc = "URUGUAY" Then

                IsSPC = True
            End If
            ' IsGERMANY marks the tables whose OBL_CODE column is copied into ParSubDiv.
            If SelDxcc = "CORA" Or
                SelDxcc = "UKRAINE" Or
                SelDxcc = "COTA_RUSSIA" Or
                SelDxcc = "RUSSIA" Or
                SelDxcc = "RDA" Then
                IsGERMANY = True
            End If

            ' If this database cannot be opened nothing is looked up and ParSubDiv is returned
            ' cleared.
            If OpenConnToDBAward(DesSelDxcc) = ClassBBlogger.SqlState.ExecSqlOK Then
                '
                ' eseguo il test sui trattamenti speciali per i prefissi
                '
                Dim rs As OleDbDataReader = Nothing


                Dim P5Pre As String = String.Empty
                Dim p5Num As Byte = 0

                Dim x As Byte = 0

                ' The callsign is reduced by GetOwnCallForDxccWpx to its HisCall part; sublen
                ' starts at its full length and shrinks by one each time a default prefix query
                ' returns no rows.
                Dim MyCapModif As String = ModuleGlobal.BBL.GetOwnCallForDxccWpx(ParQso.CALLSIGN).HisCall
                sublen = MyCapModif.Length
                subcall = ""

                ' The loop runs at most once per character. Country-specific branches empty
                ' MyCapModif after building one query, so the check at the top ends the loop on
                ' the next pass. Only Case Else retries with ever shorter prefixes: "IK2ABC" is
                ' tried as "IK2ABC", then "IK2AB", "IK2A" and so on until a row matches.
                For y As Int16 = 0 To MyCapModif.Length - 1


                    If MyCapModif = String.Empty Then
                        Exit For
                    End If

                    Select Case ParQso.CODEDXCC
                        Case 100 ' sp
                            ' For code 100 the key is "?#" plus the letter after the first digit,
                            ' or two letters when that letter is G or X: "SP9GAB" gives "?#GA" and
                            ' "SP9ABC" gives "?#A". IndexOf finds that same digit because it is
                            ' its first occurrence.
                            For x = 0 To MyCapModif.Length - 1
                                If IsNumeric(MyCapModif.Substring(x, 1)) = True Then
                                    p5Num = MyCapModif.Substring(x, 1)
                                    Dim cnu As String = MyCapModif.Substring(MyCapModif.IndexOf(CStr(p5Num)) + 1, 1)
                                    If cnu = "G" Or cnu = "X" Then
                                        P5Pre = "?#" & MyCapModif.Substring(MyCapModif.IndexOf(CStr(p5Num)) + 1, 2)
                                        Exit For
                                    Else
                                        P5Pre = "?#" & MyCapModif.Substring(MyCapModif.IndexOf(CStr(p5Num)) + 1, 1)
                                        Exit For
                                    End If

                                End If
                            Next
                            MyCapModif = String.Empty
                            subcall = "SELECT * FROM " & SelDxcc & " where prefix=" & CTsql(P5Pre) & ""
                        Case 288 ' UKRAINE
                            ' For 288, calls starting UU, UR, UT, UX or UY whose letter after the
                            ' digit is J or U keep their two-letter head, so "UR5JAA" gives
                            ' "UR#J". Others give "?#" and that letter, so "UT1AA" gives "?#A".
                            ' This query filters column PRFX instead of prefix.
                            For x = 0 To MyCapModif.Length - 1
                                If IsNumeric(MyCapModif.Substring(x, 1)) = True Then
                                    p5Num = MyCapModif.Substring(x, 1)
                                    Dim enne As String = MyCapModif.Substring(0, 2)
                                    Dim cnu As String = MyCapModif.Substring(MyCapModif.IndexOf(CStr(p5Num)) + 1, 1)
                                    If (enne = "UU" Or enne = "UR" Or enne = "UT" Or enne = "UX" Or enne = "UY") AndAlso (cnu = "J" Or cnu = "U") Then
                                        P5Pre = enne & "#" & MyCapModif.Substring(MyCapModif.IndexOf(CStr(p5Num)) + 1, 1)
                                        Exit For
                                    Else
                                        P5Pre = "?#" & cnu
                                        Exit For
                                    End If

                                End If
                            Next
                            MyCapModif = String.Empty
                            subcall = "SELECT * FROM " & SelDxcc & " where PRFX=" & CTsql(P5Pre) & ""


                        Case 144 ' bosnia
                            ' For 144 the key is "?#" and the letter after the first digit, e.g.
                            ' "E71ABC" gives "?#A".
                            For x = 0 To MyCapModif.Length - 1
                                If IsNumeric(MyCapModif.Substring(x, 1)) = True Then
                                    p5Num = MyCapModif.Substring(x, 1)
                                    P5Pre = "?#" & MyCapModif.Substring(MyCapModif.IndexOf(CStr(p5Num)) + 1, 1)
                                    Exit For
                                End If
                            Next
                            MyCapModif = String.Empty
                            subcall = "SELECT * FROM " & SelDxcc & " where prefix=" & CTsql(P5Pre) & ""

                        Case 15, 27, 54, 61, 126, 151
                            ' Three listed calls are used whole as the key; others take "?" plus
                            ' the first digit and the character after it, so "UA3ABC" gives "?3A".
                            ' For codes 27, 61, 126 and 151 the last character is then dropped:
                            ' "?3A" becomes "?3" and "R1AN" becomes "R1A".
                            If MyCapModif = "R1AN" Or MyCapModif = "R1FJ" Or MyCapModif = "R1MV" Then
                                P5Pre = MyCapModif
                            Else
                                For x = 0 To MyCapModif.Length - 1
                                    If IsNumeric(MyCapModif.Substring(x, 1)) = True Then
                                        p5Num = MyCapModif.Substring(x, 1)
                                        P5Pre = "?" & MyCapModif.Substring(MyCapModif.IndexOf(CStr(p5Num)), 2)
                                        Exit For
                                    End If

                                Next
                            End If

                            MyCapModif = String.Empty

                            Select Case ParQso.CODEDXCC
                                Case 27, 61, 126, 151
                                    P5Pre = P5Pre.Substring(0, P5Pre.Length - 1)
                            End Select

                            subcall = "SELECT * FROM " & SelDxcc & " where prefix=" & CTsql(P5Pre) & ""
                        Case 6, 110, 291
                            ' For codes 6, 110 and 291 the lookup matches ParCap against the zip
                            ' column instead of the callsign, and builds that query only when
                            ' ParCap is non-empty.
                            If ParCap <> "" Then
                                MyCapModif = String.Empty
                                subcall = "SELECT * FROM " & SelDxcc & " where zip=" & CTsql(ParCap) & ""
                            End If
                        Case Else


                            ' By default the first sublen characters of the call are matched
                            ' against the prefix column.
                            P5Pre = MyCapModif.Substring(0, sublen)
                            subcall = "SELECT * FROM " & SelDxcc & " where prefix=" & CTsql(P5Pre) & ""
                    End Select

                    ' A failed query ends the loop; a query with no rows shortens sublen so the
                    ' next pass tries a shorter key.
                    If OpenReaderOnDBAward(subcall, rs) = ClassBBlogger.SqlState.ExecSqlOK Then
                        If rs.HasRows Then
                            While rs.Read
                                Try
                                    ' A key built with "?" takes ID_PREF from the row, any other
                                    ' key takes PREFIX. Each column is read inside its own Try, so
                                    ' a column missing from the chosen table leaves only that
                                    ' field at its cleared value.
                                    If Not rs.Item("PREFIX") Is Nothing Then
                                        If P5Pre.Contains("?") Then
                                            ParSubDiv.PREFIX = (rs.Item("ID_PREF") & "").ToString.Trim
                                        Else
                                            ParSubDiv.PREFIX = (rs.Item("PREFIX") & "").ToString.Trim
                                        End If

                                    End If
                                Catch ex As Exception
                                End Try

                                Try
                                    If Not rs.Item("CODE") Is Nothing Then
                                        ' Val turns the CODE column into a number, giving 0 for
                                        ' text that does not start with digits.
                                        ParSubDiv.CODE = Val(rs.Item("CODE"))
                                    End If
                                Catch ex As Exception
                                End Try

                                ' inserisce il valore del suffisso in ParSubDiv.SUBDIVISION
                                Try
                                    If IsSPC = True Then
                                        ParSubDiv.SUBDIVISION = (rs.Item("SUBDIVISION") & "").ToString.Trim
                                    End If
                                Catch ex As Exception
                                End Try

                                Try
                                    If IsGERMANY = True Then
                                        ParSubDiv.OBL_CODE = (rs.Item("OBL_CODE") & "").ToString.Trim
                                    End If
                                Catch ex As Exception
                                End Try


                                ' Counties and the WAS state are read only for North America and
                                ' Oceania. Up to three non-empty COUNTY columns are appended, and
                                ' WAS is set only when both was and state are non-null, e.g. "ab"
                                ' and "Name" give "[AB] Name".
                                If ParQso.WAC = "NA" Or ParQso.WAC = "OC" Then

                                    Try
                                        If (rs.Item("COUNTY") & "") <> "" Then
                                            ParSubDiv.COUNTY.Add(rs.Item("COUNTY").ToString.Trim)

                                        End If

                                        If (rs.Item("COUNTY2") & "") <> "" Then
                                            ParSubDiv.COUNTY.Add(rs.Item("COUNTY2").ToString.Trim)
                                        End If

                                        If (rs.Item("COUNTY3") & "") <> "" Then
                                            ParSubDiv.COUNTY.Add(rs.Item("COUNTY3").ToString.Trim)
                                        End If

                                        If Not IsDBNull(rs.Item("WAS")) And Not IsDBNull(rs.Item("STATE")) Then
                                            ParSubDiv.WAS = "[" & rs.Item("was").ToString.Trim.ToUpper & "] " & rs.Item("state").ToString.Trim
                                        End If
                                    Catch ex As Exception
                                    End Try


                                End If

                                Try
                                    ' Both zones are stored as trimmed text, not numbers.
                                    ParSubDiv.CQ_ZONE = rs.Item("CQ_ZONE").ToString.Trim & ""
                                Catch ex As Exception
                                End Try

                                Try
                                    ParSubDiv.ITU_ZONE = rs.Item("ITU_ZONE").ToString.Trim & ""
                                Catch ex As Exception
                                End Try

                                ' This Exit For leaves the For y loop, not the While, so only the
                                ' first returned row fills ParSubDiv and no shorter prefix is
                                ' tried after a match.
                                Exit For
                            End While
                            rs.Close()
                        Else
                            sublen = sublen - 1


                        End If

                    Else
                        Exit For
                    End If

                Next y
                rs = Nothing


            End If

        Catch ex As Exception
        End Try


        ' The close sits outside the Try so the connection is also closed when an exception cut
        ' the lookup short.
        If ObjConDBAward.State = ConnectionState.Open Then
            ObjConDBAward.Close()
        End If

        Return ParSubDiv
    End Function

#End Region

#Region "AWD TABLE"

    ''' <summary>
    ''' Returns all awddir rows for an award name. "DXCC_DIAMOND_CHALLENGE" is mapped to
    ''' "DIAMOND_DXCC" first, and any other name starting with DXCC, such as "DXCC_CW", becomes
    ''' "DXCC". The order of the tests matters, since the first name also starts with DXCC.
    ''' </summary>
    Public Function GetAWD_DIRECTIONS(ByVal Parawd As String) As DataTable
        Dim mydtaw As New DataTable
        Try

            If Parawd = "DXCC_DIAMOND_CHALLENGE" Then
                Parawd = "DIAMOND_DXCC"
            ElseIf Parawd.StartsWith("DXCC") Then
                Parawd = "DXCC"
            End If

            If OpenConnToDBAward("AWDDIRECTIONS") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = "SELECT * FROM awddir where award=" & CTsql(Parawd) & ""
                FillNewDatSet(sql, mydtaw)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return mydtaw
    End Function

    Public Function AwardIsValid(ByVal ParAwd As String, ByVal ParDataqso As Date, Optional ByVal Parmsg As Boolean = False, Optional ByVal ParCode As Int16 = 0) As Boolean
        ' Starts valid, and only a readable awddir row can make it invalid, so a failed connection
        ' or an error returns True. A QSO dated before qso_valid_from is invalid. When active_dxcc
        ' lists codes and ParCode is above zero, the code must be among them: with "248,225",
        ' ParCode 248 passes, 100 fails, and 0 skips the check.
        Dim valido As Boolean = True
        Try
            If OpenConnToDBAward("AWDDIRECTIONS") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = "SELECT active_dxcc,qso_valid_from FROM awddir where award=" & CTsql(ParAwd) & ""
                Dim rs As OleDbDataReader = Nothing
                ' lsc is declared outside the read loop, so codes from several matching rows add
                ' up to one list.
                Dim lsc As New ArrayList
                If OpenReaderOnDBAward(sql, rs) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If rs.HasRows Then
                        While rs.Read
                            Dim s2 As String = NTV(rs.Item("active_dxcc"), "").ToString
                            For Each Cdx As String In s2.Split(",")
                                If Cdx <> "" Then
                                    lsc.Add(Cdx)
                                End If
                            Next
                            If Not IsDBNull(rs.Item("qso_VALID_FROM")) Then
                                If ParDataqso < CDate(rs.Item("QSO_VALID_FROM")) Then valido = False
                            End If

                            '' non è valido
                            If lsc.Count > 0 And ParCode > 0 Then
                                If Not lsc.Contains(ParCode.ToString) Then valido = False
                            End If

                        End While
                    End If
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        ' The message box is shown only when Parmsg is set, so callers can check validity without
        ' a dialog.
        If Parmsg = True Then
            If valido = False Then
                MsgBox(BBL.GetResource("MsgDataNonValidaaward") & " " & ParAwd, MsgBoxStyle.Information)
            End If
        End If

        Return valido
    End Function

    Public Function DateOfValidity(ByVal ParAwd As String) As DateTime
        ' Returns QSO_VALID_FROM of the last matching row. With no row or a failed connection it
        ' returns this fixed default; a null column makes CDate throw, and the Catch keeps the
        ' last value set.
        Dim valido As DateTime = New DateTime(1948, 1, 1)
        Try
            If OpenConnToDBAward("AWDDIRECTIONS") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = "SELECT QSO_VALID_FROM FROM awddir where award=" & CTsql(ParAwd) & ""
                Dim rs As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(sql, rs) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If rs.HasRows Then
                        While rs.Read
                            valido = CDate(rs.Item("QSO_VALID_FROM"))
                        End While
                    End If
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return valido
    End Function

    ''' <summary>
    ''' Verifica se l'utente e' abilitato all'utilizzo del LOTW
    ''' </summary>
    ''' <param name="ParCall"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsUserLOTW(ByVal ParCall As String) As Boolean
        ' The default is True, so the result is False only when the query ran and found no LoTW
        ' row for the callsign; a failed connection or an error returns True.
        Dim valido As Boolean = True
        Try
            If OpenConnToDBAward("LoTW") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = "SELECT ID FROM LoTW where CALLSIGN=" & CTsql(ParCall) & ""
                Dim rs As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(sql, rs) = ClassBBlogger.SqlState.ExecSqlOK Then
                    valido = rs.HasRows
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return valido
    End Function

    Public Function IsUserEPC(ByVal ParCall As String) As Boolean
        ' Unlike IsUserLOTW this defaults to False, so only a row in epc for the callsign returns
        ' True; it uses the same LoTW database key.
        Dim valido As Boolean = False
        Try
            If OpenConnToDBAward("LoTW") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = "SELECT epc_nr FROM epc where CALLSIGN=" & CTsql(ParCall) & ""
                Dim rs As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(sql, rs) = ClassBBlogger.SqlState.ExecSqlOK Then
                    valido = rs.HasRows
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return valido
    End Function

    Public Function IsUserEQSLAG(ByVal ParCall As String) As Boolean
        ' Defaults to False like IsUserEPC; True only when eqslag holds a row for the callsign.
        Dim valido As Boolean = False
        Try
            If OpenConnToDBAward("LoTW") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = "SELECT id FROM eqslag where CALLSIGN=" & CTsql(ParCall) & ""
                Dim rs As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(sql, rs) = ClassBBlogger.SqlState.ExecSqlOK Then
                    valido = rs.HasRows
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return valido
    End Function

    Public Function ListUserEQSLAG() As ArrayList
        ' Returns the distinct eqslag callsigns in ascending order. A failed connection or query
        ' gives an empty list, and rows read before an error are kept.
        Dim arrcall As New ArrayList
        Try

            If OpenConnToDBAward("LoTW") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = "SELECT distinct callsign FROM eqslag order by callsign asc"
                Dim rs As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(sql, rs) = ClassBBlogger.SqlState.ExecSqlOK Then
                    While rs.Read()
                        arrcall.Add(rs.Item("callsign"))
                    End While
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try

        Return arrcall
    End Function

#End Region

End Class
