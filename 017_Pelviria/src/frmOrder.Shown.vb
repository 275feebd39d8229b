' When the form is first shown, this starts several cache loads at once, builds the form while
' they run, and awaits each group just before the code that needs it. Initial order values come
' before the dropdowns, and config and order values come before the products view model. Order
' details are awaited only when editing, and then either edit or new setup runs. _Initialised
' stays False and the tabs stay disabled until setup ends, so handlers can tell that loading is
' still under way.
Partial Public Class frmOrder
    Inherits System.Windows.Forms.Form


    Private Enum DataSaveReasons As Integer
        dsrUnknown = 0
        dsrOk = 1
        dsrCancel = 2
        dsrClose = 3
        dsrApply = 4
    End Enum

    Private Enum MatchPattern As Integer
        FromAndTo = 1
        FromNotTo = 2
        ToNotFrom = 3
    End Enum

    Private Delegate Sub TabInitialiser()

    Private Async Sub frmOrder_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.WaitCursor
        Try
            _Initialised = False
            TabControl1.Enabled = False

            ' This task is kept in a field and awaited only on the edit path below, so a new order
            ' never waits on detail loading.
            CacheOrderDetailsAsyncTask = CacheOrderDetailsAsync()
            Dim orderValuesTask As Object = CacheOrderValuesAsync()
            Dim initialOrderValuesTask As Object = CacheInitialOrderValuesAsync()
            Dim configValuesTask As Object = CacheConfigValuesAsync()

            InitialiseOrderForm()

            ' The order type, status and payment term lists are filled from these initial values,
            ' so they must finish loading first.
            Await Task.WhenAll(initialOrderValuesTask)

            PopulateOrderTypes()
            PopulateOrderStatus()
            PopulatePaymentTerms()

            Await Task.WhenAll(CType(configValuesTask, Task), CType(orderValuesTask, Task))

            ProductsViewModel = New Pelviria.Pro.WPF.ViewModels.Orders.OrderDetailsProductsViewModel(DataGrid1, dtOrderDetails, StockControlMode, _OrderNo)

            If FormCreateReason = Globals.FormCreateReasons.fcrEdit Then
                Await Task.WhenAll(CacheOrderDetailsAsyncTask)
                InitEditOrder()
            Else
                InitNewOrder()
            End If

            ProductsViewModel.ProductsDataTable = dtOrderDetails

            If _CustomerId = -1 Then
                tpDocuments.Enabled = False
            End If

            _OptConComments = txtComments.Text
            UpdateCommentsCharsLeft()
            InitialiseTax()
            InitialiseStockControl()

            ' isActive is reused below to decide whether automatic stock control rechecks
            ' allocations.
            Dim isActive As Object = IXTETOR.Orders.Statuses.IsActive(CInt(cbxStatus.SelectedValue), Nothing)
            If CBool(isActive) Then
                dtDateOrdered.Enabled = True
            End If
            dtInvoiced.Enabled = Order.Invoiced.Value
            dtDatePaid.Enabled = Order.Paid.Value

            ' Removing before adding means the handler is attached once, even if this code runs
            ' more than once.
            RemoveHandler Order.PropertyChanged, AddressOf OrderPropertyChanged
            AddHandler Order.PropertyChanged, AddressOf OrderPropertyChanged

            If IXTETOR.Config.EPOS.ReceiptPrinterPresent And Globals.gReceipt IsNot Nothing Then
                ReprintLastReceiptToolStripMenuItem.Enabled = True
            End If

            If FormCreateReason = Globals.FormCreateReasons.fcrEdit Then
                If StockControlMode = IXTETOR.Config.Products.StockControlModes.scmAutomatic AndAlso CBool(isActive) Then
                    RecheckAllocations()
                End If
            End If

            UpdateAllProductTotals()

            ' Each tab is selected in turn, ending on the order items tab, so every page is
            ' displayed once during setup.
            TabControl1.SelectedTab = tpBilling
            TabControl1.SelectedTab = tpSchedule
            TabControl1.SelectedTab = tpInternalNotes
            TabControl1.SelectedTab = tpOrderItems

            ' Marking the loaded rows unchanged keeps setup edits out of the change state, and the
            ' copy below is the baseline for later comparison.
            For Each row As DataRow In dtOrderDetails.Rows
                row.AcceptChanges()
            Next

            _OriginalOrderDetails = dtOrderDetails.Copy()

            If FormCreateReason = Globals.FormCreateReasons.fcrEdit AndAlso Not _VATWarningpromptAlreadyGiven Then
                HasTaxChanged()
            End If

            _Initialised = True
        Catch ex As System.Reflection.AmbiguousMatchException
            ' If this is reached, _Initialised stays False, but the finally block still restores
            ' the cursor and enables the tabs.
            MessageBox.Show("One or more of the products on this order does not have a valid price." & vbCrLf & vbCrLf & "Please make sure each product has a valid price value.", "Invalid Product Price", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            Throw
        Finally
            Me.Cursor = Cursors.Default
            TabControl1.Enabled = True
        End Try
    End Sub
End Class
