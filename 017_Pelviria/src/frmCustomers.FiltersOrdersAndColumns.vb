' Holds the customer form's filter drop-downs, column layout handling, order actions and tab
' handling. The type and relationship lists are filled from IXTETOR the first time they drop down,
' and a selection becomes the filter text behind ResetListView, with a blank choice stored as "%".
' Changes to column order and width are saved for the current user as they happen. The Choose
' Columns menu is built once, from MenuItemsSortedList and the user's permissions. Order commands
' go through the IXTETOR.Orders calls, and each tab change refreshes only the pane that has just
' been shown.
Imports System.ComponentModel
Imports Pelviria.BusinessLogic
Imports AquilaControls
Partial Public Class frmCustomers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stored as the Tag of a customer list item. RaiseNewOrder casts that Tag back to this type to
    ''' read CustomerNo.
    ''' </summary>
    Public Class CustomerInfo
        Public CustomerId As Integer = 0
        Public CustomerNo As Integer = 0
    End Class

    ''' <summary>
    ''' One entry of MenuItemsSortedList. Name selects the permission in PopulateColumnMenu, Text is
    ''' the menu caption, and ColumnVisible sets the item's first check state.
    ''' </summary>
    Private Class MenuValues
        Public Name As String
        Public Text As String
        Public ColumnVisible As Boolean
    End Class

    ''' <summary>
    ''' The list starts with an empty item, so the user can pick "no relationship filter". The
    ''' descriptions follow in the order the list call returns them.
    ''' </summary>
    Private Sub PopulateCustomerRelationships()
        CustomerRelationships = IXTETOR.Customers.Relationships.List(Nothing)
        Me.ddlCustomerRelationship.Items.Clear()
        Me.ddlCustomerRelationship.Items.Add("")
        For Each CustomerRelationship In CustomerRelationships
            Me.ddlCustomerRelationship.Items.Add(CustomerRelationship.Description)
        Next
    End Sub

    ''' <summary>
    ''' Keeps the current type selection if its description still exists after the reload. If it has
    ''' gone, the drop-down goes back to the blank item and the list view is reset, but only when
    ''' RefreshListViewIfRequired is True. With False the lost selection is left as it is and
    ''' nothing is reloaded.
    ''' </summary>
    Private Sub PopulateCustomerTypes(ByVal RefreshListViewIfRequired As Boolean)

        Dim StartValue As String = Me.ddlCustomerType.SelectedItem
        Dim FoundStartingValue As Boolean = False

        CustomerTypes = IXTETOR.Customers.Types.List(Nothing)
        Me.ddlCustomerType.Items.Clear()
        Me.ddlCustomerType.Items.Add("")
        For Each CustomerType In CustomerTypes
            Me.ddlCustomerType.Items.Add(CustomerType.Description)
            ' Equals on the description is false when nothing was selected beforehand, so in that
            ' case the start value is never treated as found.
            If CustomerType.Description.Equals(StartValue) Then FoundStartingValue = True
        Next

        If FoundStartingValue Then
            Me.ddlCustomerType.SelectedItem = StartValue
        Else
            If RefreshListViewIfRequired Then
                Me.ddlCustomerType.SelectedIndex = 0
                ResetListView()
            End If
        End If

    End Sub

    Private Sub ddlCustomerType_GotFocus(sender As Object, e As EventArgs) Handles ddlCustomerType.GotFocus
        ' A Tag of "REFRESH" marks the types as out of date. The list is rebuilt with a view
        ' refresh, and the Tag is cleared so the rebuild runs once for each marking.
        If Me.ddlCustomerType.Tag = "REFRESH" Then
            'This was marked for refresh so make sure we do
            PopulateCustomerTypes(True)
            Me.ddlCustomerType.Tag = String.Empty
        End If
    End Sub

    Private Sub EditCustomerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditCustomerToolStripMenuItem.Click
        EditCustomer()
    End Sub

    Private Sub AddNewCustomerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddNewCustomerToolStripMenuItem.Click
        NewCustomer()
    End Sub

    Private Sub DeleteCustomerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteCustomerToolStripMenuItem.Click
        DeleteCustomer()
    End Sub

    Private Sub ListView1_ColumnReordered(sender As Object, e As System.Windows.Forms.ColumnReorderedEventArgs) Handles ListView1.ColumnReordered
        Try
            Dim NewPosition As Integer = 0
            ' Moving a column to the right stores the display index plus one; moving it left
            ' stores it unchanged. For example, dragging from index 1 to 3 saves position 4, while
            ' dragging from 3 to 1 saves position 1.
            If e.OldDisplayIndex < e.NewDisplayIndex Then
                NewPosition = e.NewDisplayIndex + 1
            Else
                NewPosition = e.NewDisplayIndex
            End If

            ' The column is identified by the id in its header Tag, not by its index, so the saved
            ' order stays tied to the same column.
            IXTETOR.Config.ListViews.UpdateColumnOrder(gCurrentUser.PelviriaUserId, IXTETOR.Config.ListViews.ListViewIds.CustomersFormMainListView, CInt(e.Header.Tag), NewPosition, Nothing)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub ListView1_ColumnWidthChanged(sender As Object, e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles ListView1.ColumnWidthChanged
        Try
            ' Width changes made while Initialised is False are neither clamped nor saved.
            If Not Initialised Then Exit Sub
            'Ensure width is never negative
            If ListView1.Columns(e.ColumnIndex).Width < 10 Then
                ListView1.Columns(e.ColumnIndex).Width = 10
            End If
            IXTETOR.Config.ListViews.UpdateColumnWidth(gCurrentUser.PelviriaUserId, CInt(ListView1.Columns(e.ColumnIndex).Tag), ListView1.Columns(e.ColumnIndex).Width, Nothing)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub ddlCustomerRelationship_DropDown(sender As Object, e As EventArgs) Handles ddlCustomerRelationship.DropDown
        ' The list is loaded only once, on the first drop-down, when it has no items yet.
        If Me.ddlCustomerRelationship.Items.Count <= 0 Then
            Try
                Me.Cursor = Cursors.WaitCursor
                ' Initialised is False while the list loads and is set back to True only after the
                ' load succeeds. In this file, only the column width handler reads it.
                Me.Initialised = False
                PopulateCustomerRelationships()
                Me.Initialised = True
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If

    End Sub

    Private Sub ddlCustomerRelationship_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlCustomerRelationship.SelectedIndexChanged
        ' A blank selection becomes "%" rather than an empty string, and the list is then rebuilt
        ' with the new filter.
        If Me.ddlCustomerRelationship.Text = String.Empty Then
            _RelationshipFilter = "%"
        Else
            _RelationshipFilter = Me.ddlCustomerRelationship.Text
        End If

        ResetListView()
    End Sub

    Private Sub ddlCustomerType_DropDown(sender As Object, e As EventArgs) Handles ddlCustomerType.DropDown
        ' The list loads lazily on first drop-down. False is passed so this first fill does not
        ' reset the list view.
        If Me.ddlCustomerType.Items.Count <= 0 Then
            Try
                Me.Cursor = Cursors.WaitCursor
                Me.Initialised = False
                PopulateCustomerTypes(False)
                Me.Initialised = True
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If

    End Sub

    Private Sub ddlCustomerType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlCustomerType.SelectedIndexChanged
        ' The same rule as the relationship filter: blank becomes "%", and any other description
        ' is used as it is.
        If Me.ddlCustomerType.Text = String.Empty Then
            _TypeFilter = "%"
        Else
            _TypeFilter = Me.ddlCustomerType.Text
        End If

        ResetListView()
    End Sub

    Private Sub MakeOrderCopy()
        ' Without a selected order there is nothing to copy, so the user sees an error and no call
        ' is made.
        If Me.lvCustomersOrders.SelectedItems.Count = 0 Then
            MessageBox.Show("No order selected", "Copy Selected Order", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The first selected row's Tag is the order id. The copy is made under the current user,
        ' and the order list is then reloaded so the new order appears.
        IXTETOR.Orders.Copy(CInt(Me.lvCustomersOrders.SelectedItems.Item(0).Tag), gCurrentUser.PelviriaUserId, Nothing)

        GetCustomerOrders()

    End Sub

    Private Sub CreateCopyOfSelectedOrderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateCopyOfSelectedOrderToolStripMenuItem.Click
        MakeOrderCopy()
    End Sub

    ''' <summary>
    ''' Returns True only if reading IsVATRegistered does not throw. On an exception the user is
    ''' shown the VAT status prompt and False is returned, so the caller stops.
    ''' </summary>
    Private Function CheckVATStatusConfigured() As Boolean
        Try
            'We aren't really interested in what we get back. We're only really interested in is whether it throws an exception
            Dim Isvatregistered As Boolean = IXTETOR.Config.Finance.IsVATRegistered

        Catch ex As Exception
            'Say tough so go back to tbe main screen
            Dim frm As New frmPromptForCompanyVATStatus
            frm.ShowDialog()
            frm.Dispose()
            Return False
        End Try

        Return True
    End Function

    Private Sub RaiseNewOrder()

        Dim dr As DialogResult
        Dim frmO As OrderForm

        ' No order form is opened until the VAT status can be read.
        If Not CheckVATStatusConfigured() Then Exit Sub

        'Check if first order
        'Jump straight in if not first

        'Check to see if we are raising the first ever order
        If IXTETOR.Orders.Count(Nothing) = 0 Then
            Dim frmJobNo As New frmChangeOrderQuoteNumber
            frmJobNo.CreateReason = frmChangeOrderQuoteNumber.CreateReasons.fcrFirst
            dr = frmJobNo.ShowDialog()
            If dr <> Windows.Forms.DialogResult.OK Then
                frmJobNo.Dispose()
                Exit Sub
            Else
                'New job number chosen
                frmJobNo.Dispose()
            End If
        End If

        'Get details of a new order to the screen
        frmO = New OrderForm
        ' The order form opens as a new order under the same MDI parent as this form.
        frmO.FormCreateReason = Globals.FormCreateReasons.fcrNew

        ' With no row selected the order opens without a customer, for the user to choose one.
        ' Otherwise the selected index must be a key in ListviewCache whose item's Tag is a
        ' CustomerInfo.
        If ListView1.SelectedIndices.Count > 0 Then frmO.RaiseNewOrderCustomerNo = CType(ListviewCache(ListView1.SelectedIndices(0)).Tag, CustomerInfo).CustomerNo

        frmO.MdiParent = Me.MdiParent
        frmO.Show()

    End Sub

    Private Sub RaiseOrderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RaiseOrderToolStripMenuItem.Click
        RaiseNewOrder()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        ' With no customer selected, no tab pane is loaded or updated.
        If Me.ListView1.SelectedIndices.Count = 0 Then Exit Sub

        If TabControl1.SelectedTab Is tpDocuments Then
            ' The documents pane takes _CustomerNo.Value, while the history pane in
            ' UpdateProductHistory is given _CustomerNo itself.
            DocumentForm.CustomerNo = _CustomerNo.Value
        End If

        If TabControl1.SelectedTab Is tpOrderHistory Then
            GetCustomerOrders()
        End If

        If TabControl1.SelectedTab Is tpHistory Then
            UpdateProductHistory()
        End If

    End Sub


    ''' <summary>
    ''' Does nothing unless the history tab is the selected one. It is called both from the tab
    ''' change handler and from tpHistory_Enter.
    ''' </summary>
    Private Sub UpdateProductHistory()

        If TabControl1.SelectedTab Is tpHistory Then
            'Show the product history in the product history pane
            'Open the product history/tracking form
            If ProductReportForm Is Nothing Then
                ' The report window is created only once. It is placed inside the tab page as a
                ' non-top-level child that fills the page, and later calls reuse it.
                ProductReportForm = New frmProductSalesReportWindow
                ProductReportForm.TopLevel = False
                ProductReportForm.CreateReason = frmProductSalesReportWindow.CreateReasons.crCustomers
                tpHistory.Controls.Add(ProductReportForm)
                ProductReportForm.Dock = DockStyle.Fill
                ProductReportForm.Show()
            Else
                ' On reuse, AbortThread is called on the existing window before it is given a new
                ' customer.
                ProductReportForm.AbortThread()
            End If

            ' If no customer is selected, the window stays embedded but gets no new CustomerNo.
            If Me.ListView1.SelectedIndices.Count = 0 Then Exit Sub
            ProductReportForm.CustomerNo = _CustomerNo
        End If
    End Sub

    Private Sub tpHistory_Enter(sender As Object, e As EventArgs) Handles tpHistory.Enter
        UpdateProductHistory()
    End Sub

    Private Sub tsbShowInfoPane_Click(sender As Object, e As EventArgs) Handles tsbShowInfoPane.Click
        ' The splitter and the bottom panel are always shown or hidden together. The button's
        ' checked state is saved in My.Settings.CustomerInfoPaneVisible.
        If tsbShowInfoPane.Checked = False Then
            'Hide
            Splitter2.Visible = False
            pnBottom.Visible = False
        Else
            'Display
            Splitter2.Visible = True
            pnBottom.Visible = True
        End If
        'Save config
        My.Settings.CustomerInfoPaneVisible = tsbShowInfoPane.Checked
    End Sub
    Private Sub PrintToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintToolStripMenuItem.Click

    End Sub

    Private Sub tsbHelp_Click(sender As Object, e As EventArgs) Handles tsbHelp.Click
        Call PelviriaHelpButton.LaunchHelp("https://www.vendor.example/Help/customers")
    End Sub
    Private Sub ChooseColumnsToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles ChooseColumnsToolStripMenuItem.DropDownOpening

        'Has this menu been expanded before?
        If Me.ChooseColumnsToolStripMenuItem.DropDownItems.Count <= 1 Then PopulateColumnMenu()

    End Sub

    Private Sub tsdPrint_DropDownOpening(sender As Object, e As EventArgs) Handles tsdPrint.DropDownOpening
        PopulatePrintMenu()
    End Sub

    Private Sub PopulateColumnMenu()

        'Build up the column menu selections
        'When menu item selected, need to dynamically add columns to the listview so the
        'contents are also populated and not just the heading.
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Entries are added in the key order of MenuItemsSortedList. Each key is stored in its
            ' item's Tag, which lets ShowHideColumnMenu_Click tell the columns apart.
            For Each SortedListKey As Integer In MenuItemsSortedList.Keys
                Dim ts As ToolStripMenuItem = CType(ChooseColumnsToolStripMenuItem.DropDownItems.Add(CType(MenuItemsSortedList(SortedListKey), MenuValues).Text), ToolStripMenuItem)
                ' CheckOnClick makes the check mark flip by itself, so the click handler can read
                ' the new visibility straight from Checked.
                ts.CheckOnClick = True
                ts.Checked = CType(MenuItemsSortedList(SortedListKey), MenuValues).ColumnVisible
                ts.Tag = SortedListKey
                AddHandler ts.Click, AddressOf ShowHideColumnMenu_Click

                'Work out id menu item should be accessable
                Dim ColConfigIdentifier As String = String.Empty
                ' Each column name is mapped to its own permission identifier. A name missing from
                ' this list leaves the identifier as an empty string.
                Select Case CType(MenuItemsSortedList(SortedListKey), MenuValues).Name
                    Case "CustomerNo" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_NO"
                    Case "Title" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_TITLE"
                    Case "First_Name" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_FIRST_NAME"
                    Case "Surname" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_SURNAME"
                    Case "Company" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_COMPANY_NAME"
                    Case "Department" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_DEPARTMENT"
                    Case "Job_Title" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_JOB_TITLE"
                    Case "Tel_No" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_WORK_TEL"
                    Case "Contact_Tel" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_HOME_TEL"
                    Case "Tel_No2" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_MOBILE"
                    Case "Tel_No3" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_OTHER_TEL"
                    Case "Contact_Fax" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_FAX"
                    Case "Contact_Email" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_EMAIL"
                    Case "Address_1" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_ADDRESS_1"
                    Case "Address_2" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_ADDRESS_2"
                    Case "Address_3" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_ADDRESS_3"
                    Case "Town" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_TOWN"
                    Case "County" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_COUNTY"
                    Case "Post_Code" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_POSTCODE"
                    Case "Country" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_COUNTRY"
                    Case "Relationship" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_RELATIONSHIP"
                    Case "Type" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_TYPE"
                    Case "Email_News" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_NEWSLETTER"
                    Case "DelTitle" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_DEL_TITLE"
                    Case "DelFirstName" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_DEL_FIRST_NAME"
                    Case "DelSurname" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_DEL_SURNAME"
                    Case "DelJobTitle" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_DEL_JOB_TITLE"
                    Case "DelDepartment" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_DEL_DEPARTMENT"
                    Case "DelCompany" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_DEL_COMPANY"
                    Case "DelTelephone" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_DEL_TELEPHONE"
                    Case "DelEmail" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_DEL_EMAIL"
                    Case "DelAddress1" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_DEL_ADDRESS_1"
                    Case "DelAddress2" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_DEL_ADDRESS_2"
                    Case "DelAddress3" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_DEL_ADDRESS_3"
                    Case "DelTown" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_DEL_TOWN"
                    Case "DelCounty" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_DEL_COUNTY"
                    Case "DelPostcode" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_DEL_POSTCODE"
                    Case "DelCountry" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_DEL_COUNTRY"
                    Case "PaymentTerms" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_PAYMENT_TERMS"
                    Case "CreditLimit" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_CREDIT_LIMIT"
                    Case "AvailableBalance" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_AVAILABLE_BALANCE"
                    Case "TradeAccount" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_TRADE_ACCOUNT"
                    Case "Notes" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_NOTES"
                    Case "Total Spend" : ColConfigIdentifier = "ALLOW_CUSTOMERS_COLUMN_TOTAL_SPEND"
                End Select
                ' The item is disabled, not hidden, when the permission is not granted, and its
                ' tooltip gives the reason.
                ts.Enabled = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, ColConfigIdentifier)

                'Display reason why disabled
                If Not ts.Enabled Then
                    ts.ToolTipText = "You do not have permission to view this column."
                End If
            Next
        Finally
            Me.Cursor = Cursors.Default
        End Try

        ' Removes the item that was in the drop-down before this method added entries, leaving
        ' only the column items.
        ChooseColumnsToolStripMenuItem.DropDownItems.RemoveAt(0)

    End Sub


    Private Enum SortDirections
        sdDesc
        sdAsc
    End Enum

    ''' <summary>
    ''' A ListView with DoubleBuffered set, so it repaints from an off-screen buffer and flickers
    ''' less when redrawn.
    ''' </summary>
    Public Class listview_NoFlicker
        Inherits ListView
        Public Sub New()
            DoubleBuffered = True
        End Sub
    End Class

    Private Sub ListView1_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles ListView1.ItemSelectionChanged

    End Sub


End Class
