Imports ImgScan.Enumerations
Imports System.Runtime.InteropServices
Namespace DataStructures


    ''' <summary>
    ''' Pack 2 matches TWAIN record layout; Decode must hold exactly three entries before
    ''' marshaling.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential, Pack:=2)> _
    Public Structure twTranformStage
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=3)> _
        Dim Decode() As twDecodeFunction
    End Structure

    ''' <summary>
    ''' TWAIN's TW_FIX32: a signed whole part and an unsigned fraction of 1/65536.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential, Pack:=2)> _
    Public Structure twFix32
        Dim Whole As Short
        Dim Frac As UShort
    End Structure

    ''' <summary>
    ''' TWAIN's TW_DECODEFUNCTION, one stage of a colour transform.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential, Pack:=2)> _
    Public Structure twDecodeFunction
        Dim StartIn As twFix32
        Dim BreakIn As twFix32
        Dim EndIn As twFix32
        Dim StartOut As twFix32
        Dim BreakOut As twFix32
        Dim EndOut As twFix32
        Dim Gamma As twFix32
        Dim SampleCount As twFix32
    End Structure

    ''' <summary>
    ''' TWAIN's TW_VERSION.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
    Public Structure twVersion
        Dim MajorNum As UShort
        Dim MinorNum As UShort
        Dim Language As UShort
        Dim Country As UShort
        <MarshalAsAttribute(UnmanagedType.ByValTStr, SizeConst:=34)> _
        Dim Info As String
    End Structure

    ''' <summary>
    ''' TWAIN's TW_IDENTITY, naming the application or a source.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
    Public Structure twIdentity
        Dim Id As UInteger
        Dim Version As twVersion
        Dim ProtocolMajor As UShort
        Dim ProtocolMinor As UShort
        Dim SupportedGroups As UInteger
        <MarshalAsAttribute(UnmanagedType.ByValTStr, SizeConst:=34)> _
        Dim Manufacturer As String
        <MarshalAsAttribute(UnmanagedType.ByValTStr, SizeConst:=34)> _
        Dim ProductFamily As String
        <MarshalAsAttribute(UnmanagedType.ByValTStr, SizeConst:=34)> _
        Dim ProductName As String
    End Structure

    ''' <summary>
    ''' TWAIN's TW_CAPABILITY; hContainer holds a TW_ONEVALUE here.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential, Pack:=2)> _
    Public Structure twCapability
        Dim Cap As Capability
        Dim ConType As ContainerType
        Dim hContainer As IntPtr
    End Structure

    ''' <summary>
    ''' TWAIN's TW_ONEVALUE.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential, Pack:=2)> _
    Public Structure twOneValue
        Dim ItemType As ItemType
        Dim Item As UInteger
    End Structure

    ''' <summary>
    ''' TWAIN's TW_SETUPFILEXFER: the file and format of the next file transfer.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
    Public Structure twSetupFileXfer
        <MarshalAsAttribute(UnmanagedType.ByValTStr, SizeConst:=256)> _
        Dim FileName As String
        Dim Format As FileFormat
        Dim VRefNum As Short
    End Structure

    ''' <summary>
    ''' TWAIN's TW_USERINTERFACE.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential, Pack:=2)> _
    Public Structure twUserInterface
        Dim ShowUI As UShort
        Dim ModalUI As UShort
        Dim hParent As IntPtr
    End Structure

    ''' <summary>
    ''' TWAIN's TW_PENDINGXFERS.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential, Pack:=2)> _
    Public Structure twPendingXfers
        Dim Count As UShort
        Dim EOJ As UInteger
    End Structure

    ''' <summary>
    ''' TWAIN's TW_EVENT: the window message handed to the source, and the source's answer.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential, Pack:=2)> _
    Public Structure twEvent
        Dim pEvent As IntPtr
        Dim TWMessage As Message
    End Structure
End Namespace
