Imports System.Data.OleDb

Partial Public Class ClassBBlogger
    'Tipi di callbook
    Public Enum TipoCallbook
        QRZ
        RAC
        RADAMATO
        DBF
        RAC_RADAMATO
        RAC_RADAMATO_DBF
        RAC_DBF
        RADAMATO_DBF
        NOCALLBOOK
    End Enum
    'Tipo di Operatore radioamatoriale
    Public Enum TipoOM
        OM
        YL
        SWL
        CLUB_STATION
    End Enum
    'Tipo di Logger
    Public Enum TipoLOG
        HUNTER
        EXPEDITIONER
        SWL
    End Enum
    'Rapportino da riportare sui QSOS
    Public Enum RSQ
        ONLYRAPPORT
        RAPPORT_NUMBER
        RAPPORT_NUMBER_UTC
    End Enum
    ''' <summary>
    ''' Members run from longest to shortest wavelength, _2190m = 0 to _1mm = 29. The underscore is
    ''' needed because an identifier cannot start with a digit.
    ''' </summary>
    Public Enum OMBand
        _2190m
        _630m
        _560m
        _160m
        _80m
        _60m
        _40m
        _30m
        _20m
        _17m
        _15m
        _12m
        _10m
        _8m
        _6m
        _4m
        _2m
        _125cm
        _70cm
        _33cm
        _23cm
        _13cm
        _9cm
        _6cm
        _3cm
        _12mm
        _6mm
        _4mm
        _2mm
        _1mm
    End Enum
    ''' <summary>
    ''' The maintenance pass rewrites stored modes to names that appear here, such as AMTORFEC, CLO,
    ''' CONTESTI, PKT, THRB, GTOR, MFSK16 and PSK31. Values are sequential, so inserting a member
    ''' shifts all later ones.
    ''' </summary>
    Public Enum OMMode
        AM          'Amplitude Modulation
        AMTORFEC
        ASCI
        ATV
        CHIP64
        CHIP128
        CLO         'Clover
        CONTESTI    'Contestia
        CW          'Continuous Wave (Morse)
        DOMINO
        DOMINOF
        DV          'Digital Voice
        FAX
        FM          'Frequency Modulation
        FMHELL
        FSK31       '31 baud Frequency-shift keying
        FSK441      'Meteor Scatter
        GTOR
        HELL        'Hellschreiber
        HELL80
        HFSK
        JT44
        JT6M
        JT65
        JT65A
        JT65B
        JT65C
        MFSK8
        MFSK16
        MT63
        OLIVIA
        OPERA
        PAC2
        PAC3
        PKT
        PAX
        PAX2
        PCW
        PSK10     '10 baud Phase-shift keying
        'AGGIUNTI IL 03/12/2017
        'Erano già previsti nei modi (word) ma non aggiunti alla modalità di import, esport ADIF e affini
        PSK31     '31,25 baud Phase-shift keying
        PSK63     '63 baud Phase-shift keying
        PSK63F    '63 baud Phase-shift keying
        PSK125    '125 baud Phase-shift keying
        PSKAM10   '10 baud AM Phase-shift keying
        PSKAM31
        PSKAM50
        PSKFEC31
        PSKHELL    'PSK Hellschreiber
        Q15
        QPSK31
        QPSK63
        QPSK125
        ROS
        RTTY
        RTTYM
        SSB
        SSTV
        THOR
        THRB       'THROB Throb2 Throb4 Throbx1 Throbx2 Throbx4
        WSPR        'WSJT Weak Signal
        JT9
        MFSK32
        MFSK64
        VOI
    End Enum
    'Modi satellitari
    Public Enum satmode
        A
        B
        BS
        K
        KA
        KT

        JA
        JD
        L
        S
        T
        LU
        LS
        LX
        SX
        US
        UV
        VS
        VU
    End Enum
    'Tipi di via
    Public Enum ViaMode
        AS_
        AUR
        AUE
        BS
        ECH
        EME
        ES
        FAI
        F2
        INTERNET
        ION
        IRL
        MS
        RPT
        RS
        SAT
        TEP
        TR
    End Enum
End Class
