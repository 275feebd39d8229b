' Startup, shutdown and customer commands for the customers window, whose main list ListView1 runs
' in virtual mode. Rows are served from _listviewCache through RetrieveVirtualItem, and
' ResetListView is the one refresh path: it drops the cache, re-counts the matching customers with
' the current search and filter fields, and repaints. The edit, new, delete, sort and print
' commands all end by calling ResetListView. Load restores layout from My.Settings and Closed
' writes it back. Shown loads the column metadata into _columns before the first ResetListView,
' because the dummy rows are built from those columns.
Imports IXTETOR.db
Imports System.ComponentModel
Imports IXTETOR.Paperwork
Imports Pelviria.Classes
Imports System.Windows.Forms

Namespace Customers
Partial Public Class CustomersMainForm
    Inherits DpiAwareForm

    Private _formShown As Boolean = False
    ''' <summary>
    ''' Copied from IXTETOR.Config during Load so that Shown can decide about the Documents tab
    ''' without reading the setting again.
    ''' </summary>
    Private _documentManagementEnabled As Boolean = False
    Private _searchString As String = ""
    ''' <summary>
    ''' Both filters start as "%" and are passed, with _searchString, to VirtualListViewItemsCount
    ''' in SetListViewSize to size the list.
    ''' </summary>
    Private _relationshipFilter As String = "%"
    Private _typeFilter As String = "%"
    ''' <summary>
    ''' Set only when every step of the Shown handler succeeds, whereas _formShown is set in its
    ''' Finally block even after an exception.
    ''' </summary>
    Private _initialised As Boolean = False

    ''' <summary>
    ''' Set to True when ListView content is being refreshed. Prevents further updates until the current one is complete.
    ''' </summary>
    Private _populating As Boolean = False

    ''' <summary>
    ''' Toggled on every sortable header click, so the first click on any column gives Ascending.
    ''' </summary>
    Private _sortDirection As SortDirections = SortDirections.Descending
    ''' <summary>
    ''' Replaced by the clicked column's Tag value in ListView1_ColumnClick.
    ''' </summary>
    Private _sortColumn As Integer = 80

#Region " MainForm constructor and initialisers "
    Public Sub New()
        MyBase.New()

        ' Runs before InitializeComponent, with the window location saved by
        ' CustomersMainForm_Closed.
        ForceInitialDpiChange(My.Settings.CustomersViewLocation)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub frmCustomers_Load(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' Size, location and state are applied only after the settings flag shows they were
            ' saved at least once.
            RestoreWindowPosition()

            _documentManagementEnabled = IXTETOR.Config.DocumentManagementEnabled
            If Not _documentManagementEnabled Then
                ' Remove Documents tab if document management not enabled
                TabControl1.TabPages.Remove(tpDocuments)
            Else
                ' The browser form is hosted inside the Documents tab instead of opening as its
                ' own window.
                _documentForm = New frmDocumentBrowser
                ' A Form must stop being top level before it can be added to another control's
                ' Controls collection, or WinForms throws.
                _documentForm.TopLevel = False
                _documentForm.DocumentBrowserMode = frmDocumentBrowser.DocumentBrowserModes.dbmCustomers
                tpDocuments.Controls.Add(_documentForm)
                _documentForm.Dock = DockStyle.Fill
                _documentForm.Show()
            End If

            tsbShowInfoPane.Checked = My.Settings.CustomerInfoPaneVisible
            SplitContainer1.Panel2Collapsed = Not My.Settings.CustomerInfoPaneVisible
            pnCustomerNotes.Width = My.Settings.CustomersViewNotesPaneWidth
            ' When the info pane is visible, a saved notes width that would fill the bottom panel
            ' is halved. For example, a pnBottom width of 800 and a saved width of 900 give 400.
            If SplitContainer1.Panel2Collapsed = False AndAlso pnCustomerNotes.Width >= pnBottom.Width Then
                pnCustomerNotes.Width = CInt(pnBottom.Width / 2)
            End If

            'hide history tab
            tpHistory.Enabled = False
        Catch ex As Exception
            ' Errors are only reported, so the form still opens with whatever steps completed.
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' All of the operations that do not need to be done immediately
    ''' can be done after our form has shown
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmCustomers_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Try

            Me.Cursor = Cursors.WaitCursor
            ' The logical row height is scaled to device pixels so rows keep their proportion at
            ' high DPI.
            SetListViewHeight(ListView1, Me.LogicalToDeviceUnits(Pelviria.[Shared].Styles.ListViewItemHeight))
            SplitContainer1.SplitterDistance = My.Settings.CustomersInfoPaneHeight

            'load saved column data or use defaults
            _columns = IXTETOR.Config.ListViews.ListColumns(gCurrentUser.PelviriaUserId, 5)

            Me.CreateListViewColumns()

            ResetListView()

            ' Each assignment changes the selected tab in turn; the last one wins, so the form
            ' opens on tpHistory.
            If _documentManagementEnabled Then
                'Set as default to Documents tab
                TabControl1.SelectedTab = tpDocuments
            End If
            TabControl1.SelectedTab = tpOrderHistory
            'Set back to the History tab
            TabControl1.SelectedTab = tpHistory

            tstxtSearch.Focus()
            InitialiseOrderHistoryColumns()

            _initialised = True

        Catch ex As Exception
            ' The exception is rethrown, but the Finally block still restores the cursor and marks
            ' the form as shown.
            Throw
        Finally
            UseWaitCursor = False
            Me.Cursor = Cursors.Default
            _formShown = True
        End Try
    End Sub

