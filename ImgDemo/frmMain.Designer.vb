<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.tsTop = New System.Windows.Forms.ToolStrip
        Me.tsbtnOpen = New System.Windows.Forms.ToolStripButton
        Me.tsbtnSave = New System.Windows.Forms.ToolStripButton
        Me.tsbtnPrint = New System.Windows.Forms.ToolStripButton
        Me.tsbtnScan = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbtnRotateLeft = New System.Windows.Forms.ToolStripButton
        Me.tsbtnFlip = New System.Windows.Forms.ToolStripButton
        Me.tsbtnRotateRight = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbtnZoomUp = New System.Windows.Forms.ToolStripButton
        Me.tsbtnZoomDown = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbtnPageDown = New System.Windows.Forms.ToolStripButton
        Me.tstxtPages = New System.Windows.Forms.ToolStripTextBox
        Me.tsbtnPageUp = New System.Windows.Forms.ToolStripButton
        Me.tsbtnSelection = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbtnActualSize = New System.Windows.Forms.ToolStripButton
        Me.tsbtnBestFit = New System.Windows.Forms.ToolStripButton
        Me.tsbtnFitWidth = New System.Windows.Forms.ToolStripButton
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSelectSource = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAcquire = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnPagePrevious = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageNext = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFitTo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOriginalSize = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBestFit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFitToWidth = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRotate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRotateLeft = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRotateFlip = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRotateRight = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRotateMirror = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMoreZoom = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLessZoom = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertPage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertFromFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAppendPage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAppendFromFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAppendFromScanner = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDeletePage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMovePage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCropping = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCroppingSetSelection = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCropImage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoCrop = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuClearSelecction = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFilters = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInvert = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGrayscale = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGaussianBlur = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMeanRemoval = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMoire = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRandomJitter = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPixelate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPixelateGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPixelateNoGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSphere = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSphereAntiAlias = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSphereNoAntiAlias = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSwirl = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSwirlAntiAlias = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSwirlNoAntiAlias = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimeWrap = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimeWrapAntiAlias = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimeWrapNoAntiAlias = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWater = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWaterAntiAlias = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWaterNoAntiAlias = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEnhance = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSmooth = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSharpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBrightness = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuColor = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuContrast = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGama = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdge = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDetectQuick = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDifference = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdgeEnhance = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHomogenity = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHorizontal = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuKirsh = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrewitt = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSobel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuVertical = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGlass = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuScannerOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDeskew = New System.Windows.Forms.ToolStripMenuItem
        Me.Thumbnails1 = New ImgThumbnail.Thumbnails
        Me.ImgScanner = New ImgScan.ImgScanner(Me.components)
        Me.ImgEdit1 = New ImgEdit.ImgEdit
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsTop.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(32, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(150, 150)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "Image Files (*.jpg *.tif *.bmp *.gif *.png)|*.jpg;*.tif;*.bmp;*.gif;*.png"
        Me.OpenFileDialog1.Title = "Select a image file..."
        '
        'tsTop
        '
        Me.tsTop.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnOpen, Me.tsbtnSave, Me.tsbtnPrint, Me.tsbtnScan, Me.ToolStripSeparator1, Me.tsbtnRotateLeft, Me.tsbtnFlip, Me.tsbtnRotateRight, Me.ToolStripSeparator2, Me.tsbtnZoomUp, Me.tsbtnZoomDown, Me.ToolStripSeparator3, Me.tsbtnPageDown, Me.tstxtPages, Me.tsbtnPageUp, Me.tsbtnSelection, Me.ToolStripSeparator4, Me.tsbtnActualSize, Me.tsbtnBestFit, Me.tsbtnFitWidth})
        Me.tsTop.Location = New System.Drawing.Point(0, 24)
        Me.tsTop.Name = "tsTop"
        Me.tsTop.Size = New System.Drawing.Size(712, 25)
        Me.tsTop.TabIndex = 0
        Me.tsTop.Text = "ToolStrip1"
        '
        'tsbtnOpen
        '
        Me.tsbtnOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnOpen.Image = CType(resources.GetObject("tsbtnOpen.Image"), System.Drawing.Image)
        Me.tsbtnOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnOpen.Name = "tsbtnOpen"
        Me.tsbtnOpen.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnOpen.Text = "Open"
        '
        'tsbtnSave
        '
        Me.tsbtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnSave.Image = CType(resources.GetObject("tsbtnSave.Image"), System.Drawing.Image)
        Me.tsbtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSave.Name = "tsbtnSave"
        Me.tsbtnSave.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnSave.Text = "Save"
        '
        'tsbtnPrint
        '
        Me.tsbtnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnPrint.Image = CType(resources.GetObject("tsbtnPrint.Image"), System.Drawing.Image)
        Me.tsbtnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnPrint.Name = "tsbtnPrint"
        Me.tsbtnPrint.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnPrint.Text = "Print"
        '
        'tsbtnScan
        '
        Me.tsbtnScan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnScan.Image = CType(resources.GetObject("tsbtnScan.Image"), System.Drawing.Image)
        Me.tsbtnScan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnScan.Name = "tsbtnScan"
        Me.tsbtnScan.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnScan.Text = "Scan"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbtnRotateLeft
        '
        Me.tsbtnRotateLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnRotateLeft.Image = CType(resources.GetObject("tsbtnRotateLeft.Image"), System.Drawing.Image)
        Me.tsbtnRotateLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnRotateLeft.Name = "tsbtnRotateLeft"
        Me.tsbtnRotateLeft.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnRotateLeft.Text = "Rotate Left"
        '
        'tsbtnFlip
        '
        Me.tsbtnFlip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnFlip.Image = CType(resources.GetObject("tsbtnFlip.Image"), System.Drawing.Image)
        Me.tsbtnFlip.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnFlip.Name = "tsbtnFlip"
        Me.tsbtnFlip.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnFlip.Text = "Flip"
        '
        'tsbtnRotateRight
        '
        Me.tsbtnRotateRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnRotateRight.Image = CType(resources.GetObject("tsbtnRotateRight.Image"), System.Drawing.Image)
        Me.tsbtnRotateRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnRotateRight.Name = "tsbtnRotateRight"
        Me.tsbtnRotateRight.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnRotateRight.Text = "Rotate Right"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbtnZoomUp
        '
        Me.tsbtnZoomUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnZoomUp.Image = CType(resources.GetObject("tsbtnZoomUp.Image"), System.Drawing.Image)
        Me.tsbtnZoomUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnZoomUp.Name = "tsbtnZoomUp"
        Me.tsbtnZoomUp.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnZoomUp.Text = "Zoom +"
        '
        'tsbtnZoomDown
        '
        Me.tsbtnZoomDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnZoomDown.Image = CType(resources.GetObject("tsbtnZoomDown.Image"), System.Drawing.Image)
        Me.tsbtnZoomDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnZoomDown.Name = "tsbtnZoomDown"
        Me.tsbtnZoomDown.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnZoomDown.Text = "Zoom -"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbtnPageDown
        '
        Me.tsbtnPageDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnPageDown.Image = CType(resources.GetObject("tsbtnPageDown.Image"), System.Drawing.Image)
        Me.tsbtnPageDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnPageDown.Name = "tsbtnPageDown"
        Me.tsbtnPageDown.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnPageDown.Text = "Previous Page"
        '
        'tstxtPages
        '
        Me.tstxtPages.AutoSize = False
        Me.tstxtPages.MaxLength = 3
        Me.tstxtPages.Name = "tstxtPages"
        Me.tstxtPages.Size = New System.Drawing.Size(30, 22)
        Me.tstxtPages.Text = "0"
        Me.tstxtPages.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tsbtnPageUp
        '
        Me.tsbtnPageUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnPageUp.Image = CType(resources.GetObject("tsbtnPageUp.Image"), System.Drawing.Image)
        Me.tsbtnPageUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnPageUp.Name = "tsbtnPageUp"
        Me.tsbtnPageUp.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnPageUp.Text = "Next Page"
        '
        'tsbtnSelection
        '
        Me.tsbtnSelection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnSelection.Image = CType(resources.GetObject("tsbtnSelection.Image"), System.Drawing.Image)
        Me.tsbtnSelection.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSelection.Name = "tsbtnSelection"
        Me.tsbtnSelection.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnSelection.Text = "Selection"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'tsbtnActualSize
        '
        Me.tsbtnActualSize.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnActualSize.Image = CType(resources.GetObject("tsbtnActualSize.Image"), System.Drawing.Image)
        Me.tsbtnActualSize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnActualSize.Name = "tsbtnActualSize"
        Me.tsbtnActualSize.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnActualSize.Text = "Actual Size"
        '
        'tsbtnBestFit
        '
        Me.tsbtnBestFit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnBestFit.Image = CType(resources.GetObject("tsbtnBestFit.Image"), System.Drawing.Image)
        Me.tsbtnBestFit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnBestFit.Name = "tsbtnBestFit"
        Me.tsbtnBestFit.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnBestFit.Text = "Best Fit"
        '
        'tsbtnFitWidth
        '
        Me.tsbtnFitWidth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnFitWidth.Image = CType(resources.GetObject("tsbtnFitWidth.Image"), System.Drawing.Image)
        Me.tsbtnFitWidth.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnFitWidth.Name = "tsbtnFitWidth"
        Me.tsbtnFitWidth.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnFitWidth.Text = "Fit to Width"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "TIF Image|*.tif|BMP Image|*.bmp|JPG Image|*.jpg|GIF Image|*.gif|PNG Image|*.png"
        Me.SaveFileDialog1.Title = "Select the image path..."
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem, Me.mnuEdit, Me.mnuFilters, Me.mnuEnhance, Me.mnuEdge, Me.ToolsToolStripMenuItem, Me.mnuOptions, Me.AboutToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(712, 24)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpen, Me.mnuSave, Me.mnuClose, Me.ToolStripMenuItem1, Me.mnuPrint, Me.ToolStripSeparator5, Me.mnuSelectSource, Me.mnuAcquire, Me.ToolStripSeparator6, Me.mnuExit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'mnuOpen
        '
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.Size = New System.Drawing.Size(152, 22)
        Me.mnuOpen.Text = "Open"
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(152, 22)
        Me.mnuSave.Text = "Save"
        '
        'mnuClose
        '
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Size = New System.Drawing.Size(152, 22)
        Me.mnuClose.Text = "Close"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(149, 6)
        '
        'mnuPrint
        '
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Size = New System.Drawing.Size(152, 22)
        Me.mnuPrint.Text = "Print"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(149, 6)
        '
        'mnuSelectSource
        '
        Me.mnuSelectSource.Name = "mnuSelectSource"
        Me.mnuSelectSource.Size = New System.Drawing.Size(152, 22)
        Me.mnuSelectSource.Text = "Select Source"
        '
        'mnuAcquire
        '
        Me.mnuAcquire.Name = "mnuAcquire"
        Me.mnuAcquire.Size = New System.Drawing.Size(152, 22)
        Me.mnuAcquire.Text = "Acquire"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(149, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(152, 22)
        Me.mnuExit.Text = "Exit"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPage, Me.mnuFitTo, Me.mnuRotate, Me.mnuMoreZoom, Me.mnuLessZoom})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(41, 20)
        Me.ViewToolStripMenuItem.Text = "View"
        '
        'mnuPage
        '
        Me.mnuPage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnPagePrevious, Me.mnuPageNext})
        Me.mnuPage.Name = "mnuPage"
        Me.mnuPage.Size = New System.Drawing.Size(152, 22)
        Me.mnuPage.Text = "Page"
        '
        'mnPagePrevious
        '
        Me.mnPagePrevious.Name = "mnPagePrevious"
        Me.mnPagePrevious.Size = New System.Drawing.Size(152, 22)
        Me.mnPagePrevious.Text = "Previous"
        '
        'mnuPageNext
        '
        Me.mnuPageNext.Name = "mnuPageNext"
        Me.mnuPageNext.Size = New System.Drawing.Size(152, 22)
        Me.mnuPageNext.Text = "Next"
        '
        'mnuFitTo
        '
        Me.mnuFitTo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOriginalSize, Me.mnuBestFit, Me.mnuFitToWidth})
        Me.mnuFitTo.Name = "mnuFitTo"
        Me.mnuFitTo.Size = New System.Drawing.Size(152, 22)
        Me.mnuFitTo.Text = "Fit To"
        '
        'mnuOriginalSize
        '
        Me.mnuOriginalSize.Name = "mnuOriginalSize"
        Me.mnuOriginalSize.Size = New System.Drawing.Size(152, 22)
        Me.mnuOriginalSize.Text = "Original Size"
        '
        'mnuBestFit
        '
        Me.mnuBestFit.Name = "mnuBestFit"
        Me.mnuBestFit.Size = New System.Drawing.Size(152, 22)
        Me.mnuBestFit.Text = "Best Fit"
        '
        'mnuFitToWidth
        '
        Me.mnuFitToWidth.Name = "mnuFitToWidth"
        Me.mnuFitToWidth.Size = New System.Drawing.Size(152, 22)
        Me.mnuFitToWidth.Text = "Fit To Width"
        '
        'mnuRotate
        '
        Me.mnuRotate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRotateLeft, Me.mnuRotateFlip, Me.mnuRotateRight, Me.mnuRotateMirror})
        Me.mnuRotate.Name = "mnuRotate"
        Me.mnuRotate.Size = New System.Drawing.Size(152, 22)
        Me.mnuRotate.Text = "Rotate"
        '
        'mnuRotateLeft
        '
        Me.mnuRotateLeft.Name = "mnuRotateLeft"
        Me.mnuRotateLeft.Size = New System.Drawing.Size(152, 22)
        Me.mnuRotateLeft.Text = "Left"
        '
        'mnuRotateFlip
        '
        Me.mnuRotateFlip.Name = "mnuRotateFlip"
        Me.mnuRotateFlip.Size = New System.Drawing.Size(152, 22)
        Me.mnuRotateFlip.Text = "Flip"
        '
        'mnuRotateRight
        '
        Me.mnuRotateRight.Name = "mnuRotateRight"
        Me.mnuRotateRight.Size = New System.Drawing.Size(152, 22)
        Me.mnuRotateRight.Text = "Right"
        '
        'mnuRotateMirror
        '
        Me.mnuRotateMirror.Name = "mnuRotateMirror"
        Me.mnuRotateMirror.Size = New System.Drawing.Size(152, 22)
        Me.mnuRotateMirror.Text = "Mirror"
        '
        'mnuMoreZoom
        '
        Me.mnuMoreZoom.Name = "mnuMoreZoom"
        Me.mnuMoreZoom.Size = New System.Drawing.Size(152, 22)
        Me.mnuMoreZoom.Text = "Zoom +"
        '
        'mnuLessZoom
        '
        Me.mnuLessZoom.Name = "mnuLessZoom"
        Me.mnuLessZoom.Size = New System.Drawing.Size(152, 22)
        Me.mnuLessZoom.Text = "Zoom -"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInsertPage, Me.mnuAppendPage, Me.mnuDeletePage, Me.mnuMovePage, Me.mnuCropping, Me.mnuDeskew})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(37, 20)
        Me.mnuEdit.Text = "Edit"
        '
        'mnuInsertPage
        '
        Me.mnuInsertPage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInsertFromFile})
        Me.mnuInsertPage.Name = "mnuInsertPage"
        Me.mnuInsertPage.Size = New System.Drawing.Size(152, 22)
        Me.mnuInsertPage.Text = "Insert Page"
        '
        'mnuInsertFromFile
        '
        Me.mnuInsertFromFile.Name = "mnuInsertFromFile"
        Me.mnuInsertFromFile.Size = New System.Drawing.Size(128, 22)
        Me.mnuInsertFromFile.Text = "From File"
        '
        'mnuAppendPage
        '
        Me.mnuAppendPage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppendFromFile, Me.mnuAppendFromScanner})
        Me.mnuAppendPage.Name = "mnuAppendPage"
        Me.mnuAppendPage.Size = New System.Drawing.Size(152, 22)
        Me.mnuAppendPage.Text = "Append Page"
        '
        'mnuAppendFromFile
        '
        Me.mnuAppendFromFile.Name = "mnuAppendFromFile"
        Me.mnuAppendFromFile.Size = New System.Drawing.Size(151, 22)
        Me.mnuAppendFromFile.Text = "From File"
        '
        'mnuAppendFromScanner
        '
        Me.mnuAppendFromScanner.Name = "mnuAppendFromScanner"
        Me.mnuAppendFromScanner.Size = New System.Drawing.Size(151, 22)
        Me.mnuAppendFromScanner.Text = "From Scanner"
        '
        'mnuDeletePage
        '
        Me.mnuDeletePage.Name = "mnuDeletePage"
        Me.mnuDeletePage.Size = New System.Drawing.Size(152, 22)
        Me.mnuDeletePage.Text = "Delete Page"
        '
        'mnuMovePage
        '
        Me.mnuMovePage.Name = "mnuMovePage"
        Me.mnuMovePage.Size = New System.Drawing.Size(152, 22)
        Me.mnuMovePage.Text = "Move Page"
        '
        'mnuCropping
        '
        Me.mnuCropping.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCroppingSetSelection, Me.mnuCropImage, Me.mnuAutoCrop, Me.mnuClearSelecction})
        Me.mnuCropping.Name = "mnuCropping"
        Me.mnuCropping.Size = New System.Drawing.Size(152, 22)
        Me.mnuCropping.Text = "Cropping"
        '
        'mnuCroppingSetSelection
        '
        Me.mnuCroppingSetSelection.Name = "mnuCroppingSetSelection"
        Me.mnuCroppingSetSelection.Size = New System.Drawing.Size(156, 22)
        Me.mnuCroppingSetSelection.Text = "Set Selection"
        '
        'mnuCropImage
        '
        Me.mnuCropImage.Name = "mnuCropImage"
        Me.mnuCropImage.Size = New System.Drawing.Size(156, 22)
        Me.mnuCropImage.Text = "Crop Image"
        '
        'mnuAutoCrop
        '
        Me.mnuAutoCrop.Name = "mnuAutoCrop"
        Me.mnuAutoCrop.Size = New System.Drawing.Size(156, 22)
        Me.mnuAutoCrop.Text = "Auto Crop"
        '
        'mnuClearSelecction
        '
        Me.mnuClearSelecction.Name = "mnuClearSelecction"
        Me.mnuClearSelecction.Size = New System.Drawing.Size(156, 22)
        Me.mnuClearSelecction.Text = "Clear Selection"
        '
        'mnuFilters
        '
        Me.mnuFilters.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInvert, Me.mnuGrayscale, Me.mnuGaussianBlur, Me.mnuMeanRemoval, Me.mnuMoire, Me.mnuRandomJitter, Me.mnuPixelate, Me.mnuSphere, Me.mnuSwirl, Me.mnuTimeWrap, Me.mnuWater})
        Me.mnuFilters.Name = "mnuFilters"
        Me.mnuFilters.Size = New System.Drawing.Size(48, 20)
        Me.mnuFilters.Text = "Filters"
        '
        'mnuInvert
        '
        Me.mnuInvert.Name = "mnuInvert"
        Me.mnuInvert.Size = New System.Drawing.Size(155, 22)
        Me.mnuInvert.Text = "Invert"
        '
        'mnuGrayscale
        '
        Me.mnuGrayscale.Name = "mnuGrayscale"
        Me.mnuGrayscale.Size = New System.Drawing.Size(155, 22)
        Me.mnuGrayscale.Text = "Grayscale"
        '
        'mnuGaussianBlur
        '
        Me.mnuGaussianBlur.Name = "mnuGaussianBlur"
        Me.mnuGaussianBlur.Size = New System.Drawing.Size(155, 22)
        Me.mnuGaussianBlur.Text = "Gaussian Blur"
        '
        'mnuMeanRemoval
        '
        Me.mnuMeanRemoval.Name = "mnuMeanRemoval"
        Me.mnuMeanRemoval.Size = New System.Drawing.Size(155, 22)
        Me.mnuMeanRemoval.Text = "Mean Removal"
        '
        'mnuMoire
        '
        Me.mnuMoire.Name = "mnuMoire"
        Me.mnuMoire.Size = New System.Drawing.Size(155, 22)
        Me.mnuMoire.Text = "Moire"
        '
        'mnuRandomJitter
        '
        Me.mnuRandomJitter.Name = "mnuRandomJitter"
        Me.mnuRandomJitter.Size = New System.Drawing.Size(155, 22)
        Me.mnuRandomJitter.Text = "Random Jitter"
        '
        'mnuPixelate
        '
        Me.mnuPixelate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPixelateGrid, Me.mnuPixelateNoGrid})
        Me.mnuPixelate.Name = "mnuPixelate"
        Me.mnuPixelate.Size = New System.Drawing.Size(155, 22)
        Me.mnuPixelate.Text = "Pixelate"
        '
        'mnuPixelateGrid
        '
        Me.mnuPixelateGrid.Name = "mnuPixelateGrid"
        Me.mnuPixelateGrid.Size = New System.Drawing.Size(120, 22)
        Me.mnuPixelateGrid.Text = "Grid"
        '
        'mnuPixelateNoGrid
        '
        Me.mnuPixelateNoGrid.Name = "mnuPixelateNoGrid"
        Me.mnuPixelateNoGrid.Size = New System.Drawing.Size(120, 22)
        Me.mnuPixelateNoGrid.Text = "No Grid"
        '
        'mnuSphere
        '
        Me.mnuSphere.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSphereAntiAlias, Me.mnuSphereNoAntiAlias})
        Me.mnuSphere.Name = "mnuSphere"
        Me.mnuSphere.Size = New System.Drawing.Size(155, 22)
        Me.mnuSphere.Text = "Sphere"
        '
        'mnuSphereAntiAlias
        '
        Me.mnuSphereAntiAlias.Name = "mnuSphereAntiAlias"
        Me.mnuSphereAntiAlias.Size = New System.Drawing.Size(146, 22)
        Me.mnuSphereAntiAlias.Text = "Anti-Alias"
        '
        'mnuSphereNoAntiAlias
        '
        Me.mnuSphereNoAntiAlias.Name = "mnuSphereNoAntiAlias"
        Me.mnuSphereNoAntiAlias.Size = New System.Drawing.Size(146, 22)
        Me.mnuSphereNoAntiAlias.Text = "No Anti-Alias"
        '
        'mnuSwirl
        '
        Me.mnuSwirl.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSwirlAntiAlias, Me.mnuSwirlNoAntiAlias})
        Me.mnuSwirl.Name = "mnuSwirl"
        Me.mnuSwirl.Size = New System.Drawing.Size(155, 22)
        Me.mnuSwirl.Text = "Swirl"
        '
        'mnuSwirlAntiAlias
        '
        Me.mnuSwirlAntiAlias.Name = "mnuSwirlAntiAlias"
        Me.mnuSwirlAntiAlias.Size = New System.Drawing.Size(146, 22)
        Me.mnuSwirlAntiAlias.Text = "Anti-Alias"
        '
        'mnuSwirlNoAntiAlias
        '
        Me.mnuSwirlNoAntiAlias.Name = "mnuSwirlNoAntiAlias"
        Me.mnuSwirlNoAntiAlias.Size = New System.Drawing.Size(146, 22)
        Me.mnuSwirlNoAntiAlias.Text = "No Anti-Alias"
        '
        'mnuTimeWrap
        '
        Me.mnuTimeWrap.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTimeWrapAntiAlias, Me.mnuTimeWrapNoAntiAlias})
        Me.mnuTimeWrap.Name = "mnuTimeWrap"
        Me.mnuTimeWrap.Size = New System.Drawing.Size(155, 22)
        Me.mnuTimeWrap.Text = "Time Wrap"
        '
        'mnuTimeWrapAntiAlias
        '
        Me.mnuTimeWrapAntiAlias.Name = "mnuTimeWrapAntiAlias"
        Me.mnuTimeWrapAntiAlias.Size = New System.Drawing.Size(146, 22)
        Me.mnuTimeWrapAntiAlias.Text = "Anti-Alias"
        '
        'mnuTimeWrapNoAntiAlias
        '
        Me.mnuTimeWrapNoAntiAlias.Name = "mnuTimeWrapNoAntiAlias"
        Me.mnuTimeWrapNoAntiAlias.Size = New System.Drawing.Size(146, 22)
        Me.mnuTimeWrapNoAntiAlias.Text = "No Anti-Alias"
        '
        'mnuWater
        '
        Me.mnuWater.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWaterAntiAlias, Me.mnuWaterNoAntiAlias})
        Me.mnuWater.Name = "mnuWater"
        Me.mnuWater.Size = New System.Drawing.Size(155, 22)
        Me.mnuWater.Text = "Water"
        '
        'mnuWaterAntiAlias
        '
        Me.mnuWaterAntiAlias.Name = "mnuWaterAntiAlias"
        Me.mnuWaterAntiAlias.Size = New System.Drawing.Size(146, 22)
        Me.mnuWaterAntiAlias.Text = "Anti-Alias"
        '
        'mnuWaterNoAntiAlias
        '
        Me.mnuWaterNoAntiAlias.Name = "mnuWaterNoAntiAlias"
        Me.mnuWaterNoAntiAlias.Size = New System.Drawing.Size(146, 22)
        Me.mnuWaterNoAntiAlias.Text = "No Anti-Alias"
        '
        'mnuEnhance
        '
        Me.mnuEnhance.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSmooth, Me.mnuSharpen, Me.mnuBrightness, Me.mnuColor, Me.mnuContrast, Me.mnuGama})
        Me.mnuEnhance.Name = "mnuEnhance"
        Me.mnuEnhance.Size = New System.Drawing.Size(60, 20)
        Me.mnuEnhance.Text = "Enhance"
        '
        'mnuSmooth
        '
        Me.mnuSmooth.Name = "mnuSmooth"
        Me.mnuSmooth.Size = New System.Drawing.Size(152, 22)
        Me.mnuSmooth.Text = "Smooth"
        '
        'mnuSharpen
        '
        Me.mnuSharpen.Name = "mnuSharpen"
        Me.mnuSharpen.Size = New System.Drawing.Size(152, 22)
        Me.mnuSharpen.Text = "Sharpen"
        '
        'mnuBrightness
        '
        Me.mnuBrightness.Name = "mnuBrightness"
        Me.mnuBrightness.Size = New System.Drawing.Size(152, 22)
        Me.mnuBrightness.Text = "Brightness"
        '
        'mnuColor
        '
        Me.mnuColor.Name = "mnuColor"
        Me.mnuColor.Size = New System.Drawing.Size(152, 22)
        Me.mnuColor.Text = "Color"
        '
        'mnuContrast
        '
        Me.mnuContrast.Name = "mnuContrast"
        Me.mnuContrast.Size = New System.Drawing.Size(152, 22)
        Me.mnuContrast.Text = "Contrast"
        '
        'mnuGama
        '
        Me.mnuGama.Name = "mnuGama"
        Me.mnuGama.Size = New System.Drawing.Size(152, 22)
        Me.mnuGama.Text = "Gama"
        '
        'mnuEdge
        '
        Me.mnuEdge.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDetectQuick, Me.mnuDifference, Me.mnuEdgeEnhance, Me.mnuHomogenity, Me.mnuHorizontal, Me.mnuKirsh, Me.mnuPrewitt, Me.mnuSobel, Me.mnuVertical})
        Me.mnuEdge.Name = "mnuEdge"
        Me.mnuEdge.Size = New System.Drawing.Size(43, 20)
        Me.mnuEdge.Text = "Edge"
        '
        'mnuDetectQuick
        '
        Me.mnuDetectQuick.Name = "mnuDetectQuick"
        Me.mnuDetectQuick.Size = New System.Drawing.Size(152, 22)
        Me.mnuDetectQuick.Text = "Detect Quick"
        '
        'mnuDifference
        '
        Me.mnuDifference.Name = "mnuDifference"
        Me.mnuDifference.Size = New System.Drawing.Size(152, 22)
        Me.mnuDifference.Text = "Difference"
        '
        'mnuEdgeEnhance
        '
        Me.mnuEdgeEnhance.Name = "mnuEdgeEnhance"
        Me.mnuEdgeEnhance.Size = New System.Drawing.Size(152, 22)
        Me.mnuEdgeEnhance.Text = "Enhance"
        '
        'mnuHomogenity
        '
        Me.mnuHomogenity.Name = "mnuHomogenity"
        Me.mnuHomogenity.Size = New System.Drawing.Size(152, 22)
        Me.mnuHomogenity.Text = "Homogenity"
        '
        'mnuHorizontal
        '
        Me.mnuHorizontal.Name = "mnuHorizontal"
        Me.mnuHorizontal.Size = New System.Drawing.Size(152, 22)
        Me.mnuHorizontal.Text = "Horizontal"
        '
        'mnuKirsh
        '
        Me.mnuKirsh.Name = "mnuKirsh"
        Me.mnuKirsh.Size = New System.Drawing.Size(152, 22)
        Me.mnuKirsh.Text = "Kirsh"
        '
        'mnuPrewitt
        '
        Me.mnuPrewitt.Name = "mnuPrewitt"
        Me.mnuPrewitt.Size = New System.Drawing.Size(152, 22)
        Me.mnuPrewitt.Text = "Prewitt"
        '
        'mnuSobel
        '
        Me.mnuSobel.Name = "mnuSobel"
        Me.mnuSobel.Size = New System.Drawing.Size(152, 22)
        Me.mnuSobel.Text = "Sobel"
        '
        'mnuVertical
        '
        Me.mnuVertical.Name = "mnuVertical"
        Me.mnuVertical.Size = New System.Drawing.Size(152, 22)
        Me.mnuVertical.Text = "Vertical"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGlass})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'mnuGlass
        '
        Me.mnuGlass.Name = "mnuGlass"
        Me.mnuGlass.Size = New System.Drawing.Size(152, 22)
        Me.mnuGlass.Text = "Glass"
        '
        'mnuOptions
        '
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuScannerOptions, Me.mnuSaveOptions})
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(56, 20)
        Me.mnuOptions.Text = "Options"
        '
        'mnuScannerOptions
        '
        Me.mnuScannerOptions.Name = "mnuScannerOptions"
        Me.mnuScannerOptions.Size = New System.Drawing.Size(164, 22)
        Me.mnuScannerOptions.Text = "Scanner Options"
        '
        'mnuSaveOptions
        '
        Me.mnuSaveOptions.Name = "mnuSaveOptions"
        Me.mnuSaveOptions.Size = New System.Drawing.Size(164, 22)
        Me.mnuSaveOptions.Text = "Save Options"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAbout})
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.AboutToolStripMenuItem.Text = "Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(114, 22)
        Me.mnuAbout.Text = "About"
        '
        'mnuDeskew
        '
        Me.mnuDeskew.Name = "mnuDeskew"
        Me.mnuDeskew.Size = New System.Drawing.Size(152, 22)
        Me.mnuDeskew.Text = "Deskew"
        '
        'Thumbnails1
        '
        Me.Thumbnails1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Thumbnails1.AutoScroll = True
        Me.Thumbnails1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Thumbnails1.Location = New System.Drawing.Point(0, 52)
        Me.Thumbnails1.Name = "Thumbnails1"
        Me.Thumbnails1.SelectedThumbnail = 0
        Me.Thumbnails1.Size = New System.Drawing.Size(160, 484)
        Me.Thumbnails1.TabIndex = 4
        '
        'ImgScanner
        '
        Me.ImgScanner.Compression = ImgScan.ImgScanner.CompressionEnum.None
        Me.ImgScanner.IS_Multipage = False
        Me.ImgScanner.OutputFormat = ImgScan.ImgScanner.OutputFormatEnum.Bmp
        '
        'ImgEdit1
        '
        Me.ImgEdit1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImgEdit1.AutoScroll = True
        Me.ImgEdit1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ImgEdit1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImgEdit1.EnabledGlass = False
        Me.ImgEdit1.FileName = ""
        Me.ImgEdit1.Fit = ImgEdit.ImgEdit.ImageFit.BestFit
        Me.ImgEdit1.Location = New System.Drawing.Point(162, 52)
        Me.ImgEdit1.Name = "ImgEdit1"
        Me.ImgEdit1.Page = 0
        Me.ImgEdit1.SetSelection = False
        Me.ImgEdit1.Size = New System.Drawing.Size(550, 484)
        Me.ImgEdit1.TabIndex = 5
        Me.ImgEdit1.Tag = ""
        Me.ImgEdit1.View = False
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(712, 548)
        Me.Controls.Add(Me.ImgEdit1)
        Me.Controls.Add(Me.Thumbnails1)
        Me.Controls.Add(Me.tsTop)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pixel Component"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsTop.ResumeLayout(False)
        Me.tsTop.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents tsTop As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbtnOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnScan As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbtnRotateLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnFlip As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnRotateRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbtnZoomUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnZoomDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbtnPageDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnPageUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnSelection As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tstxtPages As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbtnActualSize As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnBestFit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnFitWidth As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAcquire As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectSource As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFitTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOriginalSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBestFit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFitToWidth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRotate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRotateLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRotateFlip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRotateRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnPagePrevious As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageNext As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRotateMirror As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoreZoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLessZoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGlass As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertFromFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppendPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppendFromFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeletePage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMovePage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppendFromScanner As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScannerOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCropping As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCroppingSetSelection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCropImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Thumbnails1 As ImgThumbnail.Thumbnails
    Friend WithEvents ImgEdit1 As ImgEdit.ImgEdit
    Friend WithEvents ImgScanner As ImgScan.ImgScanner
    Friend WithEvents mnuAutoCrop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClearSelecction As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilters As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInvert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGrayscale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGaussianBlur As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMeanRemoval As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoire As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPixelate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPixelateGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPixelateNoGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRandomJitter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSphere As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSphereAntiAlias As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSphereNoAntiAlias As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSwirl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSwirlAntiAlias As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSwirlNoAntiAlias As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTimeWrap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTimeWrapAntiAlias As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTimeWrapNoAntiAlias As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWater As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWaterAntiAlias As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWaterNoAntiAlias As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEnhance As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSmooth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSharpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBrightness As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContrast As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGama As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDetectQuick As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDifference As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdgeEnhance As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHomogenity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHorizontal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuKirsh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrewitt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSobel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVertical As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeskew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

End Class
