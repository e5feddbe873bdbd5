' Gives the logger shared helpers for its data sources, for bearing and flag lookups, and for
' turning amateur bands into frequencies and back. OpenConnToDBLog opens the log connection only
' when it is closed, and TornaObjConDBLog hands out that same instance. The two callbook open
' routines each replace a public OleDbConnection field; callers read those fields once the
' routines have run. BandToFrequency and CorrectFrequency work internally on a kHz scale, while
' CorrectFrequency returns MHz, the unit FreqToBand takes. Most routines swallow their own
' exceptions and return a default value instead.
Imports System.Data.OleDb
Imports System.Resources

Partial Public Class ClassBBlogger

    'database locali callbook
    Public CALLBOOK_QUARETO As OleDbConnection
    ''' <summary>
    ''' Holds the Access callbook connection that Open_CALLBOOK_TELNOTOR creates. It stays Nothing
    ''' until that routine runs, and it may hold a closed connection if opening failed.
    ''' </summary>
    Public CALLBOOK_TELNOTOR As OleDbConnection

#Region "OPEN-GETCONNTODBLOG-GETLATESTPASSWORDAPPLOG-OK-ESEGUITI"
    ''' <summary>
    ''' The result starts as ExecSqlOK and changes only in the Catch block.
    ''' </summary>
    Public Function OpenConnToDBLog() As SqlState

        OpenConnToDBLog = SqlState.ExecSqlOK

        Try
            ' Only the Closed state triggers Open, so a connection in any other state is returned
            ' as ExecSqlOK without being touched.
            If ObjConDBLog.State = ConnectionState.Closed Then
                ObjConDBLog.Open()
            End If
        Catch ex As Exception
            ' The message shows the data source next to the error text. End then stops the whole
            ' application, so a caller never actually receives ExecSqlError.
            MsgBox(ObjConDBLog.DataSource.ToString & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            OpenConnToDBLog = SqlState.ExecSqlError
            End
        End Try

    End Function

    ''' <summary>
    ''' Returns the same connection object this class holds, not a new one, so closing it affects
    ''' every user of the log connection.
    ''' </summary>
    Public Function TornaObjConDBLog() As OleDbConnection
        TornaObjConDBLog = Me.ObjConDBLog
    End Function

#End Region


    'test solo grafico-----------------------------------------------------------

    Public Function LocatorToBearingShort(ByVal LocDx As String, Optional mylocator As String = "") As ClassGeo.DIST_AZIMUTH
        ' Starts from a new default DIST_AZIMUTH, which is returned unchanged when the locator is
        ' too short or an exception occurs.
        LocatorToBearingShort = New ClassGeo.DIST_AZIMUTH

        ' Uses the station locator from VistaLogOM by default. A mylocator argument that is
        ' non-blank overrides it, while a blank or whitespace-only one is ignored.
        Dim mioloc As String = VistaLogOM.LOCATOR
        If Not String.IsNullOrWhiteSpace(mylocator) Then
            mioloc = mylocator
        End If

        Try
            ' Only the own locator is checked for at least 4 characters. LocDx is passed on as it
            ' is, and any failure it causes in ClassGeo is swallowed below.
            If mioloc.Length >= 4 Then

                Dim OBJGEO As ClassGeo = New ClassGeo
                ' Both locators are converted to coordinates first, then CalcDA works out distance
                ' and azimuth from the own station (first argument) to the other one (second
                ' argument).
                LocatorToBearingShort = OBJGEO.CalcDA(OBJGEO.LocatorToCoordinate(mioloc), OBJGEO.LocatorToCoordinate(LocDx))
                OBJGEO = Nothing
            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing when no resource key matches Parprefix.
    ''' </summary>
    Public Function LoadFlagCountry(Parprefix As String) As Image

        Dim Flag As Image = Nothing
        'estrazioni flags country
        Dim resourceSet As ResourceSet = My.Resources.FlagsCountryResource.ResourceManager.GetResourceSet(My.Application.Culture, True, True)

        ' Scans the culture's resource set linearly (createIfNotExists and tryParents are both
        ' True) and stops at the first matching key.
        For Each resource As DictionaryEntry In resourceSet

            ' The key is compared with the prefix as a whole value, so the prefix must equal the
            ' resource name exactly.
            If resource.Key = Parprefix Then
                Flag = resourceSet.GetObject(resource.Key)
                Exit For
            End If

        Next

        Return Flag
    End Function
    'fine test solo grafico---------------------------------------------------

#Region "APERTURA QSL MANAGER 2000 (solo letture) PER CALL BQQ e DATI REFERENTE"

    ''' <summary>
    ''' Every failure is swallowed. If Open throws, CALLBOOK_QUARETO keeps a new but closed
    ''' connection. If reading the path throws, the previous connection stays in place, not yet
    ''' disposed.
    ''' </summary>
    Public Sub Open_CALLBOOK_WORLD()

        Try

            Dim StrPathDBFCallbook As String = ModuleGlobal.LeggeFileIniBBLogger("MainConfiguration", "DBFPath").ToUpper()
            ' FileInfo is needed only to get the file's folder, because the Jet dBASE provider
            ' takes a directory as its Data Source.
            Dim FI As System.IO.FileInfo = New System.IO.FileInfo(StrPathDBFCallbook)

            ' Disposes the previous connection before the field is replaced, so repeated calls do
            ' not leave earlier connections open.
            If Not CALLBOOK_QUARETO Is Nothing Then
                CALLBOOK_QUARETO.Dispose()
            End If

            CALLBOOK_QUARETO = New OleDbConnection

            Dim StrPath As String = FI.DirectoryName

            ' With dBASE IV as the extended property, each .dbf file in the folder is treated as a
            ' table.
            Dim ConnStr As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & StrPath &
                ";Extended Properties=dBASE IV;User ID=Admin;Password=;"

            CALLBOOK_QUARETO.ConnectionString = ConnStr
            CALLBOOK_QUARETO.Open()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Works like Open_CALLBOOK_WORLD, except that the configured path is an Access database file
    ''' used directly as the Data Source. Errors are swallowed the same way.
    ''' </summary>
    Public Sub Open_CALLBOOK_TELNOTOR()

        Try

            Dim StrPathDBAccessCallbook As String = ModuleGlobal.LeggeFileIniBBLogger("MainConfiguration", "TelnotorPath")
            ' Building the FileInfo throws on an empty or invalid path, which happens before the
            ' old connection is disposed.
            Dim FI As System.IO.FileInfo = New System.IO.FileInfo(StrPathDBAccessCallbook)

            If Not CALLBOOK_TELNOTOR Is Nothing Then
                CALLBOOK_TELNOTOR.Dispose()
            End If

            CALLBOOK_TELNOTOR = New OleDbConnection
            Dim ConnStr As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & StrPathDBAccessCallbook & ";Jet OLEDB:Database Password=CALLBOOK_DB_PASSWORD"

            CALLBOOK_TELNOTOR.ConnectionString = ConnStr
            CALLBOOK_TELNOTOR.Open()

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "BANDA-->FREQUENZA"

    ''' <summary>
    ''' Returns a default frequency on a kHz scale for a band label, e.g. "2m" gives 144000 and
    ''' "160m" gives 1800. Any label not listed gives 0.
    ''' </summary>
    Public Function BandToFrequency(ByVal ParBand As String, Optional ByVal ParMode As String = "") As Long
        BandToFrequency = 0

        Try

            Select Case ParBand

                Case "2190m"
                    BandToFrequency = 136

                Case "630m"
                    BandToFrequency = 472

                Case "560m"
                    BandToFrequency = 501

                Case "160m"
                    BandToFrequency = 1800

                ' ParMode changes the result only for 80m, 40m, 20m, 15m, 12m and 10m. For
                ' example, 20m gives 14200 with "SSB", 14025 with "CW", 14080 with "RTTY" and
                ' 14070 with any other mode, including an empty one.
                Case "80m"

                    If ParMode = "SSB" Then
                        BandToFrequency = 3650
                    ElseIf ParMode = "CW" Then
                        BandToFrequency = 3525
                    ElseIf ParMode = "RTTY" Then
                        BandToFrequency = 3580
                    Else
                        BandToFrequency = 3570
                    End If

                Case "60m"
                    BandToFrequency = 5102

                ' 40m has no RTTY branch, so RTTY falls to the default 7038.
                Case "40m"

                    If ParMode = "SSB" Then
                        BandToFrequency = 7070
                    ElseIf ParMode = "CW" Then
                        BandToFrequency = 7025
                    Else
                        BandToFrequency = 7038
                    End If

                Case "30m"
                    BandToFrequency = 10100

                Case "20m"

                    If ParMode = "SSB" Then
                        BandToFrequency = 14200
                    ElseIf ParMode = "CW" Then
                        BandToFrequency = 14025
                    ElseIf ParMode = "RTTY" Then
                        BandToFrequency = 14080
                    Else
                        BandToFrequency = 14070
                    End If

                Case "17m"
                    BandToFrequency = 18100

                Case "15m"

                    If ParMode = "SSB" Then
                        BandToFrequency = 21250
                    ElseIf ParMode = "CW" Then
                        BandToFrequency = 21025
                    ElseIf ParMode = "RTTY" Then
                        BandToFrequency = 21080
                    Else
                        BandToFrequency = 21070
                    End If

                Case "12m"

                    If ParMode = "SSB" Then
                        BandToFrequency = 24950
                    ElseIf ParMode = "CW" Then
                        BandToFrequency = 24890
                    Else
                        BandToFrequency = 24920
                    End If

                ' Only 10m has an FM branch, which returns 29200.
                Case "10m"

                    If ParMode = "SSB" Then
                        BandToFrequency = 28500
                    ElseIf ParMode = "CW" Then
                        BandToFrequency = 28025
                    ElseIf ParMode = "RTTY" Then
                        BandToFrequency = 28080
                    ElseIf ParMode = "FM" Then
                        BandToFrequency = 29200
                    Else
                        BandToFrequency = 28070
                    End If

                Case "8m"
                    BandToFrequency = 40600

                Case "6m"
                    BandToFrequency = 50200

                Case "4m"
                    BandToFrequency = 70000

                Case "2m"
                    BandToFrequency = 144000

                Case "125cm"
                    BandToFrequency = 222000

                Case "70cm"
                    BandToFrequency = 432000

                Case "33cm"
                    BandToFrequency = 902000

                Case "23cm"
                    BandToFrequency = 1200000

                Case "13cm"
                    BandToFrequency = 2400000

                Case "9cm"
                    BandToFrequency = 3300000

                Case "6cm"
                    BandToFrequency = 5800000

                Case "3cm"
                    BandToFrequency = 10000000

                Case "12mm"
                    BandToFrequency = 24000000

                Case "6mm"
                    BandToFrequency = 47000000

                Case "4mm"
                    BandToFrequency = 75500000

                Case "2mm"
                    BandToFrequency = 142000000

                Case "1mm"
                    BandToFrequency = 241000000

            End Select

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Returns MHz. If the frequency lies inside the band's accepted range it is returned as
    ''' parsed, otherwise the band's fallback value is returned.
    ''' </summary>
    Public Function CorrectFrequency(ByVal ParFrequency As String, ByVal ParMode As String, ByVal ParBand As String) As Double

        CorrectFrequency = 0

        Try

            'dal valore in Mhz stringa lo trasformo in long in Khz (10.000 diventa 10000)
            Dim FreqK As Long = Val(ParFrequency) * 1000

            Select Case ParBand

                Case "2190m"
                    ' Each range check is inclusive at both ends, because only values strictly
                    ' outside trigger the fallback. For example, "7.5" on 40m gives 7500 > 7300,
                    ' so the result is 7.
                    If FreqK > 138 Or FreqK < 135 Then
                        CorrectFrequency = 0.136 '136Khz
                    End If

                Case "630m"
                    If FreqK > 479 Or FreqK < 472 Then
                        CorrectFrequency = 0.472 '472Khz
                    End If

                Case "560m"
                    If FreqK > 505 Or FreqK < 501 Then
                        CorrectFrequency = 0.501 '501Khz
                    End If

                Case "160m"
                    If FreqK > 2000 Or FreqK < 1800 Then
                        CorrectFrequency = 1.8
                    End If

                Case "80m"
                    If FreqK > 4000 Or FreqK < 3500 Then
                        CorrectFrequency = 3.5
                    End If

                Case "60m"
                    If FreqK > 5410 Or FreqK < 5260 Then
                        CorrectFrequency = 5.102
                    End If

                Case "40m"
                    If FreqK > 7300 Or FreqK < 7000 Then
                        CorrectFrequency = 7
                    End If

                Case "30m"
                    If FreqK > 10150 Or FreqK < 10100 Then
                        CorrectFrequency = 10.1
                    End If

                Case "20m"
                    If FreqK > 14350 Or FreqK < 14000 Then
                        CorrectFrequency = 14
                    End If

                Case "17m"
                    If FreqK > 18168 Or FreqK < 18068 Then
                        CorrectFrequency = 18.1
                    End If

                Case "15m"
                    If FreqK > 21450 Or FreqK < 21000 Then
                        CorrectFrequency = 21
                    End If

                Case "12m"
                    If FreqK > 24990 Or FreqK < 24890 Then
                        CorrectFrequency = 24.89
                    End If

                Case "10m"
                    ' 10m uses a separate range for FM: "29.6" passes as FM, but any other mode
                    ' gets 28, because 29600 > 29500.
                    If ParMode = "FM" Then
                        If FreqK > 30000 Or FreqK < 29000 Then
                            CorrectFrequency = 29
                        End If
                    Else
                        If FreqK > 29500 Or FreqK < 28000 Then
                            CorrectFrequency = 28
                        End If
                    End If

                Case "8m"
                    If FreqK > 45000 Or FreqK < 40000 Then
                        CorrectFrequency = 40
                    End If

                Case "6m"
                    If FreqK > 54000 Or FreqK < 50000 Then
                        CorrectFrequency = 50
                    End If

                Case "4m"
                    If FreqK > 70500 Or FreqK < 70000 Then
                        CorrectFrequency = 70
                    End If

                Case "2m"
                    If FreqK > 148000 Or FreqK < 144000 Then
                        CorrectFrequency = 144
                    End If

                Case "125cm"
                    If FreqK > 225000 Or FreqK < 222000 Then
                        CorrectFrequency = 222
                    End If

                Case "70cm"
                    If FreqK > 440000 Or FreqK < 430000 Then
                        CorrectFrequency = 432
                    End If

                Case "33cm"
                    If FreqK > 928000 Or FreqK < 902000 Then
                        CorrectFrequency = 902
                    End If

                Case "23cm"
                    If FreqK > 1300000 Or FreqK < 1240000 Then
                        CorrectFrequency = 1200
                    End If

                Case "13cm"
                    If FreqK > 2450000 Or FreqK < 2300000 Then
                        CorrectFrequency = 2400
                    End If

                Case "9cm"
                    If FreqK > 3500000 Or FreqK < 3300000 Then
                        CorrectFrequency = 3300
                    End If

                Case "6cm"
                    If FreqK > 5925000 Or FreqK < 5650000 Then
                        CorrectFrequency = 5800
                    End If

                Case "3cm"
                    If FreqK > 10500000 Or FreqK < 10000000 Then
                        CorrectFrequency = 10000
                    End If

                Case "12mm"
                    If FreqK > 24250000 Or FreqK < 24000000 Then
                        CorrectFrequency = 24000
                    End If

                Case "6mm"
                    If FreqK > 47200000 Or FreqK < 47000000 Then
                        CorrectFrequency = 47000
                    End If

                Case "4mm"
                    If FreqK > 81500000 Or FreqK < 75500000 Then
                        CorrectFrequency = 75500
                    End If

                Case "2mm"
                    If FreqK > 142000000 Or FreqK < 119980000 Then
                        CorrectFrequency = 142000
                    End If

                Case "1mm"
                    If FreqK > 850000000 Or FreqK < 241000000 Then
                        CorrectFrequency = 241000
                    End If

            End Select

            ' Zero here means no fallback was set, either because the value was in range or
            ' because the band was not listed. Unknown bands therefore pass the parsed frequency
            ' through, while an empty ParFrequency with an unknown band gives 0.
            If CorrectFrequency = 0 Then
                CorrectFrequency = FreqK / 1000
            End If

        Catch ex As Exception

        End Try

    End Function
#End Region

#Region "FREQUENZA-->BANDA"

    ''' <summary>
    ''' Maps a frequency in MHz to a band label. Case ranges are inclusive, and the first match
    ''' wins, checked from the highest band down. Anything outside every range returns "?".
    ''' </summary>
    Public Function FreqToBand(ByVal F As Single) As String
        Select Case F
            Case 241000 To 850000
                FreqToBand = "1mm"
            ' This range, 119800 to 149000, is wider than the one CorrectFrequency accepts for
            ' 2mm.
            Case 119800 To 149000
                FreqToBand = "2mm"
            Case 75500 To 81500
                FreqToBand = "4mm"
            Case 47000 To 47200
                FreqToBand = "6mm"
            Case 24000 To 24250
                FreqToBand = "12mm"
            Case 10000 To 10500
                FreqToBand = "3cm"
            Case 5650 To 5925
                FreqToBand = "6cm"
            Case 3300 To 3500
                FreqToBand = "9cm"
            Case 2300 To 2450
                FreqToBand = "13cm"
            Case 1200 To 1300
                FreqToBand = "23cm"
            Case 902 To 928
                FreqToBand = "33cm"
            ' 70cm accepts 420 to 450 here, wider than CorrectFrequency's 430000 to 440000 kHz, so
            ' a frequency can get a band label here and still be replaced by that band's fallback
            ' there.
            Case 420 To 450
                FreqToBand = "70cm"
            Case 222 To 225
                FreqToBand = "125cm"
            Case 144 To 148
                FreqToBand = "2m"
            Case 70 To 70.5
                FreqToBand = "4m"
            Case 50 To 54
                FreqToBand = "6m"
            Case 40 To 45
                FreqToBand = "8m"
            Case 28 To 30
                FreqToBand = "10m"
            Case 24 To 25
                FreqToBand = "12m"
            Case 21 To 21.5
                FreqToBand = "15m"
            Case 18 To 18.2
                FreqToBand = "17m"
            Case 14 To 14.4
                FreqToBand = "20m"
            Case 10 To 10.15
                FreqToBand = "30m"
            Case 7 To 7.3
                FreqToBand = "40m"
            Case 5.26 To 5.41
                FreqToBand = "60m"
            ' 80m starts at 3.0, which is below CorrectFrequency's lower limit for this band. For
            ' example, 3.2 maps to "80m" here, while CorrectFrequency turns 3200 kHz on 80m into
            ' 3.5.
            Case 3.0 To 4.0
                FreqToBand = "80m"
            Case 1.8 To 2.0
                FreqToBand = "160m"
            Case 0.501 To 0.504
                FreqToBand = "560m"
            Case 0.472 To 0.479
                FreqToBand = "630m"
            ' 2190m is the lowest range. Frequencies below 0.1357 MHz, and any gap between ranges
            ' such as 2.5, end up as "?".
            Case 0.1357 To 0.1378
                FreqToBand = "2190m"

            Case Else
                FreqToBand = "?"
        End Select
    End Function
#End Region


End Class
