' Sets up and tears down the order window: the constructor applies DPI and painting styles, and
' Load restores the saved geometry, subscribes to price-change messages and resolves the order,
' email and user-setting services from the IoC container. The initialise routines then bind the
' status combo, host the WPF products view, and set tax labels, stock-control buttons, internal
' notes and the job hours grid. They all dereference _order, which is only assigned in Load, so
' they must run after it. InitialiseWpfOrderDetails also needs the StatusContext that
' InitialiseOrderStatus assigns. Print menu items, function keys and keys from the hosted WPF view
' all route back into handlers here, and closing backs out stock changes and saves the window
' geometry.
#Region " Imports "

Imports IXTETOR.db
Imports IXTETOR.DAL.Interfaces
Imports IXTETOR.Users
Imports IXTETOR.Customers
Imports IXTETOR.Paperwork
Imports IXTETOR.StockControl
Imports Pelviria.Classes
Imports IXTETOR.Config
Imports IXTETOR.Config.Products

Imports Pelviria.Pro.WPF
Imports Pelviria.MessageBus
Imports IXTETOR
Imports System.Runtime.CompilerServices
Imports IXTETOR.DAL
Imports Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine
Imports Pelviria.PaymentSense.UI
Imports Pelviria.Pro.WPF.Classes.Orders
Imports Pelviria.Pro.WPF.Classes.PaperWork
Imports Pelviria.Pro.WPF.Classes.Products
Imports Pelviria.Pro.WPF.ViewModels
Imports Pelviria.Pro.WPF.Views
Imports Pelviria.Pro.WPF.Views.ViewFactory
Imports Pelviria.WPF.Framework.Views
Imports Unity
Imports VATRate = IXTETOR.BusinessLogic.Tax.VATRate

#End Region


Partial Public Class OrderForm
    Inherits Classes.DpiAwareForm
    Implements IMessageBusSubscriber

#Region " Controls "
#End Region

#Region " Constructors "
    Public Sub New()
        ' Runs before InitializeComponent and is passed the saved window location, so the DPI
        ' adjustment happens before any designer control is created.
        ForceInitialDpiChange(My.Settings.frmOrderWindowLocation)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        DoubleBuffered = True
        ' AllPaintingInWmPaint, UserPaint and OptimizedDoubleBuffer together paint the form
        ' through an off-screen buffer to reduce flicker, and SupportsTransparentBackColor lets
        ' controls use transparent back colours.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or _
                    ControlStyles.UserPaint Or _
                    ControlStyles.SupportsTransparentBackColor Or _
                    ControlStyles.OptimizedDoubleBuffer, _
                    True)
    End Sub
#End Region

#Region " Private Member Variables "

    Private _formShown As Boolean = False
    Private ProductDetailsCache As BasicProductSettings = Nothing
    Private _totalIncVat As Decimal = New Decimal

    ''' <summary>
    ''' Backing field for OrderHasChanges.
    ''' </summary>
    Private _orderHasChanges As Boolean = False
    Private _originalComments As String = String.Empty
    Private WithEvents _documentForm As frmDocumentBrowser = Nothing
    Private _documentManagementEnabled As Boolean = False
    Private _taskSchedulerEnabled As Boolean = False
    Private _customerNo As Integer = 0
    Private _originalPaymentTerms As Integer = 0
    Private _invoicedValue As Boolean? = Nothing
    Private _datePaidValue As Date? = Nothing


    Private _originalAmountPaid As Decimal = 0
    Private _originalOrderTotal As Decimal = 0
    Private _newItemDraggedToOrder As Boolean = False
    Private _userIsNotVatRegdButOrderItemsHaveVat As Boolean = False
    Private _vatWarningPromptAlreadyGiven As Boolean = False
    Private _charsLeftWarningCounter As Integer = 6
    Private _originalOrderStatus As Integer = 0
    Private _originalPaidStatus As Boolean = False
    Private _initialised As Boolean = False
    Private _questionCloseAction As Boolean = True
    Private _assignedUsersChanged As Boolean = False
    Private _ScheduleChanged As Boolean = False
    Private _internalNotesChanged As Boolean = False
    Private _internalNotes As String = String.Empty
    ''' <summary>
    ''' Snapshot of the job assignments as loaded.
    ''' </summary>
    Private _originalJobAssignments As ArrayList = New ArrayList
    Private _regionCurrencyTaxName As String = String.Empty
    Private _isOrderComplete As Boolean = False
    Private _isOrderInvoiced As Boolean = False
    Private _OrderNo As Integer = 0
    Private _isVatRegistered As Boolean = False
    Private _defaultTaxCode As Integer = 2
    Private _disableDataGridChangeEvents As Boolean = False
    Private _noteEditing As Boolean = False
    ''' <summary>
    ''' The tab-initialised flags record whether a tab has been set up yet; PopulateJobHours sets
    ''' _jobHoursInitalised only after the grid is bound and totalled.
    ''' </summary>
    Private _scheduleTabInitialised As Boolean = False
    Private _jobAssignmentsTabInitialised As Boolean = False
    Private _dmsTabInitialised As Boolean = False
    Private _jobHoursInitalised As Boolean = False
    Private _allocationsChanged As Boolean = False
    Private _stockLevelChanges As ArrayList = New ArrayList
    Dim _originalCustomerId As Integer = -999
    Private PaymentPlanCreated As Boolean = False
    Private PaymentPlanIdCommitted As Boolean = False
    Private PaymentPlanIdToBeDeleted As Integer = 0
    Private _paymentTabInitialised As Boolean = False

    Private _suppressPaidClickWarning As Boolean = False
