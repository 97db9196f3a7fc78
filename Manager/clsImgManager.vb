#Region "Usings"

Imports System
Imports System.Drawing
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices


Imports FreeImageAPI
#End Region

''' <summary>
''' Shared arrManagment and the settings below are common to every instance, so two saves running at
''' once on different instances read and clear the same page list.
''' </summary>
Public Class clsImgManager

#Region "Private members"

    'Mime type strings
    Const MIME_JPEG As String = "image/jpeg"
    Const MIME_PJPEG As String = "image/pjpeg"
    Const MIME_GIF As String = "image/gif"
    Const MIME_BMP As String = "image/bmp"
    Const MIME_TIFF As String = "image/tiff"
    Const MIME_PNG As String = "image/x-png"

    Public Shared OriginalBitmap As System.Drawing.Bitmap
    Public Shared DisplayedBitmap As System.Drawing.Bitmap

#End Region

#Region "Enumerations"
    Public Enum CompressionEnum
        None
        CCITT3
        CCITT4
        LZW
        JPG
    End Enum
    Public Enum OutputFormatEnum
        BMP
        TIF
        JPG
        GIF
        PNG
    End Enum

#End Region

#Region "Additional DLL functions "

    Private Declare Function CreateCompatibleDC Lib "gdi32" (ByVal hdc As Int32) As Int32
    Private Declare Function SelectObject Lib "gdi32" (ByVal hdc As Int32, ByVal hObject As Int32) As Int32
    Private Declare Function GetObject Lib "gdi32" Alias "GetObjectA" (ByVal hObject As Int32, ByVal nCount As Int32, ByVal lpObject As Int32) As Int32
    Private Declare Function CreateDIBSection Lib "gdi32" (ByVal hDC As Int32, ByRef pBitmapInfo As GDI32BITMAPINFOHEADER, ByVal un As Int32, ByRef lplpVoid As Int32, ByVal handle As Int32, ByVal dw As Int32) As Int32
    Private Declare Function GetDIBits Lib "gdi32" (ByVal aHDC As Int32, ByVal hBitmap As Int32, ByVal nStartScan As Int32, ByVal nNumScans As Int32, ByVal lpBits As Int32, ByRef lpBI As GDI32BITMAPINFOHEADER, ByVal wUsage As Int32) As Int32
    Private Declare Function DeleteObject Lib "gdi32" (ByVal hObject As Int32) As Int32
    Private Declare Function DeleteDC Lib "gdi32" (ByVal hdc As Int32) As Int32
    Private Declare Function GdiFlush Lib "gdi32" () As Int32

    Const BI_RGB As Long = 0
    Const DIB_PAL_COLORS As Int32 = 1

    Private Structure GDI32BITMAPINFOHEADER
        Public biSize As Int32
        Public biWidth As Int32
        Public biHeight As Int32
        Public biPlanes As Int16
        Public biBitCount As Int16
        Public biCompression As Int32
        Public biSizeImage As Int32
        Public biXPelsPerMeter As Int32
        Public biYPelsPerMeter As Int32
        Public biClrUsed As Int32
        Public biClrImportant As Int32
        ' The two-entry colour table of a 1 bit per pixel DIB follows the header: black, then white.
        Public biColorBlack As Int32
        Public biColorWhite As Int32
    End Structure

    Private Structure GDI32BITMAP
        Public bmType As Int32
        Public bmWidth As Int32
        Public bmHeight As Int32
        Public bmWidthBytes As Int32
        Public bmPlanes As Int16
        Public bmBitsPixel As Int16
        Public bmBits As Int32
    End Structure

