' Converts amateur-radio mode and band names between two naming schemes for importing and
' exporting log data. On import, a fixed table folds a detailed sub-mode such as "JT9-30" into its
' parent mode "JT9". On export, the parent mode for a sub-mode is looked up in the sub-mode lists
' on BBL.ObjDxcc, and two band labels are rewritten. No function keeps state between calls;
' unmatched names pass through unchanged, except in the export mode lookup, which yields an empty
' string.
Partial Public Class ClassBBlogger

    ''' <summary>
    ''' Returns the parent mode for a sub-mode by exact, case-sensitive match; for example "OLIVIA
    ''' 8/250" gives "OLIVIA" and "LSB" gives "SSB". ParMode is passed ByRef but only read, so the
    ''' caller's string is not altered.
    ''' </summary>
    Public Function TraslateSubModeImport(ByRef ParMode As String) As String
        Dim WrkMode As String = ""
        Dim WrkMode1 As String

        WrkMode1 = ParMode

        ' Some cases map a name to itself or to a differently spelled name ("DOMINOEX" to
        ' "DOMINOF", "THR" to "THRB"), so the result is not always a prefix of the input.
        Select Case WrkMode1
            Case "DOMINOEX"
                WrkMode = "DOMINOF"
            Case "DOMINOF"
                WrkMode = "DOMINOF"
            Case "FMHELL"
                WrkMode = "HELL"
            Case "FSKHELL"
                WrkMode = "HELL"
            Case "HELL80"
                WrkMode = "HELL"
            Case "HFSK"
                WrkMode = "HELL"
            Case "PSKHELL"
                WrkMode = "HELL"
            Case "ISCAT-A"
                WrkMode = "ISCAT"
            Case "ISCAT-B"
                WrkMode = "ISCAT"
            Case "JT4A"
                WrkMode = "JT4"
            Case "JT4B"
                WrkMode = "JT4"
            Case "JT4C"
                WrkMode = "JT4"
            Case "JT4D"
                WrkMode = "JT4"
            Case "JT4E"
                WrkMode = "JT4"
            Case "JT4F"
                WrkMode = "JT4"
            Case "JT4G"
                WrkMode = "JT4"
            Case "JT9-1"
                WrkMode = "JT9"
            Case "JT9-2"
                WrkMode = "JT9"
            Case "JT9-5"
                WrkMode = "JT9"
            Case "JT9-10"
                WrkMode = "JT9"
            Case "JT9-30"
                WrkMode = "JT9"
            Case "JT9A"
                WrkMode = "JT9"
            Case "JT9B"
                WrkMode = "JT9"
            Case "JT9C"
                WrkMode = "JT9"
            Case "JT9D"
                WrkMode = "JT9"
            Case "JT9E"
                WrkMode = "JT9"
            Case "JT9E FAST"
                WrkMode = "JT9"
            Case "JT9F"
                WrkMode = "JT9"
            Case "JT9F FAST"
                WrkMode = "JT9"
            Case "JT9G"
                WrkMode = "JT9"
            Case "JT9G FAST"
                WrkMode = "JT9"
            Case "JT9H"
                WrkMode = "JT9"
            Case "JT9H FAST"
                WrkMode = "JT9"
            Case "JT65A"
                WrkMode = "JT65"
            Case "JT65B"
                WrkMode = "JT65"
            Case "JT65B2"
                WrkMode = "JT65"
            Case "JT65C"
                WrkMode = "JT65"
            Case "JT65C2"
                WrkMode = "JT65"
            Case "OLIVIA 4/125"
                WrkMode = "OLIVIA"
            Case "OLIVIA 4/250"
                WrkMode = "OLIVIA"
            Case "OLIVIA 8/250"
                WrkMode = "OLIVIA"
            Case "OLIVIA 8/500"
                WrkMode = "OLIVIA"
            Case "OLIVIA 16/500"
                WrkMode = "OLIVIA"
            Case "OLIVIA 16/1000"
                WrkMode = "OLIVIA"
            Case "OLIVIA 32/1000"
                WrkMode = "OLIVIA"
            Case "OPERA-BEACON"
                WrkMode = "OPERA"
            Case "OPERA-QSO"
                WrkMode = "OPERA"
            Case "QRA64A"
                WrkMode = "QRA64"
            Case "QRA64B"
                WrkMode = "QRA64"
            Case "QRA64C"
                WrkMode = "QRA64"
            Case "QRA64D"
                WrkMode = "QRA64"
            Case "QRA64E"
                WrkMode = "QRA64"
            Case "ROS-EME"
                WrkMode = "ROS"
            Case "ROS-HF"
                WrkMode = "ROS"
            Case "ROS-MF"
                WrkMode = "ROS"
            Case "ASCI"
                WrkMode = "RTTY"
            Case "LSB"
                WrkMode = "SSB"
            Case "USB"
                WrkMode = "SSB"
            Case "THR"
                WrkMode = "THRB"

            ' Unlisted names, lowercase spellings and an empty string all come back as given, so a
            ' parent mode such as "JT9" passes through as itself.
            Case Else
                WrkMode = ParMode
        End Select

        TraslateSubModeImport = WrkMode

    End Function

    ''' <summary>
    ''' The reverse of the import table: finds the dictionary key whose comma-separated value list
    ''' contains ParMode, and returns "" when nothing matches or the collection is empty.
    ''' </summary>
    Private Function TraslateModeEsport(ByVal ParMode As String) As String
        ' esportatore
        Dim SubModeSingle As DictionaryEntry

        Dim ListSubMode() As String
        Dim xct As Integer
        TraslateModeEsport = ""


        ' The count check only skips the loop; an empty collection also leaves the result as "".
        If BBL.ObjDxcc.ListSubModes.Count > 0 Then
            For Each SubModeSingle In BBL.ObjDxcc.ListSubModes

                ' RemoveEmptyEntries drops blanks from ",," or a trailing comma, and surrounding
                ' spaces are removed in the comparison below, so "JT9A, JT9B" matches "JT9B".
                ' ParMode itself is not trimmed, and matching is case-sensitive.
                ListSubMode = SubModeSingle.Value.ToString.Split(
                            New String() {","},
                            StringSplitOptions.RemoveEmptyEntries)
                For xct = 0 To ListSubMode.Length - 1
                    If ListSubMode(xct).Trim = ParMode Then
                        ' The first match wins, so if a sub-mode appears under several keys, the
                        ' key returned depends on the collection's enumeration order.
                        TraslateModeEsport = CStr(SubModeSingle.Key)
                        Exit For
                    End If
                Next
                ' Exit For inside the inner loop leaves only that loop, so this check stops the
                ' outer scan once a key is found.
                If TraslateModeEsport <> "" Then Exit For
            Next
        End If

        Exit Function

    End Function


    ''' <summary>
    ''' Rewrites two band labels to the spelling used on export: "12mm" becomes "1.25cm" and "125cm"
    ''' becomes "1.25m". Matching is exact and case-sensitive.
    ''' </summary>
    Public Function TraslateBandEsport(ByVal ParBanda As String) As String
        Dim wrkseg As String = ""
        Select Case ParBanda
            Case "12mm"
                wrkseg = "1.25cm"
            Case "125cm"
                wrkseg = "1.25m"


            ' Every other band, including an empty string, is returned unchanged.
            Case Else
                wrkseg = ParBanda

        End Select

        Return wrkseg
    End Function


End Class