#End Region

#Region " Form Load "
    Private Sub frmOrder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RestoreWindowPosition()

        '===============================================================
        'Enable double buffering on items panel, to prevent flickering
        '===============================================================
        pnItems.GetType.InvokeMember("DoubleBuffered", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.SetProperty, Nothing, pnItems, New Object() {True})

        ' The form is the subscriber, so it receives "ProductPriceChangedMessage" through its
        ' IMessageBusSubscriber implementation for as long as the subscription stands.
        _messageBus = IoC.Container.Resolve(Of IMessageBus)()
        _messageBus.Subscribe("ProductPriceChangedMessage", Me)

        ' Every initialise routine and the print and key handlers read _order, so none of them can
        ' run before this Load handler.
        _order = IoC.Container.Resolve(Of Pro.WPF.ViewModels.Orders.Order.IOrder)
        _emailDynamic = IoC.Container.Resolve(Of IEmailDynamic)
        _userSettings = IoC.Container.Resolve(Of User.IUserSettings)
    End Sub

    Private Sub RestoreWindowPosition()
        ' The flag only becomes True in frmOrder_FormClosed, so the first time the form is ever
        ' opened it keeps its designer size and position.
        If My.Settings.frmOrderWindowsettingsSavedForFirstTime Then
            Dim sizer = New WinFormsWindowSizer()
            sizer.Restore(Me, My.Settings.frmOrderWindowSize, My.Settings.frmOrderWindowLocation, My.Settings.frmOrderWindowState)
        End If
    End Sub
    ''' <summary>
    ''' Keys from the hosted WPF products view never reach the form's KeyDown. F3, F5 and F12 are
    ''' translated into WinForms KeyEventArgs and passed to frmOrder_KeyDown so the shortcuts work
    ''' while the WPF view has focus. Any other key leaves winformsKey as Nothing and is ignored.
    ''' </summary>
    Private Sub WpfControl_KeyReleased(sender As Object, e As Windows.Input.KeyEventArgs)
        Dim winformsKey As KeyEventArgs = Nothing
        Select Case e.Key
            Case Windows.Input.Key.F3
                winformsKey = New KeyEventArgs(Keys.F3)
            Case Windows.Input.Key.F5
                winformsKey = New KeyEventArgs(Keys.F5)
            Case Windows.Input.Key.F12
                winformsKey = New KeyEventArgs(Keys.F12)
        End Select

        If winformsKey IsNot Nothing Then
            frmOrder_KeyDown(Me, winformsKey)
        End If
    End Sub
#End Region

#Region " Initialise Order Status "
    Private Sub InitialiseOrderStatus()
        ' Each call builds a fresh status context from the factory, replacing any previous one on
        ' the order.
        _order.StatusContext = IoC.Container.Resolve(Of Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.OrderStatus.Interfaces.IOrderStatusContextFactory)().GetStatusContext()
        cbxStatus.DataSource = _order.StatusContext.Statuses
        cbxStatus.DisplayMember = "Description"
        cbxStatus.ValueMember = "Id"
        ' The combo's SelectedItem is bound to SelectedStatus with formatting enabled, so picking
        ' a status in the combo updates the context.
        cbxStatus.DataBindings.Add("SelectedItem", _order.StatusContext, "SelectedStatus", True)
        ' Seeds the context with the status stored on the database order; FirstOrDefault yields
        ' Nothing when that StatusId is not in the list.
        _order.StatusContext.SetSelectedStatusBypassLogic(_order.StatusContext.Statuses.FirstOrDefault(Function(x) x.Id = _order.DbOrder.StatusId))
        ' Snapshot of the status as loaded.
        _originalOrderStatus = CInt(cbxStatus.SelectedValue)
        ' Sizes the drop-down to show every status without scrolling, allowing 22 pixels per row
        ' plus the top and bottom borders. With 5 statuses and a border height of 1 this gives 5 *
        ' (22 + 2) = 120 pixels.
        cbxStatus.DropDownHeight = cbxStatus.Items.Count * (22 + SystemInformation.BorderSize.Height * 2)
    End Sub
#End Region

#Region " Initialise WPF Order Details "
    Private Sub InitialiseWpfOrderDetails()
        Dim orderDetailsProductsView As Pelviria.Pro.WPF.Views.ViewFactory.IViewFactory = IoC.Container.Resolve(Of Pelviria.Pro.WPF.Views.ViewFactory.IViewFactory)()
        ' Passing Me.Handle forces the form's window handle to exist before the WPF view is
        ' created.
        _orderDetailsProductsView = orderDetailsProductsView.CreateOrderDetailsProductsView(_order, _stockControlMode, Me.Handle)
        ' Removing each handler before adding it guarantees one subscription per event on this
        ' view. Without that, UpdateTotals could run more than once per change.
        RemoveHandler _orderDetailsProductsView.ViewModel.OnLineItemPriceChanged, AddressOf LineItemPriceChanged
        AddHandler _orderDetailsProductsView.ViewModel.OnLineItemPriceChanged, AddressOf LineItemPriceChanged
        RemoveHandler _orderDetailsProductsView.ViewModel.OnLineItemDeleted, AddressOf LineItemDeleted
        AddHandler _orderDetailsProductsView.ViewModel.OnLineItemDeleted, AddressOf LineItemDeleted

        RemoveHandler _orderDetailsProductsView.KeyReleased, AddressOf WpfControl_KeyReleased
        AddHandler _orderDetailsProductsView.KeyReleased, AddressOf WpfControl_KeyReleased
        OrderDetailsWpfElementHost.Child = _orderDetailsProductsView
        ' Depends on StatusContext, so InitialiseOrderStatus must already have run.
        _order.StatusContext.LinkToViewModel(_orderDetailsProductsView.ViewModel)
    End Sub

    ''' <summary>
    ''' A price change and a deleted line both end in UpdateTotals, keeping the totals in step with
    ''' the WPF line items.
    ''' </summary>
    Private Sub LineItemPriceChanged(sender As Object, e As EventArgs)
        UpdateTotals()
    End Sub

    Private Sub LineItemDeleted(sender As Object, e As EventArgs)
        UpdateTotals()
    End Sub
#End Region

#Region " Perform Null Sku Check "

    Private Sub DoNullSkuCheck()
    End Sub
#End Region

#Region " OrderHasChanges "

    Public Property OrderHasChanges() As Boolean
        Get
            Return _orderHasChanges
        End Get
        Set(ByVal value As Boolean)
            _orderHasChanges = value
        End Set
    End Property

#End Region

#Region " FormCreateReason "
    ''' <summary>
    ''' PopulateJobHours reads this to decide whether to keep the loaded job hours (fcrEdit) or
    ''' start from an empty table.
    ''' </summary>
    Public Property FormCreateReason() As Globals.FormCreateReasons
        Get
            Return _FormCreateReason
        End Get
        Set(ByVal value As Globals.FormCreateReasons)
            _FormCreateReason = value
        End Set
    End Property
#End Region

#Region " OrderNo "
    ''' <summary>
    ''' The order number used to load job hours, to mark invoices and as the report argument for
    ''' order reports.
    ''' </summary>
    Public Property OrderNo() As Integer
        Get
            Return _OrderNo
        End Get
        Set(ByVal value As Integer)
            _OrderNo = value
        End Set
    End Property

#End Region

#Region " Initialise Form "
    Private Sub InitialiseOrderForm()
        ' bring this window to the front, hidden orders are very annoying!
        BringToFront()

        ' set the tooltip for the sticksots
        tsbPriceCalculator.ToolTipText = String.Format(tsbPriceCalculator.ToolTipText, _regionCurrencyTaxName)
        ' Starts each initialisation with an empty list of deleted allocations.
        _deletedAllocations = New ArrayList
    End Sub
#End Region

#Region " Frm Order Form Closed "

    ''' <summary>
    ''' Stock level changes are backed out before the geometry is saved. Setting the first-time flag
    ''' makes RestoreWindowPosition apply the saved size, location and state on every later opening.
    ''' </summary>
    Private Sub frmOrder_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        BackOutStockLevelChanges()
        My.Settings.frmOrderWindowLocation = Me.Location
        My.Settings.frmOrderWindowSize = Me.Size
        My.Settings.frmOrderWindowsettingsSavedForFirstTime = True
        My.Settings.frmOrderWindowState = Me.WindowState
    End Sub
#End Region

#Region " Print Menu Item Click "
    Private Sub OnPrintMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Printing is refused while there are unapplied changes, so reports and invoice
            ' marking only ever run against an applied order.
            If Me.DataChanged Then
                MessageBox.Show("You have made changes to this order." & vbNewLine & vbNewLine & _
                    "Please apply your changes before printing", _
                   "Apply Changes", _
                   MessageBoxButtons.OK, _
                   MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            '=============================
            'If we are printing an invoice
            'then mark it as invoiced.
            'So check if this report is an invoice
            '=============================
            Dim dr As DataRow = CType(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag, DataRow)
            ' The menu row's Arg column holds the payment plan id for instalment invoices; DBNull
            ' becomes Nothing, which marks a whole-order invoice.
            Dim dbPaymentPlanId As Nullable(Of Integer) = CType(IIf(dr("Arg") Is DBNull.Value, Nothing, dr("Arg")), Nullable(Of Integer))

            ' Only invoice reports go through the marking step; the dialog text differs between a
            ' whole order and a payment plan instalment.
            If CType(dr("IsInvoice"), Boolean) Then

                '==========================================================
                'Let the user know that printing an invoice will set the
                'order as invoiced.
                'Only show this message if this invoice is not part of a
                'payment plan.
                'Will have to change this message if the payment plan is
                'to be added onto this report (instead of from the order
                'screen).
                '=========================================================
                If dr("Arg") Is DBNull.Value Then
                    Globals.PelviriaDlg.Show("Printing an invoice will set this order as invoiced, and will set the 'Date Invoiced' to today." & vbNewLine & vbNewLine & _
                           "You can edit whether the order is invoiced, and change the invoice date on the Billing tab of the order.", _
                        "Print Invoice", _
                       MessageBoxButtons.OK, _
                       MessageBoxIcon.Information, _
                       "Printing invoice for order information message")
                Else
                    Globals.PelviriaDlg.Show("Printing an invoice will set this instalment as invoiced, and will set the instalment 'Date Invoiced' to today." & vbNewLine & vbNewLine & _
                          "If this is the final instalment, the order will also be set as invoiced and the order 'Date Invoiced' will be set to today." & vbNewLine & vbNewLine & _
                          "You can edit whether the instalment is invoiced, and change the instalment invoice date by editing the payment plan for the order.", _
                        "Print Invoice", _
                       MessageBoxButtons.OK, _
                       MessageBoxIcon.Information, _
                       "Printing invoice for instalment information message")
                End If

                Dim autoInvoiceMarker As IAutoInvoiceMarker
                autoInvoiceMarker = IoC.Container.Resolve(Of IAutoInvoiceMarker)()
                ' Local DbOrder fields are only changed when the marker reports that it marked
                ' something; on False the in-memory invoiced state is left as it was.
                If autoInvoiceMarker.MarkOrderOrInstalmentAsInvoiced(OrderNo, dbPaymentPlanId) Then
                    ' update the local variables so we'll stamp the ammended order correctly
                    _order.DbOrder.Invoiced = True
                    _order.DbOrder.DateInvoiced = Date.Now

                    ' stamp the order elements statuses for the last modified changes and set the caption
                    UpdateLastModified()
                End If

            End If

            '==================================================================
            'Now call the print code.
            'The only changes made here are to set the Report Arguments that we
            'have set previous to this on the report.
            '==================================================================
            Dim r As New Report
            ' Customer reports take the customer id and order reports take the order number. Any
            ' other report type throws, and the Catch below shows that message.
            Dim args As New List(Of Integer)
            Select Case CType(dr("ReportTypeId"), IXTETOR.Paperwork.ReportTypes)
                Case IXTETOR.Paperwork.ReportTypes.Customer
                    ' A statement also needs a real customer (_customerId of -1 is the Shop Sale
                    ' record) who is in debt. Otherwise a message is shown and the handler exits;
                    ' Finally still restores the cursor.
                    If Not (dr("ReportDescription") = "Statement") Then
                        args.Add(_customerId)
                    Else
                        If _customerId <> -1 Then
                            If IXTETOR.Customers.InDebt(IXTETOR.Customers.CustomerNo(_customerId)) Then
                                args.Add(_customerId)
                            Else
                                MessageBox.Show("This customer doesn't owe any money (either overdue or not overdue).", _
                                   "Nothing to Display", _
                                   MessageBoxButtons.OK, _
                                   MessageBoxIcon.Exclamation)
                                Exit Sub
                            End If
                        Else
                            MessageBox.Show("Statements cannot be used with the Shop Sale customer record.", _
                               "Cannot Load Report", _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Error)
                            Exit Sub
                        End If
                    End If
                Case IXTETOR.Paperwork.ReportTypes.Order
                    args.Add(OrderNo)
                Case Else
                    Throw New Exception("OnPrintMenuItemClick() has not been coded to work with report type " & dr("ReportTypeId") & ".")
            End Select

            ' Make sure the DOcumentFOrm has been initialised (we need it to do template merges)
            If _documentForm Is Nothing Then InitialiseDms()

            ' Send the request to the PrintMenuHandler
            ReportMenuHandler.HandlePrintRequest(dr, args, dr("ReportId"), dbPaymentPlanId, _documentForm)

        Catch ex As Exception
            ' Shows the full exception text, including the unsupported report type message thrown
            ' above.
            MessageBox.Show(ex.ToString)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub PopulatePrintMenu()

        ' Fills the print drop-down from the "OrderDetails.Print" menu definition, wiring each
        ' item to OnPrintMenuItemClick and passing the order's payment plan id. The handler reads
        ' its data from the item's Tag.
        Globals.PopulateMenu(tsddbPrint, "OrderDetails.Print", AddressOf OnPrintMenuItemClick, _order.DbOrder.PaymentPlanId)
    End Sub
#End Region

#Region " Call Customer Picker "

    ''' <summary>
    ''' F3 opens the stock picker in trade mode when the trade sale box is ticked and adds the
    ''' chosen SKU on OK. F5 opens the customer picker, and F12 runs take monies, showing any error
    ''' message. These three keys are marked handled; every other key falls through unhandled.
    ''' </summary>
    Private Sub frmOrder_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F3 Then
            Dim _frmOrderStockPicker As New frmOrderStockPicker
            _frmOrderStockPicker.TradeMode = cbTradeSale.Checked
            _frmOrderStockPicker.Owner = Me
            Select Case _frmOrderStockPicker.ShowDialog()
                Case DialogResult.OK
                    AddItemBySku(_frmOrderStockPicker.SKU, True)
                Case Else
                    ' Do nothing. The user might have pressed F3, while using the grid, which brought up the picker.
            End Select
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' once the SKU has been read.
            _frmOrderStockPicker.Dispose()
            e.Handled = True
            Exit Sub
        End If
        If e.KeyCode = Keys.F5 Then
            ShowCustomerPicker()
            e.Handled = True
            Exit Sub
        End If
        If e.KeyCode = Keys.F12 Then
            Try
                Me.tsbTakeMonies_Click(Me, Nothing)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
            e.Handled = True
            Exit Sub
        End If

        e.Handled = False
    End Sub
