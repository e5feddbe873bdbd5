' Converts four- or six-character grid locators to latitude and longitude, and computes the
' great-circle distance, bearing, reverse bearing and compass octant between two positions, as
' well as the point reached from a start along a bearing. POSITION values are in degrees, with
' north and east positive. CalcDA chains CalcDist and CalcAzimuth, which use degree-based
' trigonometry helpers built on Rad and Deg. CalcPoint goes the other way through Arcsind and
' NormalizeLongitude. No state is kept between calls.
Imports System.Math


Public Class ClassGeo
    Private Const MAX_DOUBLE = 1.79769313486231E+308

    ''' <summary>
    ''' Filled by CalcDA: ShortAz is the rounded bearing in degrees, LongAz the opposite bearing,
    ''' Dist whole kilometres and Dirct a compass octant.
    ''' </summary>
    Public Structure DIST_AZIMUTH
        Dim ShortAz As Integer
        Dim Dist As Integer
        Dim LongAz As Integer
        Dim Dirct As String
    End Structure 'DIST_AZIMUTH

    Structure POSITION
        Dim lat As Double
        Dim lon As Double
    End Structure 'POSITION

    Public Function LocatorToCoordinate(ByVal Locatore As String) As POSITION
        Dim LocAsc(6) As Integer, LocCheck(6) As Integer, LocCheck2(6) As Integer, index As Integer
        Dim longitudine As Double
        Dim latitudine As Double
        Dim Coordinate As POSITION
        LocCheck(1) = 82
        LocCheck(2) = 82
        LocCheck(3) = 57
        LocCheck(4) = 57
        LocCheck(5) = 88
        LocCheck(6) = 88
        LocCheck2(1) = 65
        LocCheck2(2) = 65
        LocCheck2(3) = 48
        LocCheck2(4) = 48
        LocCheck2(5) = 65
        LocCheck2(6) = 65
        Try
            ' A four-character locator resolves to its square's first subsquare, not to the
            ' square's centre.
            If Locatore.Length = 4 Then Locatore += "AA"
            ' Each character code must lie between LocCheck2 and LocCheck for its position,
            ' otherwise 0,0 is returned; a Nothing or longer-than-six locator throws, and the
            ' catch also leaves 0,0.
            For index = 1 To Locatore.Length
                LocAsc(index) = Asc(Mid(Locatore, index, 1))
                If LocAsc(index) > LocCheck(index) Or LocAsc(index) < LocCheck2(index) Then
                    Coordinate.lat = 0
                    Coordinate.lon = 0
                    Return Coordinate
                End If
            Next
            ' For "JN45AA" the codes are 74, 78, 52, 53, 65, 65, giving longitudine = 180 − 180 −
            ' 8 − 0.0417 = −8.0417 and latitudine = −90 + 130 + 5 + 0.0208 = 45.0208.
            longitudine = 180 - (LocAsc(1) - 65) * 20 - (LocAsc(3) - 48) * 2 - (LocAsc(5) - 64.5) / 12
            latitudine = -90 + (LocAsc(2) - 65) * 10 + LocAsc(4) - 48 + (LocAsc(6) - 64.5) / 24
            ' longitudine counts westward from 180, so its negation is east-positive: 8.0417 in
            ' that example.
            Coordinate.lon = -longitudine
            Coordinate.lat = latitudine
        Catch ex As Exception
        End Try
        LocatorToCoordinate = Coordinate
    End Function

    Private Function Rad(ByVal X As Double) As Double
        Return X * PI / 180
    End Function 'Rad

    Private Function Deg(ByVal X As Double) As Double
        Return X * 180 / PI
    End Function 'Deg

    ' SENO, COSENO e TANGENTE in gradi
    Private Function Tand(ByVal X As Double) As Double
        Return System.Math.Tan(Rad(X))
    End Function

    Private Function Sind(ByVal X As Double) As Double
        Return System.Math.Sin(Rad(X))
    End Function

    Private Function Cosd(ByVal X As Double) As Double
        Return System.Math.Cos(Rad(X))
    End Function

    ' ARCO SENO, COSENO e TANGENTE in gradi
    Private Function Arccosd(ByVal X As Double) As Double
        Try
            If X = 1 Then
                Return 0
            ElseIf X = -1 Then
                Return 180
            Else
                ' Uses acos(x) = 90 − asin(x), with asin taken as Atan2(x, √(1−x²)); exactly ±1 is
                ' returned directly.
                Return Deg(Atan2(-X, Sqrt(1 - X * X))) + 90
            End If
        Catch ex As Exception
        End Try
    End Function

    Private Function Arcsind(ByVal X As Double) As Double
        Try
            If X = 1 Then
                Return 90
            ElseIf X = -1 Then
                Return -90
            Else
                Return Deg(Atan2(X, Sqrt(-X * X + 1)))
            End If
        Catch ex As Exception
        End Try
    End Function

    Private Function DegToString(ByVal X As Double, ByVal bFi As Boolean) As String
        Dim dblDeg As Double
        Dim intDeg As Integer
        Dim floMin As Single
        Dim strPIHR As String

        dblDeg = System.Math.Abs(X)
        intDeg = Int(dblDeg)
        ' Minutes are rounded to tenths: 12.345 gives 0.345 × 600 = 207, so 20.7, and with bFi
        ' False the result is "12°20.7'E".
        floMin = CSng(CInt((dblDeg - intDeg) * 600) / 10)
        If bFi Then
            strPIHR = IIf(X < 0, "S", "N")
        Else
            strPIHR = IIf(X < 0, "W", "E")
        End If
        DegToString = CStr(intDeg) & "°" & Format(floMin, "00.0") & "'" & strPIHR
    End Function

    Private Function NormalizeAngle(ByVal X As Double) As Double
        ' Only one 360° shift is applied, and exactly 360 stays 360, which CalcDA treats as north.
        NormalizeAngle = X
        If X < 0 Then
            NormalizeAngle = X + 360
        ElseIf X > 360 Then
            NormalizeAngle = X - 360
        End If
    End Function

    Private Function NormalizeLongitude(ByVal X As Double) As Double
        If X > 180 Then
            NormalizeLongitude = X - 360
        ElseIf X < -180 Then
            NormalizeLongitude = X + 360
        Else
            NormalizeLongitude = X
        End If
    End Function

    Private Function CalcDist(ByVal ptFrom As POSITION, ByVal ptTo As POSITION) As Double
        ' The spherical law of cosines gives the central angle in degrees, and multiplying by 60
        ' gives arc minutes, that is nautical miles: equator points 1° apart give 60.
        Return System.Math.Abs(Arccosd(Sind(ptFrom.lat) * Sind(ptTo.lat) + Cosd(ptFrom.lat) * Cosd(ptTo.lat) * Cosd(ptTo.lon - ptFrom.lon)) * 60)
    End Function

    Private Function CalcAzimuth(ByVal ptFrom As POSITION, ByVal ptTo As POSITION) As Double
        ' Atan2 returns −180..180, and NormalizeAngle lifts negative results into 0..360; for
        ' equator points with the target 10° east, x is 0 and the bearing is 90.
        Return NormalizeAngle(Deg(Atan2(Sind(ptTo.lon - ptFrom.lon), (Tand(ptTo.lat) * Cosd(ptFrom.lat) - Sind(ptFrom.lat) * Cosd(ptTo.lon - ptFrom.lon)))))
    End Function

    Public Function CalcDA(ByVal ptFrom As POSITION, ByVal ptTo As POSITION) As DIST_AZIMUTH
        Dim res As DIST_AZIMUTH
        Dim intAz As Integer
        ' Nautical miles times 1.852 gives kilometres, rounded when stored as an Integer: 60
        ' becomes 111.12, stored as 111.
        res.Dist = CalcDist(ptFrom, ptTo) * 1.852
        ' Assigning to an Integer rounds, so 359.6 becomes 360 and lands in the north case.
        intAz = CalcAzimuth(ptFrom, ptTo)

        res.ShortAz = intAz

        ' LongAz is the opposite bearing kept within 0..360: 45 gives 225, 200 gives 20, and 0 or
        ' 360 gives 180.
        Select Case intAz

            Case 360, 0
                res.Dirct = "N"
                res.LongAz = Math.Abs(intAz - 180)
            Case 1 To 89
                res.Dirct = "NE"
                res.LongAz = Math.Abs(intAz + 180)
            Case 90
                res.Dirct = "E"
                res.LongAz = Math.Abs(intAz + 180)
            Case 91 To 179
                res.Dirct = "SE"
                res.LongAz = Math.Abs(intAz + 180)
            Case 180
                res.Dirct = "S"
                res.LongAz = Math.Abs(intAz - 180)
            Case 181 To 269
                res.Dirct = "SW"
                res.LongAz = Math.Abs(intAz - 180)
            Case 270
                res.Dirct = "W"
                res.LongAz = Math.Abs(intAz - 180)
            Case 271 To 359
                res.Dirct = "NW"
                res.LongAz = Math.Abs(intAz - 180)
            Case Else
                res.Dirct = String.Empty
        End Select


        CalcDA = res
    End Function

    Public Function CalcPoint(ByVal pt As POSITION, ByVal da As DIST_AZIMUTH) As POSITION
        Dim ptP As POSITION
        Dim dLon As Double
        ' da.Dist / 60 is taken as the arc in degrees, so Dist is read at 60 units per degree.
        ptP.lat = Arcsind(Sind(pt.lat) * Cosd(da.Dist / 60) + Cosd(pt.lat) * Sind(da.Dist / 60) * Cosd(da.ShortAz))
        ' A zero distance or a bearing of exactly 0 leaves the longitude unchanged.
        If da.Dist = 0 Or da.ShortAz = 0 Then
            dLon = 0
        Else
            dLon = Deg(Atan2(Sind(da.ShortAz), (Cosd(pt.lat) / Tand(da.Dist / 60) - Cosd(da.ShortAz) * Sind(pt.lat))))
        End If
        ' The summed longitude is wrapped once into −180..180.
        ptP.lon = NormalizeLongitude(pt.lon + dLon)
        CalcPoint = ptP
    End Function
End Class
