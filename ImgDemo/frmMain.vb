''' <summary>
''' Main window of an image viewer and scanner demo that routes toolbar buttons and menu items to an
''' ImgEdit editor control, a Thumbnails strip and an ImgScanner component. The fields below hold
''' the scan and save settings. Only the scanner-options and save-options dialogs change them, and
''' they are read later when a scan starts or when the save dialog confirms a file. Page state is
''' kept in step by hand: after navigation, deletion or a thumbnail click the handlers copy the
''' editor's page number into the toolbar page box, and after page edits they refresh both the
''' editor and the thumbnails. Filter menu items either call a filter directly or first ask for a
''' value in a small dialog and apply it only when that dialog returns OK.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Output format passed to the scanner. Both options dialogs write it, but saving ignores it
    ''' and takes the format from the save dialog's filter index instead.
    ''' </summary>
    Dim FileType As Integer = 0
    ''' <summary>
    ''' Compression setting shared by scanning and saving; both options dialogs overwrite it, so the
    ''' last dialog accepted wins for both paths.
    ''' </summary>
    Dim Compression As Integer = 0
    ''' <summary>
    ''' Read only by the scan handlers that write to OutputDirectory; appending from the scanner
    ''' always forces multipage regardless of this value.
    ''' </summary>
    Dim Multipage As Boolean = False
    ''' <summary>
    ''' Passed to SaveImageAs only for TIFF output; every other format gets False.
    ''' </summary>
    Dim SelectedPage As Boolean = False
    ''' <summary>
    ''' Empty until the scanner options dialog is accepted; while empty, both scan handlers return
    ''' without scanning.
    ''' </summary>
    Dim OutputDirectory As String = ""
    ''' <summary>
    ''' Quality passed to SaveImageAs only for JPEG; the other formats receive a fixed 100.
    ''' </summary>
    Dim JPGQuality As Integer = 100

    Private Sub tstxtPages_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tstxtPages.KeyPress
        ' Asc gives the character code of the typed key, so digits '0' to '9' arrive as 48 to 57,
        ' Enter as 13 and Backspace as 8.
        Dim k As Integer = Asc(e.KeyChar)


        ' Any code outside the allowed set is collapsed to 0 so a single test below decides
        ' whether to swallow the key; for example typing 'a' (97) becomes 0 and is suppressed.
        Select Case k
            Case 48 To 57, 13, 8   ' numéro...
            Case Else
                k = 0
        End Select

        If k = 0 Then
            ' Marking the event handled stops the character from reaching the text box, which
            ' keeps the page box to digits typed from the keyboard.
            e.Handled = True
        Else
            e.Handled = False
        End If

    End Sub

    Private Sub ImgEdit1_ImageModified(ByVal Page As Integer) Handles ImgEdit1.ImageModified
        ' Only the thumbnail for the page the editor reports as modified is redrawn, not the whole
        ' strip.
        Thumbnails1.Thumbnail_Refresh(Page)
    End Sub

    Private Sub Thumbnails1_SelectedThumbNumber(ByVal Index As Integer) Handles Thumbnails1.SelectedThumbNumber
        ' A thumbnail click moves the editor to that page and mirrors the number in the toolbar
        ' page box, the reverse of the Enter path in tstxtPages_KeyDown.
        ImgEdit1.Page = Index
        tstxtPages.Text = Index.ToString()
    End Sub

    Private Sub ImgScanner_ScannedImage(ByVal Image As System.Drawing.Bitmap) Handles ImgScanner.ScannedImage
        ' The thumbnails of the previous document are closed first because the scanned bitmap is
        ' shown directly and has no file for thumbnails to read.
        Thumbnails1.Close()
        ImgEdit1.Display(Image)
        ImgEdit1.FitTo(ImgEdit.ImgEdit.ImageFit.BestFit, True)
    End Sub

    Private Sub SaveFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        ' FilterIndex of a file dialog is one-based, so the branches below map 1 to TIFF, 2 to
        ' BMP, 3 to JPEG, 4 to GIF and 5 to PNG; any other value saves nothing.
        Dim index As Integer = -1
        Dim FileName As String = ""
        FileName = SaveFileDialog1.FileName
        index = SaveFileDialog1.FilterIndex

        ' Runs in FileOk, after the user confirms a name but before the dialog closes; e.Cancel is
        ' never set, so the dialog always closes after this.
        If index = 1 Then
            ' TIFF is the only branch that forwards SelectedPage, so only TIFF output can be
            ' limited to the chosen page.
            ImgEdit1.SaveImageAs(FileName, ImgEdit.ImgEdit.OutputFormat.Tif, Compression, SelectedPage, 100)
        End If
        If index = 2 Then
            ImgEdit1.SaveImageAs(FileName, ImgEdit.ImgEdit.OutputFormat.Bmp, Compression, False, 100)
        End If
        If index = 3 Then
            ' JPEG is the only branch that forwards JPGQuality; with the default of 100, a JPEG
            ' saved before any options dialog uses the same value as the other formats.
            ImgEdit1.SaveImageAs(FileName, ImgEdit.ImgEdit.OutputFormat.Jpg, Compression, False, JPGQuality)
        End If
        If index = 4 Then
            ImgEdit1.SaveImageAs(FileName, ImgEdit.ImgEdit.OutputFormat.Gif, Compression, False, 100)
        End If
        If index = 5 Then
            ImgEdit1.SaveImageAs(FileName, ImgEdit.ImgEdit.OutputFormat.Png, Compression, False, 100)
        End If

    End Sub

    Private Sub tsbtnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnOpen.Click
        ' Anything but OK (for example Cancel) leaves the current document untouched.
        If OpenFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' The file name must be set before Display so the editor loads the new file, and the fit
        ' runs after Display so it measures the loaded image.
        ImgEdit1.FileName = OpenFileDialog1.FileName
        ImgEdit1.Display()
        ImgEdit1.FitTo(ImgEdit.ImgEdit.ImageFit.BestFit, True)
        ' Thumbnails are built last, once the editor has the file open.
        Thumbnails1.ShowThumbnails(True)
    End Sub

    Private Sub tsbtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSave.Click
        ' The return value is ignored because the actual save happens in SaveFileDialog1_FileOk.
        SaveFileDialog1.ShowDialog()
    End Sub

    Private Sub tsbtnScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnScan.Click
        ' Guards against scanning before the scanner options dialog has supplied a target
        ' directory.
        If OutputDirectory = "" Then Exit Sub
        ImgScanner.OutputFormat = FileType
        ImgScanner.Compression = Compression
        ImgScanner.Output_Directory = OutputDirectory
        ' A fixed multipage name, so every multipage scan from here writes to the same file name
        ' in OutputDirectory.
        ImgScanner.Output_Multipage_Filename = "MULTI00001.tif"
        ImgScanner.IS_Multipage = Multipage
        ' Properties are all set before acquiring; the result arrives later through
        ' ImgScanner_ScannedImage.
        ImgScanner.ImgScan_Acquire()
    End Sub

    Private Sub tsbtnRotateLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnRotateLeft.Click
        ImgEdit1.RotateLeft()
    End Sub

    Private Sub tsbtnFlip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnFlip.Click
        ImgEdit1.Flip()
    End Sub

    Private Sub tsbtnRotateRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnRotateRight.Click
        ImgEdit1.RotateRight()
    End Sub

    Private Sub tsbtnZoomUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnZoomUp.Click
        ImgEdit1.MoreZoom()
    End Sub

    Private Sub tsbtnZoomDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnZoomDown.Click
        ImgEdit1.LessZoom()
    End Sub

    Private Sub tsbtnSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSelection.Click
        ' Turns on selection mode only; mnuCroppingSetSelection_Click also turns on crop
        ' selection.
        ImgEdit1.SetSelection = True
    End Sub

    Private Sub tsbtnActualSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnActualSize.Click
        ImgEdit1.FitTo(ImgEdit.ImgEdit.ImageFit.OriginalSize, True)
    End Sub

    Private Sub tsbtnBestFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnBestFit.Click
        ImgEdit1.FitTo(ImgEdit.ImgEdit.ImageFit.BestFit, True)
    End Sub

    Private Sub tsbtnFitWidth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnFitWidth.Click
        ImgEdit1.FitTo(ImgEdit.ImgEdit.ImageFit.FitToWidth, True)
    End Sub

    Private Sub tsbtnPageDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnPageDown.Click
        ImgEdit1.PreviousPage()
        ' The page box is read back from Selected_Page after the move instead of being computed,
        ' so it shows whatever page the editor actually ended on, including at the first page.
        tstxtPages.Text = ImgEdit1.Selected_Page.ToString()
    End Sub

    Private Sub tsbtnPageUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnPageUp.Click
        ImgEdit1.NextPage()
        ' Same read-back as the previous-page button, so pressing it on the last page leaves the
        ' box showing the editor's page.
        tstxtPages.Text = ImgEdit1.Selected_Page.ToString()
    End Sub

    Private Sub tstxtPages_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tstxtPages.KeyDown
        ' Acts only on Enter with non-empty text; the KeyPress filter limits typed characters to
        ' digits, Enter and Backspace.
        If e.KeyCode = Windows.Forms.Keys.Enter AndAlso tstxtPages.Text <> "" Then
            ' The text is assigned to the integer page properties through Visual Basic's implicit
            ' string conversion, so "3" selects page 3 in both the editor and the thumbnails.
            ImgEdit1.Page = tstxtPages.Text
            Thumbnails1.SelectedThumbnail = tstxtPages.Text
        End If
    End Sub

    Private Sub tsbtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnPrint.Click
        ImgEdit1.Print()
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        ' Both controls are closed so the thumbnail strip does not keep showing pages of the
        ' closed document.
        ImgEdit1.Close()
        Thumbnails1.Close()
    End Sub

    Private Sub mnuSetSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Sets only the crop flag; this handler has no Handles clause, so it runs only if wired up
        ' elsewhere.
        ImgEdit1.SetCropSelection = True
    End Sub

    Private Sub mnuGlass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGlass.Click
        ' The first click enables and opens the glass; later clicks take the Else branch and only
        ' call CloseGlass, leaving the EnabledGlass flag to the control.
        If ImgEdit1.EnabledGlass = False Then
            ImgEdit1.EnabledGlass = True
            ImgEdit1.OpenGlass()
        Else
            ImgEdit1.CloseGlass()
        End If
    End Sub

    Private Sub mnuMovePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMovePage.Click
        ' Always passes 2 and 4, whatever page is shown.
        ImgEdit1.MovePage(2, 4)
        ' Editor and thumbnails are refreshed after any page edit, since neither updates the other
        ' on its own here.
        ImgEdit1.ImgEdit_Refresh()
        Thumbnails1.Thumbnail_Refresh()
    End Sub

    Private Sub mnuDeletePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeletePage.Click
        ' Deletes the page currently shown in the editor.
        ImgEdit1.DeletePage(ImgEdit1.Page)
        ImgEdit1.ImgEdit_Refresh()
        ' Read after the refresh so the box shows the page the editor lands on once the deleted
        ' page is gone.
        tstxtPages.Text = ImgEdit1.Page
        Thumbnails1.Thumbnail_Refresh()
    End Sub

    Private Sub mnuAppendFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAppendFromFile.Click
        Dim PageMgr As New frmPageManager
        Dim Filename As String = ""
        Dim PageFrom As Integer = 0
        Dim PageTo As Integer = 0

        PageMgr.Text = "Append pages"
        ' The dialog is modal, so its Filename and page range are read only after it closes.
        PageMgr.ShowDialog()

        ' Cancel or closing the dialog leaves the document unchanged.
        If PageMgr.DialogResult = Windows.Forms.DialogResult.OK Then
            Filename = PageMgr.Filename
            PageFrom = PageMgr.PageFrom
            PageTo = PageMgr.PageTo

            ' Adds pages PageFrom through PageTo of the chosen file; the dialog supplies both
            ' bounds.
            ImgEdit1.AppendPage(Filename, PageFrom, PageTo)
            ImgEdit1.ImgEdit_Refresh()
            Thumbnails1.Thumbnail_Refresh()

        End If
    End Sub

    Private Sub mnuInsertFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsertFromFile.Click
        Dim PageMgr As New frmPageManager
        Dim Filename As String = ""
        Dim PageFrom As Integer = 0
        Dim PageTo As Integer = 0
        Dim BeginAt As Integer = 0

        PageMgr.Text = "Insert pages"
        ' Set before showing the dialog; this and the extra BeginAt value are the only differences
        ' from the append handler.
        PageMgr.IsInsert = True
        PageMgr.ShowDialog()

        If PageMgr.DialogResult = Windows.Forms.DialogResult.OK Then
            Filename = PageMgr.Filename
            PageFrom = PageMgr.PageFrom
            PageTo = PageMgr.PageTo
            BeginAt = PageMgr.BeginAt

            ' BeginAt from the dialog is passed as the position for the inserted range.
            ImgEdit1.InsertPage(Filename, PageFrom, PageTo, BeginAt)
            ImgEdit1.ImgEdit_Refresh()
            Thumbnails1.Thumbnail_Refresh()

        End If

    End Sub

    Private Sub mnuAppendFromScanner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAppendFromScanner.Click
        ' Requires a document opened from a file, because the scan target is derived from its
        ' path.
        If ImgEdit1.FileName = "" Then Exit Sub
        Dim FI As New System.IO.FileInfo(ImgEdit1.FileName)

        ImgScanner.OutputFormat = FileType
        ImgScanner.Compression = Compression
        ' DirectoryName has no trailing separator, so one is appended; a file whose DirectoryName
        ' is X gives Output_Directory X followed by a backslash.
        ImgScanner.Output_Directory = FI.DirectoryName & "\"
        ' Using the open file's own name with multipage forced on aims the scanned pages at the
        ' open file instead of the fixed name used by a normal scan.
        ImgScanner.Output_Multipage_Filename = FI.Name
        ImgScanner.IS_Multipage = True
        ' Scan format and compression still come from the fields set by the options dialogs.
        ImgScanner.ImgScan_Acquire()
    End Sub

    Private Sub mnuRotateMirror_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRotateMirror.Click
        ImgEdit1.Mirror()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        ' Same sequence as the Open toolbar button: on OK set the file name, display, best fit, then
        ' show thumbnails.
        If OpenFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        ImgEdit1.FileName = OpenFileDialog1.FileName
        ImgEdit1.Display()
        ImgEdit1.FitTo(ImgEdit.ImgEdit.ImageFit.BestFit, True)
        Thumbnails1.ShowThumbnails(True)
    End Sub

    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        SaveFileDialog1.ShowDialog()
    End Sub

    Private Sub mnuSelectSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectSource.Click
        ImgScanner.ImgScan_SelectSource()
    End Sub

    Private Sub mnuAcquire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAcquire.Click
        ' Same sequence and directory guard as the Scan toolbar button.
        If OutputDirectory = "" Then Exit Sub
        ImgScanner.OutputFormat = FileType
        ImgScanner.Compression = Compression
        ImgScanner.Output_Directory = OutputDirectory
        ImgScanner.Output_Multipage_Filename = "MULTI00001.tif"
        ImgScanner.IS_Multipage = Multipage
        ImgScanner.ImgScan_Acquire()
    End Sub

    Private Sub mnPagePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnPagePrevious.Click
        ImgEdit1.PreviousPage()
        ' Reads Selected_Page back after the move, as the toolbar page buttons do.
        tstxtPages.Text = ImgEdit1.Selected_Page.ToString()
    End Sub

    Private Sub mnuPageNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPageNext.Click
        ImgEdit1.NextPage()
        tstxtPages.Text = ImgEdit1.Selected_Page.ToString()
    End Sub

    Private Sub mnuOriginalSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOriginalSize.Click
        ImgEdit1.FitTo(ImgEdit.ImgEdit.ImageFit.OriginalSize, True)
    End Sub

    Private Sub mnuBestFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBestFit.Click
        ImgEdit1.FitTo(ImgEdit.ImgEdit.ImageFit.BestFit, True)
    End Sub

    Private Sub mnuFitToWidth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFitToWidth.Click
        ImgEdit1.FitTo(ImgEdit.ImgEdit.ImageFit.FitToWidth, True)
    End Sub

    Private Sub mnuRotateLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRotateLeft.Click
        ImgEdit1.RotateLeft()
    End Sub

    Private Sub mnuRotateFlip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRotateFlip.Click
        ImgEdit1.Flip()
    End Sub

    Private Sub mnuRotateRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRotateRight.Click
        ImgEdit1.RotateRight()
    End Sub

    Private Sub mnuMoreZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMoreZoom.Click
        ImgEdit1.MoreZoom()
    End Sub

    Private Sub mnuLessZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLessZoom.Click
        ImgEdit1.LessZoom()
    End Sub

    Private Sub mnuScannerOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScannerOptions.Click

        Dim frmScanner As New frmScannerOptions
        ' Settings are copied only on OK, so Cancel keeps every earlier value.
        frmScanner.ShowDialog()

        If frmScanner.DialogResult = Windows.Forms.DialogResult.OK Then
            ' Does not touch SelectedPage, which only the save options dialog sets.
            FileType = frmScanner.FileType
            Compression = frmScanner.Compression
            Multipage = frmScanner.Multipage
            OutputDirectory = frmScanner.OutputDirectory
            JPGQuality = frmScanner.JPGQuality
        End If
    End Sub

    Private Sub mnuSaveOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveOptions.Click
        Dim frmSave As New frmSaveOptions
        ' Like the scanner options dialog, changes apply only when it returns OK.
        frmSave.ShowDialog()

        If frmSave.DialogResult = Windows.Forms.DialogResult.OK Then
            ' Does not touch Multipage or OutputDirectory, so scan targets survive a change of
            ' save options.
            FileType = frmSave.FileType
            Compression = frmSave.Compression
            SelectedPage = frmSave.SelectedPage
            JPGQuality = frmSave.JPGQuality
        End If
    End Sub

    Private Sub mnuCroppingSetSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCroppingSetSelection.Click
        ' Both flags are set, crop first, so the next selection is made as a crop selection for
        ' CropImage to use.
        ImgEdit1.SetCropSelection = True
        ImgEdit1.SetSelection = True
    End Sub

    Private Sub mnuCropImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCropImage.Click
        ' Crops using the selection made after mnuCroppingSetSelection_Click.
        ImgEdit1.CropImage()
    End Sub

    Private Sub mnuAutoCrop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoCrop.Click
        ImgEdit1.AutoCropImage()
    End Sub

    Private Sub mnuClearSelecction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClearSelecction.Click

        ImgEdit1.ClearSelection()

    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim frmAbout As New frmAbout
        frmAbout.ShowDialog()
    End Sub

    Private Sub mnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrint.Click
        ImgEdit1.Print()
    End Sub

    Private Sub mnuDeskew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeskew.Click
        ImgEdit1.DeskewImage()
    End Sub

    Private Sub mnuInvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInvert.Click
        ImgEdit1.Filter_Invert()
    End Sub

    Private Sub mnuGrayscale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGrayscale.Click
        ImgEdit1.Filter_GrayScale()
    End Sub

    Private Sub mnuGaussianBlur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGaussianBlur.Click
        ImgEdit1.Filter_GaussianBlur()
    End Sub

    Private Sub mnuMeanRemoval_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMeanRemoval.Click
        ImgEdit1.Filter_MeanRemoval()
    End Sub

    Private Sub mnuMoire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMoire.Click
        ImgEdit1.Filter_Moire()
    End Sub

    Private Sub mnuPixelateGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPixelateGrid.Click
        ' True and False pick between the two pixelate menu variants; the same pattern serves
        ' Sphere, Swirl, TimeWrap and Water, whose menu names mark True as anti-aliased.
        ImgEdit1.Filter_Pixelate(True)
    End Sub

    Private Sub mnuPixelateNoGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPixelateNoGrid.Click
        ImgEdit1.Filter_Pixelate(False)
    End Sub

    Private Sub mnuRandomJitter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRandomJitter.Click
        ImgEdit1.Filter_RandomJitter()
    End Sub

    Private Sub mnuSphereAntiAlias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSphereAntiAlias.Click
        ImgEdit1.Filter_Sphere(True)
    End Sub

    Private Sub mnuSphereNoAntiAlias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSphereNoAntiAlias.Click
        ImgEdit1.Filter_Sphere(False)
    End Sub

    Private Sub mnuSwirlAntiAlias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSwirlAntiAlias.Click
        ImgEdit1.Filter_Swirl(True)
    End Sub

    Private Sub mnuSwirlNoAntiAlias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSwirlNoAntiAlias.Click
        ImgEdit1.Filter_Swirl(False)
    End Sub

    Private Sub mnuTimeWrapAntiAlias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTimeWrapAntiAlias.Click
        ImgEdit1.Filter_TimeWrap(True)
    End Sub

    Private Sub mnuTimeWrapNoAntiAlias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTimeWrapNoAntiAlias.Click
        ImgEdit1.Filter_TimeWrap(False)
    End Sub

    Private Sub mnuWaterAntiAlias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWaterAntiAlias.Click
        ImgEdit1.Filter_Water(True)

    End Sub

    Private Sub mnuWaterNoAntiAlias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWaterNoAntiAlias.Click
        ImgEdit1.Filter_Water(False)

    End Sub

    Private Sub mnuSmooth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSmooth.Click
        ImgEdit1.Filter_Smooth()
    End Sub

    Private Sub mnuSharpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSharpen.Click
        ImgEdit1.Filter_Sharpen()
    End Sub

    Private Sub mnuBrightness_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBrightness.Click
        Dim Fv As New frmFilterValue
        Dim Value As Integer = 0

        Fv.Text = "Brightness"
        ' The range is set before ShowDialog so the track bar opens with bounds -100 to 100;
        ' contrast uses the same range.
        Fv.TrackBar1.Minimum = -100
        Fv.TrackBar1.Maximum = 100
        Fv.ShowDialog()

        If Fv.DialogResult = Windows.Forms.DialogResult.OK Then
            ' The chosen value goes to the filter only after OK; on Cancel nothing is applied.
            Value = Fv.Value
            ImgEdit1.Filter_Brightness(Value)
        End If
    End Sub

    Private Sub mnuColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuColor.Click
        Dim Fvs As New frmFilterValues
        Dim rs As Integer = 0
        Dim gs As Integer = 0
        Dim bs As Integer = 0

        Fvs.Text = "Color"
        ' No ranges are set here, unlike the single-value filters; the three channel values come
        ' from the dialog as it stands.
        Fvs.ShowDialog()

        If Fvs.DialogResult = Windows.Forms.DialogResult.OK Then
            rs = Fvs.Red
            gs = Fvs.Green
            bs = Fvs.Blue
            ' Red, green and blue are passed in that order.
            ImgEdit1.Filter_Color(rs, gs, bs)
        End If

    End Sub

    Private Sub mnuContrast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContrast.Click
        Dim Fv As New frmFilterValue
        Dim Value As Integer = 0

        Fv.Text = "Contrast"
        Fv.TrackBar1.Minimum = -100
        Fv.TrackBar1.Maximum = 100
        Fv.ShowDialog()

        If Fv.DialogResult = Windows.Forms.DialogResult.OK Then
            Value = Fv.Value
            ImgEdit1.Filter_Contrast(Value)
        End If
    End Sub

    Private Sub mnuGama_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGama.Click
        Dim Fvs As New frmFilterValues
        Dim rs As Integer = 0
        Dim gs As Integer = 0
        Dim bs As Integer = 0

        Fvs.Text = "Gama"
        Fvs.ShowDialog()

        If Fvs.DialogResult = Windows.Forms.DialogResult.OK Then
            rs = Fvs.Red
            gs = Fvs.Green
            bs = Fvs.Blue
            ' Gama takes the same three-channel input and order as the Color filter.
            ImgEdit1.Filter_Gama(rs, gs, bs)
        End If
    End Sub

    Private Sub mnuDetectQuick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDetectQuick.Click
        ImgEdit1.Filter_EdgeDetectQuick()
    End Sub

    Private Sub mnuDifference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDifference.Click
        Dim Fv As New frmFilterValue
        Dim Value As Integer = 0

        Fv.Text = "Difference"
        ' Edge filters that take a value use a range of 0 to 255 instead of the -100 to 100 used
        ' for brightness and contrast.
        Fv.TrackBar1.Minimum = 0
        Fv.TrackBar1.Maximum = 255
        Fv.ShowDialog()

        If Fv.DialogResult = Windows.Forms.DialogResult.OK Then
            Value = Fv.Value
            ImgEdit1.Filter_EdgeDifference(Value)
        End If
    End Sub

    Private Sub mnuEdgeEnhance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdgeEnhance.Click
        Dim Fv As New frmFilterValue
        Dim Value As Integer = 0

        Fv.Text = "Enhance"
        Fv.TrackBar1.Minimum = 0
        Fv.TrackBar1.Maximum = 255
        Fv.ShowDialog()

        If Fv.DialogResult = Windows.Forms.DialogResult.OK Then
            Value = Fv.Value
            ImgEdit1.Filter_EdgeEnhance(Value)
        End If
    End Sub

    Private Sub mnuHomogenity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHomogenity.Click
        Dim Fv As New frmFilterValue
        Dim Value As Integer = 0

        Fv.Text = "Homogenity"
        Fv.TrackBar1.Minimum = 0
        Fv.TrackBar1.Maximum = 255
        Fv.ShowDialog()

        If Fv.DialogResult = Windows.Forms.DialogResult.OK Then
            Value = Fv.Value
            ImgEdit1.Filter_EdgeHomogenity(Value)
        End If
    End Sub

    Private Sub mnuHorizontal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHorizontal.Click
        ImgEdit1.Filter_EdgeHorizontal()
    End Sub

    Private Sub mnuKirsh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKirsh.Click
        Dim Fv As New frmFilterValue
        Dim Value As Integer = 0

        Fv.Text = "Kirsh"
        Fv.TrackBar1.Minimum = 0
        Fv.TrackBar1.Maximum = 255
        Fv.ShowDialog()

        If Fv.DialogResult = Windows.Forms.DialogResult.OK Then
            Value = Fv.Value
            ' Like the other edge filters with a value, it is applied only when the dialog returns
            ' OK.
            ImgEdit1.Filter_EdgeKirsh(Value)
        End If
    End Sub

    Private Sub mnuPrewitt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrewitt.Click
        Dim Fv As New frmFilterValue
        Dim Value As Integer = 0

        Fv.Text = "Prewitt"
        Fv.TrackBar1.Minimum = 0
        Fv.TrackBar1.Maximum = 255
        Fv.ShowDialog()

        If Fv.DialogResult = Windows.Forms.DialogResult.OK Then
            Value = Fv.Value
            ImgEdit1.Filter_EdgePrewitt(Value)
        End If
    End Sub

    Private Sub mnuSobel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSobel.Click
        Dim Fv As New frmFilterValue
        Dim Value As Integer = 0

        Fv.Text = "Sobel"
        Fv.TrackBar1.Minimum = 0
        Fv.TrackBar1.Maximum = 255
        Fv.ShowDialog()

        If Fv.DialogResult = Windows.Forms.DialogResult.OK Then
            Value = Fv.Value
            ' Called by its method name Filter_EdgeSobell; the menu item and dialog title say
            ' Sobel.
            ImgEdit1.Filter_EdgeSobell(Value)
        End If
    End Sub

    Private Sub mnuVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVertical.Click
        ImgEdit1.Filter_EdgeVertical()
    End Sub

End Class
