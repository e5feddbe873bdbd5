' Declares the data shapes and enumerations that ClassAward works with. There are three row
' structures: country and zone data, island data, and island references. Five enums name
' calculation slots, award kinds, database award lists and band columns. A large counter structure
' holds one Short per band and category, and a delegate's handlers receive a CUSTOMERaward value.
' Every member here is a declaration, and every enum uses implicit positional values starting at
' 0, so a member's position in its list is its numeric value.
Imports System.Data.OleDb
Imports System.Text.RegularExpressions

Partial Public Class ClassAward

#Region "Structs"

    ''' <summary>
    ''' Fields declared with Dim inside a Structure are Public. A new instance starts with every
    ''' String and the COUNTY list set to Nothing and every Short set to 0, so readers see Nothing,
    ''' not text, for anything never assigned.
    ''' </summary>
    Public Structure SUBdxcc
        Dim COUNTRY As String              '0
        Dim PREFIX As String               '1
        Dim CONT As String                 '2
        Dim SUBDIVISION As String          '3
        ''' <summary>
        ''' CQ_ZONE and ITU_ZONE are Short value fields, so an unassigned zone reads as 0 and cannot
        ''' be told apart from a zone explicitly set to 0.
        ''' </summary>
        Dim CQ_ZONE As Short               '4
        Dim ITU_ZONE As Short              '5
        Dim ID_PREF As String              '6
        Dim LOCATOR As String              '7
        'NEW
        Dim CODE As Short
        Dim OBL_CODE As String
        Dim DOK_CODE As String
        ''' <summary>
        ''' SUBdxcc is a value type, so assigning or passing it ByVal copies its fields. COUNTY,
        ''' however, is an ArrayList reference, so both copies share one list, and an Add through
        ''' either copy is seen by the other.
        ''' </summary>
        Dim COUNTY As ArrayList
        Dim RDA_CODE As String
        Dim WAS As String

    End Structure

    Public Structure ISLAND
        Dim REF As String                   '0
        Dim NAME As String                  '1
        Dim GROUP As String                 '2 reserved for group and subgroups
        Dim DELETED As Boolean              '2 reserved for deleted islands
        ''' <summary>
        ''' Date is a value type and cannot be Nothing, so an island whose bounds were never set
        ''' reports Date.MinValue for both VALID_FROM and VALID_UNTIL, and DELETED defaults to
        ''' False.
        ''' </summary>
        Dim VALID_FROM As Date
        Dim VALID_UNTIL As Date
    End Structure

    ''' <summary>
    ''' All seven fields are Strings numbered 0 to 6 in declaration order; any field left unassigned
    ''' is Nothing.
    ''' </summary>
    Public Structure IslandRef
        Dim DXCC As String                   '0
        Dim LOCAL As String                  '1
        Dim ISLAND_NAME As String            '2
        Dim MIA As String                    '3
        Dim IOCA As String                   '4
        Dim IOTA As String                   '5
        Dim COMMENT As String                '6
    End Structure

#End Region
#Region "enums"
    ''' <summary>
    ''' Members fall into consecutive blocks with implicit values: 29 CONF_ bands (0 to 28), 29
    ''' NON_CONF_ bands (29 to 57), 7 CONF_ continents (58 to 64), 7 NON_CONF_ continents (65 to
    ''' 71), 29 Acc bands (72 to 100), 29 NAcc bands (101 to 129), six continent Acc members (130 to
    ''' 135) and six totals (136 to 141).
    ''' </summary>
    Public Enum TipoCalcoloAward
        ''' <summary>
        ''' Each band block lists the same 29 suffixes in the same order, so a band keeps its offset
        ''' across blocks. For example, CONF_20 is 8, NON_CONF_20 is 29 + 8 = 37, Acc20 is 72 + 8 =
        ''' 80 and NAcc20 is 101 + 8 = 109.
        ''' </summary>
        CONF_2190
        CONF_630
        CONF_560
        CONF_160
        CONF_80
        CONF_60
        CONF_40
        CONF_30
        CONF_20
        CONF_17
        CONF_15
        CONF_12
        ''' <summary>
        ''' The member after CONF_10 is CONF_6 and the block has no 8 entry, while NomiColonne and
        ''' BandeOM have one, so offsets here do not line up with NomiColonne values from that point
        ''' on.
        ''' </summary>
        CONF_10
        CONF_6
        CONF_4
        CONF_2
        ''' <summary>
        ''' After CONF_2 the suffixes go to 125, then 700, 330, 230 and 130, then 900, 600, 300 and
        ''' the thousands. Sorting these members by value therefore does not sort their suffixes
        ''' numerically.
        ''' </summary>
        CONF_125
        CONF_700
        CONF_330
        CONF_230
        CONF_130
        CONF_900
        CONF_600
        CONF_300
        CONF_1200
        CONF_6000
        CONF_4000
        CONF_2000
        CONF_1000
        NON_CONF_2190
        NON_CONF_630
        NON_CONF_560
        NON_CONF_160
        NON_CONF_80
        NON_CONF_60
        NON_CONF_40
        NON_CONF_30
        NON_CONF_20
        NON_CONF_17
        NON_CONF_15
        NON_CONF_12
        NON_CONF_10
        NON_CONF_6
        NON_CONF_4
        NON_CONF_2
        NON_CONF_125
        NON_CONF_700
        NON_CONF_330
        NON_CONF_230
        NON_CONF_130
        NON_CONF_900
        NON_CONF_600
        NON_CONF_300
        NON_CONF_1200
        NON_CONF_6000
        NON_CONF_4000
        NON_CONF_2000
        NON_CONF_1000
        ''' <summary>
        ''' The CONF_ and NON_CONF_ continent blocks keep the same seven codes in the same order, so
        ''' each NON_CONF_ member is its CONF_ partner plus 7. For example, CONF_EU is 61 and
        ''' NON_CONF_EU is 68.
        ''' </summary>
        CONF_AF
        CONF_AN
        CONF_AS
        CONF_EU
        CONF_NA
        CONF_OC
        CONF_SA
        NON_CONF_AF
        NON_CONF_AN
        NON_CONF_AS
        NON_CONF_EU
        NON_CONF_NA
        NON_CONF_OC
        NON_CONF_SA
        Acc2190
        Acc630
        Acc560
        Acc160
        Acc80
        Acc60
        Acc40
        Acc30
        Acc20
        Acc17
        Acc15
        Acc12
        Acc10
        Acc6
        Acc4
        Acc2
        Acc125
        Acc700
        Acc330
        Acc230
        Acc130
        Acc900
        Acc600
        Acc300
        Acc1200
        Acc6000
        Acc4000
        Acc2000
        Acc1000

        ''' <summary>
        ''' The blank line above does not restart numbering; NAcc2190 follows Acc1000 and takes 101.
        ''' </summary>
        NAcc2190
        NAcc630
        NAcc560
        NAcc160
        NAcc80
        NAcc60
        NAcc40
        NAcc30
        NAcc20
        NAcc17
        NAcc15
        NAcc12
        NAcc10
        NAcc6
        NAcc4
        NAcc2
        NAcc125
        NAcc700
        NAcc330
        NAcc230
        NAcc130
        NAcc900
        NAcc600
        NAcc300
        NAcc1200
        NAcc6000
        NAcc4000
        NAcc2000
        NAcc1000
        ''' <summary>
        ''' The continent Acc members run from 130 in the order AF, AN, AS, NA, OC, SA, so their
        ''' offsets differ from the CONF_ continent block. For example, NAAcc is offset 3 (133)
        ''' while CONF_NA is offset 4 (62).
        ''' </summary>
        AFAcc
        ANAcc
        ASAcc
        NAAcc
        OCAcc
        SAAcc
        ''' <summary>
        ''' The six totals close the enum at 136 to 141; members appended after TotNonColl leave
        ''' every earlier value unchanged.
        ''' </summary>
        TotQslAcc
        TotQslNotAcc
        TotQslY
        TotQslN
        TotColl
        TotNonColl
    End Enum
    ''' <summary>
    ''' Values are positional from CUSTOMIZE = 0, as the 3 noted on C19D confirms. Inserting or
    ''' reordering a member renumbers everything after it, which changes the meaning of any
    ''' tipoAward kept as a number.
    ''' </summary>
    Public Enum tipoAward
        CUSTOMIZE
        BCA
        CCA
        C19D '3
        CANADAWARD
        CASHOTA
        CCC
        CDM
        CISA
        CORA
        COTA_RUSSIA
        CQ_DX
        DAI
        DAI_VFOA
        DAV
        DCE
        DCI
        DCIN
        DCS
        DDFM
        DDI
        DIA
        DIE
        DIEI
        DFCF
        DIFM
        DME
        DMI
        DPF
        DLI
        DXCC_STATUS
        DXCC_MIXED
        DXCC_PHONE
        DXCC_CW
        DXCC_RTTY
        DXCC_SAT
        DXCC_DIAMOND_CHALLENGE
        TRIPLE_PLAY_WAS
        DOK
        EURA
        GCOTA
        GIA
        H26
        HOLYLAND
        IARU_R1_ALL_BANDS
        IARU_R1_28_MHZ
        IFFA
        IIA
        IOTA
        IOCA
        IOSA
        JCC
        JCG
        LIGHTHOUSES
        MIA
        RUSSIA
        POLSKA
        RAAG
        RDA
        SCA
        SCOTIA
        SPPA
        STATISTICS_BAND
        STATISTICS_MODE
        STATISTICS_ZONE
        TOP_BAND
        TOP_LIST
        TOP_MODE
        TOP_FIELDS_SQUARES
        TPEA
        TRA
        URDA
        USA_CA
        USISL
        WABP
        WAB_SQ
        WAB_LARGE_SQ
        WAB_ISLANDS
        WAB_BOOK_NR
        WAB_CHANNEL_ISL
        WAB_OVERSEAS_BH
        WAB_DX
        WABRA
        WAC
        WACE
        WAHUC
        WAIP
        WAJA
        WALA
        WLOTA
        WANCA
        WAS
        WASA
        WASL
        WAU
        WAZ
        WFF
        WPX
        SOTA
        JIA
        RRA
        PIP_PORTUGAL
        DIP
        DIFO
        SPIA
        ATDA
        ROMANIA
        IDCA
        WVA
        DAS
        DAIN
        PGA
        GIOTA
        DVGE
        WCA
        OK_COUNTIES_AWARD
        SLOVENSKO
        COTA_9A
        CCA_OK
        SCA_OM
        S5_WCA
        ZWP
        RHO
        COTA_YL
        DCFP
        DMHP
        IDES
        FFF
        YOFF
        DLFF
        GFF
        LZFF
        RFFA
        MFF
        URFF
        UNFF
        EAFF
        LYFF
        DPRN
        SPFF
        HAFF
        GMFF
        SVFF
        ONFF
        EWFF
        ''' <summary>
        ''' The leading underscore is needed because a Visual Basic identifier cannot start with a
        ''' digit, so ToString gives _9AFF.
        ''' </summary>
        _9AFF
        EIFF
        SMFF
        OEFF
        Z3FF
        E7WFF
        EXFFA
        ASC_AWARD
        IIA_NEW
        LDK
        DMF
        DPI
        WHSA
        SIA
        WAIL
        DIA_IT
        DVR
        DEE
        EUCC
        OHFF
        KFF
        Challenge_VHF
        DX_Quadrant
        WAE_Euro
        WAE_World
        Worked_All_Provinces
        India_ICQZ
        MWA
        ''' <summary>
        ''' DIM is bracketed because Dim is a reserved word. The brackets are only an escape, so the
        ''' member is still named DIM in code and in ToString.
        ''' </summary>
        [DIM]
        MC
    End Enum

    ''' <summary>
    ''' Shares many names with tipoAward but in a different order, and adds COUNTY, OBLAST,
    ''' SP_POWIAT and MYAWARD, which tipoAward lacks. The same name therefore has different numbers
    ''' in the two enums: CCA is 2 in tipoAward and 5 here. Casting the integer from one enum to the
    ''' other picks the wrong member; only matching by name keeps the meaning, and those four names
    ''' have no tipoAward match.
    ''' </summary>
    Public Enum CUSTOMERaward
        CUSTOMIZE
        BCA
        C19D
        CANADAWARD
        CASHOTA
        CCA
        CCC
        CDM
        CISA
        COTA_RUSSIA
        COUNTY
        CORA
        DAI
        DCE
        DCI
        DCS
        DCIN
        DDFM
        DFCF
        DIA
        DIE
        DIEI
        DIFM
        DLI
        DME
        DMI
        DPF
        DOK
        EURA
        GCOTA
        GIA
        GIOTA
        H26
        HOLYLAND
        IFFA
        IIA
        IOCA
        IOSA
        IOTA
        JCC
        JCG
        LIGHTHOUSES
        MIA
        OBLAST
        POLSKA
        RAAG
        RDA
        SCA
        SCOTIA
        SP_POWIAT
        TPEA
        TRA
        URDA
        USISL
        WABP
        WAB_SQ
        WABRA
        WACE
        WAHUC
        WAIP
        WAJA
        WALA
        WANCA
        WAS
        WASA
        WASL
        WAU
        WFF
        WLOTA
        SOTA
        JIA
        RRA
        PIP_PORTUGAL
        DIP
        DIFO
        SPIA
        ATDA
        ROMANIA
        DAV
        DDI
        WVA
        DAS
        DAIN
        PGA
        DVGE
        WCA
        OK_COUNTIES_AWARD
        SLOVENSKO
        COTA_9A
        CCA_OK
        SCA_OM
        S5_WCA
        ZWP
        RHO
        COTA_YL
        DCFP
        DMHP
        IDES
        ASC_AWARD
        IIA_NEW
        LDK
        DMF
        DPI
        WHSA
        WAIL
        DIA_IT
        DVR
        DEE
        EUCC
        ''' <summary>
        ''' MYAWARD is last, so members appended after it keep all existing values.
        ''' </summary>
        MYAWARD
    End Enum

    ''' <summary>
    ''' Values run from BELGIAN_CASTLES = 0 in declaration order, which is not fully alphabetical:
    ''' the JAPAN_ entries come before the GERMAN_ ones. Sorting by value therefore does not sort by
    ''' name.
    ''' </summary>
    Public Enum DatabaseAward
        BELGIAN_CASTLES
        BRITISH_CASTLES
        CANADIAN_ISLANDS
        CASTLES_IN_THE_WORLD
        COMMONWEALTH_CENTURY_CLUB
        CROATIAN_COUNTIES
        CROATIAN_ISLANDS
        CZECH_COUNTIES
        DANISH_ISLANDS
        DIPLOMA_DAS_ILHAS_PORTUGUESAS
        DIPLOMA_ERMITAS_ESPANOLAS
        DIPLOME_ILES_FRANCAISES_OUTREMER
        DIPLOMA_ITALIANO_ARCHEOLOGICO
        DIPLOMA_VESTIGIA_ROMANE
        EPC_USERS
        EURA_REGIONS
        EURA_COUNTIES
        FRENCH_CASTLES
        FRENCH_ISLANDS
        HOLYLAND_AREA
        HUNGARIAN_COUNTIES
        INSUBRIA_ABBEYS
        INSUBRIA_CASTLES
        IOTA_ISLANDS
        ITALIAN_ABBEYS
        ITALIAN_ARI_SECTIONS
        ITALIAN_CASTLES
        ITALIAN__FLORA_FAUNA
        ITALIAN_ISLANDS
        ITALIAN_LAKES
        ITALIAN_MUNICIPALITIES
        JAPAN_CENTURY_CITIES
        JAPAN_CENTURY_GUNS
        JAPAN_ISLAND_AWARD
        GERMAN_CASTLES
        GERMAN_DOK
        GERMAN_ISLANDS
        GREEK_ISLANDS
        ''' <summary>
        ''' LIGHTHOUSES also exists in tipoAward and CUSTOMERaward with different numeric values, so
        ''' the enum type, not the name alone, identifies which member is meant.
        ''' </summary>
        LIGHTHOUSES
        LOTW_USERS
        MEDITERRANEAN_ISLANDS
        NORWEGIAN_COUNTIES
        NORWEGIAN_COMMUNES
        POLAND_AWARDS
        PORTUGUESE_ISLANDS_PLAQUE
        ROMANIAN_COUNTIES
        RUSSIAN_CASTLES
        RUSSIAN_ROBINSON_AWARD
        SCOTTISH_ISLAND_AWARD
        SLOVAKIA_DISTRICTS
        SPANISH_CASTLES
        SPANISH_ISLANDS
        SPANISH_ISLANDS_INT
        SPANISH_VERTICES_GEODESICOS
        SP_ISLANDS_AWARDS_POLAND
        SUMMITS_ON_THE_AIR
        SWEDISH_COMMUNES
        SWISS_ABBEYS
        SWISS_CASTLES
        SWISS_LAKES
        US_ISLANDS
        VOLCANIC_ENVIRONMENTS_AWARD
        WORLD_WIDE_FLORA_FAUNA
        WORLD_LIGHTHOUSE_ON_AIR
        WORLD_VOLCANOES_AWARD
        WORLD_HERITAGE_SITES
    End Enum

    ''' <summary>
    ''' IDALL takes 0, so each band member's value matches the number in its trailing comment. The
    ''' underscore prefix is required because the names start with digits, so ToString returns _160M
    ''' and not the quoted text in the comment.
    ''' </summary>
    Public Enum NomiColonne
        IDALL
        _2190M '1 '"2190M"
        _630M '2 '"630M"
        _560M '3 '"560M"
        _160M '4 '"160M"
        _80M '5 '"80M"
        _60M '6 '"60M"
        _40M '7 '"40M"
        _30M '8 '"30M"
        _20M '9 '"20M"
        _17M '10 '"17M"
        _15M '11 '"15M"
        _12M '12 '"12M"
        _10M '13 '"10M"
        _8M '14 '"8M"
        _6M '15 '"6M"
        _4M '16 '"4M"
        _2M '17 '"2M"
        _125CM '18 '"125CM"
        _70CM '19 '"70CM"
        _33CM '20 '"33CM"
        _23CM '21 '"23CM"
        _13CM '22 '"13CM"
        _9CM '23 '"9CM"
        _6CM '24 '"6CM"
        _3CM '25 '"3CM"
        _12MM '26 '"_12MM"
        _6MM '27 '"_6MM"
        _4MM '28 '"_4MM"
        _2MM '29 '"_2MM"
        _1MM '30 '"_1MM"
        ''' <summary>
        ''' Tutte comes after every band member with value 31, so a range from _2190M (1) to _1MM
        ''' (30) covers the band columns and excludes both IDALL and Tutte.
        ''' </summary>
        Tutte 'any band: the leftmost band column that has a value
    End Enum

