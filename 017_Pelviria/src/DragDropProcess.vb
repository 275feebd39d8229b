Option Explicit On
Option Strict On
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Makes the calling control, or its form, an OLE drop target for files and attachments dragged in
''' from other processes. Registration follows visibility, so only a shown control is registered.
''' </summary>
Public Class DragDropProcess
    Implements IDropTargetControl

    Private mfrmMain As Form
    Private mobjCaller As Object


    Public Event DroppedByteArrayAvailable As DroppedByteArrayAvailableHandler
    Public Event DroppedFilesAvailable As DroppedFilesAvailableHandler

    Public Sub New(ByVal sender As Object)

        'initialise object
        Try

            'capture the calling control and find the main form to which it belongs
            mobjCaller = sender
            ' A sender that is not a Control makes this cast throw, which surfaces as "Unable to
            ' initialise object".
            Dim ctlPassedControl As Control = CType(sender, Control)
            mfrmMain = ctlPassedControl.FindForm
            If mfrmMain IsNot Nothing Then
                mfrmMain.AllowDrop = True
            End If

            'set allow drop properties
            ctlPassedControl.AllowDrop = True

            'handle visible changed event
            AddHandler ctlPassedControl.VisibleChanged, AddressOf Control_VisibleChanged

            'register for cross-process drag drop
            Application.OleRequired()

        Catch ex As Exception
            Throw New Exception("Unable to initialise object.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tracks whether RegisterDragDrop has succeeded, so repeated VisibleChanged events neither
    ''' register nor revoke twice.
    ''' </summary>
    Private registeredForDragDrop As Boolean = False

    Private Sub RegisterForDragDrop()

        'register the controls current handle as a drop target
        Try
            If mfrmMain IsNot Nothing Then
                Console.WriteLine(String.Format("Become visible - registering: {0}", mfrmMain.Visible))
            End If

            ' A new drop target is made on each registration, and its handlers are attached before
            ' registering so no drop arrives unhandled.
            Dim dt As New FileDropTarget(Me)

            'handle drag drop events
            AddHandler dt.StreamDropped, AddressOf dt_StreamDropped
            AddHandler dt.StorageDropped, AddressOf dt_StorageDropped
            AddHandler dt.FilenameDropped, AddressOf dt_FilenameDropped
            AddHandler dt.FilesDropped, AddressOf dt_FilesDropped

            'reset drop target
            Try
                ' Revoking first avoids registering a handle that is already registered. Errors
                ' are ignored because the handle may never have been registered.
                Call UnregisterForDragDrop()
            Catch ex As Exception

            End Try

            'register control for drag drop
            If mobjCaller.Equals(mfrmMain) = True Then
                NativeMethods.RegisterDragDrop(mfrmMain.Handle, CType(dt, NativeMethods.IDropTarget))
            Else
                NativeMethods.RegisterDragDrop(CType(mobjCaller, Control).Handle, CType(dt, NativeMethods.IDropTarget))
            End If
            registeredForDragDrop = True
        Catch ex As Exception
            Throw New Exception("Unable to Register for Drag/Drop.", ex)
        End Try
    End Sub

    Private Sub UnregisterForDragDrop()

        Try
            'revoke the controls current handle as a drop target
            Console.WriteLine("Become hidden - unregistering")
            If mobjCaller.Equals(mfrmMain) = True Then
                NativeMethods.RevokeDragDrop(mfrmMain.Handle)
            Else
                NativeMethods.RevokeDragDrop(CType(mobjCaller, Control).Handle)
            End If
            registeredForDragDrop = False
        Catch ex As Exception
            Throw New Exception("Unable to Unregister for Drag/Drop.", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Only the caller's VisibleChanged is hooked. Becoming visible registers it and becoming
    ''' hidden revokes it. Errors are shown to the user instead of being thrown out of the event
    ''' handler.
    ''' </summary>
    Private Sub Control_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        'must be notified of visible changed to register drop target as new form will show and these are classes are not controls
        Dim blnVisible As Boolean = False
        Try

            'check visible property of form/control
            If sender.Equals(mfrmMain) = True Then
                blnVisible = mfrmMain.Visible
            Else
                blnVisible = CType(mobjCaller, Control).Visible
            End If


            'on visual start
            If blnVisible = True Then


                'assume control NOT registered yet
                If registeredForDragDrop = False Then
                    Call RegisterForDragDrop()
                End If
            End If

            'no longer visible
            If blnVisible = False Then

                If registeredForDragDrop = True Then
                    Call UnregisterForDragDrop()
                End If
            End If


        Catch ex As Exception
            MessageBox.Show("Document Management problem processing the VisibleChanged event." & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the dropped stream through an unmanaged buffer into a byte array. It writes a copy to
    ''' the temp folder, then raises the bytes. CInt throws OverflowException for streams over
    ''' Int32.MaxValue bytes.
    ''' </summary>
    Private Sub dt_StreamDropped(ByVal sender As Object, ByVal filename As String, ByVal stream As NativeMethods.IStream)
        Try

            'this function captures any drop into DB
            Dim stgStat As New STATSTG
            stream.Stat(stgStat, 0) ' look at contents of STATSTG
            ' The buffer is sized exactly to the length Stat reports, and the same length drives
            ' the read and the copy.
            Dim i As IntPtr = Marshal.AllocHGlobal(CInt(stgStat.cbSize)) ' grab correctly sized HGLOBAL
            Dim arr(CInt(stgStat.cbSize) - 1) As Byte
            Try
                NativeMethods.GlobalLock(New HandleRef(Me, i)) ' lock it so we can copy into it
                stream.Read(i, CInt(stgStat.cbSize)) ' write raw data out to newly locked buffer
                ' read from it as before
                Marshal.Copy(i, arr, 0, CInt(stgStat.cbSize))
            Finally
                NativeMethods.GlobalUnlock(New HandleRef(Me, i)) 'unlock it
                ' Once the bytes are in arr the buffer is freed, and only arr is used after this.
                Marshal.FreeHGlobal(i)
            End Try


            'write to TEMP folder
            Using fsTemp As New FileStream(GetTempFilePath(filename), FileMode.Create)
                fsTemp.Write(arr, 0, arr.Length)
            End Using

            'fire event with data stream
            RaiseEvent DroppedByteArrayAvailable(Me, filename, arr)

        Catch ex As Exception
            Console.WriteLine(ex)
            Throw New Exception("Unable to handle the Stream Dropped event.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies a dropped IStorage into a compound file held in HGLOBAL-backed ILockBytes, so the
    ''' whole storage can be read out as one byte array.
    ''' </summary>
    Private Sub dt_StorageDropped(ByVal sender As Object, ByVal filename As String, ByVal storage As NativeMethods.IStorage)
        Try

            'this function captures any embedded drag / dropped objects
            Dim grfMode As UInt32 = &H1012UI   'STGM_CREATE | STGM_READWRITE | STGM_SHARE_EXCLUSIVE

            'open STORAGE of file dropped
            Dim lckDocument As NativeMethods.ILockBytes = NativeMethods.CreateILockBytesOnHGlobal(IntPtr.Zero, True)
            Dim stgDocument As NativeMethods.IStorage = NativeMethods.StgCreateDocfileOnILockBytes(lckDocument, grfMode, 0)
            storage.CopyTo(0, Nothing, IntPtr.Zero, stgDocument)
            ' Flush and commit come before Stat, so the reported size and memory cover everything
            ' CopyTo wrote.
            lckDocument.Flush()
            stgDocument.Commit(0)

            'get size of STORAGE
            Dim stgStats As New STATSTG
            ' Flag 1 (STATFLAG_NONAME) leaves the name out of the returned STATSTG, since only
            ' cbSize is needed.
            lckDocument.Stat(stgStats, 1)    'look at contents of STATSTG

            'obtain handle to stream
            Dim hGlobal As IntPtr = NativeMethods.GetHGlobalFromILockBytes(lckDocument)
            Dim pointer As IntPtr

            'Get a pointer to the HGlobal memory block
            pointer = NativeMethods.GlobalLock(New HandleRef(Me, hGlobal))
            Try

            'read pointer to memory block into array
            Dim pbyDocument(CInt(stgStats.cbSize) - 1) As Byte
            ' pbyDocument is a managed copy, so event handlers may keep it after the memory is
            ' unlocked and released.
            Marshal.Copy(pointer, pbyDocument, 0, CInt(stgStats.cbSize))


            'write array to file
            Dim fsTemp As New FileStream(GetTempFilePath(filename), FileMode.Create)
            fsTemp.Write(pbyDocument, 0, pbyDocument.Length)
            fsTemp.Close()

            'fire event with data stream
            RaiseEvent DroppedByteArrayAvailable(Me, filename, pbyDocument)

            Finally
                'Release pointer to HGlobal memory block
                NativeMethods.GlobalUnlock(New HandleRef(Me, hGlobal))

                'release storage
                Marshal.ReleaseComObject(stgDocument)

                'release bytes
                Marshal.ReleaseComObject(lckDocument)
            End Try

        Catch ex As Exception
            Console.WriteLine(ex)
            Throw New Exception("Unable to handle the Storage Dropped event.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves a dropped name inside the temp folder and throws if it resolves elsewhere, as
    ''' "..\x.doc" would. The trailing separator stops a sibling folder such as "Temp2" passing the
    ''' prefix check for "Temp".
    ''' </summary>
    Private Shared Function GetTempFilePath(ByVal filename As String) As String
        'resolve the dropped file name within the TEMP folder
        Dim tempFolder As String = Path.GetFullPath(Path.GetTempPath())
        If Not tempFolder.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            tempFolder &= Path.DirectorySeparatorChar
        End If
        Dim fullPath As String = Path.GetFullPath(Path.Combine(tempFolder, filename))
        If Not fullPath.StartsWith(tempFolder, StringComparison.OrdinalIgnoreCase) Then
            Throw New IOException("The dropped file name does not resolve to a location within the temporary folder.")
        End If
        Return fullPath
    End Function

    ''' <summary>
    ''' Reads the whole dropped file into memory and raises it under its full path. CInt limits the
    ''' length to Int32.MaxValue bytes.
    ''' </summary>
    Private Sub dt_FilenameDropped(ByVal sender As Object, ByVal filename As String)
        Try
            'this function captures any drop into DB
            Using fs As FileStream = File.OpenRead(filename)
                'and initialize a reader
                Dim flen As Long = fs.Length
                Dim pdfBuffer(CInt(flen) - 1) As Byte
                Dim pdfName As String
                fs.Read(pdfBuffer, 0, CInt(flen))
                pdfName = Path.GetFileName(filename)

                RaiseEvent DroppedByteArrayAvailable(Me, filename, pdfBuffer)
            End Using
        Catch ex As Exception
            Throw New Exception("Unable to handle the Filename Dropped event.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The list of dropped files is passed on unchanged.
    ''' </summary>
    Private Sub dt_FilesDropped(ByVal sender As Object, ByVal DroppedFilesArrayList As ArrayList)
        Try
            RaiseEvent DroppedFilesAvailable(Me, DroppedFilesArrayList)
        Catch ex As Exception
            Throw New Exception("Unable to handle the Files Dropped event.", ex)
        End Try
    End Sub


#Region "IDropTargetControl Members"


    ''' <summary>
    ''' Brings the owning form to the front during a drop. Failures are ignored so the drop carries
    ''' on.
    ''' </summary>
    Private Sub Activate() Implements IDropTargetControl.Activate
        Try
            If mfrmMain IsNot Nothing Then
                mfrmMain.Activate()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DragDrop() Implements IDropTargetControl.DragDrop

    End Sub

    Private Sub DragEnter(ByVal filename As String) Implements IDropTargetControl.DragEnter

    End Sub

    Private Sub DragLeave() Implements IDropTargetControl.DragLeave

    End Sub

    Private Sub DragOver() Implements IDropTargetControl.DragOver
        Console.WriteLine("Drag Over!")
    End Sub

#End Region
End Class
