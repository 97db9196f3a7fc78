Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports ImgDemo
Imports Xunit

Public Class ImgDemoTests

    Private Shared Function Find(Of T As Control)(ByVal Dialog As Form, ByVal Name As String) As T
        Return CType(Dialog.Controls.Find(Name, True).Single(), T)
    End Function

    Private Shared Sub Check(ByVal Dialog As Form, ByVal Name As String)
        Find(Of RadioButton)(Dialog, Name).Checked = True
    End Sub

    ''' <summary>
    ''' Moves a slider as the user does, so that its Scroll event fires.
    ''' </summary>
    Private Shared Sub Scroll(ByVal Slider As TrackBar, ByVal Value As Integer)
        Slider.Value = Value
        GetType(TrackBar).GetMethod("OnScroll", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Slider, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub Dialogs_OpenWithTheirResources()
        Dim Dialogs As Form() = {New frmFilterValue, New frmFilterValues, New frmSaveOptions, New frmScannerOptions, New frmPageManager, New frmAbout}
        For Each Dialog As Form In Dialogs
            Dialog.Show()
            Application.DoEvents()
            Assert.True(Dialog.Visible)
        Next
        Assert.NotNull(Dialogs(0).Icon)
        Assert.NotNull(Find(Of PictureBox)(Dialogs(2), "PictureBox1").Image)
        Assert.NotNull(Find(Of PictureBox)(Dialogs(3), "PictureBox1").Image)
        For Each Dialog As Form In Dialogs
            Dialog.Close()
        Next
    End Sub

    <Fact>
    Public Sub Open_ShowsThePickedFileAndKeepsTheShownOneOnCancel()
        Dim Main As frmMain = CType(FormatterServices.GetUninitializedObject(GetType(frmMain)), frmMain)
        GetType(Form).GetConstructor(Type.EmptyTypes).Invoke(Main, Nothing)
        Dim Edit As ImgEdit.ImgEdit = CreateImgEdit()
        Dim Shown As String = Path.Combine(NewFolder(), "shown.png")
        Drawn(17, 9, Color.Blue).Save(Shown, Imaging.ImageFormat.Png)
        SetMember(Main, "ImgEdit1", Edit)
        SetMember(Main, "OpenFileDialog1", New OpenFileDialog With {.FileName = TestData("pages3.tif")})
        SetMember(Main, "Thumbnails1", New ImgThumbnail.Thumbnails)
        Dim Accept As Boolean
        Dim Answer As New Timer With {.Interval = 300}
        AddHandler Answer.Tick, Sub()
                                    For Each Open As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                        If Accept Then CType(Open.AcceptButton, Button).PerformClick() Else Open.Close()
                                    Next
                                End Sub
        Answer.Start()
        For Each Handler As String In {"tsbtnOpen_Click", "mnuOpen_Click"}
            Edit.FileName = Shown
            Edit.Display()
            Accept = False
            Invoke(Main, Handler, Main, EventArgs.Empty)
            Assert.Equal(Shown, Edit.FileName)
            Assert.Equal(New Size(17, 9), Manager.clsImgManager.DisplayedBitmap.Size)
            Accept = True
            Invoke(Main, Handler, Main, EventArgs.Empty)
            Assert.Equal(3, Edit.Number_Pages)
        Next
        Answer.Stop()
        Edit.Close()
    End Sub

    <Fact>
    Public Sub SaveAndScannerOptions_KeepFormatAndCompressionTogether()
        For Each Dialog As Object In New Object() {New frmSaveOptions, New frmScannerOptions}
            Dim Options As Form = Dialog
            Dim Box As CheckBox = Find(Of CheckBox)(Options, "cbEnable")
            Check(Options, "rbTIF")
            Assert.True(Find(Of RadioButton)(Options, "rbCCITT4").Checked)
            Assert.Equal({1, 2}, {Dialog.FileType, Dialog.Compression})
            For Each Tiff As String In {"rbCCITT3", "rbLZW"}
                Check(Options, "rbBMP")
                Check(Options, Tiff)
                Assert.Equal(1, Dialog.FileType)
            Next
            Assert.Equal(3, Dialog.Compression)
            Box.Checked = True
            Assert.True(Find(Of RadioButton)(Options, "rbCCITT4").Checked)
            Assert.Equal({1, 2}, {Dialog.FileType, Dialog.Compression})
            Check(Options, "rbCJPG")
            Assert.False(Box.Checked)
            Assert.Equal({2, 4}, {Dialog.FileType, Dialog.Compression})
            Box.Checked = True
            Check(Options, "rbBMP")
            Assert.False(Box.Checked)
            Assert.Equal({0, 0}, {Dialog.FileType, Dialog.Compression})
            Options.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub ScannerOptions_OutputFolderEndsWithASeparator()
        Dim Options As New frmScannerOptions
        Dim Folder As String = NewFolder()
        CType(GetType(frmScannerOptions).GetProperty("fb", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Options), FolderBrowserDialog).SelectedPath = Folder
        Dim Closer As New Timer With {.Interval = 300}
        AddHandler Closer.Tick, Sub()
                                    For Each Open As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                        If Not TypeOf Open Is frmScannerOptions Then Open.Close()
                                    Next
                                End Sub
        Closer.Start()
        Options.Show()
        Find(Of Button)(Options, "btnOpen").PerformClick()
        Closer.Stop()
        Assert.Equal(Folder & "\", Options.OutputDirectory)
        Assert.Equal(Folder & "\", Find(Of TextBox)(Options, "txtOutput").Text)
        Options.Close()
    End Sub

    <Fact>
    Public Sub ValueDialogs_ReportTheScrolledValues()
        Dim OneValue As New frmFilterValue
        OneValue.Show()
        Scroll(OneValue.TrackBar1, -42)
        Find(Of Button)(OneValue, "OK_Button").PerformClick()
        Assert.Equal(DialogResult.OK, OneValue.DialogResult)
        Assert.Equal(-42, OneValue.Value)

        Dim Three As New frmFilterValues
        Three.Show()
        Scroll(Find(Of TrackBar)(Three, "TrackBar1"), 10)
        Scroll(Find(Of TrackBar)(Three, "TrackBar3"), 30)
        Find(Of Button)(Three, "OK_Button").PerformClick()
        Assert.Equal({10, 0, 30}, {Three.Red, Three.Green, Three.Blue})
    End Sub

    <Fact>
    Public Sub PageManager_ReturnsWhatWasEntered()
        For Each Insert As Boolean In {False, True}
            Dim Pages As New frmPageManager With {.IsInsert = Insert}
            Pages.Show()
            Assert.Equal(Insert, Find(Of NumericUpDown)(Pages, "nudBeginAt").Visible)
            Find(Of TextBox)(Pages, "txtFilename").Text = "pages.tif"
            Find(Of NumericUpDown)(Pages, "nudPageFrom").Value = 1
            Find(Of NumericUpDown)(Pages, "nudPageTo").Value = 2
            Find(Of NumericUpDown)(Pages, "nudBeginAt").Value = 3
            Find(Of Button)(Pages, "OK_Button").PerformClick()
            Assert.Equal(DialogResult.OK, Pages.DialogResult)
            Assert.Equal({"pages.tif", "1", "2", If(Insert, "3", "0")}, {Pages.Filename, CStr(Pages.PageFrom), CStr(Pages.PageTo), CStr(Pages.BeginAt)})
        Next
        Dim Cancelled As New frmPageManager
        Cancelled.Show()
        Find(Of Button)(Cancelled, "Cancel_Button").PerformClick()
        Assert.Equal(DialogResult.Cancel, Cancelled.DialogResult)
    End Sub

End Class
