Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports ImgScan.DataStructures
Imports ImgScan.Enumerations

''' <summary>
''' Scans through TWAIN's data source manager (twain_32.dll) with file transfers: each page is
''' written by the source into a file in Output_Directory and handed on with ScannedImage.
''' </summary>
Public Class ImgScanner
    Inherits Component

    ''' <summary>
    ''' The codes that Scanner Options hands over.
    ''' </summary>
    Public Enum CompressionEnum
        ''' <summary>
        ''' CompressionCode maps each member to a TWAIN compression type, and any value outside 1 to
        ''' 4 falls back to no compression.
        ''' </summary>
        None = 0
        CCITT3 = 1
        CCITT4 = 2
        LZW = 3
        JPG = 4
    End Enum

    ''' <summary>
    ''' Values 0 to 2 also serve as indexes into the extension array in NextFileName, so reordering
    ''' or adding a member means changing that array to match; Format maps them to TWAIN file
    ''' formats.
    ''' </summary>
    Public Enum OutputFormatEnum
        Bmp = 0
        Tif = 1
        Jpg = 2
    End Enum

    ''' <summary>
    ''' Raised once per completed transfer, on the thread that called ImgScan_Acquire, with a bitmap
    ''' copied from the file the source wrote.
    ''' </summary>
    Public Event ScannedImage(ByVal Image As Bitmap)

    Private _OutputFormat As OutputFormatEnum = OutputFormatEnum.Bmp
    Private _Compression As CompressionEnum = CompressionEnum.None
    Private _Output_Directory As String = ""
    Private _Output_Multipage_Filename As String = ""
    Private _IS_Multipage As Boolean = False

    ''' <summary>
    ''' Application identifies this program in every DSM call and is passed by reference, so the
    ''' manager can write back into it, such as the Id it assigns when opened.
    ''' </summary>
    Private Application As twIdentity
    ''' <summary>
    ''' Source holds the identity of the chosen data source. HasSource tells whether
    ''' ImgScan_SelectSource or the default lookup in ImgScan_Acquire has filled it, and it stays
    ''' set for later acquires.
    ''' </summary>
    Private Source As twIdentity
    Private HasSource As Boolean = False

#Region " TWAIN entry points "

    Private Const Twain As String = "twain_32.dll"

    ''' <summary>
    ''' Each declaration binds the one DSM_Entry export with a different type for its last argument,
    ''' and ByRef structures pass as pointers the manager can read and fill. Calls addressed to the
    ''' manager pass IntPtr.Zero as Dest; calls to the open source pass its identity.
    ''' </summary>
    <DllImport(Twain, EntryPoint:="DSM_Entry")>
    Private Shared Function DsmParent(ByRef Origin As twIdentity, ByVal Dest As IntPtr, ByVal DG As DataGroup, ByVal DAT As DataArgumentType, ByVal MSG As Message, ByRef hWnd As IntPtr) As ReturnCode
    End Function

    <DllImport(Twain, EntryPoint:="DSM_Entry")>
    Private Shared Function DsmIdentity(ByRef Origin As twIdentity, ByVal Dest As IntPtr, ByVal DG As DataGroup, ByVal DAT As DataArgumentType, ByVal MSG As Message, ByRef Identity As twIdentity) As ReturnCode
    End Function

    <DllImport(Twain, EntryPoint:="DSM_Entry")>
    Private Shared Function DsmCapability(ByRef Origin As twIdentity, ByRef Dest As twIdentity, ByVal DG As DataGroup, ByVal DAT As DataArgumentType, ByVal MSG As Message, ByRef Capability As twCapability) As ReturnCode
    End Function

    <DllImport(Twain, EntryPoint:="DSM_Entry")>
    Private Shared Function DsmUserInterface(ByRef Origin As twIdentity, ByRef Dest As twIdentity, ByVal DG As DataGroup, ByVal DAT As DataArgumentType, ByVal MSG As Message, ByRef UserInterface As twUserInterface) As ReturnCode
    End Function

    <DllImport(Twain, EntryPoint:="DSM_Entry")>
    Private Shared Function DsmEvent(ByRef Origin As twIdentity, ByRef Dest As twIdentity, ByVal DG As DataGroup, ByVal DAT As DataArgumentType, ByVal MSG As Message, ByRef [Event] As twEvent) As ReturnCode
    End Function

    <DllImport(Twain, EntryPoint:="DSM_Entry")>
    Private Shared Function DsmSetupFileXfer(ByRef Origin As twIdentity, ByRef Dest As twIdentity, ByVal DG As DataGroup, ByVal DAT As DataArgumentType, ByVal MSG As Message, ByRef Setup As twSetupFileXfer) As ReturnCode
    End Function

    <DllImport(Twain, EntryPoint:="DSM_Entry")>
    Private Shared Function DsmPendingXfers(ByRef Origin As twIdentity, ByRef Dest As twIdentity, ByVal DG As DataGroup, ByVal DAT As DataArgumentType, ByVal MSG As Message, ByRef Pending As twPendingXfers) As ReturnCode
    End Function

    ''' <summary>
    ''' Used where the operation takes no data structure, such as the image file transfer, which
    ''' relies only on the file set up just before it.
    ''' </summary>
    <DllImport(Twain, EntryPoint:="DSM_Entry")>
    Private Shared Function DsmNoData(ByRef Origin As twIdentity, ByRef Dest As twIdentity, ByVal DG As DataGroup, ByVal DAT As DataArgumentType, ByVal MSG As Message, ByVal Data As IntPtr) As ReturnCode
    End Function

