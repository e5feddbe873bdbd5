' Holds one frequency span in MHz and the operating modes allowed in it, as a serializable record
' that can be built empty or filled in one call, then formatted as a readable line.
Imports System
Imports System.Data.Odbc
Imports System.Security.AccessControl

<Serializable()>
Public Class FrequencyBandRule
    Public Property StartFrequency As Single
    Public Property EndFrequency As Single
    Public Property AllowPhone As Boolean
    Public Property AllowDigiRtty As Boolean
    Public Property AllowCw As Boolean
    Public Property AllowFt As Boolean

    Public Sub New()
    End Sub

    Public Sub New(ByVal startFreq As Single, ByVal endFreq As Single, ByVal phone As Boolean, ByVal digiRtty As Boolean, ByVal cw As Boolean, ByVal ft As Boolean)
        Me.StartFrequency = startFreq
        Me.EndFrequency = endFreq
        Me.AllowPhone = phone
        Me.AllowDigiRtty = digiRtty
        Me.AllowCw = cw
        Me.AllowFt = ft
    End Sub


    Public Overrides Function ToString() As String
        Dim mods As New List(Of String)()
        If Me.AllowPhone Then
            mods.Add("PHONE")
        End If
        If Me.AllowDigiRtty Then
            mods.Add("RTTY")
        End If
        If Me.AllowCw Then
            mods.Add("CW")
        End If
        If Me.AllowFt Then
            ' The FT flag is shown as DIGI, while the digital/RTTY flag is shown as RTTY.
            mods.Add("DIGI")
        End If
        ' For 14.0 to 14.07 with only CW and FT set, this gives "14.000 - 14.070 MHz: (CW, DIGI)";
        ' with no flag set, the parentheses are empty.
        Return String.Format("{0:F3} - {1:F3} MHz: ({2})", Me.StartFrequency, Me.EndFrequency, String.Join(", ", mods))
    End Function
End Class
