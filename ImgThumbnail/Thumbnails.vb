Imports Manager
Imports Manager.clsImgManager

''' <summary>
''' A scrolling strip with one thumbnail per page of the document that clsImgManager holds, each
''' with its page number. A click on a thumbnail selects its page.
''' </summary>
Public Class Thumbnails
    Inherits System.Windows.Forms.UserControl

    Private Const ThumbnailSize As Integer = 100
    Private Const Gap As Integer = 8

    Private ReadOnly Manager As New clsImgManager()
    Private ReadOnly Pictures As New List(Of PictureBox)
    Private Selected As Integer = 0

    Public Event SelectedThumbNumber(ByVal Index As Integer)

    ''' <summary>
    ''' The highlighted page; setting it highlights that thumbnail and scrolls to it.
    ''' </summary>
    Public Property SelectedThumbnail() As Integer
        Get
            Return Selected
        End Get
        Set(ByVal Value As Integer)
            Selected = Value
            For Each Picture As PictureBox In Pictures
                Picture.BackColor = If(CInt(Picture.Tag) = Value, SystemColors.Highlight, SystemColors.Control)
            Next
            If Value >= 0 And Value < Pictures.Count Then Me.ScrollControlIntoView(Pictures(Value))
        End Set
    End Property

    ''' <summary>
    ''' Shows one thumbnail per page of clsImgManager.OriginalBitmap, or with False an empty strip.
    ''' </summary>
    Public Sub ShowThumbnails(ByVal Show As Boolean)
        Close()
        If Not Show OrElse OriginalBitmap Is Nothing Then Exit Sub
        Me.SuspendLayout()
        For Page As Integer = 0 To Manager.GetPagesCount(OriginalBitmap) - 1
            Dim Picture As New PictureBox()
            Picture.Tag = Page
            Picture.SizeMode = PictureBoxSizeMode.CenterImage
            Picture.Padding = New Padding(3)
            Picture.Bounds = New Rectangle(Gap, Gap + Page * (ThumbnailSize + 3 * Gap), ThumbnailSize + 6, ThumbnailSize + 6)
            Using PageImage As Bitmap = Manager.GetSpecificPage(OriginalBitmap, Page)
                Picture.Image = Thumbnail(PageImage)
            End Using
            AddHandler Picture.Click, AddressOf Picture_Click
            Dim Number As New Label()
            Number.Text = Page.ToString()
            Number.TextAlign = ContentAlignment.MiddleCenter
            Number.Bounds = New Rectangle(Gap, Picture.Bottom, Picture.Width, 2 * Gap)
            Pictures.Add(Picture)
            Me.Controls.Add(Picture)
            Me.Controls.Add(Number)
        Next
        Me.ResumeLayout()
        SelectedThumbnail = 0
    End Sub

    ''' <summary>
    ''' Builds the whole strip again, after pages were deleted, moved, appended or inserted.
    ''' </summary>
    Public Sub Thumbnail_Refresh()
        ShowThumbnails(True)
    End Sub

    ''' <summary>
    ''' Draws the thumbnail of Page again from the page shown now (clsImgManager.DisplayedBitmap).
    ''' </summary>
    Public Sub Thumbnail_Refresh(ByVal Page As Integer)
        If Page < 0 Or Page >= Pictures.Count Or DisplayedBitmap Is Nothing Then Exit Sub
        Dim Old As Image = Pictures(Page).Image
        Pictures(Page).Image = Thumbnail(DisplayedBitmap)
        Old.Dispose()
    End Sub

    ''' <summary>
    ''' Empties the strip.
    ''' </summary>
    Public Sub Close()
        For Each Item As Control In Me.Controls.Cast(Of Control)().ToArray()
            Me.Controls.Remove(Item)
            If TypeOf Item Is PictureBox Then CType(Item, PictureBox).Image.Dispose()
            Item.Dispose()
        Next
        Pictures.Clear()
        Me.AutoScrollPosition = New Point(0, 0)
    End Sub

    Private Shared Function Thumbnail(ByVal PageImage As Bitmap) As Bitmap
        Dim Scale As Double = Math.Min(ThumbnailSize / PageImage.Width, ThumbnailSize / PageImage.Height)
        Return New Bitmap(PageImage, Math.Max(1, CInt(PageImage.Width * Scale)), Math.Max(1, CInt(PageImage.Height * Scale)))
    End Function

    Private Sub Picture_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        SelectedThumbnail = CInt(CType(sender, PictureBox).Tag)
        RaiseEvent SelectedThumbNumber(Selected)
    End Sub

End Class
