Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Web
Imports AquilaCSharpControls
Imports Pelviria.WinForms
Imports Pelviria.Hmrc
Imports IXTETOR
Imports Pelviria.Classes
Imports System.Management
Imports AquilaControls
Imports Pelviria.User
Imports IXTETOR.Config
Imports IXTETOR.Config.Products
Imports IXTETOR.RenvaTraConnector
Imports IXTETOR.Email
Imports IXTETOR.Orders
Imports IXTETOR.Products
Imports Pelviria.PaymentSense
Imports Pelviria.WPF.Framework

Imports System.ComponentModel.Composition
Imports Pelviria.Pro.WPF
Imports System.Windows.Threading
Imports IXTETOR.Tax
Imports Pelviria.Environment
Imports System.ComponentModel.Design

Partial Public Class OrderForm
    Inherits DpiAwareForm
    Implements MessageBus.IMessageBusSubscriber

    ''' <summary>
    ''' Starts every lookup load before InitialiseOrderForm runs, so the background work overlaps
    ''' form setup. Each Await returns to the UI thread before controls are touched. Only an
    ''' AmbiguousMatchException is handled here; any other exception is rethrown, which skips the
    ''' lines after the Try block.
    ''' </summary>
    Private Async Sub frmOrder_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Cursor = Cursors.WaitCursor
        UseWaitCursor = True
        Owner = gMainForm
        Try
            ' The tabs stay disabled until loading ends and are re-enabled only after the Try
            ' block, so a rethrown exception leaves them disabled.
            TabControl1.Enabled = False

            PopulateTaxmodes()

            ' Kept in a field because only the edit path waits for it; new orders go ahead while
            ' it may still be running.
            _cacheOrderDetailsAsyncTask = CacheOrderDetailsAsync()
            Dim cacheOrderValuesTask = CacheOrderValuesAsync()
            Dim initialOrderValuesTask = CacheInitialOrderValuesAsync()
            Dim cacheConfigValuesTask = CacheConfigValuesAsync()

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
            InitialiseOrderForm()