#End Region

#Region "Window Events"
    Public Sub RestoreWindowPosition()
        ' On a first run nothing is restored, so the designer's size and position stay in effect.
        If My.Settings.frmMainWindowSettingsSavedForFirstTime Then
            Dim sizer As New Pelviria.WPF.Framework.Views.WinFormsWindowSizer
            sizer.Restore(Me, My.Settings.CustomersViewSize, My.Settings.CustomersViewLocation, My.Settings.CustomersViewState)
        End If
    End Sub

    Private Sub SetListViewHeight(ByVal listView As System.Windows.Forms.ListView, ByVal height As Integer)
        ' In details view a row is at least as tall as the SmallImageList images, so a
        ' one-pixel-wide image list of the requested height sets the row height.
        Dim ImgList As New ImageList()
        ImgList.ImageSize = New Size(1, height)
        listView.SmallImageList = ImgList
    End Sub

    Private Sub CustomersMainForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Stores the layout that Load, Shown and RestoreWindowPosition read back the next time the
        ' window opens.
        My.Settings.CustomersInfoPaneHeight = SplitContainer1.SplitterDistance
        My.Settings.CustomersViewLocation = Location
        My.Settings.CustomersViewSize = Size
        My.Settings.CustomersViewNotesPaneWidth = pnCustomerNotes.Width()
        My.Settings.CustomersViewState = Me.WindowState()
    End Sub

#End Region

