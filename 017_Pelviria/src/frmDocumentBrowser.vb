' Shows the files stored in one on-disk folder for a customer, an order, a supplier or a purchase,
' and lets the user add, paste, open, copy, delete and rename them. DocumentBrowserMode picks
' which path builder RootFolderPath uses, so set the mode first. Then set the identifiers and
' comments the path depends on. For orders and purchases, set OrderNo or PurchaseNo last, because
' only those setters point FileSystemWatcher1 at the folder and refresh the view. Drag-drop, paste
' and the Add button all build a list of DroppedFile entries and pass it to DropEvent, which
' copies the files into the root folder. RefreshDocumentListView then lists the folder and its
' subfolders. The watcher is switched off while the control changes files itself and switched back
' on afterwards, so its own writes are not reported twice.
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO
Imports System.Text.RegularExpressions
Imports Pelviria.User
Imports Unity

Public Class frmDocumentBrowser

    ''' <summary>
    ''' Win32 call that returns an icon handle for the program associated with a file. The path is
    ''' passed as a StringBuilder so the native side gets a writable buffer, and the icon index
    ''' comes back through the ByRef argument.
    ''' </summary>
    <DllImport("shell32.dll")>
    Private Shared Function ExtractAssociatedIcon(hInst As IntPtr, lpIconPath As StringBuilder, ByRef lpiIcon As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' List view subclass used to reduce flicker when the document list is cleared and rebuilt.
    ''' </summary>
    Public Class listview_NoFlicker
        Inherits System.Windows.Forms.ListView
        Public Sub New()
            ' DoubleBuffered is a protected Control property, so it can only be switched on from
            ' inside a subclass like this one.
            DoubleBuffered = True
        End Sub
    End Class


    ''' <summary>
    ''' Selects which entity's folder the browser works on. dbmUnknown makes RootFolderPath return
    ''' an empty string and RootFolderExists return False.
    ''' </summary>
    Public Enum DocumentBrowserModes
        dbmUnknown
        dbmCustomers
        dbmOrders
        dbmPurchases
        dbmSuppliers
    End Enum

    ''' <summary>
    ''' Raised after files are dropped, pasted or added, and when the watcher reports a created
    ''' file.
    ''' </summary>
    Public Event OnDocumentAdded()
    Public Event OnDocumentDeleted()

    ''' <summary>
    ''' Resolved from the IoC container in the constructor. Only DmsRootPath is read from it, as the
    ''' base of every folder path.
    ''' </summary>
    Private _userSettings As IUserSettings

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        _userSettings = Pelviria.Pro.WPF.IoC.Container.Resolve(Of IUserSettings)()

        ' Add any initialization after the InitializeComponent() call.
        InitialiseListViewColumnSorter()
    End Sub

    Private _OrderFolderIncludeComments As Boolean = True
    ''' <summary>
    ''' When True (the default), an order folder name is the order number followed by " - " and the
    ''' cleaned order comments. When False, it is the order number alone.
    ''' </summary>
    Public Property OrderFolderIncludeComments() As Boolean
        Get
            Return _OrderFolderIncludeComments
        End Get
        Set(ByVal value As Boolean)
            _OrderFolderIncludeComments = value
        End Set
    End Property

    ''' <summary>
    ''' Wraps the native icon handle for the file's associated program in an Icon that is placed in
    ''' ilDocumentList under the file's full path.
    ''' </summary>
    Private Shared Function GetIcon(fileName As String) As System.Drawing.Icon
        Dim retVal As Integer
        Dim path As New StringBuilder(fileName)
        Return System.Drawing.Icon.FromHandle(ExtractAssociatedIcon(IntPtr.Zero, path, retVal))
    End Function

    ''' <summary>
    ''' The comparison gives a Boolean, which VB converts to Integer, so callers get -1 when the
    ''' list has items and 0 when it is empty.
    ''' </summary>
    Public ReadOnly Property HasFiles() As Integer
        Get
            Return lvDocuments.Items.Count > 0
        End Get
    End Property