#End Region
#Region "strutture contenitore"
    ''' <summary>
    ''' Every counter is a Short starting at 0, with a maximum of 32767; adding past that raises
    ''' OverflowException unless integer overflow checks are turned off. This Structure has well
    ''' over two hundred fields, and assignment or a ByVal pass copies all of them, so changes made
    ''' to a copy never reach the original.
    ''' </summary>
    Public Structure BandeOM
        ''' <summary>
        ''' The Y, N, Acc, Selected, Deleted and Tot groups each list the same 30 band suffixes in
        ''' the same order, including 8, which TipoCalcoloAward lacks. Fields are read by name, so
        ''' their order here does not affect access.
        ''' </summary>
        Public Y2190 As Short
        Public Y630 As Short
        Public Y560 As Short
        Public Y160 As Short
        Public Y80 As Short
        Public Y60 As Short
        Public Y40 As Short
        Public Y30 As Short
        Public Y20 As Short
        Public Y17 As Short
        Public Y15 As Short
        Public Y12 As Short
        Public Y10 As Short
        Public Y8 As Short
        Public Y6 As Short
        Public Y4 As Short
        Public Y2 As Short
        Public Y125 As Short
        Public Y700 As Short
        Public Y330 As Short
        Public Y230 As Short
        Public Y130 As Short

        Public Y900 As Short
        Public Y600 As Short
        Public Y300 As Short
        Public Y1200 As Short
        Public Y6000 As Short
        Public Y4000 As Short
        Public Y2000 As Short
        Public Y1000 As Short
        'ancora i settori oscar
        Public YMixed As Short
        Public YCW As Short
        Public YRTTY As Short
        Public YPhone As Short
        Public YChallenge As Short
        Public Y_HF As Short
        Public Y_VHF As Short
        ' non conf
        Public N2190 As Short
        Public N630 As Short
        Public N560 As Short
        Public N160 As Short
        Public N80 As Short
        Public N60 As Short
        Public N40 As Short
        Public N30 As Short
        Public N20 As Short
        Public N17 As Short
        Public N15 As Short
        Public N12 As Short
        Public N10 As Short
        Public N8 As Short
        Public N6 As Short
        Public N4 As Short
        Public N2 As Short
        Public N125 As Short
        Public N700 As Short
        Public N330 As Short
        Public N230 As Short
        Public N130 As Short
        Public N900 As Short
        Public N600 As Short
        Public N300 As Short
        Public N1200 As Short
        Public N6000 As Short
        Public N4000 As Short
        Public N2000 As Short
        Public N1000 As Short


        'ancora i settori oscar
        Public NMixed As Short
        Public NCW As Short
        Public NRTTY As Short
        Public NPhone As Short
        Public NChallenge As Short
        Public N_HF As Short
        Public N_VHF As Short

        'zone
        Public AFy As Short
        Public ANy As Short
        Public ANn As Short
        Public ASy As Short
        Public EUy As Short
        Public NAy As Short
        Public OCy As Short
        Public SAy As Short
        Public AFn As Short
        Public ASn As Short
        Public EUn As Short
        Public NAn As Short
        Public OCn As Short
        Public SAn As Short

        'ACC
        Public Acc2190 As Short
        Public Acc630 As Short
        Public Acc560 As Short
        Public Acc160 As Short
        Public Acc80 As Short
        Public Acc60 As Short
        Public Acc40 As Short
        Public Acc30 As Short
        Public Acc20 As Short
        Public Acc17 As Short
        Public Acc15 As Short
        Public Acc12 As Short
        Public Acc10 As Short
        Public Acc8 As Short
        Public Acc6 As Short
        Public Acc4 As Short
        Public Acc2 As Short
        Public Acc125 As Short
        Public Acc700 As Short
        Public Acc330 As Short
        Public Acc230 As Short
        Public Acc130 As Short
        Public Acc900 As Short
        Public Acc600 As Short
        Public Acc300 As Short
        Public Acc1200 As Short
        Public Acc6000 As Short
        Public Acc4000 As Short
        Public Acc2000 As Short
        Public Acc1000 As Short
        Public AccMixed As Short
        Public AccChallenge As Short
        Public AccPhone As Short
        Public AccRtty As Short
        Public AccCw As Short
        Public Selected2190 As Short
        Public Selected630 As Short
        Public Selected560 As Short
        Public Selected160 As Short
        Public Selected80 As Short
        Public Selected60 As Short
        Public Selected40 As Short
        Public Selected30 As Short
        Public Selected20 As Short
        Public Selected17 As Short
        Public Selected15 As Short
        Public Selected12 As Short
        Public Selected10 As Short
        Public Selected8 As Short
        Public Selected6 As Short
        Public Selected4 As Short
        Public Selected2 As Short
        Public Selected125 As Short
        Public Selected700 As Short
        Public Selected330 As Short
        Public Selected230 As Short
        Public Selected130 As Short
        Public Selected900 As Short
        Public Selected600 As Short
        Public Selected300 As Short
        Public Selected1200 As Short
        Public Selected6000 As Short
        Public Selected4000 As Short
        Public Selected2000 As Short
        Public Selected1000 As Short
        Public SelectedMixed As Short
        Public SelectedChallenge As Short
        Public SelectedPhone As Short
        Public SelectedRtty As Short
        Public SelectedCw As Short
        'ZoneAcc
        Public AFAcc As Short
        Public ANAcc As Short
        Public ASAcc As Short
        Public EUAcc As Short
        Public NAAcc As Short
        Public OCAcc As Short
        Public SAAcc As Short

        'QSL
        Public TotQslAcc As Short
        'QSL Mix
        Public TotQslMixed As Short
        Public TotQslPhone As Short
        Public TotQslCw As Short
        Public TotQslRtty As Short
        'QSL App
        Public TotQslAppMixed As Short
        Public TotQslAppChallenge As Short
        Public TotQslAppPhone As Short
        Public TotQslApp2190 As Short
        Public TotQslApp630 As Short
        Public TotQslApp560 As Short
        Public TotQslApp160 As Short
        Public TotQslApp80 As Short
        Public TotQslApp60 As Short
        Public TotQslApp40 As Short
        Public TotQslApp30 As Short
        Public TotQslApp20 As Short
        Public TotQslApp17 As Short
        Public TotQslApp15 As Short
        Public TotQslApp12 As Short
        Public TotQslApp10 As Short
        Public TotQslApp18 As Short
        Public TotQslApp6 As Short
        Public TotQslApp4 As Short
        Public TotQslApp2 As Short
        Public TotQslApp125 As Short
        Public TotQslApp700 As Short
        Public TotQslApp330 As Short
        Public TotQslApp230 As Short
        Public TotQslApp130 As Short
        Public TotQslApp900 As Short
        Public TotQslApp600 As Short
        Public TotQslApp300 As Short
        Public TotQslApp1200 As Short
        Public TotQslApp6000 As Short
        Public TotQslApp4000 As Short
        Public TotQslApp2000 As Short
        Public TotQslApp1000 As Short
        'TotQsl CW RTTY
        Public TotQslAppCw As Short
        Public TotQslAppRtty As Short

        ''' <summary>
        ''' These share names with TipoCalcoloAward members TotQslY (138) and TotQslN (139), but the
        ''' enum's numbers are not field positions in this structure.
        ''' </summary>
        Public TotQslY As Short
        Public TotQslN As Short
        Public TotChallenge As Short
        Public TotCountryColl As Short
        Public Tot2190 As Short
        Public Tot630 As Short
        Public Tot560 As Short
        Public Tot160 As Short
        Public Tot80 As Short
        Public Tot60 As Short
        Public Tot40 As Short
        Public Tot30 As Short
        Public Tot20 As Short
        Public Tot17 As Short
        Public Tot15 As Short
        Public Tot12 As Short
        Public Tot10 As Short
        Public Tot8 As Short
        Public Tot6 As Short
        Public Tot4 As Short
        Public Tot2 As Short
        Public Tot125 As Short
        Public Tot700 As Short
        Public Tot330 As Short
        Public Tot230 As Short
        Public Tot130 As Short
        Public Tot900 As Short
        Public Tot600 As Short
        Public Tot300 As Short
        Public Tot1200 As Short
        Public Tot6000 As Short
        Public Tot4000 As Short
        Public Tot2000 As Short
        Public Tot1000 As Short
        'info
        Public TheInfo As String

        ' new report DELETED
        Public Deleted2190 As Short
        Public Deleted630 As Short
        Public Deleted560 As Short
        Public Deleted160 As Short
        Public Deleted80 As Short
        Public Deleted60 As Short
        Public Deleted40 As Short
        Public Deleted30 As Short
        Public Deleted20 As Short
        Public Deleted17 As Short
        Public Deleted15 As Short
        Public Deleted12 As Short
        Public Deleted10 As Short
        Public Deleted8 As Short
        Public Deleted6 As Short
        Public Deleted4 As Short
        Public Deleted2 As Short
        Public Deleted125 As Short
        Public Deleted700 As Short
        Public Deleted330 As Short
        Public Deleted230 As Short
        Public Deleted130 As Short
        Public Deleted900 As Short
        Public Deleted600 As Short
        Public Deleted300 As Short
        Public Deleted1200 As Short
        Public Deleted6000 As Short
        Public Deleted4000 As Short
        Public Deleted2000 As Short
        Public Deleted1000 As Short
        Public DeletedMixed As Short
        Public DeletedChallenge As Short
        Public DeletedPhone As Short
        Public DeletedRtty As Short
        Public DeletedCw As Short

        'TotQSL 5/2020
        Public TotQsl_HF_Phone As Short
        Public TotQsl_VHF_Phone As Short
        Public TotQsl_HF_Rtty As Short
        Public TotQsl_VHF_Rtty As Short
        Public TotQsl_HF_Cw As Short
        Public TotQsl_VHF_Cw As Short
        Public TotQsl_HF_Image As Short
        Public TotQsl_VHF_Image As Short
    End Structure


#End Region

#Region "Events"
    ''' <summary>
    ''' Any method that takes one CUSTOMERaward ByVal can serve as a handler. Because the argument
    ''' is CUSTOMERaward rather than tipoAward, a handler that needs a tipoAward must map by name,
    ''' and COUNTY, OBLAST, SP_POWIAT and MYAWARD have no match.
    ''' </summary>
    Public Delegate Sub BtnAWClickEventHandler(ByVal AwType As CUSTOMERaward)

#End Region

End Class
