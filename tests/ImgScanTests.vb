Imports System.IO
Imports ImgScan
Imports Xunit

Public Class ImgScanTests
    Implements IDisposable

    Private ReadOnly Folder As String = NewFolder()
    Private ReadOnly Scanner As New ImgScanner()
    Private ReadOnly Scanned As New List(Of Bitmap)

    Public Sub New()
        ' Each ScannedImage event adds its bitmap here in the order it was raised, which is the
        ' order the later size checks compare against.
        AddHandler Scanner.ScannedImage, Sub(Image) Scanned.Add(Image)
        ' The separator is appended so the path ends with it; the tests then expect the written
        ' files directly inside Folder.
        Scanner.Output_Directory = Folder & Path.DirectorySeparatorChar
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clearing the variable keeps pages fed in one test from carrying over into the next,
        ' which AcquireWithNothingFed_ScansNothing depends on.
        Environment.SetEnvironmentVariable("TWAIN_STUB_PAGES", Nothing)
    End Sub

    ''' <summary>
    ''' Puts pages of the given sizes into the stand-in scanner's feeder.
    ''' </summary>
    Private Sub Feed(ParamArray Sizes As Size())
        Dim Pages As New List(Of String)
        For Each PageSize As Size In Sizes
            ' Each page gets its own new folder, so every file can be called page.png without
            ' clashing.
            Dim Page As String = Path.Combine(NewFolder(), "page.png")
            ' The black 4x4 square at the corner is what the pixel check at (1,1) later looks for.
            Drawn(PageSize.Width, PageSize.Height, Color.White, New Rectangle(0, 0, 4, 4), Color.Black).Save(Page, Imaging.ImageFormat.Png)
            Pages.Add(Page)
        Next
        ' The paths are joined in feed order with the platform's path-list separator (";" on
        ' Windows, ":" elsewhere).
        Environment.SetEnvironmentVariable("TWAIN_STUB_PAGES", String.Join(Path.PathSeparator, Pages))
    End Sub

    <Fact>
    Public Sub Acquire_WritesEachPageToANewFileAndRaisesIt()
        Feed(New Size(30, 20), New Size(25, 40))
        Scanner.OutputFormat = ImgScanner.OutputFormatEnum.Bmp
        Scanner.ImgScan_Acquire()
        ' Sorting by name puts IMG00002.bmp at index 1, which is the 25x40 page.
        Dim Files As String() = Directory.GetFiles(Folder).OrderBy(Function(f) f).ToArray()
        Assert.Equal({"IMG00001.bmp", "IMG00002.bmp"}, Files.Select(Function(f) Path.GetFileName(f)))
        Assert.Equal({New Size(30, 20), New Size(25, 40)}, Scanned.Select(Function(b) b.Size))
        ' The bytes are read into memory first, so the Bitmap does not hold the file on disk
        ' locked.
        Using Written As New Bitmap(New MemoryStream(File.ReadAllBytes(Files(1))))
            Assert.Equal(Imaging.ImageFormat.Bmp, Written.RawFormat)
            Assert.Equal(Color.Black.ToArgb(), Written.GetPixel(1, 1).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub AcquireMultipage_AppendsToOneCcitt4Tiff()
        Feed(New Size(30, 20), New Size(25, 40))
        Scanner.OutputFormat = ImgScanner.OutputFormatEnum.Tif
        Scanner.Compression = ImgScanner.CompressionEnum.CCITT4
        Scanner.IS_Multipage = True
        Scanner.Output_Multipage_Filename = "MULTI00001.tif"
        Scanner.ImgScan_Acquire()
        ' The second acquire reads the same two fed pages again, so the document should end with 2
        ' + 2 = 4 pages, all in the single named file.
        Scanner.ImgScan_Acquire()
        Assert.Equal({"MULTI00001.tif"}, Directory.GetFiles(Folder).Select(Function(f) Path.GetFileName(f)))
        Assert.Equal(4, Scanned.Count)
        ' Index 3 is the second page of the second acquire.
        Assert.Equal(New Size(25, 40), Scanned(3).Size)
        Using Document As New Bitmap(New MemoryStream(File.ReadAllBytes(Path.Combine(Folder, "MULTI00001.tif"))))
            Assert.Equal(4, Document.GetFrameCount(Imaging.FrameDimension.Page))
            ' Tag &H103 (259) is the TIFF Compression tag, and value 4 means CCITT Group 4.
            ' Value(0) is the low byte of the 16-bit value, which is enough because 4 fits in one
            ' byte.
            Assert.Equal(4, CInt(Document.GetPropertyItem(&H103).Value(0)))
        End Using
    End Sub

    <Fact>
    Public Sub AcquireWithNothingFed_ScansNothing()
        Scanner.ImgScan_SelectSource()
        ' With no pages fed, the acquire must raise no event and write no file.
        Scanner.ImgScan_Acquire()
        Assert.Empty(Scanned)
        Assert.Empty(Directory.GetFiles(Folder))
    End Sub

End Class