#End Region

    Public Sub New()
        MyBase.New()
        ' Id stays 0 here and the manager fills it when the DSM is opened. ProtocolMajor and
        ' ProtocolMinor together declare protocol 1.9, and SupportedGroups says the program
        ' handles control and image data.
        Application.Id = 0
        Application.Version.MajorNum = 1
        Application.Version.Language = 13 'TWLG_ENGLISH
        Application.Version.Country = 1 'TWCY_USA
        Application.Version.Info = "1.0"
        Application.ProtocolMajor = 1
        Application.ProtocolMinor = 9
        Application.SupportedGroups = DataGroup.Control Or DataGroup.Image
        Application.Manufacturer = "ImgDemo"
        Application.ProductFamily = "ImgDemo"
        Application.ProductName = "ImgDemo"
    End Sub

    ''' <summary>
    ''' Adding the component to the container lets the container dispose it along with everything
    ''' else it holds.
    ''' </summary>
    Public Sub New(ByVal container As IContainer)
        Me.New()
        container.Add(Me)
    End Sub

#Region " Properties "

    Public Property OutputFormat() As OutputFormatEnum
        Get
            Return _OutputFormat
        End Get
        Set(ByVal Value As OutputFormatEnum)
            _OutputFormat = Value
        End Set
    End Property

    Public Property Compression() As CompressionEnum
        Get
            Return _Compression
        End Get
        Set(ByVal Value As CompressionEnum)
            _Compression = Value
        End Set
    End Property

    ''' <summary>
    ''' The folder that receives the scanned files; it ends with a separator.
    ''' </summary>
    Public Property Output_Directory() As String
        Get
            Return _Output_Directory
        End Get
        Set(ByVal Value As String)
            _Output_Directory = Value
        End Set
    End Property

    ''' <summary>
    ''' The file in Output_Directory that takes every page when IS_Multipage is set.
    ''' </summary>
    Public Property Output_Multipage_Filename() As String
        Get
            Return _Output_Multipage_Filename
        End Get
        Set(ByVal Value As String)
            _Output_Multipage_Filename = Value
        End Set
    End Property

    Public Property IS_Multipage() As Boolean
        Get
            Return _IS_Multipage
        End Get
        Set(ByVal Value As Boolean)
            _IS_Multipage = Value
        End Set
    End Property

#End Region

