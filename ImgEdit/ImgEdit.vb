Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports FreeImageAPI
Imports Manager
Imports Manager.clsImgManager

<LicenseProvider(GetType(ImgEdit.ImgEditLicense))> _
Partial Public Class ImgEdit

#Region " Class Members "

#Region " Variables "

    ''' <summary>
    ''' Snapshot of DisplayedBitmap drawn at its on-screen size (Pwidth by Pheight) by OpenGlass.
    ''' RepaintCroppedPicture copies from it, so glass coordinates are screen pixels of the scaled
    ''' picture, not image pixels.
    ''' </summary>
    Private tmpBitmap As Bitmap
    ''' <summary>
    ''' Size of the glass picture box, read again on every RepaintCroppedPicture, so a resized glass
    ''' gets a bitmap of matching size.
    ''' </summary>
    Private tmpImgWidth As Integer = 0
    Private tmpImgHeight As Integer = 0
    ''' <summary>
    ''' Extra offset added to both glass source coordinates. frame_ZoomChanged sets it to ten times
    ''' the glass zoom, except that a zoom of 1 gives 0.
    ''' </summary>
    Private tempZoom As Integer = 0
    ''' <summary>
    ''' Last pointer position in client coordinates. MouseMove updates it before any other check so
    ''' that the glass can follow the pointer.
    ''' </summary>
    Private MouseX As Integer = 0
    Private MouseY As Integer = 0
    ''' <summary>
    ''' Scaled image size and its top-left corner, recomputed on each paint. OpenGlass and
    ''' RepaintCroppedPicture read them, so the glass depends on the control having painted the
    ''' current image at the current zoom.
    ''' </summary>
    Private Pwidth As Integer = 0
    Private Pheight As Integer = 0
    Private Px As Integer = 0
    Private Py As Integer = 0
    ''' <summary>
    ''' Client rectangle captured at the last paint.
    ''' </summary>
    Private rc As Rectangle


    ''' <summary>
    ''' Path read by Display and by the FreeImage page methods, which all give up when it is empty.
    ''' Assigning it loads nothing.
    ''' </summary>
    Private ImageFileName As String = ""
    ''' <summary>
    ''' Screen pixels per image pixel, used for painting, hit testing and the scroll area. MoreZoom
    ''' and LessZoom keep it between 0.05 and 10, while FitTo sets whatever ratio the client area
    ''' gives.
    ''' </summary>
    Private Zoom As Single = 0.5F
    ''' <summary>
    ''' MIME type reported by the manager for the loaded image.
    ''' </summary>
    Private CurrentFormat As String = ""
    ''' <summary>
    ''' Set at load by the manager. When True, edits are also recorded per page in arrManagment and
    ''' page navigation works.
    ''' </summary>
    Private IsMultipage As Boolean = False
    ''' <summary>
    ''' Page count from the manager. It stays 0 for a single-page image, which keeps the page table
    ''' empty.
    ''' </summary>
    Private N_Pages As Integer = 0
    ''' <summary>
    ''' Zero-based index of the shown page; every ImageModified event reports it.
    ''' </summary>
    Private SelectedPage As Integer = 0
    ''' <summary>
    ''' Last fit mode as its ImageFit number. Page changes and reloads reapply it through FitTo.
    ''' </summary>
    Private ImgFit As Integer = 0
    Private IsDisplay As Boolean = False
    ''' <summary>
    ''' CropImage acts only when this and HasSelection are both True. Nearly every operation resets
    ''' both, so a selection lasts only until the next edit, zoom, fit or page change.
    ''' </summary>
    Private IsCropping As Boolean = False
    Private HasSelection As Boolean = False
    ''' <summary>
    ''' Finished selection in image pixel coordinates with inclusive size, set on mouse-up.
    ''' CropImage and ClearSelection read it.
    ''' </summary>
    Private Selection_Rectangle As Rectangle
    ''' <summary>
    ''' Only a flag: OpenGlass must still be called to show the glass, and CloseGlass sets this back
    ''' to False.
    ''' </summary>
    Private IsGlassEnabled As Boolean = False
    Private ScrollX As Integer = 0
    Private ScrollY As Integer = 0
    Private startX As Integer = 0
    Private StartY As Integer = 0
    ''' <summary>
    ''' Enables rubber-band selection with the left mouse button.
    ''' </summary>
    Private IsSelection As Boolean = False

    ''' <summary>
    ''' True between a left-button press in selection mode and its release. start and ends hold
    ''' image pixels; startW and endW hold the matching screen points used for the reversible frame.
    ''' </summary>
    Private Dragging As Boolean = False
    Private start As Point
    Private ends As Point
    Private startW As Point
    Private endW As Point

#End Region

#Region " Objects "

    ''' <summary>
    ''' Reports format and page structure, extracts pages and saves files. Its SaveMultipageProgress
    ''' event is relayed unchanged.
    ''' </summary>
    Private WithEvents Manager As New clsImgManager()
    ''' <summary>
    ''' Glass window hosted as a child control. Moving it or changing its zoom repaints its picture.
    ''' </summary>
    Private WithEvents frame As frmGlass
    ''' <summary>
    ''' Result of LicenseManager.Validate in the constructor.
    ''' </summary>
    Private _License As License = Nothing
    ''' <summary>
    ''' Pixel filters used by the Filter_ methods. Each call works in place on a 24bpp copy and
    ''' returns False on failure.
    ''' </summary>
    Private Filters As New BitmapFilters.BitmapFilter()

#End Region

#Region " Declarations "

    ''' <summary>
    ''' Event data for pointer and selection events. MouseImagePosition fills only the location;
    ''' SelectionChanged fills both location and size, in image pixels.
    ''' </summary>
    Friend Class SelectionEventArgs
        Inherits EventArgs

        Private location As Point
        Private size As Size

        ''' <summary>
        ''' Size stays empty for pointer position events.
        ''' </summary>
        Friend Sub New(ByVal location As Point)
            Me.location = location
        End Sub

        Friend Sub New(ByVal location As Point, ByVal size As Size)
            Me.location = location
            Me.size = size
        End Sub

        Friend ReadOnly Property _Location() As Point
            Get
                Return location
            End Get
        End Property

        Friend ReadOnly Property _Size() As Size
            Get
                Return size
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Signature shared by MouseImagePosition and SelectionChanged.
    ''' </summary>
    Friend Delegate Sub SelectionEventHandler(ByVal sender As Object, ByVal e As SelectionEventArgs)

#End Region

#End Region

#Region "Enums"

    ''' <summary>
    ''' These numbers are the values stored in ImgFit, so FitTo and the Fit property must keep them
    ''' in step.
    ''' </summary>
    Public Enum ImageFit
        BestFit = 0
        FitToWidth = 1
        OriginalSize = 2
    End Enum

    Public Enum Border
        None = 0
        FixedSingle = 1
    End Enum

    ''' <summary>
    ''' Passed unchanged to clsImgManager.SaveImageFile together with the compression choice.
    ''' </summary>
    Public Enum OutputFormat
        BMP = 0
        TIF = 1
        JPG = 2
        GIF = 3
        PNG = 4
    End Enum

    ''' <summary>
    ''' Passed with OutputFormat to SaveImageFile. This control makes no check of whether the format
    ''' and compression go together.
    ''' </summary>
    Public Enum CompressionEnum
        None = 0
        CCITT3 = 1
        CCITT4 = 2
        LZW = 3
        RLE = 4
        JPG = 5
    End Enum

#End Region

#Region " Class Events "

    ''' <summary>
    ''' Raised on each mouse move outside a drag. It carries the image pixel under the pointer, or
    ''' (-1, -1) when the pointer is outside the drawn image.
    ''' </summary>
    Friend Event MouseImagePosition As SelectionEventHandler
    ''' <summary>
    ''' Raised on each mouse move during a drag, carrying the normalized selection so far.
    ''' </summary>
    Friend Event SelectionChanged As SelectionEventHandler
    Public Event SaveMultipageProgress(ByVal Value As Integer)
    ''' <summary>
    ''' Raised after edits that change pixels or orientation, and after a full save, with the
    ''' current page index.
    ''' </summary>
    Public Event ImageModified(ByVal Page As Integer)

#End Region

