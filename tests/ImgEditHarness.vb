Imports System.Reflection
Imports System.Runtime.Serialization
Imports Xunit

' Every ImgEdit shares clsImgManager's pages, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Creates ImgEdit behind its licence check: the control's own constructor is skipped, and what
''' it does besides the licence line (field initialisers, InitializeComponent) is done here.
''' </summary>
Friend Module ImgEditHarness

    Private Const Members As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Friend Function CreateImgEdit() As ImgEdit.ImgEdit
        Dim Editor As ImgEdit.ImgEdit = CType(FormatterServices.GetUninitializedObject(GetType(ImgEdit.ImgEdit)), ImgEdit.ImgEdit)
        GetType(UserControl).GetConstructor(Type.EmptyTypes).Invoke(Editor, Nothing)
        SetMember(Editor, "Manager", New Manager.clsImgManager())
        SetMember(Editor, "Filters", New ImgEdit.BitmapFilters.BitmapFilter())
        SetMember(Editor, "Zoom", 0.5F)
        SetMember(Editor, "ImageFileName", "")
        SetMember(Editor, "CurrentFormat", "")
        Invoke(Editor, "InitializeComponent")
        Editor.Size = New Size(400, 300)
        Return Editor
    End Function

    Friend Sub SetMember(ByVal Target As Object, ByVal Name As String, ByVal Value As Object)
        Dim Member As PropertyInfo = Target.GetType().GetProperty(Name, Members)
        If Member IsNot Nothing Then
            Member.SetValue(Target, Value)
        Else
            Target.GetType().GetField(Name, Members).SetValue(Target, Value)
        End If
    End Sub

    Friend Function GetField(ByVal Target As Object, ByVal Name As String) As Object
        Return Target.GetType().GetField(Name, Members).GetValue(Target)
    End Function

    Friend Function Invoke(ByVal Target As Object, ByVal Name As String, ParamArray Arguments As Object()) As Object
        Return Target.GetType().GetMethod(Name, Members).Invoke(Target, Arguments)
    End Function

    Friend Function NewFolder() As String
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "ImgDemoTests_" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    Friend Function TestData(ByVal Name As String) As String
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", Name)
    End Function

    ''' <summary>
    ''' Copies a test file into Folder, so that a test may change it.
    ''' </summary>
    Friend Function CopyOf(ByVal Name As String, ByVal Folder As String) As String
        Dim Copy As String = IO.Path.Combine(Folder, Guid.NewGuid().ToString("N") & IO.Path.GetExtension(Name))
        IO.File.Copy(TestData(Name), Copy)
        Return Copy
    End Function

    ''' <summary>
    ''' A 24-bit image of one colour, with Mark drawn in another where given.
    ''' </summary>
    Friend Function Drawn(ByVal Width As Integer, ByVal Height As Integer, ByVal Background As Color, Optional ByVal Mark As Rectangle = Nothing, Optional ByVal MarkColor As Color = Nothing) As Bitmap
        Dim Image As New Bitmap(Width, Height, Imaging.PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(Image)
            g.Clear(Background)
            If Not Mark.IsEmpty Then
                Using Brush As New SolidBrush(MarkColor)
                    g.FillRectangle(Brush, Mark)
                End Using
            End If
        End Using
        Return Image
    End Function

    Friend Function Pixel(ByVal X As Integer, ByVal Y As Integer) As Color
        Return Manager.clsImgManager.DisplayedBitmap.GetPixel(X, Y)
    End Function

End Module