#Region " Scanning "

    ''' <summary>
    ''' Lets the user pick the TWAIN source that the next acquire uses.
    ''' </summary>
    Public Sub ImgScan_SelectSource()
        ' The active form, if there is one, becomes the parent window handed to the manager on
        ' opening; without one a zero handle is passed.
        Dim Parent As IntPtr = If(Form.ActiveForm Is Nothing, IntPtr.Zero, Form.ActiveForm.Handle)
        If DsmParent(Application, IntPtr.Zero, DataGroup.Control, DataArgumentType.Parent, Message.OpenDSM, Parent) <> ReturnCode.Success Then Exit Sub
        Dim Selected As New twIdentity
        ' If the user cancels the selection dialog the call does not return Success, so any
        ' earlier Source is kept.
        If DsmIdentity(Application, IntPtr.Zero, DataGroup.Control, DataArgumentType.Identity, Message.UserSelect, Selected) = ReturnCode.Success Then
            Source = Selected
            HasSource = True
        End If
        ' The manager is closed whether or not a source was picked; Source only keeps the identity
        ' for the next open.
        DsmParent(Application, IntPtr.Zero, DataGroup.Control, DataArgumentType.Parent, Message.CloseDSM, Parent)
    End Sub

    ''' <summary>
    ''' Scans every page the source has into files, raising ScannedImage with each page, and returns
    ''' when the source and the manager are closed again.
    ''' </summary>
    Public Sub ImgScan_Acquire()
        Dim Parent As IntPtr = If(Form.ActiveForm Is Nothing, IntPtr.Zero, Form.ActiveForm.Handle)
        ' The two nested Try blocks pair each open with its close. CloseDS runs only when OpenDS
        ' succeeded, and CloseDSM runs whenever OpenDSM did, including on every Exit Sub inside
        ' them.
        If DsmParent(Application, IntPtr.Zero, DataGroup.Control, DataArgumentType.Parent, Message.OpenDSM, Parent) <> ReturnCode.Success Then Exit Sub
        Try
            If Not HasSource Then
                ' Without a prior selection the manager's default source is used and remembered,
                ' so later calls skip this lookup.
                If DsmIdentity(Application, IntPtr.Zero, DataGroup.Control, DataArgumentType.Identity, Message.GetDefault, Source) <> ReturnCode.Success Then Exit Sub
                HasSource = True
            End If
            If DsmIdentity(Application, IntPtr.Zero, DataGroup.Control, DataArgumentType.Identity, Message.OpenDS, Source) <> ReturnCode.Success Then Exit Sub
            Try
                ' TWAIN capabilities are negotiated while the source is open but not yet enabled,
                ' so these calls sit between OpenDS and EnableDS. The File mechanism is what lets
                ' the file setup and file transfer in TransferPages apply.
                SetCapability(Capability.XferMech, TransferMechanism.File)
                SetCapability(Capability.ImageFileFormat, Format())
                SetCapability(Capability.Compression, CompressionCode())
                ' ShowUI = 0 asks the source to scan without its own dialog. If EnableDS fails,
                ' DisableDS is skipped, but the Finally blocks still close the source and the
                ' manager.
                Dim UserInterface As New twUserInterface With {.ShowUI = 0, .ModalUI = 0, .hParent = Parent}
                If DsmUserInterface(Application, Source, DataGroup.Control, DataArgumentType.UserInterface, Message.EnableDS, UserInterface) <> ReturnCode.Success Then Exit Sub
                If WaitForTransfer() Then TransferPages()
                DsmUserInterface(Application, Source, DataGroup.Control, DataArgumentType.UserInterface, Message.DisableDS, UserInterface)
            Finally
                DsmIdentity(Application, IntPtr.Zero, DataGroup.Control, DataArgumentType.Identity, Message.CloseDS, Source)
            End Try
        Finally
            DsmParent(Application, IntPtr.Zero, DataGroup.Control, DataArgumentType.Parent, Message.CloseDSM, Parent)
        End Try
    End Sub

    Private Function Format() As FileFormat
        ' Multipage output always requests a multipage TIFF, whatever OutputFormat says; otherwise
        ' Tif and Jpg map to their formats and anything else maps to BMP.
        If IS_Multipage Then Return FileFormat.TiffMulti
        Select Case OutputFormat
            Case OutputFormatEnum.Tif
                Return FileFormat.Tiff
            Case OutputFormatEnum.Jpg
                Return FileFormat.Jfif
        End Select
        Return FileFormat.Bmp
    End Function

    Private Function CompressionCode() As CompressionType
        Select Case Compression
            Case CompressionEnum.CCITT3
                Return CompressionType.Group31D
            Case CompressionEnum.CCITT4
                Return CompressionType.Group4
            Case CompressionEnum.LZW
                Return CompressionType.Lzw
            Case CompressionEnum.JPG
                Return CompressionType.Jpeg
        End Select
        Return CompressionType.None
    End Function

    ''' <summary>
    ''' Sets a capability of the open source to one TWTY_UINT16 value.
    ''' </summary>
    Private Sub SetCapability(ByVal Cap As Capability, ByVal Value As UShort)
        ' The value travels in a one-value container in unmanaged memory. The source reads it
        ' during the DsmCapability call, and the memory is freed afterward.
        Dim OneValue As New twOneValue With {.ItemType = ItemType.UInt16, .Item = Value}
        Dim Container As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(OneValue))
        Try
            Marshal.StructureToPtr(OneValue, Container, False)
            Dim Capability As New twCapability With {.Cap = Cap, .ConType = ContainerType.OneValue, .hContainer = Container}
            DsmCapability(Application, Source, DataGroup.Control, DataArgumentType.Capability, Message.Set, Capability)
        Finally
            Marshal.FreeHGlobal(Container)
        End Try
    End Sub

    ''' <summary>
    ''' Hands events to the source until it reports a transfer ready (True) or asks to be closed.
    ''' </summary>
    Private Function WaitForTransfer() As Boolean
        ' One unmanaged buffer serves the whole wait and is reused for every event, then freed
        ' when the loop returns.
        Dim WindowMessage As IntPtr = Marshal.AllocHGlobal(48)
        Try
            Do
                ' DoEvents keeps the form's message loop running while this method holds the
                ' caller until the source signals.
                Windows.Forms.Application.DoEvents()
                Dim SourceEvent As New twEvent With {.pEvent = WindowMessage}
                ' Only a DSEvent return carries a message for the application; any other source
                ' message is ignored and the loop goes on.
                If DsmEvent(Application, Source, DataGroup.Control, DataArgumentType.Event, Message.ProcessEvent, SourceEvent) = ReturnCode.DSEvent Then
                    If SourceEvent.TWMessage = Message.XferReady Then Return True
                    If SourceEvent.TWMessage = Message.CloseDSReq Then Return False
                End If
            Loop
        Finally
            Marshal.FreeHGlobal(WindowMessage)
        End Try
    End Function

    ''' <summary>
    ''' Runs the file transfers until none is pending.
    ''' </summary>
    Private Sub TransferPages()
        ' Each EndXfer fills Pending with the count of transfers still waiting, and the loop ends
        ' when that count reaches 0.
        Dim Pending As New twPendingXfers
        Do
            Dim FileName As String = NextFileName()
            ' Each transfer gets its own file name and the format negotiated in ImgScan_Acquire,
            ' set just before the Get that makes the source write the file.
            Dim Setup As New twSetupFileXfer With {.FileName = FileName, .Format = Format()}
            DsmSetupFileXfer(Application, Source, DataGroup.Control, DataArgumentType.SetupFileXfer, Message.Set, Setup)
            Dim Done As Boolean = DsmNoData(Application, Source, DataGroup.Image, DataArgumentType.ImageFileXfer, Message.Get, IntPtr.Zero) = ReturnCode.XferDone
            ' EndXfer is sent after every transfer, whether it finished or not, so the source
            ' moves to the next page or stops. ScannedImage is raised only when the Get reported
            ' XferDone.
            DsmPendingXfers(Application, Source, DataGroup.Control, DataArgumentType.PendingXfers, Message.EndXfer, Pending)
            If Done Then RaiseEvent ScannedImage(LastPage(FileName))
        Loop While Pending.Count > 0
    End Sub

    ''' <summary>
    ''' The multipage file, or the first free numbered file in Output_Directory.
    ''' </summary>
    Private Function NextFileName() As String
        ' In multipage mode every transfer names the same file, so the pages accumulate in it.
        If IS_Multipage Then Return Output_Directory & Output_Multipage_Filename
        ' For example, with Output_Directory "Scans\" and Bmp, if IMG00001.bmp and IMG00002.bmp
        ' exist, the loop stops at IMG00003.bmp. Numbers use five digits with leading zeros.
        Dim Extension As String = {".bmp", ".tif", ".jpg"}(OutputFormat)
        Dim Number As Integer = 0
        Dim FileName As String
        Do
            Number += 1
            FileName = Output_Directory & "IMG" & Number.ToString("00000") & Extension
        Loop While File.Exists(FileName)
        Return FileName
    End Function

    ''' <summary>
    ''' The page just scanned: the last page of the file.
    ''' </summary>
    Private Shared Function LastPage(ByVal FileName As String) As Bitmap
        ' The file is read into memory first, so the Image does not hold it open and a later
        ' transfer can write to it. New Bitmap copies the selected frame, so the result outlives
        ' the disposed Image. For a single-page file the frame count is 1, so frame 0 is taken.
        Using Scanned As Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(FileName)))
            Scanned.SelectActiveFrame(Imaging.FrameDimension.Page, Scanned.GetFrameCount(Imaging.FrameDimension.Page) - 1)
            Return New Bitmap(Scanned)
        End Using
    End Function

#End Region

End Class
