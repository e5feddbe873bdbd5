Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

''' <summary>The Print window's log in CSV, on the log of PrintTests.</summary>
Partial Public Class PrintTests

    <Fact>
    Public Sub LogInCsvWritesTheFrequencyInMhz()
        ' Started before the form is built, so that any modal dialog the CSV export opens is
        ' answered and the button click below returns.
        Risponditore.Start()
        ' Only the DL1ABC SSB QSO gets a frequency. It is the one row the assertion later picks
        ' out by its quoted "SSB" mode.
        bbl.ExecSqlParametri("UPDATE mylog SET freq=? WHERE id=?", "14.2000", ids(0))
        Using f As New FormPrinting()
            f.Show()
            ' Semicolon as field separator and comma as decimal mark, so the stored "14.2000" is
            ' expected in the file as "14,2000".
            Parte(Of TextBox)(f, "txtSeparatoreCsv").Text = ";"
            Parte(Of TextBox)(f, "txtDecCSV").Text = ","
            Dim campi As CheckedListBox = Parte(Of CheckedListBox)(f, "CheckedLog")
            ' Only the fields ticked in CheckedLog are exported, so FREQ is ticked to get its
            ' column into the header.
            campi.SetItemChecked(campi.Items.IndexOf("FREQ"), True)
            Parte(Of Button)(f, "btnLogInCsv").PerformClick()
        End Using
        ' The export is named after the log and written under FilesLog; TESTLOG is the log the
        ' fixture set as LastLogUsed.
        Dim righe As String() = File.ReadAllLines(Path.Combine(cartella, "FilesLog", "TESTLOG.csv"))
        ' The column is looked up by its header name rather than its position, so the field order
        ' of the export does not matter.
        Dim colonna As Integer = Array.IndexOf(righe(0).Split(";"c), "FREQ")
        ' FREQ is stored as text in MHz
        Assert.Equal("14,2000", righe.Single(Function(r) r.Contains("""SSB""")).Split(";"c)(colonna))
    End Sub

    <Fact>
    Public Sub LogInCsvWritesTheSatelliteNameAndGiotaColumns()
        Risponditore.Start()
        ' SATNAME is ticked in the log field list and GIOTA in the award list, so both lists feed
        ' columns of the same file.
        bbl.ExecSqlParametri("UPDATE mylog SET satname=?, giota=? WHERE id=?", "AO-91", "ABC-123", ids(0))
        Using f As New FormPrinting()
            f.Show()
            Parte(Of TextBox)(f, "txtSeparatoreCsv").Text = ";"
            Dim campi As CheckedListBox = Parte(Of CheckedListBox)(f, "CheckedLog")
            campi.SetItemChecked(campi.Items.IndexOf("SATNAME"), True)
            Dim award As CheckedListBox = Parte(Of CheckedListBox)(f, "CheckedAward")
            award.SetItemChecked(award.Items.IndexOf("GIOTA"), True)
            Parte(Of Button)(f, "btnLogInCsv").PerformClick()
        End Using
        Dim righe As String() = File.ReadAllLines(Path.Combine(cartella, "FilesLog", "TESTLOG.csv"))
        Dim intestazione As String() = righe(0).Split(";"c)
        ' Single fails if no line, or more than one line, holds "SSB" in quotes.
        Dim riga As String() = righe.Single(Function(r) r.Contains("""SSB""")).Split(";"c)
        ' Text fields are written in double quotes, unlike the frequency of the other test.
        Assert.Equal("""AO-91""", riga(Array.IndexOf(intestazione, "SATNAME")))
        Assert.Equal("""ABC-123""", riga(Array.IndexOf(intestazione, "GIOTA")))
    End Sub

    <Fact>
    Public Sub LogInCsvOfADateRangeWithoutQsosWritesTheHeaderOnly()
        Risponditore.Start()
        Using f As New FormPrinting()
            f.Show()
            ' A range of 1 to 2 January 2020 lies before all three QSOs, which are in May 2024, so
            ' the filter leaves no row.
            Parte(Of CheckBox)(f, "FiltroDate").Checked = True
            Parte(Of DateTimePicker)(f, "MinDate").Value = New Date(2020, 1, 1)
            Parte(Of DateTimePicker)(f, "MaxDate").Value = New Date(2020, 1, 2)
            Parte(Of Button)(f, "btnLogInCsv").PerformClick()
        End Using
        Dim righe As String() = File.ReadAllLines(Path.Combine(cartella, "FilesLog", "TESTLOG.csv"))
        ' Exactly one line: the header is still written when no QSO matches.
        Assert.Single(righe)
        Assert.StartsWith("DATE-On", righe(0))
    End Sub
End Class
