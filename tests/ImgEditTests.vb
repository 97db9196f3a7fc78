Imports System.IO
Imports Manager
Imports Xunit
Imports Editor = ImgEdit.ImgEdit

Public Class ImgEditTests
    Implements IDisposable

    Private ReadOnly Folder As String = NewFolder()
    Private ReadOnly Edit As Editor = CreateImgEdit()
    Private Modified As Integer = 0

    Public Sub New()
        AddHandler Edit.ImageModified, Sub(Page) Modified += 1
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Edit.Close()
        Edit.Dispose()
    End Sub

    Private Sub Open(ByVal FileName As String)
        Edit.FileName = FileName
        Edit.Display()
        Edit.FitTo(Editor.ImageFit.BestFit, True)
    End Sub

    ''' <summary>
    ''' Opens a drawn image from a PNG file: under Mono a bitmap made in memory has no resolution,
    ''' which the edits copy.
    ''' </summary>
    Private Sub Show(ByVal Image As Bitmap)
        Dim FileName As String = Path.Combine(Folder, Guid.NewGuid().ToString("N") & ".png")
        Image.Save(FileName, Imaging.ImageFormat.Png)
        Edit.FileName = FileName
        Edit.Display()
        Edit.FitTo(Editor.ImageFit.OriginalSize, True)
    End Sub

    <Fact>
    Public Sub Display_OpensAFileAndTurnsItsPages()
        Dim SingleFile As String = Path.Combine(Folder, "single.bmp")
        Drawn(17, 9, Color.Blue).Save(SingleFile, Imaging.ImageFormat.Bmp)
        Open(SingleFile)
        Assert.Equal(New Size(17, 9), clsImgManager.DisplayedBitmap.Size)
        Assert.Equal(0, Edit.Number_Pages)

        Open(TestData("pages3.tif"))
        Assert.Equal(3, Edit.Number_Pages)
        Assert.Equal(New Size(40, 30), clsImgManager.DisplayedBitmap.Size)
        Edit.NextPage()
        Assert.Equal(1, Edit.Selected_Page)
        Assert.Equal(New Size(50, 20), clsImgManager.DisplayedBitmap.Size)
        Edit.NextPage()
        Edit.NextPage()
        Assert.Equal(2, Edit.Page)
        Assert.Equal(New Size(30, 60), clsImgManager.DisplayedBitmap.Size)
        Edit.PreviousPage()
        Assert.Equal(New Size(50, 20), clsImgManager.DisplayedBitmap.Size)
        Edit.Page = 0
        Assert.Equal(New Size(40, 30), clsImgManager.DisplayedBitmap.Size)
    End Sub

    <Fact>
    Public Sub FitAndZoom_ScaleTheImage()
        Show(Drawn(40, 30, Color.Red))
        Assert.Equal(New Size(40, 30), Edit.AutoScrollMinSize)
        Edit.MoreZoom()
        Assert.Equal(New Size(60, 45), Edit.AutoScrollMinSize)
        Edit.LessZoom()
        Assert.Equal(New Size(40, 30), Edit.AutoScrollMinSize)
        Edit.FitTo(Editor.ImageFit.BestFit, True)
        Assert.Equal(Math.Min(Edit.ClientSize.Width / 50.0F, Edit.ClientSize.Height / 40.0F), CSng(GetField(Edit, "Zoom")), 3)
        Edit.FitTo(Editor.ImageFit.FitToWidth, True)
        Assert.Equal(Edit.ClientSize.Width / 90.0F, CSng(GetField(Edit, "Zoom")), 3)
        Assert.Equal(Editor.ImageFit.FitToWidth, Edit.Fit)
    End Sub

    <Fact>
    Public Sub RotateFlipAndMirror_MoveTheCorner()
        Show(Drawn(30, 20, Color.White, New Rectangle(0, 0, 3, 3), Color.Red))
        Edit.RotateRight()
        Assert.Equal(New Size(20, 30), clsImgManager.DisplayedBitmap.Size)
        Assert.Equal(Color.Red.ToArgb(), Pixel(19, 0).ToArgb())
        Edit.RotateLeft()
        Edit.RotateLeft()
        Assert.Equal(Color.Red.ToArgb(), Pixel(0, 29).ToArgb())
        Edit.RotateRight()
        Edit.Flip()
        Assert.Equal(New Size(30, 20), clsImgManager.DisplayedBitmap.Size)
        Assert.Equal(Color.Red.ToArgb(), Pixel(29, 19).ToArgb())
        Edit.Mirror()
        Assert.Equal(Color.Red.ToArgb(), Pixel(0, 19).ToArgb())
        Assert.Equal(6, Modified)
    End Sub

    <Fact>
    Public Sub RotateOnAPage_IsKeptWhenThePageIsShownAgain()
        Open(CopyOf("pages3.tif", Folder))
        Edit.NextPage()
        Edit.RotateRight()
        Edit.NextPage()
        Edit.PreviousPage()
        Assert.Equal(New Size(20, 50), clsImgManager.DisplayedBitmap.Size)
    End Sub

    <Fact>
    Public Sub PointFilters_MapEachChannel()
        Show(Drawn(8, 8, Color.FromArgb(200, 100, 50)))
        Edit.Filter_Invert()
        Assert.Equal(Color.FromArgb(55, 155, 205).ToArgb(), Pixel(4, 4).ToArgb())
        Edit.Filter_Brightness(20)
        Assert.Equal(Color.FromArgb(75, 175, 225).ToArgb(), Pixel(4, 4).ToArgb())
        Edit.Filter_Color(-75, 10, 40)
        Assert.Equal(Color.FromArgb(0, 185, 255).ToArgb(), Pixel(4, 4).ToArgb())
        Edit.Filter_Contrast(20)
        Assert.Equal(Color.FromArgb(0, 210, 255).ToArgb(), Pixel(4, 4).ToArgb())
        Edit.Filter_GrayScale()
        Dim Gray As Color = Pixel(4, 4)
        Assert.Equal(Gray.R, Gray.G)
        Assert.Equal(Gray.G, Gray.B)
        Assert.Equal(152, CInt(Gray.R))

        Show(Drawn(8, 8, Color.FromArgb(64, 64, 64)))
        Edit.Filter_Gama(2, 4, 5)
        Assert.Equal(Color.FromArgb(128, 180, 193).ToArgb(), Pixel(4, 4).ToArgb())
    End Sub

    <Fact>
    Public Sub FilterValuesOutOfRange_LeaveTheImage()
        Show(Drawn(8, 8, Color.FromArgb(90, 90, 90)))
        Edit.Filter_Brightness(101)
        Edit.Filter_Contrast(-101)
        Edit.Filter_Color(0, 256, 0)
        Edit.Filter_Gama(2, 2, 6)
        Edit.Filter_Gama(1, 2, 2)
        Edit.Filter_EdgeKirsh(0)
        Edit.Filter_EdgeSobell(256)
        Edit.Filter_EdgePrewitt(-1)
        Edit.Filter_EdgeHomogenity(0)
        Edit.Filter_EdgeDifference(256)
        Edit.Filter_EdgeEnhance(0)
        Assert.Equal(Color.FromArgb(90, 90, 90).ToArgb(), Pixel(4, 4).ToArgb())
        Assert.Equal(0, Modified)
    End Sub

    <Fact>
    Public Sub Convolutions_WeighTheNeighbours()
        ' one white pixel in black: smoothing spreads it with the kernel's weights
        Show(Drawn(9, 9, Color.Black, New Rectangle(4, 4, 1, 1), Color.White))
        Edit.Filter_Smooth()
        Assert.Equal(CInt(Math.Round(255 / 9.0)), CInt(Pixel(4, 4).R))
        Assert.Equal(CInt(Math.Round(255 / 9.0)), CInt(Pixel(3, 3).G))
        Assert.Equal(0, CInt(Pixel(2, 2).B))

        Show(Drawn(9, 9, Color.Black, New Rectangle(4, 4, 1, 1), Color.White))
        Edit.Filter_GaussianBlur()
        Assert.Equal(CInt(Math.Round(255 * 4 / 16.0)), CInt(Pixel(4, 4).R))
        Assert.Equal(CInt(Math.Round(255 * 2 / 16.0)), CInt(Pixel(4, 3).R))
        Assert.Equal(CInt(Math.Round(255 / 16.0)), CInt(Pixel(3, 3).R))

        ' sharpening and mean removal keep a flat area and strengthen a step
        Show(Drawn(9, 9, Color.FromArgb(100, 100, 100), New Rectangle(5, 0, 4, 9), Color.FromArgb(150, 150, 150)))
        Edit.Filter_Sharpen()
        Assert.Equal(100, CInt(Pixel(1, 4).R))
        Assert.Equal(150, CInt(Pixel(7, 4).R))
        Assert.True(Pixel(4, 4).R < 100)
        Assert.True(Pixel(5, 4).R > 150)
        Edit.Filter_MeanRemoval()
        Assert.Equal(100, CInt(Pixel(1, 4).R))
        Assert.Equal(0, CInt(Pixel(4, 4).R))

        ' emboss and quick edges put a flat area at the middle grey and show a horizontal step
        Show(Drawn(9, 9, Color.Black, New Rectangle(0, 5, 9, 4), Color.FromArgb(60, 60, 60)))
        Edit.Filter_EdgeDetectQuick()
        Assert.Equal(127, CInt(Pixel(4, 1).R))
        Assert.Equal(255, CInt(Pixel(4, 4).R))
        Show(Drawn(9, 9, Color.FromArgb(80, 80, 80)))
        Edit.Filter_EmbossLaplacian()
        Assert.Equal(127, CInt(Pixel(4, 4).G))
    End Sub

    <Fact>
    Public Sub EdgeDetectors_FindTheStepAndCutBelowTheThreshold()
        Dim EdgeStep As Func(Of Bitmap) = Function() Drawn(9, 9, Color.Black, New Rectangle(5, 0, 4, 9), Color.FromArgb(10, 10, 10))
        For Each Detect As Action(Of Integer) In New Action(Of Integer)() {AddressOf Edit.Filter_EdgeKirsh, AddressOf Edit.Filter_EdgePrewitt, AddressOf Edit.Filter_EdgeSobell, AddressOf Edit.Filter_EdgeHomogenity, AddressOf Edit.Filter_EdgeDifference}
            Show(EdgeStep())
            Detect(1)
            Assert.Equal(0, CInt(Pixel(1, 4).R))
            Assert.Equal(0, CInt(Pixel(7, 4).R))
            Assert.True(Pixel(5, 4).R >= 10)
            Show(EdgeStep())
            Detect(255)
            Assert.Equal(0, CInt(Pixel(5, 4).R))
        Next

        Show(EdgeStep())
        Edit.Filter_EdgeEnhance(10)
        Assert.Equal(10, CInt(Pixel(4, 4).R))
        Assert.Equal(10, CInt(Pixel(7, 4).R))
        Assert.Equal(0, CInt(Pixel(1, 4).R))

        Show(EdgeStep())
        Edit.Filter_EdgeVertical()
        Assert.Equal(40, CInt(Pixel(4, 4).R))
        Assert.Equal(0, CInt(Pixel(1, 4).R))
        Show(EdgeStep())
        Edit.Filter_EdgeHorizontal()
        Assert.Equal(0, CInt(Pixel(4, 4).R))
    End Sub

    <Fact>
    Public Sub DisplacementFilters_MoveThePixels()
        ' pixelate gives each 15 x 15 square its top left colour, the grid draws black lines
        Show(Drawn(30, 30, Color.White, New Rectangle(15, 15, 1, 1), Color.Red))
        Edit.Filter_Pixelate(False)
        Assert.Equal(Color.Red.ToArgb(), Pixel(29, 29).ToArgb())
        Assert.Equal(Color.White.ToArgb(), Pixel(14, 29).ToArgb())
        Edit.Filter_Pixelate(True)
        Assert.Equal(Color.Black.ToArgb(), Pixel(15, 20).ToArgb())

        ' the swirl and the sphere leave the centre and turn or stretch what lies around it
        Dim Quarters As Func(Of Bitmap) = Function() Drawn(41, 41, Color.White, New Rectangle(21, 0, 20, 41), Color.Blue)
        Show(Quarters())
        Edit.Filter_Swirl()
        Assert.Equal(Color.Blue.ToArgb(), Pixel(35, 20).ToArgb())
        Assert.Equal(Color.White.ToArgb(), Pixel(25, 38).ToArgb())
        Assert.Equal(Color.White.ToArgb(), Pixel(5, 20).ToArgb())
        Show(Quarters())
        Edit.Filter_Sphere(True)
        Assert.Equal(Color.Blue.ToArgb(), Pixel(40, 20).ToArgb())
        Dim Mixed As Color = Pixel(22, 20)
        Assert.True(Mixed.B = 255 AndAlso Mixed.R > 0 AndAlso Mixed.R < 255)

        ' the waves shift rows and columns; the time warp pulls the outer strip in toward the
        ' centre, and its anti-alias mixes the colours at the border
        Show(Quarters())
        Edit.Filter_Water(False)
        Assert.Equal(Color.Blue.ToArgb(), Pixel(10, 32).ToArgb())
        Show(Drawn(41, 41, Color.White, New Rectangle(30, 0, 11, 41), Color.Blue))
        Edit.Filter_TimeWrap(True)
        Assert.Equal(Color.Blue.ToArgb(), Pixel(22, 20).ToArgb())
        Assert.Contains(Enumerable.Range(0, 41).Select(Function(y) Pixel(22, y)), Function(c) c.R > 0 AndAlso c.R < 255)

        ' moire turns rings about the centre; jitter takes only colours that were there
        Show(Quarters())
        Edit.Filter_Moire()
        Assert.Equal(Color.White.ToArgb(), Pixel(20, 20).ToArgb())
        Assert.Contains(Enumerable.Range(0, 41 * 20).Select(Function(i) Pixel(i Mod 20, i \ 20)), Function(c) c.ToArgb() = Color.Blue.ToArgb())
        Assert.Contains(Enumerable.Range(0, 41 * 20).Select(Function(i) Pixel(21 + i Mod 20, i \ 20)), Function(c) c.ToArgb() = Color.White.ToArgb())
        Show(Quarters())
        Edit.Filter_RandomJitter()
        Assert.Equal(Color.White.ToArgb(), Pixel(2, 20).ToArgb())
        Assert.Equal(Color.Blue.ToArgb(), Pixel(38, 20).ToArgb())
        Assert.Contains(Enumerable.Range(0, 41).Select(Function(y) Pixel(21, y)), Function(c) c.ToArgb() = Color.White.ToArgb())
        Assert.Equal(8, Modified)
    End Sub

    Private Sub Mouse(ByVal Handler As String, ByVal Button As MouseButtons, ByVal X As Integer, ByVal Y As Integer)
        Invoke(Edit, "ctrlImgEdit_" & Handler, Edit, New MouseEventArgs(Button, 1, X, Y, 0))
    End Sub

    ''' <summary>
    ''' Drags with the left button; at zoom 1 the 100 x 80 image stands at (150, 110) in the
    ''' 400 x 300 control.
    ''' </summary>
    Private Sub Drag(ByVal FromPoint As Point, ByVal ToPoint As Point)
        Mouse("MouseDown", MouseButtons.Left, FromPoint.X, FromPoint.Y)
        Mouse("MouseMove", MouseButtons.Left, (FromPoint.X + ToPoint.X) \ 2, ToPoint.Y)
        Mouse("MouseMove", MouseButtons.Left, ToPoint.X, ToPoint.Y)
        Mouse("MouseUp", MouseButtons.Left, ToPoint.X, ToPoint.Y)
    End Sub

    <Fact>
    Public Sub MouseSelection_IsWhatCropCutsAndRightClickDropsIt()
        Show(Drawn(100, 80, Color.White, New Rectangle(10, 10, 21, 31), Color.Red))
        Edit.SetCropSelection = True
        Edit.SetSelection = True
        Drag(New Point(180, 150), New Point(160, 120))
        Mouse("MouseDown", MouseButtons.Right, 170, 130)
        Edit.CropImage()
        Assert.Equal(New Size(100, 80), clsImgManager.DisplayedBitmap.Size)

        Edit.FitTo(Editor.ImageFit.OriginalSize, True)
        Edit.SetCropSelection = True
        Edit.SetSelection = True
        Drag(New Point(180, 150), New Point(160, 120))
        Edit.CropImage()
        Assert.Equal(New Size(21, 31), clsImgManager.DisplayedBitmap.Size)
        Assert.Equal(Color.Red.ToArgb(), Pixel(0, 0).ToArgb())
        Assert.Equal(Color.Red.ToArgb(), Pixel(20, 30).ToArgb())
        Assert.Equal(1, Modified)
    End Sub

    <Fact>
    Public Sub ClearSelection_WhitensTheSelectionClampedToTheImage()
        Show(Drawn(100, 80, Color.Red))
        Edit.ClearSelection()
        Edit.SetSelection = True
        Drag(New Point(220, 160), New Point(390, 295))
        Edit.ClearSelection()
        Assert.Equal(Color.Red.ToArgb(), Pixel(69, 49).ToArgb())
        Assert.Equal(Color.White.ToArgb(), Pixel(70, 50).ToArgb())
        Assert.Equal(Color.White.ToArgb(), Pixel(99, 79).ToArgb())
        Assert.Equal(1, Modified)
    End Sub

    <Fact>
    Public Sub AutoCrop_CutsToTheContent()
        For Each Content As Rectangle In {New Rectangle(20, 15, 40, 30), New Rectangle(0, 0, 40, 30)}
            Show(Drawn(100, 80, Color.White, Content, Color.Black))
            Edit.AutoCropImage()
            Assert.Equal(New Size(40, 30), clsImgManager.DisplayedBitmap.Size)
            Assert.Equal(Color.Black.ToArgb(), Pixel(0, 0).ToArgb())
            Assert.Equal(Color.Black.ToArgb(), Pixel(39, 29).ToArgb())
        Next
        ' a blank page has nothing to cut to and stays as it is
        Show(Drawn(100, 80, Color.White))
        Edit.AutoCropImage()
        Assert.Equal(New Size(100, 80), clsImgManager.DisplayedBitmap.Size)
    End Sub

    Private Shared Function FirstDarkRow(ByVal X As Integer) As Integer
        For Y As Integer = 0 To clsImgManager.DisplayedBitmap.Height - 1
            If Pixel(X, Y).GetBrightness() < 0.5 Then Return Y
        Next
        Return -1
    End Function

    <Fact>
    Public Sub Deskew_StraightensSkewedLines()
        Dim Skewed As Bitmap = Drawn(500, 300, Color.White)
        Using g As Graphics = Graphics.FromImage(Skewed), Ink As New Pen(Color.Black, 8)
            For Line As Integer = 0 To 5
                g.DrawLine(Ink, 20, 50 + Line * 35, 480, 50 + Line * 35 + 24)
            Next
        End Using
        Show(Skewed)
        Assert.InRange(FirstDarkRow(400) - FirstDarkRow(100), 13, 18)
        Edit.DeskewImage()
        Assert.InRange(FirstDarkRow(400) - FirstDarkRow(100), -3, 3)
        Assert.Equal(1, Modified)
    End Sub

    <Fact>
    Public Sub Glass_OpensOverTheImageAndCloses()
        Show(Drawn(100, 80, Color.Green))
        Using Canvas As New Bitmap(400, 300), g As Graphics = Graphics.FromImage(Canvas)
            Invoke(Edit, "OnPaint", New PaintEventArgs(g, New Rectangle(0, 0, 400, 300)))
        End Using
        Edit.EnabledGlass = True
        Edit.OpenGlass()
        Dim Glass As Form = Edit.Controls.OfType(Of Form)().Single()
        Assert.True(Glass.Visible)
        Mouse("MouseMove", MouseButtons.None, 200, 150)
        Dim Magnified As Bitmap = CType(Glass.Controls("pic"), PictureBox).Image
        Assert.Equal(Color.Green.ToArgb(), Magnified.GetPixel(Magnified.Width \ 2, Magnified.Height \ 2).ToArgb())
        ' the next move shows a new view and releases the one before
        Mouse("MouseMove", MouseButtons.None, 210, 150)
        Assert.NotSame(Magnified, CType(Glass.Controls("pic"), PictureBox).Image)
        Assert.Throws(Of ArgumentException)(Function() Magnified.Width)
        Edit.CloseGlass()
        Assert.False(Edit.EnabledGlass)
        Assert.True(Glass.IsDisposed)
        Assert.Empty(Edit.Controls)
    End Sub

    Private Shared Function PageSizes(ByVal FileName As String) As Size()
        Dim Pages As New clsImgManager()
        Using Document As New Bitmap(New MemoryStream(File.ReadAllBytes(FileName)))
            Return Enumerable.Range(0, Pages.GetPagesCount(Document)).Select(Function(Page) Pages.GetSpecificPage(Document, Page).Size).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub PageJobs_ChangeTheTiffFile()
        Dim Document As String = CopyOf("pages3.tif", Folder)
        Dim Other As String = CopyOf("pages3.tif", Folder)
        Dim A As New Size(40, 30), B As New Size(50, 20), C As New Size(30, 60)
        Open(Document)
        Edit.AppendPage(Other, 1, 2)
        Edit.ImgEdit_Refresh()
        Assert.Equal(5, Edit.GetPageCount(Document))
        Assert.Equal({A, B, C, B, C}, PageSizes(Document))
        Assert.Equal(5, Edit.Number_Pages)

        Edit.InsertPage(Other, 1, 2, 1)
        Edit.ImgEdit_Refresh()
        Assert.Equal({A, B, C, B, C, B, C}, PageSizes(Document))

        Edit.Page = 1
        Edit.DeletePage(Edit.Page)
        Edit.ImgEdit_Refresh()
        Assert.Equal({A, C, B, C, B, C}, PageSizes(Document))

        ' FreeImage's MovePage(target, source) puts the page at target in front of source.
        Edit.MovePage(2, 4)
        Edit.ImgEdit_Refresh()
        Assert.Equal({A, C, B, B, C, C}, PageSizes(Document))

        Dim Picture As String = Path.Combine(Folder, "picture.png")
        Drawn(5, 5, Color.Red).Save(Picture, Imaging.ImageFormat.Png)
        Assert.Equal(0, Edit.GetPageCount(Picture))
    End Sub

    Private Shared ReadOnly PrintOutput As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

    Private Shared Function PrintedFiles() As String()
        Return If(Directory.Exists(PrintOutput), Directory.GetFiles(PrintOutput, "*.pdf"), New String() {})
    End Function

    ''' <summary>
    ''' Waits for the printer queue's new PDF file and counts its pages.
    ''' </summary>
    Private Shared Function PrintedPages(ByVal Before As String()) As Integer
        For Wait As Integer = 1 To 60
            Dim Pdf As String = PrintedFiles().Except(Before).FirstOrDefault()
            If Pdf IsNot Nothing Then
                Threading.Thread.Sleep(1000)
                Dim Content As String = System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(Pdf))
                Return System.Text.RegularExpressions.Regex.Matches(Content, "/Type\s*/Page[^s]").Count
            End If
            Threading.Thread.Sleep(500)
        Next
        Return 0
    End Function

    <Fact>
    Public Sub Print_SendsEveryPageOrTheShownOneToThePrinter()
        Open(TestData("pages3.tif"))
        Dim Before As String() = PrintedFiles()
        Edit.Print()
        Assert.Equal(3, PrintedPages(Before))
        Edit.NextPage()
        Before = PrintedFiles()
        Edit.PrintSelectedPage()
        Assert.Equal(1, PrintedPages(Before))
    End Sub

    <Fact>
    Public Sub SaveImageAs_WritesTheShownPage()
        Open(TestData("pages3.tif"))
        Edit.NextPage()
        Dim Page As String = Path.Combine(Folder, "page.tif")
        Edit.SaveImageAs(Page, Editor.OutputFormat.TIF, Editor.CompressionEnum.LZW, True)
        Assert.Equal({New Size(50, 20)}, PageSizes(Page))

        Show(Drawn(30, 20, Color.White, New Rectangle(0, 0, 3, 3), Color.Red))
        Dim Formats As Editor.OutputFormat() = {Editor.OutputFormat.BMP, Editor.OutputFormat.PNG, Editor.OutputFormat.TIF}
        Dim Expected As Imaging.ImageFormat() = {Imaging.ImageFormat.Bmp, Imaging.ImageFormat.Png, Imaging.ImageFormat.Tiff}
        For Index As Integer = 0 To Formats.Length - 1
            Dim FileName As String = Path.Combine(Folder, "saved." & Formats(Index).ToString())
            Edit.SaveImageAs(FileName, Formats(Index), Editor.CompressionEnum.LZW)
            Assert.Equal(FileName, Edit.FileName)
            Using Saved As New Bitmap(New MemoryStream(File.ReadAllBytes(FileName)))
                Assert.Equal(Expected(Index), Saved.RawFormat)
                Assert.Equal(Color.Red.ToArgb(), Saved.GetPixel(2, 2).ToArgb())
                Assert.Equal(Color.White.ToArgb(), Saved.GetPixel(3, 3).ToArgb())
            End Using
        Next
    End Sub

End Class
