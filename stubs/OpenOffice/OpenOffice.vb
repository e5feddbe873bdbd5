' Stand-in for the OpenOffice / LibreOffice automation service manager
' (CreateObject("com.sun.star.ServiceManager")): the desktop, the new Calc document, its sheets,
' cells and columns that the export code uses. There is no office suite here: the cells that
' the code sets are written into a real CSV file in the folder "BBlogger export" of the user's
' documents (through the Excel stand-in's SheetFile), a moment after the last change.
Imports System.Runtime.InteropServices

Namespace Global.com.sun.star

    <ProgId("com.sun.star.ServiceManager")>
    Public Class ServiceManager
        Public Function createInstance(ByVal nome As String) As Object
            If nome.EndsWith("Desktop") Then Return New Desktop
            Return New DispatchHelper
        End Function
        Public Function Bridge_GetStruct(ByVal nome As String) As Object
            Return New PropertyValue
        End Function
    End Class

    Public Class PropertyValue
        Public Property Name As String
        Public Property Value As Object
    End Class

    ''' <summary>The dispatcher of office commands: there is no office window to send them to.</summary>
    Public Class DispatchHelper
    End Class

    Public Class Desktop
        ''' <summary>A new spreadsheet ("private:factory/scalc").</summary>
        Public Function loadComponentFromURL(ByVal url As String, ByVal target As String, ByVal flags As Integer, ByVal args As Object) As SpreadsheetDocument
            Return New SpreadsheetDocument
        End Function
    End Class

    Public Class SpreadsheetDocument
        Private ReadOnly foglio As New Sheet(New Excel.SheetFile("Calc"))
        Public ReadOnly Property CurrentController As New Controller
        Public Function getSheets() As Sheets
            Return New Sheets(foglio)
        End Function
    End Class

    Public Class Controller
        Public ReadOnly Property Frame As New Object
    End Class

    Public Class Sheets
        Private ReadOnly foglio As Sheet
        Public Sub New(ByVal s As Sheet)
            foglio = s
        End Sub
        Public Function getByIndex(ByVal i As Integer) As Sheet
            Return foglio
        End Function
    End Class

    Public Class Sheet
        Private ReadOnly f As Excel.SheetFile
        Public Sub New(ByVal f As Excel.SheetFile)
            Me.f = f
        End Sub
        ''' <summary>The cell at (column, row), both counted from 0.</summary>
        Public Function getCellByPosition(ByVal colonna As Integer, ByVal riga As Integer) As Cell
            Return New Cell(f, riga + 1, colonna + 1)
        End Function
        Public Function getColumns() As Columns
            Return New Columns
        End Function
    End Class

    Public Class Cell
        Private ReadOnly f As Excel.SheetFile
        Private ReadOnly r, c As Integer
        Public Property CellBackColor As Integer
        Public Sub New(ByVal f As Excel.SheetFile, ByVal r As Integer, ByVal c As Integer)
            Me.f = f : Me.r = r : Me.c = c
        End Sub
        Public Sub setString(ByVal testo As String)
            f.Item(r, c) = testo
        End Sub
    End Class

    Public Class Columns
        Public Function getByIndex(ByVal i As Integer) As Column
            Return New Column
        End Function
    End Class

    Public Class Column
        Public Property paraAdjust As Integer
        Public Property OptimalWidth As Boolean
    End Class
End Namespace
