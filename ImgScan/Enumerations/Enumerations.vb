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

    ''' <summary>
    ''' TWAIN's data groups (DG_), data argument types (DAT_), messages (MSG_) and return codes
    ''' (TWRC_) that ImgScanner sends and reads, with the numbers of TWAIN's specification.
    ''' </summary>
    Public Enum DataGroup As UInteger
        Control = &H1
        Image = &H2
    End Enum
    Public Enum DataArgumentType As UShort
        Capability = &H1
        [Event] = &H2
        Identity = &H3
        Parent = &H4
        PendingXfers = &H5
        SetupFileXfer = &H7
        UserInterface = &H9
        ImageFileXfer = &H105
    End Enum
    Public Enum Message As UShort
        [Get] = &H1
        GetDefault = &H3
        [Set] = &H6
        XferReady = &H101
        CloseDSReq = &H102
        OpenDSM = &H301
        CloseDSM = &H302
        OpenDS = &H401
        CloseDS = &H402
        UserSelect = &H403
        DisableDS = &H501
        EnableDS = &H502
        ProcessEvent = &H601
        EndXfer = &H701
    End Enum
    Public Enum ReturnCode As UShort
        Success = 0
        Failure = 1
        DSEvent = 4
        XferDone = 6
    End Enum
    ''' <summary>
    ''' The capabilities (ICAP_) that ImgScanner sets, each as a one-value container of TWTY_UINT16.
    ''' </summary>
    Public Enum Capability As UShort
        Compression = &H100
        XferMech = &H103
        ImageFileFormat = &H110C
    End Enum
    Public Enum ContainerType As UShort
        OneValue = 5
    End Enum
    Public Enum ItemType As UShort
        UInt16 = 4
    End Enum
    Public Enum TransferMechanism As UShort
        File = 1
    End Enum
    Public Enum FileFormat As UShort
        Tiff = 0 'TWFF_TIFF
        Bmp = 2 'TWFF_BMP
        Jfif = 4 'TWFF_JFIF
        TiffMulti = 6 'TWFF_TIFFMULTI
    End Enum
    Public Enum CompressionType As UShort
        None = 0 'TWCP_NONE
        Group31D = 2 'TWCP_GROUP31D
        Group4 = 5 'TWCP_GROUP4
        Jpeg = 6 'TWCP_JPEG
        Lzw = 7 'TWCP_LZW
    End Enum

End Namespace