#Region " Control Events "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' LicenseManager.Validate asks ImgEditLicense, which is named in the class attribute, for
        ' a license. If that throws LicenseException the constructor fails, so an unlicensed
        ' control is never created.
        _License = LicenseManager.Validate(Me.GetType(), Me)
        ' MouseUp is attached here because its handler carries no Handles clause, unlike MouseDown
        ' and MouseMove.
        AddHandler Me.MouseUp, AddressOf ctrlImgEdit_MouseUp
    End Sub

    ''' <summary>
    ''' Forwards the manager's progress value to this control's subscribers.
    ''' </summary>
    Private Sub Manager_SaveMultipageProgress(ByVal Value As Integer) Handles Manager.SaveMultipageProgress
        RaiseEvent SaveMultipageProgress(Value)
    End Sub
   
    ''' <summary>
    ''' Turns on double-buffered user painting and repaint on resize, so OnPaint alone draws the
    ''' control and resizing re-centres the image. AutoScroll lets the AutoScrollMinSize set by
    ''' UpdateZoom produce scrollbars.
    ''' </summary>
    Private Sub ctrlImgEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.AutoScroll = True

        ' Only matters when an image was set before the control loaded. UpdateSize then gives the
        ' control the image's unscaled size.
        If Not (DisplayedBitmap Is Nothing) Then UpdateSize()

    End Sub

    ''' <summary>
    ''' Draws the scaled image centred on any axis where it fits, and anchored to the scroll
    ''' position where it does not. MouseMove and GetImageAndScreenPoints repeat this layout, so a
    ''' change here must be made in all three.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        If Not (DisplayedBitmap Is Nothing) Then

            Dim g As Graphics = e.Graphics
            rc = Me.ClientRectangle

            Dim p As Pen = New Pen(Color.FromArgb(0, 0, 0))

            Pwidth = CInt(DisplayedBitmap.Width * Zoom)
            Pheight = CInt(DisplayedBitmap.Height * Zoom)
            ' Each axis is handled on its own. A client 800 wide and an image 1000 wide at Zoom
            ' 0.5 give Pwidth 500 and Px = (800-500)/2 = 150. At Zoom 1, Pwidth 1000 exceeds 800,
            ' so Px takes AutoScrollPosition.X, which is zero or negative.
            Px = CType(IIf(rc.Width < Pwidth, AutoScrollPosition.X, (rc.Width - Pwidth) / 2), Integer)
            Py = CType(IIf(rc.Height < Pheight, AutoScrollPosition.Y, (rc.Height - Pheight) / 2), Integer)
            ' One-pixel black border just outside the image area.
            g.DrawRectangle(p, Px - 1, Py - 1, Pwidth + 1, Pheight + 1)

            ' Bicubic filtering is applied on every paint whenever the image is scaled.
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.DrawImage(DisplayedBitmap, Px, Py, Pwidth, Pheight)

            p.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' The right button resets the view. The left button starts a drag only in selection mode and
    ''' only while no finished selection is pending, so a second selection needs a right click, or
    ''' any operation that clears HasSelection, first.
    ''' </summary>
    Private Sub ctrlImgEdit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        ' While the glass is open, clicks on the control do nothing.
        If IsGlassEnabled Then Exit Sub

        If Not (DisplayedBitmap Is Nothing) Then

            If e.Button = Windows.Forms.MouseButtons.Right Then
                If Not (Dragging) Then
                    IsSelection = False
                    Me.Cursor = Cursors.Default

                    ' Best fit is applied whatever Fit mode is stored, and FitTo also closes the
                    ' glass.
                    Me.FitTo(ImageFit.BestFit, True)
                    HasSelection = False
                    IsCropping = False
                End If
                Exit Sub
            End If

            If HasSelection Then
                Exit Sub
            End If
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If Me.IsSelection Then
                    Me.Cursor = Cursors.Cross
                    Me.Dragging = True
                    ' Capture keeps mouse messages coming to the control when the pointer leaves
                    ' it, so the release still ends the drag.
                    Me.Capture = True
                    ' The press point is clamped into the image, so a drag begun in the margin
                    ' starts at the nearest edge pixel.
                    Me.GetImageAndScreenPoints(New Point(e.X, e.Y), start, startW)
                    ' The frame starts as a single pixel. Drawing it now is what the first erase
                    ' in MouseMove will undo.
                    Me.ends = start
                    Me.endW = startW
                    Dim g As Graphics = Me.CreateGraphics()
                    Me.DrawSelectionFrame(g)
                    g.Dispose()
                End If
            End If

        End If

    End Sub

    Private Sub ctrlImgEdit_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        MouseX = e.X
        MouseY = e.Y

        ' In glass mode the pointer only steers the glass; no position or selection events are
        ' raised.
        If IsGlassEnabled Then
            RepaintCroppedPicture()
            Exit Sub
        End If

        If Not (DisplayedBitmap Is Nothing) Then
            If Me.Dragging Then
                ' (detect and) erase the previous frame
                Dim g As Graphics = Me.CreateGraphics
                Me.DrawSelectionFrame(g)

                ' draw the new frame and release resources
                Me.GetImageAndScreenPoints(New Point(e.X, e.Y), ends, endW)
                Me.DrawSelectionFrame(g)
                g.Dispose()

                ' raise the SelectionChange event
                Dim pt1 As Point = start
                Dim pt2 As Point = ends
                ' Works on copies, so start keeps the drag's anchor and ends its current corner.
                ' Example: start (10,20) and ends (4,25) become (4,20) and (10,25), and the size
                ' is 7 by 6 because both corners are inclusive.
                Me.NormalizePoints(pt1, pt2)

                RaiseEvent SelectionChanged(Me, New SelectionEventArgs(pt1, New Size(pt2.X - pt1.X + 1, pt2.Y - pt1.Y + 1)))

            Else
                ' Same layout rule as OnPaint, recomputed here rather than read from Px and Py.
                Dim r As Rectangle = Me.ClientRectangle
                Dim w As Integer = CInt(DisplayedBitmap.Width * Zoom)
                Dim h As Integer = CInt(DisplayedBitmap.Height * Zoom)

                Dim X As Integer = CType(IIf(r.Width < w, AutoScrollPosition.X, (r.Width - w) / 2), Integer)
                Dim Y As Integer = CType(IIf(r.Height < h, AutoScrollPosition.Y, (r.Height - h) / 2), Integer)

                If e.X >= X AndAlso e.Y >= Y AndAlso e.X < X + w AndAlso e.Y < Y + h Then
                    ' Converts with CInt, which rounds, whereas GetImageAndScreenPoints floors. At
                    ' Zoom 2, a pointer 3 screen pixels into the image reports CInt(1.5) = 2 here,
                    ' while floor gives 1 there.
                    RaiseEvent MouseImagePosition(Me, New SelectionEventArgs(New Point(CInt((e.X - X) / Zoom), CInt((e.Y - Y) / Zoom))))
                Else
                    RaiseEvent MouseImagePosition(Me, New SelectionEventArgs(New Point(-1, -1)))
                End If

            End If
        End If

    End Sub

    Private Sub ctrlImgEdit_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Releases that did not start a drag are ignored.
        If Not Me.Dragging Then Exit Sub

        ' erase the last frame and end the drag
        Dim g As Graphics = Me.CreateGraphics
        ' Final erase: drawing the frame once more at the same spot removes it from the screen.
        Me.DrawSelectionFrame(g)
        g.Dispose()
        Me.Dragging = False
        Me.Capture = False

        ' start and ends themselves are normalized here. That is why CropImage's size, taken from
        ' ends minus start, equals Selection_Rectangle's size.
        Me.NormalizePoints(start, ends)
        ' Inclusive on both corners: dragging from pixel 4 to pixel 10 gives a width of 7.
        Selection_Rectangle = New Rectangle(start.X, start.Y, ends.X - start.X + 1, ends.Y - start.Y + 1)
        HasSelection = True

    End Sub

    ''' <summary>
    ''' The glass source region depends on the last pointer position, not on where the glass sits,
    ''' so moving the glass just redraws the same region.
    ''' </summary>
    Private Sub frame_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles frame.Move
        RepaintCroppedPicture()
    End Sub

    ''' <summary>
    ''' The implicit conversion rounds zoomValue * 10 to an Integer. A glass zoom of 2 shifts the
    ''' source region 20 pixels right and down, and a zoom of 1 maps to 0, so the default adds no
    ''' shift.
    ''' </summary>
    Private Sub frame_ZoomChanged(ByVal zoomValue As Double) Handles frame.ZoomChanged
        tempZoom = zoomValue * 10
        If tempZoom = 10 Then tempZoom = 0
        RepaintCroppedPicture()
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Setting only stores the path; Display or View = True loads it.
    ''' </summary>
    <Description("Set the image path"), Category("ImgEdit")> _
    Public Property FileName() As String
        Get
            Return ImageFileName
        End Get
        Set(ByVal Value As String)
            ImageFileName = Value
        End Set
    End Property

    ''' <summary>
    ''' Also shows a cross cursor while selection is enabled.
    ''' </summary>
    <Description("Enable image selection"), Category("ImgEdit")> _
    Public Property SetSelection() As Boolean
        Get
            Return Me.IsSelection
        End Get
        Set(ByVal Value As Boolean)
            Me.IsSelection = Value
            If Value Then
                Me.Cursor = Cursors.Cross
            Else
                Me.Cursor = Cursors.Default
            End If

        End Set
    End Property

    ''' <summary>
    ''' Stores the index before showing it. DisplaySelectedPage ignores indexes outside 0 to
    ''' N_Pages-1, and single-page images, leaving the shown bitmap as it was.
    ''' </summary>
    <Description("Set the image page"), Category("ImgEdit")> _
    Public Property Page() As Integer
        Get
            Return SelectedPage
        End Get
        Set(ByVal Value As Integer)
            SelectedPage = Value
            DisplaySelectedPage(Value)
        End Set
    End Property

    ''' <summary>
    ''' Stores the mode and repaints, but Zoom is not recomputed until the next FitTo, page change
    ''' or reload.
    ''' </summary>
    <Description("Set the image size"), Category("ImgEdit")> _
    Public Property Fit() As ImageFit
        Get
            Return ImgFit
        End Get
        Set(ByVal Value As ImageFit)
            ImgFit = Value
            If Not (DisplayedBitmap Is Nothing) Then
                UpdateNewImage()
            End If
        End Set
    End Property

    ''' <summary>
    ''' True reloads from FileName and applies the stored fit. False drops the displayed bitmap so
    ''' the next paint draws nothing, while OriginalBitmap stays loaded.
    ''' </summary>
    <Description("Display the image"), Category("ImgEdit")> _
    Public Property View() As Boolean
        Get
            Return IsDisplay
        End Get
        Set(ByVal Value As Boolean)
            IsDisplay = Value
            If Value Then
                Display()
                Me.FitTo(ImgFit, True)
            Else
                DisplayedBitmap = Nothing
                UpdateNewImage()
            End If

        End Set
    End Property

    <Description("Image page number"), Category("ImgEdit")> _
    Public ReadOnly Property Number_Pages() As Integer
        Get
            Return N_Pages
        End Get
    End Property

    <Description("Selected image page"), Category("ImgEdit")> _
    Public ReadOnly Property Selected_Page() As Integer
        Get
            Return SelectedPage
        End Get
    End Property

    ''' <summary>
    ''' Arms CropImage; it has no effect until a finished selection exists.
    ''' </summary>
    <Description("Crop image selection"), Category("ImgEdit")> _
    Public WriteOnly Property SetCropSelection() As Boolean
        Set(ByVal Value As Boolean)
            IsCropping = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting True does not show the glass; OpenGlass does. CloseGlass, which most operations call
    ''' first, clears it again.
    ''' </summary>
    <Description("Enable or disable the glass"), Category("ImgEdit")> _
    Public Property EnabledGlass() As Boolean
        Get
            Return IsGlassEnabled
        End Get
        Set(ByVal Value As Boolean)
            IsGlassEnabled = Value
        End Set
    End Property

#End Region

#Region " Methods "

#Region " Zoom "

    ''' <summary>
    ''' The scroll area equals the scaled image size, so scrollbars appear exactly when the scaled
    ''' image is larger than the client area.
    ''' </summary>
    Private Sub UpdateZoom()
        If Not (DisplayedBitmap Is Nothing) Then
            Me.AutoScrollMinSize = New Size(CInt(DisplayedBitmap.Width * Zoom), CInt(DisplayedBitmap.Height * Zoom))
            Me.Invalidate()
        End If
    End Sub

#End Region

#Region " Display Image "

    ''' <summary>
    ''' The control takes the unscaled pixel size while the scroll area uses the zoomed size. A
    ''' 1200x900 image at Zoom 0.5 makes the control 1200x900 with a 600x450 scroll area.
    ''' </summary>
    Private Sub UpdateSize()
        If Not (DisplayedBitmap Is Nothing) Then
            Me.Width = DisplayedBitmap.Width
            Me.Height = DisplayedBitmap.Height
            Me.AutoScrollMinSize = New System.Drawing.Size(CInt(DisplayedBitmap.Width * Zoom), CInt(DisplayedBitmap.Height * Zoom))
        End If
    End Sub

    ''' <summary>
    ''' Only invalidates. Zoom and scroll area keep their values, so an image whose size changed
    ''' keeps the old zoom until FitTo runs.
    ''' </summary>
    Private Sub UpdateNewImage()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Reloads everything from ImageFileName. Both bitmaps are disposed and the selection, glass
    ''' and page count are reset before the file check, so a missing file leaves the control empty
    ''' rather than showing the previous image.
    ''' </summary>
    Public Sub Display()

        If Not (OriginalBitmap Is Nothing) Then
            OriginalBitmap.Dispose()
            OriginalBitmap = Nothing
        End If
        If Not (DisplayedBitmap Is Nothing) Then
            DisplayedBitmap.Dispose()
            DisplayedBitmap = Nothing
        End If

        HasSelection = False
        IsCropping = False

        CloseGlass()

        N_Pages = 0

        If System.IO.File.Exists(ImageFileName) = False Then
            Exit Sub
        End If
        Dim ImageFile As System.IO.FileInfo = New System.IO.FileInfo(ImageFileName)
        If ImageFile.Exists = False Then
            Exit Sub
        End If
        ' The file is read fully into memory and closed before decoding, so no Bitmap holds the
        ' file open. Shared read lets other readers open it meanwhile.
        Dim fs As System.IO.FileStream = New System.IO.FileStream(ImageFileName, System.IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        ' Convert.ToInt32 throws OverflowException for files of 2 GB or more.
        Dim Array_Size As Integer = Convert.ToInt32(fs.Length)

        ' VB array bounds are inclusive, so the buffer has one byte more than the file; a trailing
        ' zero follows the image data.
        Dim ImageBuffer(Array_Size) As Byte
        With fs
            .Read(ImageBuffer, 0, Array_Size)
        End With

        fs.Close()
        fs.Dispose()
        fs = Nothing

        Dim mem As System.IO.MemoryStream = New System.IO.MemoryStream(ImageBuffer)
        Dim TMP As New System.Drawing.Bitmap(mem)
        ' The clone becomes OriginalBitmap, and the bitmap decoded from the stream is disposed
        ' right away.
        OriginalBitmap = TMP.Clone
        TMP.Dispose()
        TMP = Nothing

        mem.Flush()

        ' Format and page structure come from the manager before any page is chosen.
        CurrentFormat = Me.Manager.GetMimeType(OriginalBitmap)
        IsMultipage = Me.Manager.IsMultipage(OriginalBitmap)

        SelectedPage = 0

        If IsMultipage Then
            N_Pages = Me.Manager.GetPagesCount(OriginalBitmap)
            ' Page 0 is extracted as a separate bitmap. OriginalBitmap keeps all pages for later
            ' navigation.
            DisplayedBitmap = Me.Manager.GetSpecificPage(OriginalBitmap, SelectedPage)
        Else
            ' A single-page image is shown from its own clone, so edits to DisplayedBitmap leave
            ' OriginalBitmap untouched until SaveImageAs copies them over.
            DisplayedBitmap = OriginalBitmap.Clone
        End If

        ' Resets the per-page edit table to N_Pages empty slots, dropping edits made to the
        ' previous image.
        CreateDataset()

        'force garbage collection for objects not in use
        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Loads from a bitmap in memory with the same resets as the file overload. ImageFileName is
    ''' left as it was, so the page methods and ImgEdit_Refresh still work on that file.
    ''' </summary>
    Public Sub Display(ByVal Image As Bitmap)

        If Not (OriginalBitmap Is Nothing) Then
            OriginalBitmap.Dispose()
            OriginalBitmap = Nothing
        End If
        If Not (DisplayedBitmap Is Nothing) Then
            DisplayedBitmap.Dispose()
            DisplayedBitmap = Nothing
        End If

        HasSelection = False
        IsCropping = False

        CloseGlass()

        N_Pages = 0

        ' Passing Nothing leaves the control empty: both bitmaps are gone and N_Pages is 0.
        If Not (Image Is Nothing) Then

            ' New Bitmap copies the pixels, so the caller may dispose its own bitmap afterwards.
            OriginalBitmap = New Bitmap(Image)

            CurrentFormat = Me.Manager.GetMimeType(OriginalBitmap)
            IsMultipage = Me.Manager.IsMultipage(OriginalBitmap)

            SelectedPage = 0

            If IsMultipage Then

                N_Pages = Me.Manager.GetPagesCount(OriginalBitmap)
                DisplayedBitmap = Me.Manager.GetSpecificPage(OriginalBitmap, SelectedPage)

            Else

                DisplayedBitmap = OriginalBitmap.Clone

            End If

            CreateDataset()

        End If

    End Sub

    ''' <summary>
    ''' Discards unsaved in-memory edits by reloading the file, then reapplies the stored fit mode.
    ''' </summary>
    Public Sub ImgEdit_Refresh()
        HasSelection = False
        IsCropping = False
        CloseGlass()
        Me.Display()
        Me.FitTo(ImgFit, True)
    End Sub

    ''' <summary>
    ''' Each step multiplies Zoom by 1.5: 0.5, 0.75, 1.125 and so on. A step that would pass 10 is
    ''' refused and Zoom stays as it was.
    ''' </summary>
    Public Sub MoreZoom()
        HasSelection = False
        IsCropping = False
        CloseGlass()
        Dim TmpZoom As Single = Zoom * 1.5F
        If TmpZoom <= 10 Then
            Zoom = TmpZoom
            UpdateZoom()
        End If
    End Sub

    ''' <summary>
    ''' Divides by 1.5 and refuses any step that would go below 0.05. Starting from 0.5, the lowest
    ''' reachable value is about 0.0658, because one more step would give about 0.0439.
    ''' </summary>
    Public Sub LessZoom()
        HasSelection = False
        IsCropping = False
        CloseGlass()
        Dim TmpZoom As Single = Zoom / 1.5F
        If TmpZoom >= 0.05 Then
            Zoom = TmpZoom
            UpdateZoom()
        End If
    End Sub

    ''' <summary>
    ''' Sets Zoom for the chosen mode and records the mode in ImgFit. With Repaint False only Zoom
    ''' changes; the scroll area and the screen keep their old state until UpdateZoom runs.
    ''' </summary>
    Public Sub FitTo(ByVal [Option] As ImageFit, ByVal Repaint As Boolean)
        HasSelection = False
        IsCropping = False
        CloseGlass()
        If Not (DisplayedBitmap Is Nothing) Then
            If [Option] = ImageFit.BestFit Then
                ImgFit = 0
                Dim ImageRect As Rectangle = Me.ClientRectangle
                ' Enlarge by clientRectangle to avoid the chance for *small* scrollbar
                If Me.VScroll Then
                    ImageRect.Width += 16
                End If
                If Me.HScroll Then
                    ImageRect.Height += 16
                End If
                ' The smaller ratio wins, each with a 10-pixel margin. A 2000x1000 image in an
                ' 800x600 area gives 800/2010 ≈ 0.398 against 600/1010 ≈ 0.594, so Zoom becomes
                ' 0.398.
                Zoom = Math.Min(CSng(ImageRect.Width) / CSng((DisplayedBitmap.Width + 10)), CSng(ImageRect.Height) / CSng((DisplayedBitmap.Height + 10)))
                If Repaint Then UpdateZoom()
            End If
            If [Option] = ImageFit.FitToWidth Then
                ImgFit = 1
                Dim ImageRect As Rectangle = Me.ClientRectangle
                ' Enlarge by clientRectangle to avoid the chance for *small* scrollbar
                If Me.VScroll Then
                    ImageRect.Width += 16
                End If
                If Me.HScroll Then
                    ImageRect.Height += 16
                End If
                ' Width only, with a 50-pixel margin: an 800-wide area and a 750-wide image give
                ' 800/800 = 1.0. A taller image then scrolls vertically.
                Zoom = CSng(ImageRect.Width) / CSng(DisplayedBitmap.Width + 50)
                If Repaint Then UpdateZoom()
            End If

            If [Option] = ImageFit.OriginalSize Then
                ImgFit = 2
                ' One screen pixel per image pixel.
                Zoom = 1.0F
                If Repaint Then UpdateZoom()
            End If

        End If
    End Sub

#End Region

#Region " Rotate "

    ''' <summary>
    ''' Rotates DisplayedBitmap in place by 90 degrees clockwise. For a multipage image a copy goes
    ''' into the page table so the edit survives page changes; a single-page edit lives only in
    ''' DisplayedBitmap until saved.
    ''' </summary>
    Public Sub RotateRight()

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If Not (DisplayedBitmap Is Nothing) Then
            If IsMultipage Then
                DisplayedBitmap.RotateFlip(RotateFlipType.Rotate90FlipNone)
                UpdateTable(SelectedPage, DisplayedBitmap)
                UpdateNewImage()
            Else
                DisplayedBitmap.RotateFlip(RotateFlipType.Rotate90FlipNone)
                UpdateNewImage()
            End If
            RaiseEvent ImageModified(SelectedPage)
        End If

    End Sub

    Public Sub RotateLeft()

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If Not (DisplayedBitmap Is Nothing) Then
            If IsMultipage Then
                ' 180 degrees and then 90 degrees clockwise make 270, which is a quarter turn
                ' counter-clockwise.
                DisplayedBitmap.RotateFlip(RotateFlipType.Rotate180FlipNone)
                DisplayedBitmap.RotateFlip(RotateFlipType.Rotate90FlipNone)
                UpdateTable(SelectedPage, DisplayedBitmap)
                UpdateNewImage()
            Else
                DisplayedBitmap.RotateFlip(RotateFlipType.Rotate180FlipNone)
                DisplayedBitmap.RotateFlip(RotateFlipType.Rotate90FlipNone)
                UpdateNewImage()
            End If
            RaiseEvent ImageModified(SelectedPage)
        End If
    End Sub

    ''' <summary>
    ''' Rotate180FlipNone is a half turn, so the page ends up upside down with left and right
    ''' swapped.
    ''' </summary>
    Public Sub Flip()
        HasSelection = False
        IsCropping = False
        CloseGlass()
        If Not (DisplayedBitmap Is Nothing) Then
            If IsMultipage Then
                DisplayedBitmap.RotateFlip(RotateFlipType.Rotate180FlipNone)
                UpdateTable(SelectedPage, DisplayedBitmap)
                UpdateNewImage()
            Else
                DisplayedBitmap.RotateFlip(RotateFlipType.Rotate180FlipNone)
                UpdateNewImage()
            End If
            RaiseEvent ImageModified(SelectedPage)
        End If
    End Sub

    ''' <summary>
    ''' Reverses left and right only.
    ''' </summary>
    Public Sub Mirror()
        HasSelection = False
        IsCropping = False
        CloseGlass()
        If Not (DisplayedBitmap Is Nothing) Then
            If IsMultipage Then
                DisplayedBitmap.RotateFlip(RotateFlipType.RotateNoneFlipX)
                UpdateTable(SelectedPage, DisplayedBitmap)
                UpdateNewImage()
            Else
                DisplayedBitmap.RotateFlip(RotateFlipType.RotateNoneFlipX)
                UpdateNewImage()
            End If
            RaiseEvent ImageModified(SelectedPage)
        End If
    End Sub

#End Region

#Region " Pages Navigation "

    ''' <summary>
    ''' Moves forward one page. On the last page, on a single-page image or with nothing shown, it
    ''' does nothing. An edited page comes from the page table and an untouched one from
    ''' OriginalBitmap; the fit is then reapplied because page sizes may differ.
    ''' </summary>
    Public Sub NextPage()
        HasSelection = False
        IsCropping = False
        CloseGlass()
        If Not (DisplayedBitmap Is Nothing) Then
            If IsMultipage = True Then
                If SelectedPage < N_Pages - 1 Then
                    SelectedPage = SelectedPage + 1
                    Dim Flag As Integer = -1
                    ' VerifyImage returns -1 for an unedited page and the page index otherwise;
                    ' GetUpdatedImage then takes that index.
                    Flag = VerifyImage(SelectedPage)
                    If Flag = -1 Then
                        DisplayedBitmap.Dispose()
                        DisplayedBitmap = Me.Manager.GetSpecificPage(OriginalBitmap, SelectedPage)
                        FitTo(ImgFit, True)
                    Else
                        DisplayedBitmap.Dispose()
                        DisplayedBitmap = GetUpdatedImage(Flag)
                        FitTo(ImgFit, True)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as NextPage in the other direction, stopping at page 0.
    ''' </summary>
    Public Sub PreviousPage()
        HasSelection = False
        IsCropping = False
        CloseGlass()
        If Not (DisplayedBitmap Is Nothing) Then
            If IsMultipage = True Then
                If SelectedPage > 0 Then
                    SelectedPage = SelectedPage - 1
                    Dim Flag As Integer = -1
                    Flag = VerifyImage(SelectedPage)
                    If Flag = -1 Then
                        DisplayedBitmap.Dispose()
                        DisplayedBitmap = Me.Manager.GetSpecificPage(OriginalBitmap, SelectedPage)
                        FitTo(ImgFit, True)
                    Else
                        DisplayedBitmap.Dispose()
                        DisplayedBitmap = GetUpdatedImage(Flag)
                        FitTo(ImgFit, True)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Used by the Page property; runs the same load-and-fit as NextPage for any index.
    ''' </summary>
    Private Sub DisplaySelectedPage(ByVal Page As Integer)
        HasSelection = False
        IsCropping = False
        CloseGlass()
        If Not (DisplayedBitmap Is Nothing) Then
            ' The range test reads SelectedPage, which the Page setter has just set to the same
            ' value as Page.
            If ((IsMultipage = True) AndAlso ((SelectedPage >= 0) And (SelectedPage <= N_Pages - 1))) Then
                Dim Flag As Integer = -1
                Flag = VerifyImage(Page)
                If Flag = -1 Then
                    DisplayedBitmap.Dispose()
                    DisplayedBitmap = Me.Manager.GetSpecificPage(OriginalBitmap, Page)
                    FitTo(ImgFit, True)
                Else
                    DisplayedBitmap.Dispose()
                    DisplayedBitmap = GetUpdatedImage(Flag)
                    FitTo(ImgFit, True)
                End If
            End If
        End If
    End Sub

#End Region

#Region " Glass "

    ''' <summary>
    ''' Needs EnabledGlass True and a shown image. The snapshot uses Pwidth and Pheight from the
    ''' last paint, so it matches what is on screen. The glass form is reused unless it was closed;
    ''' it is placed at the control's top-left, and scrolling stays off until CloseGlass.
    ''' </summary>
    Public Sub OpenGlass()
        If DisplayedBitmap Is Nothing OrElse IsGlassEnabled = False Then Exit Sub

        tmpBitmap = Nothing
        ' The snapshot is the scaled picture, so later glass coordinates are offsets into what is
        ' drawn on screen.
        tmpBitmap = New Bitmap(Pwidth, Pheight)
        tmpBitmap.SetResolution(96, 96)

        Dim g As Graphics = Graphics.FromImage(tmpBitmap)
        g.InterpolationMode = InterpolationMode.HighQualityBicubic
        g.DrawImage(DisplayedBitmap, New Rectangle(0, 0, Pwidth, Pheight))
        g.Dispose()

        ' A glass closed earlier reports IsDisposed and cannot be shown again, so a new one is
        ' built.
        If frame Is Nothing Then
            frame = New frmGlass
        ElseIf frame.IsDisposed Then
            frame = New frmGlass
        End If

        frame.FormBorderStyle = FormBorderStyle.FixedToolWindow
        ' TopLevel False lets the form be added to this control's Controls and move inside it.
        frame.TopLevel = False
        frame.Location = New System.Drawing.Point(0, 0)
        frame.Visible = True

        Me.Controls.Add(frame)
        frame.BringToFront()

        Me.AutoScroll = False

        Me.Cursor = Cursors.Cross
        frame.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Called at the start of almost every operation, so any edit, zoom, fit or page change shuts
    ''' the glass and clears EnabledGlass. AutoScroll and the default cursor come back with it.
    ''' </summary>
    Public Sub CloseGlass()
        If Not frame Is Nothing Then
            If Not frame.IsDisposed Then
                frame.Close()
            End If
        End If
        IsGlassEnabled = False
        Me.AutoScroll = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The glass shows a region of the snapshot starting 50 pixels up and left of the pointer,
    ''' shifted by tempZoom. The region is the picture size divided by frame.Zoom, stretched to fill
    ''' the picture box.
    ''' </summary>
    Private Sub RepaintCroppedPicture()
        If IsGlassEnabled = False Then Exit Sub
        If DisplayedBitmap Is Nothing Then Exit Sub
        If tmpBitmap Is Nothing Then Exit Sub
        tmpImgWidth = frame.pic.Width
        tmpImgHeight = frame.pic.Height
        Dim bmp As New Bitmap(tmpImgWidth, tmpImgHeight)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.InterpolationMode = InterpolationMode.HighQualityBicubic
        ' Example: pointer (300,250), Px 150, Py 100, tempZoom 0, a 200x200 picture and frame.Zoom
        ' 2. The source is (100,100) with size 100x100, enlarged twofold.
        g.DrawImage(tmpBitmap, New Rectangle(0, 0, tmpImgWidth, tmpImgHeight), MouseX - 50 - Px + tempZoom, MouseY - 50 - Py + tempZoom, CInt(tmpImgWidth / frame.Zoom), CInt(tmpImgHeight / frame.Zoom), GraphicsUnit.Pixel)
        g.Dispose()
        ' The new image is assigned before the old one is disposed, so the picture box never holds
        ' a disposed image.
        Dim Previous As Image = frame.pic.Image
        frame.pic.Image = bmp
        If Not Previous Is Nothing Then Previous.Dispose()

    End Sub

#End Region

#Region " Close "

    ''' <summary>
    ''' Drops both bitmaps without disposing them and forces a collection. ImageFileName and the
    ''' page count stay as they were.
    ''' </summary>
    Public Sub Close()
        HasSelection = False
        IsCropping = False
        CloseGlass()
        OriginalBitmap = Nothing
        DisplayedBitmap = Nothing
        Me.Invalidate()
        GC.WaitForPendingFinalizers()
        GC.Collect()
    End Sub

#End Region

#Region " Crop "

    ''' <summary>
    ''' ControlPaint.DrawReversibleFrame works in screen coordinates and inverts what lies under it,
    ''' so drawing the same rectangle twice restores the screen. Each erase must therefore use the
    ''' same startW and endW as the draw it undoes, which is why endW changes only between an erase
    ''' and a redraw.
    ''' </summary>
    Private Sub DrawSelectionFrame(ByVal g As Graphics)
        ' draw the selection (the current child control's bounds)
        Dim pt1 As Point = Me.startW
        Dim pt2 As Point = Me.endW
        Me.NormalizePoints(pt1, pt2)
        Dim r As Rectangle = New Rectangle(pt1.X, pt1.Y, pt2.X - pt1.X + 1, pt2.Y - pt1.Y + 1)
        ControlPaint.DrawReversibleFrame(r, Color.White, FrameStyle.Dashed)
    End Sub

    ''' <summary>
    ''' Example at Zoom 0.5 with the image starting at X = 150: pt.X = 153 gives floor(3/0.5) = 6
    ''' and a screen x of 150 + 3, while pt.X = 100 gives -100, clamped to 0. The screen point is
    ''' rebuilt from the clamped pixel, so frame edges land on pixel boundaries.
    ''' </summary>
    Private Sub GetImageAndScreenPoints(ByVal pt As Point, ByRef imagePoint As Point, ByRef screenPoint As Point)
        ' the image pixel under pt, clamped to the image, and where it stands on the screen
        Dim r As Rectangle = Me.ClientRectangle
        Dim w As Integer = CInt(DisplayedBitmap.Width * Zoom)
        Dim h As Integer = CInt(DisplayedBitmap.Height * Zoom)
        Dim X As Integer = CType(IIf(r.Width < w, AutoScrollPosition.X, (r.Width - w) / 2), Integer)
        Dim Y As Integer = CType(IIf(r.Height < h, AutoScrollPosition.Y, (r.Height - h) / 2), Integer)

        imagePoint.X = Math.Min(Math.Max(CInt(Math.Floor((pt.X - X) / Zoom)), 0), DisplayedBitmap.Width - 1)
        imagePoint.Y = Math.Min(Math.Max(CInt(Math.Floor((pt.Y - Y) / Zoom)), 0), DisplayedBitmap.Height - 1)
        screenPoint = Me.PointToScreen(New Point(X + CInt(imagePoint.X * Zoom), Y + CInt(imagePoint.Y * Zoom)))
    End Sub

    ''' <summary>
    ''' Turns any two corners into top-left and bottom-right: (10,5) and (3,8) become (3,5) and
    ''' (10,8). The temporaries keep it correct even when both arguments are the same variable.
    ''' </summary>
    Private Sub NormalizePoints(ByRef pt1 As Point, ByRef pt2 As Point)
        Dim temp As Point = pt1
        Dim temp1 As Point = pt2
        pt1.X = Math.Min(temp.X, temp1.X)
        pt1.Y = Math.Min(temp.Y, temp1.Y)
        pt2.X = Math.Max(temp.X, temp1.X)
        pt2.Y = Math.Max(temp.Y, temp1.Y)

    End Sub

#End Region

#Region " Pages Management "

    ''' <summary>
    ''' Appends pages StartPage to EndPage of New_Filename to the end of the loaded file on disk.
    ''' Both files must be detected as TIFF or nothing happens. The in-memory image is not reloaded,
    ''' so Display is needed to see the new pages.
    ''' </summary>
    Public Sub AppendPage(ByVal New_Filename As String, ByVal StartPage As Integer, ByVal EndPage As Integer)
        HasSelection = False
        IsCropping = False
        CloseGlass()
        If ImageFileName = "" Then Exit Sub
        If StartPage > EndPage Then Exit Sub
        If Not (OriginalBitmap Is Nothing) Then


            Dim hTIFF_output As UInteger = 0
            Dim hTIFF_input As UInteger = 0
            Dim ok_input As Integer = -1
            Dim ok_output As Integer = -1
            Dim Last_Page As Integer = 0

            ok_input = FreeImage.GetFileType(FileName, 0)
            ok_output = FreeImage.GetFileType(New_Filename, 0)

            Dim PageHandle As UInteger = 0

            If ok_input = FREE_IMAGE_FORMAT.FIF_TIFF And ok_output = FREE_IMAGE_FORMAT.FIF_TIFF Then

                ' The loaded file is opened writable and New_Filename read-only. hTIFF_output is
                ' the file that receives pages, and hTIFF_input is the one they are read from.
                hTIFF_output = FreeImage.OpenMultiBitmap(CType(ok_input, FREE_IMAGE_FORMAT), FileName, False, False, True, 0)
                hTIFF_input = FreeImage.OpenMultiBitmap(CType(ok_output, FREE_IMAGE_FORMAT), New_Filename, False, True, True, 0)

                ' If only one open succeeded, that one is closed before leaving.
                If hTIFF_output = 0 Or hTIFF_input = 0 Then
                    If hTIFF_output <> 0 Then FreeImage.CloseMultiBitmap(hTIFF_output, 0)
                    If hTIFF_input <> 0 Then
                        FreeImage.CloseMultiBitmap(hTIFF_input, 0)
                        Exit Sub
                    End If
                    Exit Sub
                End If

                Last_Page = FreeImage.GetPageCount(hTIFF_input)

                ' An EndPage beyond the source's last page cancels the whole append before
                ' anything is written.
                If EndPage > Last_Page - 1 Then
                    FreeImage.CloseMultiBitmap(hTIFF_input, 0)
                    FreeImage.CloseMultiBitmap(hTIFF_output, 0)
                    Exit Sub
                End If

                Dim Cx As Integer = 0

                For Cx = StartPage To EndPage
                    ' Each page is locked, appended and unlocked with changed False, so the source
                    ' file is not modified.
                    PageHandle = FreeImage.LockPage(hTIFF_input, Cx)
                    FreeImage.AppendPage(hTIFF_output, PageHandle)
                    FreeImage.UnlockPage(hTIFF_input, PageHandle, False)
                Next

                FreeImage.CloseMultiBitmap(hTIFF_input, 0)
                FreeImage.CloseMultiBitmap(hTIFF_output, 0)

            End If

        End If
    End Sub

    ''' <summary>
    ''' Like AppendPage, but inserts at Begin_At and keeps the pages in order. StartPage 2, EndPage
    ''' 4 and Begin_At 1 put source pages 2, 3 and 4 at positions 1, 2 and 3.
    ''' </summary>
    Public Sub InsertPage(ByVal New_Filename As String, ByVal StartPage As Integer, ByVal EndPage As Integer, ByVal Begin_At As Integer)
        HasSelection = False
        IsCropping = False
        CloseGlass()
        If ImageFileName = "" Then Exit Sub
        If StartPage > EndPage Then Exit Sub
        ' Begin_At is compared with N_Pages of the image in memory, which is 0 for a single-page
        ' file, so any Begin_At of 0 or more is refused there.
        If Begin_At > N_Pages - 1 Then Exit Sub
        If Not (OriginalBitmap Is Nothing) Then


            Dim hTIFF_output As UInteger = 0
            Dim hTIFF_input As UInteger = 0
            Dim ok_input As Integer = -1
            Dim ok_output As Integer = -1
            Dim Last_Page As Integer = 0

            ok_input = FreeImage.GetFileType(FileName, 0)
            ok_output = FreeImage.GetFileType(New_Filename, 0)

            Dim PageHandle As UInteger = 0

            If ok_input = FREE_IMAGE_FORMAT.FIF_TIFF And ok_output = FREE_IMAGE_FORMAT.FIF_TIFF Then

                hTIFF_output = FreeImage.OpenMultiBitmap(CType(ok_input, FREE_IMAGE_FORMAT), FileName, False, False, True, 0)
                hTIFF_input = FreeImage.OpenMultiBitmap(CType(ok_output, FREE_IMAGE_FORMAT), New_Filename, False, True, True, 0)

                If hTIFF_output = 0 Or hTIFF_input = 0 Then
                    If hTIFF_output <> 0 Then FreeImage.CloseMultiBitmap(hTIFF_output, 0)
                    If hTIFF_input <> 0 Then
                        FreeImage.CloseMultiBitmap(hTIFF_input, 0)
                        Exit Sub
                    End If
                    Exit Sub
                End If

                Last_Page = FreeImage.GetPageCount(hTIFF_input)

                If EndPage > Last_Page - 1 Then
                    FreeImage.CloseMultiBitmap(hTIFF_input, 0)
                    FreeImage.CloseMultiBitmap(hTIFF_output, 0)
                    Exit Sub
                End If

                Dim Cx As Integer = 0

                For Cx = StartPage To EndPage
                    PageHandle = FreeImage.LockPage(hTIFF_input, Cx)
                    FreeImage.InsertPage(hTIFF_output, Begin_At + Cx - StartPage, PageHandle)
                    FreeImage.UnlockPage(hTIFF_input, PageHandle, False)
                Next

                FreeImage.CloseMultiBitmap(hTIFF_input, 0)
                FreeImage.CloseMultiBitmap(hTIFF_output, 0)

            End If

        End If
    End Sub

    ''' <summary>
    ''' Deletes one page from the file on disk. The page must lie within the count loaded at the
    ''' last Display, and neither the shown image nor the page table is refreshed.
    ''' </summary>
    Public Sub DeletePage(ByVal Page As Integer)
        HasSelection = False
        IsCropping = False
        CloseGlass()
        If ImageFileName = "" Then Exit Sub
        If Page < 0 Then Exit Sub
        If IsMultipage = False Then Exit Sub
        If Not (OriginalBitmap Is Nothing) Then
            If Page <= N_Pages - 1 Then
                Dim hTIFF_output As UInteger = 0
                hTIFF_output = FreeImage.OpenMultiBitmap(FREE_IMAGE_FORMAT.FIF_TIFF, FileName, False, False, True, 0)
                FreeImage.DeletePage(hTIFF_output, Page)
                FreeImage.CloseMultiBitmap(hTIFF_output, 0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Moves SourcePage to TargetPage in the file on disk; FreeImage.MovePage takes the target
    ''' before the source. Nothing in memory is refreshed.
    ''' </summary>
    Public Sub MovePage(ByVal SourcePage As Integer, ByVal TargetPage As Integer)
        HasSelection = False
        IsCropping = False
        CloseGlass()
        If ImageFileName = "" Then Exit Sub
        If Page < 0 Then Exit Sub
        If IsMultipage = False Then Exit Sub
        If Not (OriginalBitmap Is Nothing) Then
            Dim hTIFF_output As UInteger = 0
            hTIFF_output = FreeImage.OpenMultiBitmap(FREE_IMAGE_FORMAT.FIF_TIFF, ImageFileName, False, False, True, 0)
            If hTIFF_output = 0 Then Exit Sub
            FreeImage.MovePage(hTIFF_output, TargetPage, SourcePage)
            FreeImage.CloseMultiBitmap(hTIFF_output, 0)
        End If

    End Sub

    ''' <summary>
    ''' Works on any path, independent of the loaded image. Non-TIFF files and failed opens give 0,
    ''' and the file is opened read-only.
    ''' </summary>
    Public Function GetPageCount(ByVal Filename As String) As Integer

        Dim hTIFF_output As UInteger = 0
        Dim ok_input As Integer = -1
        Dim Last_Page As Integer = 0

        ok_input = FreeImage.GetFileType(Filename, 0)
        If ok_input <> FREE_IMAGE_FORMAT.FIF_TIFF Then Return 0

        hTIFF_output = FreeImage.OpenMultiBitmap(CType(ok_input, FREE_IMAGE_FORMAT), Filename, False, True, True, 0)

        If hTIFF_output = 0 Then Return 0

        Last_Page = FreeImage.GetPageCount(hTIFF_output)

        FreeImage.CloseMultiBitmap(hTIFF_output, 0)

        Return Last_Page

    End Function

#End Region

#Region " Image Enhancements "

    ''' <summary>
    ''' Measures skew on a 20 percent thumbnail and rotates the full image by the opposite angle.
    ''' Uniform scaling keeps angles, and the thumbnail has 1/25 of the pixels for the per-pixel
    ''' voting pass.
    ''' </summary>
    Public Sub DeskewImage()

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If Not (DisplayedBitmap Is Nothing) Then

            Dim thumb As Bitmap
            Dim sd As Deskew
            Dim angle As Double
            Dim Imagem1 As Bitmap

            ' Any image that is not 1bpp is first redrawn as 24bpp; 1bpp images are cloned as they
            ' are.
            If DisplayedBitmap.PixelFormat <> Imaging.PixelFormat.Format1bppIndexed Then
                Imagem1 = Transform_1bpp_24bpp(DisplayedBitmap)
            Else
                Imagem1 = CType(DisplayedBitmap.Clone, Bitmap)
            End If

            ' A 2480x3508 page gives a 496x702 thumbnail.
            thumb = New Bitmap(Imagem1, CInt(0.2F * Imagem1.Width), CInt(0.2F * Imagem1.Height))
            sd = New Deskew(thumb)
            angle = sd.GetSkewAngle()

            ' RotateImage keeps the canvas size and fills uncovered corners with white, so a
            ' deskewed page can lose thin strips at its edges.
            Imagem1 = RotateImage(Imagem1, -angle)
            ' The result is 32bpp RGB whatever the source format was.
            DisplayedBitmap = CType(Imagem1.Clone, Bitmap)

            If IsMultipage Then
                UpdateTable(SelectedPage, DisplayedBitmap)
                UpdateNewImage()
            Else
                UpdateNewImage()
            End If

            Imagem1.Dispose()
            Imagem1 = Nothing
            thumb.Dispose()
            thumb = Nothing

            RaiseEvent ImageModified(SelectedPage)

            GC.WaitForPendingFinalizers()
            GC.Collect()

        End If

    End Sub

    ''' <summary>
    ''' Crops to the bounding box of pixels whose red, green and blue are all below 250. Unlike most
    ''' operations it leaves the selection flags as they are.
    ''' </summary>
    Public Sub AutoCropImage()
        CloseGlass()
        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim OriginalImage As New Bitmap(DisplayedBitmap)
        OriginalImage.SetResolution(DisplayedBitmap.HorizontalResolution, DisplayedBitmap.VerticalResolution)
        ' Locked in the copy's own format. The loop below steps 4 bytes per pixel and reads blue,
        ' green and red at offsets 0, 1 and 2.
        Dim CorData As BitmapData = OriginalImage.LockBits(New Rectangle(0, 0, OriginalImage.Width, OriginalImage.Height), ImageLockMode.ReadOnly, OriginalImage.PixelFormat) 'canal alfa só para processar a 32bppArgb
        Dim RightX As Integer = 0
        ' -1 until the first dark pixel is found, as 0 is a real left or top bound.
        Dim CorStart As Integer = -1
        Dim TopY As Integer = -1
        Dim BottomY As Integer = Nothing
        Dim incY As Integer = Nothing
        Dim incX As Integer = Nothing
        For incY = 0 To OriginalImage.Height - 1
            For incX = 0 To OriginalImage.Width - 1
                Dim cor As Integer = incY * CorData.Stride + incX * 4
                Dim CorAtual As Color = Color.FromArgb(Marshal.ReadByte(CorData.Scan0, cor + 2), Marshal.ReadByte(CorData.Scan0, cor + 1), Marshal.ReadByte(CorData.Scan0, cor))
                ' All three channels must be dark. (200,200,200) counts as content, but pure red
                ' (255,0,0) counts as background because its red is 250 or more.
                If CorAtual.R < 250 And CorAtual.G < 250 And CorAtual.B < 250 Then
                    ' The left edge is the smallest x seen. The top is the first row with a hit,
                    ' because rows are scanned top-down. Right and bottom are the largest x and y.
                    If CorStart < 0 And CorStart < incX Then
                        CorStart = incX
                    End If
                    If incX < CorStart Then CorStart = incX
                    If TopY < 0 And TopY < incY Then TopY = incY
                    If RightX <= OriginalImage.Width And RightX < incX Then RightX = incX
                    If BottomY <= OriginalImage.Height And BottomY < incY Then BottomY = incY
                End If
            Next incX
        Next incY
        OriginalImage.UnlockBits(CorData)
        ' A blank page has no content to crop to, so it stays as it is.
        If CorStart < 0 Then
            OriginalImage.Dispose()
            Exit Sub
        End If
        Dim CropWidth As Integer = 0
        Dim CropHeight As Integer = 0

        ' Bounds are inclusive: content from x 10 to 89 and y 5 to 44 gives an 80x40 crop.
        CropWidth = RightX - CorStart + 1
        CropHeight = BottomY - TopY + 1
        Dim NewImage As New Bitmap(CropWidth, CropHeight)
        NewImage.SetResolution(DisplayedBitmap.HorizontalResolution, DisplayedBitmap.VerticalResolution)
        Dim graphic As Graphics = Graphics.FromImage(NewImage)
        ' Source and destination rectangles have equal size, so pixels are copied without scaling.
        graphic.DrawImage(OriginalImage, New Rectangle(0, 0, NewImage.Width, NewImage.Height), CorStart, TopY, NewImage.Width, NewImage.Height, GraphicsUnit.Pixel)
        OriginalImage.Dispose()
        graphic.Dispose()
        ' The result has NewImage's default 32bpp ARGB format.
        DisplayedBitmap = CType(NewImage.Clone, Bitmap)
        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)
        GC.WaitForPendingFinalizers()
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Needs SetCropSelection True and a finished drag; otherwise nothing happens. The new bitmap
    ''' holds exactly the selected pixels.
    ''' </summary>
    Public Sub CropImage()
        CloseGlass()
        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        If Me.IsCropping = True And Me.HasSelection = True Then

            ' This local hides the field of the same name, so the glass snapshot is not touched.
            ' Its size, taken from the normalized start and ends, equals Selection_Rectangle's
            ' size.
            Dim tmpBitmap As Bitmap = New Bitmap(ends.X - start.X + 1, ends.Y - start.Y + 1)
            tmpBitmap.SetResolution(DisplayedBitmap.HorizontalResolution, DisplayedBitmap.VerticalResolution)
            Dim g As Graphics = Graphics.FromImage(tmpBitmap)
            g.DrawImage(DisplayedBitmap, New Rectangle(0, 0, tmpBitmap.Width, tmpBitmap.Height), Me.Selection_Rectangle.X, Me.Selection_Rectangle.Y, tmpBitmap.Width, tmpBitmap.Height, GraphicsUnit.Pixel)
            g.Dispose()

            DisplayedBitmap = CType(tmpBitmap.Clone, Bitmap)
            tmpBitmap.Dispose()
            tmpBitmap = Nothing

            IsCropping = False
            HasSelection = False

            If IsMultipage Then
                UpdateTable(SelectedPage, DisplayedBitmap)
                UpdateNewImage()
            Else
                UpdateNewImage()
            End If
            RaiseEvent ImageModified(SelectedPage)

            GC.WaitForPendingFinalizers()
            GC.Collect()

            HasSelection = False
            IsCropping = False

        End If

    End Sub

    ''' <summary>
    ''' Paints the selected rectangle white on a 24bpp copy. IsCropping is not required, and the
    ''' result stays 24bpp even for a 1bpp source.
    ''' </summary>
    Public Sub ClearSelection()

        CloseGlass()
        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        If Me.HasSelection = True Then

            Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
            Dim g As Graphics = Graphics.FromImage(Imagem1)
            g.FillRectangle(Brushes.White, Selection_Rectangle)
            ' The one-pixel outline reaches one pixel past the fill on the right and bottom, so
            ' one extra column and row turn white.
            g.DrawRectangle(Pens.White, Selection_Rectangle)
            g.Dispose()

            DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
            Imagem1.Dispose()
            Imagem1 = Nothing

            If IsMultipage Then
                UpdateTable(SelectedPage, DisplayedBitmap)
                UpdateNewImage()
            Else
                UpdateNewImage()
            End If
            RaiseEvent ImageModified(SelectedPage)

            GC.WaitForPendingFinalizers()
            GC.Collect()

            HasSelection = False

        End If

    End Sub

#Region " Filters "

    ''' <summary>
    ''' Every filter method follows one pattern. It resets selection and glass, redraws the image
    ''' into a 24bpp copy and runs the filter in place. On success it replaces DisplayedBitmap,
    ''' copies it to the page table for multipage images and raises ImageModified; when the filter
    ''' returns False, the shown image is unchanged and no event is raised.
    ''' </summary>
    Public Sub Filter_GrayScale()

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)

        'if conversion fail, exit...
        If Filters.GrayScale(Imagem1) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Same pattern, inverting the colours of the 24bpp copy.
    ''' </summary>
    Public Sub Filter_Invert()

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)

        If Filters.Invert(Imagem1) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Value must be -100 to 100. Outside that range the call returns after the selection and glass
    ''' have already been reset.
    ''' </summary>
    Public Sub Filter_Brightness(ByVal Value As Integer)

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        If Value < -100 Or Value > 100 Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.Brightness(Imagem1, Value) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Same range check and order of resets as Filter_Brightness.
    ''' </summary>
    Public Sub Filter_Contrast(ByVal Value As Integer)

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        If Value < -100 Or Value > 100 Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.Contrast(Imagem1, Value) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Each channel argument must be 2 to 5; one value outside that range rejects the whole call.
    ''' </summary>
    Public Sub Filter_Gama(ByVal Red As Integer, ByVal Green As Integer, ByVal Blue As Integer)

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If
        If Red < 2 Or Red > 5 Then
            Exit Sub
        End If
        If Green < 2 Or Green > 5 Then
            Exit Sub
        End If
        If Blue < 2 Or Blue > 5 Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.Gamma(Imagem1, Red, Green, Blue) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Each channel shift must be -255 to 255, checked one channel after another.
    ''' </summary>
    Public Sub Filter_Color(ByVal Red As Integer, ByVal Green As Integer, ByVal Blue As Integer)

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If
        If Red < -255 Or Red > 255 Then
            Exit Sub
        End If
        If Green < -255 Or Green > 255 Then
            Exit Sub
        End If
        If Blue < -255 Or Blue > 255 Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.ColorFilter(Imagem1, Red, Green, Blue) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Takes no caller arguments; SmoothConvolution always gets the fixed value 1.
    ''' </summary>
    Public Sub Filter_Smooth()

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.SmoothConvolution(Imagem1, 1) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Takes no caller arguments; GaussianBlurConvolution always gets the fixed value 4.
    ''' </summary>
    Public Sub Filter_GaussianBlur()

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.GaussianBlurConvolution(Imagem1, 4) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' MeanRemovalConvolution always gets the fixed value 9.
    ''' </summary>
    Public Sub Filter_MeanRemoval()

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.MeanRemovalConvolution(Imagem1, 9) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' SharpenConvolution always gets the fixed value 11.
    ''' </summary>
    Public Sub Filter_Sharpen()

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.SharpenConvolution(Imagem1, 11) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    Public Sub Filter_EmbossLaplacian()

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.EmbossLaplacian(Imagem1) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    Public Sub Filter_EdgeDetectQuick()

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.EdgeDetectQuick(Imagem1) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' RandomJitter always gets the fixed value 5; callers cannot change it.
    ''' </summary>
    Public Sub Filter_RandomJitter()

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.RandomJitter(Imagem1, 5) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Only AntiAlias is caller-controlled; Swirl always gets 0.04 as its other argument.
    ''' </summary>
    Public Sub Filter_Swirl(Optional ByVal AntiAlias As Boolean = False)

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.Swirl(Imagem1, 0.04, AntiAlias) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' AntiAlias is passed straight through to Sphere.
    ''' </summary>
    Public Sub Filter_Sphere(Optional ByVal AntiAlias As Boolean = False)

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.Sphere(Imagem1, AntiAlias) = False Then
            Exit Sub
        End If
        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Calls Filters.TimeWarp with the fixed value 15; only AntiAlias is caller-controlled.
    ''' </summary>
    Public Sub Filter_TimeWrap(Optional ByVal AntiAlias As Boolean = False)

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.TimeWarp(Imagem1, 15, AntiAlias) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' MoireEffect always gets the fixed value 3.
    ''' </summary>
    Public Sub Filter_Moire()

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.MoireEffect(Imagem1, 3) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Calls Filters.Wave with the fixed value 15.0; only AntiAlias is caller-controlled.
    ''' </summary>
    Public Sub Filter_Water(Optional ByVal AntiAlias As Boolean = False)

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.Wave(Imagem1, 15.0, AntiAlias) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Grid is passed through, and the other argument is fixed at 15 as a Short.
    ''' </summary>
    Public Sub Filter_Pixelate(Optional ByVal Grid As Boolean = False)

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.Pixelate(Imagem1, CShort(15), Grid) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' The Kirsh, Prewitt and Sobell methods differ only in the Short 1, 2 or 3 passed to
    ''' EdgeDetectConvolution. Value must be 1 to 255, so CByte cannot overflow, and Value is
    ''' checked before the image, so a bad value exits even when nothing is shown.
    ''' </summary>
    Public Sub Filter_EdgeKirsh(ByVal Value As Integer)

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If Value <= 0 Or Value > 255 Then
            Exit Sub
        End If

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.EdgeDetectConvolution(Imagem1, CShort(1), CByte(Value)) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Same as Filter_EdgeKirsh, selecting variant 2.
    ''' </summary>
    Public Sub Filter_EdgePrewitt(ByVal Value As Integer)

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If Value <= 0 Or Value > 255 Then
            Exit Sub
        End If

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.EdgeDetectConvolution(Imagem1, CShort(2), CByte(Value)) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Same as Filter_EdgeKirsh, selecting variant 3.
    ''' </summary>
    Public Sub Filter_EdgeSobell(ByVal Value As Integer)

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If Value <= 0 Or Value > 255 Then
            Exit Sub
        End If

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.EdgeDetectConvolution(Imagem1, CShort(3), CByte(Value)) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' The horizontal and vertical edge filters take no parameter, so they have no range check.
    ''' </summary>
    Public Sub Filter_EdgeHorizontal()

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.EdgeDetectHorizontal(Imagem1) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    Public Sub Filter_EdgeVertical()

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.EdgeDetectVertical(Imagem1) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' The threshold must be 1 to 255, as for the convolution edge filters.
    ''' </summary>
    Public Sub Filter_EdgeHomogenity(ByVal Value As Integer)

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If Value <= 0 Or Value > 255 Then
            Exit Sub
        End If

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.EdgeDetectHomogenity(Imagem1, CByte(Value)) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Same threshold range and check order as Filter_EdgeHomogenity.
    ''' </summary>
    Public Sub Filter_EdgeDifference(ByVal Value As Integer)

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If Value <= 0 Or Value > 255 Then
            Exit Sub
        End If

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.EdgeDetectDifference(Imagem1, CByte(Value)) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing
        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Same threshold range; EdgeEnhance receives it as a Byte.
    ''' </summary>
    Public Sub Filter_EdgeEnhance(ByVal Value As Integer)

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If Value <= 0 Or Value > 255 Then
            Exit Sub
        End If

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        Dim Imagem1 As Bitmap = Transform_1bpp_24bpp(DisplayedBitmap)
        If Filters.EdgeEnhance(Imagem1, CByte(Value)) = False Then
            Exit Sub
        End If

        DisplayedBitmap = CType(Imagem1.Clone, Bitmap)
        Imagem1.Dispose()
        Imagem1 = Nothing

        If IsMultipage Then
            UpdateTable(SelectedPage, DisplayedBitmap)
            UpdateNewImage()
        Else
            UpdateNewImage()
        End If
        RaiseEvent ImageModified(SelectedPage)

        GC.WaitForPendingFinalizers()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Whatever the source pixel format, the image is redrawn into a new 24bpp RGB bitmap.
    ''' Resolution is copied, and the explicit size keeps a one-to-one pixel mapping. Filters and
    ''' ClearSelection therefore always work on 24bpp, and their results stay 24bpp.
    ''' </summary>
    Private Function Transform_1bpp_24bpp(ByVal bm As Bitmap) As Bitmap

        Dim nbm As New Bitmap(bm.Width, bm.Height, Imaging.PixelFormat.Format24bppRgb)
        nbm.SetResolution(bm.HorizontalResolution, bm.VerticalResolution)
        Dim g As Graphics = Graphics.FromImage(nbm)
        g.DrawImage(bm, 0, 0, bm.Width, bm.Height)
        g.Dispose()
        Return nbm

    End Function
