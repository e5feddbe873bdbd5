' Looks up name, address, city, postal code, state and locator for a callsign and stores them in a
' ClassBBlogger.OM record, or builds a QTH text for a QSO from its award references.
' GetAllInformationFromCallbook is the entry point. It clears the record, then calls either the
' ClassWeb lookups or the configured local sources: the native callbook library, the two OleDb
' tables, or chains of them. An empty NAMEOM is read as "not found" and moves on to the next
' source. It then checks the locator and joins the pieces into one ADDRESS line, calling
' GetPostalCode when no postal code came back. The OleDb lookups use connections held in
' ModuleGlobal.BBL, which they open when closed and leave open.
Imports System.Data.OleDb
Imports System.Text
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Holds only Shared helpers plus an empty constructor, so callers use it without keeping an
''' instance.
''' </summary>
Public Class ClassCallbook

    'Definisce le API visual basic necessarie per il funzionamento della classe
    Private Declare Sub sGetVersionNr Lib "raccd32a" (ByRef AVersionNr As Integer)
    ''' <summary>
    ''' Checks the callbook database in the folder ADriveInfo against the version number read by
    ''' sGetVersionNr; the outcome comes back through the ByRef integers.
    ''' </summary>
    Private Declare Sub sCheckDatabaseFormat Lib "raccd32a" (ByVal ADriveInfo As String, ByRef AResult As Integer, ByRef AErrorCode As Integer)
    ''' <summary>
    ''' Writes the lookup result into the string passed as AInfo, so the caller must hand in a
    ''' buffer already long enough (GetCallbookInfoRAC uses 500 spaces). AErrorCode is 0 on success.
    ''' </summary>
    Private Declare Sub sGetCallInfo Lib "raccd32a" (ByVal ADriveInfo As String, ByVal ACall As String, ByVal AInfo As String, ByRef AErrorCode As Integer)

    ''' <summary>
    ''' Fills NAMEOM, ADDRESS, CAP and STATE from the native callbook. The reply is a run of fields,
    ''' each preceded by a control character (code below 32) whose value names the field that
    ''' follows. ParcodeDxcc is accepted but not read here.
    ''' </summary>
    Public Shared Sub GetCallbookInfoRAC(ByRef objOM As ClassBBlogger.OM, ParcodeDxcc As Integer)

        'DELEGATO IL COMPITO DI INTERROGARE IL RAC
        Try

            'Definisce le variabili necessarie al funzionamento dell'applicazione,in particolare la variabile ReturnedString ed è li che troveremo tutte le informazioni che ci potrebbero interessare sulla struttura della risposta
            Dim nVersionNr As Integer = 0
            ' Shared by the format check and the lookup; its value after sGetCallInfo decides
            ' whether the reply is parsed.
            Dim iErrorCode As Integer = 0
            ' Preallocated buffer that sGetCallInfo writes into; unused positions stay as spaces.
            Dim ReturnedString As String = Space(500)

            'controllo che leggo nominativo calcolato dalla chiamata
            Dim strCallbook As String = ModuleGlobal.LeggeFileIniBBLogger("MainConfiguration", "RacPath")
            ' The setting holds a file path; removing the file name that Dir returns leaves the
            ' folder the native calls expect, e.g. "C:\cb\x.dat" becomes "C:\cb\".
            strCallbook = strCallbook.Replace(Dir(strCallbook), "")
            'controllo il corretto funzionamento del sistema prima di procedere oltre
            sGetVersionNr(nVersionNr)
            ' Must come after sGetVersionNr, because it receives the version number just read.
            sCheckDatabaseFormat(strCallbook, nVersionNr, iErrorCode)
            'se tutto è ok procedo oltre
            sGetCallInfo(strCallbook, objOM.CALLSIGN, ReturnedString, iErrorCode)
            'cosi facendo dovrò rimuovere il nominativo di origine originariamente memorizzato all'interno dell'oggetto del rac
            If iErrorCode = 0 Then
                'l'indice 1 deve restituirmi sempre il nominativo che ho inviato alla funzione, procedo inoltre ad inizializzare le variabili che mi occorrono per la lettura del risultato
                Dim contenuto As String = String.Empty
                ' The field index starts at 1, so text before the first control character is
                ' handled as the callsign field.
                Dim index As Integer = 1 'uso il valore 1 come default perchè il primo elemento non mi serve
                Dim basestr As String = String.Empty
                'effettuo il peeling del risultato resituito dalla funzione
                For i As Integer = 0 To ReturnedString.Length - 1
                    ' Works one character at a time, because any character below 32 ends the
                    ' current field.
                    basestr = ReturnedString.Substring(i, 1)
                    ' Text after the last control character is never handled, since a field is
                    ' only processed when the next control character arrives; the trailing buffer
                    ' spaces are dropped this way.
                    If Asc(basestr) < 32 Then
                        ' Empty fields (two control characters in a row) skip the Select, so they
                        ' set nothing.
                        If contenuto <> "" Then
                            'verifico il contenuto in base al valore dell'indice
                            Select Case index
                                ' A reply for a different callsign clears the fields and ends the
                                ' method, so no foreign data is kept.
                                Case 1
                                    If objOM.CALLSIGN <> contenuto.Trim Then
                                        objOM.NAMEOM = String.Empty
                                        objOM.CAP = String.Empty
                                        objOM.STATE = String.Empty
                                        objOM.ADDRESS = String.Empty
                                        Exit Sub
                                    End If
                                ' Name and address come from one field, split at its first comma;
                                ' e.g. "NAME,STREET 1" gives NAMEOM "NAME" and ADDRESS "STREET 1".
                                ' With no comma, or a comma in first position, neither field is
                                ' set.
                                Case 2
                                    If contenuto.IndexOf(",") > 0 Then
                                        objOM.NAMEOM = contenuto.Substring(0, contenuto.IndexOf(",")).Trim
                                        objOM.ADDRESS = contenuto.Substring(contenuto.IndexOf(",") + 1).Trim
                                    End If
                                ' Stored untrimmed, unlike the other fields.
                                Case 5
                                    'il cap non lo tratto per il momento, verra poi eventualmente trattato successivamente'
                                    objOM.CAP = contenuto
                                Case 16
                                    objOM.STATE = contenuto.Trim
                                ' Fields 3 and 4 are recognised but ignored; every other index
                                ' also falls through.
                                Case 3 'city 
                                Case 4 'county
                            End Select
                            ' Cleared so that the next field starts empty.
                            contenuto = String.Empty
                        End If
                        ' Evaluates to the control character's own code, so a chr(16) separator
                        ' makes the next field index 16, the state.
                        index = 1 + Asc(basestr) - 1
                    Else
                        ' Printable characters, including spaces, build up the current field.
                        contenuto += basestr
                    End If
                Next

            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Starts the external callbook.exe from the configured folder, but only after the same version
    ''' and format check used for lookups succeeds. Otherwise it shows the String9 resource message.
    ''' </summary>
    Public Shared Sub LunchCallbook()

        'DELEGATO IL COMPITO DI INTERROGARE IL RAC
        Dim iErrorCode As Integer = 0
        Try

            'controllo che leggo nominativo calcolato dalla chiamata
            Dim strCallbook As String = ModuleGlobal.LeggeFileIniBBLogger("MainConfiguration", "RacPath")
            ' Same path trimming as in GetCallbookInfoRAC, leaving the folder with its trailing
            ' separator so the file name can be appended directly.
            strCallbook = strCallbook.Replace(Dir(strCallbook), "")
            'controllo il corretto funzionamento del sistema prima di procedere oltre
            Dim nVersionNr As Integer = 0
            sGetVersionNr(nVersionNr)
            sCheckDatabaseFormat(strCallbook, nVersionNr, iErrorCode)
            If iErrorCode = 0 Then
                ' The folder from the settings is joined directly with the executable name.
                System.Diagnostics.Process.Start(strCallbook & "callbook.exe")
            Else
                ' A failed format check and an exception both show the same String9 message.
                MsgBox(ModuleGlobal.BBL.GetResource("String9"), vbExclamation)
            End If

        Catch ex As Exception
            MsgBox(ModuleGlobal.BBL.GetResource("String9"), vbExclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Pulls a postal code out of free text, using the rule set chosen by the numeric country code
    ''' ParCod. It returns an empty string for codes it does not list, when nothing matches, or when
    ''' an exception occurs.
    ''' </summary>
    Public Shared Function GetPostalCode(ParCity As String, ParCod As Integer) As String

        ' The result; it stays empty unless a rule accepts a candidate.
        Dim strPOstal As String = String.Empty
        ' Digits gathered so far for the current candidate.
        Dim Mypostal As String = String.Empty
        ' Counts non-digit characters met while a partial candidate is open; on reaching 2 the
        ' candidate is thrown away.
        Dim index As Short = 0

        Try

            ' Only the text after the first comma is searched, e.g. "STREET 5, 00100 TOWN" becomes
            ' " 00100 TOWN", so the house number is skipped.
            If ParCity.Contains(",") Then ParCity = ParCity.Substring(ParCity.IndexOf(",") + 1)


            Select Case ParCod

                ' These codes take the first run of 5 digits. One separator anywhere inside the
                ' run is tolerated: "00 123" gives "00123", while "12, 345" resets at the second
                ' non-digit and finds nothing. Longer runs are cut at 5, so "123456" gives
                ' "12345".
                Case 6, 21, 28, 29, 32, 36, 40, 45, 52, 63, 79, 84, 110, 146, 162, 169, 175, 214, 224, 225, 227, 236, 248, 281, 288, 291, 298, 453, 497, 508, 509, 516
                    For i As Short = 0 To ParCity.Length - 1
                        If IsNumeric(ParCity.Substring(i, 1)) Then
                            Mypostal += ParCity.Substring(i, 1)
                            If Mypostal.Length = 5 Then
                                strPOstal = Mypostal
                                Exit For
                            End If
                        Else
                            If Mypostal <> String.Empty Then
                                If Mypostal.Length = 5 Then
                                    strPOstal = Mypostal
                                    Exit For
                                Else
                                    ' The counter is not reset by later digits, so it counts all
                                    ' separators inside one candidate, not only consecutive ones:
                                    ' "1 2 3" resets at the second space.
                                    index += 1
                                    If index >= 2 Then
                                        Mypostal = String.Empty
                                        index = 0
                                    End If
                                End If
                            End If
                        End If
                    Next
                    If Mypostal.Length = 5 Then strPOstal = Mypostal

                ' Same scan as above but for 4 digits. It stops as soon as the fourth digit is
                ' added, so the result always has exactly 4 digits, e.g. "AB 1234 X" gives "1234".
                Case 13, 24, 118, 145, 206, 209, 212, 215, 221, 239, 254, 259, 263, 266, 272, 287, 499
                    For i As Short = 0 To ParCity.Length - 1
                        If IsNumeric(ParCity.Substring(i, 1)) Then
                            Mypostal += ParCity.Substring(i, 1)
                            If Mypostal.Length >= 4 Then
                                Exit For
                            End If
                        Else
                            If Mypostal <> String.Empty Then
                                If Mypostal.Length >= 4 Then
                                    Exit For
                                Else
                                    index += 1
                                    If index >= 2 Then
                                        Mypostal = String.Empty
                                        index = 0
                                    End If
                                End If
                            End If
                        End If
                    Next
                    If Mypostal.Length >= 4 Then strPOstal = Mypostal

                Case 269
                    'Palestina
                    Dim strtempo As String = ""
                    ' Only text containing a hyphen is searched here; without one strtempo stays
                    ' empty and no code is found.
                    If ParCity.Contains("-") Then
                        strtempo = ParCity.Replace("-", "")
                    End If
                    ' With the hyphens removed, "12-345" becomes "12345"; commas become spaces so
                    ' they split tokens, and the first 5-digit token is taken.
                    strtempo = strtempo.Replace(",", " ")
                    For Each str As String In strtempo.Split(" "c)
                        If IsNumeric(str) And str.Length = 5 Then
                            Mypostal = str
                            Exit For
                        End If
                    Next
                    If Mypostal.Length = 5 Then strPOstal = Mypostal

                Case 284
                    'Taiwan
                    For Each str As String In ParCity.Split(" "c)
                        ' A 3-digit token is remembered as the first part of a code.
                        If IsNumeric(str) And str.Length = 3 Then Mypostal = str
                        ' When no 3-digit part has been found yet, a hyphenated token gives up all
                        ' its digits, e.g. "123-45" gives "12345".
                        If str.Contains("-") And Mypostal = "" Then
                            For i As Short = 0 To str.Length - 1
                                If IsNumeric(str.Substring(i, 1)) Then
                                    Mypostal += str.Substring(i, 1)
                                End If
                            Next
                        End If
                        ' A 2-digit token is added to a numeric partial code, e.g. "100 05" builds
                        ' "10005"; a standalone 5-digit token replaces anything built so far and
                        ' ends the scan.
                        If IsNumeric(str) And str.Length = 2 And IsNumeric(Mypostal) Then Mypostal += str
                        If IsNumeric(str) And str.Length = 5 Then
                            Mypostal = str
                            Exit For
                        End If
                    Next
                    ' Partial results that do not reach exactly 5 digits are discarded.
                    If Mypostal.Length = 5 Then strPOstal = Mypostal

                Case 275
                    'nepal
                    ParCity = ParCity.Replace("-", " ")
                    ParCity = ParCity.Replace(",", " ")
                    For Each str As String In ParCity.Split(" "c)
                        ' IsNumeric plus a length check accepts the first token of exactly 6
                        ' characters that parses as a number.
                        If IsNumeric(str) And str.Length = 6 Then
                            Mypostal = str
                            Exit For
                        End If
                    Next
                    If Mypostal.Length = 6 Then strPOstal = Mypostal

                Case 230
                    'Ghana
                    ParCity = ParCity.Replace("-", " ")
                    ParCity = ParCity.Replace(",", " ")
                    For Each str As String In ParCity.Split(" "c)
                        If IsNumeric(str) And str.Length = 5 Then
                            Mypostal = str
                            Exit For
                        End If
                    Next
                    If Mypostal.Length = 5 Then strPOstal = Mypostal

                Case 503, 504
                    ' These codes remove all separators and spaces, so digits from separate
                    ' numbers join: "ROAD 12, 34567" becomes "ROAD1234567".
                    ParCity = ParCity.Replace("-", " ")
                    ParCity = ParCity.Replace(",", " ")
                    ParCity = ParCity.Replace(" ", "")
                    ' Scanning from the end collects the last five digits in reverse, e.g.
                    ' "76543". The inner loop reverses them again, so the result is "34567".
                    For i As Short = ParCity.Length - 1 To 0 Step -1
                        If IsNumeric(ParCity.Substring(i, 1)) Then
                            Mypostal += ParCity.Substring(i, 1)
                            If Mypostal.Length = 5 Then
                                For a As Short = 4 To 0 Step -1
                                    strPOstal += Mypostal.Substring(a, 1)
                                Next
                                Exit For
                            End If
                        End If
                    Next

                ' Any other code gets no postal code.
                Case Else
            End Select

        Catch ex As Exception

        End Try
        ' Also reached after a caught exception, returning whatever had been set before it
        ' (normally empty).
        GetPostalCode = strPOstal

    End Function

    ''' <summary>
    ''' Looks up the callsign in a DBF file reached through the shared CALLBOOK_IK1MTT connection.
    ''' The file name from the DBFPath setting chooses the table and column names, and only the two
    ''' known names are handled.
    ''' </summary>
    Public Shared Sub GetCallbookDBF(ByRef objOM As ClassBBlogger.OM)

        'DELEGATO IL COMPITO DI INTERROGARE IL DBF
        Try
            'Connessione al database
            Dim dbfFile As String = ModuleGlobal.LeggeFileIniBBLogger("MainConfiguration", "DBFPath").ToUpper
            ' Only used to read the file name; the file itself is opened through the already
            ' configured connection.
            Dim fileinfo As New FileInfo(dbfFile)
            Dim folder As String = fileinfo.DirectoryName
            ' Opens the shared connection on first use and leaves it open for later lookups.
            If ModuleGlobal.BBL.CALLBOOK_IK1MTT.State = ConnectionState.Closed Then ModuleGlobal.BBL.CALLBOOK_IK1MTT.Open()
            If ModuleGlobal.BBL.CALLBOOK_IK1MTT.State = ConnectionState.Open Then
                Dim drep As OleDbDataReader
                Dim sd As String = ""
                'Definisce la stringa di ricerca da inviare al database
                If fileinfo.Name.ToUpper = "ITALY.DBF" Then
                    ' CTsql wraps the callsign for the SQL text; the result is compared against
                    ' the table's callsign column (nomin here, nomi for WORLD).
                    sd = "select * from ITALY where nomin=" & CTsql(objOM.CALLSIGN) & ""
                ElseIf fileinfo.Name.ToUpper = "WORLD.DBF" Then
                    sd = "select * from WORLD where nomi=" & CTsql(objOM.CALLSIGN) & ""
                Else : Exit Sub
                End If
                'definisce il comando da inviare al database
                Using objCMD As New OleDbCommand(sd, ModuleGlobal.BBL.CALLBOOK_IK1MTT)
                    ' The reader is disposed by the Using block below, and the command by the
                    ' outer Using.
                    drep = objCMD.ExecuteReader()
                    Using drep
                        If drep.HasRows Then
                            'Scorre tutte le istanze individuate all'interno del database
                            While drep.Read
                                If fileinfo.Name.ToUpper = "ITALY.DBF" Then
                                    ' The callsign is compared again on each row, and the first
                                    ' matching row wins through Exit While.
                                    If drep("nomin") = objOM.CALLSIGN Then
                                        ' Joining an empty string turns a null column into text.
                                        ' Values in this branch are not trimmed, and STATE is
                                        ' fixed.
                                        objOM.NAMEOM = drep("nome") & ""
                                        objOM.ADDRESS = drep("via") & ""
                                        objOM.CITY = drep("citta") & ""
                                        objOM.CAP = drep("cap") & ""
                                        objOM.STATE = "ITALY"
                                        objOM.LOCATOR = drep("loca") & ""
                                        Exit While
                                    End If
                                ElseIf fileinfo.Name.ToUpper = "WORLD.DBF" Then
                                    If drep("nomi") = objOM.CALLSIGN Then
                                        objOM.NAMEOM = (drep("nome") & "").ToString.Trim
                                        objOM.ADDRESS = (drep("indi") & "").ToString.Trim
                                        ' The WORLD table has no city column, so CITY is cleared
                                        ' and the address column holds what is available.
                                        objOM.CITY = ""
                                        objOM.CAP = (drep("zipp") & "").ToString.Trim
                                        objOM.STATE = (drep("stat") & "").ToString.Trim
                                        objOM.LOCATOR = (drep("loca") & "").ToString.Trim
                                        Exit While
                                    End If
                                End If
                            End While

                        End If
                    End Using
                End Using
                ' Clears the reference after both Using blocks have disposed the reader.
                drep = Nothing
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Looks up the callsign in the radamato table through the shared CALLBOOK_RADAMATO connection,
    ''' which it opens on first use. There is no Exit While, so when several rows match, the last
    ''' one read sets the fields.
    ''' </summary>
    Public Shared Sub GetCallbookRadamato(ByRef objOM As ClassBBlogger.OM)

        'DELEGATO IL COMPITO DI INTERROGARE IL DBF
        Try

            ' Opens the shared connection only when it is closed, and leaves it open afterwards.
            If ModuleGlobal.BBL.CALLBOOK_RADAMATO.State = ConnectionState.Closed Then ModuleGlobal.BBL.CALLBOOK_RADAMATO.Open()
            If ModuleGlobal.BBL.CALLBOOK_RADAMATO.State = ConnectionState.Open Then
                Dim drep As OleDbDataReader
                'Definisce la stringa di ricerca da inviare al database
                Dim sd As String = "select * from radamato where nominativo=" & CTsql(objOM.CALLSIGN) & ""

                'definisce il comando da inviare al database
                Using objCMD As New OleDbCommand(sd, ModuleGlobal.BBL.CALLBOOK_RADAMATO)
                    drep = objCMD.ExecuteReader()
                    Using drep
                        If drep.HasRows Then
                            'Scorre tutte le istanze individuate all'interno del database
                            While drep.Read
                                ' First and last name are joined with one space, then trimmed, so
                                ' a missing part leaves no extra blank.
                                objOM.NAMEOM = (drep("nome") & Space(1) & drep("cognome") & "").ToString.Trim
                                objOM.ADDRESS = (drep("indirizzo") & "").ToString.Trim
                                ' Province is appended in brackets, e.g. "TOWN [XX]". An empty
                                ' province still gives "TOWN []".
                                objOM.CITY = (drep("citta") & " [" & drep("pr") & "]" & "").ToString.Trim
                                objOM.CAP = (drep("cap") & "").ToString.Trim
                                objOM.STATE = "ITALY"
                                objOM.LOCATOR = (drep("qra") & "").ToString.Trim
                            End While
                        End If
                    End Using
                End Using
                ' Clears the reference after both Using blocks have disposed the reader.
                drep = Nothing
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Refreshes every lookup field of objOM for its callsign. The optqrz and optHamQth flags
    ''' replace the local sources; the two ...command flags are used only as a last fallback when
    ''' NAMEOM is still empty. ParCodeDxcc gates the radamato source and drives postal-code
    ''' extraction.
    ''' </summary>
    Public Shared Sub GetAllInformationFromCallbook(ByRef objOM As ClassBBlogger.OM, ParCodeDxcc As Short, Optional optqrz As Boolean = False, Optional optHamQth As Boolean = False, Optional optQrzcommand As Boolean = False, Optional optHamQthcommand As Boolean = False)

        Try
            ' Keeps the callsign as entered, because the shape test further down needs the
            ' original. The line after the field resets replaces objOM.CALLSIGN, and that new
            ' value stays in the record.
            Dim mynominativo As String = objOM.CALLSIGN
            ' Clears all fields first, so a source that finds nothing leaves them empty rather
            ' than keeping data from an earlier callsign.
            objOM.NAMEOM = String.Empty
            objOM.ADDRESS = String.Empty
            objOM.CITY = String.Empty
            objOM.STATE = String.Empty
            objOM.CAP = String.Empty
            objOM.LOCATOR = String.Empty
            ' Every lookup below, web and local, uses this converted callsign.
            objOM.CALLSIGN = ModuleGlobal.BBL.GetOwnCallforCallbook(objOM.CALLSIGN)
            If optqrz Then
                ClassWeb.GetCallQRZCOM(objOM)
            ElseIf optHamQth Then
                ClassWeb.GetHamQth(objOM)
            Else

                ' For the combined settings, an empty NAMEOM after one source passes the job to
                ' the next, in the order named by the enum value.
                Select Case ModuleGlobal.BBL.OptCallbook

                    Case ClassBBlogger.TipoCallbook.RAC
                        GetCallbookInfoRAC(objOM, ParCodeDxcc)

                    Case ClassBBlogger.TipoCallbook.DBF
                        GetCallbookDBF(objOM)

                    Case ClassBBlogger.TipoCallbook.RADAMATO
                        ' The radamato source is only consulted for country codes 248 and 225; for
                        ' others this setting finds nothing.
                        If ParCodeDxcc = 248 Or ParCodeDxcc = 225 Then GetCallbookRadamato(objOM)

                    Case ClassBBlogger.TipoCallbook.RAC_RADAMATO_DBF
                        If ParCodeDxcc = 248 Or ParCodeDxcc = 225 Then GetCallbookRadamato(objOM)
                        If objOM.NAMEOM = String.Empty Then GetCallbookInfoRAC(objOM, ParCodeDxcc)
                        If objOM.NAMEOM = String.Empty Then GetCallbookDBF(objOM)

                    Case ClassBBlogger.TipoCallbook.RAC_RADAMATO
                        If ParCodeDxcc = 248 Or ParCodeDxcc = 225 Then GetCallbookRadamato(objOM)
                        ' Exit Select skips the native callbook once a name has been found.
                        If objOM.NAMEOM <> String.Empty Then Exit Select
                        GetCallbookInfoRAC(objOM, ParCodeDxcc)

                    Case ClassBBlogger.TipoCallbook.RAC_DBF
                        GetCallbookInfoRAC(objOM, ParCodeDxcc)
                        If objOM.NAMEOM <> String.Empty Then Exit Select
                        GetCallbookDBF(objOM)

                    Case ClassBBlogger.TipoCallbook.RADAMATO_DBF
                        If ParCodeDxcc = 248 Or ParCodeDxcc = 225 Then GetCallbookRadamato(objOM)
                        If objOM.NAMEOM = String.Empty Then GetCallbookDBF(objOM)

                End Select

            End If

            ' The two command fallbacks run in this order, each only if nothing before it filled
            ' NAMEOM.
            If objOM.NAMEOM = String.Empty Then
                If optQrzcommand Then
                    ClassWeb.GetCallQRZCOM(objOM)
                End If
            End If

            If objOM.NAMEOM = String.Empty Then
                If optHamQthcommand Then
                    ClassWeb.GetHamQth(objOM)
                End If
            End If

            'completo ora l'informazione del nominativo qualora risulti mancante all'interno del database selezionato

            'definisce se il nominativo è composto o meno
            Dim nominativoComposto As Boolean = False
            ' nominativoComposto becomes True when the original callsign has no slash, has it in
            ' first position, or ends in one of the listed suffixes. E.g. "X1ABC" and "X1ABC/QRP"
            ' give True, "X1ABC/P" gives False.
            If (mynominativo.IndexOf("/") <= 0) Or mynominativo.EndsWith("/QRP") Or mynominativo.EndsWith("/A") Or mynominativo.EndsWith("/N") Or mynominativo.EndsWith("/T") Or mynominativo.EndsWith("/G") Or mynominativo.EndsWith("/J") Or mynominativo.EndsWith("/W") Or mynominativo.EndsWith("/X") Or mynominativo.EndsWith("/Z") Or mynominativo.EndsWith("/B") Or mynominativo.EndsWith("/C") Or mynominativo.EndsWith("/R") Or mynominativo.EndsWith("/S") Then
                nominativoComposto = True
            End If
            ' Callsigns with two or more slashes, e.g. "A/X1ABC/P", are always treated as False,
            ' whatever their suffix.
            If mynominativo.Split("/"c).Length > 2 Then
                'sto trattando con un nominativo che contiene lo stato contenuto all'interno del nominativo complesso
                nominativoComposto = False
            End If

            'pulisco eventualmente il locator
            objOM.LOCATOR += String.Empty
            'verifico che sia un locator corretto
            Dim myreg As New System.Text.RegularExpressions.Regex("[A-Z][A-Z][0-9][0-9][A-Z][A-Z]")
            ' The pattern is not anchored and is case-sensitive: any text that contains two
            ' capital letters, two digits and two capital letters in a row survives, and lowercase
            ' locators are cleared.
            If Not myreg.IsMatch(objOM.LOCATOR) Then objOM.LOCATOR = String.Empty


            ' Only the True case builds an address line. Otherwise address, city, state, postal
            ' code and locator are cleared, keeping only the name.
            If nominativoComposto Then
                'completo ora le informazioni inerenti la città ed il CAP
                If objOM.STATE.Contains(",") Then objOM.STATE = objOM.STATE.Replace(",", "").Trim()
                'verifico se è avvizabile la ricerca del CAP
                If objOM.CAP = "" And objOM.CITY <> "" Then
                    objOM.CAP = GetPostalCode(objOM.CITY, ParCodeDxcc)
                End If
                If objOM.CAP = "" And objOM.ADDRESS <> "" Then
                    objOM.CAP = GetPostalCode(objOM.ADDRESS, ParCodeDxcc)
                End If

                ' Joins the available parts with " , ", adding the postal code only when the text
                ' does not already contain it. With all three parts, "STREET 1", "TOWN" and
                ' "00100" give "STREET 1 , TOWN , 00100". An address with no city and no postal
                ' code is left as it is.
                If objOM.CITY = "" And objOM.ADDRESS <> "" And objOM.CAP <> "" Then
                    If Not objOM.ADDRESS.Contains(objOM.CAP.Trim) Then objOM.ADDRESS += " , " + objOM.CAP
                ElseIf objOM.CITY <> "" And objOM.ADDRESS <> "" And objOM.CAP = "" Then
                    objOM.ADDRESS += " , " + objOM.CITY
                ElseIf objOM.CITY <> "" And objOM.ADDRESS = "" And objOM.CAP <> "" Then
                    If Not objOM.CITY.Contains(objOM.CAP.Trim) Then
                        objOM.ADDRESS = objOM.CITY & " , " & objOM.CAP
                    Else
                        objOM.ADDRESS = objOM.CITY
                    End If
                ElseIf objOM.CITY <> "" And objOM.ADDRESS <> "" And objOM.CAP <> "" Then
                    If Not objOM.CITY.Contains(objOM.CAP.Trim) Then
                        objOM.ADDRESS += " , " + objOM.CITY + " , " + objOM.CAP
                    Else
                        objOM.ADDRESS += " , " + objOM.CITY
                    End If
                ElseIf objOM.CITY <> "" And objOM.ADDRESS = "" And objOM.CAP = "" Then
                    objOM.ADDRESS = objOM.CITY
                End If

                ' State goes last in brackets, e.g. "STREET 1 , TOWN [ ITALY ]", and ADDRESS is
                ' trimmed after that.
                If objOM.STATE <> "" Then
                    objOM.ADDRESS += " [ " + objOM.STATE + " ]"
                End If

                objOM.ADDRESS = objOM.ADDRESS.Trim()

            Else
                objOM.ADDRESS = String.Empty
                objOM.CITY = String.Empty
                objOM.STATE = String.Empty
                objOM.CAP = String.Empty
                objOM.LOCATOR = String.Empty
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Builds a QTH text for a QSO from the first filled award reference, in the fixed priority
    ''' order of the ElseIf chain, so at most one award is used. Some awards require a "/" in the
    ''' callsign, and WAIP, TPEA or DDFM are appended as " - " suffixes where shown. QTH is only
    ''' overwritten when a name was found.
    ''' </summary>
    Public Shared Sub GetaddressForPortable(ByRef ParQso As ClassBBlogger.QSOLOG, CheckIOTA As Boolean)

        Try

            ' Starts empty and each branch is reached only once, so the mystr = "" tests inside
            ' the branches are always true when reached.
            Dim mystr As String = ""
            Dim objAward As New ClassAward
            If ParQso.REF_AWD.DAI <> "" Then
                mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DAI, ClassAward.tipoAward.DAI, ParQso.CODEDXCC, "")
                If mystr <> "" And ParQso.REF_AWD.WAIP <> "" Then mystr += " - " & ParQso.REF_AWD.WAIP
            ElseIf ParQso.REF_AWD.DCI <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DCI, ClassAward.tipoAward.DCI, ParQso.CODEDXCC, "")
                If mystr <> "" And ParQso.REF_AWD.WAIP <> "" Then mystr += " - " & ParQso.REF_AWD.WAIP
            ElseIf ParQso.REF_AWD.CISA <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.CISA, ClassAward.tipoAward.CISA, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.IIA <> "" Then
                ' Awards tested with CALLSIGN.Contains("/") only apply to portable-style
                ' callsigns. A plain callsign with such a reference still enters the branch, which
                ' ends the chain with no name.
                If mystr = "" And ParQso.CALLSIGN.Contains("/") Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.IIA, ClassAward.tipoAward.IIA, ParQso.CODEDXCC, "")
                If mystr <> "" And ParQso.REF_AWD.WAIP <> "" Then mystr += " - " & ParQso.REF_AWD.WAIP
            ElseIf ParQso.REF_AWD.MIA <> "" Then
                If mystr = "" And ParQso.CALLSIGN.Contains("/") Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.MIA, ClassAward.tipoAward.MIA, ParQso.CODEDXCC, "")
                If mystr <> "" And ParQso.REF_AWD.WAIP <> "" Then mystr += " - " & ParQso.REF_AWD.WAIP
                If mystr <> "" And ParQso.REF_AWD.TPEA <> "" Then mystr += " - " & ParQso.REF_AWD.TPEA
            ElseIf ParQso.REF_AWD.IOCA <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.IOCA, ClassAward.tipoAward.IOCA, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.IOSA <> "" Then
                If mystr = "" And ParQso.CALLSIGN.Contains("/") Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.IOSA, ClassAward.tipoAward.IOSA, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.WASL <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.WASL, ClassAward.tipoAward.WASL, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.USISL <> "" Then
                If mystr = "" And ParQso.CALLSIGN.Contains("/") Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.USISL, ClassAward.tipoAward.USISL, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.LIGHTHOUSES <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.LIGHTHOUSES, ClassAward.tipoAward.LIGHTHOUSES, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.DLI <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DLI, ClassAward.tipoAward.DLI, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.DCIN <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DCIN, ClassAward.tipoAward.DCIN, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.DCS <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DCS, ClassAward.tipoAward.DCS, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.DFCF <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DFCF, ClassAward.tipoAward.DFCF, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.BCA <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.BCA, ClassAward.tipoAward.BCA, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.DCE <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DCE, ClassAward.tipoAward.DCE, ParQso.CODEDXCC, "")
                If mystr <> "" And ParQso.REF_AWD.TPEA <> "" Then mystr += " - " & ParQso.REF_AWD.TPEA
            ElseIf ParQso.REF_AWD.DIE <> "" Then
                If mystr = "" And ParQso.CALLSIGN.Contains("/") Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DIE, ClassAward.tipoAward.DIE, ParQso.CODEDXCC, "")
                If mystr <> "" And ParQso.REF_AWD.TPEA <> "" Then mystr += " - " & ParQso.REF_AWD.TPEA
            ElseIf ParQso.REF_AWD.DIEI <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DIEI, ClassAward.tipoAward.DIEI, ParQso.CODEDXCC, "")
                If mystr <> "" And ParQso.REF_AWD.TPEA <> "" Then mystr += " - " & ParQso.REF_AWD.TPEA
            ElseIf ParQso.REF_AWD.DME <> "" And ParQso.REF_AWD.DVGE = "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DME, ClassAward.tipoAward.DME, ParQso.CODEDXCC, "")
                If mystr <> "" And ParQso.REF_AWD.TPEA <> "" Then mystr += " - " & ParQso.REF_AWD.TPEA
            ElseIf ParQso.REF_AWD.DIA <> "" Then
                If mystr = "" And ParQso.CALLSIGN.Contains("/") Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DIA, ClassAward.tipoAward.DIA, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.GIA <> "" Then
                If mystr = "" And ParQso.CALLSIGN.Contains("/") Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.GIA, ClassAward.tipoAward.GIA, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.DIFM <> "" Then
                If mystr = "" And ParQso.CALLSIGN.Contains("/") Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DIFM, ClassAward.tipoAward.DIFM, ParQso.CODEDXCC, "")
                If mystr <> "" And ParQso.REF_AWD.DDFM <> "" Then mystr += " - " & ParQso.REF_AWD.DDFM
            ElseIf ParQso.REF_AWD.CASHOTA <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.CASHOTA, ClassAward.tipoAward.CASHOTA, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.GCOTA <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.GCOTA, ClassAward.tipoAward.GCOTA, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.COTA_RUSSIA <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.COTA_RUSSIA, ClassAward.tipoAward.COTA_RUSSIA, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.WFF <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.WFF, ClassAward.tipoAward.WFF, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.IFFA <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.IFFA, ClassAward.tipoAward.IFFA, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.DMI <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DMI, ClassAward.tipoAward.DMI, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.WLOTA <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.WLOTA, ClassAward.tipoAward.WLOTA, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.SCOTIA <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.SCOTIA, ClassAward.tipoAward.SCOTIA, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.SOTA <> "" Then
                If mystr = "" Then
                    mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.SOTA, ClassAward.tipoAward.SOTA, ParQso.CODEDXCC, "")
                    ' Drops the bracketed tail and the character before it, e.g. "PEAK NAME [123]"
                    ' becomes "PEAK NAME".
                    If mystr.Contains("[") Then mystr = mystr.Substring(0, mystr.IndexOf("[") - 1).Trim
                End If
            ElseIf ParQso.REF_AWD.RRA <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.RRA, ClassAward.tipoAward.RRA, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.PIP_PORTUGAL <> "" Then
                If mystr = "" And ParQso.CALLSIGN.Contains("/") Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.PIP_PORTUGAL, ClassAward.tipoAward.PIP_PORTUGAL, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.DIP <> "" Then
                If mystr = "" And ParQso.CALLSIGN.Contains("/") Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DIP, ClassAward.tipoAward.DIP, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.DIFO <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DIFO, ClassAward.tipoAward.DIFO, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.SPIA <> "" Then
                If mystr = "" And ParQso.CALLSIGN.Contains("/") Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.SPIA, ClassAward.tipoAward.SPIA, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.DAV <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DAV, ClassAward.tipoAward.DAV, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.WVA <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.WVA, ClassAward.tipoAward.WVA, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.DAS <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DAS, ClassAward.tipoAward.DAS, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.DAIN <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DAIN, ClassAward.tipoAward.DAIN, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.DVGE <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DVGE, ClassAward.tipoAward.DVGE, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.WCA <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.WCA, ClassAward.tipoAward.WCA, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.DMF <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DMF, ClassAward.tipoAward.DMF, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.DPI <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DPI, ClassAward.tipoAward.DPI, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.WHSA <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.WHSA, ClassAward.tipoAward.WHSA, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.WAIL <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.WAIL, ClassAward.tipoAward.WAIL, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.DIA_IT <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DIA_IT, ClassAward.tipoAward.DIA_IT, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.DVR <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DVR, ClassAward.tipoAward.DVR, ParQso.CODEDXCC, "")
            ElseIf ParQso.REF_AWD.DEE <> "" Then
                If mystr = "" Then mystr = objAward.GetCustomerReferenceName(ParQso.REF_AWD.DEE, ClassAward.tipoAward.DEE, ParQso.CODEDXCC, "")
            ElseIf ParQso.IOTA_REF <> "" And CheckIOTA Then

                ' And binds tighter than Or, so this reads (portable callsign with a QTH) or (no
                ' QTH at all).
                If mystr = "" AndAlso (ParQso.CALLSIGN.Contains("/") And ParQso.QTH <> "" Or ParQso.QTH = "") Then
                    'se è portable e la stazione di provenienza è IOTA (in ogni caso si forza l'informazione IOTA al posto di quella contenuta nell'informazione dell'indirizzo)
                    mystr = objAward.GetIotaIslandGroup(ParQso.IOTA_REF)
                    If ParQso.ISLAND_ID <> "" Then
                        Dim mystrcomuniqra As String = objAward.GetIotaIslandNameFromID(ParQso.ISLAND_ID).ToUpper
                        If mystrcomuniqra <> "" Then
                            mystr = mystrcomuniqra + " - " + mystr
                        End If
                    End If
                    mystr += " [" & ParQso.DXCC & "]"
                End If
            End If
            ' An empty result leaves the existing QTH untouched; a found name replaces it,
            ' trimmed.
            If mystr <> "" Then ParQso.QTH = mystr.Trim
            objAward = Nothing

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Fills objOM from the program's own log data through GetInfoOmLocale, only for callsigns
    ''' without "\" or "/". It then derives CAP from the resulting ADDRESS.
    ''' </summary>
    Public Shared Sub GetAddressFromMyLog(ByRef objOM As ClassBBlogger.OM)
        Try

            'verifica che il nominativo non contenga il carattere backslash o forwardslash
            If Not objOM.CALLSIGN.Contains("\") And Not objOM.CALLSIGN.Contains("/") Then
                ModuleGlobal.BBL.GetInfoOmLocale(objOM)
                ' CAP is always overwritten here, becoming empty when GetPostalCode finds no code
                ' for DXCC_CODE.
                objOM.CAP = ClassCallbook.GetPostalCode(objOM.ADDRESS, objOM.DXCC_CODE)
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Empty public constructor; all working members are Shared.
    ''' </summary>
    Sub New()

    End Sub

End Class