#End Region

#Region " InitialiseInternalNotes "
    Private Sub InitialiseInternalNotes()
        ' With no private comments the add-note panel is offered. Otherwise the tab gets image 0
        ' and the panel is hidden.
        If String.IsNullOrEmpty(_order.DbOrder.PrivateComments) Then
            pnAddInternalNote.Visible = True
            Exit Sub
        End If

        tpInternalNotes.ImageIndex = 0
        pnAddInternalNote.Visible = False
    End Sub

#End Region

#Region " Initialise Tax "
    Private Sub InitialiseTax()

        ' The labels and calculator button are visible when the user is VAT registered. The second
        ' check below turns them back on when the user is not registered but the order items carry
        ' VAT, so they show if either flag is set.
        If _isVatRegistered Then

            '===================================================
            'Set the VAT labels and subtotal to visible.
            '===================================================

            lblVATTag.Visible = True
            lblVAT.Visible = True
            lblSubTotalTag.Visible = True
            lblSubTotal.Visible = True

            '===================================================
            'Let the user set up the Sticksot
            '===================================================

            tsbPriceCalculator.Visible = True

        Else

            '===================================================
            'Set the VAT labels and subtotal to invisible.
            '===================================================

            lblVATTag.Visible = False
            lblVAT.Visible = False
            lblSubTotalTag.Visible = False
            lblSubTotal.Visible = False

            '===================================================
            'Don't let the user set up the Sticksot
            '===================================================

            tsbPriceCalculator.Visible = False

        End If
        If _userIsNotVatRegdButOrderItemsHaveVat Then

            lblVATTag.Visible = True
            lblVAT.Visible = True
            lblSubTotalTag.Visible = True
            lblSubTotal.Visible = True
            tsbPriceCalculator.Visible = True

        End If

    End Sub