#End Region

#End Region

#Region " Print "

    ''' <summary>
    ''' Passes the page count (0 for a single-page image) and False to clsPrint.PrintImage; no
    ''' bitmap from this control is handed over.
    ''' </summary>
    Public Sub Print()
        HasSelection = False
        IsCropping = False
        CloseGlass()
        If Not (OriginalBitmap Is Nothing) Then
            Dim MyPrint As New clsPrint
            Call MyPrint.PrintImage(N_Pages, False)
        End If
    End Sub

    ''' <summary>
    ''' Passes 0 and False to PrintImage, and requires only that an image is shown.
    ''' </summary>
    Public Sub PrintSelectedPage()
        HasSelection = False
        IsCropping = False
        CloseGlass()
        If Not (DisplayedBitmap Is Nothing) Then
            Dim MyPrint As New clsPrint
            Call MyPrint.PrintImage(0, False)
        End If
    End Sub

#End Region

#Region " Table Management "

    ''' <summary>
    ''' One slot per page, where Nothing means the page has no edits. A single-page image gets an
    ''' empty list, and only multipage code paths index it.
    ''' </summary>
    Private Sub CreateDataset()
        arrManagment.Clear()
        Dim Cx As Integer = 0
        For Cx = 0 To N_Pages - 1
            arrManagment.Add(Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Stores a clone, because DisplayedBitmap is edited in place and disposed on page change. A
    ''' page edited twice keeps only its latest copy.
    ''' </summary>
    Private Sub UpdateTable(ByVal Page As Integer, ByVal Imagem As Bitmap)
        arrManagment(Page) = Imagem.Clone
    End Sub

    ''' <summary>
    ''' Returns -1 for an unedited page and otherwise the page index itself, which callers pass to
    ''' GetUpdatedImage.
    ''' </summary>
    Private Function VerifyImage(ByVal Page As Integer) As Integer
        Dim Ret As Integer = 0
        If arrManagment(Page) Is Nothing Then
            Ret = -1
        Else
            Ret = Page
        End If
        Return Ret
    End Function

    ''' <summary>
    ''' Returns a clone so the stored copy survives when a caller later disposes DisplayedBitmap.
    ''' </summary>
    Private Function GetUpdatedImage(ByVal Page As Integer) As Bitmap
        Return arrManagment(Page).clone
    End Function

