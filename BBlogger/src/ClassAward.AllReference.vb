' Fills the award reference fields of one QSO record from callbook data and from country-specific
' lookups keyed on the DXCC code. A callbook lookup fills an OM object with locator, name, address
' and zip code (CAP), and these are copied onto the QSO. A chain of Select Case blocks on CODEDXCC
' then derives references from the zip, callsign, prefix or dates. When a lookup returns several
' candidates, the user picks one in a FormResult dialog, or the first is taken silently and
' flagged. The blocks run in a fixed order because later ones read references set by earlier ones,
' such as WAIP, DDFM, DOK, TPEA and SCA, which feed the EURA step. The returned string is empty, a
' "MULTI REF" or "CHECK REF" flag, or an error message.
Imports BBlogger.ClassBBlogger
Imports BBlogger.ClassDXCC
Imports BBMaps

Partial Public Class ClassAward


    ''' <summary>
    ''' ObjQso is changed in place. Notify chooses between asking the user through a dialog and
    ''' taking the first candidate without asking. ar, which may be Nothing, collects a message for
    ''' most multi-candidate cases when Notify is False. The four optional flags are passed
    ''' unchanged to the callbook lookup. The return value is the last flag assigned to
    ''' referenceOnCallisUSA, so a later "CHECK REF" replaces an earlier "MULTI REF".
    ''' </summary>
    Public Function GetAllReferenceOfThisCall(ByRef ObjQso As ClassBBlogger.QSOLOG, Notify As Boolean, ByRef ar As ArrayList, Optional optqrz As Boolean = False, Optional optHamqth As Boolean = False, Optional optQrzcommand As Boolean = False, Optional optHamQthcommand As Boolean = False) As String
        Try
            ' Only CALLSIGN is set before the callbook call; every other field read from
            ' ObjCallsign below comes from that lookup.
            Dim ObjCallsign As New OM
            ObjCallsign.CALLSIGN = ObjQso.CALLSIGN
            ' Reused by several country cases to hold the candidate list of the current lookup.
            Dim ReturnEvnt As ArrayList = Nothing
            ' Starts as an empty list so that the ListEvent.Clear calls further down have an
            ' object to act on, even in cases that never assigned it before.
            Dim ListEvent As New ArrayList
            Dim Dxcc As New ClassAward.SUBdxcc
            Dim Search As String = ""
            ' Holds the value returned for every country: "" when references were resolved
            ' directly, "MULTI REF" when the first of several candidates was taken without asking,
            ' and "CHECK REF" when the Austrian zip lookup found nothing.
            Dim referenceOnCallisUSA As String = ""
            ' Fills ObjCallsign from the callbook sources chosen by the four flags. All later
            ' zip-based lookups depend on the CAP it sets.
            ClassCallbook.GetAllInformationFromCallbook(ObjCallsign, ObjQso.CODEDXCC, optqrz, optHamqth, optQrzcommand, optHamQthcommand)
            ' The locator is copied only when the callbook returned one, so an existing QSO
            ' locator survives. Name and QTH are copied even when empty.
            If ObjCallsign.LOCATOR <> "" Then ObjQso.LOCATOR = ObjCallsign.LOCATOR
            ObjQso.NAMEOM = ObjCallsign.NAMEOM
            ObjQso.QTH = ObjCallsign.ADDRESS

            ' STATE is set from the QSO's DXCC name before the own-log lookup, which may need it
            ' together with DXCC_CODE.
            ObjCallsign.STATE = ObjQso.DXCC
            ' Fallback used when the callbook gave no address and UsaCallbookQth is on: the
            ' address is searched in the local log, and the same three copy rules as above apply.
            If ObjQso.QTH = "" And UsaCallbookQth = True Then
                ObjCallsign.DXCC_CODE = ObjQso.CODEDXCC
                ClassCallbook.GetAddressFromMyLog(ObjCallsign)
                If ObjCallsign.LOCATOR <> "" Then ObjQso.LOCATOR = ObjCallsign.LOCATOR
                ObjQso.NAMEOM = ObjCallsign.NAMEOM
                ObjQso.QTH = ObjCallsign.ADDRESS
            End If
            ' First pass: subdivision references per country, mostly derived from the zip code.
            Select Case ObjQso.CODEDXCC
                Case 6, 110, 291 'UNITED STATES OF AMERICA, ALASKA, HAWAII
                    ' The whole US branch sits in its own Try. A failure here leaves whatever
                    ' fields were already set and carries on with the later blocks, instead of
                    ' returning the error string.
                    Try
                        Dim ObjCount As Byte
                        If ObjCallsign.CAP <> "" Then
                            ' US zip codes are left-padded with zeros to five digits, so a
                            ' callbook value of "2134" becomes "02134" before the county lookup.
                            If ObjCallsign.CAP.Length < 5 Then
                                ObjCallsign.CAP = New String("0"c, 5 - ObjCallsign.CAP.Length) & ObjCallsign.CAP
                            End If
                            ' Fills Dxcc with counties, WAS state and zones for the zip.
                            GetDXCC_SubDivision(ObjQso, ObjCallsign.CAP, Dxcc)
                            ' Several counties share the zip: either the user picks one, or the
                            ' first is stored, a message goes to ar and the call is flagged.
                            If Dxcc.COUNTY.Count > 1 Then
                                If Notify Then
                                    Dim ff As New FormResult
                                    ff.LblHeader.Text = "Multi USA COUNTIES Results for > " & ObjQso.CALLSIGN
                                    ReturnEvnt = New ArrayList
                                    For ObjCount = 0 To Dxcc.COUNTY.Count - 1
                                        ' Empty county entries are left out of the list shown in
                                        ' the dialog.
                                        If Dxcc.COUNTY(ObjCount) <> "" Then ReturnEvnt.Add(Dxcc.COUNTY(ObjCount))
                                    Next
                                    ff.LoadResult(ReturnEvnt, "COUNTIES")
                                    ff.ShowDialog()
                                    ObjQso.REF_AWD.COUNTY = ff.result
                                    ff.Dispose()
                                Else
                                    If ar IsNot Nothing Then ar.Add(("Multi USA COUNTIES Results for > " & ObjQso.CALLSIGN))
                                    ' Concatenating "" turns a Nothing entry into an empty string.
                                    ObjQso.REF_AWD.COUNTY = Dxcc.COUNTY(0) & ""
                                    referenceOnCallisUSA = "MULTI REF"
                                End If
                            ElseIf Dxcc.COUNTY.Count = 1 Then
                                ObjQso.REF_AWD.COUNTY = Dxcc.COUNTY(0) & ""
                            Else
                                ObjQso.REF_AWD.COUNTY = ""
                            End If
                        End If
                        ' WAS is set from Dxcc even when the zip was empty and no lookup ran. The
                        ' zones are copied only when both are positive, so a zero from a failed
                        ' lookup never overwrites the QSO's zones.
                        ObjQso.REF_AWD.WAS = If(Dxcc.WAS IsNot Nothing, Dxcc.WAS, "")
                        If Dxcc.CQ_ZONE > 0 AndAlso Dxcc.ITU_ZONE > 0 Then
                            ObjQso.WAZ = Dxcc.CQ_ZONE
                            ObjQso.ITU = Dxcc.ITU_ZONE
                        End If
                    Catch ex As Exception
                    End Try

                Case 225, 248 'SARDEGNA, ITALY
                    ' WAIP is cleared first, so a value left over from an earlier run is not kept
                    ' when no new province is found.
                    ObjQso.REF_AWD.WAIP = ""
                    ' The ASC award is derived from the call only when the QSO does not already
                    ' carry one.
                    If ObjQso.REF_AWD.ASC_AWARD = "" Then ObjQso.REF_AWD.ASC_AWARD = Get_SASC_FromCall(ObjQso)
                    If ObjCallsign.CAP <> "" Then
                        ' Province candidates come from the zip, checked against the QSO date, the
                        ' DXCC code and the QTH text.
                        ReturnEvnt = GetItalianProvince(ObjCallsign.CAP, ObjQso.DATAUTC_ON.Date, ObjQso.CODEDXCC, ObjQso.QTH)
                        If ReturnEvnt.Count > 1 Then
                            If Notify Then
                                Dim Result As New FormResult
                                Result.LblHeader.Text = "Multi WAIP Results for > " & ObjQso.CALLSIGN
                                Result.LoadResult(ReturnEvnt, "PROVINCIES")
                                Result.ShowDialog()
                                ObjQso.REF_AWD.WAIP = Result.result
                                Result.Dispose()
                            Else
                                If ar IsNot Nothing Then ar.Add(("Multi WAIP Results for > " & ObjQso.CALLSIGN))
                                ObjQso.REF_AWD.WAIP = ReturnEvnt(0) & ""
                                referenceOnCallisUSA = "MULTI REF"
                            End If
                        ElseIf ReturnEvnt.Count = 1 Then
                            ObjQso.REF_AWD.WAIP = CStr(ReturnEvnt(0))
                        End If
                    ElseIf ObjQso.REF_AWD.DAI <> "" Then
                        ObjQso.REF_AWD.WAIP = GetItalianProvFromRef(tipoAward.DAI, ObjQso.REF_AWD.DAI)
                    ElseIf ObjQso.REF_AWD.DAV <> "" Then
                        ObjQso.REF_AWD.WAIP = GetItalianProvFromRef(tipoAward.DAV, ObjQso.REF_AWD.DAV)
                    ElseIf ObjQso.REF_AWD.DCI <> "" Then
                        ObjQso.REF_AWD.WAIP = GetItalianProvFromRef(tipoAward.DCI, ObjQso.REF_AWD.DCI)
                    ElseIf ObjQso.REF_AWD.IIA <> "" Then
                        ObjQso.REF_AWD.WAIP = GetItalianProvFromRef(tipoAward.IIA, ObjQso.REF_AWD.IIA)
                    ElseIf ObjQso.REF_AWD.DMI <> "" Then
                        ObjQso.REF_AWD.WAIP = GetItalianProvFromRef(tipoAward.DMI, ObjQso.REF_AWD.DMI)
                    ElseIf ObjQso.REF_AWD.DLI <> "" Then
                        ObjQso.REF_AWD.WAIP = GetItalianProvFromRef(tipoAward.DLI, ObjQso.REF_AWD.DLI)
                    End If


                Case 287 'Swisse
                    ' Cleared first so that only a fresh lookup result remains.
                    ObjQso.REF_AWD.H26 = ""
                    If ObjCallsign.CAP <> "" Then
                        ' Cantons are looked up by zip; multiple results follow the same
                        ' ask-or-take-first rule as the other cases.
                        ReturnEvnt = GetSwisseCantoni(ObjCallsign.CAP)
                        If ReturnEvnt.Count > 1 Then
                            If Notify Then
                                Dim Result As New FormResult
                                Result.LblHeader.Text = "Multi H26 Results for > " & ObjQso.CALLSIGN
                                Result.LoadResult(ReturnEvnt, "CANTONS")
                                Result.ShowDialog()
                                ObjQso.REF_AWD.H26 = Result.result
                                Result.Dispose()
                            Else
                                If ar IsNot Nothing Then ar.Add(("Multi H26 Results for > " & ObjQso.CALLSIGN))
                                ObjQso.REF_AWD.H26 = CStr(ReturnEvnt(0))
                                referenceOnCallisUSA = "MULTI REF"
                            End If
                        ElseIf ReturnEvnt.Count = 1 Then
                            ObjQso.REF_AWD.H26 = CStr(ReturnEvnt(0))
                        End If
                    End If
                Case 214, 227 'France, France/Corsica
                    If ObjCallsign.CAP <> "" Then
                        ' The department comes from the zip, and DPF is then derived from that
                        ' department. Concatenating "" makes a Nothing result empty.
                        ObjQso.REF_AWD.DDFM = GetFrance_DDFM(ObjCallsign.CAP, ObjQso.CODEDXCC) & ""
                        ObjQso.REF_AWD.DPF = GetFrance_DPF(ObjQso.REF_AWD.DDFM) & ""
                    End If
                    ' A DFCF reference overrides the zip-derived values, but only when its lookup
                    ' returns exactly three items. DDFM becomes "[item0] item1" and DPF becomes
                    ' item2.
                    If ObjQso.REF_AWD.DFCF <> "" Then
                        ListEvent = GetFranceRegionDepartment(ObjQso.REF_AWD.DFCF, "")
                        If ListEvent.Count = 3 Then
                            ObjQso.REF_AWD.DDFM = "[" & ListEvent(0) & "] " & ListEvent(1)
                            ObjQso.REF_AWD.DPF = ListEvent(2)
                        End If
                    End If

                Case 275 'Romania
                    If ObjCallsign.CAP <> "" Then ObjQso.REF_AWD.ROMANIA = GetCountyRomania_FromZip(ObjCallsign.CAP)

                Case 390 'Turquia
                    ' The Turkish district is derived from the prefix, not from the zip.
                    ObjQso.REF_AWD.ATDA = GetTURCHIA_DISTRICT(ObjQso.WPX)

                Case 230 'Germany
                    Dim DOK As String
                    ' The DOK depends on both the call and the QSO date. It is stored only when
                    ' found, so an existing DOK is kept otherwise.
                    DOK = GetDOKfromCall(ObjQso.CALLSIGN, ObjQso.DATAUTC_ON)
                    If DOK <> "" Then ObjQso.REF_AWD.DOK = DOK
                    ' Val reads the leading digits of the zip, so "12345" gives 12345 and a zip
                    ' starting with letters gives 0.
                    If ObjCallsign.CAP <> "" Then Get_LDK_EUCC_DISTRICT(CInt(Val(ObjCallsign.CAP)), ObjQso)

                Case 63, 79 'Corsica France
                    If ObjQso.REF_AWD.DFCF <> "" Then
                        ListEvent = GetFranceRegionDepartment(ObjQso.REF_AWD.DFCF, "")
                        If ListEvent.Count = 3 Then
                            ObjQso.REF_AWD.DDFM = "[" & ListEvent(0) & "] " & ListEvent(1)
                            ObjQso.REF_AWD.DPF = ListEvent(2)
                        End If
                    End If

                Case 269 'POLSKA
                    ' All five Polish references are cleared, so stale values cannot remain when
                    ' the lookup fails or is ambiguous.
                    ObjQso.REF_AWD.PGA = ""
                    ObjQso.REF_AWD.SP_POWIAT = ""
                    ObjQso.REF_AWD.POLSKA = ""
                    ObjQso.REF_AWD.EURA = ""
                    ObjQso.REF_AWD.EUCC = ""
                    If ObjCallsign.CAP <> "" Then
                        ' The hyphen in a Polish zip is removed before conversion, so "00-950"
                        ' becomes "00950" and then the number 950.
                        ReturnEvnt = GetZipInfoPolonia(CInt(Val(ObjCallsign.CAP.Replace("-", ""))))
                        Dim _item() As String = Nothing
                        Dim idx As Short
                        ' Each candidate is a pipe-delimited record. Field 4 holds the PGA code
                        ' used to match the user's choice back to a record.
                        If ReturnEvnt.Count > 1 Then
                            If Notify Then
                                Dim Result As New FormResult
                                Result.LblHeader.Text = "Multi PGA Results for > " & ObjQso.CALLSIGN
                                Result.LoadResultPgaDoppi(ReturnEvnt)
                                Result.ShowDialog()
                                ' The dialog result is itself pipe-delimited; its first field is
                                ' compared with field 4 of each candidate to find the chosen
                                ' record.
                                Search = Result.result.Split("|"c)(0)
                                For idx = 0 To ReturnEvnt.Count - 1
                                    If ReturnEvnt(idx).ToString.Split("|"c)(4) = Search Then
                                        '                    0         1          2           3       4         5              6           7       8      9       10      11
                                        '12345|  0         1        2              3             4     5         6           7       8      9        10-      11
                                        '   	025|	Warszawski zachodni|	Błonie|	Mazowieckie|WAW010|   2143927|	52.177842|	20.622823|	EU-128|K02298|        kkk|             |
                                        '137349|	0         1      2         3        4     5         6          7      8        9     10    11     12-      13
                                        '112345|	Dąbrowa|	Tarnowski|	Małopolskie|TAR017|2103753|	50.0135825|	21.0561785|	EU-128|K00910|EU-128-1283|EUCC-128-PL28|K00746[B]|
                                        '12345| 0        1            2           3    4               5          6             7           8      9
                                        '152345|	Giżycki|	Warmińsko-mazurskie|	SGI|	3830101|GIŻYCKO|BE46|BBBB46|EU-128|K00590|
                                        '                                 12345-     0        1      2           3       4       5         6        7      8        9       10      11
                                        '                               178294|	Ratyńsko|	Pyrzycki|	Zachodniopomorskie|	PYR|	3212093|	492008|	53.177128|	14.855349|	EU-128|K01347|        kkk|             |
                                        '                                 12345| 0        1            2           3     4                5       6           7           8      9       10-      11
                                        '                                  32345|	Modrzewie|	Nowodworski|	Mazowieckie|	NDW|	1462078|NOWY DWÓR|	52.432903|	20.605104|	EU-128|K02298|       EU-128-1201|	EUCC-128-PL24|K01432||
                                        _item = ReturnEvnt(idx).ToString.Split("|"c)
                                        ' Field mapping: 4 is PGA, 1 and 2 form the powiat as
                                        ' "[f1] f2", 0 and 3 form the region as "[f0] f3", 8 is
                                        ' EURA and 9 is EUCC.
                                        ObjQso.REF_AWD.PGA = _item(4).Trim
                                        ObjQso.REF_AWD.SP_POWIAT = "[" & _item(1).Trim & "] " & _item(2)
                                        ObjQso.REF_AWD.POLSKA = "[" & _item(0).Trim & "] " & _item(3)
                                        ObjQso.REF_AWD.EURA = _item(8).Trim()
                                        ObjQso.REF_AWD.EUCC = _item(9).Trim()
                                        '0  1           2               
                                        '242311|Radom|Masovian Voivodeship|WRR051|2326284|Radom|51.3749|21.1625|EU-129|K02370|

                                        Exit For
                                    End If
                                Next
                                Result.Dispose()
                            Else
                                ' Without Notify, the Polish fields stay empty and only the flag
                                ' is set; no message is added to ar in this case.
                                referenceOnCallisUSA = "MULTI REF"
                            End If
                        ElseIf ReturnEvnt.Count = 1 Then
                            ' A single candidate uses the same field mapping as a chosen one.
                            _item = ReturnEvnt(0).ToString.Split("|"c)
                            ObjQso.REF_AWD.SP_POWIAT = "[" & _item(1).Trim & "] " & _item(2)
                            ObjQso.REF_AWD.POLSKA = "[" & _item(0).Trim & "] " & _item(3)
                            ObjQso.REF_AWD.PGA = _item(4).Trim
                            ObjQso.REF_AWD.EURA = _item(8).Trim()
                            ObjQso.REF_AWD.EUCC = _item(9).Trim
                        End If
                    End If

                Case 288 'UKRAINE
                    Dim WAU As String = ""
                    Dim URDA As String = ""
                    Dim ListDistrict As ArrayList
                    Dim ObjCount As Byte
                    If ObjCallsign.CAP <> "" Then
                        ListDistrict = GetZipInfoUkraine(CInt(Val(ObjCallsign.CAP)))
                        If ListDistrict.Count > 1 Then
                            ' The form is created before the Notify test and disposed in both
                            ' branches, although only the Notify branch shows it.
                            Dim Result As New FormResult
                            Result.LblHeader.Text = "Multi URDA Results for > " & ObjQso.CALLSIGN
                            ReturnEvnt = New ArrayList
                            For ObjCount = 0 To ListDistrict.Count - 1
                                ' Empty district entries are dropped from the list offered to the
                                ' user.
                                If ListDistrict(ObjCount) <> "" Then ReturnEvnt.Add(ListDistrict(ObjCount))
                            Next
                            If Notify Then
                                Result.LoadResult(ReturnEvnt, "URDA")
                                Result.ShowDialog()
                                Dim Chosen As String = Result.result & ""
                                ' A chosen entry has the form "URDA|WAU": the text before the
                                ' first pipe becomes URDA and the rest becomes WAU, so "abc|def"
                                ' gives "abc" and "def". An entry without a pipe leaves both
                                ' empty.
                                If Chosen.Contains("|") Then
                                    URDA = Chosen.Substring(0, Chosen.IndexOf("|"))
                                    WAU = Chosen.Substring(Chosen.IndexOf("|") + 1)
                                End If
                                Result.Dispose()
                            Else
                                Result.Dispose()
                                Dim FirstDistrict As String = ListDistrict(0).ToString
                                If FirstDistrict.Contains("|") Then
                                    URDA = FirstDistrict.Substring(0, FirstDistrict.IndexOf("|"))
                                    WAU = FirstDistrict.Substring(FirstDistrict.IndexOf("|") + 1)
                                End If
                                referenceOnCallisUSA = "MULTI REF"
                            End If
                        ElseIf ListDistrict.Count = 1 Then
                            URDA = ListDistrict(0).ToString.Substring(0, ListDistrict(0).ToString.IndexOf("|"))
                            WAU = ListDistrict(0).ToString.Substring(ListDistrict(0).ToString.IndexOf("|") + 1)
                        End If
                        ' Both references are stored only when both parts are present, so one half
                        ' alone never overwrites existing values.
                        If WAU <> "" And URDA <> "" Then
                            ObjQso.REF_AWD.WAU = WAU
                            ObjQso.REF_AWD.URDA = URDA
                        End If
                    Else
                        ' Without a zip, WAU comes from the callsign subdivision, but only for
                        ' calls without a "/" portable suffix.
                        If Not ObjQso.CALLSIGN.Contains("/") Then
                            GetDXCC_SubDivision(ObjQso, ObjCallsign.CAP, Dxcc)
                            ObjQso.REF_AWD.WAU = If(Dxcc.OBL_CODE IsNot Nothing, Dxcc.OBL_CODE, "")
                        End If
                    End If


                Case 15, 54, 126  'ASIMA  RUSSIA EUROP
                    ' RDA candidates come from the callsign alone; the zip is not used for this
                    ' group.
                    ReturnEvnt = GetRDAonCall(ObjQso.CALLSIGN)
                    If ReturnEvnt.Count > 1 Then
                        If Notify Then
                            Dim Result As New FormResult
                            Result.LblHeader.Text = "Multi RDA Results for > " & ObjQso.CALLSIGN
                            Result.LoadResult(ReturnEvnt, "RDA")
                            Result.ShowDialog()
                            ObjQso.REF_AWD.RDA = Result.result
                            Result.Dispose()
                        Else
                            If ar IsNot Nothing Then ar.Add(("Multi RDA Results for > " & ObjQso.CALLSIGN))
                            ObjQso.REF_AWD.RDA = CStr(ReturnEvnt(0))
                            referenceOnCallisUSA = "MULTI REF"
                        End If

                    ElseIf ReturnEvnt.Count = 1 Then
                        ObjQso.REF_AWD.RDA = CStr(ReturnEvnt(0))
                    End If
                    ' A known RDA determines the oblast. Otherwise the subdivision lookup supplies
                    ' it, again only for calls without "/".
                    If ObjQso.REF_AWD.RDA <> "" Then
                        ObjQso.REF_AWD.OBLAST = GetOblastonRDA(ObjQso.REF_AWD.RDA)
                    Else
                        If Not ObjQso.CALLSIGN.Contains("/") Then
                            GetDXCC_SubDivision(ObjQso, ObjCallsign.CAP, Dxcc)
                            ObjQso.REF_AWD.OBLAST = Dxcc.OBL_CODE
                        End If
                    End If

                Case 144
                    GetDXCC_SubDivision(ObjQso, ObjCallsign.CAP, Dxcc)
                    ObjQso.REF_AWD.C19D = Dxcc.SUBDIVISION

                Case 100
                    GetDXCC_SubDivision(ObjQso, ObjCallsign.CAP, Dxcc)
                    ObjQso.REF_AWD.TRA = Dxcc.SUBDIVISION

                Case 47, 112, 125, 217 'CITY WACE
                    ' The subdivision is looked up only when the fourth character of the call
                    ' (index 3) is not a digit. Calls shorter than four characters make Substring
                    ' throw, which ends in the outer Catch.
                    If IsNumeric(ObjQso.CALLSIGN.Substring(3, 1)) = False Then
                        GetDXCC_SubDivision(ObjQso, ObjCallsign.CAP, Dxcc)
                        ObjQso.REF_AWD.WACE = Dxcc.SUBDIVISION
                    End If

                Case 108 'BRAZIL
                    GetDXCC_SubDivision(ObjQso, ObjCallsign.CAP, Dxcc)
                    ObjQso.REF_AWD.WABRA = Dxcc.SUBDIVISION

            End Select

            ' CCC is computed for every DXCC; only Canada also derives its province from the CCC
            ' reference.
            Select Case ObjQso.CODEDXCC
                Case 1 'CANADA
                    ObjQso.REF_AWD.CCC = GetCCC(ObjQso.WPX, ObjQso.CODEDXCC)
                    ObjQso.REF_AWD.CANADAWARD = GetProvinceOfCanadaOnRef(CUSTOMERaward.CCC, ObjQso.REF_AWD.CCC)

                Case Else
                    ObjQso.REF_AWD.CCC = GetCCC(ObjQso.WPX, ObjQso.CODEDXCC)

            End Select

            ' Sets the CDM reference for the listed entities: Italy splits on a "9" in the prefix,
            ' code 296 gets "MONTENEGRO" only for QSOs before 2006 and empty otherwise, and every
            ' other entity gets the DXCC name, or "" when that is Nothing.
            Select Case ObjQso.CODEDXCC
                Case 7, 21, 32, 40, 45, 180, 214, 215, 225, 227, 233, 236, 248, 257, 260, 281, 283, 296, 336, 354, 384, 390, 400, 436, 446, 474, 478, 497, 499, 501, 510, 514
                    If ObjQso.CODEDXCC = 248 Then
                        If ObjQso.WPX.Contains("9") = True Then
                            ObjQso.REF_AWD.CDM = "SICILY"
                        Else
                            ObjQso.REF_AWD.CDM = "ITALY"
                        End If
                    ElseIf ObjQso.CODEDXCC = 296 Then
                        If ObjQso.DATAUTC_ON < #1/1/2006# Then
                            ObjQso.REF_AWD.CDM = "MONTENEGRO"
                        Else
                            ObjQso.REF_AWD.CDM = ""
                        End If
                    Else
                        ObjQso.REF_AWD.CDM = If(ObjQso.DXCC IsNot Nothing, ObjQso.DXCC, "")
                    End If
            End Select

            Select Case ObjQso.CODEDXCC
                Case 13 'ANTARTIDE ARGENTINA
                    GetDXCC_SubDivision(ObjQso, ObjCallsign.CAP, Dxcc)
                    ' The subdivision is stored here only for the CE9 prefix.
                    If ObjQso.WPX.StartsWith("CE9") Then ObjQso.REF_AWD.WACE = Dxcc.SUBDIVISION
                    ' Uses And, so both tests are always evaluated; the ASC value is filled only
                    ' for "I" prefixes that have none yet.
                    If ObjQso.REF_AWD.ASC_AWARD = "" And ObjQso.WPX.StartsWith("I") = True Then ObjQso.REF_AWD.ASC_AWARD = Get_SASC_FromCall(ObjQso)  'ASC AWARD  Italy
                    If ObjQso.WPX.StartsWith("L") Or ObjQso.WPX.StartsWith("AY") Or ObjQso.WPX.StartsWith("AZ") Then ObjQso.REF_AWD.TRA = "ANTARTIDA ARGENTINA"

                ' TPEA comes from the zip. It is read again in the EURA step below, so this block
                ' must run before it.
                Case 21, 29, 32, 281 'SPAIN , ESBA, ISLA, CANARIA
                    If ObjCallsign.CAP <> "" Then
                        ObjQso.REF_AWD.TPEA = GetTPEA(ObjCallsign.CAP)
                    End If

                Case 238 'RUSSIA FJL
                    If ObjQso.WPX.StartsWith("L") Or ObjQso.WPX.StartsWith("AY") Or ObjQso.WPX.StartsWith("AZ") Then ObjQso.REF_AWD.TRA = "ANTARTIDA ARGENTINA"

            End Select

            ' The island reference IOTA_REF is derived from the first non-empty island award in
            ' this fixed order, starting with MIA; any later references are ignored.
            If ObjQso.REF_AWD.MIA <> "" Then
                ObjQso.IOTA_REF = GetIOTAbasedOnReference(CUSTOMERaward.MIA, ObjQso.REF_AWD.MIA)
            ElseIf ObjQso.REF_AWD.IOSA <> "" Then
                ObjQso.IOTA_REF = GetIOTAbasedOnReference(CUSTOMERaward.IOSA, ObjQso.REF_AWD.IOSA)
            ElseIf ObjQso.REF_AWD.USISL <> "" Then
                ObjQso.IOTA_REF = GetIOTAbasedOnReference(CUSTOMERaward.USISL, ObjQso.REF_AWD.USISL)
            ElseIf ObjQso.REF_AWD.GIA <> "" Then
                ObjQso.IOTA_REF = GetIOTAbasedOnReference(CUSTOMERaward.GIA, ObjQso.REF_AWD.GIA)
            ElseIf ObjQso.REF_AWD.DIFM <> "" Then
                ObjQso.IOTA_REF = GetIOTAbasedOnReference(CUSTOMERaward.DIFM, ObjQso.REF_AWD.DIFM)
            ElseIf ObjQso.REF_AWD.IIA <> "" Then
                ObjQso.IOTA_REF = GetIOTAbasedOnReference(CUSTOMERaward.IIA, ObjQso.REF_AWD.IIA)
            ElseIf ObjQso.REF_AWD.IOCA <> "" Then
                ObjQso.IOTA_REF = GetIOTAbasedOnReference(CUSTOMERaward.IOCA, ObjQso.REF_AWD.IOCA)
            ElseIf ObjQso.REF_AWD.LIGHTHOUSES <> "" Then
                ObjQso.IOTA_REF = GetIOTAbasedOnReference(CUSTOMERaward.LIGHTHOUSES, ObjQso.REF_AWD.LIGHTHOUSES)
            ElseIf ObjQso.REF_AWD.DIA <> "" Then
                ObjQso.IOTA_REF = GetIOTAbasedOnReference(CUSTOMERaward.DIA, ObjQso.REF_AWD.DIA)
            ElseIf ObjQso.REF_AWD.SCOTIA <> "" Then
                ObjQso.IOTA_REF = GetIOTAbasedOnReference(CUSTOMERaward.SCOTIA, ObjQso.REF_AWD.SCOTIA)
            ElseIf ObjQso.REF_AWD.WLOTA <> "" Then
                ObjQso.IOTA_REF = GetIOTAbasedOnReference(CUSTOMERaward.WLOTA, ObjQso.REF_AWD.WLOTA)
            ElseIf ObjQso.REF_AWD.RRA <> "" Then
                ObjQso.IOTA_REF = GetIOTAbasedOnReference(CUSTOMERaward.RRA, ObjQso.REF_AWD.RRA)
            ElseIf ObjQso.REF_AWD.PIP_PORTUGAL <> "" Then
                ObjQso.IOTA_REF = GetIOTAbasedOnReference(CUSTOMERaward.PIP_PORTUGAL, ObjQso.REF_AWD.PIP_PORTUGAL)
            ElseIf ObjQso.REF_AWD.DIP <> "" Then
                ObjQso.IOTA_REF = GetIOTAbasedOnReference(CUSTOMERaward.DIP, ObjQso.REF_AWD.DIP)
            ElseIf ObjQso.REF_AWD.DIFO <> "" Then
                ObjQso.IOTA_REF = GetIOTAbasedOnReference(CUSTOMERaward.DIFO, ObjQso.REF_AWD.DIFO)
            ElseIf ObjQso.REF_AWD.SPIA <> "" Then
                ObjQso.IOTA_REF = GetIOTAbasedOnReference(CUSTOMERaward.SPIA, ObjQso.REF_AWD.SPIA)
            End If

            Dim _REF As String = ""

            ' Two directions: when MIA is known, the local island reference is derived from it;
            ' otherwise MIA is derived from the first local reference found.
            If ObjQso.REF_AWD.MIA <> "" Then
                _REF = GetLocalRefFromMia(ObjQso.REF_AWD.MIA, "", ObjQso.CODEDXCC, ObjQso.DATAUTC_ON)
                Select Case ObjQso.CODEDXCC
                    Case 225, 248
                        Dim OLD_REF_IIA As String = ""
                        ' For Italy the result is stored as IIA_NEW for QSOs from 2013 on,
                        ' converted to the old IIA code to find the province. Before 2013 it is
                        ' stored as IIA directly. In both cases WAIP is overwritten, replacing the
                        ' value found in the first block.
                        If ObjQso.DATAUTC_ON >= #1/1/2013# Then
                            OLD_REF_IIA = GetOld_IIA_From_NewIIA(_REF)   'ADD Calculation of references with new IIA
                            ObjQso.REF_AWD.IIA_NEW = _REF
                            ObjQso.REF_AWD.WAIP = GetItalianProvFromRef(tipoAward.IIA_NEW, OLD_REF_IIA)
                        Else
                            OLD_REF_IIA = _REF
                            ObjQso.REF_AWD.IIA = _REF
                            ObjQso.REF_AWD.WAIP = GetItalianProvFromRef(tipoAward.IIA, OLD_REF_IIA)
                        End If
                    Case 214, 227
                        ObjQso.REF_AWD.DIFM = _REF
                    Case 21, 32, 281
                        ObjQso.REF_AWD.DIE = _REF
                    Case 497
                        ObjQso.REF_AWD.IOCA = _REF
                End Select
            Else

                ' Reverse lookup: MIA comes from the first non-empty reference among DIE, IIA,
                ' DIFM, IOCA, GIOTA.
                If ObjQso.REF_AWD.DIE <> "" Then
                    ObjQso.REF_AWD.MIA = GetLocalRefFromMia("", ObjQso.REF_AWD.DIE, ObjQso.CODEDXCC, ObjQso.DATAUTC_ON)
                ElseIf ObjQso.REF_AWD.IIA <> "" Then
                    ObjQso.REF_AWD.MIA = GetLocalRefFromMia("", ObjQso.REF_AWD.IIA, ObjQso.CODEDXCC, ObjQso.DATAUTC_ON)
                ElseIf ObjQso.REF_AWD.DIFM <> "" Then
                    ObjQso.REF_AWD.MIA = GetLocalRefFromMia("", ObjQso.REF_AWD.DIFM, ObjQso.CODEDXCC, ObjQso.DATAUTC_ON)
                ElseIf ObjQso.REF_AWD.IOCA <> "" Then
                    ObjQso.REF_AWD.MIA = GetLocalRefFromMia("", ObjQso.REF_AWD.IOCA, ObjQso.CODEDXCC, ObjQso.DATAUTC_ON)
                ElseIf ObjQso.REF_AWD.GIOTA <> "" Then
                    ObjQso.REF_AWD.MIA = GetLocalRefFromMia("", ObjQso.REF_AWD.GIOTA, ObjQso.CODEDXCC, ObjQso.DATAUTC_ON)
                End If

            End If

            Select Case ObjQso.CODEDXCC
                Case 24, 118, 259, 266  'BOUVET Polar ARE  Svalbard Spitsbergen
                    ' And binds tighter than Or, so this reads (WANCA empty And zip present) Or
                    ' code 259. Svalbard is therefore always looked up, even when WANCA already
                    ' has a value.
                    If ObjQso.REF_AWD.WANCA = "" And ObjCallsign.CAP <> "" Or ObjQso.CODEDXCC = 259 Then ObjQso.REF_AWD.WANCA = GetReferenceWALA_WANCA(ObjQso.CODEDXCC, ObjQso.DATAUTC_ON.Date, ObjCallsign.CAP, tipoAward.WANCA)
                    ' When no zip and no lookup result exist, fixed references are used for codes
                    ' 24, 118 and 259.
                    If ObjQso.REF_AWD.WANCA = "" And ObjCallsign.CAP = "" Then
                        If ObjQso.CODEDXCC = 24 Then
                            ObjQso.REF_AWD.WANCA = "[P-02] BOUVET ISLAND"
                        ElseIf ObjQso.CODEDXCC = 118 Then
                            ObjQso.REF_AWD.WANCA = "[P-03] JAN MAYEN ISLAND"
                        ElseIf ObjQso.CODEDXCC = 259 Then
                            ObjQso.REF_AWD.WANCA = "[P-04] SPITSBERGEN (SVALBARD)"
                        End If
                    End If
                    ' WALA is derived from WANCA for codes other than 259; codes 24 and 118 get a
                    ' generic polar value when WANCA is still empty.
                    If Not ObjQso.CODEDXCC = 259 Then
                        If ObjQso.REF_AWD.WANCA <> "" Then
                            ObjQso.REF_AWD.WALA = GetReferenceWALA(ObjQso.REF_AWD.WANCA)
                        ElseIf ObjQso.CODEDXCC = 118 Or ObjQso.CODEDXCC = 24 Then
                            ObjQso.REF_AWD.WALA = "P- ARCTIC & ANTARCTIC TERR."
                        End If
                    End If

                Case 13
                    If ObjQso.WPX.StartsWith("3Y") Or ObjQso.WPX.StartsWith("L") Then
                        ObjQso.REF_AWD.WANCA = "[P-05] ANTARCTICA"
                        If ObjQso.REF_AWD.WANCA <> "" Then
                            ObjQso.REF_AWD.WALA = GetReferenceWALA(ObjQso.REF_AWD.WANCA)
                        Else
                            ObjQso.REF_AWD.WALA = "P- ARCTIC & ANTARCTIC TERR."
                        End If
                    End If

                Case 284 'SVERIGE
                    ' Each Swedish reference is looked up from the zip only when empty, so
                    ' existing values are kept.
                    If ObjQso.REF_AWD.WASA = "" And Not ObjCallsign.CAP = "" Then ObjQso.REF_AWD.WASA = GetReferenceOfSweden(ObjCallsign.CAP, tipoAward.WASA) & ""
                    If ObjQso.REF_AWD.SCA = "" And Not ObjCallsign.CAP = "" Then ObjQso.REF_AWD.SCA = GetReferenceOfSweden(ObjCallsign.CAP, tipoAward.SCA) & ""

            End Select
            Select Case ObjQso.CODEDXCC
                ' European entities: the EURA reference is rebuilt from scratch for each of them.
                Case 5, 10, 12, 13, 21, 29, 32, 33, 36, 40, 41, 45, 52, 63, 64, 65, 69, 79, 81, 84, 85, 89, 91, 96, 97, 99, 106, 114, 122, 124, 131, 141, 145, 146, 149, 162, 167, 169, 172, 175, 180, 205, 206, 209, 212, 213, 214, 215, 221, 222, 223, 224, 225, 227, 230, 233, 235, 236, 237, 238, 239, 240, 241, 245, 248, 249, 250, 254, 255, 256, 257, 263, 265, 272, 274, 275, 276, 277, 279, 281, 283, 284, 294, 298, 453, 499, 503, 504, 508, 509, 512, 513, 516, 517, 518, 519, 520
                    ObjQso.REF_AWD.EURA = ""
                    ' A "?" in the QSO's EURA triggers a DXCC lookup on call and date. The EURA of
                    ' the first entry with the same DXCC code that contains "-" is taken.
                    If ObjQso.EURA = "?" Then
                        Dim ListDxcc As List(Of DXCC) = BBL.ObjDxcc.GetDXCC_Info(ObjQso.CALLSIGN, ObjQso.DATAUTC_ON)
                        For Each item As DXCC In ListDxcc
                            If item.CODEDXCC = ObjQso.CODEDXCC Then
                                If item.EURA.Contains("-") Then
                                    ObjQso.EURA = item.EURA
                                    Exit For
                                End If
                            End If
                        Next

                        ListDxcc = Nothing
                    End If

                    ' Country rules that turn references found above (WAIP, DDFM, DOK, TPEA, SCA)
                    ' or the prefix into the EURA reference.
                    Select Case ObjQso.CODEDXCC
                        Case 225, 248
                            If ObjQso.REF_AWD.WAIP <> "" Then ObjQso.REF_AWD.EURA = GetItalianEURAFromWaip(ObjQso.REF_AWD.WAIP, ObjQso.WPX)
                        Case 63, 79, 214, 227
                            If ObjQso.REF_AWD.DDFM <> "" Then ObjQso.REF_AWD.EURA = GetFranceEURA(ObjQso.REF_AWD.DDFM)
                        Case 230
                            If ObjQso.REF_AWD.DOK <> "" Then ObjQso.REF_AWD.EURA = GetGermanyEURA(ObjQso.REF_AWD.DOK)
                        Case 21, 29, 32, 281
                            If ObjQso.REF_AWD.TPEA <> "" Then ObjQso.REF_AWD.EURA = GetSpainEURA(ObjQso.REF_AWD.TPEA)
                        Case 284
                            If ObjQso.REF_AWD.SCA <> "" Then ObjQso.REF_AWD.EURA = GetSwedenEURA(ObjQso.REF_AWD.SCA)
                        Case 13, 238, 241
                            ObjQso.REF_AWD.EURA = GetAntarticaEURA(ObjQso)
                        Case 206, 275
                            ' A QSO EURA that does not start with "EURA" is passed with the prefix
                            ' to resolve the reference.
                            If ObjQso.EURA <> "" AndAlso ObjQso.EURA.StartsWith("EURA") = False Then ObjQso.REF_AWD.EURA = GetEURAfromPrefix(ObjQso.WPX, ObjQso.EURA)
                        Case 40, 45, 236
                            ObjQso.REF_AWD.EURA = GetGreeceEURA(ObjQso)
                            ObjQso.REF_AWD.RAAG = GetRAAGfromWPX(ObjQso.WPX)
                            ' EUCC is cleared for Greece. When the zip lookup returns exactly
                            ' three items, they replace EURA, EUCC and RAAG computed just before.
                            ObjQso.REF_AWD.EUCC = ""
                            If Not ObjCallsign.CAP = "" Then
                                ListEvent.Clear()
                                ListEvent = GetGreciaEUCCfromZipCode(ObjCallsign.CAP)
                                If ListEvent.Count = 3 Then
                                    ObjQso.REF_AWD.EURA = ListEvent(0)
                                    ObjQso.REF_AWD.EUCC = ListEvent(1)
                                    ObjQso.REF_AWD.RAAG = ListEvent(2)
                                End If
                            End If

                        Case 245 'IRELAND
                            If ObjQso.QTH <> "" Then ObjQso.REF_AWD.EURA = GetIrelandEURA(ObjQso.QTH)

                        Case 122, 223, 294 'GUERNSEY/JERSEY
                            If ObjQso.REF_AWD.WAB_SQ <> "" Then
                                ListEvent.Clear()
                                ' For these entities EURA and EUCC come from the WAB square, used
                                ' only when the lookup returns exactly two items.
                                ListEvent = GetBritanniaEUCCFromWABsq(ObjQso.REF_AWD.WAB_SQ)
                                If ListEvent.Count = 2 Then
                                    ObjQso.REF_AWD.EURA = ListEvent(0)
                                    ObjQso.REF_AWD.EUCC = ListEvent(1)
                                End If
                            End If

                        Case 5
                            ObjQso.REF_AWD.EURA = "EURA-130"
                            ObjQso.REF_AWD.EUCC = "EUCC-FI-AX"


                    End Select

                    ' Zip-level fallback, run only when no rule above produced an EURA. Each
                    ' country uses its own lookup, and most accept only a result of the expected
                    ' length.
                    If ObjCallsign.CAP <> "" And ObjQso.REF_AWD.EURA = "" Then
                        ListEvent.Clear()
                        Select Case ObjQso.CODEDXCC 'PAESE A LIVELLO CAP
                            Case 239 'ungheria
                                ObjQso.REF_AWD.EURA = GetEURAfromZipCode(ObjCallsign.CAP, "HUNGARY")
                            Case 503 'REP CECA 
                                ListEvent = GetCzechCountyfromZipCode(ObjCallsign.CAP)
                                If ListEvent.Count = 3 Then
                                    ObjQso.REF_AWD.OK_COUNTIES_AWARD = ListEvent(0)
                                    ObjQso.REF_AWD.EURA = ListEvent(1)
                                    ObjQso.REF_AWD.EUCC = ListEvent(2)
                                End If
                            Case 504 'REP SLOVALCA
                                ListEvent = GetSLOVAKIA_FromZipCode(ObjCallsign.CAP)
                                If ListEvent.Count = 3 Then
                                    ObjQso.REF_AWD.SLOVENSKO = ListEvent(0)
                                    ObjQso.REF_AWD.EURA = ListEvent(1)
                                    ObjQso.REF_AWD.EUCC = ListEvent(2)
                                End If
                            Case 272  'Portugal
                                ' Receives the list cleared above and is read back from it
                                ' afterwards; two or more items supply EURA and EUCC.
                                GetPortugal_Aw(ObjCallsign.CAP, ListEvent)
                                If ListEvent.Count > 1 Then
                                    ObjQso.REF_AWD.EURA = ListEvent(0)
                                    ObjQso.REF_AWD.EUCC = ListEvent(1)
                                End If
                            Case 145 'Lettonia
                                ListEvent = GetLettoniaEUCCfromZipCode(ObjCallsign.CAP)
                                If ListEvent.Count = 2 Then
                                    ObjQso.REF_AWD.EURA = ListEvent(0)
                                    ObjQso.REF_AWD.EUCC = ListEvent(1)
                                End If
                            Case 221  'Denmark
                                ListEvent = GetDenMarkEUCCfromZipCode(ObjCallsign.CAP)
                                If ListEvent.Count = 2 Then
                                    ObjQso.REF_AWD.EURA = ListEvent(0)
                                    ObjQso.REF_AWD.EUCC = ListEvent(1)
                                End If
                            Case 263 'Paesi Bassi
                                ListEvent = GetNetherlandEUCCfromZipCode(ObjCallsign.CAP)
                                If ListEvent.Count = 2 Then
                                    ObjQso.REF_AWD.EURA = ListEvent(0)
                                    ObjQso.REF_AWD.EUCC = ListEvent(1)
                                End If
                            Case 224 'finland
                                ListEvent = GetFinlandEUCCfromZipCode(ObjCallsign.CAP)
                                If ListEvent.Count = 2 Then
                                    ObjQso.REF_AWD.EURA = ListEvent(0)
                                    ObjQso.REF_AWD.EUCC = ListEvent(1)
                                End If
                            Case 499 'Slovenia
                                ListEvent = GetSloveniaEUCCfromZipCode(ObjCallsign.CAP)
                                If ListEvent.Count = 2 Then
                                    ObjQso.REF_AWD.EURA = ListEvent(0)
                                    ObjQso.REF_AWD.EUCC = ListEvent(1)
                                End If
                            Case 52 'Estonia
                                ListEvent = GetEstoniaEUCCfromZipCode(ObjCallsign.CAP)
                                If ListEvent.Count = 2 Then
                                    ObjQso.REF_AWD.EURA = ListEvent(0)
                                    ObjQso.REF_AWD.EUCC = ListEvent(1)
                                End If
                            Case 146 'Lituania
                                ListEvent = GetLituaniaEUCCfromZipCode(ObjCallsign.CAP)
                                If ListEvent.Count = 2 Then
                                    ObjQso.REF_AWD.EURA = ListEvent(0)
                                    ObjQso.REF_AWD.EUCC = ListEvent(1)
                                End If
                            Case 254 'Luxembourg
                                ListEvent = GetLuxembourgEUCCfromZipCode(ObjCallsign.CAP)
                                If ListEvent.Count = 2 Then
                                    ObjQso.REF_AWD.EURA = ListEvent(0)
                                    ObjQso.REF_AWD.EUCC = ListEvent(1)
                                End If
                            Case 215 'Cipro
                                ListEvent = GetCiproEUCCfromZipCode(ObjCallsign.CAP)
                                If ListEvent.Count = 2 Then
                                    ObjQso.REF_AWD.EURA = ListEvent(0)
                                    ObjQso.REF_AWD.EUCC = ListEvent(1)
                                End If
                            ' These three codes use the same lookup as code 215.
                            Case 106, 114, 265
                                ListEvent = GetCiproEUCCfromZipCode(ObjCallsign.CAP)
                                If ListEvent.Count = 2 Then
                                    ObjQso.REF_AWD.EURA = ListEvent(0)
                                    ObjQso.REF_AWD.EUCC = ListEvent(1)
                                End If
                            Case Else
                                ' Other countries use the QSO's EURA value as the key for a
                                ' generic zip lookup, unless it already starts with "EURA".
                                If ObjQso.EURA <> "" AndAlso ObjQso.EURA.StartsWith("EURA") = False Then ObjQso.REF_AWD.EURA = GetEURAfromZipCode(ObjCallsign.CAP, ObjQso.EURA)

                        End Select

                    End If
                    ' Last resort: when the reference is still empty and the QSO's EURA already
                    ' has the "EURA-" form, it is copied as is.
                    If IsNothing(ObjQso.REF_AWD.EURA) = False And IsNothing(ObjQso.EURA) = False Then
                        If ObjQso.REF_AWD.EURA = "" And ObjQso.EURA.StartsWith("EURA-") = True Then
                            ObjQso.REF_AWD.EURA = ObjQso.EURA
                        End If
                    End If

            End Select

            ' Runs after the EURA block, so values set here replace EURA and EUCC found above, for
            ' example for code 239, whose zip-level EURA is overwritten when GetUngheria_Aw
            ' returns more than two items.
            Select Case ObjQso.CODEDXCC
                Case 209 'BELGIUM
                    If Not ObjCallsign.CAP = "" Then
                        ' The zip takes precedence; the BCA reference is used only when there is
                        ' no zip.
                        ObjQso.REF_AWD.WABP = GetWABPfromZipCode(ObjCallsign.CAP)
                    ElseIf ObjQso.REF_AWD.BCA <> "" Then
                        ObjQso.REF_AWD.WABP = GetBelgiumWABP("", ObjQso.REF_AWD.BCA)
                    End If
                    If ObjQso.REF_AWD.WABP <> "" Then
                        ObjQso.REF_AWD.EURA = GetBelgioEURA(ObjQso.REF_AWD.WABP)
                    End If

                Case 497 'CROAZIA
                    If ObjCallsign.CAP <> "" Then
                        ListEvent.Clear()
                        GetCROAZIA_AW(ObjCallsign.CAP, ListEvent)
                        If ListEvent.Count > 2 Then
                            ObjQso.REF_AWD.CCA = ListEvent(0)
                            ObjQso.REF_AWD.EURA = ListEvent(1)
                            ObjQso.REF_AWD.EUCC = ListEvent(2)
                        End If
                    End If
                Case 239 'UNGHERIA
                    If ObjCallsign.CAP <> "" Then
                        ListEvent.Clear()
                        GetUngheria_Aw(ObjCallsign.CAP, ListEvent)
                        If ListEvent.Count > 2 Then
                            ObjQso.REF_AWD.WAHUC = ListEvent(0)
                            ObjQso.REF_AWD.EURA = ListEvent(1)
                            ObjQso.REF_AWD.EUCC = ListEvent(2)
                        End If
                    End If

                Case 212 'Bulgaria
                    If ObjCallsign.CAP <> "" Then
                        ListEvent.Clear()
                        GetBULGARIA_AW(ObjCallsign.CAP, ListEvent)
                        If ListEvent.Count > 1 Then
                            ObjQso.REF_AWD.EURA = ListEvent(0)
                            ObjQso.REF_AWD.EUCC = ListEvent(1)
                        End If
                    End If

                Case 206
                    If ObjCallsign.CAP <> "" Then
                        ' Austrian candidates are pipe-delimited: field 0 is EUCC and field 2 is
                        ' EURA.
                        ReturnEvnt = GetAUSTRIA_EUCC(CInt(Val(ObjCallsign.CAP)))
                        If ReturnEvnt.Count > 0 Then
                            If ReturnEvnt.Count > 1 Then
                                If Notify Then
                                    Dim Result As New FormResult
                                    Result.LblHeader.Text = "Multi EUCC Results for > " & ObjQso.CALLSIGN
                                    Result.LoadResultAustriaEuccEura(ReturnEvnt)
                                    Result.ShowDialog()
                                    If Result.result.Contains("|") Then
                                        ObjQso.REF_AWD.EUCC = Result.result.Split("|"c)(0)
                                        ObjQso.REF_AWD.EURA = Result.result.Split("|"c)(2)
                                    End If
                                    Result.Dispose()
                                Else
                                    If ar IsNot Nothing Then ar.Add(("Multi EUCC Results for > " & ObjQso.CALLSIGN))
                                    If ReturnEvnt(0).ToString.Contains("|") Then
                                        ObjQso.REF_AWD.EUCC = ReturnEvnt(0).ToString.Split("|"c)(0)
                                        ObjQso.REF_AWD.EURA = ReturnEvnt(0).ToString.Split("|"c)(2)
                                    End If
                                    referenceOnCallisUSA = "MULTI REF"
                                End If
                            Else
                                If ReturnEvnt(0).ToString.Contains("|") Then
                                    ObjQso.REF_AWD.EUCC = ReturnEvnt(0).ToString.Split("|"c)(0)
                                    ObjQso.REF_AWD.EURA = ReturnEvnt(0).ToString.Split("|"c)(2)
                                End If
                            End If
                        Else
                            ' No candidate for the zip: the flag becomes "CHECK REF", replacing
                            ' any earlier flag.
                            referenceOnCallisUSA = "CHECK REF"
                        End If
                    End If
            End Select

            ' EUCC is derived from the other award references only when no step above set it.
            If ObjQso.REF_AWD.EUCC = "" Then ObjQso.REF_AWD.EUCC = Get_EUCC_FromAwards(ObjQso)

            ' References are released before the final step, which needs only ObjQso.
            ListEvent = Nothing
            ObjCallsign = Nothing
            Dxcc = Nothing
            ReturnEvnt = Nothing
            ' The portable-address adjustment runs last, after every reference has been set.
            ClassCallbook.GetaddressForPortable(ObjQso, False)
            Return referenceOnCallisUSA
        Catch ex As Exception
            ' Any exception ends the method with "Error " and the message. Fields already written
            ' to ObjQso stay as they are.
            Return "Error " & ex.Message
        End Try
    End Function

End Class