#End Region

#Region " Initialise Stock Control "
    Private Sub InitialiseStockControl()
        ' Only automatic stock control shows the allocations button, and its refresh tooltip
        ' mentions Free/On Hand levels.
        If _stockControlMode = StockControlModes.scmAutomatic Then
            tsbRefreshStockLevels.ToolTipText = "Refresh Free/On Hand stock levels"
            tsbViewAllocations.Visible = True
        Else
            tsbRefreshStockLevels.ToolTipText = "Refresh stock levels"
            tsbViewAllocations.Visible = False
        End If
    End Sub
#End Region


#Region " Populate Job Hours Tab "
    Private Sub PopulateJobHours()
        '====================================================
        'Populate the job hours user combobox
        '====================================================
        _jobHoursUsersList = IXTETOR.Users.List(True)
        ddlJobHoursUsers.DataSource = _jobHoursUsersList
        ddlJobHoursUsers.DisplayMember = "Username"
        ddlJobHoursUsers.ValueMember = "UserId"

        '===================================================================
        'Populate the datagridview with the current order's 
        'job hour records
        'We must clear the datagridview first, or a new row is always added 
        'randomly for some reason, thereby disturbing the index pattern
        'which in turn, leads to us identifying the wrong record when 
        'checking to see if a record exists.
        'There is no clear method for the grid though, so clearing the 
        'dgv is done by setting its datasource to nothing
        '===================================================================
        dgvJobHours.DataSource = Nothing

        '===================================================================
        'Collect the job hours onto a datatable
        '===================================================================
        _jobHours = IXTETOR.Orders.Hours.List(Me.OrderNo)
        ' Converts the loaded job hour records into the DataTable the grid binds to; the check
        ' below covers the case where this yields Nothing.
        _dtJobHours = ToDataTable(Of IXTETOR.db.JobHours)(_jobHours)

        ' When editing, AcceptChanges marks the loaded rows unchanged, so only later edits show as
        ' modified. New orders always start from an empty, initialised table.
        If FormCreateReason = Globals.FormCreateReasons.fcrEdit Then
            ' If we have jobhours then they will be on _dtJobHours already - if not then we'll set it up ready 
            If _dtJobHours Is Nothing Then
                _dtJobHours = New DataTable()
                InitialisedJobHours(_dtJobHours)
            End If
            _dtJobHours.AcceptChanges()
        Else
            _dtJobHours = New DataTable
            InitialisedJobHours(_dtJobHours)
        End If
        ' Holds a reference to the same DataTable that the grid is bound to.
        _originalJobHours = _dtJobHours
        ' With auto-generation off, only the designer's columns show. Columns 0 to 2 are mapped to
        ' UserId, ClockOnTime and ClockOffTime, with names taken from JobHours properties through
        ' PropName so that a property rename stays in step.
        dgvJobHours.AutoGenerateColumns = False
        dgvJobHours.DataSource = _dtJobHours
        dgvJobHours.Columns(0).DataPropertyName = PropName(Of Integer?)(Function() _jobHours(0).UserId)
        dgvJobHours.Columns(1).DataPropertyName = PropName(Of DateTime?)(Function() _jobHours(0).ClockOnTime)
        dgvJobHours.Columns(2).DataPropertyName = PropName(Of DateTime?)(Function() _jobHours(0).ClockOffTime)
        ' Totals are calculated before the tab is flagged as initialised.
        CalculateJobHoursTotal()
        _jobHoursInitalised = True
    End Sub
#End Region
End Class
