' Stand-in for Microsoft Excel's automation object (CreateObject("Excel.Application")): the
' workbooks, sheets, cells and ranges that the export code uses. There is no Excel here: the
' cells that the code sets are written into a real file, a CSV (";"-separated) in the folder
' "BBlogger export" of the user's documents, when the workbook is shown (Visible = True) or
' closed, and a moment after the last change. Workbooks.Open reads such a text file back.
' SheetFile, the sheet kept in memory and written to its file, also serves the OpenOffice
' stand-in (stubs/OpenOffice).
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Global.Excel

    ''' <summary>A sheet's cells by (row, column), 1-based, written to a CSV file.</summary>
    Public Class SheetFile
        Private Shared ReadOnly Aperti As New List(Of SheetFile)
        Private Shared ReadOnly Salva As New Threading.Timer(Sub() SalvaTutti(), Nothing, Threading.Timeout.Infinite, Threading.Timeout.Infinite)
        Private ReadOnly celle As New Dictionary(Of Long, String)
        Private modificato As Boolean
        Public Property FileName As String

        Shared Sub New()
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() SalvaTutti()
        End Sub

        Public Sub New(ByVal prefisso As String)
            Dim dir = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "BBlogger export")
            FileName = IO.Path.Combine(dir, prefisso & "_" & Now.ToString("yyyyMMdd_HHmmss_fff") & ".csv")
            SyncLock Aperti
                Aperti.Add(Me)
            End SyncLock
        End Sub

        Public Property Item(ByVal riga As Integer, ByVal colonna As Integer) As String
            Get
                Dim v As String = Nothing
                SyncLock celle
                    celle.TryGetValue(riga * 100000L + colonna, v)
                End SyncLock
                Return v
            End Get
            Set(value As String)
                SyncLock celle
                    celle(riga * 100000L + colonna) = value
                    modificato = True
                End SyncLock
                Salva.Change(1000, Threading.Timeout.Infinite)
            End Set
        End Property

        Public ReadOnly Property Righe As Integer
            Get
                SyncLock celle
                    Return If(celle.Count = 0, 0, CInt(celle.Keys.Max() \ 100000L))
                End SyncLock
            End Get
        End Property

        Public Sub Carica(ByVal file As String)
            Dim r = 0
            For Each riga In IO.File.ReadAllLines(file)
                r += 1
                Dim c = 0
                For Each v In riga.Split(If(riga.Contains(";"), ";"c, If(riga.Contains(vbTab), CChar(vbTab), ","c)))
                    c += 1
                    If v <> "" Then Item(r, c) = v.Trim(""""c)
                Next
            Next
            modificato = False
        End Sub

        Public Sub Scrivi()
            Dim sb As New StringBuilder
            SyncLock celle
                If Not modificato Then Return
                If celle.Count > 0 Then
                    Dim maxR = CInt(celle.Keys.Max() \ 100000L), maxC = CInt(celle.Keys.Max(Function(k) k Mod 100000L))
                    For r = 1 To maxR
                        Dim campi As New List(Of String)
                        For c = 1 To maxC
                            Dim v As String = Nothing
                            celle.TryGetValue(r * 100000L + c, v)
                            campi.Add(If(v Is Nothing, "", If(v.Contains(";") OrElse v.Contains("""") OrElse v.Contains(vbLf), """" & v.Replace("""", """""") & """", v)))
                        Next
                        sb.AppendLine(String.Join(";", campi))
                    Next
                End If
                modificato = False
            End SyncLock
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(FileName))
            IO.File.WriteAllText(FileName, sb.ToString(), Encoding.UTF8)
        End Sub

        Public Shared Sub SalvaTutti()
            Dim l As SheetFile()
            SyncLock Aperti
                l = Aperti.ToArray()
            End SyncLock
            For Each s In l
                Try
                    s.Scrivi()
                Catch ex As Exception
                End Try
            Next
        End Sub
    End Class

    <ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Workbooks As New Workbooks()
        Private _visible As Boolean

        ''' <summary>Showing Excel writes the workbooks' sheets to their files.</summary>
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If value Then SheetFile.SalvaTutti()
            End Set
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                If Workbooks.Count = 0 Then Workbooks.Add()
                Return Workbooks.Item(Workbooks.Count)
            End Get
        End Property
        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return ActiveWorkbook.Worksheets(1)
            End Get
        End Property
        Public Function Worksheets(ByVal i As Object) As Worksheet
            Return ActiveWorkbook.Worksheets(i)
        End Function
        Public Function Sheets(ByVal i As Object) As Worksheet
            Return ActiveWorkbook.Worksheets(i)
        End Function
        Public Function Cells(ByVal r As Integer, ByVal c As Integer) As Range
            Return ActiveSheet.Cells(r, c)
        End Function
        Public Function Columns(Optional ByVal c As Object = Nothing) As Range
            Return ActiveSheet.Columns(c)
        End Function
        Public Function Range(ByVal indirizzo As String) As Range
            Return ActiveSheet.Range(indirizzo)
        End Function
        ''' <summary>
        ''' Excel's Quit closes the application. Here it only writes every sheet file, and the
        ''' object can still be used afterwards.
        ''' </summary>
        Public Sub Quit()
            SheetFile.SalvaTutti()
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly libri As New List(Of Workbook)
        Public ReadOnly Property Count As Integer
            Get
                Return libri.Count
            End Get
        End Property
        Public Function Item(ByVal i As Integer) As Workbook
            Return libri(i - 1)
        End Function
        Public Function Add() As Workbook
            libri.Add(New Workbook(New SheetFile("Excel")))
            Return libri.Last()
        End Function
        ''' <summary>Opens a text sheet (CSV or tab-separated); other files give an error.</summary>
        Public Function Open(ByVal file As String) As Workbook
            Dim s As New SheetFile("Excel")
            s.FileName = IO.Path.ChangeExtension(file, ".csv")
            s.Carica(file)
            libri.Add(New Workbook(s))
            Return libri.Last()
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly foglio As Worksheet
        Public Sub New(ByVal s As SheetFile)
            foglio = New Worksheet(s)
        End Sub
        ''' <summary>
        ''' The index is ignored and the workbook's single sheet is always returned, unlike Excel,
        ''' where a workbook holds several sheets chosen by index or name.
        ''' </summary>
        Public Function Worksheets(ByVal i As Object) As Worksheet
            Return foglio
        End Function
        Public Function Sheets(ByVal i As Object) As Worksheet
            Return foglio
        End Function
        ''' <summary>
        ''' The SaveChanges argument is ignored, and the sheet is written whenever it has changed.
        ''' Excel saves or discards according to that argument.
        ''' </summary>
        Public Sub Close(Optional ByVal salva As Object = Nothing)
            foglio.File.Scrivi()
        End Sub
    End Class

    Public Class Worksheet
        Public ReadOnly File As SheetFile
        Public Property Name As String = "Sheet1"
        Public Sub New(ByVal s As SheetFile)
            File = s
        End Sub
        Public Function Cells(ByVal r As Integer, ByVal c As Integer) As Range
            Return New Range(File, r, c, r, c)
        End Function
        ''' <summary>A range by address, such as "A2:E2" or "B:B".</summary>
        Public Function Range(ByVal indirizzo As String) As Range
            Dim p = indirizzo.Split(":"c)
            Dim a = Cella(p(0)), b = Cella(p(p.Length - 1))
            Return New Range(File, a.Item1, a.Item2, b.Item1, b.Item2)
        End Function
        ''' <summary>
        ''' The argument is ignored and cell A1 is returned, not a whole column as in Excel.
        ''' </summary>
        Public Function Columns(Optional ByVal c As Object = Nothing) As Range
            Return New Range(File, 1, 1, 1, 1)
        End Function
        Public ReadOnly Property UsedRange As Range
            Get
                ' This range covers only column 1, from row 1 to the last used row. Excel's
                ' UsedRange spans every used column.
                Return New Range(File, 1, 1, Math.Max(1, File.Righe), 1)
            End Get
        End Property
        Private Shared Function Cella(ByVal a As String) As Tuple(Of Integer, Integer)
            Dim c = 0, i = 0
            Do While i < a.Length AndAlso Char.IsLetter(a(i))
                c = c * 26 + (AscW(Char.ToUpper(a(i))) - AscW("A"c) + 1)
                i += 1
            Loop
            Return Tuple.Create(If(i < a.Length, CInt(a.Substring(i)), 1), Math.Max(1, c))
        End Function
    End Class

    ''' <summary>Cells from (r1, c1) to (r2, c2); the value is the first cell's, formats are kept.</summary>
    Public Class Range
        Private ReadOnly f As SheetFile
        Private ReadOnly r1, c1, r2, c2 As Integer
        ''' <summary>
        ''' NumberFormat, HorizontalAlignment, Font and Interior are kept on this Range object only
        ''' and never reach the file. A new Range for the same cells starts without them, unlike
        ''' Excel, where formats belong to the cells.
        ''' </summary>
        Public Property NumberFormat As Object
        Public Property HorizontalAlignment As Object
        Public ReadOnly Property Font As New Font
        Public ReadOnly Property Interior As New Interior
        Public Sub New(ByVal f As SheetFile, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer)
            Me.f = f : Me.r1 = r1 : Me.c1 = c1 : Me.r2 = r2 : Me.c2 = c2
        End Sub
        Public Property Value As Object
            Get
                Return f.Item(r1, c1)
            End Get
            Set(v As Object)
                f.Item(r1, c1) = If(v Is Nothing, "", v.ToString())
            End Set
        End Property
        Public ReadOnly Property Rows As RangeRows
            Get
                Return New RangeRows With {.Count = r2 - r1 + 1}
            End Get
        End Property
        Public ReadOnly Property EntireColumn As Range
            Get
                Return Me
            End Get
        End Property
        ''' <summary>
        ''' This does nothing, whereas Excel resizes the columns or rows to fit their contents.
        ''' </summary>
        Public Sub AutoFit()
        End Sub
    End Class

    Public Class RangeRows
        Public Property Count As Integer
    End Class
    Public Class Font
        Public Property Bold As Boolean
    End Class
    Public Class Interior
        Public Property ColorIndex As Object
    End Class
End Namespace
