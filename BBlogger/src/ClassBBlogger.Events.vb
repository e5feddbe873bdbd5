' Declares delegate signatures in ClassBBlogger for callbacks about log reloads, log-check
' progress, version info and ADIF import results.
Imports BBlogger.ClassBBlogger.OMBand
Imports System.Data.OleDb

Partial Public Class ClassBBlogger

#Region "Dichiarazione dei delegate"

    Public Delegate Sub ReloadMyLogEventHandler(ByVal VarName As String)
    Public Delegate Sub UpdateLogCheckingEventHandler(ByVal rows As Integer, ByVal value As Integer)
    Public Delegate Sub UpdateInfoEventHandler(ByVal Versione As String)
    Public Delegate Sub ProcessAdifImportEventHandler(ByVal arg As String)
    ''' <summary>
    ''' The imported and not-imported delegates take the same single QSOLOG argument, so one handler
    ''' method can match both.
    ''' </summary>
    Public Delegate Sub AdifImportedEventHandler(ByVal pQso As QSOLOG)
    Public Delegate Sub AdifNotImportedEventHandler(pQso As QSOLOG)

#End Region

End Class
