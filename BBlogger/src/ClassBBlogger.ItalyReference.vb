' Scans free-text fields of a QSOLOG record for Italian award references and copies the ones it
' accepts into q.REF_AWD. Each text is upper-cased and cut into tokens at spaces and pipe
' characters. Each token is matched by its prefix, rebuilt into one canonical form (sometimes
' using the following token), and checked through a ClassAward instance before it is stored. A
' stored reference also sets REF_AWD.WAIP from GetItalianProvFromRef, and IIA matches set IOTA_REF
' as well. CheckForItalyReferenceInField reads COMMENT and handles every prefix, while
' CheckForDCIInFieldQTH reads QTH and handles DCI only. Both swallow any exception and keep
' whatever fields were already set.
Imports ICSharpCode.SharpZipLib.Zip
Imports Microsoft.VisualBasic.FileIO
Imports MailKit.Net.Imap
Imports MailKit
Imports MimeKit
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data.SqlClient
Imports MMVARILib
Imports System.Security.Cryptography

Partial Public Class ClassBBlogger
#Region "QRZ"

    ''' <summary>
    ''' Walks the COMMENT tokens in order, so when several tokens yield the same kind of reference
    ''' the last accepted one wins. Every accepted reference overwrites WAIP, but a bare WAIP token
    ''' fills it only while it is still empty. q is passed ByRef so that assignments reach the
    ''' caller's record.
    ''' </summary>
    Private Sub CheckForItalyReferenceInField(ByRef q As ClassBBlogger.QSOLOG)
        Try
            ' Spaces become pipes before splitting, so a pipe already in the text also separates
            ' tokens, and RemoveEmptyEntries drops the gaps left by repeated spaces. Upper-casing
            ' makes every prefix test below independent of case.
            Dim splitted() As String = q.COMMENT.ToUpper().Replace(" ", "|").Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)
            Dim award As New ClassAward()
            Dim REFERENCE As String = ""
            If splitted.Length > 0 Then
                For xx As Int16 = 0 To splitted.Length - 1
                    ' Cleared for each token so that a value built for an earlier token never
                    ' reaches this token's checks.
                    REFERENCE = ""
                    If splitted(xx).Trim.StartsWith("DCI") Then
                        ' Three shapes are accepted, all normalised to a dashed 9-character form.
                        ' The first is a dashed token of length 9. The second is an undashed token
                        ' of 8 or more characters, which gets DCI- in place of its prefix, so
                        ' DCIAB123 becomes DCI-AB123. The third is a bare DCI followed by a
                        ' 5-character token. An undashed token longer than 8 yields more than 9
                        ' characters and is rejected below.
                        If splitted(xx).Trim.IndexOf("-") = 3 And splitted(xx).Length = 9 Then
                            REFERENCE = splitted(xx).Trim
                        ElseIf splitted(xx).Trim.IndexOf("-") = -1 And splitted(xx).Length >= 8 Then
                            REFERENCE = "DCI-" & splitted(xx).Substring(3)
                        ElseIf splitted(xx).Trim = "DCI" And splitted(xx + 1).Trim.Length = 5 Then
                            REFERENCE = "DCI-" & splitted(xx + 1).Trim
                        End If
                        ' AndAlso keeps the ClassAward lookup from running for a wrongly sized
                        ' value. Only a lookup that returns ExecSqlOK lets the reference and its
                        ' province be stored.
                        If REFERENCE.Length = 9 AndAlso award.GetTypeAward(REFERENCE, ClassAward.CUSTOMERaward.DCI) = SqlState.ExecSqlOK Then
                            q.REF_AWD.DCI = REFERENCE
                            q.REF_AWD.WAIP = award.GetItalianProvFromRef(ClassAward.tipoAward.DCI, q.REF_AWD.DCI)
                        End If
                    ElseIf splitted(xx).Trim.StartsWith("DAI") Then
                        ' DAI is stored as six characters without its prefix. A 10-character
                        ' DAI-xxxxxx and a 9-character DAIxxxxxx both lose the prefix, and a bare
                        ' DAI takes the next token when that token has 6 characters.
                        If splitted(xx).Trim.IndexOf("-") = 3 And splitted(xx).Length = 10 Then
                            REFERENCE = splitted(xx).Trim.Replace("DAI-", "")
                        ElseIf splitted(xx).Trim = "DAI" And splitted(xx + 1).Trim.Length = 6 Then
                            REFERENCE = splitted(xx + 1).Trim
                        ElseIf splitted(xx).Trim.IndexOf("-") = -1 And splitted(xx).Trim.Length = 9 Then
                            REFERENCE = splitted(xx).Trim.Replace("DAI", "")
                        End If
                        If REFERENCE.Length = 6 AndAlso award.GetTypeAward(REFERENCE, ClassAward.CUSTOMERaward.DAI) = SqlState.ExecSqlOK Then
                            q.REF_AWD.DAI = REFERENCE
                            q.REF_AWD.WAIP = award.GetItalianProvFromRef(ClassAward.tipoAward.DAI, q.REF_AWD.DAI)
                        End If
                    ElseIf splitted(xx).Trim.StartsWith("DMI") Then
                        ' Same scheme as DCI, one size smaller: the stored form is DMI- plus four
                        ' characters, 8 in all.
                        If splitted(xx).Trim.IndexOf("-") = 3 And splitted(xx).Length = 8 Then
                            REFERENCE = splitted(xx).Trim
                        ElseIf splitted(xx).Trim.IndexOf("-") = -1 And splitted(xx).Length >= 7 Then
                            REFERENCE = "DMI-" & splitted(xx).Substring(3)
                        End If
                        If REFERENCE.Length = 8 AndAlso award.GetTypeAward(REFERENCE, ClassAward.CUSTOMERaward.DMI) = SqlState.ExecSqlOK Then
                            q.REF_AWD.DMI = REFERENCE
                            q.REF_AWD.WAIP = award.GetItalianProvFromRef(ClassAward.tipoAward.DMI, q.REF_AWD.DMI)
                        End If
                    ElseIf splitted(xx).Trim.StartsWith("IIA") Then
                        ' A dashed IIA token of 8 or more characters loses its IIA- prefix. Any
                        ' other IIA token takes the next token as the reference when that token is
                        ' 6 characters with a dash or exactly 4 characters.
                        If splitted(xx).Trim.IndexOf("-") = 3 And splitted(xx).Length >= 8 Then
                            REFERENCE = splitted(xx).Replace("IIA-", "")
                        Else
                            If splitted(xx + 1).Contains("-") And splitted(xx + 1).Length = 6 Then
                                REFERENCE = splitted(xx + 1)
                            ElseIf splitted(xx + 1).Length = 4 Then
                                REFERENCE = splitted(xx + 1)
                            End If
                        End If
                        ' The QSO date picks the reference style: before the cutoff the dashed
                        ' 6-character IIA form is expected, and from then on the 4-character
                        ' IIA_NEW form. A token of the wrong style for its date is dropped,
                        ' because only the matching length is checked.
                        If q.DATAUTC_ON < #12/31/2012# Then
                            If REFERENCE.Contains("-") = False And REFERENCE.Length = 5 Then
                                ' An undashed 5-character value gets a dash after two characters,
                                ' so AB123 becomes AB-123 and reaches the 6 characters the check
                                ' needs.
                                REFERENCE = REFERENCE.Substring(0, 2) & "-" & REFERENCE.Substring(2)
                            End If
                            If REFERENCE.Length = 6 AndAlso award.GetTypeAward(REFERENCE, ClassAward.CUSTOMERaward.IIA) = SqlState.ExecSqlOK Then
                                q.REF_AWD.IIA = REFERENCE
                                q.REF_AWD.WAIP = award.GetItalianProvFromRef(ClassAward.tipoAward.IIA, q.REF_AWD.IIA)
                                ' IIA references also give the record its IOTA reference through
                                ' GetIOTAbasedOnReference.
                                q.IOTA_REF = award.GetIOTAbasedOnReference(ClassAward.CUSTOMERaward.IIA, q.REF_AWD.IIA)
                            End If
                        Else
                            If REFERENCE.Length = 4 Then
                                Select Case REFERENCE.Substring(0, 1)
                                    ' The first character must be a letter from A to Y, because Z
                                    ' is not listed.
                                    Case "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y"
                                        ' Val reads the leading digits of the last three
                                        ' characters. A remainder that starts with a non-digit, or
                                        ' is all zeros, gives 0 and is rejected before any lookup.
                                        If Val(REFERENCE.Substring(1)) > 0 AndAlso award.GetTypeAward(REFERENCE, ClassAward.CUSTOMERaward.IIA_NEW) = SqlState.ExecSqlOK Then
                                            q.REF_AWD.IIA_NEW = REFERENCE
                                            q.REF_AWD.WAIP = award.GetItalianProvFromRef(ClassAward.tipoAward.IIA_NEW, q.REF_AWD.IIA_NEW)
                                            q.IOTA_REF = award.GetIOTAbasedOnReference(ClassAward.CUSTOMERaward.IIA_NEW, q.REF_AWD.IIA_NEW)
                                        End If
                                End Select
                            End If
                        End If
                    ElseIf splitted(xx).Trim.StartsWith("DLI") Then
                        ' A dashed DLI token of 10 or more characters loses its DLI- prefix.
                        ' Otherwise the next token is taken if it holds a dash and has at least 6
                        ' characters.
                        If splitted(xx).Trim.IndexOf("-") = 3 And splitted(xx).Length >= 10 Then
                            REFERENCE = splitted(xx).Replace("DLI-", "").Trim
                        Else
                            If splitted(xx + 1).Contains("-") And splitted(xx + 1).Length >= 6 Then
                                REFERENCE = splitted(xx + 1)
                            End If
                        End If
                        ' An undashed value is dashed according to its length: at 5 characters the
                        ' dash goes after the second (AB123 becomes AB-123), and at 6 characters
                        ' after the third, so DLI-ABC123 ends as ABC-123. Longer undashed values
                        ' pass through unchanged.
                        If REFERENCE.Contains("-") = False And REFERENCE.Length >= 5 Then
                            If REFERENCE.Length = 5 Then
                                REFERENCE = REFERENCE.Substring(0, 2) & "-" & REFERENCE.Substring(2)
                            ElseIf REFERENCE.Length = 6 Then
                                REFERENCE = REFERENCE.Substring(0, 3) & "-" & REFERENCE.Substring(3)
                            End If
                        End If
                        ' Unlike the other kinds, DLI needs no exact length, only 6 or more
                        ' characters.
                        If REFERENCE.Length >= 6 AndAlso award.GetTypeAward(REFERENCE, ClassAward.CUSTOMERaward.DLI) = SqlState.ExecSqlOK Then
                            q.REF_AWD.DLI = REFERENCE
                            q.REF_AWD.WAIP = award.GetItalianProvFromRef(ClassAward.tipoAward.DLI, q.REF_AWD.DLI)
                        End If
                    ElseIf splitted(xx).Trim.StartsWith("WAIP") Then
                        ' Four spellings give a two-character code: WAIP-XX, WAIPXX, WAIP-[XX], or
                        ' WAIP followed by a separate [XX] token. The brackets are stripped in
                        ' each case.
                        If splitted(xx).Trim.IndexOf("-") = 4 And splitted(xx).Length = 7 Then
                            REFERENCE = splitted(xx).Replace("WAIP-", "").Trim
                        ElseIf splitted(xx).Trim.IndexOf("-") = -1 And splitted(xx).Length = 6 Then
                            REFERENCE = splitted(xx).Replace("WAIP", "").Trim
                        ElseIf splitted(xx).StartsWith("WAIP-[") And splitted(xx).Contains("]") And splitted(xx).Length = 9 Then
                            REFERENCE = splitted(xx).Replace("WAIP-", "")
                            REFERENCE = REFERENCE.Replace("[", "")
                            REFERENCE = REFERENCE.Replace("]", "")
                        ElseIf splitted(xx).StartsWith("WAIP") And splitted(xx + 1).StartsWith("[") And splitted(xx + 1).EndsWith("]") And splitted(xx + 1).Length = 4 Then
                            REFERENCE = splitted(xx + 1).Replace("[", "")
                            REFERENCE = REFERENCE.Replace("]", "")
                        End If
                        ' The code is mapped through GetWAIP_FromProv only when no earlier
                        ' reference has set WAIP. A reference token later in the text still
                        ' overwrites it.
                        If REFERENCE.Length = 2 And q.REF_AWD.WAIP = "" Then
                            q.REF_AWD.WAIP = award.GetWAIP_FromProv(REFERENCE)
                        End If
                    Else
                        ' Tokens with no known prefix are tried as bare references. A 6-character
                        ' token whose first two letters appear in the list is stored as DAI
                        ' straight away, without the GetTypeAward lookup used elsewhere.
                        If splitted(xx).Length = 6 Then
                            REFERENCE = splitted(xx).Substring(0, 2)
                            Select Case REFERENCE
                                Case "AE", "AZ", "BB", "BC", "CP", "EM", "FL", "KL", "LB", "LG", "MH", "ML", "PL", "PM", "SC", "SD", "TC", "TT", "VN", "LZ", "UM"
                                    q.REF_AWD.DAI = splitted(xx)
                                    q.REF_AWD.WAIP = award.GetItalianProvFromRef(ClassAward.tipoAward.DAI, q.REF_AWD.DAI)
                            End Select
                        End If
                        ' A 4-character token goes through the same letter test, Val test and
                        ' lookup as the IIA_NEW branch, whatever the QSO date.
                        If splitted(xx).Length = 4 Then
                            REFERENCE = splitted(xx).Substring(0, 1)
                            Select Case REFERENCE
                                Case "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y"
                                    If Val(splitted(xx).Substring(1)) > 0 AndAlso award.GetTypeAward(splitted(xx), ClassAward.CUSTOMERaward.IIA_NEW) = SqlState.ExecSqlOK Then
                                        q.REF_AWD.IIA_NEW = splitted(xx)
                                        q.REF_AWD.WAIP = award.GetItalianProvFromRef(ClassAward.tipoAward.IIA_NEW, q.REF_AWD.IIA_NEW)
                                        q.IOTA_REF = award.GetIOTAbasedOnReference(ClassAward.CUSTOMERaward.IIA_NEW, q.REF_AWD.IIA_NEW)
                                    End If
                            End Select
                        End If

                    End If
                Next
                award = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Applies only the DCI rules of CheckForItalyReferenceInField, to the QTH text. It uses the
    ''' same tokenising, the same accepted shapes and the same last-match-wins order, and fills
    ''' REF_AWD.DCI and WAIP.
    ''' </summary>
    Private Sub CheckForDCIInFieldQTH(ByRef q As ClassBBlogger.QSOLOG)
        Try
            Dim splitted() As String = q.QTH.ToUpper().Replace(" ", "|").Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)
            Dim award As New ClassAward()
            Dim REFERENCE As String = ""
            If splitted.Length > 0 Then
                For xx As Int16 = 0 To splitted.Length - 1
                    REFERENCE = ""
                    If splitted(xx).Trim.StartsWith("DCI") Then
                        If splitted(xx).Trim.IndexOf("-") = 3 And splitted(xx).Length = 9 Then
                            REFERENCE = splitted(xx).Trim
                        ElseIf splitted(xx).Trim.IndexOf("-") = -1 And splitted(xx).Length >= 8 Then
                            REFERENCE = "DCI-" & splitted(xx).Substring(3)
                        ElseIf splitted(xx).Trim = "DCI" And splitted(xx + 1).Trim.Length = 5 Then
                            REFERENCE = "DCI-" & splitted(xx + 1).Trim
                        End If
                        If REFERENCE.Length = 9 AndAlso award.GetTypeAward(REFERENCE, ClassAward.CUSTOMERaward.DCI) = SqlState.ExecSqlOK Then
                            q.REF_AWD.DCI = REFERENCE
                            q.REF_AWD.WAIP = award.GetItalianProvFromRef(ClassAward.tipoAward.DCI, q.REF_AWD.DCI)
                        End If
                    End If
                Next
                award = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region
End Class