#Region " CheckDrop "

    ''' <summary>
    ''' Three drop helpers let files be dropped onto the list view, the no-folder panel or its
    ''' label. Load wires each one to DropEvent.
    ''' </summary>
    Private WithEvents clsDropProcess As DragDropProcess
    Private WithEvents clsNofolderPanelDropProcess As DragDropProcess
    Private WithEvents clsNofolderLabelDropProcess As DragDropProcess

    ''' <summary>
    ''' Copies each dropped file into the root folder, creating the folder first if needed, and asks
    ''' the user how to handle name clashes. Every entry in the list must be a
    ''' FileDropTarget.DroppedFile. ToBeMoved makes the source file be deleted after its copy
    ''' succeeds.
    ''' </summary>
    Public Sub DropEvent(ByVal sender As Object, ByVal DroppedFilesArrayList As System.Collections.ArrayList)
        ' Watching is paused so that the copies made below do not each trigger a refresh and an
        ' OnDocumentAdded event. The Finally block turns it back on.
        FileSystemWatcher1.EnableRaisingEvents = False
        Try
            btnDocumentAddFolder.Enabled = False
            lvDocuments.Visible = True
            lvDocuments.Dock = DockStyle.Fill
            lvDocuments.BringToFront()

            ' A drop onto the no-folder panel creates the entity's folder automatically.
            ' CreateDirectory does nothing if the folder already exists.
            CreateRootFolder()

            Dim intCount As Integer = 0
            ' Holds the last answer from the conflict dialog. It is reused for later clashes once
            ' the user ticks the option to apply it to all conflicts.
            Dim FileConflictChoice As frmFileCopyConflictChooser.FileConflictChoices = frmFileCopyConflictChooser.FileConflictChoices.fccUnknown
            ' Stays True until the user chooses "do for all conflicts". While True, every clash
            ' opens the dialog again.
            Dim RefreshFileCopyChoice As Boolean = True

            ' intCount advances once per file in step with intFiles, so it always indexes the file
            ' currently being processed.
            For intFiles As Integer = 0 To DroppedFilesArrayList.Count - 1
                Dim pDroppedFiles As FileDropTarget.DroppedFile = DroppedFilesArrayList(intFiles)
                Dim blnToBeMoved As Boolean = pDroppedFiles.ToBeMoved
                Dim DroppedFilename As String = Path.GetFileName(pDroppedFiles.Filename)
                ' A file with no clash is copied under its own name, whatever an earlier clash chose.
                Dim FileChoice As frmFileCopyConflictChooser.FileConflictChoices = frmFileCopyConflictChooser.FileConflictChoices.fccUnknown
                If System.IO.File.Exists(RootFolderPath() & "\" & Path.GetFileName(pDroppedFiles.Filename)) Then
                    ' Before asking, the code counts the clashes from this file to the end of the
                    ' list so the dialog can show how many remain. For example, if the first of
                    ' five files clashes and two later ones also clash, the dialog shows 3.
                    If RefreshFileCopyChoice Then
                        Dim intNo As Integer = 0
                        For intFile2 As Integer = intCount To DroppedFilesArrayList.Count - 1
                            If System.IO.File.Exists(RootFolderPath() & "\" & Path.GetFileName(CType(DroppedFilesArrayList.Item(intFile2), FileDropTarget.DroppedFile).Filename)) Then
                                intNo = intNo + 1
                            End If
                        Next
                        Dim frmChoice As New Pelviria.frmFileCopyConflictChooser
                        frmChoice.ConflictCount = intNo
                        frmChoice.FileName = Path.GetFileName(CType(DroppedFilesArrayList.Item(intCount), FileDropTarget.DroppedFile).Filename)
                        ' Cancel abandons the whole drop. Files already copied stay in the folder,
                        ' but the list is not refreshed and OnDocumentAdded is not raised. The
                        ' Finally block still re-enables the watcher.
                        If frmChoice.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
                        ' Ticking "do for all conflicts" stops further prompts, and the same
                        ' choice is then applied to every later clash.
                        RefreshFileCopyChoice = Not frmChoice.DoForAllConflicts
                        FileConflictChoice = frmChoice.FileConflictChoice
                    End If
                    FileChoice = FileConflictChoice
                End If
                intCount += 1
                ' A choice of fccCancel skips only this file. Any other choice, including
                ' fccUnknown for files with no clash, goes on to copy it.
                If FileChoice <> frmFileCopyConflictChooser.FileConflictChoices.fccCancel Then
                    If FileChoice = frmFileCopyConflictChooser.FileConflictChoices.fccRename Then
                        ' Looks for the first free name of the form name(n).ext. For example, if
                        ' report.pdf and report(1).pdf both exist, the file is saved as
                        ' report(2).pdf. If all 255 candidates exist, the name is left unchanged,
                        ' and the copy below overwrites the existing file.
                        For intNew As Integer = 1 To 255 ' has to be max files in a folder limited to an 8-bit number
                            Dim strtmp As String = DroppedFilename.Substring(0, DroppedFilename.LastIndexOf("."))
                            Dim strExt As String = DroppedFilename.Substring(DroppedFilename.LastIndexOf("."))
                            If Not System.IO.File.Exists(RootFolderPath() & "\" & strtmp & "(" & CStr(intNew) & ")" & strExt) Then
                                DroppedFilename = strtmp & "(" & CStr(intNew) & ")" & strExt
                                Exit For
                            End If
                        Next
                    End If
                    ' overwrite is True, so any choice that is neither rename nor cancel replaces
                    ' the existing file of the same name.
                    System.IO.File.Copy(pDroppedFiles.Filename, RootFolderPath() & "\" & DroppedFilename, True)
                    ' The source is deleted only after File.Copy returns. A failed copy throws
                    ' first, so the original is never removed without a copy being made. Pasted
                    ' virtual files are temp copies, and this step cleans them up.
                    If blnToBeMoved Then
                        System.IO.File.Delete(pDroppedFiles.Filename)
                    End If
                End If
            Next
            ' The list is rebuilt once after all files are copied, because the watcher was silent
            ' during the loop.
            RefreshDocumentsListView()
            RaiseEvent OnDocumentAdded()
        Catch ex As Exception
            MessageBox.Show("DropEvent() " & ex.Message)
        Finally
            Try
                ' Watching resumes only if a folder path has been assigned. A
                ' FileNotFoundException while enabling is ignored, which leaves the watcher off.
                If FileSystemWatcher1.Path <> String.Empty AndAlso FileSystemWatcher1.EnableRaisingEvents = False Then
                    FileSystemWatcher1.EnableRaisingEvents = True
                End If
            Catch ex As FileNotFoundException

            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Returns the full path that a copy of the given file would get in the root folder, using the
    ''' same name(n).ext search as the rename choice in DropEvent. Nothing is created on disk. If
    ''' all 255 candidates exist, the original file name is returned.
    ''' </summary>
    Public Function GetFilenameCopy(ByVal OriginalFilenameAndPath As String) As String
        Dim DroppedFilename As String = Path.GetFileName(OriginalFilenameAndPath)
        For intNew As Integer = 1 To 255 ' has to be max files in a folder limited to an 8-bit number
            Dim strtmp As String = DroppedFilename.Substring(0, DroppedFilename.LastIndexOf("."))
            Dim strExt As String = DroppedFilename.Substring(DroppedFilename.LastIndexOf("."))
            If Not System.IO.File.Exists(RootFolderPath() & "\" & strtmp & "(" & CStr(intNew) & ")" & strExt) Then
                DroppedFilename = strtmp & "(" & CStr(intNew) & ")" & strExt
                Exit For
            End If
        Next
        Return RootFolderPath() & "\" & DroppedFilename
    End Function

#End Region

    ''' <summary>
    ''' Read by every path, existence and text routine. The setter does not refresh anything, so
    ''' change the mode before setting identifiers.
    ''' </summary>
    Private _DocumentBrowserMode As DocumentBrowserModes = DocumentBrowserModes.dbmUnknown
    Public Property DocumentBrowserMode() As DocumentBrowserModes
        Get
            Return _DocumentBrowserMode
        End Get
        Set(ByVal value As DocumentBrowserModes)
            _DocumentBrowserMode = value
        End Set
    End Property

    Private DocumentManagementEnabled As Boolean = False

    ''' <summary>
    ''' Compares list items by column. Its ColumnTypes entries must stay in the same order as the
    ''' sub-items added in RefreshDocumentListView.
    ''' </summary>
    Private lvwColumnSorter As ListViewColumnSorter

    ''' <summary>
    ''' Called both from the constructor and from Load. The second call replaces the sorter, so Load
    ''' starts with a new sorter's default column and order.
    ''' </summary>
    Private Sub InitialiseListViewColumnSorter()
        ' Create an instance of a ListView column sorter and assign it 
        ' to the ListView control.
        lvwColumnSorter = New ListViewColumnSorter()

        'populate column types
        lvwColumnSorter.ColumnTypes.Add("String")       'Name
        ' The four entries match the name, modified date, type and size columns, so each column is
        ' compared as text, date or file size.
        lvwColumnSorter.ColumnTypes.Add("Date")         'Date Modified
        lvwColumnSorter.ColumnTypes.Add("String")       'File type
        lvwColumnSorter.ColumnTypes.Add("FileSize")     'File Size

    End Sub

    ''' <summary>
    ''' Sets the tooltip and the two placeholder labels for the current mode. For purchases, the
    ''' "nothing selected" text depends on whether the purchase has been saved (_PurchaseNo &gt; 0)
    ''' and whether it has a supplier.
    ''' </summary>
    Private Sub SetText()
        Select Case Me.DocumentBrowserMode
            Case DocumentBrowserModes.dbmCustomers
                btnDocumentAddFolder.ToolTipText = ("Create folder for the selected customer")
                lblNothingSelected.Text = "No Customer Selected"
                lblDocumentsNoFolder.Text = "This customer does not have a folder yet. Drag documents here to automatically create their folder," & _
                "or click the Create Folder button on the toolbar above to manually create them a folder."
            Case DocumentBrowserModes.dbmOrders
                btnDocumentAddFolder.ToolTipText = ("Create folder for this order")
                lblNothingSelected.Text = "Save your order to start adding documents"
                lblDocumentsNoFolder.Text = "This order does not have a folder yet. Drag documents here to automatically create a folder," & _
                "or click the Create Folder button on the toolbar above to manually create a folder."
            Case DocumentBrowserModes.dbmSuppliers
                btnDocumentAddFolder.ToolTipText = ("Create folder for this supplier")
                lblNothingSelected.Text = "No Supplier Selected"
                lblDocumentsNoFolder.Text = "This supplier does not have a folder yet. Drag documents here to automatically create their folder," & _
                "or click the Create Folder button on the toolbar above to manually create them a folder."
            Case DocumentBrowserModes.dbmPurchases
                btnDocumentAddFolder.ToolTipText = ("Create folder for this purchase")
                ' If a saved purchase already has a supplier, lblNothingSelected keeps whatever
                ' text it had before.
                If _PurchaseNo <= 0 Then
                    lblNothingSelected.Text = "Save your purchase to start adding documents"
                Else
                    If _SupplierId <= 0 Then
                        lblNothingSelected.Text = "No Supplier Selected for Purchase, add a supplier and save to start adding documents"
                    End If
                End If
                lblDocumentsNoFolder.Text = "This purchase does not have a folder yet. Drag documents here to automatically create a folder," & _
                "or click the Create Folder button on the toolbar above to manually create a folder."
        End Select
    End Sub

    ''' <summary>
    ''' Only purchases have a precondition. Their folder sits under the supplier's folder, so
    ''' without a supplier there is nowhere to put it. The other modes are always valid.
    ''' </summary>
    Private Function isValid() As Boolean
        Dim blnResult As Boolean = True
        Select Case Me.DocumentBrowserMode
            Case DocumentBrowserModes.dbmPurchases
                If _SupplierId <= 0 Then
                    blnResult = False
                End If
            Case DocumentBrowserModes.dbmCustomers

            Case DocumentBrowserModes.dbmOrders

            Case DocumentBrowserModes.dbmSuppliers

        End Select
        Return blnResult
    End Function

    ''' <summary>
    ''' Disposes the watcher with the control so that no change events arrive after it is gone.
    ''' </summary>
    Private Sub frmDocumentBrowser_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        FileSystemWatcher1.Dispose()
    End Sub

    Private Sub frmDocumentBrowser_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        HandlePasteEvent(sender, e)
    End Sub

    ''' <summary>
    ''' Ctrl+V from either the control or the list view goes to DoPaste.
    ''' </summary>
    Private Sub HandlePasteEvent(sender As Object, e As KeyEventArgs)
        If e.Control AndAlso e.KeyCode = Keys.V Then
            DoPaste()
        End If
    End Sub

    ''' <summary>
    ''' Pastes two kinds of clipboard content. Virtual files (FileGroupDescriptorW plus FileContents
    ''' streams) are written to the temp folder and moved in. Ordinary file-drop lists are copied
    ''' in. If the clipboard holds both formats, both branches run.
    ''' </summary>
    Private Sub DoPaste()
        Try
            If My.Computer.Clipboard.ContainsData("FileGroupDescriptorW") Then
                Dim oDataObject As iwantedue.Windows.Forms.OutlookDataObject = New iwantedue.Windows.Forms.OutlookDataObject(My.Computer.Clipboard.GetDataObject)
                ' The descriptor gives the file names and FileContents gives matching memory
                ' streams. Entry i of one array pairs with entry i of the other.
                Dim FileNames() As String = oDataObject.GetData("FileGroupDescriptorW")
                Dim FileStreams() As MemoryStream = oDataObject.GetData("FileContents")

                Dim DroppedFiles As New ArrayList

                For intCount As Integer = 0 To FileNames.Length - 1
                    ' Only the bare file name is kept, so the temp file is created directly in the
                    ' user's temp folder.
                    Dim filename As String = Path.GetTempPath() + Path.GetFileName(FileNames(intCount))
                    Dim memStream As MemoryStream = FileStreams(intCount)
                    Dim fs As System.IO.FileStream = System.IO.File.Create(filename)
                    memStream.WriteTo(fs)
                    fs.Close()

                    Dim DroppedFile As New FileDropTarget.DroppedFile
                    DroppedFile.Filename = filename
                    ' Marked to be moved so that DropEvent deletes the temp file once it has been
                    ' copied into the root folder.
                    DroppedFile.ToBeMoved = True
                    DroppedFiles.Add(DroppedFile)
                Next

                DropEvent(Me, DroppedFiles)
            End If

            ' Files copied in the shell are referenced by path. ToBeMoved is False, so the
            ' originals stay where they are.
            If My.Computer.Clipboard.ContainsFileDropList Then
                Dim DroppedFiles As New ArrayList
                For Each strFile As String In My.Computer.Clipboard.GetFileDropList
                    Dim DroppedFile As New FileDropTarget.DroppedFile
                    DroppedFile.Filename = strFile
                    DroppedFile.ToBeMoved = False
                    DroppedFiles.Add(DroppedFile)
                Next
                DropEvent(Me, DroppedFiles)
            End If

        Catch ex As Exception
            MessageBox.Show("Could not paste files - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Text is set here because DocumentBrowserMode is normally assigned after construction. The
    ''' drop helpers are created here so that all three drop targets feed DropEvent.
    ''' </summary>
    Private Sub frmDocumentBrowser_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        InitialiseListViewColumnSorter()
        SetText()

        clsDropProcess = New DragDropProcess(lvDocuments)
        AddHandler clsDropProcess.DroppedFilesAvailable, AddressOf DropEvent
        clsNofolderPanelDropProcess = New DragDropProcess(pnDocumentsNoFolder)
        AddHandler clsNofolderPanelDropProcess.DroppedFilesAvailable, AddressOf DropEvent
        clsNofolderLabelDropProcess = New DragDropProcess(lblDocumentsNoFolder)
        AddHandler clsNofolderLabelDropProcess.DroppedFilesAvailable, AddressOf DropEvent
    End Sub

    ''' <summary>
    ''' -1 means no customer. The customer path and existence checks test for exactly -1 and return
    ''' empty or False.
    ''' </summary>
    Private _CustomerNo As Integer = -1

    ''' <summary>
    ''' In customer mode, setting the number points the watcher at the customer's folder if it
    ''' exists, and then shows either the list or the no-folder panel. In other modes it only stores
    ''' the value, which the order path still uses.
    ''' </summary>
    Public Property CustomerNo() As Integer
        Get
            Return _CustomerNo
        End Get
        Set(ByVal value As Integer)
            _CustomerNo = value
            If DocumentBrowserMode = DocumentBrowserModes.dbmCustomers Then
                If RootFolderExists() Then
                    FileSystemWatcher1.Path = RootFolderPath()
                    Try
                        ' Enabling the watcher with a folder that cannot be read raises
                        ' FileNotFoundException. Here that is ignored, and the view is still
                        ' refreshed.
                        If FileSystemWatcher1.Path <> String.Empty AndAlso FileSystemWatcher1.EnableRaisingEvents = False Then
                            FileSystemWatcher1.EnableRaisingEvents = True
                        End If
                    Catch ex As FileNotFoundException

                    End Try
                End If
                RefreshView()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Used by both supplier and purchase paths. Purchases need it to be above zero before their
    ''' folder can exist.
    ''' </summary>
    Private _SupplierId As Integer = -1

    Public Property SupplierId() As Integer
        Get
            Return _SupplierId
        End Get
        Set(ByVal value As Integer)
            _SupplierId = value
            ' Only supplier mode reacts to the new value. In purchase mode the view is refreshed
            ' later, when PurchaseNo is set.
            If DocumentBrowserMode = DocumentBrowserModes.dbmSuppliers Then
                If RootFolderExists() Then
                    FileSystemWatcher1.Path = RootFolderPath()
                    Try
                        If FileSystemWatcher1.Path <> String.Empty AndAlso FileSystemWatcher1.EnableRaisingEvents = False Then
                            FileSystemWatcher1.EnableRaisingEvents = True
                        End If
                    Catch ex As FileNotFoundException

                    End Try
                End If
                RefreshView()
            End If
        End Set
    End Property

    ''' <summary>
    ''' -1 until an order is assigned. It is used as the order folder's leading number.
    ''' </summary>
    Private _OrderNo As Integer = -1
    Public Property OrderNo() As Integer
        Get
            Return _OrderNo
        End Get
        Set(ByVal value As Integer)
            _OrderNo = value
            ' This runs in any mode. It points the watcher at whatever RootFolderPath gives for
            ' the current mode and refreshes the view. Set CustomerNo, OrderComments and
            ' OrderFolderIncludeComments before this so the right folder is watched.
            If RootFolderExists() Then
                FileSystemWatcher1.Path = RootFolderPath()
                Try
                    If FileSystemWatcher1.Path <> String.Empty AndAlso FileSystemWatcher1.EnableRaisingEvents = False Then
                        FileSystemWatcher1.EnableRaisingEvents = True
                    End If
                Catch ex As FileNotFoundException

                End Try
            End If
            ' RefreshView shows the file list if the folder exists. Otherwise it shows the
            ' create-folder panel, or only the placeholder text when isValid fails.
            RefreshView()
        End Set
    End Property

    ''' <summary>
    ''' -1 until a purchase is saved. SetText treats any value of zero or less as unsaved.
    ''' </summary>
    Private _PurchaseNo As Integer = -1

    Public Property PurchaseNo() As Integer
        Get
            Return _PurchaseNo
        End Get
        Set(ByVal value As Integer)
            _PurchaseNo = value
            ' Like OrderNo, this acts in any mode. SupplierId and PurchaseComments must already be
            ' set, because the purchase folder path is built from them.
            If RootFolderExists() Then
                FileSystemWatcher1.Path = RootFolderPath()
                Try
                    If FileSystemWatcher1.Path <> String.Empty AndAlso FileSystemWatcher1.EnableRaisingEvents = False Then
                        FileSystemWatcher1.EnableRaisingEvents = True
                    End If
                Catch ex As FileNotFoundException

                End Try
            End If
            RefreshView()
        End Set
    End Property

    ''' <summary>
    ''' Holds the order comments with everything except letters, digits, underscore, whitespace, @
    ''' and hyphen removed, so they can form part of a folder name.
    ''' </summary>
    Private _OrderComments As String = String.Empty

    Public Property OrderComments() As String
        Get
            Return _OrderComments
        End Get
        Set(ByVal value As String)
            ' A Nothing value is ignored and the previous comments are kept.
            If value IsNot Nothing Then
                ' For example, "Rush/urgent!" is stored as "Rushurgent".
                _OrderComments = Regex.Replace(value, "[^\w\s@-]", "")
            End If
        End Set
    End Property

    Private _PurchaseComments As String = String.Empty

    Public Property PurchaseComments() As String
        Get
            Return _PurchaseComments
        End Get
        Set(ByVal value As String)
            If value IsNot Nothing Then
                ' Same cleaning as the order comments, for the purchase folder name.
                _PurchaseComments = Regex.Replace(value, "[^\w\s@-]", "")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Creates the folder for the current mode. If it now exists, the watcher is pointed at it and
    ''' the list is brought to the front. The watcher is not enabled here; that happens in the
    ''' Finally blocks of DropEvent or RefreshDocumentListView.
    ''' </summary>
    Public Sub CreateRootFolder()
        Try
            Select Case Me.DocumentBrowserMode
                Case DocumentBrowserModes.dbmCustomers
                    System.IO.Directory.CreateDirectory(CustomerRootFolderPath())
                Case DocumentBrowserModes.dbmOrders
                    System.IO.Directory.CreateDirectory(OrderRootFolderPath())
                Case DocumentBrowserModes.dbmSuppliers
                    System.IO.Directory.CreateDirectory(SupplierRootFolderPath())
                Case DocumentBrowserModes.dbmPurchases
                    System.IO.Directory.CreateDirectory(PurchaseRootFolderPath())
            End Select

            ' This check also covers dbmUnknown, where nothing is created and RootFolderExists
            ' returns False.
            If RootFolderExists() Then
                FileSystemWatcher1.Path = RootFolderPath()
                lvDocuments.Visible = True
                lvDocuments.Enabled = True
                lvDocuments.Dock = DockStyle.Fill
                lvDocuments.BringToFront()
                btnDocumentAddFolder.Enabled = False
            End If
        Catch ex As Exception
            MessageBox.Show("Error locating root folder." & vbNewLine & vbNewLine & ex.Message, "Folder Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Delegates to the check for the current mode. If none matches, or an exception is caught, the
    ''' function ends without a Return and VB gives the default value, False.
    ''' </summary>
    Public Function RootFolderExists() As Boolean
        Try
            Select Case Me.DocumentBrowserMode
                Case DocumentBrowserModes.dbmCustomers
                    Return CustomerRootFolderExists()
                Case DocumentBrowserModes.dbmOrders
                    Return OrderRootFolderExists()
                Case DocumentBrowserModes.dbmSuppliers
                    Return SupplierRootFolderExists()
                Case DocumentBrowserModes.dbmPurchases
                    Return PurchaseRootFolderExists()
            End Select
        Catch ex As Exception
            MessageBox.Show("Could not create root folder." & vbNewLine & vbNewLine & ex.Message, "Folder Create Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Single entry point for the folder path in the current mode. An empty string means there is
    ''' no usable folder, and every watcher re-enable checks for that.
    ''' </summary>
    Public Function RootFolderPath() As String
        Try
            Select Case Me.DocumentBrowserMode
                Case DocumentBrowserModes.dbmCustomers
                    Return CustomerRootFolderPath()
                Case DocumentBrowserModes.dbmOrders
                    Return OrderRootFolderPath()
                Case DocumentBrowserModes.dbmSuppliers
                    Return SupplierRootFolderPath()
                Case DocumentBrowserModes.dbmPurchases
                    Return PurchaseRootFolderPath()
                Case Else
                    Return String.Empty
            End Select
        Catch ex As Exception
            MessageBox.Show("Could not get root folder." & vbNewLine & vbNewLine & ex.Message, "Folder Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Creates the folder for the order without checking the mode. Only order mode reaches it
    ''' through CreateRootFolder.
    ''' </summary>
    Public Sub CreateOrderRootFolder()
        Try
            System.IO.Directory.CreateDirectory(OrderRootFolderPath())
        Catch ex As Exception
            MessageBox.Show("Could not create customer root folder." & vbNewLine & vbNewLine & ex.Message, "Folder Create Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub CreateCustomerRootFolder()
        Try
            System.IO.Directory.CreateDirectory(CustomerRootFolderPath())
        Catch ex As Exception
            MessageBox.Show("Could not create customer root folder." & vbNewLine & vbNewLine & ex.Message, "Folder Create Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub CreateSupplierRootFolder()
        Try
            System.IO.Directory.CreateDirectory(SupplierRootFolderPath())
        Catch ex As Exception
            MessageBox.Show("Could not create supplier root folder." & vbNewLine & vbNewLine & ex.Message, "Folder Create Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub CreatePurchaseRootFolder()
        Try
            System.IO.Directory.CreateDirectory(PurchaseRootFolderPath())
        Catch ex As Exception
            MessageBox.Show("Could not create purchase root folder." & vbNewLine & vbNewLine & ex.Message, "Folder Create Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Function OrderRootFolderExists() As Boolean
        Try
            Return System.IO.Directory.Exists(OrderRootFolderPath())
        Catch ex As Exception
            MessageBox.Show("Error locating order root folder." & vbNewLine & vbNewLine & ex.Message, "Folder Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' A customer number of exactly -1 counts as no folder. Any exception is shown and gives the
    ''' default value, False.
    ''' </summary>
    Public Function CustomerRootFolderExists() As Boolean
        Try
            If CustomerNo = -1 Then Return False
            Return System.IO.Directory.Exists(CustomerRootFolderPath())
        Catch ex As Exception
            MessageBox.Show("Error locating customer root folder." & vbNewLine & vbNewLine & ex.Message, "Folder Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Public Function SupplierRootFolderExists() As Boolean
        Try
            Return System.IO.Directory.Exists(SupplierRootFolderPath())
        Catch ex As Exception
            MessageBox.Show("Error locating supplier root folder." & vbNewLine & vbNewLine & ex.Message, "Folder Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Public Function PurchaseRootFolderExists() As Boolean
        Try
            ' A purchase with no supplier has no folder, because its path sits under the
            ' supplier's folder.
            If SupplierId > 0 Then
                Return System.IO.Directory.Exists(PurchaseRootFolderPath())
            Else
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show("Error locating purchase root folder." & vbNewLine & vbNewLine & ex.Message, "Folder Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Builds DmsRootPath + "Customers\&lt;cleaned name&gt; - &lt;number&gt;". The name is looked
    ''' up through the customer record and passed through SafeFilePath. DmsRootPath is joined
    ''' without a separator, so it must already end with one.
    ''' </summary>
    Public Function CustomerRootFolderPath() As String
        Try
            ' With no customer there is no path. The order path then begins with just a backslash.
            If CustomerNo = -1 Then Return String.Empty
            Dim customerName As String = IXTETOR.Helpers.SafeFilePath(IXTETOR.Customers.CustomerName(IXTETOR.Customers.ActiveId(CustomerNo, Nothing), Nothing))
            Return _userSettings.DmsRootPath & "Customers" & "\" & customerName & " - " & CustomerNo.ToString
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds DmsRootPath + "Suppliers\&lt;cleaned name&gt; - &lt;id&gt;". Purchase folders are
    ''' created inside this folder.
    ''' </summary>
    Public Function SupplierRootFolderPath() As String
        Try
            Return _userSettings.DmsRootPath & "Suppliers" & "\" & IXTETOR.Helpers.SafeFilePath(IXTETOR.Suppliers.Name(SupplierId, Nothing)) & " - " & SupplierId.ToString
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Order folders live inside the customer's folder, so CustomerNo must be set for this to point
    ''' at the right place.
    ''' </summary>
    Public Function OrderRootFolderPath() As String
        Try
            If OrderFolderIncludeComments Then
                ' String.Concat joins "<customer path>\<order no> - <cleaned comments>". Trailing
                ' spaces are then trimmed, so spaces at the end of the comments do not end up in
                ' the folder name.
                Return String.Concat(CustomerRootFolderPath(), "\", OrderNo.ToString, " - ", IXTETOR.Helpers.SafeFilePath(OrderComments)).TrimEnd(" "c)
            Else
                Return CustomerRootFolderPath() & "\" & OrderNo.ToString
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function PurchaseRootFolderPath() As String
        Try
            ' Same layout as orders but under the supplier's folder. Trailing spaces are trimmed
            ' in the same way.
            Return String.Concat(SupplierRootFolderPath(), "\", PurchaseNo.ToString, " - ", IXTETOR.Helpers.SafeFilePath(PurchaseComments)).TrimEnd(" "c)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Chooses between the file list and the no-folder panel for the current identifiers. When the
    ''' folder exists, it also rebuilds the list.
    ''' </summary>
    Private Sub RefreshView()
        If RootFolderExists() Then
            btnDocumentAddFolder.Enabled = False
            btnDocumentAdd.Enabled = True
            If Not lvDocuments.Visible Then
                lvDocuments.Visible = True
            End If
            lvDocuments.Dock = DockStyle.Fill
            lvDocuments.BringToFront()
            RefreshDocumentsListView()
        Else
            ' With no folder yet, the panel offers creation by drop or button. If isValid fails (a
            ' purchase without a supplier), only the text is updated and the buttons are left as
            ' they were.
            If isValid() Then
                SetText()
                btnDocumentAddFolder.Enabled = True
                btnDocumentAdd.Enabled = True
                pnDocumentsNoFolder.Visible = True
                pnDocumentsNoFolder.Dock = DockStyle.Fill
                pnDocumentsNoFolder.BringToFront()
                lvDocuments.Visible = False
            Else
                SetText()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Creates the folder on request and shows its path. The path is built again for the message,
    ''' so it shows what the current properties produce.
    ''' </summary>
    Private Sub btnDocumentAddFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDocumentAddFolder.Click
        Try
            CreateRootFolder()
            btnDocumentAddFolder.Enabled = False
            lvDocuments.Visible = True
            lvDocuments.Dock = DockStyle.Fill
            lvDocuments.BringToFront()
            Select Case Me.DocumentBrowserMode
                Case DocumentBrowserModes.dbmCustomers
                    MessageBox.Show("Folder has been created for customer - " & CustomerRootFolderPath, "Customer Folder Created", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case DocumentBrowserModes.dbmOrders
                    MessageBox.Show("Folder has been created for order - " & OrderRootFolderPath, "Order Folder Created", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case DocumentBrowserModes.dbmSuppliers
                    MessageBox.Show("Folder has been created for supplier - " & SupplierRootFolderPath, "Supplier Folder Created", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case DocumentBrowserModes.dbmPurchases
                    MessageBox.Show("Folder has been created for purchase - " & PurchaseRootFolderPath, "Purchase Folder Created", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Select
        Catch ex As Exception
            MessageBox.Show("Could not create root folder." & vbNewLine & vbNewLine & ex.Message, "Folder Create Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The list is cleared once here because RefreshDocumentListView only appends, which lets it
    ''' recurse into subfolders.
    ''' </summary>
    Private Sub RefreshDocumentsListView()
        lvDocuments.Items.Clear()

        RefreshDocumentListView(RootFolderPath())
    End Sub

    ''' <summary>
    ''' Appends one row per visible file in the directory, then calls itself for each subfolder, so
    ''' nested files appear in the same flat list.
    ''' </summary>
    Private Sub RefreshDocumentListView(Directory As String)
        Try
            ' Each call, nested ones included, pauses the watcher and turns it back on in its own
            ' Finally block. Watching can therefore resume before the outer call has finished.
            FileSystemWatcher1.EnableRaisingEvents = False
            ' Rows are addressed by index starting at the current count, because earlier recursion
            ' levels may already have added rows.
            Dim itmLastRow As Integer = lvDocuments.Items.Count()
            ' The sorter is removed while rows are added. With a sorter set, a new row could be
            ' sorted away from index itmLastRow, and the sub-items would be attached to the wrong
            ' row.
            lvDocuments.ListViewItemSorter = Nothing
            For Each strFile In System.IO.Directory.GetFiles(Directory)
                ' Doubled backslashes from path joining are collapsed. For example,
                ' "C:\Docs\\Customers\a.pdf" becomes "C:\Docs\Customers\a.pdf". Paths that start
                ' with "\\" (network shares) are left untouched, so their leading pair is kept.
                If strFile.Substring(0, 2) <> "\\" Then
                    strFile = strFile.Replace("\\", "\")
                End If

                Dim strExtension As String = System.IO.Path.GetExtension(strFile)
                ' The attribute test and the extension test are joined by Or. A file is skipped if
                ' it is hidden or if its extension is ".tmp".
                If System.IO.File.GetAttributes(strFile) And System.IO.FileAttributes.Hidden Or strExtension = ".tmp" Then Continue For
                ' Files without an extension are never listed.
                If String.IsNullOrEmpty(strExtension) Then Continue For
                ' The leading dot is dropped, so ".pdf" later shows as "PDF File".
                strExtension = strExtension.Substring(1)
                Dim dtDateModified As Date = System.IO.File.GetLastWriteTime(strFile)
                Dim fi As New System.IO.FileInfo(strFile)
                Dim bteFileLenth As Integer = fi.Length

                ' Icons are cached in the image list under the full path. The same path is used
                ' below as the row's image key.
                If Not ilDocumentList.Images.ContainsKey(strFile) Then
                    Dim ilIcon As System.Drawing.Icon = GetIcon(strFile)
                    ilDocumentList.Images.Add(strFile, ilIcon)
                End If

                ' The row text is the part after the last backslash. Tag keeps the full path,
                ' which open, delete, copy and rename all rely on.
                lvDocuments.Items.Add(strFile.Substring(strFile.LastIndexOf("\"c) + 1), strFile.ToString)
                lvDocuments.Items(itmLastRow).Tag = strFile
                lvDocuments.Items(itmLastRow).ToolTipText = strFile

                lvDocuments.Items(itmLastRow).UseItemStyleForSubItems = False

                ' The custom format uses "yyy", which prints a four-digit year in full. The "/" is
                ' replaced by the culture's date separator.
                lvDocuments.Items(itmLastRow).SubItems.Add(dtDateModified.ToString("dd/MM/yyy HH:mm"))

                lvDocuments.Items(itmLastRow).SubItems.Add(strExtension.ToUpper & " File")

                ' CInt rounds halves to the even number. For example, 1536 bytes gives 1.5, which
                ' becomes 2 KB; 2560 bytes gives 2.5, which also becomes 2 KB; and files under 512
                ' bytes show 0 KB.
                lvDocuments.Items(itmLastRow).SubItems.Add(CInt(bteFileLenth / 1024) & " KB")


                ' UseItemStyleForSubItems was turned off above so that the detail columns can be
                ' greyed while the name column keeps its normal colour.
                Dim blnFirstItem As Boolean = True
                For Each lvs As ListViewItem.ListViewSubItem In lvDocuments.Items(itmLastRow).SubItems
                    If blnFirstItem Then
                        blnFirstItem = False
                    Else
                        lvs.ForeColor = Color.DimGray
                    End If
                Next

                itmLastRow = itmLastRow + 1
            Next

            For Each strFolder In System.IO.Directory.GetDirectories(Directory)
                RefreshDocumentListView(strFolder)
            Next

            ' Assigning the sorter again re-sorts everything listed so far. A sorter whose column
            ' types have not been filled in is never assigned.
            If lvwColumnSorter.ColumnTypes.Count > 0 Then
                lvDocuments.ListViewItemSorter = lvwColumnSorter
            End If

        Catch ex As System.IO.FileNotFoundException
            'do nowt
        Catch ex As Exception
            ' Any other error is written only to the console, and the list keeps whatever rows
            ' were added before it.
            Console.Write("ERROR! - RefreshDocumentListView() " & ex.Message)
        Finally
            Try
                If FileSystemWatcher1.Path <> String.Empty AndAlso FileSystemWatcher1.EnableRaisingEvents = False Then
                    FileSystemWatcher1.EnableRaisingEvents = True
                End If
            Catch ex As FileNotFoundException

            End Try

        End Try
    End Sub

    ''' <summary>
    ''' Clicking the sorted column again flips its direction. Clicking a new column sorts it
    ''' ascending.
    ''' </summary>
    Private Sub lvDocuments_ColumnClick1(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvDocuments.ColumnClick

        ' Determine if clicked column is already the column that is 
        ' being sorted.
        If (e.Column = lvwColumnSorter.SortColumn) Then
            ' Reverse the current sort direction for this column.
            If lvwColumnSorter.Order = SortOrder.Ascending Then
                lvwColumnSorter.Order = SortOrder.Descending
            Else
                lvwColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to 
            ' ascending.
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.lvDocuments.Sort()

    End Sub

    ''' <summary>
    ''' Opens the first selected file with its associated program.
    ''' </summary>
    Private Sub lvDocuments_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvDocuments.DoubleClick
        Try
            Process.Start(Me.lvDocuments.SelectedItems(0).Tag)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Holding Ctrl (flag 8 in KeyState), or dragging virtual files, which exist only as streams,
    ''' shows Copy. Everything else shows Move.
    ''' </summary>
    Private Sub DocumentsDragOver(ByVal sender As Object, ByRef e As DragEventArgs)
        Try
            If (e.KeyState And 8) = 8 Or e.Data.GetDataPresent("FileGroupDescriptor") Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        Catch ex As Exception
            MessageBox.Show("DocumentsDragOver() " & ex.Message)
        End Try
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        If lvDocuments.SelectedItems.Count > 0 Then
            Try
                Process.Start(Me.lvDocuments.SelectedItems(0).Tag)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    Private Sub DeleteToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem1.Click
        DeleteSelectedFile()
    End Sub

    ''' <summary>
    ''' Deletes every selected file after one confirmation.
    ''' </summary>
    Private Sub DeleteSelectedFile()
        If lvDocuments.SelectedItems.Count > 0 Then
            ' Only an explicit No cancels.
            If Not MessageBox.Show("Are you sure you want to delete the selected file?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Try

                    ' The watcher is paused so that each deletion does not cause its own refresh.
                    FileSystemWatcher1.EnableRaisingEvents = False
                    For i As Integer = 0 To lvDocuments.SelectedItems.Count - 1
                        File.Delete(lvDocuments.SelectedItems(i).Tag)
                    Next
                    ' The refresh below clears the list and rebuilds it, so this selection does
                    ' not survive.
                    If Me.lvDocuments.Items.Count > 0 Then
                        Me.lvDocuments.Items(0).Selected = True
                    End If

                    Try
                        If FileSystemWatcher1.Path <> String.Empty AndAlso FileSystemWatcher1.EnableRaisingEvents = False Then
                            FileSystemWatcher1.EnableRaisingEvents = True
                        End If
                    Catch ex As FileNotFoundException

                    End Try

                    ' RefreshDocumentsListView rebuilds the list from disk, so rows for deleted
                    ' files disappear even though they were never removed from the list directly.
                    RefreshDocumentsListView()
                    RaiseEvent OnDocumentDeleted()
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
            End If
        End If
    End Sub

    Private Sub lvDocuments_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvDocuments.KeyDown
        HandlePasteEvent(sender, e)
    End Sub

    ''' <summary>
    ''' Delete removes only the first selected file, unlike the menu and toolbar delete. Ctrl+C
    ''' copies all selected files.
    ''' </summary>
    Private Sub lvDocuments_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvDocuments.KeyUp
        If e.KeyCode = Keys.Delete Then
            ' Here only No cancels; any other answer proceeds.
            If MessageBox.Show("Are you sure you want to delete the selected file?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            Try
                FileSystemWatcher1.EnableRaisingEvents = False
                ' Deleting the first selected file throws if nothing is selected; the exception is
                ' shown in a message box.
                File.Delete(lvDocuments.SelectedItems(0).Tag)
                RefreshDocumentsListView()
                RaiseEvent OnDocumentDeleted()
                Try
                    If FileSystemWatcher1.Path <> String.Empty AndAlso FileSystemWatcher1.EnableRaisingEvents = False Then
                        FileSystemWatcher1.EnableRaisingEvents = True
                    End If
                Catch ex As FileNotFoundException

                End Try

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
        If e.KeyCode = Keys.C And e.Control Then
            CopySelectedFilesToClipboard()
        End If
    End Sub

    ''' <summary>
    ''' Puts the selected files' full paths on the clipboard as a file-drop list, so other programs
    ''' can paste them.
    ''' </summary>
    Private Sub CopySelectedFilesToClipboard()
        Try
            If lvDocuments.SelectedItems.Count > 0 Then
                Dim intCount As Integer = 0
                ' The array is sized from the selection count and filled in selection order.
                Dim strFiles(lvDocuments.SelectedItems.Count - 1) As String
                Dim oDataObject As DataObject = New DataObject
                For Each lvItem As ListViewItem In Me.lvDocuments.SelectedItems
                    strFiles(intCount) = lvItem.Tag
                    intCount += 1
                Next
                oDataObject.SetData(DataFormats.FileDrop, True, strFiles)
                ' copy is True, so the data stays on the clipboard after the application exits.
                Clipboard.SetDataObject(oDataObject, True)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub OpenContainingFolderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenContainingFolderToolStripMenuItem.Click
        OpenContainingFolder()
    End Sub

    ''' <summary>
    ''' Opens a folder in the shell. With an empty list, it opens the root only if the root exists.
    ''' With no selection, it opens the root. Otherwise it opens the selected file's own directory,
    ''' which can be a subfolder because the listing is recursive.
    ''' </summary>
    Private Sub OpenContainingFolder()
        Try
            If lvDocuments.Items.Count = 0 Then
                If RootFolderExists() Then
                    System.Diagnostics.Process.Start(RootFolderPath)
                End If
            Else
                If lvDocuments.SelectedItems.Count = 0 Then
                    System.Diagnostics.Process.Start(RootFolderPath)
                Else
                    System.Diagnostics.Process.Start(Path.GetDirectoryName(lvDocuments.SelectedItems(0).Tag))
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub CopyFolderPathToClipboardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyFolderPathToClipboardToolStripMenuItem.Click
        CopyFolderPathToClipboard()
    End Sub

    ''' <summary>
    ''' Same choice of folder as OpenContainingFolder, but the path is placed on the clipboard as
    ''' text.
    ''' </summary>
    Private Sub CopyFolderPathToClipboard()
        Try
            If lvDocuments.Items.Count = 0 Then
                If RootFolderExists() Then
                    Clipboard.SetText(RootFolderPath)
                End If
            Else
                If lvDocuments.SelectedItems.Count = 0 Then
                    Clipboard.SetText(RootFolderPath)
                Else
                    Clipboard.SetText(Path.GetDirectoryName(lvDocuments.SelectedItems(0).Tag))
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Any change in the watched folder rebuilds the whole list.
    ''' </summary>
    Private Sub FileSystemWatcher1_Changed(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher1.Changed
        RefreshDocumentsListView()
    End Sub

    ''' <summary>
    ''' New files also notify listeners, so a file saved into the folder by another program counts
    ''' as an added document.
    ''' </summary>
    Private Sub FileSystemWatcher1_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher1.Created
        RefreshDocumentsListView()
        RaiseEvent OnDocumentAdded()
    End Sub

    ''' <summary>
    ''' Deletions made outside the control are reported through OnDocumentDeleted.
    ''' </summary>
    Private Sub FileSystemWatcher1_Deleted(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher1.Deleted
        RefreshDocumentsListView()
        RaiseEvent OnDocumentDeleted()
    End Sub

    Private Sub FileSystemWatcher1_Renamed(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs) Handles FileSystemWatcher1.Renamed
        RefreshDocumentsListView()
    End Sub

    Private Sub btnOpenFolderInWindows_Click(sender As Object, e As EventArgs) Handles btnOpenFolderInWindows.Click
        OpenContainingFolder()
    End Sub

    ''' <summary>
    ''' Actions on a single file need a selection. The buttons and menu items follow the selection
    ''' count.
    ''' </summary>
    Private Sub lvDocuments_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvDocuments.SelectedIndexChanged
        If lvDocuments.SelectedItems.Count = 0 Then
            btnDelete.Enabled = False
            DeleteToolStripMenuItem1.Enabled = False
            CopyToolStripMenuItem.Enabled = False
            RenameToolStripMenuItem.Enabled = False
        Else
            btnDelete.Enabled = True
            DeleteToolStripMenuItem1.Enabled = True
            CopyToolStripMenuItem.Enabled = True
            RenameToolStripMenuItem.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The folder buttons only make sense when a folder is shown, and the list is visible only when
    ''' one is.
    ''' </summary>
    Private Sub lvDocuments_VisibleChanged(sender As Object, e As EventArgs) Handles lvDocuments.VisibleChanged
        btnOpenFolderInWindows.Enabled = lvDocuments.Visible
        btnCopyFolderPath.Enabled = lvDocuments.Visible
    End Sub

    Private Sub btnCopyFolderPath_Click(sender As Object, e As EventArgs) Handles btnCopyFolderPath.Click
        CopyFolderPathToClipboard()
    End Sub

    Private Sub btnDocumentAdd_Click(sender As Object, e As EventArgs) Handles btnDocumentAdd.Click
        AddDocumentsToFolder()
    End Sub

    ''' <summary>
    ''' Files picked in the open dialog are copied, not moved, through the same conflict handling as
    ''' drops.
    ''' </summary>
    Private Sub AddDocumentsToFolder()
        Try
            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                If OpenFileDialog1.FileNames.Length > 0 Then
                    Dim DroppedFiles As New ArrayList
                    For Each filename As String In OpenFileDialog1.FileNames
                        Dim DroppedFile As New FileDropTarget.DroppedFile
                        DroppedFile.Filename = filename
                        DroppedFile.ToBeMoved = False
                        DroppedFiles.Add(DroppedFile)
                    Next
                    ' DropEvent does not use its sender, so Nothing is passed.
                    DropEvent(Nothing, DroppedFiles)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' DeleteSelectedFile rebuilds the list, which clears the selection, so the button is usually
    ''' disabled straight after.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        DeleteSelectedFile()
        If lvDocuments.SelectedItems.Count = 0 Then
            btnDelete.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Menu items are enabled when the menu is shown, because the clipboard and selection can
    ''' change while it is hidden.
    ''' </summary>
    Private Sub cxmDocumentsListView_VisibleChanged(sender As Object, e As EventArgs) Handles cxmDocumentsListView.VisibleChanged
        If cxmDocumentsListView.Visible Then
            ' Paste is offered only for the two formats that DoPaste can handle.
            If My.Computer.Clipboard.ContainsData("FileGroupDescriptorW") OrElse My.Computer.Clipboard.ContainsFileDropList Then
                PasteToolStripMenuItem.Enabled = True
            Else
                PasteToolStripMenuItem.Enabled = False
            End If
            ' Open and the folder actions act on one item. They are disabled when more than one
            ' item is selected; with zero or one selected they stay on.
            If lvDocuments.SelectedItems.Count > 1 Then
                OpenToolStripMenuItem.Enabled = False
                OpenContainingFolderToolStripMenuItem.Enabled = False
                CopyFolderPathToClipboardToolStripMenuItem.Enabled = False
            Else
                OpenToolStripMenuItem.Enabled = True
                OpenContainingFolderToolStripMenuItem.Enabled = True
                CopyFolderPathToClipboardToolStripMenuItem.Enabled = True
            End If
        End If
    End Sub

    Private Sub PasteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteToolStripMenuItem.Click
        DoPaste()
    End Sub

    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click
        CopySelectedFilesToClipboard()
    End Sub

    ''' <summary>
    ''' The dialog receives the shown file name and its own directory, which may be a subfolder of
    ''' the root.
    ''' </summary>
    Private Sub RenameToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RenameToolStripMenuItem.Click
        Dim frmFileRename As New frmDocumentBrowserFileRename
        frmFileRename.FileName = Me.lvDocuments.SelectedItems(0).Text
        frmFileRename.FilePath = Path.GetDirectoryName(lvDocuments.SelectedItems(0).Tag)
        ' The list is not refreshed here. Any rename the dialog makes inside the watched folder
        ' reaches the list through the watcher's Renamed handler.
        frmFileRename.ShowDialog()
    End Sub

    Private Sub lvDocuments_DragOver(sender As Object, e As DragEventArgs) Handles lvDocuments.DragOver
        DocumentsDragOver(sender, e)
    End Sub
End Class
