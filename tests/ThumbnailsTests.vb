Imports System.Reflection
Imports Manager
Imports Xunit

Public Class ThumbnailsTests
    Implements IDisposable

    Private ReadOnly Edit As ImgEdit.ImgEdit = CreateImgEdit()
    Private ReadOnly Strip As New ImgThumbnail.Thumbnails With {.AutoScroll = True, .Size = New Size(160, 300)}

    Public Sub Dispose() Implements IDisposable.Dispose
        Strip.Dispose()
        Edit.Close()
        Edit.Dispose()
    End Sub

    Private Sub Open(ByVal FileName As String)
        Edit.FileName = FileName
        Edit.Display()
        ' Thumbnails are built after Display, from the document the editor has just opened.
        Strip.ShowThumbnails(True)
    End Sub

    Private Function Thumbnail(ByVal Page As Integer) As PictureBox
        ' Each PictureBox's Tag holds its zero-based page number. Single throws if no thumbnail or
        ' more than one has that number.
        Return Strip.Controls.OfType(Of PictureBox)().Single(Function(p) CInt(p.Tag) = Page)
    End Function

    <Fact>
    Public Sub ShowThumbnails_ShowsEachPageWithItsNumber()
        Open(TestData("pages3.tif"))
        Assert.Equal(3, Strip.Controls.OfType(Of PictureBox)().Count())
        Assert.Equal({"0", "1", "2"}, Strip.Controls.OfType(Of Label)().Select(Function(l) l.Text))
        ' Page 1 is 50x20, so its thumbnail is scaled by 2. The sizes checked in these tests fit
        ' the longer side being scaled to 100 pixels.
        Assert.Equal(New Size(100, 40), Thumbnail(1).Image.Size)

        Dim Folder As String = NewFolder()
        Dim Picture As String = IO.Path.Combine(Folder, "one.png")
        Drawn(20, 10, Color.Red).Save(Picture, Imaging.ImageFormat.Png)
        Open(Picture)
        ' Opening a second file replaces the previous thumbnails instead of adding to them.
        Assert.Equal(1, Strip.Controls.OfType(Of PictureBox)().Count())

        Strip.Close()
        ' Close removes the labels as well as the pictures.
        Assert.Empty(Strip.Controls)
    End Sub

    <Fact>
    Public Sub ClickingAThumbnail_SelectsItsPage()
        Open(TestData("pages3.tif"))
        Dim Clicked As Integer = -1
        AddHandler Strip.SelectedThumbNumber, Sub(Index) Clicked = Index
        ' OnClick is protected, so it is invoked through reflection to raise the click without
        ' showing a window.
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Thumbnail(2), {EventArgs.Empty})
        Assert.Equal(2, Clicked)
        Assert.Equal(2, Strip.SelectedThumbnail)
        Assert.Equal(SystemColors.Highlight, Thumbnail(2).BackColor)
        ' Only the clicked thumbnail takes the highlight colour.
        Assert.NotEqual(SystemColors.Highlight, Thumbnail(0).BackColor)
    End Sub

    <Fact>
    Public Sub ThumbnailRefresh_ShowsTheEditedPage()
        Open(TestData("pages3.tif"))
        ' The strip refreshes only because the test wires ImageModified to Thumbnail_Refresh,
        ' passing the modified page number.
        AddHandler Edit.ImageModified, Sub(Page) Strip.Thumbnail_Refresh(Page)
        Edit.NextPage()
        ' Rotating page 1 a quarter turn swaps its thumbnail from 100x40 to 40x100, while page 0
        ' keeps its 100x75.
        Edit.RotateRight()
        Assert.Equal(New Size(40, 100), Thumbnail(1).Image.Size)
        Assert.Equal(New Size(100, 75), Thumbnail(0).Image.Size)
    End Sub

End Class
