Imports System.Runtime.InteropServices

''' <summary>
''' The OLE calls and COM interfaces the document drag-drop uses: registering a window as a drop
''' target, and reading dropped streams and storages into memory.
''' </summary>
Friend NotInheritable Class NativeMethods

    ''' <summary>
    ''' A private constructor keeps the class from being instantiated, so it serves only as a holder
    ''' for shared declarations and nested types.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Sequential layout keeps x before y as two 32-bit integers, matching the native POINTL that
    ''' OLE passes by value to the drop-target methods; swapping the fields would swap the
    ''' coordinates.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure POINTL
        Public x As Integer
        Public y As Integer
    End Structure

    ''' <summary>
    ''' Calls on a ComImport interface are dispatched by vtable slot, not by name, so the Guid must
    ''' match the COM interface and the methods must stay in this order. FileDropTarget implements
    ''' it and is handed to RegisterDragDrop.
    ''' </summary>
    <ComImport(), Guid("00000122-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface IDropTarget
        ''' <summary>
        ''' PreserveSig lets each method return its HRESULT directly instead of having the runtime
        ''' map it to exceptions; FileDropTarget returns 0 from each method.
        ''' </summary>
        <PreserveSig()> Function DragEnter(ByVal pDataObj As System.Runtime.InteropServices.ComTypes.IDataObject, ByVal grfKeyState As Integer, ByVal pt As POINTL, ByRef pdwEffect As Integer) As Integer
        <PreserveSig()> Function DragOver(ByVal grfKeyState As Integer, ByVal pt As POINTL, ByRef pdwEffect As Integer) As Integer
        <PreserveSig()> Function DragLeave() As Integer
        <PreserveSig()> Function Drop(ByVal pDataObj As System.Runtime.InteropServices.ComTypes.IDataObject, ByVal grfKeyState As Integer, ByVal pt As POINTL, ByRef pdwEffect As Integer) As Integer
    End Interface

    ''' <summary>
    ''' These members lack PreserveSig, so a failing HRESULT from the drag source surfaces as a
    ''' COMException at the call site.
    ''' </summary>
    <ComImport(), Guid("0000000c-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface IStream
        ''' <summary>
        ''' A zero pcbRead, the default here, means the caller does not ask how many bytes were
        ''' read.
        ''' </summary>
        Sub Read(ByVal pv As IntPtr, ByVal cb As Integer, Optional ByVal pcbRead As IntPtr = Nothing)
        Sub Write(ByVal pv As IntPtr, ByVal cb As Integer, ByVal pcbWritten As IntPtr)
        Sub Seek(ByVal dlibMove As Long, ByVal dwOrigin As Integer, ByVal plibNewPosition As IntPtr)
        Sub SetSize(ByVal libNewSize As Long)
        Sub CopyTo(ByVal pstm As IStream, ByVal cb As Long, ByVal pcbRead As IntPtr, ByVal pcbWritten As IntPtr)
        Sub Commit(ByVal grfCommitFlags As Integer)
        Sub Revert()
        Sub LockRegion(ByVal libOffset As Long, ByVal cb As Long, ByVal dwLockType As Integer)
        Sub UnlockRegion(ByVal libOffset As Long, ByVal cb As Long, ByVal dwLockType As Integer)
        Sub Stat(ByRef pstatstg As STATSTG, ByVal grfStatFlag As Integer)
        Sub Clone(ByRef ppstm As IStream)
    End Interface

    ''' <summary>
    ''' A dropped virtual file arrives as this type when the source answers RaiseContents with
    ''' TYMED_ISTORAGE.
    ''' </summary>
    <ComImport(), Guid("0000000b-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface IStorage
        ''' <summary>
        ''' Without PreserveSig, the native out-pointer becomes the return value and a failure
        ''' throws instead of returning null.
        ''' </summary>
        Function CreateStream(<MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsName As String, ByVal grfMode As Integer, ByVal reserved1 As Integer, ByVal reserved2 As Integer) As IStream
        Function OpenStream(<MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsName As String, ByVal reserved1 As IntPtr, ByVal grfMode As Integer, ByVal reserved2 As Integer) As IStream
        Function CreateStorage(<MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsName As String, ByVal grfMode As Integer, ByVal reserved1 As Integer, ByVal reserved2 As Integer) As IStorage
        Function OpenStorage(<MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsName As String, ByVal pstgPriority As IStorage, ByVal grfMode As Integer, ByVal snbExclude As IntPtr, ByVal reserved As Integer) As IStorage
        Sub CopyTo(ByVal ciidExclude As Integer, <MarshalAs(UnmanagedType.LPArray)> ByVal rgiidExclude As Guid(), ByVal snbExclude As IntPtr, ByVal pstgDest As IStorage)
        Sub MoveElementTo(<MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsName As String, ByVal pstgDest As IStorage, <MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsNewName As String, ByVal grfFlags As Integer)
        Sub Commit(ByVal grfCommitFlags As Integer)
        Sub Revert()
        ''' <summary>
        ''' The enumerator comes back untyped and must be cast by the caller.
        ''' </summary>
        Sub EnumElements(ByVal reserved1 As Integer, ByVal reserved2 As IntPtr, ByVal reserved3 As Integer, ByRef ppenum As Object)
        Sub DestroyElement(<MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsName As String)
        Sub RenameElement(<MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsOldName As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsNewName As String)
        Sub SetElementTimes(<MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsName As String, ByVal pctime As IntPtr, ByVal patime As IntPtr, ByVal pmtime As IntPtr)
        Sub SetClass(ByRef clsid As Guid)
        Sub SetStateBits(ByVal grfStateBits As Integer, ByVal grfMask As Integer)
        Sub Stat(ByRef pstatstg As STATSTG, ByVal grfStatFlag As Integer)
    End Interface

    ''' <summary>
    ''' Backs a storage with a byte store, so a storage can be built in global memory through
    ''' CreateILockBytesOnHGlobal and StgCreateDocfileOnILockBytes.
    ''' </summary>
    <ComImport(), Guid("0000000a-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface ILockBytes
        Sub ReadAt(ByVal ulOffset As Long, ByVal pv As IntPtr, ByVal cb As Integer, ByVal pcbRead As IntPtr)
        Sub WriteAt(ByVal ulOffset As Long, ByVal pv As IntPtr, ByVal cb As Integer, ByVal pcbWritten As IntPtr)
        Sub Flush()
        Sub SetSize(ByVal cb As Long)
        Sub LockRegion(ByVal libOffset As Long, ByVal cb As Long, ByVal dwLockType As Integer)
        Sub UnlockRegion(ByVal libOffset As Long, ByVal cb As Long, ByVal dwLockType As Integer)
        Sub Stat(ByRef pstatstg As STATSTG, ByVal grfStatFlag As Integer)
    End Interface

    ''' <summary>
    ''' Returns an HRESULT rather than throwing, and 0 means the window now routes drops to the
    ''' target. OLE requires each successful registration to be matched by RevokeDragDrop on the
    ''' same handle.
    ''' </summary>
    <DllImport("ole32.dll")>
    Public Shared Function RegisterDragDrop(ByVal hwnd As IntPtr, ByVal pDropTarget As IDropTarget) As Integer
    End Function

    <DllImport("ole32.dll")>
    Public Shared Function RevokeDragDrop(ByVal hwnd As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' PreserveSig:=False turns a failing HRESULT into an exception and the out-parameter into the
    ''' return value. When fDeleteOnRelease is True, the memory is freed on the last release.
    ''' </summary>
    <DllImport("ole32.dll", PreserveSig:=False)>
    Public Shared Function CreateILockBytesOnHGlobal(ByVal hGlobal As IntPtr, ByVal fDeleteOnRelease As Boolean) As ILockBytes
    End Function

    ''' <summary>
    ''' Creates a compound file on top of the byte store. The grfMode flags are passed through
    ''' unchanged.
    ''' </summary>
    <DllImport("ole32.dll", PreserveSig:=False)>
    Public Shared Function StgCreateDocfileOnILockBytes(ByVal plkbyt As ILockBytes, ByVal grfMode As UInteger, ByVal reserved As UInteger) As IStorage
    End Function

    ''' <summary>
    ''' Returns the global memory handle behind the byte store, so its contents can be read once the
    ''' storage is written.
    ''' </summary>
    <DllImport("ole32.dll", PreserveSig:=False)>
    Public Shared Function GetHGlobalFromILockBytes(ByVal pLkbyt As ILockBytes) As IntPtr
    End Function

    ''' <summary>
    ''' HandleRef keeps its wrapper alive for the duration of the call. Every successful lock needs
    ''' a matching GlobalUnlock.
    ''' </summary>
    <DllImport("kernel32.dll")>
    Public Shared Function GlobalLock(ByVal hMem As HandleRef) As IntPtr
    End Function

    ''' <summary>
    ''' Returns False once the lock count reaches zero.
    ''' </summary>
    <DllImport("kernel32.dll")>
    Public Shared Function GlobalUnlock(ByVal hMem As HandleRef) As Boolean
    End Function

End Class