#End Region

    ''' <summary>
    ''' Raised once per written page with the zero-based page index, so the last value is N_Pages -
    ''' 1.
    ''' </summary>
    Public Event SaveMultipageProgress(ByVal Value As Integer)

    ''' <summary>
    ''' Per-page replacement images, indexed by zero-based page number. A non-Nothing entry is saved
    ''' in place of the matching frame of the source bitmap, and each entry is cleared once its page
    ''' is written.
    ''' </summary>
    Public Shared arrManagment As New ArrayList
    Public Shared ScannerOutputDirectory As String = ""
    Public Shared RegVisible As Boolean = False

    Private Shared supportedMimeTypes As String() = New String() {MIME_GIF, MIME_JPEG, MIME_PJPEG, MIME_TIFF, MIME_PNG, MIME_BMP}

#Region "GetProperties"

    '''<summary>
    ''' Returns the Mime type of the input image 
    '''</summary>   
    Default Public ReadOnly Property GetMimeType(ByVal bmImage As Bitmap) As String
        Get

            Dim MimeType As String = ""
            ' Any format other than JPEG, GIF, BMP, TIFF or PNG reports the BMP MIME type, for
            ' example an in-memory bitmap.
            MimeType = clsImgManager.MimeTypeFromImageFormat(bmImage.RawFormat)
            Return MimeType

        End Get
    End Property

    '''<summary>
    ''' Test the input image returning true if the buffer
    ''' contains more then one page
    '''</summary>   
    Public ReadOnly Property IsMultipage(ByVal bmImage As Bitmap) As Boolean
        Get
            Dim Npages As Integer = 1
            Npages = GetPagesCount(bmImage)

            ' Any count other than 1 counts as multipage.
            If Npages = 1 Then
                Return False
            Else
                Return True
            End If

        End Get
    End Property


#End Region

