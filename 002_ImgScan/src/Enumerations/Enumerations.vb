Namespace Enumerations

    ''' <summary>
    ''' Short matches the 16-bit values TWAIN uses for capabilities; the numbers are what the driver
    ''' receives, so never renumber.
    ''' </summary>
    Public Enum BitDepthReduction As Short
        Threshold = 0
        Halftones = 1
        CustHalftone = 2
        Diffusion = 3
    End Enum
    Public Enum BarCodeSearchMode As Short
        Horz = 0
        Vert = 1
        HorzVert = 2
        VERTHORZ = 3
    End Enum
    Public Enum BitOrder As Short
        LsbFirst = 0
        MsbFirst = 1
    End Enum
    Public Enum BarCodeSearchPriorites As Short
        ''' <summary>
        ''' Each value follows the TWBT_ constant named beside it; keep number and name in step.
        ''' </summary>
        _3OF9 = 0 'TWBT_3OF9
        _2OF5INTERLEAVED = 1 'TWBT_2OF5INTERLEAVED
        _2OF5NONINTERLEAVED = 2 'TWBT_2OF5NONINTERLEAVED
        CODE93 = 3 'TWBT_CODE93
        CODE128 = 4 'TWBT_CODE128
        TWBT_UCC128 = 5 'TWBT_UCC128
        TWBT_CODABAR = 6 'TWBT_CODABAR
        TWBT_UPCA = 7 'TWBT_UPCA
        TWBT_UPCE = 8 'TWBT_UPCE
        TWBT_EAN8 = 9 'TWBT_EAN8
        TWBT_EAN13 = 10 'TWBT_EAN13
        TWBT_POSTNET = 11 'TWBT_POSTNET
        TWBT_PDF417 = 12 'TWBT_PDF417
        _2OF5INDUSTRIAL = 13 'TWBT_2OF5INDUSTRIAL
        _2OF5MATRIX = 14 'TWBT_2OF5MATRIX
        _2OF5DATALOGIC = 15 'TWBT_2OF5DATALOGIC
        _2OF5IATA = 16 'TWBT_2OF5IATA
        _3OF9FULLASCII = 17 'TWBT_3OF9FULLASCII
        _CODABARWITHSTARTSTOP = 18 'TWBT_CODABARWITHSTARTSTOP
        _MAXICODE = 19 'TWBT_MAXICODE
    End Enum

End Namespace