#End Region

#Region " Save "

    ''' <summary>
    ''' SaveSelectedPage True writes only the shown page and keeps the current file. Otherwise the
    ''' whole image goes to Filename, which then becomes the loaded file and is reloaded, resetting
    ''' the page to 0 and emptying the page table. A JPGQuality outside 1 to 100 or an empty name
    ''' cancels the call.
    ''' </summary>
    Public Sub SaveImageAs(ByVal Filename As String, ByVal ImageFormat As OutputFormat, ByVal ImageCompression As CompressionEnum, Optional ByVal SaveSelectedPage As Boolean = False, Optional ByVal JPGQuality As Integer = 100)

        HasSelection = False
        IsCropping = False
        CloseGlass()

        If DisplayedBitmap Is Nothing Then
            Exit Sub
        End If

        If Filename = "" Then Exit Sub
        If JPGQuality < 1 Or JPGQuality > 100 Then Exit Sub

        If IsMultipage = False Then
            ' For a single-page image the edits live only in DisplayedBitmap, so it becomes
            ' OriginalBitmap and is what the full save writes.
            OriginalBitmap = DisplayedBitmap
        End If

        If SaveSelectedPage = True Then
            Me.Manager.SaveImageFile(Filename, DisplayedBitmap, ImageFormat, ImageCompression, JPGQuality)
        Else
            Me.Manager.SaveImageFile(Filename, OriginalBitmap, ImageFormat, ImageCompression, JPGQuality)
            ImageFileName = Filename
            ' Reloading from the new file disposes both bitmaps and rebuilds them from disk.
            Me.Display()
            Me.Invalidate()
            RaiseEvent ImageModified(SelectedPage)
        End If

    End Sub

    ''' <summary>
    ''' Rotates about the top-left corner onto a canvas the same size as the source; uncovered areas
    ''' stay white and content turned past the edges is clipped. A positive angle turns clockwise on
    ''' screen: at 2 degrees on a 1000x1000 image, the top-right corner drops about 35 pixels.
    ''' </summary>
    Private Shared Function RotateImage(ByVal bmp As Bitmap, ByVal angle As Double) As Bitmap

        Dim rotatedImage As New Bitmap(bmp.Width, bmp.Height, Imaging.PixelFormat.Format32bppRgb)
        ' Matching resolutions make DrawImage(bmp, 0, 0) draw at pixel size; with different DPI
        ' values it would scale the image.
        rotatedImage.SetResolution(bmp.HorizontalResolution, bmp.VerticalResolution)
        Dim g As Graphics = Graphics.FromImage(rotatedImage)

        Try

            g.FillRectangle(Brushes.White, 0, 0, bmp.Width, bmp.Height)

            ' Set the RotateTransform to rotate by 'angle' degrees
            ' The RotateTransform rotates about the origin, (0,0)
            g.RotateTransform(CType(angle, Single))

            g.DrawImage(bmp, 0, 0)

        Finally
            g.Dispose()
        End Try

        Return rotatedImage

    End Function

#End Region

#End Region

#Region " Deskew "

    ''' <summary>
    ''' Estimates skew with a Hough transform. Dark pixels whose lower neighbour is light vote for
    ''' every line through them at angles from -20 to 19.8 degrees in 0.2-degree steps, and the
    ''' result is the average angle of the 20 cells with the most votes.
    ''' </summary>
    Friend Class Deskew

        ''' <summary>
        ''' After the loop i is 20, so d / i is the mean of the top 20 angles. The mean is
        ''' unweighted, so the twentieth line counts as much as the first.
        ''' </summary>
        Public Function GetSkewAngle() As Double

            Dim hl() As HougLine
            Dim i As Integer
            Dim d As Double

            Calc()
            hl = GetTop(20)
            For i = 0 To 20 - 1
                d = d + hl(i).Alpha
            Next
            GetSkewAngle = d / i

        End Function

        ''' <summary>
        ''' One accumulator cell: its vote count, its flat index, and the angle and distance decoded
        ''' from that index.
        ''' </summary>
        Public Class HougLine
            Public Count As Integer
            Public Index As Integer
            Public Alpha As Double 'angle
            Public d As Double 'distance

        End Class

        ''' <summary>
        ''' Keeps the Count highest cells in descending order: a cell beating the smallest kept
        ''' entry replaces it and bubbles up. VB bounds are inclusive, so the array has Count + 1
        ''' slots, of which only the first Count are used.
        ''' </summary>
        Private Function GetTop(ByVal Count As Integer) As HougLine()

            Dim Result(Count) As HougLine
            Dim i, d, j As Integer
            Dim tmpIndex As Integer
            Dim tmp As HougLine

            For i = 0 To Count - 1
                Result(i) = New HougLine()
            Next

            For i = 0 To cHMatrix.Length - 1
                ' The strict comparison keeps the earlier cell when votes are equal.
                If cHMatrix(i) > Result(Count - 1).Count Then

                    Result(Count - 1).Count = cHMatrix(i)
                    Result(Count - 1).Index = i

                    j = Count - 1
                    While j > 0 AndAlso Result(j).Count > Result(j - 1).Count
                        tmp = Result(j)
                        Result(j) = Result(j - 1)
                        Result(j - 1) = tmp
                        j = j - 1
                    End While

                End If
            Next

            For i = 0 To Count - 1
                ' An index decodes as distance row times cSteps plus angle column. 40123 with
                ' cSteps 200 gives row 200 and column 123, an angle of -20 + 123 × 0.2 = 4.6
                ' degrees.
                d = Result(i).Index \ cSteps
                tmpIndex = Result(i).Index - (d * cSteps)
                Result(i).Alpha = GetAlpha(tmpIndex)
                Result(i).d = d + cDMin
            Next

            GetTop = Result

        End Function

        ''' <summary>
        ''' Keeps only a reference to the bitmap, so it must stay alive until GetSkewAngle returns.
        ''' </summary>
        Public Sub New(ByVal bmp As Bitmap)
            MyClass.cBmp = bmp
        End Sub

        'The top, left, and bottom of the Bitmap is traversed.
        'If a black pixel is encountered,
        ' Calc(x, y) is called to determine the (d, alpha)-values 
        ' for the linem going through this point
        Private Sub Calc()


            ' Scans only rows from a quarter to three quarters of the height, and x skips the
            ' first and last columns.
            Dim cy0, cy1, x, y As Integer
            cy0 = CInt(cBmp.Height / 4)
            cy1 = CInt(cBmp.Height * 3 / 4)

            Init()
            For y = cy0 To cy1
                For x = 1 To cBmp.Width - 2
                    If IsBlack(x, y) Then
                        ' Only the bottom pixel of each vertical dark run votes, so each text line
                        ' contributes its lower edge.
                        If Not IsBlack(x, y + 1) Then
                            Calc(x, y)
                        End If
                    End If
                Next
            Next


        End Sub

        'Interates through all possible angels.
        'For each angle, the d-value is calculated.
        'The corresponding cell of the cHMatrix is incremented.
        Private Sub Calc(ByVal x As Integer, ByVal y As Integer)

            ' Votes for each of the 200 angles. Example: x 100 and y 50 at angle index 100 (0
            ' degrees) give dh 50; with cDMin -400 the row is 450 and the cell 450 × 200 + 100 =
            ' 90100.
            Dim alpha As Integer
            Dim dh As Double
            Dim di As Integer
            Dim hi As Integer

            For alpha = 0 To cSteps - 1
                dh = y * cCosA(alpha) - x * cSinA(alpha)
                di = CInt(CalcDIndex(dh))
                hi = di * cSteps + alpha
                ' An index outside the matrix raises an exception that is swallowed, so that vote
                ' is simply dropped.
                Try
                    cHMatrix(hi) += 1
                Catch ex As Exception

                End Try
            Next


        End Sub

        'calculates the interception of a line
        Private Function CalcDIndex(ByVal d As Double) As Double
            ' Shifts distances so that cDMin lands on row 0; Convert.ToInt32 rounds halves to the
            ' even neighbour.
            Return Convert.ToInt32(d - cDMin)

        End Function

        'Two tones  the picture,
        'the brightnes of the source-pixel must be less than  140
        Private Function IsBlack(ByVal x As Integer, ByVal y As Integer) As Boolean

            Dim c As Color
            Dim brightness As Double

            c = cBmp.GetPixel(x, y)

            ' Weighted luminance below 140 counts as black. (200,100,50) gives 59.8 + 58.7 + 5.7 =
            ' 124.2, so it is dark, while a mid grey of 150 is not.
            brightness = c.R * 0.299 + c.G * 0.587 + c.B * 0.114
            IsBlack = brightness < 140

        End Function

        Private Sub Init()

            Dim i As Integer
            Dim d As Double

            ' Sine and cosine for each angle are computed once per Calc pass.
            ReDim cSinA(0 To cSteps - 1)
            ReDim cCosA(0 To cSteps - 1)

            For i = 0 To cSteps - 1
                d = GetAlpha(i) * Math.PI / 180
                cSinA(i) = Math.Sin(d)
                cCosA(i) = Math.Cos(d)
            Next

            'The maximum number of d is 2 * (Width + Height).
            'i.e. twice the sum of the length and height of the picture
            cDMin = -cBmp.Width
            ' Distance rows span 2 × (width + height). A 400x500 thumbnail gives 1800 rows and,
            ' with 200 angles, a matrix of 360001 counters.
            cDCount = CInt(2 * (cBmp.Width + cBmp.Height) / cDStep)
            ReDim cHMatrix(0 To cDCount * cSteps) 'hold a row for every possible degree times a column for every possible linedistance

        End Sub

        ''' <summary>
        ''' Index 0 gives -20 degrees and index 199 gives 19.8.
        ''' </summary>
        Public Function GetAlpha(ByVal Index As Integer) As Double

            GetAlpha = cAlphaStart + Index * cAlphaStep

        End Function

        'Direction
        Private cAlphaStart As Double = -20
        ''' <summary>
        ''' Starting at -20, 200 steps of 0.2 cover -20 to 19.8 degrees.
        ''' </summary>
        Private cAlphaStep As Double = 0.2
        Private cSteps As Integer = 200

        'Distance
        Private cDMin As Double
        ''' <summary>
        ''' One pixel of distance per matrix row.
        ''' </summary>
        Private cDStep As Double = 1
        Private cDCount As Integer
        Private cBmp As Bitmap
        Private cSinA() As Double
        Private cCosA() As Double
        ''' <summary>
        ''' Flat vote matrix, where a cell's index is distance row × cSteps + angle index.
        ''' </summary>
        Private cHMatrix() As Integer


    End Class

