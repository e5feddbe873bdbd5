' Helpers for reading and writing a BBLconfig.ini file next to the executable through the Win32
' profile API, checking network availability, and turning strings and dates into SQL literals. The
' ini helpers swallow every exception, so a read that fails returns an empty string and a write
' that fails does nothing.
Imports System.Windows.Forms
Imports System.IO

Module ModuleGlobal

    Private Declare Auto Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileString" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Auto Function WritePrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileString" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    ' legge una chiave da un file ini
    Function LeggeFileIniBBLogger(ByVal LpAppName As String, ByVal LpKeyName As String) As String
        LeggeFileIniBBLogger = String.Empty
        Try
            Dim N As Short
            ' The API fills this space-filled buffer and returns the number of characters copied,
            ' which the Substring below uses to cut off the unused padding.
            Dim res As String = Space(65525)
            Dim cartella As String = System.Windows.Forms.Application.StartupPath & "\BBLconfig.ini"
            N = GetPrivateProfileString(LpAppName, LpKeyName, "", res, res.Length, cartella)
            ' A missing key returns the empty default, so N is 0 and the result stays empty.
            If N > 0 Then LeggeFileIniBBLogger = res.Substring(0, N)
        Catch ex As Exception
        End Try
    End Function

    Sub ScriviFileIniBBlogger(ByVal LpAppName As String, ByVal LpKeyName As String, ByVal Value As String)
        Try
            Dim N As Short
            Dim cartella As String = System.Windows.Forms.Application.StartupPath & "\BBLconfig.ini"
            N = WritePrivateProfileString(LpAppName, LpKeyName, Value, cartella)
        Catch ex As Exception
        End Try
    End Sub

    Function ReteDisponibile() As Boolean
        Dim connesso As Boolean = False
        Try
            connesso = My.Computer.Network.IsAvailable
            ' When the OS reports no network, a ping to the configured host decides instead; any
            ' exception leaves the result False.
            If connesso = False Then
                Dim theSender As New System.Net.NetworkInformation.Ping
                Dim theReply As System.Net.NetworkInformation.PingReply
                theReply = theSender.Send(My.Settings.PingHost)
                If theReply.Status = Net.NetworkInformation.IPStatus.Success Then
                    connesso = True
                End If
            End If
        Catch ex As Exception
        End Try
        Return connesso
    End Function

    Function CTsql(ByVal value As String) As String
        If value Is Nothing Then Return ""
        ' Embedded quotes are doubled, so O'Neil becomes 'O''Neil'; Nothing gives an empty string
        ' rather than a quoted literal.
        Return "'" & value.Replace("'", "''") & "'"
    End Function

    Function DTsql(ByVal value As Date) As String
        If IsDate(value) = False Then Return ""
        ' Spaces in the format are swapped for slashes afterwards because a "/" in the format
        ' would become the culture's date separator; the result is #MM/dd/yyyy HH:mm:ss#.
        Return ("#" & value.ToString("MM dd yyyy").Replace(" ", "/") & " " & value.ToString("HH:mm:ss") & "#")
    End Function

End Module