#Enable Warning BC42105 ' Function doesn't return a value on all code paths '

            ' PopulateOrderTypes and PopulatePaymentTerms read the order types, payment terms and
            ' order config cached by this task, so it must finish first.
            Await Task.WhenAll(initialOrderValuesTask)

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
            PopulateOrderTypes()
            PopulatePaymentTerms()
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

            Await Task.WhenAll(cacheConfigValuesTask, cacheOrderValuesTask)

            If Not _isVatRegistered Then
                lblTaxCalculationMode.Visible = False
                ddlTaxCalculationMode.Visible = False
            End If

            If FormCreateReason = Globals.FormCreateReasons.fcrEdit Then
                ' A new order does not need the tax rates loaded by this task, but an edited order
                ' does before InitEditOrder runs.
                Await Task.WhenAll(_cacheOrderDetailsAsyncTask)

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
                InitEditOrder()
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

            Else
                InitNewOrder()
            End If

            ' Unpaid orders start from an original total of zero.
            If _order.DbOrder.Paid <> True Then _originalOrderTotal = 0

            ' brand new order
            If _customerId = -1 Then
                tpDocuments.Enabled = False
            End If

            UpdateCommentsCharsLeft()

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
            InitialiseTax()
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

            InitialiseStockControl()

            If Statuses.IsActive(cbxStatus.SelectedValue, Nothing) Then
                dtDateOrdered.Enabled = True
            End If

            dtInvoiced.Enabled = _order.DbOrder.Invoiced AndAlso cbInvoiced.Enabled
            dtDatePaid.Enabled = _order.DbOrder.Paid AndAlso cbPaid.Enabled

            ' order update handler
            RemoveHandler _order.DbOrder.PropertyChanged, AddressOf OrderPropertyChanged
            ' Removing first means the handler is attached exactly once, even if this code runs
            ' again on the same order object.
            AddHandler _order.DbOrder.PropertyChanged, AddressOf OrderPropertyChanged

            If (Global.IXTETOR.Config.EPOS.ReceiptPrinterPresent And gReceipt IsNot Nothing) Then
                ReprintLastReceiptToolStripMenuItem.Enabled = True
            End If

            If (FormCreateReason = Globals.FormCreateReasons.fcrEdit) Then
                Select Case _stockControlMode
                    Case StockControlModes.scmAutomatic
                End Select
            End If

            ' force tabs to re-draw - bug in .Net
            TabControl1.SelectedTab = tpBilling
            ' Each tab is selected in turn. The last one selected, Order Details, is the tab the
            ' user sees.
            TabControl1.SelectedTab = tpSchedule
            TabControl1.SelectedTab = tpInternalNotes
            TabControl1.SelectedTab = tpOrderDetails

            ' accept changes in the order detail
            If _dtOrderDetails IsNot Nothing Then
                ' Marks the loaded rows as unchanged so later comparisons only pick up edits made
                ' after loading. The copy taken next is the baseline for those comparisons.
                For Each row As DataRow In _dtOrderDetails.Rows
                    row.AcceptChanges()
                Next

                _originalOrderDetails = _dtOrderDetails.Copy()
            End If

            If FormCreateReason = Globals.FormCreateReasons.fcrEdit AndAlso Not _vatWarningPromptAlreadyGiven Then
                HasTaxChanged()
            End If

            DoNullSkuCheck()

            InitialiseOrderStatus()

            InitialiseWpfOrderDetails()

            ' The view model exists only after InitialiseWpfOrderDetails, so the caption must be
            ' set after it.
            If _orderDetailsProductsView.ViewModel.IsReadOnly Then
                tpOrderDetails.Text = "Products (read only)"
            Else
                tpOrderDetails.Text = "Products"
            End If

            UpdateTotals()

            ' fix bug with tab not updating on first view #2836
            dtDatePaid.Enabled = cbPaid.Checked

            ' Cleared after every setup step, so the form opens with no pending changes.
            OrderHasChanges = False

            ' Set only when the whole setup finished; after the caught price error it stays False.
            _initialised = True
        Catch txtException As AmbiguousMatchException
            MessageBox.Show("One or more of the products on this order does not have a valid price." & vbNewLine & vbNewLine & "Please make sure each product has a valid price value.", "Invalid Product Price", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            Throw
        Finally

            Cursor = Cursors.Default

            UseWaitCursor = False

            ' Setting Hand first means the Arrow assignment is always a change of value, even if
            ' the host already showed Arrow.
            OrderDetailsWpfElementHost.Cursor = Cursors.Hand

            OrderDetailsWpfElementHost.Cursor = Cursors.Arrow
        End Try

        ' Runs after the handled price error too, so the cache never outlives the load.
        ProductDetailsCache = Nothing
        TabControl1.Enabled = True

        _formShown = True

    End Sub

    ''' <summary>
    ''' Each task writes its own field from a pool thread; the fields are read only after the
    ''' await.
    ''' </summary>
    Private Async Function CacheConfigValuesAsync() As Task
        Await Task.WhenAll(
                            Task.Run(Sub() _regionCurrencyTaxName = IXTETOR.Config.Finance.RegionCurrencyTaxName),
                            Task.Run(Sub() _stockControlMode = IXTETOR.Config.Products.StockControlMode),
                            Task.Run(Sub() _isVatRegistered = IXTETOR.Config.Finance.IsVATRegistered)
                            )
    End Function

    ''' <summary>
    ''' The order types, statuses and payment terms the drop-downs bind to, and the order's
    ''' completion, invoice, total and deposit as they stood when the form opened. OrderNo must be
    ''' set before this runs.
    ''' </summary>
    Private Async Function CacheInitialOrderValuesAsync() As Task
        Await Task.WhenAll(
                            Task.Run(Sub() _orderTypes = IXTETOR.Orders.Types.List(Nothing)),
                            Task.Run(Sub() _orderStatuses = IXTETOR.Orders.Statuses.ListSummary(Nothing)),
                            Task.Run(Sub() _paymentTerms = IXTETOR.Payments.Terms.List(Nothing)),
                            Task.Run(Sub() _isOrderComplete = IXTETOR.Orders.IsComplete(OrderNo, Nothing)),
                            Task.Run(Sub() _isOrderInvoiced = IXTETOR.Orders.Invoiced(OrderNo, Nothing)),
                            Task.Run(Sub() _originalOrderTotal = IXTETOR.Orders.Total(OrderNo, Nothing)),
                            Task.Run(Sub() _originalAmountPaid = IXTETOR.Orders.Deposit(OrderNo, Nothing))
                             )
    End Function

    Private Async Function CacheOrderValuesAsync() As Task

        Dim tasks As New List(Of Task)()

        ' The tracking context and the default tax code are set only when editing.
        If FormCreateReason = Globals.FormCreateReasons.fcrEdit Then
            _orderContext = ContextWithTracking(Nothing)
            tasks.Add(Task.Run(Sub() _defaultTaxCode = IXTETOR.Tax.Default(Nothing)))
        End If

        tasks.Add(Task.Run(Sub() _orderElementsStatuses = IXTETOR.Orders.OrderDetails.StatusesList(Nothing)))

        Await Task.WhenAll(tasks)

    End Function

    ''' <summary>
    ''' The tax rates load off the UI thread; the edit path in frmOrder_Shown waits for them before
    ''' InitEditOrder.
    ''' </summary>
    Private Async Function CacheOrderDetailsAsync() As Task
        Await Task.Run(Sub() _taxList = IXTETOR.Tax.List(Nothing))
        ' The order's lines, as the loyalty and discount rows are written into them; an order with no lines gets the
        ' empty table of the same columns.
        Await Task.Run(Sub() _dtOrderDetails = If(IXTETOR.Orders.OrderDetails.ListDataTable(OrderNo).ToDataTable(), New IXTETOR.Orders.OrderDetailsDataTable()))
    End Function

End Class
