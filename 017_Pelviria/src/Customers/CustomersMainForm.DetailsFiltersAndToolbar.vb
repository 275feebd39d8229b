' Part of the customers window, covering the detail pane under the customer list, the type and
' relationship filters, the toolbar and per-user column layout. Selecting a row stores the
' customer number in _customerNo, and the order history, notes, product history and document tabs
' read it when they load. Rows are looked up through _listviewCache by list index, and each item's
' Tag holds a CustomerInfo. Column visibility, width and order are saved per user through
' ListViews after each change, and the customer list is then rebuilt from _columns. The order
' history columns are trimmed once at start-up, and GetCustomerOrders adds sub-items using the
' same visibility checks so values stay under their headers.
Imports IXTETOR
Imports System.ComponentModel
Imports Pelviria.Classes
Imports IXTETOR.Customers
Imports IXTETOR.Customers.Types
Imports IXTETOR.Orders
Imports IXTETOR.db
Imports IXTETOR.Users
Imports IXTETOR.Suppliers
Imports IXTETOR.Config
Imports EnableForms = IXTETOR.Config.ListViews.ListViewIds
Imports AquilaControls
Imports Unity

Namespace Customers
Partial Public Class CustomersMainForm
    Inherits Classes.DpiAwareForm

    'keep hash of listview items for quick retrieval

    Private Sub DoColouring(ByRef lvi As ListViewItem.ListViewSubItem, ByVal customer As CustomersListViewData)
        ' Subitem overload: turns the text red for a customer on stop; otherwise the colour is
        ' left as it is, not reset to black.
        If customer.OnStop = True Then lvi.ForeColor = Color.Red
    End Sub

    ''' <summary>
    ''' Whole-item overload with the same rule as the subitem version above.
    ''' </summary>
    Private Sub DoColouring(ByRef lvi As ListViewItem, ByVal customer As CustomersListViewData)
        If customer.OnStop = True Then lvi.ForeColor = Color.Red
    End Sub

    ''' <summary>
    ''' Keeps _customerNo in step with the selection and refreshes only the detail tab that is
    ''' showing, so hidden tabs cause no database calls.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListView1.SelectedIndexChanged

        ' With nothing selected the number is cleared and the product history tab disabled. The
        ' early return keeps the tab loaders from reading _customerNo.Value, which would fail on
        ' an empty value.
        If ListView1.SelectedIndices.Count = 0 Then
            _customerNo = Nothing
            tpHistory.Enabled = False
            Return
        Else
            tpHistory.Enabled = True
        End If


        ' The number is taken only for a single selection; with several rows selected _customerNo
        ' keeps whatever value it had before.
        If ListView1.SelectedIndices.Count = 1 Then

            Dim index As Integer = ListView1.SelectedIndices(0)
            ' The cache is keyed by list index, and each cached item's Tag holds the CustomerInfo
            ' for that row.
            Dim selectedCustomer As CustomerInfo = _listviewCache(index).Tag
            _customerNo = selectedCustomer.CustomerNo

        End If

        ' Notes are reloaded on every selection while the pane is shown, whichever tab is active;
        ' the other tabs reload only when they are the selected one.
        If tsbShowInfoPane.Checked = True Then
            'show orders only if the orders tab is displayed

            If TabControl1.SelectedTab Is tpOrderHistory Then GetCustomerOrders()
            GetCustomerNotes()

            If TabControl1.SelectedTab Is tpHistory Then UpdateProductHistory()
            If TabControl1.SelectedTab Is tpDocuments Then UpdateDmsPanel()

        End If

    End Sub

    ''' <summary>
    ''' The document view is updated only when the bottom pane is visible, document management is
    ''' enabled and the Documents tab is selected. The caller must make sure _customerNo has a
    ''' value.
    ''' </summary>
    Public Sub UpdateDmsPanel()

        If pnBottom.Visible AndAlso _documentManagementEnabled AndAlso TabControl1.SelectedTab Is tpDocuments Then
            'Update contents of Documents tab.
            _documentForm.CustomerNo = _customerNo.Value
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the order history list for _customerNo, one row per order summary. Nothing happens
    ''' unless the bottom pane is visible and the order tab is selected.
    ''' </summary>
    Public Sub GetCustomerOrders()
        'order history always pertains to a selected cutomer.


        If pnBottom.Visible AndAlso TabControl1.SelectedTab Is tpOrderHistory Then

            Dim lviA As ListViewItem
            Dim nOrder As Integer
            Dim sSuppliersTelNo As String
            Dim lviSubItem As ListViewItem.ListViewSubItem
            Dim blColor As Boolean = True

            'clear list to reload data
            lvCustomersOrders.Items.Clear()
            ' Any failure during the fetch or the build shows an error box. Rows added before the
            ' failure stay in the list.
            Try

                'Get this customers order history

                Dim orders = IXTETOR.Orders.SummaryList(_customerNo.Value, Nothing)
                For Each order As Global.IXTETOR.Orders.OrderDataSummaryForCustomers In orders

                    lviA = New ListViewItem

                    ' The order number is kept apart so it can go into the row's Tag after the
                    ' sub-items are added.
                    nOrder = order.OrderNo
                    sSuppliersTelNo = order.Comments

                    lviA.Text = order.OrderNo

                    ' Rows alternate backgrounds, starting with AliceBlue: orders 1 and 3 are
                    ' AliceBlue, order 2 is White.
                    If blColor Then
                        lviA.BackColor = Color.AliceBlue
                    Else
                        lviA.BackColor = Color.White
                    End If

                    blColor = Not blColor

                    ' Each optional column check here must match InitialiseOrderHistoryColumns,
                    ' which removed the header under the same condition. Otherwise values would
                    ' shift under the wrong headings.
                    If Helpers.ColumnVisibleByName(orderColumnsViewData, "status") Then

                        lviA.SubItems.Add(order.Status)

                    End If

                    'Add remaining data - order date, comment
                    If order.DatePlaced Is Nothing Then
                        ' An empty sub-item keeps the date column in place when an order has no
                        ' placed date, so the comment column does not shift left.
                        lviSubItem = New ListViewItem.ListViewSubItem
                        lviA.SubItems.Add(lviSubItem)
                    Else
                        lviA.SubItems.Add(order.DatePlaced.Value.ToShortDateString)
                    End If

                    ' Unlike status, invoiced, paid and the amounts, the date and comment columns
                    ' are always added.
                    lviA.SubItems.Add(sSuppliersTelNo)

                    If Helpers.ColumnVisibleByName(orderColumnsViewData, "invoiced") Then

                        lviA.SubItems.Add(IIf(order.Invoiced, "Yes", "No"))

                    End If

                    If Helpers.ColumnVisibleByName(orderColumnsViewData, "paid") Then

                        lviA.SubItems.Add(IIf(order.Paid, "Yes", "No"))

                    End If

                    If Helpers.ColumnVisibleByName(orderColumnsViewData, "net") Then

                        ' The format puts negative amounts in brackets: -1234.5 shows as
                        ' (1,234.50) and 1234.5 as 1,234.50.
                        lviA.SubItems.Add(order.Net.ToString("#,##0.00;(#,##0.00)"))

                    End If

                    If Helpers.ColumnVisibleByName(orderColumnsViewData, "vat") Then

                        lviA.SubItems.Add(order.Vat.ToString("#,##0.00;(#,##0.00)"))

                    End If

                    If Helpers.ColumnVisibleByName(orderColumnsViewData, "gross") Then

                        lviA.SubItems.Add(order.Gross.ToString("#,##0.00;(#,##0.00)"))

                    End If

                    ' MakeOrderCopy reads the order number back from this Tag.
                    lviA.Tag = nOrder

                    'add the listview item to the listbox
                    lvCustomersOrders.Items.Add(lviA)

                Next

            Catch ex As Exception

                MessageBox.Show("Error while fetching customers order history." & ControlChars.CrLf _
                     & ControlChars.CrLf & ex.Message, "Could not get order history", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End Try

        End If


    End Sub

    ''' <summary>
    ''' Loads this user's order history column settings and removes the headers of hidden columns.
    ''' It runs once; GetCustomerOrders repeats the same tests for every row.
    ''' </summary>
    Private Sub InitialiseOrderHistoryColumns()

        'order history listiness can be customised
        orderColumnsViewData = ListViews.ListColumns(gCurrentUser.PelviriaUserId, EnableForms.OrderHistory, Nothing)

        If Not Helpers.ColumnVisibleByName(orderColumnsViewData, "status") Then
            Helpers.RemoveByText(lvCustomersOrders.Columns, "Status")
        End If

        If Not Helpers.ColumnVisibleByName(orderColumnsViewData, "invoiced") Then
            Helpers.RemoveByText(lvCustomersOrders.Columns, "Invoiced")
        End If

        If Not Helpers.ColumnVisibleByName(orderColumnsViewData, "paid") Then
            Helpers.RemoveByText(lvCustomersOrders.Columns, "Paid")
        End If

        If Not Helpers.ColumnVisibleByName(orderColumnsViewData, "net") Then
            Helpers.RemoveByText(lvCustomersOrders.Columns, "Net")
        End If

        If Not Helpers.ColumnVisibleByName(orderColumnsViewData, "vat") Then
            Helpers.RemoveByText(lvCustomersOrders.Columns, "Vat")
        End If

        If Not Helpers.ColumnVisibleByName(orderColumnsViewData, "gross") Then
            Helpers.RemoveByText(lvCustomersOrders.Columns, "Gross")
        End If

    End Sub


    ''' <summary>
    ''' Loads the notes for the first selected customer. Any failure, including having no selected
    ''' row, leaves the notes box empty.
    ''' </summary>
    Private Sub GetCustomerNotes()

        Try

            ' No notes are fetched before the row cache exists.
            If _listviewCache Is Nothing Then Return

            Dim selectedIndex = ListView1.SelectedIndices(0)

            ' A selected index not yet in the cache leaves the current notes text in place.
            If _listviewCache.ContainsKey(selectedIndex) Then

                Dim selectedCustomer As CustomerInfo = _listviewCache(selectedIndex).Tag

                txtNotes.Text = IXTETOR.Customers.Notes(selectedCustomer.CustomerId, Nothing)

            End If

        Catch ex As Exception

            txtNotes.Text = String.Empty

        End Try

    End Sub

    Private Sub tsbEdit_Click(sender As System.Object, e As System.EventArgs) Handles tsbEdit.Click
        EditCustomer()
    End Sub

    Private Sub tsbAdd_Click(sender As System.Object, e As System.EventArgs) Handles tsbAdd.Click
        NewCustomer()
    End Sub

    Private Sub tsbDelete_Click(sender As System.Object, e As System.EventArgs) Handles tsbDelete.Click
        DeleteCustomer()
    End Sub

    ''' <summary>
    ''' Clears both the search box and the stored search string before reloading, so the reload runs
    ''' with no text filter.
    ''' </summary>
    Private Sub tsbReset_Click(sender As System.Object, e As System.EventArgs) Handles tsbReset.Click

        tstxtSearch.Text = ""
        _searchString = ""
        ResetListView()

        'Get notes for selected customer
        If ListView1.SelectedIndices.Count > 0 Then
            GetCustomerNotes()
        End If

    End Sub

    ''' <summary>
    ''' Stores the search box text as the active filter and reloads the list. The cursor is set back
    ''' to the default whether or not the reload succeeds.
    ''' </summary>
    Private Sub tsbSearch_Click(sender As System.Object, e As System.EventArgs) Handles tsbSearch.Click

        _searchString = tstxtSearch.Text
        Try
            ResetListView()

            'Get notes for selected customer
            If ListView1.SelectedIndices.Count > 0 Then
                GetCustomerNotes()
            End If

        Catch ex As Exception

            MessageBox.Show("Could not get customers" & ControlChars.CrLf _
               & ControlChars.CrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' Pressing Enter in the search box does the same as the Search button, except that notes are
    ''' not reloaded.
    ''' </summary>
    Private Sub tstxtSearch_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles tstxtSearch.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            'prevent the beep!
            e.Handled = True
            _searchString = tstxtSearch.Text
            'Anything as search string? If so, update the listview
            Try
                ResetListView()
            Catch ex As Exception
                MessageBox.Show("Could not get customers" & ControlChars.CrLf _
              & ControlChars.CrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the customer list headers from _columns and rebuilds the column menu data. Nothing
    ''' is done while _populating is set.
    ''' </summary>
    Private Sub CreateListViewColumns()

        If _populating Then Return

        Try

            ListView1.Columns.Clear()
            ' The menu list holds every column, hidden ones included, keyed by ColumnId. A
            ' repeated ColumnId makes SortedList.Add throw, which the catch below reports.
            _menuItemsSortedList = New SortedList

            For Each colx As ListViews.ListViewColumnData In _columns
                If colx.ColumnVisible Then

                    ' Widths are kept in logical units and scaled to device pixels here. The
                    ' alignment text is parsed without regard to case, and the header Tag keeps
                    ' the ColumnId that the width and order handlers save against.
                    ListView1.Columns.Add(colx.Text, Me.LogicalToDeviceUnits(colx.ColumnWidth), [Enum].Parse(GetType(HorizontalAlignment), colx.TextAlignType, True)).Tag = colx.ColumnId

                End If

                Dim columnMenuValues As New MenuValues
                columnMenuValues.ColumnVisible = colx.ColumnVisible
                columnMenuValues.Name = colx.Name
                columnMenuValues.Text = colx.Text

                _menuItemsSortedList.Add(colx.ColumnId, columnMenuValues)
            Next

            ' An empty header set is possible when every column is hidden, so the user is told how
            ' to get columns back.
            If ListView1.Columns.Count = 0 Then
                MessageBox.Show("You do not have any columns visible in this Window." & vbCrLf _
                                & vbCrLf & "Right click the Window to choose which columns you want to view." _
                                & vbCrLf _
                                & vbCrLf & "Alternatively you can get an Administrator to reset your Pelviria user permissions via the 'Manage Users' Window which will restore your default columns.",
                                "No Columns Visible",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Handler for a column menu item; it runs after the item's check state has already changed.
    ''' The item's Tag is the ColumnId to update.
    ''' </summary>
    Sub ShowHideColumnMenu_Click(sender As Object, e As EventArgs)
        'show/hide columns
        Try

            ' Hiding the only visible column is refused and the tick is put back, so the list
            ' always keeps at least one column.
            If ListView1.Columns.Count = 1 And Not CType(sender, ToolStripMenuItem).Checked Then
                MessageBox.Show("There must be at least one column in the customers window.", "Cannot Hide Column", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                CType(sender, ToolStripMenuItem).Checked = True
                Exit Sub
            End If

            ListViews.UpdateColumnVisible(gCurrentUser.PelviriaUserId, CType(sender, ToolStripMenuItem).Tag, CType(sender, ToolStripMenuItem).Checked, Nothing)
            ' The setting is saved first, then the column list is reloaded and the headers and
            ' rows are rebuilt, so the view matches what was stored.
            _columns = ListViews.ListColumns(gCurrentUser.PelviriaUserId, EnableForms.Customers, Nothing)
            CreateListViewColumns()
            ResetListView()

            ' Changing the width by one pixel and back makes the form lay out again after the
            ' column rebuild.
            Me.Width += 1
            Me.Width -= 1

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Fills the relationship filter with a blank first entry followed by each relationship
    ''' description.
    ''' </summary>
    Private Sub PopulateCustomerRelationships()
        'populate
        _customerRelationships = Relationships.List(Nothing)

        ddlCustomerRelationship.Items.Clear()

        ' The blank entry lets the user clear the filter; the SelectedIndexChanged handler turns
        ' it into "%".
        ddlCustomerRelationship.Items.Add("")

        For Each rel As CustomerRelationship In _customerRelationships
            ddlCustomerRelationship.Items.Add(rel.Description)
        Next

    End Sub

    ''' <summary>
    ''' Reloads the customer types and keeps the previous selection if that description still
    ''' exists. If it does not, and refreshListViewIfRequired is set, the blank entry is selected
    ''' and the list is reloaded.
    ''' </summary>
    Private Sub PopulateCustomerTypes(refreshListViewIfRequired As Boolean)
        Dim selected As String = ddlCustomerType.SelectedItem
        Dim selectedItemRetained As Boolean = False
        'populate
        _customerTypes = Global.IXTETOR.Customers.Types.List(Nothing)

        ddlCustomerType.Items.Clear()
        ddlCustomerType.Items.Add("")
        For Each t As CustomerTypesList In _customerTypes
            ddlCustomerType.Items.Add(t.Description)
            ' The old selection is matched by exact description text. If the type was renamed, it
            ' is treated as gone.
            If t.Description.Equals(selected) Then selectedItemRetained = True
        Next

        If selectedItemRetained = True Then
            ddlCustomerType.SelectedItem = selected
        ElseIf refreshListViewIfRequired Then
            'force refresh of the listview
            ddlCustomerType.SelectedIndex = 0
            ResetListView()
        End If


    End Sub

    ''' <summary>
    ''' A Tag of "REFRESH" asks for the types to be loaded again the next time the box gets focus.
    ''' The tag is cleared so this happens only once.
    ''' </summary>
    Private Sub ddlCustomerType_GotFocus(sender As System.Object, e As System.EventArgs) Handles ddlCustomerType.GotFocus
        If ddlCustomerType.Tag = "REFRESH" Then
            PopulateCustomerTypes(True)
            ddlCustomerType.Tag = String.Empty
        End If
    End Sub

    Private Sub EditCustomerToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EditCustomerToolStripMenuItem.Click
        EditCustomer()
    End Sub

    Private Sub AddNewCustomerToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AddNewCustomerToolStripMenuItem.Click
        NewCustomer()
    End Sub

    Private Sub DeleteCustomerToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DeleteCustomerToolStripMenuItem.Click
        DeleteCustomer()
    End Sub

    ''' <summary>
    ''' Saves the new column position for this user, keyed by the header Tag. Moving right stores
    ''' one past the new index: from 1 to 3 stores 4, while from 3 to 1 stores 1.
    ''' </summary>
    Private Sub ListView1_ColumnReordered(sender As System.Object, e As System.Windows.Forms.ColumnReorderedEventArgs) Handles ListView1.ColumnReordered
        Try

            Dim targetDisplayIndex As Integer
            If e.OldDisplayIndex < e.NewDisplayIndex Then
                targetDisplayIndex = e.NewDisplayIndex + 1
            Else
                targetDisplayIndex = e.NewDisplayIndex
            End If
            ListViews.UpdateColumnOrder(gCurrentUser.PelviriaUserId, EnableForms.Customers, e.Header.Tag, targetDisplayIndex, Nothing)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets a minimum width of 10 logical units, then saves the width in logical units. At 150%
    ''' scaling a column dragged to 12 pixels (8 logical) is widened to 15 pixels (10 logical).
    ''' Changes made before _initialised is set are not saved.
    ''' </summary>
    Private Sub ListView1_ColumnWidthChanged(sender As System.Object, e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles ListView1.ColumnWidthChanged
        Try
            If Not _initialised Then Return
            If CInt(Me.DeviceToLogicalUnits(ListView1.Columns(e.ColumnIndex).Width)) < 10 Then
                ListView1.Columns(e.ColumnIndex).Width = Me.LogicalToDeviceUnits(10)
            End If
            ListViews.UpdateColumnWidth(gCurrentUser.PelviriaUserId, CInt(ListView1.Columns(e.ColumnIndex).Tag), CInt(Me.DeviceToLogicalUnits(ListView1.Columns(e.ColumnIndex).Width)), Nothing)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the relationships only the first time the list opens. After loading, the blank entry
    ''' means the count is never zero again. _initialised is cleared while loading.
    ''' </summary>
    Private Sub ddlCustomerRelationship_DropDown(sender As System.Object, e As System.EventArgs) Handles ddlCustomerRelationship.DropDown
        If ddlCustomerRelationship.Items.Count <= 0 Then
            Try
                Me.Cursor = Cursors.WaitCursor
                _initialised = False
                PopulateCustomerRelationships()
                _initialised = True

            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' An empty choice stores "%" as the relationship filter and any other choice stores its
    ''' description. The list is reloaded either way.
    ''' </summary>
    Private Sub ddlCustomerRelationship_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ddlCustomerRelationship.SelectedIndexChanged
        If ddlCustomerRelationship.Text = String.Empty Then
            _relationshipFilter = "%"
        Else
            _relationshipFilter = ddlCustomerRelationship.Text
        End If
        ResetListView()
    End Sub

    ''' <summary>
    ''' Loads the types the first time the list opens, without the reset path, because there is no
    ''' earlier selection to lose yet.
    ''' </summary>
    Private Sub ddlCustomerType_DropDown(sender As System.Object, e As System.EventArgs) Handles ddlCustomerType.DropDown
        If ddlCustomerType.Items.Count <= 0 Then
            Try
                Me.Cursor = Cursors.WaitCursor
                _initialised = False
                PopulateCustomerTypes(False)
                _initialised = True

            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Same rule as the relationship filter: blank becomes "%", otherwise the type description is
    ''' stored, and the list is reloaded.
    ''' </summary>
    Private Sub ddlCustomerType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ddlCustomerType.SelectedIndexChanged
        if ddlCustomerType.Text = String.Empty then
            _typeFilter = "%"
        else
            _typeFilter = ddlCustomerType.Text
        end if
        ResetListView()
    End Sub


    ''' <summary>
    ''' Copies the first selected order, using the order number kept in its Tag, and then reloads
    ''' the order history.
    ''' </summary>
    Private Sub MakeOrderCopy()
        'Called by the order popup menu "Copy" order option

        If lvCustomersOrders.SelectedItems.Count = 0 Then
            MessageBox.Show("No order selected", "Copy Selected Order", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        'call business layer to process
        IXTETOR.Orders.Copy(lvCustomersOrders.SelectedItems(0).Tag, gCurrentUser.PelviriaUserId, Nothing)

        GetCustomerOrders()

    End Sub

    Private Sub CreateCopyOfSelectedOrderToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CreateCopyOfSelectedOrderToolStripMenuItem.Click
        MakeOrderCopy()
    End Sub


    ''' <summary>
    ''' Returns False after showing the VAT setup prompt if VAT is not set up, whatever the prompt's
    ''' outcome. Callers stop, so the user has to start the action again.
    ''' </summary>
    Private Function CheckVATStatusConfigured() As Boolean

        If Not IXTETOR.Config.Finance.IsVatConfigured Then
            Dim frmVatChange As New frmPromptForCompanyVATStatus
            frmVatChange.ShowDialog()
            frmVatChange.Dispose()
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Opens a new order form as a child of this window's MDI parent. If a customer row is
    ''' selected, that customer is filled in.
    ''' </summary>
    Private Sub RaiseNewOrder()

        If Not CheckVATStatusConfigured() Then Return

        'do we want to add/edit a order for this customer,
        'or simply load the order window and let the user choose the customer

        If Not gOrdersPresent Then

            'we are about to create our first order of the session. order number is based on current timestamp
            Dim fChild As New frmChangeOrderQuoteNumber
            fChild.CreateReason = frmChangeOrderQuoteNumber.CreateReasons.fcrFirst
            ' Cancelling the first-order dialog stops the new order and leaves gOrdersPresent
            ' unset, so the dialog appears again next time.
            If fChild.ShowDialog <> Windows.Forms.DialogResult.OK Then

                fChild.Dispose()
                Exit Sub

            End If

            'Set global variable such that further orders created in this session will not get the form above.
            fChild.Dispose()

            ' This is set only after the dialog returns OK.
            gOrdersPresent = True

        End If

        Dim newOrderForm As New OrderForm

        newOrderForm.FormCreateReason = FormCreateReasons.fcrNew

        ' With no row selected the order opens without a customer, for the user to choose one.
        ' Otherwise the customer comes from the cached item's Tag at the first selected index.
        If ListView1.SelectedIndices.Count > 0 Then newOrderForm.RaiseNewOrderCustomerNo = CType(_listviewCache(ListView1.SelectedIndices(0)).Tag, CustomerInfo).CustomerNo

        newOrderForm.MdiParent = Me.MdiParent

        newOrderForm.Show()


    End Sub

    ''' <summary>
    ''' Called by the popup menu 'Raise Order" option.
    ''' </summary>
    Private Sub RaiseOrderToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RaiseOrderToolStripMenuItem.Click

        RaiseNewOrder()


    End Sub

    ''' <summary>
    ''' Reloads the content of the newly selected tab for the current customer. Notes are not
    ''' reloaded here; they follow the selection instead.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

        'only do this if the main listview has a customer selected
        'otherwise this will run on startup and crash
        If ListView1.SelectedIndices.Count = 0 Then Exit Sub

        'order history always pertains to a selected customer.

        If TabControl1.SelectedTab Is tpDocuments Then
            'Update contents of Documents tab.
            _documentForm.CustomerNo = _customerNo.Value
        End If
        If TabControl1.SelectedTab Is tpOrderHistory Then
            GetCustomerOrders()
        End If
        If TabControl1.SelectedTab Is tpHistory Then
            UpdateProductHistory()
        End If

    End Sub


    ''' <summary>
    ''' Builds the product sales view only once, through the container's view factory, and hosts it
    ''' in the element host. Each later call just passes the current customer number to its view
    ''' model.
    ''' </summary>
    Private Sub UpdateProductHistory()

        If TabControl1.SelectedTab Is tpHistory Then

            If ProductReportView Is Nothing Then
                Dim viewFactory = Pro.WPF.IoC.Container.Resolve(Of Pro.WPF.Views.ViewFactory.IViewFactory)()
                ProductReportView = viewFactory.CreateProductSalesReportView(0, Pelviria.Shared.View.Views.CustomerMainWindow)
                ProductHistoryElementHost.Child = ProductReportView
            End If

            ' The view is created even with no customer selected, but it is given a customer
            ' number only when a row is selected.
            If ListView1.SelectedIndices.Count = 0 Then Exit Sub
            ProductReportView.PublicViewModel.SetPrivateKey(_customerNo.Value)

        End If

    End Sub

    Private Sub tpHistory_Enter(sender As Object, e As System.EventArgs) Handles tpHistory.Enter
        UpdateProductHistory()
    End Sub

    ''' <summary>
    ''' Shows or collapses the detail pane to match the toolbar button and saves that choice in the
    ''' user settings.
    ''' </summary>
    Private Sub tsbShowInfoPane_Click(sender As System.Object, e As System.EventArgs) Handles tsbShowInfoPane.Click
        SplitContainer1.Panel2Collapsed = Not tsbShowInfoPane.Checked
        My.Settings.CustomerInfoPaneVisible = tsbShowInfoPane.Checked
    End Sub

    Private Sub PrintToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PrintToolStripMenuItem.Click

    End Sub

    Private Sub tsbHelp_Click(sender As Object, e As EventArgs) Handles tsbHelp.Click
        PelviriaHelpButton.LaunchHelp("https://www.helpdesk.example/Help/customers")
    End Sub

    ''' <summary>
    ''' The column menu is built only while it has one item or none, so later openings reuse the
    ''' items already built.
    ''' </summary>
    Private Sub ChooseColumnsToolStripMenuItem_DropDownOpening(sender As Object, e As System.EventArgs) Handles ChooseColumnsToolStripMenuItem.DropDownOpening
        'populate dropdown options
        If ChooseColumnsToolStripMenuItem.DropDownItems.Count <= 1 Then
            PopulateColumnMenu()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the column menu, the print menu is rebuilt every time it opens.
    ''' </summary>
    Private Sub tsdPrint_DropDownOpening(sender As Object, e As EventArgs) Handles tsdPrint.DropDownOpening
        PopulatePrintMenu()
    End Sub


End Class
End Namespace
