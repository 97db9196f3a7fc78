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
End Namespace
