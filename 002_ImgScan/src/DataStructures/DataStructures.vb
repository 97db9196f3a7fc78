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
End Namespace
