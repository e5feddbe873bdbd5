' Extracts award references from a contact's free-text comment, reads values out of ADIF tags and
' writes QSL status tags for ADIF export. The two reference scanners split the uppercased comment
' into words and normalise each candidate. They store it on the passed QSOLOG only when
' ClassAward.GetTypeAward returns ExecSqlOK, so a later valid word overwrites an earlier one. The
' two tag readers parse the length prefix the same way, and the band reader also maps bare numbers
' and frequencies onto band names. Every method catches its own exceptions, so bad input leaves
' the record unchanged, returns an empty string or ends the output early.
Imports System.IO.StreamWriter
Imports System.Text
Imports BBlogger.ClassBBlogger
Imports BBlogger.MODULEutilMDI
Imports BBlogger.MODULEutilQSL
Imports System.Data.OleDb
Imports BBlogger.MODULEapplicationReference
Imports BBlogger.MODULEpopolateGridView
Imports VB = Microsoft.VisualBasic
Imports BBlogger.MODULEQTH
Imports BBlogger.MODULEserialDeviceConfig
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports BBlogger.MODULEoutputUtility
Imports System.Security.Permissions

Partial Public Class ClassBBlogger
    Inherits Form

#Region "ADIF"

    ''' <summary>
    ''' Scans the contact's comment for an IOTA reference and writes it to IOTA_REF as six
    ''' characters. IOTA-EU149 and IOTA-EU-149 both become EU-149, and EU149 and EU-149 are taken as
    ''' they are or with the dash added.
    ''' </summary>
    Private Sub CheckForIOTAReferenceInField(ByRef q As QSOLOG)
        Try
            ' Spaces become the separator and empty entries are dropped, so runs of spaces give no
            ' empty words; a pipe already in the comment also splits a word.
            Dim words As String() = q.COMMENT.ToUpper.Replace(" ", "|").Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)
            Dim insIOTA As New ClassAward
            Dim iota_wrk As String = ""

            If words.Length > 0 Then

                For index As Short = 0 To words.Length - 1

                    iota_wrk = ""

                    ' A word starting with IOTA is used only when its fifth character is a dash;
                    ' IOTAEU149 leaves iota_wrk empty and is skipped.
                    If words(index).Trim.StartsWith("IOTA") And words(index).Length > 4 Then

                        'IOTA-EU149
                        'EU-149
                        'EU149-101
                        '012345678901

                        If words(index).Substring(4, 1) = "-" Then
                            iota_wrk = words(index).Replace("IOTA-", "")

                            'adjust
                            If (Not iota_wrk.Contains("-")) And iota_wrk.Length = 5 Then
                                iota_wrk = iota_wrk.Substring(0, 2) & "-" & iota_wrk.Substring(2)
                            End If

                        End If


                    ElseIf words(index).Trim.StartsWith("EU") Or
                    words(index).Trim.StartsWith("AF") Or
                    words(index).Trim.StartsWith("NA") Or
                    words(index).Trim.StartsWith("OC") Or
                    words(index).Trim.StartsWith("AN") Or
                    words(index).Trim.StartsWith("SA") Then

                        ' A bare reference must start with one of the six prefixes above: EU-149
                        ' (six characters, dash at index 2) is kept, EU149 becomes EU-149, and any
                        ' other length is ignored.
                        If words(index).Length = 6 AndAlso words(index).Substring(2, 1) = "-" Then
                            iota_wrk = words(index)
                        ElseIf (Not words(index).Contains("-")) And words(index).Length = 5 Then
                            iota_wrk = words(index).Substring(0, 2) & "-" & words(index).Substring(2)
                        End If

                    End If

                    ' The database lookup is the final check, and a six-character word it does not
                    ' accept leaves IOTA_REF unchanged. Each accepted word overwrites the previous
                    ' one, so the last valid word in the comment wins.
                    If iota_wrk.Length = 6 Then
                        If insIOTA.GetTypeAward(iota_wrk, ClassAward.CUSTOMERaward.IOTA) = SqlState.ExecSqlOK Then
                            q.IOTA_REF = iota_wrk
                        End If
                    End If
                Next

                insIOTA = Nothing
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Scans the comment for a WFF or IFF reference and stores it in REF_AWD.WFF, and also in
    ''' REF_AWD.IFFA when the word contains IFF- and the DXCC code is 225 or 248.
    ''' </summary>
    Private Sub CheckForWFFReferenceInField(ByRef q As QSOLOG)
        Try
            Dim words As String() = q.COMMENT.ToUpper.Replace(" ", "|").Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)
            Dim insWFF As New ClassAward
            Dim wff_wrk As String = ""

            If words.Length > 0 Then
                For index As Short = 0 To words.Length - 1
                    wff_wrk = words(index).Trim.ToUpper.Replace(" ", "")

                    ' The order of tests matters: IFF- and WFF- both contain FF-, so the more
                    ' specific patterns must be checked first or they would be looked up as plain
                    ' WFF.
                    If wff_wrk.Contains("IFF-") Then
                        If insWFF.GetTypeAward(wff_wrk, ClassAward.CUSTOMERaward.IFFA) = SqlState.ExecSqlOK Then
                            q.REF_AWD.WFF = wff_wrk
                            If q.CODEDXCC = 225 Or q.CODEDXCC = 248 Then  'non serve ripetere il codice ma mi sento più sicuro così
                                q.REF_AWD.IFFA = wff_wrk
                            End If
                        End If
                    ElseIf wff_wrk.Contains("WFF-") Then
                        ' The WFF- prefix is removed only for the lookup; the stored value keeps
                        ' the full word including the prefix.
                        If insWFF.GetTypeAward(wff_wrk.Replace("WFF-", ""), ClassAward.CUSTOMERaward.WFF) = SqlState.ExecSqlOK Then
                            q.REF_AWD.WFF = wff_wrk
                        End If
                    ElseIf wff_wrk.Contains("FF-") Then
                        ' Any other word containing FF- is looked up whole as a WFF reference.
                        If insWFF.GetTypeAward(wff_wrk, ClassAward.CUSTOMERaward.WFF) = SqlState.ExecSqlOK Then
                            q.REF_AWD.WFF = wff_wrk
                        End If
                    End If
                Next
                insWFF = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the value of one ADIF field, read as length-prefixed text. Example: for
    ''' &lt;MODE:3&gt;SSB, dpp1 points just past the colon, Val reads 3 from 3&gt;SSB, and the three
    ''' characters after &gt; give SSB.
    ''' </summary>
    Public Function GetInfoTagAdif(ByVal ParTag As String) As String
        Dim res As String = String.Empty

        Try
            Dim dpp1 As Integer = ParTag.IndexOf(":") + 1
            ' Val stops at the first non-digit, so a type suffix such as <QSO_DATE:8:D> still
            ' yields 8. Without a colon, Val reads from the start of the tag and gives 0, so the
            ' result is empty.
            Dim dm As Integer = Val(ParTag.Substring(dpp1))
            Dim dpp2 As Integer = ParTag.IndexOf(">")
            ' If the declared length runs past the end of the text, Substring throws and the
            ' caught exception leaves res empty.
            res = ParTag.Substring(dpp2 + 1, dm)
        Catch ex As Exception

        End Try
        ' A slashed zero in the value becomes a plain 0 before the result is trimmed.
        If res.Contains("Ø") Then
            res = res.Replace("Ø", "0")
        End If

        Return res.Trim
    End Function

    ''' <summary>
    ''' Reads an ADIF band value and returns it as a lowercase band name, or an empty string when it
    ''' cannot be matched; the tag is parsed the same way as in GetInfoTagAdif.
    ''' </summary>
    Public Function GetInfoBandaAdif(ByVal ParTag As String) As String
        Dim res As String = String.Empty

        Try
            ParTag = ParTag.Trim

            Dim dpp1 As Integer = ParTag.IndexOf(":") + 1
            Dim dm As Integer = Val(ParTag.Substring(dpp1))
            Dim dpp2 As Integer = ParTag.IndexOf(">")
            ' Names already in the list are returned lowercased whatever their case. 1.25m and
            ' 1.25cm are rewritten to the list's own spellings 125cm and 12mm.
            Select Case ParTag.Substring(dpp2 + 1, dm).ToLower
                Case "2190m",
                 "630m",
                 "560m",
                 "160m",
                 "80m",
                 "60m",
                 "40m",
                 "30m",
                 "20m",
                 "17m",
                 "15m",
                 "12m",
                 "10m",
                 "8m",
                 "6m",
                 "4m",
                 "2m",
                 "70cm",
                 "33cm",
                 "23cm",
                 "13cm",
                 "9cm",
                 "6cm",
                 "3cm",
                 "6mm",
                 "4mm",
                 "2mm",
                 "1mm",
                 "12mm",
                 "125cm"
                    res = ParTag.Substring(dpp2 + 1, dm).ToLower
                Case "1.25m"
                    res = "125cm"
                Case "1.25cm"
                    res = "12mm"
                Case Else
                    Dim dwrk As Double
                    ' A bare number gets a unit appended to the original text: <BAND:2>20 gives
                    ' 20m and <BAND:2>70 gives 70cm. Because the metre test runs first, 6 gives
                    ' 6m.
                    dwrk = Val(ParTag.Substring(dpp2 + 1, dm).ToLower)
                    If dwrk = 2 OrElse
                            dwrk = 4 OrElse
                            dwrk = 6 OrElse
                            dwrk = 8 OrElse
                            dwrk = 10 OrElse
                            dwrk = 12 OrElse
                            dwrk = 15 OrElse
                            dwrk = 17 OrElse
                            dwrk = 20 OrElse
                            dwrk = 30 OrElse
                            dwrk = 40 OrElse
                            dwrk = 60 OrElse
                            dwrk = 80 OrElse
                            dwrk = 160 OrElse
                            dwrk = 560 OrElse
                            dwrk = 630 OrElse
                            dwrk = 2190 Then
                        res = ParTag.Substring(dpp2 + 1, dm).ToLower & "m"
                    ElseIf dwrk = 70 OrElse
                       dwrk = 23 OrElse
                       dwrk = 13 OrElse
                       dwrk = 6 OrElse
                       dwrk = 3 OrElse
                       dwrk = 1 Then
                        res = ParTag.Substring(dpp2 + 1, dm).ToLower & "cm"
                    Else
                        If ParTag.Substring(dpp2 + 1, dm).ToLower.Contains("mhz") Then
                            ' A frequency is matched to the band that contains it: "144mhz" gives
                            ' "2m". Any value not matched by a case above returns an empty
                            ' string.
                            res = FreqToBand(Val(ParTag.Substring(dpp2 + 1, dm).ToLower))
                            If res = "?" Then res = String.Empty
                        End If

                    End If
            End Select

        Catch ex As Exception

        End Try

        Return res
    End Function

    Private Sub TraslateModeQsl(ByVal ParQso As DataRow, ByRef s As StringBuilder)
        Try

            ' Appending an empty string turns a DBNull field into an empty string, which matches
            ' no case.
            Dim qsl_type As String = ParQso("QSLr") & ""
            If qsl_type = "Y" Then
                s.AppendLine("<QSL_RCVD:1>Y")
                s.AppendLine("<QSL_RCVD_VIA:1>B")
            ElseIf qsl_type = "D" Then
                s.AppendLine("<QSL_RCVD:1>Y")
                s.AppendLine("<QSL_RCVD_VIA:1>D")
            ElseIf qsl_type = "N" Then
                s.AppendLine("<QSL_RCVD:1>N")
                ' The eQSL column is read in its own Try, so a row without that column still gets
                ' the rest of the tags written.
                Try
                    If (ParQso("eqslr") & "") = "Y" Then
                        s.AppendLine("<QSL_RCVD_VIA:1>E")
                    End If
                Catch
                End Try
            ElseIf qsl_type = "I" Then
                s.AppendLine("<QSL_RCVD:1>I")
                Try
                    If (ParQso("eqslr") & "") = "Y" Then
                        s.AppendLine("<QSL_RCVD_VIA:1>E")
                    End If
                Catch
                End Try
            End If

            ' This part runs only if the received part did not throw; an error reading QSLr skips
            ' it through the outer Catch.
            qsl_type = ParQso("QSLs") & ""
            If qsl_type = "Y" Then
                s.AppendLine("<QSL_SENT:1>Y")
                s.AppendLine("<QSL_SENT_VIA:1>B")
            ElseIf qsl_type = "D" Then
                s.AppendLine("<QSL_SENT:1>Y")
                s.AppendLine("<QSL_SENT_VIA:1>D")
            ElseIf qsl_type = "N" Then
                s.AppendLine("<QSL_SENT:1>N")
                Try
                    If (ParQso("eqsls") & "") = "Y" Then
                        s.AppendLine("<QSL_SENT_VIA:1>E")
                    End If
                Catch
                End Try
            ElseIf qsl_type = "I" Or qsl_type = "O" Then
                s.AppendLine("<QSL_SENT:1>I")
                Try
                    If (ParQso("eqsls") & "") = "Y" Then
                        s.AppendLine("<QSL_SENT_VIA:1>E")
                    End If
                Catch
                End Try
            End If

        Catch ex As Exception

        End Try
    End Sub

#End Region

End Class
