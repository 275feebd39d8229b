' Supports the customer list form's print menu, its sortable virtual list view, and the new, edit
' and delete customer commands. The list view runs in virtual mode. SetListViewSize sets the row
' count from the current search and filter fields. RetrieveVirtualItem serves rows from
' ListviewCache, filling gaps through the cache handler or with a blank placeholder. ResetListView
' throws the cache away and resizes the list, and the sort and customer-changing commands call it
' afterwards so rows are fetched again in the new order or state. Customer id -1 marks the Shop
' Sale record, which cannot be edited or given a statement.
Imports IXTETOR
Imports IXTETOR.db
Imports IXTETOR.Config.ListViews
Imports IXTETOR.Paperwork
Imports IXTETOR.Paperwork.Menus

Partial Public Class frmCustomers
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    'Prepare to print my reports
    Private Sub OnPrintMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Any exception, including the one thrown below for unsupported report types, ends up in a
        ' message box. The Finally block restores the cursor on every path, early Exit Subs
        ' included.
        Try
            ' Make sure the someone has selected an item in the list view
            If Me.ListView1.SelectedIndices.Count = 0 Then
                MessageBox.Show("No customer selected", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                UseWaitCursor = True
                Cursor = Cursors.WaitCursor
                ' DoEvents lets the wait cursor paint before report work blocks the UI thread.
                Application.DoEvents()
            End If

            ' The clicked menu item's Tag is expected to hold the DataRow describing the report to
            ' print.
            Dim oMenuItem As ToolStripMenuItem = sender
            Dim dr As DataRow = oMenuItem.Tag
            Dim str As String
            Dim r As ReportTypes

            ' The column name comes from PropName over _ReportPrintMenu, so the row is read by the
            ' property's name rather than a literal string.
            r = dr(PropName(Function() _ReportPrintMenu.ReportTypeId))
            If r = ReportTypes.Customer Then
                Dim cc = New List(Of Integer)
                For i As Integer = 0 To Me.ListView1.SelectedIndices.Count - 1
                    Dim Cust = ListviewCache(ListView1.SelectedIndices(i)).Tag
                    Dim customerId = DirectCast(Cust, CustomerInfo).CustomerId
                    ' Other reports take every selected customer. A Statement checks each one, and
                    ' a single Shop Sale or not-in-debt customer aborts the whole print, even if
                    ' other selected customers qualify.
                    If Not dr(PropName(Function() _ReportPrintMenu.ReportDescription)) = "Statement" Then
                        cc.Add(customerId)
                    Else
                        If customerId <> -1 Then
                            ' InDebt works on the customer number, so the id is converted first.
                            Dim CustomerNo = IXTETOR.Customers.CustomerNo(customerId, Nothing)
                            If Not IXTETOR.Customers.InDebt(CustomerNo, Nothing) Then
                                MessageBox.Show("This customer doesn't have any outstanding orders.", "Nothing to Display", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Exit Sub
                            Else
                                cc.Add(customerId)
                            End If
                        Else
                            MessageBox.Show("Statements cannot be used with the Shop Sale customer record.", "Cannot Load Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End If
                    End If
                Next
                ' ReportId is read by a literal column name, unlike the PropName lookups above.
                ReportMenuHandler.HandlePrintRequest(dr, cc, CType(dr("ReportId"), Integer), Nothing, DocumentForm)
            Else
                ' Only the Customer report type is handled; any other type raises an exception
                ' that the Catch displays.
                str = "OnPrintMenuItemClick() has not been coded to work with report type " & dr(PropName(Function() _ReportPrintMenu.ReportTypeId)) & "."
                Throw New Exception(str)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor = Cursors.Default
            UseWaitCursor = False
        End Try
    End Sub

    Private Sub PopulatePrintMenu()

        ' The menus are built only once: later calls do nothing while tsdPrint already has items.
        ' Both menus load the same "Customers.Print" entries and share one click handler.
        If tsdPrint.DropDownItems.Count <= 0 Then
            PopulateMenu(tsdPrint, "Customers.Print", AddressOf OnPrintMenuItemClick, Nothing)
			PopulateMenu(PrintToolStripMenuItem, "Customers.Print", AddressOf OnPrintMenuItemClick)
		End If
    End Sub

	Private Sub ListView1_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles ListView1.ColumnClick
		' Sorting is refused by header text, so renaming the Notes column would re-enable it.
		If ListView1.Columns(e.Column).Text = "Notes" Then
			MessageBox.Show("It is not possible to sort the Notes column.")
			Return
		End If
		' Every click toggles the direction whatever the column. For example, if Name is sorted
		' descending, clicking Account sorts Account ascending rather than starting fresh.
		If SortDirection = SortDirections.sdDesc Then
			SortDirection = SortDirections.sdAsc
		Else
			SortDirection = SortDirections.sdDesc
		End If
		' Each column's Tag holds its sort key as an integer.
		SortColumn = CInt(ListView1.Columns(e.Column).Tag)
		ResetListView()
	End Sub

	Private Sub ResetListView()
		' Skipped while Populating is set, so a reset cannot interleave with a load.
		If Populating Then Return
		Try
			' Dropping the cache forces RetrieveVirtualItem to rebuild rows under the new sort or
			' filter. Notes are reloaded only when a cache existed.
			If ListviewCache IsNot Nothing Then
				ListviewCache.Clear()
				ListviewCache = Nothing
				GetCustomerNotes()
			End If
			' Setting VirtualListSize and refreshing makes the ListView request its visible rows
			' again.
			SetListViewSize()
			ListView1.Refresh()
		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

	Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
		EditCustomer()
	End Sub


	Private Sub EditCustomer()

		' Make sure the someone has selected an item in the list view
		If Me.ListView1.SelectedIndices.Count = 0 Then
			MessageBox.Show("No customer selected", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
			Exit Sub
		End If

		' Only the first selected row is edited; the Shop Sale record is refused.
		If DirectCast(ListviewCache(ListView1.SelectedIndices(0)).Tag, CustomerInfo).CustomerId = -1 Then
			MessageBox.Show("The Shop Sale customer is not editable.", "Shop Sale Customer", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Exit Sub
		End If

		'----------------------------------------------------------------------------------------------------
		'Open an existing customer
		Dim CustDetail As New frmCustomerDetails
		CustDetail.CustomerId = DirectCast(ListviewCache(ListView1.SelectedIndices(0)).Tag, CustomerInfo).CustomerId
		CustDetail.reason = FormCreateReasons.fcrEdit
		' The dialog is modal. The list and notes are refreshed after it closes, whether or not
		' anything was saved.
		CustDetail.ShowDialog()
		CustDetail.Dispose()

		ResetListView()
		GetCustomerNotes()
	End Sub

	Private Sub NewCustomer()
		' With zero or one customers on file, frmChangeCustomerNumber is shown first with the
		' fcrFirst reason before the new-customer form.
		If IXTETOR.Customers.Count(Nothing) <= 1 Then
			Dim x = New frmChangeCustomerNumber With {.CreateReason = frmChangeCustomerNumber.CreateReasons.fcrFirst}
			x.ShowDialog()
			x.Dispose()
		End If

		Dim CustDetail As New frmCustomerDetails
		CustDetail.reason = FormCreateReasons.fcrNew
		If CustDetail.ShowDialog() = DialogResult.Cancel Then
			CustDetail.Dispose()
			Exit Sub
		End If
		CustDetail.Dispose()
		' CustomerId is read from the disposed dialog. Its number becomes _CustomerNo, and the
		' list, orders and notes then reload for it.
		_CustomerNo = IXTETOR.Customers.CustomerNo(CustDetail.CustomerId, Nothing)
		ResetListView()
		GetCustomerOrders()
		GetCustomerNotes()
	End Sub

#Region " Delete Customer "

	Private Sub DeleteCustomer()

		' Make sure the someone has selected an item in the list view
		If Me.ListView1.SelectedIndices.Count = 0 Then
			MessageBox.Show("No customer selected", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
			Exit Sub
		End If

		' Delete selected item
		If Me.ListView1.SelectedIndices.Count > 1 Then
			If MessageBox.Show("Are you sure you want to delete " & Me.ListView1.SelectedIndices.Count & " selected customers?", "Delete Customers", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
				Exit Sub
			End If
		Else
			If MessageBox.Show("Are you sure you want to delete the selected customer?", "Delete Customer", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
				Exit Sub
			End If
		End If

		Try
			' frmDeleteCustomers works on the list view itself and fills nodels with the customers
			' it could not delete. A non-empty list opens the failure form.
			Dim del As New frmDeleteCustomers
			Dim nodels As New ArrayList
			del.lvCustomers = Me.ListView1
			del.FailList = nodels
			del.ShowDialog()
			If nodels.Count > 0 Then
				Dim fl As New frmCustomerDeleteFailure(nodels)
				fl.ShowDialog()
			End If

			' The history entry is built from the selection as it stands after the delete dialog.
			' One selected row logs its customer number; several log the count with customer
			' number 0.
			If Me.ListView1.SelectedIndices.Count = 1 Then
				IXTETOR.History.CustomerEvent(gCurrentUser.PelviriaUserId, "Deleted Customer", Global.IXTETOR.History.HistoryEventType.htInformation, DirectCast(ListviewCache(ListView1.SelectedIndices(0)).Tag, CustomerInfo).CustomerNo, Nothing)
			Else
				IXTETOR.History.CustomerEvent(gCurrentUser.PelviriaUserId, "Deleted " & Me.ListView1.SelectedIndices.Count & " customers", Global.IXTETOR.History.HistoryEventType.htInformation, 0, Nothing)
			End If
		Catch ex As Exception
			MessageBox.Show("Error deleting customers - " & ex.Message, "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Exit Sub
		End Try

		' Errors from clearing the selection are ignored so the list still resets.
		Try
			If Me.ListView1.SelectedIndices.Count > 0 Then
				Me.ListView1.SelectedIndices.Clear()
			End If
		Catch ex As Exception

		End Try

		ResetListView()

	End Sub

#End Region

	Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
		EditCustomer()
	End Sub

	Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
		NewCustomer()
	End Sub

	Private Sub ListView1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListView1.ItemDrag
		Try
			' The drag payload is the text "Customer:" followed by the customer number, offered as
			' a copy.
			Me.ListView1.DoDragDrop("Customer:" & DirectCast(ListviewCache(ListView1.SelectedIndices(0)).Tag, CustomerInfo).CustomerNo, DragDropEffects.Copy)

			' After DoDragDrop returns, the cached row's CustomerId is replaced with the value
			' MaxId returns for it.
			DirectCast(ListviewCache(ListView1.SelectedIndices(0)).Tag, CustomerInfo).CustomerId = IXTETOR.Customers.MaxId(DirectCast(ListviewCache(ListView1.SelectedIndices(0)).Tag, CustomerInfo).CustomerId, Nothing)
		Catch ex As Exception
			MsgBox("Could not drag customer to order." & vbCrLf & vbCrLf & ex.Message)
		End Try
    End Sub

    Private Sub lvCustomersOrders_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvCustomersOrders.DoubleClick

        ' Make sure the someone has selected an item in the list view
        If Me.lvCustomersOrders.SelectedItems.Count = 0 Then
            MessageBox.Show("No order selected", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Edit selected item
        Dim lvis As ListViewItem.ListViewSubItem
        lvis = Me.lvCustomersOrders.SelectedItems(0).SubItems(0)

        ' Reuses an open MDI child whose caption contains "Order" and the order number not
        ' touching other digits. The lookarounds stop order 12 from matching a caption showing
        ' 123.
        For Each f As Form In Me.MdiParent.MdiChildren
            If f.Text.Contains("Order") AndAlso System.Text.RegularExpressions.Regex.IsMatch(f.Text, "(?<!\d)" & System.Text.RegularExpressions.Regex.Escape(lvis.Text) & "(?!\d)") Then
                If f.WindowState = FormWindowState.Minimized Then
                    f.WindowState = FormWindowState.Normal
                End If
                f.BringToFront()
                Exit Sub
            End If
        Next

        Dim frmX As New OrderForm
        With frmX
            ' The order number is parsed from the first column's text.
            .OrderNo = CInt(lvis.Text)
            .FormCreateReason = FormCreateReasons.fcrEdit
            .MdiParent = Me.MdiParent
            .Show()
        End With

    End Sub

	Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click
		EditCustomer()
	End Sub

	Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
		NewCustomer()
	End Sub

	Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
		DeleteCustomer()
	End Sub

	Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
		DeleteCustomer()
	End Sub

	Public Sub RefreshCustomerList()
		ResetListView()
	End Sub

	''' <summary>
	''' Builds a blank row with one empty subitem, named after its column, for each visible column
	''' after the first, so its column count matches real rows. It is stored in the cache under
	''' StartIndex, so that index keeps getting the blank until the next reset.
	''' </summary>
	Private Function GetDummyListViewItem(StartIndex As Integer) As ListViewItem
		Dim newItem = New ListViewItem()
		Dim EndIndex As Integer = StartIndex
		newItem.Tag = 0
		newItem.UseItemStyleForSubItems = False
		Dim isFirst As Boolean = True
		For Each col In Columns
			If col.ColumnVisible Then
				If isFirst Then
					newItem.Text = ""
					newItem.Name = ""
				Else
					newItem.SubItems.Add("").Name = col.Name
				End If
				isFirst = False
			End If
		Next
		ListviewCache.Add(EndIndex, newItem)
		Return newItem
	End Function

	''' <summary>
	''' Virtual-mode handler that supplies e.Item for each requested index; it returns without
	''' setting it while Populating. On a cache miss it runs the cache handler for that single
	''' index, then falls back to a placeholder.
	''' </summary>
	Private Sub ListView1_RetrieveVirtualItem(ByVal sender As Object, ByVal e As System.Windows.Forms.RetrieveVirtualItemEventArgs) Handles ListView1.RetrieveVirtualItem
		If Populating Then Return
		Dim cachedItem As ListViewItem = Nothing
		If ListviewCache IsNot Nothing AndAlso
			ListviewCache.TryGetValue(e.ItemIndex, cachedItem) Then
			e.Item = cachedItem
		Else
			Me.ListView1_CacheVirtualItems(Me, New CacheVirtualItemsEventArgs(e.ItemIndex, e.ItemIndex))
			If ListviewCache.TryGetValue(e.ItemIndex, cachedItem) Then
				e.Item = cachedItem
			Else
				e.Item = GetDummyListViewItem(e.ItemIndex)

			End If
		End If
    End Sub

    Private Sub SetListViewSize()
        Dim n As Integer
        ' The count depends on the search string and the relationship and type filters. For
        ' example, 42 sets 42 virtual rows and shows "Showing 42 customers".
        n = IXTETOR.Customers.VirtualListViewItemsCount(_SearchString, _RelationshipFilter, _TypeFilter, Nothing)
        Me.ListView1.VirtualListSize = n
        StatusBarPanel1.Text = "Showing " & n & " customers"
    End Sub

End Class
