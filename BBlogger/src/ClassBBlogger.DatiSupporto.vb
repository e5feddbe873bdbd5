Partial Public Class ClassBBlogger
    ''' <summary>
    ''' Because InfoManager is a Structure, assigning it copies all six fields. Strings that were
    ''' never set stay Nothing, and IDManager stays 0.
    ''' </summary>
    Public Structure InfoManager
        Public ManagerCall As String
        Public ManagerYear As String
        Public ManagerInfo As String
        Public ManagerNotes As String
        Public Manager As String
        Public IDManager As Integer

    End Structure
    Public Structure InfoCallOm
        Public HisCall As String
        Public HisWPX As String
        Public Portatile As String
    End Structure
    'Stato di esecuzione SQL
    Public Enum SqlState
        ''' <summary>
        ''' ExecSqlOK is the first member, so it has value 0. That is also the value of any SqlState
        ''' field or variable that was never assigned.
        ''' </summary>
        ExecSqlOK
        ExecSqlError
        ExecSqlDuplicate
        ExecSqlDuplicateOnOtherBand
        ExecSqlDuplicateOnSomeBandOtherMode
        ExecSqlDuplicateOnOtherBandMode
        ExecSqlUnknow
    End Enum
    Public Enum EsportAdif
        ''' <summary>
        ''' ALLQSO has value 0, so an EsportAdif left unassigned selects ALLQSO.
        ''' </summary>
        ALLQSO
        QSL_NOT_SENT
        LOTW_NOT_SENT
        EQSL_NOT_SENT
        HRDLOG_NOT_SENT
        QRZLOG_NOT_SEND
        CLUBLOG_NOT_SEND
    End Enum
End Class
