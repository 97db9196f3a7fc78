' Stand-in for FreeImage's .NET wrapper (FreeImageAPI), which no package registry serves here.
' It holds only the members that Manager and ImgEdit call and hands the work on to the system's
' FreeImage library (Debian's libfreeimage3) through P/Invoke. The callers keep handles in
' UInteger and Int32, so the native pointers are kept here and handed out as small handle numbers
' (0 is failure).
Imports System.Runtime.InteropServices

Public Enum FREE_IMAGE_FORMAT
    FIF_UNKNOWN = -1
    FIF_BMP = 0
    FIF_JPEG = 2
    FIF_PNG = 13
    FIF_TIFF = 18
    FIF_GIF = 25
End Enum

Public NotInheritable Class FreeImage

    Private Const Library As String = "libfreeimage.so.3"

    Private Shared ReadOnly Pointers As New Dictionary(Of UInteger, IntPtr)
    Private Shared LastHandle As UInteger = 0

    Private Sub New()
    End Sub

    Private Shared Function NewHandle(ByVal Pointer As IntPtr) As UInteger
        If Pointer = IntPtr.Zero Then Return 0
        SyncLock Pointers
            LastHandle += 1UI
            Pointers(LastHandle) = Pointer
            Return LastHandle
        End SyncLock
    End Function

    Private Shared Function Pointer(ByVal Handle As UInteger, Optional ByVal Release As Boolean = False) As IntPtr
        SyncLock Pointers
            Dim Found As IntPtr = IntPtr.Zero
            Pointers.TryGetValue(Handle, Found)
            If Release Then Pointers.Remove(Handle)
            Return Found
        End SyncLock
    End Function

#Region " Native functions "

    <DllImport(Library, EntryPoint:="FreeImage_GetFileType")>
    Private Shared Function NativeGetFileType(ByVal filename As String, ByVal size As Integer) As FREE_IMAGE_FORMAT
    End Function

    <DllImport(Library, EntryPoint:="FreeImage_OpenMultiBitmap")>
    Private Shared Function NativeOpenMultiBitmap(ByVal fif As FREE_IMAGE_FORMAT, ByVal filename As String, ByVal create_new As Integer, ByVal read_only As Integer, ByVal keep_cache_in_memory As Integer, ByVal flags As Integer) As IntPtr
    End Function

    <DllImport(Library, EntryPoint:="FreeImage_CloseMultiBitmap")>
    Private Shared Function NativeCloseMultiBitmap(ByVal bitmap As IntPtr, ByVal flags As Integer) As Integer
    End Function

    <DllImport(Library, EntryPoint:="FreeImage_GetPageCount")>
    Private Shared Function NativeGetPageCount(ByVal bitmap As IntPtr) As Integer
    End Function

    <DllImport(Library, EntryPoint:="FreeImage_LockPage")>
    Private Shared Function NativeLockPage(ByVal bitmap As IntPtr, ByVal page As Integer) As IntPtr
    End Function

    <DllImport(Library, EntryPoint:="FreeImage_UnlockPage")>
    Private Shared Sub NativeUnlockPage(ByVal bitmap As IntPtr, ByVal data As IntPtr, ByVal changed As Integer)
    End Sub

    <DllImport(Library, EntryPoint:="FreeImage_AppendPage")>
    Private Shared Sub NativeAppendPage(ByVal bitmap As IntPtr, ByVal data As IntPtr)
    End Sub

    <DllImport(Library, EntryPoint:="FreeImage_InsertPage")>
    Private Shared Sub NativeInsertPage(ByVal bitmap As IntPtr, ByVal page As Integer, ByVal data As IntPtr)
    End Sub

    <DllImport(Library, EntryPoint:="FreeImage_DeletePage")>
    Private Shared Sub NativeDeletePage(ByVal bitmap As IntPtr, ByVal page As Integer)
    End Sub

    <DllImport(Library, EntryPoint:="FreeImage_MovePage")>
    Private Shared Function NativeMovePage(ByVal bitmap As IntPtr, ByVal target As Integer, ByVal source As Integer) As Integer
    End Function

    <DllImport(Library, EntryPoint:="FreeImage_OpenMemory")>
    Public Shared Function OpenMemory(ByVal data As IntPtr, ByVal size_in_bytes As Integer) As IntPtr
    End Function

    <DllImport(Library, EntryPoint:="FreeImage_LoadFromMemory")>
    Private Shared Function NativeLoadFromMemory(ByVal fif As FREE_IMAGE_FORMAT, ByVal stream As IntPtr, ByVal flags As Integer) As IntPtr
    End Function

#End Region

    Public Shared Function GetFileType(ByVal filename As String, ByVal size As Integer) As FREE_IMAGE_FORMAT
        Return NativeGetFileType(filename, size)
    End Function

    Public Shared Function OpenMultiBitmap(ByVal fif As FREE_IMAGE_FORMAT, ByVal filename As String, ByVal create_new As Boolean, ByVal read_only As Boolean, ByVal keep_cache_in_memory As Boolean, ByVal flags As Integer) As UInteger
        Return NewHandle(NativeOpenMultiBitmap(fif, filename, CInt(create_new) And 1, CInt(read_only) And 1, CInt(keep_cache_in_memory) And 1, flags))
    End Function

    Public Shared Function CloseMultiBitmap(ByVal bitmap As UInteger, ByVal flags As Integer) As Boolean
        Dim Native As IntPtr = Pointer(bitmap, True)
        If Native = IntPtr.Zero Then Return False
        Return NativeCloseMultiBitmap(Native, flags) <> 0
    End Function

    Public Shared Function GetPageCount(ByVal bitmap As UInteger) As Integer
        Return NativeGetPageCount(Pointer(bitmap))
    End Function

    Public Shared Function LockPage(ByVal bitmap As UInteger, ByVal page As Integer) As UInteger
        Return NewHandle(NativeLockPage(Pointer(bitmap), page))
    End Function

    Public Shared Sub UnlockPage(ByVal bitmap As UInteger, ByVal page As UInteger, ByVal changed As Boolean)
        NativeUnlockPage(Pointer(bitmap), Pointer(page, True), CInt(changed) And 1)
    End Sub

    Public Shared Sub AppendPage(ByVal bitmap As UInteger, ByVal data As UInteger)
        NativeAppendPage(Pointer(bitmap), Pointer(data))
    End Sub

    Public Shared Sub InsertPage(ByVal bitmap As UInteger, ByVal page As Integer, ByVal data As UInteger)
        NativeInsertPage(Pointer(bitmap), page, Pointer(data))
    End Sub

    Public Shared Sub DeletePage(ByVal bitmap As UInteger, ByVal page As Integer)
        NativeDeletePage(Pointer(bitmap), page)
    End Sub

    Public Shared Function MovePage(ByVal bitmap As UInteger, ByVal target As Integer, ByVal source As Integer) As Boolean
        Return NativeMovePage(Pointer(bitmap), target, source) <> 0
    End Function

    Public Shared Function LoadFromMemory(ByVal fif As FREE_IMAGE_FORMAT, ByVal stream As IntPtr, ByVal flags As Integer) As UInteger
        Return NewHandle(NativeLoadFromMemory(fif, stream, flags))
    End Function

End Class