#End Region

#Region " License "

    ''' <summary>
    ''' Supplies the license checked when the control is constructed. At run time it uses the key
    ''' saved in the license context; in the designer it reads a key from the local machine registry
    ''' and saves it into the context.
    ''' </summary>
    Friend Class ImgEditLicense
        Inherits LicenseProvider

        Public Overrides Function GetLicense(ByVal context As LicenseContext, ByVal type As System.Type, ByVal instance As Object, ByVal allowExceptions As Boolean) As License
            Dim sKey As String = String.Empty

            If context.UsageMode = LicenseUsageMode.Runtime Then
                ' retrieve license key from LicFileLicenseProvider-generated .licx file
                ' (you must add your .licx to your project or the key will not be embedded in your .exe)
                sKey = context.GetSavedLicenseKey(type, Nothing)

            Else

                ' Any failure in this block, including an absent subkey, becomes a
                ' LicenseException.
                Try
                    Dim RegBase As RegistryKey
                    Dim RegHKLM As RegistryKey
                    RegHKLM = Registry.LocalMachine.OpenSubKey("SOFTWARE", False)
                    RegBase = RegHKLM.OpenSubKey("Pixel Component\ImgEdit")

                    If Not RegBase Is Nothing Then
                        sKey = CStr(RegBase.GetValue("Key", ""))
                        ' Saving the key into the design-time context lets the build embed it for
                        ' later run-time use.
                        context.SetSavedLicenseKey(type, sKey)
                    End If
                    RegBase.Close()
                    RegHKLM.Close()
                Catch ex As Exception
                    Throw New LicenseException(type)
                End Try
            End If
            ' An empty key throws when allowExceptions is False. Any other key goes to IsKeyValid,
            ' and a rejected key throws as well.
            If sKey.Length < 1 And Not allowExceptions Then
                Throw New LicenseException(type)
            ElseIf IsKeyValid(sKey, context.UsageMode) Then
                Return New EditLicense(sKey)
            Else
                Throw New LicenseException(type)
            End If
        End Function

        ''' <summary>
        ''' Decrypts the Base64 key with TripleDES and checks the shape of the plain text. In the
        ''' designer the text must be exactly "IMG", the volume serial number of the application's
        ''' drive, then "EDIT"; at run time only the "IMG" prefix and "EDIT" suffix are compared.
        ''' </summary>
        Protected Function IsKeyValid(ByVal sCheckKey As String, ByVal LicenseType As LicenseUsageMode) As Boolean
            Dim CryptoStreamData As CryptoStream
            Dim Cryptoobj As TripleDESCryptoServiceProvider
            Dim DriveToRead As String
            Dim encrypted() As Byte
            Dim decryText As String
            Dim StringVolumeSerialNumber As String
            Dim Salt As String
            Dim sReadEncrypted As MemoryStream
            Dim pwdb As PasswordDeriveBytes
            Dim byteOrigData() As Byte

            ' Get current drive
            DriveToRead = (Mid$(Application.StartupPath, 1, 2))


            StringVolumeSerialNumber = ""
            decryText = ""
            Salt = "<LICENSE_SALT>" 'salt key

            If LicenseType = LicenseUsageMode.Designtime Then

                ' The drive letter and colon from the startup path, such as "C:", select the
                ' logical disk whose serial number is read through WMI.
                Dim myinfo As New ManagementObject("win32_logicaldisk.deviceid=""" & DriveToRead & """")

                'get serialnumber 
                myinfo.Get()

                'get infos 
                StringVolumeSerialNumber = CType(myinfo.Properties("VolumeSerialNumber").Value, String)

            End If

            Cryptoobj = New TripleDESCryptoServiceProvider()
            Cryptoobj.IV = New Byte(7) {}
            ' The TripleDES key is derived from the salt string with
            ' PasswordDeriveBytes.CryptDeriveKey, so the same string always yields the same key.
            pwdb = New PasswordDeriveBytes(Salt, New Byte() {})
            Cryptoobj.Key = pwdb.CryptDeriveKey("RC2", "MD5", 128, New Byte(7) {})
            ' A key that is not valid Base64 throws FormatException, which is not caught here.
            byteOrigData = Convert.FromBase64String(sCheckKey)
            sReadEncrypted = New MemoryStream(sCheckKey.Length)

            ' Ciphertext written through a decrypting CryptoStream lands as plain bytes in the
            ' memory stream. FlushFinalBlock processes the last block and removes its padding.
            CryptoStreamData = New CryptoStream(sReadEncrypted, Cryptoobj.CreateDecryptor(), CryptoStreamMode.Write)
            CryptoStreamData.Write(byteOrigData, 0, byteOrigData.Length)
            CryptoStreamData.FlushFinalBlock()

            ' Reads the plain bytes back from the start of the memory stream.
            encrypted = New Byte(CInt(sReadEncrypted.Length - 1)) {}
            sReadEncrypted.Position = 0L
            sReadEncrypted.Read(encrypted, 0, CInt(sReadEncrypted.Length))

            CryptoStreamData.Close()

            decryText = System.Text.Encoding.UTF8.GetString(encrypted)

            If LicenseType = LicenseUsageMode.Designtime Then
                If decryText = ("IMG" & StringVolumeSerialNumber & "EDIT") Then
                    Return True
                Else
                    Return False
                End If
            Else
                ' Mid$ with start 1 and length 3, and Strings.Right with length 4, compare only
                ' the two ends of the text.
                If Mid$(decryText, 1, 3) = "IMG" And Strings.Right(decryText, 4) = "EDIT" Then
                    Return True
                Else
                    Return False
                End If
            End If

        End Function

    End Class

    ''' <summary>
    ''' Carries the validated key string; Dispose has nothing to release.
    ''' </summary>
    Friend Class EditLicense
        Inherits License

        Private sSoftwareKey As String = String.Empty

        Public Overrides ReadOnly Property LicenseKey() As String
            Get
                Return sSoftwareKey
            End Get
        End Property

        Public Sub New(ByVal sValidKey As String)

            sSoftwareKey = sValidKey

        End Sub

        Public Overrides Sub Dispose()
            ' do nothing
        End Sub

    End Class

#End Region

End Class
