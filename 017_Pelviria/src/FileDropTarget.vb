Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes

''' <summary>
''' An OLE drop target for a window of this program, so files can be dragged in from Explorer and
''' attachments from mail programs. Files raise FilesDropped (a list of DroppedFile), attachments
''' held as virtual files raise StreamDropped or StorageDropped with their names, and a single
''' dropped file name raises FilenameDropped. The control that registered it hears of each step.
''' </summary>
Friend Class FileDropTarget
    Implements NativeMethods.IDropTarget

    ''' <summary>One dropped file; ToBeMoved marks a temporary copy to delete once it is filed.</summary>
    Public Class DroppedFile
        Public Property Filename As String
        Public Property ToBeMoved As Boolean
    End Class

    Public Event StreamDropped(ByVal sender As Object, ByVal filename As String, ByVal stream As NativeMethods.IStream)
    Public Event StorageDropped(ByVal sender As Object, ByVal filename As String, ByVal storage As NativeMethods.IStorage)
    Public Event FilenameDropped(ByVal sender As Object, ByVal filename As String)
    Public Event FilesDropped(ByVal sender As Object, ByVal DroppedFilesArrayList As ArrayList)

    Private Const DROPEFFECT_NONE As Integer = 0
    Private Const DROPEFFECT_COPY As Integer = 1
    ' FILEGROUPDESCRIPTORW: a count, then 592-byte FILEDESCRIPTORW records whose name starts at byte 72.
    Private Const FILEDESCRIPTOR_SIZE As Integer = 592
    Private Const FILEDESCRIPTOR_NAME_OFFSET As Integer = 72

    Private ReadOnly _control As IDropTargetControl

    Public Sub New(ByVal control As IDropTargetControl)
        _control = control
    End Sub

    Private Function DragEnter(ByVal pDataObj As System.Runtime.InteropServices.ComTypes.IDataObject, ByVal grfKeyState As Integer, ByVal pt As NativeMethods.POINTL, ByRef pdwEffect As Integer) As Integer Implements NativeMethods.IDropTarget.DragEnter
        _control.DragEnter(String.Empty)
        pdwEffect = DROPEFFECT_COPY
        Return 0
    End Function

    Private Function DragOver(ByVal grfKeyState As Integer, ByVal pt As NativeMethods.POINTL, ByRef pdwEffect As Integer) As Integer Implements NativeMethods.IDropTarget.DragOver
        _control.DragOver()
        pdwEffect = DROPEFFECT_COPY
        Return 0
    End Function

    Private Function DragLeave() As Integer Implements NativeMethods.IDropTarget.DragLeave
        _control.DragLeave()
        Return 0
    End Function

    Private Function Drop(ByVal pDataObj As System.Runtime.InteropServices.ComTypes.IDataObject, ByVal grfKeyState As Integer, ByVal pt As NativeMethods.POINTL, ByRef pdwEffect As Integer) As Integer Implements NativeMethods.IDropTarget.Drop
        _control.Activate()
        Dim data As New DataObject(pDataObj)

        If data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files As New ArrayList
            For Each name As String In CType(data.GetData(DataFormats.FileDrop), String())
                files.Add(New DroppedFile With {.Filename = name, .ToBeMoved = False})
            Next
            RaiseEvent FilesDropped(Me, files)

        ElseIf data.GetDataPresent("FileGroupDescriptorW") Then
            Dim names As List(Of String) = ReadFileNames(CType(data.GetData("FileGroupDescriptorW"), MemoryStream))
            For index As Integer = 0 To names.Count - 1
                RaiseContents(pDataObj, index, names(index))
            Next

        ElseIf data.GetDataPresent("FileNameW") Then
            RaiseEvent FilenameDropped(Me, CType(data.GetData("FileNameW"), String())(0))
        End If

        _control.DragDrop()
        pdwEffect = DROPEFFECT_COPY
        Return 0
    End Function

    Private Shared Function ReadFileNames(ByVal descriptor As MemoryStream) As List(Of String)
        Dim bytes As Byte() = descriptor.ToArray()
        Dim count As Integer = BitConverter.ToInt32(bytes, 0)
        Dim names As New List(Of String)
        For i As Integer = 0 To count - 1
            Dim start As Integer = 4 + i * FILEDESCRIPTOR_SIZE + FILEDESCRIPTOR_NAME_OFFSET
            Dim name As String = System.Text.Encoding.Unicode.GetString(bytes, start, 520)
            Dim nul As Integer = name.IndexOf(ChrW(0))
            names.Add(If(nul >= 0, name.Substring(0, nul), name))
        Next
        Return names
    End Function

    ''' <summary>Asks the source for the contents of virtual file number index, as a stream or a storage.</summary>
    Private Sub RaiseContents(ByVal pDataObj As System.Runtime.InteropServices.ComTypes.IDataObject, ByVal index As Integer, ByVal name As String)
        Dim format As New FORMATETC With {
            .cfFormat = CShort(DataFormats.GetFormat("FileContents").Id),
            .dwAspect = DVASPECT.DVASPECT_CONTENT,
            .lindex = index,
            .ptd = IntPtr.Zero,
            .tymed = TYMED.TYMED_ISTREAM Or TYMED.TYMED_ISTORAGE}
        Dim medium As STGMEDIUM
        pDataObj.GetData(format, medium)
        Dim contents As Object = Marshal.GetObjectForIUnknown(medium.unionmember)
        Try
            If medium.tymed = TYMED.TYMED_ISTORAGE Then
                RaiseEvent StorageDropped(Me, name, CType(contents, NativeMethods.IStorage))
            Else
                RaiseEvent StreamDropped(Me, name, CType(contents, NativeMethods.IStream))
            End If
        Finally
            Marshal.ReleaseComObject(contents)
            Marshal.Release(medium.unionmember)
        End Try
    End Sub

End Class