#Region " Menu Event Handlers "
    ''' <summary>
    ''' This handler has no Handles clause. PopulatePrintMenu attaches it to each generated print
    ''' item, whose Tag is a report DataRow that holds ReportTypeId, ReportId and a description.
    ''' </summary>
    Private Sub OnPrintMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            If ListView1.SelectedIndices.Count = 0 Then
                MessageBox.Show("No customer selected", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            UseWaitCursor = True : Cursor = Cursors.WaitCursor
            ' Lets the wait cursor paint before the report work blocks the UI thread.
            Application.DoEvents()

            Dim reportType As IXTETOR.Paperwork.ReportTypes

            Dim dr As DataRow = CType(CType(sender, ToolStripMenuItem).Tag, DataRow)
            reportType = CType(dr("ReportTypeId"), IXTETOR.Paperwork.ReportTypes)

            ' Statement is the only report type handled; any other type throws, and the Catch
            ' below shows that exception.
            If reportType = IXTETOR.Paperwork.ReportTypes.rtStatement Then
                Dim customerIds As New List(Of Integer)

                For i As Integer = 0 To ListView1.SelectedIndices.Count - 1
                    Dim customerId As Integer = DirectCast(_listviewCache(ListView1.SelectedIndices(i)).Tag, CustomerInfo).CustomerId
                    ' For a statement report titled "Statement", every selected customer must be a
                    ' real customer who is in debt. The first one that fails cancels the whole
                    ' print, even when others qualify. Other statement reports take every selected
                    ' id without checks.
                    If Not dr(Globals.PropName(Of String)(Function() _reportPrintMenu.ReportDescription)) = "Statement" Then
                        customerIds.Add(customerId)
                    Else
                        ' CustomerId -1 marks the Shop Sale record, which is refused here just as
                        ' in EditCustomer.
                        If Not customerId = -1 Then
                            If Not IXTETOR.Customers.InDebt(IXTETOR.Customers.CustomerNo(customerId)) Then
                                MessageBox.Show("This customer doesn't owe any money (either overdue or not overdue).", "Nothing to Display", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Exit Sub
                            Else
                                customerIds.Add(customerId)
                            End If
                        Else
                            MessageBox.Show("Statements cannot be used with the Shop Sale customer record.", "Cannot Load Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End If
                    End If
                Next
                ' Receives the ids in the order of the selected indices, together with the hosted
                ' document browser, which is Nothing when document management is off.
                ReportMenuHandler.HandlePrintRequest(dr, customerIds, CType(dr("ReportId"), Integer), Nothing, _documentForm)
            Else
                Throw New Exception("OnPrintMenuItemClick() has not been coded to work with report type " & dr(Globals.PropName(Of Integer)(Function() _reportPrintMenu.ReportTypeId)) & ".")
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor = Cursors.Default : UseWaitCursor = False
        End Try

    End Sub

    Private Sub PopulatePrintMenu()
        ' The menus are built only while the toolbar drop-down is empty, so repeated calls don't
        ' add duplicate items. Both the drop-down and the menu item get the same "Customers.Print"
        ' entries and handler.
        If tsdPrint.DropDownItems.Count <= 0 Then
            PopulateMenu(tsdPrint, "Customers.Print", AddressOf OnPrintMenuItemClick, Nothing)
            PopulateMenu(PrintToolStripMenuItem, "Customers.Print", AddressOf OnPrintMenuItemClick)
        End If
    End Sub
#End Region

#Region "Context Menu Event Handlers"

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' Sorting is refused by header text, so a Notes column keeps that protection wherever it
        ' sits.
        If ListView1.Columns(e.Column).Text = "Notes" Then
            MessageBox.Show("It is not possible to sort the Notes column.")
        Else
            If _sortDirection = SortDirections.Descending Then
                _sortDirection = SortDirections.Ascending
            Else
                _sortDirection = SortDirections.Descending
            End If
            ' The column's Tag, not its display position, gives the sort key, so hidden or
            ' reordered columns don't shift it.
            _sortColumn = CType(ListView1.Columns(e.Column).Tag, Integer)
            ResetListView()
        End If
    End Sub

    ''' <summary>
    ''' Re-counts and repaints the virtual list. Cached rows are discarded, so each visible row is
    ''' fetched again through RetrieveVirtualItem. The notes are reloaded only when a cache existed.
    ''' </summary>
    Public Sub ResetListView()
        If Not _populating Then
            Try
                'Flush the VirtualItems cache...
                If _listviewCache IsNot Nothing Then
                    _listviewCache.Clear()
                    _listviewCache = Nothing
                    GetCustomerNotes()
                End If
                ' Resizing the virtual list must come after the cache is cleared so that no stale
                ' row is returned for an index that now holds another customer.
                SetListViewSize()

                'Should _listviewCache Is Nothing We will get new values fetched on RetrieveVirtualItem event, so we need to refresh the listview: 
                ListView1.Refresh()
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try
        End If
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        EditCustomer()
    End Sub

    ''' <summary>
    ''' Open a <see cref="CustomerDetailsForm"/> for the user to edit the customer record for the selected customer.
    ''' </summary>
    Private Sub EditCustomer()

        ' Only the first selected row is edited when several are selected.
        If ListView1.SelectedIndices.Count = 0 Then
            MessageBox.Show("No customer selected", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim customerId As Integer = DirectCast(_listviewCache(ListView1.SelectedIndices(0)).Tag, CustomerInfo).CustomerId

        If customerId = -1 Then
            MessageBox.Show("The Shop Sale customer is not editable.", "Shop Sale Customer", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim CF As New CustomerDetailsForm
        CF.Owner = Me
        CF.CustomerId = customerId
        CF.Reason = Globals.FormCreateReasons.fcrEdit
        ' The dialog is modal, so the list and the notes are refreshed only after it closes.
        CF.ShowDialog()
        CF.Dispose()
        ResetListView()
        GetCustomerNotes()
    End Sub

    ''' <summary>
    ''' Create a new customer record.
    ''' </summary>
    Private Sub NewCustomer()
        ' The first customer ever created must be preceded by the change-customer-number dialog.
        ' If the new-customer dialog is then cancelled, gCustomersPresent stays False and the same
        ' prompt appears next time.
        If Not gCustomersPresent Then
            'This is the first customer! Now being asked to change the customer number.
            Dim frm As New frmChangeCustomerNumber
            With frm
                .CreateReason = frmChangeCustomerNumber.CreateReasons.fcrFirst
                .ShowDialog()
                .Dispose()
            End With
        End If
        Dim CF As New CustomerDetailsForm
        With CF
            .Owner = Me
            .Reason = Globals.FormCreateReasons.fcrNew
            If .ShowDialog = DialogResult.Cancel Then
                .Dispose()
                Exit Sub
            Else
                .Dispose()
            End If
            gCustomersPresent = True
            ' The number of the newly created customer becomes the current customer, so the order
            ' and note panes load for it.
            _customerNo = IXTETOR.Customers.CustomerNo(.CustomerId)
            ResetListView()
            GetCustomerOrders()
            GetCustomerNotes()
        End With

    End Sub

    ''' <summary>
    ''' Delete the currently selected customer(s) if confirmed. This is done as a two stage affair with an initial confirmation
    ''' before the deletion opens the <see cref="frmDeleteCustomers"/> modally to undertake the actual deletion.
    ''' </summary>
    Private Sub DeleteCustomer()
        If ListView1.SelectedIndices.Count = 0 Then
            MessageBox.Show("No customer selected", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim msg As String
        Dim caption As String
        ' The prompt gives the count when several rows are selected, for example "delete 3
        ' selected customers?".
        If ListView1.SelectedIndices.Count > 1 Then
            msg = "Are you sure you want to delete " & ListView1.SelectedIndices.Count & " selected customers?"
            caption = "Delete Customers"
        Else
            msg = "Are you sure you want to delete the selected customer?"
            caption = "Delete Customer"
        End If

        If MessageBox.Show(msg, caption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub

        Try
            ' Delete the selected customers from the database...
            Dim faillist As New ArrayList
            ' The dialog gets the live ListView and the shared faillist. Customers it cannot
            ' delete end up in faillist and are listed afterwards.
            Dim deleteCustomers As New frmDeleteCustomers
            With deleteCustomers
                .lvCustomers = ListView1
                .FailList = faillist
                .ShowDialog()
                .Dispose()
            End With
            If faillist.Count > 0 Then
                Dim frm As New frmCustomerDeleteFailure(faillist)
                frm.ShowDialog()
                frm.Dispose()
            End If
            ' The selection is still in place after the dialog, so it supplies the customer number
            ' for a single deletion or the count for several. A multi-customer event is logged
            ' against customer number 0.
            If ListView1.SelectedIndices.Count = 1 Then
                IXTETOR.History.CustomerEvent(gCurrentUser.PelviriaUserId, "Deleted Customer", Global.IXTETOR.History.HistoryEventType.htInformation, DirectCast(_listviewCache(ListView1.SelectedIndices(0)).Tag, CustomerInfo).CustomerNo)
            Else
                IXTETOR.History.CustomerEvent(gCurrentUser.PelviriaUserId, "Deleted " & ListView1.SelectedIndices.Count & " customers", Global.IXTETOR.History.HistoryEventType.htInformation, CInt(0))
            End If
        Catch ex As Exception
            MessageBox.Show("Error deleting customers - " & ex.Message, "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        Try
            'Empty the listview selection
            'Selection in the VirtualMode listview causes problems when trying to clear it after deleting the selection 
            If ListView1.SelectedIndices.Count > 0 Then
                ListView1.SelectedIndices.Clear()
            End If
        Catch
        End Try

        'Update the listview contents after deleting customers
        ResetListView()
    End Sub

    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        EditCustomer()
    End Sub

    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        NewCustomer()
    End Sub

    Private Sub ListView1_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListView1.ItemDrag
        Try
            ' Only the first selected customer is dragged, as text made of "Customer:" and its
            ' customer number, for example "Customer:1042". DoDragDrop returns only when the drag
            ' ends.
            ListView1.DoDragDrop("Customer:" & CStr(DirectCast(_listviewCache(ListView1.SelectedIndices(0)).Tag, CustomerInfo).CustomerNo), DragDropEffects.Copy)
            DirectCast(_listviewCache(ListView1.SelectedIndices(0)).Tag, CustomerInfo).CustomerId = IXTETOR.Customers.MaxId(DirectCast(_listviewCache(ListView1.SelectedIndices(0)).Tag, CustomerInfo).CustomerId)
        Catch ex As Exception
            MsgBox("Could not drag customer to order." & vbNewLine & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Displays the order form for the specific order when the user double-clicks an item on the Orders listview.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub lvCustomersOrders_DoubleClick(sender As Object, e As EventArgs) Handles lvCustomersOrders.DoubleClick

        If lvCustomersOrders.SelectedItems.Count = 0 Then
            MessageBox.Show("No order selected", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The first column of the orders list holds the order number, which CInt below needs to be
        ' numeric.
        Dim lvItem As ListViewItem.ListViewSubItem = lvCustomersOrders.SelectedItems(0).SubItems(0)
        For Each childForm As Form In gMainForm.OwnedForms
            ' The look-arounds stop the number from matching inside a longer one: order 12 matches
            ' a title "Order 12" but not "Order 123". An open window is brought forward instead of
            ' opening a second copy.
            If childForm.Text.Contains("Order") AndAlso System.Text.RegularExpressions.Regex.IsMatch(childForm.Text, "(?<!\d)" & System.Text.RegularExpressions.Regex.Escape(lvItem.Text) & "(?!\d)") Then
                If childForm.WindowState = FormWindowState.Minimized Then
                    childForm.WindowState = FormWindowState.Normal
                End If
                childForm.BringToFront()
                Exit Sub
            End If
        Next

        ' Opened without a dialog and owned by the main form, so the search above finds it on a
        ' later double-click.
        Dim x As New OrderForm
        x.OrderNo = CInt(lvItem.Text)
        x.FormCreateReason = Globals.FormCreateReasons.fcrEdit
        x.Owner = gMainForm
        x.Show()

    End Sub

#End Region

    '////////////////////////////////////////////////////////////////////////////////////
    '//// Created : 09/06/2020                                                        ////
    '////////////////////////////////////////////////////////////////////////////////////
    Private Sub EditToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditToolStripMenuItem.Click
        EditCustomer()
    End Sub

    '////////////////////////////////////////////////////////////////////////////////////
    '//// Created : 09/06/2020                                                        ////
    '////////////////////////////////////////////////////////////////////////////////////
    Private Sub NewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewToolStripMenuItem.Click
        NewCustomer()
    End Sub

    '////////////////////////////////////////////////////////////////////////////////////
    '//// Created : 09/06/2020                                                        ////
    '////////////////////////////////////////////////////////////////////////////////////
    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click
        DeleteCustomer()
    End Sub

    '////////////////////////////////////////////////////////////////////////////////////
    '//// Created : 09/06/2020                                                        ////
    '////////////////////////////////////////////////////////////////////////////////////
    Private Sub MenuItem11_Click(sender As Object, e As EventArgs) Handles MenuItem11.Click
        DeleteCustomer()
    End Sub

    '////////////////////////////////////////////////////////////////////////////////////
    '//// Created : 09/06/2020                                                        ////
    '////////////////////////////////////////////////////////////////////////////////////
    Public Sub RefreshCustomerList()
        ' Public entry point so other forms can ask for the list to be reloaded.
        ResetListView()
    End Sub

    ''' <summary>
    ''' Get a ListViewItem whose visible content will be populated later.
    ''' </summary>
    ''' <param name="startIndex"></param>
    ''' <returns>A <see cref="ListViewItem"/></returns>
    Private Function GetDummyListViewItem(startIndex As Integer) As ListViewItem
        ' Builds a blank placeholder row when the cache has no data for an index. Its Tag is 0
        ' rather than a CustomerInfo. The row is stored in _listviewCache, so later requests for
        ' that index return the same object until the next ResetListView.
        Dim lvItem As New ListViewItem
        Dim addItem = startIndex
        lvItem.Tag = 0
        lvItem.Font = ListView1.Font
        lvItem.UseItemStyleForSubItems = False

        ' The first visible column is the item's own text, and each later visible column adds a
        ' named sub-item. For example, visible columns A, C and D give the item text plus
        ' sub-items named C and D.
        Dim firstVisibleColumn As Boolean = True
        For Each metaData As IXTETOR.Config.ListViews.ListViewColumnData In _columns
            If metaData.ColumnVisible Then
                If firstVisibleColumn Then
                    lvItem.Text = ""
                    lvItem.Name = ""
                Else
                    lvItem.SubItems.Add("").Name = metaData.Name
                End If
                firstVisibleColumn = False
            End If
        Next
        _listviewCache.Add(addItem, lvItem)
        Return lvItem
    End Function

    Private Sub ListView1_RetrieveVirtualItem(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.RetrieveVirtualItemEventArgs) Handles ListView1.RetrieveVirtualItem

        ' On a cache miss, the cache handler is called for just the requested index, then the
        ' cache is checked again. If it still has no row, a placeholder is returned so the
        ' ListView always gets an item.
        If Not _populating Then
            'Check if the cache contains the requested ListViewItem...
            Dim h As ListViewItem = Nothing
            If _listviewCache IsNot Nothing AndAlso _listviewCache.TryGetValue(e.ItemIndex, h) Then
                e.Item = h
            Else
                ' not cached, so do a cacheitems operation.
                ListView1_CacheVirtualItems(Me, New System.Windows.Forms.CacheVirtualItemsEventArgs(e.ItemIndex, e.ItemIndex))
                ' This second lookup relies on ListView1_CacheVirtualItems having created
                ' _listviewCache.
                If _listviewCache.TryGetValue(e.ItemIndex, h) Then
                    e.Item = h
                Else
                    e.Item = GetDummyListViewItem(e.ItemIndex)
                End If
            End If
        End If
    End Sub

    Private Sub SetListViewSize()
        ' The database count for the current search and filters becomes the virtual size, which
        ' decides how many indices the ListView will request. A count of 12 shows "Showing 12
        ' customers".
        Dim count As Integer = IXTETOR.Customers.VirtualListViewItemsCount(_searchString, _relationshipFilter, _typeFilter)
        ListView1.VirtualListSize = count
        StatusBarPanel1.Text = "Showing " & count & " customers"
    End Sub

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Used only inside the lambdas given to Globals.PropName in OnPrintMenuItemClick, whose
    ''' results index the columns of the report DataRow.
    ''' </summary>
    Private ReadOnly _reportPrintMenu As New IXTETOR.Paperwork.Menus.ReportsPrintMenu


#End Region


    ' This is a list of order columns...

End Class

End Namespace
