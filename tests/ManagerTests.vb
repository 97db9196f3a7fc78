Imports System.Drawing.Imaging
Imports System.IO
Imports Manager
Imports Xunit

Public Class ManagerTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test writes into its own empty folder.
    ''' </summary>
    Private ReadOnly Folder As String = NewFolder()
    ''' <summary>
    ''' Later checks show this file has three pages: page 1 is 50x20 and green at (5,5), and page 2
    ''' is 30x60.
    ''' </summary>
    Private ReadOnly Pages3 As String = TestData("pages3.tif")

    Private Shared Function DrawSample() As Bitmap
        Dim Sample As New Bitmap(21, 13, PixelFormat.Format24bppRgb)
        For X As Integer = 0 To Sample.Width - 1
            For Y As Integer = 0 To Sample.Height - 1
                ' Red is X*12 (0 to 240 for X up to 20), green is Y*19 (0 to 228 for Y up to 12),
                ' and blue jumps from 30 to 200 after column 10. That gives 21*13 = 273 distinct
                ' colours, each within 0..255.
                Sample.SetPixel(X, Y, Color.FromArgb(X * 12, Y * 19, If(X > 10, 200, 30)))
            Next
        Next
        Return Sample
    End Function

    Private Shared Function ReadBack(ByVal FileName As String) As Bitmap
        ' Reading the bytes first leaves the file itself unlocked, so the folder can be reused or
        ' deleted.
        Using Stream As New MemoryStream(File.ReadAllBytes(FileName))
            Return New Bitmap(Stream)
        End Using
    End Function

    <Theory>
    <InlineData(clsImgManager.OutputFormatEnum.BMP, clsImgManager.CompressionEnum.None, True)>
    <InlineData(clsImgManager.OutputFormatEnum.PNG, clsImgManager.CompressionEnum.None, True)>
    <InlineData(clsImgManager.OutputFormatEnum.TIF, clsImgManager.CompressionEnum.None, True)>
    <InlineData(clsImgManager.OutputFormatEnum.TIF, clsImgManager.CompressionEnum.LZW, True)>
    <InlineData(clsImgManager.OutputFormatEnum.GIF, clsImgManager.CompressionEnum.None, False)>
    <InlineData(clsImgManager.OutputFormatEnum.JPG, clsImgManager.CompressionEnum.None, False)>
    Public Sub SaveImageFile_WritesTheChosenFormat(ByVal Format As clsImgManager.OutputFormatEnum, ByVal Compression As clsImgManager.CompressionEnum, ByVal Lossless As Boolean)
        Dim Manager As New clsImgManager
        Dim FileName As String = Path.Combine(Folder, "saved." & Format.ToString())
        ' This array is indexed by the enum's value (BMP 0, TIF 1, JPG 2, GIF 3, PNG 4), so its
        ' order must follow OutputFormatEnum.
        Dim Expected As ImageFormat() = {ImageFormat.Bmp, ImageFormat.Tiff, ImageFormat.Jpeg, ImageFormat.Gif, ImageFormat.Png}
        Using Sample As Bitmap = DrawSample()
            Manager.SaveImageFile(FileName, Sample, Format, Compression, 90)
            Using Saved As Bitmap = ReadBack(FileName)
                Assert.Equal(Expected(Format), Saved.RawFormat)
                Assert.Equal(Sample.Size, Saved.Size)
                ' GIF and JPG are skipped here: GIF holds at most 256 colours, fewer than the
                ' sample's 273, and JPEG is lossy.
                If Lossless Then
                    For X As Integer = 0 To Sample.Width - 1
                        For Y As Integer = 0 To Sample.Height - 1
                            ' ToArgb includes alpha, which is 255 for every pixel of the 24bpp
                            ' sample.
                            Assert.Equal(Sample.GetPixel(X, Y).ToArgb(), Saved.GetPixel(X, Y).ToArgb())
                        Next
                    Next
                End If
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SaveImageFile_WithoutFileName_WritesNothing()
        Dim Manager As New clsImgManager
        Using Sample As Bitmap = DrawSample()
            ' An empty name makes SaveImageFile return False instead of throwing, and the folder
            ' check below confirms nothing was written.
            Assert.False(Manager.SaveImageFile("", Sample, clsImgManager.OutputFormatEnum.BMP, clsImgManager.CompressionEnum.None))
        End Using
        Assert.Empty(Directory.GetFiles(Folder))
    End Sub

    <Fact>
    Public Sub MultipageTiff_PagesAreCountedAndRead()
        Dim Manager As New clsImgManager
        Using Document As Bitmap = ReadBack(Pages3)
            Assert.Equal(3, Manager.GetPagesCount(Document))
            Assert.True(Manager.IsMultipage(Document))
            ' Page indices start at 0, so 1 is the second page of the document.
            Using Page As Bitmap = Manager.GetSpecificPage(Document, 1)
                Assert.Equal(New Size(50, 20), Page.Size)
                Assert.Equal(Color.FromArgb(0, 255, 0).ToArgb(), Page.GetPixel(5, 5).ToArgb())
            End Using
            Using Page As Bitmap = Manager.GetSpecificPage(Document, 2)
                Assert.Equal(New Size(30, 60), Page.Size)
                ' The page returned counts as a single-page image of its own, not as a frame of
                ' the three-page document.
                Assert.Equal(1, Manager.GetPagesCount(Page))
                Assert.False(Manager.IsMultipage(Page))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub GetMimeType_NamesEachFormat()
        Dim Manager As New clsImgManager
        Dim Formats As clsImgManager.OutputFormatEnum() = {clsImgManager.OutputFormatEnum.BMP, clsImgManager.OutputFormatEnum.TIF, clsImgManager.OutputFormatEnum.JPG, clsImgManager.OutputFormatEnum.GIF, clsImgManager.OutputFormatEnum.PNG}
        ' Each MIME type pairs with the format at the same index, in the same enum order as the
        ' Expected array above.
        Dim Mimes As String() = {"image/bmp", "image/tiff", "image/jpeg", "image/gif", "image/x-png"}
        Using Sample As Bitmap = DrawSample()
            For Index As Integer = 0 To Formats.Length - 1
                ' The name has no extension, so the format can only come from the argument.
                Dim FileName As String = Path.Combine(Folder, "mime" & Index)
                ' LZW is passed for every format, including those other than TIF, and saving must
                ' still succeed.
                Manager.SaveImageFile(FileName, Sample, Formats(Index), clsImgManager.CompressionEnum.LZW)
                Using Saved As Bitmap = ReadBack(FileName)
                    Assert.Equal(Mimes(Index), Manager.GetMimeType(Saved))
                End Using
            Next
            ' The sample was never saved or loaded, so its RawFormat is GDI+'s in-memory bitmap
            ' format, which GetMimeType reports as image/bmp.
            Assert.Equal("image/bmp", Manager.GetMimeType(Sample))
        End Using
    End Sub

End Class
