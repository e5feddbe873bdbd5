Imports BBlogger.ClassBBlogger.OMBand
Imports System.Data.OleDb
Partial Public Class ClassBBlogger
    ''' <summary>
    ''' Color is a structure whose default is Color.Empty. A NewOne whose colours were never set
    ''' holds Color.Empty for both, not black or any other visible colour.
    ''' </summary>
    Public Structure NewOne
        Public Message As String
        Public ForeColor As Color
        Public BackColor As Color
    End Structure
    'Struttura utenti
    Public Structure OM
        ''' <summary>
        ''' Almost every field of OM is a String and starts as Nothing. The exception is
        ''' ListOfMyFriends, so copying an OM duplicates the strings' references but shares one
        ''' collection.
        ''' </summary>
        Public ALRAVIO_USER As String
        Public ALRAVIO_PW As String
        Public ID As Integer
        Public MYCALL As String
        Public ADDRESS As String
        Public CITY As String
        Public STATE As String
        Public LOCATOR As String
        Public EMAIL As String
        Public TYPEOM As TipoOM
        Public MYNAME As String
        Public MYSURNAME As String
        Public EMAIL_PW As String
        Public EMAIL_SMTP As String
        Public CAP As String
        Public MANAGER As String
        Public MYRIG As String
        Public MYANTENNA As String
        Public MYWX As String
        Public MYPOWER As String
        Public MYZIP As String
        Public MYRST As String
        Public HISRST As String
        Public CALLSIGN As String
        Public NAMEOM As String
        Public MODO As String
        Public BANDA As String
        Public Saluti As String
        Public EQSLUSER As String
        Public EQSLPSW As String
        Public LOTWUSER As String
        Public LOTWPSW As String
        Public RADIO As String
        Public ANTENNA As String
        Public WAC As String
        Public CodeHRDNet As String
        Public ENZO_PW As String
        Public ENZO_USER As String
        Public CLUBLOG_MAIL As String
        Public CLUBLOG_PSW As String
        Public TQSL_PW As String
        Public TQSL_STATION As String
        ''' <summary>
        ''' DXCC_CODE is Short, so it holds values from -32768 to 32767 and starts at 0 when
        ''' unassigned.
        ''' </summary>
        Public DXCC_CODE As Short
        ''' <summary>
        ''' AutoCompleteStringCollection is a class. This field stays Nothing until a collection is
        ''' assigned, and every copy of the OM points at the same collection, so adding a name
        ''' through one copy shows in all copies.
        ''' </summary>
        Public ListOfMyFriends As AutoCompleteStringCollection
        Public HAMQTH_USER As String
        Public HAMQTH_PSW As String
        Public EqslQTHNickname As String
        'Dati per inviare mail
        Public EMAIL_USERNAME As String 'Usato per autenticare I'invio della mail
        ''' <summary>
        ''' EMAIL_PORT starts at 0. EMAIL_SSL is a String, not a Boolean, so its meaning depends on
        ''' the text the code that fills it stores there.
        ''' </summary>
        Public EMAIL_PORT As Integer
        Public EMAIL_SSL As String
    End Structure
    'Struttura usata per caricare il log visivo
    Public Structure VISTALOG
        ''' <summary>
        ''' VISTALOG holds two reference-type members, CustomModes and the ListOfMyFriends inside
        ''' VarUser. Copying a VISTALOG therefore copies scalar fields but shares both collections.
        ''' </summary>
        Public ID As Integer
        Public MYCALL As String
        Public LOGNAME As String
        Public TIPOLOG As TipoLOG
        Public AWD_REF As String
        Public LOCATOR As String

        Public EXPTYPE As String
        Public EXPCOMMENT As String
        Public FAVORITEBANDS As String
        Public FAVORITEMODES As String
        Public CustomModes As ArrayList

        Public MYNAME As String
        Public MYQTH As String
        Public EQSLUSER As String
        Public EQSLPSW As String
        Public EqslQTHNickname As String
        Public LOTWUSER As String
        Public LOTWPSW As String
        Public RADIO As String
        Public ANTENNA As String
        Public WAC As String
        Public DXCC_CODE As Short
        Public CodeHRDNet As String
        Public UsaHrdlog As String
        Public UsaENZOLOG As String
        Public UsaCLUBLOG As String
        Public UsaEQSLLOG As String
        Public ENZOUSER As String
        Public ENZOPSW As String
        Public MyEMAIL_Address As String
        Public MyEMAIL_PW As String
        Public MyEMAIL_SMTP As String
        Public ClubLogMail As String
        Public ClubLogPSW As String
        Public TQSL_PW As String
        Public TQSL_STATION As String
        ''' <summary>
        ''' Portable and WithScore start as False in a new VISTALOG.
        ''' </summary>
        Public Portable As Boolean
        Public WithScore As Boolean
        ''' <summary>
        ''' ScorePoints and ScoreCalls are Short, like ExpScore's fields, so they hold values only
        ''' up to 32767.
        ''' </summary>
        Public ScorePoints As Short
        Public ScoreCalls As Short
        ''' <summary>
        ''' VarUser is an OM embedded by value. Changing VarUser.MYCALL on a copy of a VISTALOG
        ''' leaves the original's VarUser unchanged.
        ''' </summary>
        Public VarUser As OM

    End Structure
    ''' <summary>
    ''' Counters and totals are Short. Above 32767, Visual Basic's default overflow checking throws
    ''' OverflowException.
    ''' </summary>
    Public Structure ExpScore
        ''' <summary>
        ''' The QSO counters form a grid of three distance groups (same country, same continent,
        ''' other continent) by three mode groups (SSB, Digi, CW). Each of the nine counters has a
        ''' matching Points field.
        ''' </summary>
        Public QSOsameCountrySSB As Short
        Public QSOsameCountryDigi As Short
        Public QSOsameCountryCW As Short
        Public QSOsameContSSB As Short
        Public QSOsameContDigi As Short
        Public QSOsameContCW As Short
        Public QSOotherContSSB As Short
        Public QSOotherContDigi As Short
        Public QSOotherContCW As Short
        Public PointsQSOsameCountrySSB As Short
        Public PointsQSOsameCountryDigi As Short
        Public PointsQSOsameCountryCW As Short
        Public PointsQSOsameContSSB As Short
        Public PointsQSOsameContDigi As Short
        Public PointsQSOsameContCW As Short
        Public PointsQSOotherContSSB As Short
        Public PointsQSOotherContDigi As Short
        Public PointsQSOotherContCW As Short
        ''' <summary>
        ''' Nothing in the structure keeps TotalQSOs and TotalPoints equal to the sums of the nine
        ''' counters and nine points fields. Code that changes one must update the totals itself.
        ''' For example, 20000 points plus 15000 exceeds 32767 and overflows.
        ''' </summary>
        Public TotalQSOs As Short
        Public TotalPoints As Short
        ''' <summary>
        ''' GetScore and OnlyTotalCalls start as False.
        ''' </summary>
        Public GetScore As Boolean
        Public OnlyTotalCalls As Boolean
    End Structure
    ''' <summary>
    ''' Date fields that are never assigned hold Date.MinValue, not Nothing. Copying a QSOLOG still
    ''' shares the REF_MyAWD list.
    ''' </summary>
    Public Structure QSOLOG
        Public ID As Integer
        Public CODEDXCC As Short
        Public MYCALL As String
        Public LOGNAME As String
        Public CALLSIGN As String
        Public CALLSIGN2 As String
        ''' <summary>
        ''' A Date carries no time zone of its own. The UTC in these names is kept only by whatever
        ''' code assigns them.
        ''' </summary>
        Public DATAUTC_ON As Date
        Public DATAUTC_OFF As Date
        Public MODO As String
        Public BANDA As String
        Public QTH As String
        Public DXCC As String
        Public WAC As String
        ''' <summary>
        ''' WAZ and ITU are Short and read 0 when unassigned, so 0 cannot be told apart from a zone
        ''' that was never filled in.
        ''' </summary>
        Public WAZ As Short
        Public ITU As Short
        Public NAMEOM As String
        Public ID_PFX As String
        Public WPX As String
        Public QSLs As String
        Public QSLr As String
        Public DateQSLs As Date
        Public DateQSLr As Date
        Public RSTr As String
        Public RSTs As String
        Public COMMENT As String
        Public LOCATOR As String
        Public QSL_MANAGER As String
        Public TIPO_LOG As TipoLOG
        Public IOTA_REF As String
        Public IOTA_GROUP As String
        Public eQsls As String
        Public eQslr As String
        Public LotwQsls As String
        Public LotwQslr As String
        Public Hrdnet As String
        Public ENZOLOG As String
        Public CLUBLOG As String
        Public PROPAGAZIONE As String
        ''' <summary>
        ''' QRB is a Long, unlike the Short and Integer numbers elsewhere in this structure.
        ''' </summary>
        Public QRB As Long
        Public SATNAME As String
        Public SATMODE As String
        Public FREQ As String
        Public PWR As String
        Public EURA As String
        Public ISLAND_ID As String
        Public REF_AWD As ClassAward.AWD
        ''' <summary>
        ''' MY_AWARD is a Structure, so reading an element of this list yields a copy. Assigning to
        ''' a field of REF_MyAWD(i) is rejected by Visual Basic, and changes must be written back as
        ''' a whole element.
        ''' </summary>
        Public REF_MyAWD As List(Of MY_AWARD)
        Public ClubLogQslr As String
        ''' <summary>
        ''' QSlsByEmail is a Date, while the other QSL status fields are Strings.
        ''' </summary>
        Public QSlsByEmail As Date
        Public MyLocator As String
        Public Operatore As String
    End Structure
    ''' <summary>
    ''' Inside a Structure, Dim declares Public fields, the same as in the other structures.
    ''' </summary>
    Public Structure Packet
        Dim Name As String
        Dim Address As String
        ''' <summary>
        ''' Port starts at 0. Tipo and typeN are separate String fields.
        ''' </summary>
        Dim Port As Integer
        Dim Tipo As String
        Dim UsrLogin As String
        Dim UsrPsw As String
        Dim typeN As String
    End Structure
    'Intestazione Tabelle Awards
    Public Structure MY_AWARD
        Public IDQSO As Integer
        Public AWD_NAME As String
        Public AWD_REF As String
        Public AWD_GRANT As String
        Public AWD_DESCR As String
        Public AWD_DXCC As String
        ''' <summary>
        ''' ValidWWFF is an Integer rather than a Boolean and starts at 0.
        ''' </summary>
        Public ValidWWFF As Integer
    End Structure

    'Lingua supportata
    Public Enum Lingua
        ''' <summary>
        ''' ITALIANO is the first member and has value 0, so an unassigned Lingua is ITALIANO.
        ''' </summary>
        ITALIANO
        ENGLISH
        ''' <summary>
        ''' ToString and Enum.Parse use ESPAÑOL and FRANÇAIS with the accented letters, so plain
        ''' text such as ESPANOL does not parse to a member.
        ''' </summary>
        ESPAÑOL
        DEUTSCH
        FRANÇAIS
        POLSKI
    End Enum
    Public Enum DOCUMENTI
        ''' <summary>
        ''' MS has value 0. An unassigned DOCUMENTI therefore selects MS, not NODOC.
        ''' </summary>
        MS
        OOP
        NODOC
    End Enum
End Class