#Region "Private functions"

    '''<summary>
    ''' Returns MIME type string associated with the given System.Drawing.Imaging.ImageFormat; 
    ''' falls back to the BMP MIME type if the ImageFormat is unsupported.
    '''</summary>   
    Private Shared Function MimeTypeFromImageFormat(ByVal format As ImageFormat) As String

        If format.Equals(ImageFormat.Jpeg) Then
            Return MIME_JPEG
        End If

        If format.Equals(ImageFormat.Gif) Then
            Return MIME_GIF
        End If

        If format.Equals(ImageFormat.Bmp) Then
            Return MIME_BMP
        End If

        If format.Equals(ImageFormat.Tiff) Then
            Return MIME_TIFF
        End If

        If format.Equals(ImageFormat.Png) Then
            Return MIME_PNG
        End If

        Return MIME_BMP

    End Function

    '''<summary>
    ''' Returns the System.Drawing.Imaging.ImageFormat associated with the given MIME type string; 
    ''' throws an ArgumentException if the MIME type is unsupported.
    '''</summary>   
    Private Shared Function ImageFormatFromMimeType(ByVal mimeType As String) As ImageFormat

        ' Both JPEG spellings map to Jpeg, but MimeTypeFromImageFormat only ever returns
        ' MIME_JPEG, so the mapping is not round-trip for pjpeg.
        If mimeType = MIME_JPEG OrElse mimeType = MIME_PJPEG Then
            Return ImageFormat.Jpeg
        End If

        If mimeType = MIME_GIF Then
            Return ImageFormat.Gif
        End If

        If mimeType = MIME_BMP Then
            Return ImageFormat.Bmp
        End If

        If mimeType = MIME_TIFF Then
            Return ImageFormat.Tiff
        End If

        If mimeType = MIME_PNG Then
            Return ImageFormat.Png
        End If

        Throw New ArgumentException("Unsupported MIME type '" + mimeType + "'", "mimeType")

    End Function

    '''<summary>
    ''' Gets a specific page from a multipage image
    '''</summary>  
    Public Function GetSpecificPage(ByVal Imagem As Image, ByVal PageNumber As Integer) As Bitmap

        Dim buf As New MemoryStream
        ' The first frame dimension is used as the page dimension. For TIFF that is pages.
        Dim objGuid As Guid = Imagem.FrameDimensionsList(0)
        Dim objDimension As New FrameDimension(objGuid)

        Imagem.SelectActiveFrame(objDimension, PageNumber)

        ' Re-encoding only the active frame gives a bitmap holding just that page. The stream is
        ' not closed because a bitmap loaded from a stream reads from it for its whole lifetime.
        Imagem.Save(buf, ImageFormat.Bmp)
        buf.Position = 0
        Dim SpecificImage As System.Drawing.Bitmap = Bitmap.FromStream(buf)

        buf.Flush()
        buf = Nothing

        Return SpecificImage
    End Function

    '''<summary>
    ''' Returns the number of pages from the given image file  
    '''</summary>  
    Public Function GetPagesCount(ByVal Imagem As Image) As Integer
        Dim N_Pages As Integer = 0


        Dim objGuid As Guid = Imagem.FrameDimensionsList(0)
        Dim objDimension As New FrameDimension(objGuid)
        ' A single-frame image returns 1, never 0.
        N_Pages = Imagem.GetFrameCount(objDimension)

        Return N_Pages
    End Function

    '''<summary>
    ''' Save an input image to FileName. Handles any file format conversion and tiff
    ''' compression and multipaging. 
    '''</summary>    
    Public Function SaveImageFile(ByVal FileName As String, ByVal bmImage As Bitmap, ByVal CurrentFormat As OutputFormatEnum, ByVal Compression As CompressionEnum, Optional ByVal JPGQuality As Integer = 100) As Boolean
        ' An empty or Nothing file name saves nothing and returns False.
        If FileName = "" Then
            Exit Function
        End If

        'Get a clone of the input image
        Dim bmImagem As Bitmap = bmImage.Clone

        ' The format checks are exclusive. A value outside OutputFormatEnum saves nothing.
        If CurrentFormat = OutputFormatEnum.TIF Then

            Dim N_Pages As Integer = 1
            N_Pages = GetPagesCount(bmImagem)

            'Saves a multipage image if it's the case
            If N_Pages = 1 Then
                SaveSinglePageTiffFile(FileName, bmImagem, Compression)
            Else
                SaveMultipageTiffFile(FileName, bmImagem, N_Pages, Compression)
            End If

        End If
        If CurrentFormat = OutputFormatEnum.JPG Then
            SaveJPGImageFile(FileName, bmImagem, JPGQuality)
        End If
        If CurrentFormat = OutputFormatEnum.GIF Then
            SaveGIFImageFile(FileName, bmImagem)
        End If
        If CurrentFormat = OutputFormatEnum.BMP Then
            SaveBMPImageFile(FileName, bmImagem)
        End If
        If CurrentFormat = OutputFormatEnum.PNG Then
            SavePNGImageFile(FileName, bmImagem)
        End If
        'Disposes of the cloned image
        If Not bmImagem Is Nothing Then
            bmImagem.Dispose()
            bmImagem = Nothing
        End If
        Return [Enum].IsDefined(GetType(OutputFormatEnum), CurrentFormat)

    End Function

    '''<summary>
    ''' The TIFF encoder's compression parameter for a compression choice, or Nothing for a value
    ''' outside CompressionEnum. The TIFF encoder has no JPEG scheme, and a JPG choice is converted
    ''' to 1 bit per pixel like the CCITT ones, so it is written with CCITT4.
    '''</summary>
    Private Shared Function CompressionParameter(ByVal Compression As CompressionEnum) As EncoderParameter
        Select Case Compression
            Case CompressionEnum.CCITT4, CompressionEnum.JPG
                Return New EncoderParameter(Imaging.Encoder.Compression, EncoderValue.CompressionCCITT4)
            Case CompressionEnum.CCITT3
                Return New EncoderParameter(Imaging.Encoder.Compression, EncoderValue.CompressionCCITT3)
            Case CompressionEnum.LZW
                Return New EncoderParameter(Imaging.Encoder.Compression, EncoderValue.CompressionLZW)
            Case CompressionEnum.None
                Return New EncoderParameter(Imaging.Encoder.Compression, EncoderValue.CompressionNone)
        End Select
        Return Nothing
    End Function

    '''<summary>
    ''' Saves a multipage tif image
    '''</summary>
    Private Function SaveMultipageTiffFile(ByVal Filename As String, ByVal bmpImage As Bitmap, ByVal N_Pages As Integer, ByVal Compression As CompressionEnum) As Boolean
        Dim Pagina As Integer = 0

        Dim ImgActual As Image = Nothing

        Dim xEncoder As Imaging.Encoder = Encoder.SaveFlag
        Dim xParameters As Imaging.EncoderParameters
        Dim xCodecinfo As ImageCodecInfo = Nothing
        Dim myImageCodecInfo As ImageCodecInfo
        ' The last encoder reporting the TIFF MIME type wins. If there is none, xCodecinfo stays
        ' Nothing.
        For Each myImageCodecInfo In ImageCodecInfo.GetImageEncoders()
            If myImageCodecInfo.MimeType = MIME_TIFF Then xCodecinfo = myImageCodecInfo
        Next myImageCodecInfo
        ' Slot 0 holds the compression and slot 1 the save flag, which changes for each stage of
        ' the multipage save.
        xParameters = New EncoderParameters(2)
        xParameters.Param(0) = CompressionParameter(Compression)

        Dim ImagemPaginadaActual As Image
        Dim Resultado As Integer = -1
        For Pagina = 0 To N_Pages - 1
            ' arrManagment must hold at least N_Pages entries, or indexing fails here.
            If arrManagment(Pagina) Is Nothing Then

                bmpImage.SelectActiveFrame(FrameDimension.Page, Pagina)
                ImgActual = bmpImage.Clone()

            Else
                ImgActual = arrManagment(Pagina).clone
            End If

            ' CCITT fax compression only accepts 1 bit per pixel, so every other compression
            ' choice converts the page to black and white first.
            If Not Compression = CompressionEnum.LZW And Not Compression = CompressionEnum.None Then
                If Not ImgActual.PixelFormat = Imaging.PixelFormat.Format1bppIndexed Then
                    ' Transform_1bpp disposes the image it is given, so the old ImgActual must not
                    ' be used after this.
                    ImgActual = Transform_1bpp(ImgActual)
                End If
            End If

            ' The first page opens the file with MultiFrame. Later pages are appended with
            ' FrameDimensionPage, and Flush after the loop closes the file.
            ' ImagemPaginadaActual must stay alive until that flush.
            If Pagina = 0 Then
                xParameters.Param(1) = New EncoderParameter(Imaging.Encoder.SaveFlag, EncoderValue.MultiFrame)
                ImagemPaginadaActual = ImgActual
                ImagemPaginadaActual.Save(Filename, xCodecinfo, xParameters)
            Else
                xParameters.Param(1) = New EncoderParameter(xEncoder, EncoderValue.FrameDimensionPage)
                ImagemPaginadaActual.SaveAdd(ImgActual, xParameters)
                ' A middle page is done with here; the last one is disposed after the flush below.
                If Pagina < N_Pages - 1 Then ImgActual.Dispose()
            End If
            ' Clearing the entry makes the next save of the same page fall back to the source
            ' frame unless a new override is stored.
            arrManagment(Pagina) = Nothing

            RaiseEvent SaveMultipageProgress(Pagina)
        Next
        xParameters.Param(1) = New EncoderParameter(xEncoder, EncoderValue.Flush)
        ImagemPaginadaActual.SaveAdd(xParameters)

        'Disposes of useless objects
        If Not ImgActual Is Nothing Then
            ImgActual.Dispose()
            ImgActual = Nothing
        End If
        If Not ImagemPaginadaActual Is Nothing Then
            ImagemPaginadaActual.Dispose()
            ImagemPaginadaActual = Nothing
        End If
        ' Waiting for finalizers before collecting lets large page bitmaps already released be
        ' freed before the next save.
        GC.WaitForPendingFinalizers()
        'Clean up unused space
        GC.Collect()

    End Function

    '''<summary>
    ''' Saves a non-multipage tif image
    '''</summary>   
    Private Function SaveSinglePageTiffFile(ByVal Filename As String, ByVal TifImage As Bitmap, ByVal Compression As CompressionEnum) As Boolean
        ' Unlike the multipage path, only one encoder parameter is needed here because there is no
        ' save flag.
        Dim xParameters As Imaging.EncoderParameters
        Dim xCodecinfo As ImageCodecInfo = Nothing
        Dim myImageCodecInfo As ImageCodecInfo
        For Each myImageCodecInfo In ImageCodecInfo.GetImageEncoders()
            If myImageCodecInfo.MimeType = MIME_TIFF Then xCodecinfo = myImageCodecInfo
        Next myImageCodecInfo
        xParameters = New EncoderParameters(1)
        xParameters.Param(0) = CompressionParameter(Compression)

        Dim SingleTifImage As Image
        If Not Compression = CompressionEnum.LZW And Not Compression = CompressionEnum.None Then
            If Not TifImage.PixelFormat = Imaging.PixelFormat.Format1bppIndexed Then
                ' The converted page is a new bitmap, but Transform_1bpp disposes TifImage, which
                ' is the caller's working copy.
                SingleTifImage = Transform_1bpp(TifImage)
            Else
                SingleTifImage = TifImage.Clone
            End If
        Else
            SingleTifImage = TifImage.Clone
        End If

        SingleTifImage.Save(Filename, xCodecinfo, xParameters)
        SingleTifImage.Dispose()
    End Function

    '''<summary>
    ''' Saves a Jpeg image
    '''</summary>      
    Private Function SaveJPGImageFile(ByVal Filename As String, ByVal jpgImage As Bitmap, ByVal Quality As Integer) As Boolean

        Dim Encoding As EncoderParameters = New EncoderParameters(1)
        Dim Parametro As EncoderParameter = New EncoderParameter(Encoder.Quality, Quality)
        Encoding.Param(0) = Parametro
        ' This relies on the codec list order, where index 1 must be the JPEG codec. Quality is 0
        ' to 100 and defaults to 100.
        Dim ImageInfo As ImageCodecInfo() = ImageCodecInfo.GetImageDecoders()
        jpgImage.Save(Filename, ImageInfo(1), Encoding)
    End Function

    '''<summary>
    ''' Saves a Gif image
    '''</summary>  
    Private Function SaveGIFImageFile(ByVal Filename As String, ByVal gifImage As Bitmap) As Boolean
        gifImage.Save(Filename, Imaging.ImageFormat.Gif)
    End Function

    '''<summary>
    ''' Saves a Bmp image
    '''</summary>  
    Private Function SaveBMPImageFile(ByVal Filename As String, ByVal bmpImage As Bitmap) As Boolean
        bmpImage.Save(Filename, Imaging.ImageFormat.Bmp)
    End Function

    '''<summary>
    ''' Saves a PNG image 
    '''</summary>  
    Private Function SavePNGImageFile(ByVal Filename As String, ByVal bmpImage As Bitmap) As Boolean
        bmpImage.Save(Filename, Imaging.ImageFormat.Png)
    End Function

    '''<summary>
    ''' Converts an image to FreeImage bitmap pointer
    '''</summary>       
    Private Function Bitmap_To_FreeImage(ByVal iBitmap As Bitmap, ByVal ICodec As System.Drawing.Imaging.ImageCodecInfo, ByVal IParameters As System.Drawing.Imaging.EncoderParameters) As Int32
        Dim Buffer() As Byte
        Dim hMem As IntPtr
        Dim hFIMemory As IntPtr
        Dim hBitmap As Int32

        ' Read the image data into the byte array:
        Dim ImageStream As New MemoryStream

        ' ICodec must produce TIFF, because the bytes are loaded back below as FIF_TIFF.
        iBitmap.Save(ImageStream, ICodec, IParameters)
        ImageStream.Flush()
        ' ReDim takes an upper bound, hence Length - 1. For an empty stream this gives an empty
        ' array.
        ReDim Buffer(CInt(ImageStream.Length - 1))
        ImageStream.Position = 0
        ImageStream.Read(Buffer, 0, CInt(ImageStream.Length))
        ImageStream.Close()

        ' Allocate a memory buffer for the byte array:
        hMem = Marshal.AllocHGlobal(Buffer.Length)

        ' Copy the byte array into memory:
        Marshal.Copy(Buffer, 0, hMem, Buffer.Length)

        ' Obtain a FreeImage memory stream from the memory buffer:
        hFIMemory = FreeImage.OpenMemory(hMem, Buffer.Length)

        ' Load the FIBITMAP from the FreeImage memory stream:
        hBitmap = CType(FreeImage.LoadFromMemory(FREE_IMAGE_FORMAT.FIF_TIFF, hFIMemory, 0), Int32)

        ' The FreeImage bitmap handle is returned as Int32, so it is only meaningful in a 32-bit
        ' process.
        Return hBitmap
    End Function

    '''<summary>
    ''' Used in monochromatic tif compressed images (except for LZW or no compression).  
    '''</summary>
    Public Function Transform_1bpp(ByVal dotNetBitmap As Bitmap) As Bitmap
        Dim bmpInfoHdr As New GDI32BITMAPINFOHEADER
        Dim hGDI32DIBPtr As IntPtr
        Dim hGDI32InputBitmapPtr As IntPtr
        Dim hGDI32MemDCPtr As IntPtr
        Dim hGDI32PreviousBitmapPtr As IntPtr
        Dim hTmpDataBuf As Int32 = 0
        ' Resolution is read before the input is disposed, because GetHbitmap and FromHbitmap do
        ' not carry it across.
        Dim nHorizontalResolution As Int32 = CInt(dotNetBitmap.HorizontalResolution)
        Dim nVerticalResolution As Int32 = CInt(dotNetBitmap.VerticalResolution)
        Dim nRet As Int32
        Dim bmp As New GDI32BITMAP
        Dim bRet As Boolean = True
        Dim structPtr As IntPtr

        hGDI32InputBitmapPtr = IntPtr.Zero
        structPtr = IntPtr.Zero

        '  Create a memory DC
        hGDI32MemDCPtr = New IntPtr(CreateCompatibleDC(0))

        hGDI32DIBPtr = IntPtr.Zero
        hGDI32PreviousBitmapPtr = IntPtr.Zero

        'obtain a GDI bitmap handle for the input image
        hGDI32InputBitmapPtr = dotNetBitmap.GetHbitmap()
        ' Only the GDI handle is needed from here on, so the managed bitmap is released early to
        ' limit peak memory for large scans.
        dotNetBitmap.Dispose()
        dotNetBitmap = Nothing
        structPtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(bmp))

        ' GetObject fills a BITMAP structure describing the input handle, giving its width, height
        ' and planes.
        GetObject(hGDI32InputBitmapPtr.ToInt32, Marshal.SizeOf(bmp), structPtr.ToInt32)
        bmp = CType(Marshal.PtrToStructure(structPtr, GetType(GDI32BITMAP)), GDI32BITMAP)
        If (structPtr <> IntPtr.Zero) Then
            Marshal.FreeCoTaskMem(structPtr)
        End If
        ' Continue, using the bmp object to describe a
        ' DIB with one bit per pixel.
        ' You need to declare a BITMAPINFOHEADER 
        ' structure for it using GDI32BITMAPINFOHEADER
        ' biSize counts the header alone, without the two colour table entries.
        bmpInfoHdr.biSize = Marshal.SizeOf(bmpInfoHdr) - 8
        bmpInfoHdr.biWidth = bmp.bmWidth
        bmpInfoHdr.biHeight = bmp.bmHeight
        bmpInfoHdr.biPlanes = bmp.bmPlanes
        ' bmPlanes is 1 for a GDI bitmap, so this requests 1 bit per pixel.
        bmpInfoHdr.biBitCount = bmp.bmPlanes
        bmpInfoHdr.biCompression = BI_RGB
        bmpInfoHdr.biColorWhite = &HFFFFFF

        ' Call CreateDIBSection to create a GDI32 DIB:
        hGDI32DIBPtr = New IntPtr(CreateDIBSection(hGDI32MemDCPtr.ToInt32, bmpInfoHdr, 0, hTmpDataBuf, 0, 0))

        '  Select the DIB into the memory DC:
        hGDI32PreviousBitmapPtr = New IntPtr(SelectObject(CInt(hGDI32MemDCPtr), CInt(hGDI32DIBPtr)))

        ' GetDIBits converts the input pixels to the DIB's 1 bit per pixel layout, mapping each
        ' colour to the two-entry palette.
        nRet = GetDIBits(CInt(hGDI32MemDCPtr), (hGDI32InputBitmapPtr.ToInt32), 0, bmp.bmHeight, hTmpDataBuf, bmpInfoHdr, DIB_PAL_COLORS)
        ' Pending GDI drawing must be flushed before the DIB bits are read.
        GdiFlush()
        ' Convert this data into a .NET image object:
        dotNetBitmap = System.Drawing.Image.FromHbitmap(hGDI32DIBPtr)
        dotNetBitmap.SetResolution(nHorizontalResolution, nVerticalResolution)

        ' Release allocated resources:
        If (hGDI32InputBitmapPtr <> IntPtr.Zero) Then
            DeleteObject(hGDI32InputBitmapPtr.ToInt32())
        End If

        If (hGDI32DIBPtr <> IntPtr.Zero) Then
            ' The DIB is deselected by restoring the previous bitmap before it is deleted, because
            ' a bitmap still selected into a DC cannot be deleted.
            DeleteObject(SelectObject(CInt(hGDI32MemDCPtr), CInt(hGDI32PreviousBitmapPtr)))
        End If

        If (hGDI32MemDCPtr <> IntPtr.Zero) Then
            DeleteDC(CInt(hGDI32MemDCPtr))
        End If

        GC.WaitForPendingFinalizers()
        GC.Collect()

        Return dotNetBitmap


    End Function

#End Region
End Class
