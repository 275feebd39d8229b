' Sets up the purchase window: it restores the saved window placement, resolves the message bus
' and other services from the IoC container, fills the lookup combos, and embeds the document
' browser, task scheduler and WPF product-lines view. InitEditPurchase binds an already loaded
' _purchase and records its starting values. InitNewPurchase first builds a fresh Purchase with
' default values and then binds it. Events from the WPF view are routed back into the form: price
' changes run UpdateTotals, key presses reach the form's shortcut handler, and status changes
' stamp the order and receive dates. The shared _purchase must be set before BindToPurchase,
' PopulateDms or InitialiseWpfOrderDetails run, because each of them reads it.
Imports IXTETOR.db
Imports IXTETOR.Payments
Imports Unity
Imports Pelviria.MessageBus
Imports Pelviria.Pro.WPF.Controls
Imports Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Status
Imports Pelviria.[Shared]
Imports Pelviria.User
Imports Pelviria.Classes
Imports System.Linq
Imports System.Diagnostics
Imports Pelviria.WPF.Framework.Views

Partial Public Class PurchaseForm
    Inherits DpiAwareForm
    Implements IMessageBusSubscriber

#Region "Declarations"

    Private _currencyString As String = String.Empty
    Private _reportMenuPrint As New IXTETOR.Paperwork.Menus.ReportsPrintMenu

    Private WithEvents _tasksForm As frmTasks
    Private _originalTxtVatText As String = String.Empty
    Private _charsLeftWarningCounter As Integer = 6
    Private _originalPurchaseAssignments As New ArrayList
    Private _originalComments As String = String.Empty
    ''' <summary>
    ''' Starts at -999 until InitEditPurchase overwrites it with the purchase's supplier id, which
    ''' may be Nothing.
    ''' </summary>
    Private _originalSupplierId As Integer? = -999
	Public Property Reason As Globals.FormCreateReasons


	Private _questionCloseAction As Boolean = True
	Private _askSaveChangesQuestion As Boolean = True

	Private _purchaseNetTotal As Decimal = 0
	Private _purchaseTaxTotal As Decimal = 0
	Private _purchaseGrossTotal As Decimal = 0

	Public Property PurchaseNo As Integer = 0
	Public Property RaiseNewPurchaseSupplierId As Integer = 0
	Public Property VatAmount As Decimal = 0

    Private _userHasVatAccessPermission As Boolean
	Public PaymentPlanCreated As Boolean

	Public PaymentPlanIdCommitted As Boolean

	Public PaymentPlanIdToBeDeleted As Integer = 0

	''' <summary>
	''' Filled by PopulatePaymentHistory and used directly as the payments grid's data source.
	''' </summary>
	Private _paymentsReceived As New List(Of PaymentsReceivedListView)

    #End Region
#Region "Event Handlers"

    ''' <summary>
    ''' The DPI adjustment is applied using the saved window location before InitializeComponent
    ''' creates the controls.
    ''' </summary>
    Public Sub New()
		ForceInitialDpiChange(My.Settings.frmPurchaseWindowLocation)
		InitializeComponent()
	End Sub

	Private Sub PurchaseForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		RestoreWindowPosition()
        _messageBus = Pro.WPF.IoC.Container.Resolve(Of IMessageBus)()
        ' The form is registered under this message name, so product price change messages reach
        ' its IMessageBusSubscriber implementation.
        _messageBus.Subscribe("ProductPriceChangedMessage", Me)
        _emailDynamic = Pro.WPF.IoC.Container.Resolve(Of IXTETOR.DAL.Interfaces.IEmailDynamic)()
        _userSettings = Pro.WPF.IoC.Container.Resolve(Of IUserSettings)()
    End Sub

    ''' <summary>
    ''' Exceptions thrown while the base class handles a window message are traced and swallowed, so
    ''' they do not escape the message loop.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Try
            MyBase.WndProc(m)
        Catch ex As Exception
            Trace.TraceError($"PurchaseForm.WndProc() - EXCEPTION: {IXTETOR.Exceptions.ToString(ex)}")
        End Try
    End Sub

	Private Sub OnDocumentAdded() Handles DocumentForm.OnDocumentAdded
		' Image index 1 marks the Documents tab while it holds files; the delete handler below
		' sets -1, which shows no image.
		If DocumentForm.HasFiles Then
			tpDocuments.ImageIndex = 1
		End If
	End Sub

	Private Sub OnDocumentDeleted() Handles DocumentForm.OnDocumentDeleted
		If (Not DocumentForm.HasFiles) Then
			tpDocuments.ImageIndex = -1
		End If
	End Sub

    Private Sub RestoreWindowPosition()
        ' Until the first-save flag is set there is nothing to restore, so the designer's size and
        ' position are kept.
        If My.Settings.frmPurchaseWindowsettingsSavedForFirstTime Then
            Dim wpfWindowSizer = New WinFormsWindowSizer
            wpfWindowSizer.Restore(Me, My.Settings.frmPurchaseWindowSize, My.Settings.frmPurchaseWindowLocation, My.Settings.frmPurchaseWindowState)
        End If
    End Sub

    ''' <summary>
    ''' The products view is created for the current _purchase, so _purchase must already be set
    ''' when this runs.
    ''' </summary>
    Private Sub InitialiseWpfOrderDetails()
		Dim viewFactory As Pro.WPF.Views.ViewFactory.IViewFactory
		viewFactory = Pro.WPF.IoC.Container.Resolve(Of Pro.WPF.Views.ViewFactory.IViewFactory)()
		_purchaseDetailsProductsView = viewFactory.CreatePurchaseDetailsProductsView(_purchase)
		AddHandler _purchaseDetailsProductsView.ViewModel.OnLineItemPriceChanged, AddressOf LineItemPriceChanged
		AddHandler _purchaseDetailsProductsView.ViewModel.OnKeyUp, AddressOf OnViewModelKeyUp
		AddHandler _purchaseDetailsProductsView.ViewModel.StatusStateMachine.OnOrdered, AddressOf OnOrdered
		AddHandler _purchaseDetailsProductsView.ViewModel.StatusStateMachine.OnReceived, AddressOf OnReceived
		PurchaseDetailsWpfElementHost.Child = _purchaseDetailsProductsView
	End Sub

	Private Sub OnReceived(sender As Object, e As PurchaseStatusStateMachine.EventArgs(Of Boolean))
		' A True value stamps the current time, and a False value clears the date; for example,
		' unticking Received sets DateReceived back to Nothing.
		_purchase.DateReceived = IIf(e.Value = True, DateTime.Now, DirectCast(Nothing, DateTime?))
	End Sub

	Private Sub OnOrdered(sender As Object, e As PurchaseStatusStateMachine.EventArgs(Of Boolean))
		_purchase.DateOrdered = IIf(e.Value = True, DateTime.Now, DirectCast(Nothing, DateTime?))
	End Sub

	Private Sub OnViewModelKeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs)
		' Converts the WPF key to a Win32 virtual key, so F3, F5 and F12 pressed inside the hosted
		' WPF view trigger the same shortcuts as on the form.
		Dim winFormsKeyArgs = New System.Windows.Forms.KeyEventArgs(System.Windows.Input.KeyInterop.VirtualKeyFromKey(e.Key))
		frmPurchase_KeyDown(sender, winFormsKeyArgs)
	End Sub

	Private Sub LineItemPriceChanged(sender As Object, e As EventArgs)
		UpdateTotals()
	End Sub

	''' <summary>
	''' F3 adds a stock item by SKU, F5 picks a supplier and F12 takes payment; only these three
	''' keys are marked as handled.
	''' </summary>
	Private Sub frmPurchase_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

		If (e.KeyCode = Keys.F3) Then
			Dim stockPicker = New frmOrderStockPicker
            With stockPicker
				.TradeMode = False
				.Owner = Me
				' The SKU is added only when the picker returns OK, and the picker is disposed in
				' either case.
				If (.ShowDialog() = DialogResult.OK) Then AddItemBySku(.SKU)
                .Dispose()
            End With

			e.Handled = True
		ElseIf (e.KeyCode = Keys.F5) Then
			ShowSupplierPicker()
			e.Handled = True

		ElseIf (e.KeyCode = Keys.F12) Then
			Try
				' Called with Nothing event args, and any error is shown in a message box so the
				' key press does not throw.
				tsbTakeMonies_Click(Me, Nothing)
			Catch ex As Exception
				MessageBox.Show(ex.Message)
			End Try
			e.Handled = True

		End If

	End Sub

#End Region

#Region "Methods"

	Private Sub PopulatePurchaseTypes()
        ' A blank PurchaseType is put at index 0 so the combo can show that no type is selected.
        Dim noSelection As New PurchaseType()
        _purchaseTypes.Insert(0, noSelection)
		cbxPurchaseTypes.DataSource = _purchaseTypes
		cbxPurchaseTypes.ValueMember = "PurchaseTypeId"
		cbxPurchaseTypes.DisplayMember = "Description"
	End Sub

	Private Sub PopulatePurchaseStatuses()
		cbxStatus.DataSource = _purchaseStatuses
		cbxStatus.ValueMember = "PurchaseStatusId"
		cbxStatus.DisplayMember = "Description"
	End Sub

	Private Sub PopulatePaymentTerms()
		cbxPaymentTerms.DataSource = _paymentTerms
		cbxPaymentTerms.ValueMember = "PaymentTermsId"
		cbxPaymentTerms.DisplayMember = "Description"
	End Sub


    Private Sub PopulatePaymentHistory()

		Try
			' The column mappings below address columns 0 to 9 by position, so the grid must
			' already have at least ten columns in this order.
			If dgvPayments.Columns.Count = 0 Then
				Return
			End If

            ' Loads only purchase-type payments for this PurchaseNo; any failure is reported in a
            ' message box instead of being thrown.
            _paymentsReceived = PaymentsReceivedList(PurchaseNo, Global.IXTETOR.Payments.PaymentType.Purchase)

            dgvPayments.DataBindings.Clear()
			dgvPayments.AutoGenerateColumns = False
			dgvPayments.DataSource = _paymentsReceived
			dgvPayments.Columns(0).DataPropertyName = "PaymentId"
			dgvPayments.Columns(1).DataPropertyName = "PaymentDate"
			dgvPayments.Columns(2).DataPropertyName = "MoneyTotalPurchase"
			dgvPayments.Columns(3).DataPropertyName = "PaymentMethod"
			dgvPayments.Columns(4).DataPropertyName = "AccountDescription"
			dgvPayments.Columns(5).DataPropertyName = "TransactionRef"
			dgvPayments.Columns(6).DataPropertyName = "Comments"
			dgvPayments.Columns(7).DataPropertyName = "PaymentAccountId"
			dgvPayments.Columns(8).DataPropertyName = "PaymentMethodId"
			dgvPayments.Columns(9).DataPropertyName = "PaymentMethodType"
		Catch ex As Exception
			MessageBox.Show("Could not load payment history - " & ex.Message, "Payment History", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try

	End Sub

	Private Sub InitialiseDms()
		_documentManagementEnabled = IXTETOR.Config.DocumentManagementEnabled

		' VB names are not case-sensitive, so this reads the same field that was just assigned.
		If Not _DocumentManagementEnabled Then
			tpDocuments.Enabled = False

			Dim lblEnableDms As New Label
			lblEnableDms.Name = "lblEnableDMS"
			lblEnableDms.Dock = DockStyle.Fill
			lblEnableDms.TextAlign = ContentAlignment.MiddleCenter
			lblEnableDms.Text =
				"Enable the Document Management System to start storing documents against orders, purchases, customer and suppliers." &
					vbCrLf & vbCrLf & "Tools > Options > General > Document Management"
			tpDocuments.Controls.Add(lblEnableDms)
		Else
			tpDocuments.Enabled = True
			tpDocuments.Controls.Clear()

			DocumentForm = New frmDocumentBrowser
			' A Form must stop being top-level before it can be added to another control's
			' Controls collection.
			DocumentForm.TopLevel = False
			DocumentForm.DocumentBrowserMode = frmDocumentBrowser.DocumentBrowserModes.dbmPurchases
			tpDocuments.Controls.Add(DocumentForm)
			DocumentForm.Dock = DockStyle.Fill

			DocumentForm.Show()

			PopulateDms()
		End If
	End Sub


	Private Sub PopulateDms()

		If _documentManagementEnabled Then

			If Not _purchase.SupplierId.HasValue Then
				' -1 is passed when the purchase has no supplier.
				DocumentForm.SupplierId = -1
			Else
				DocumentForm.SupplierId = _purchase.SupplierId
			End If

			DocumentForm.PurchaseComments = _purchase.Comments
			DocumentForm.PurchaseNo = PurchaseNo
		End If
	End Sub

	Private Sub PopulateTax()
		' Tax choices store TaxId as the value and show Code as the text.
		VAT.DataSource = _taxRates
		VAT.ValueMember = "TaxId"
		VAT.DisplayMember = "Code"
	End Sub


	Private Sub InitaliseAccounts()
		' Payment controls are only ever hidden here; nothing in this method makes them visible
		' again.
		If Not _accountsEnabled Then
			tsbPayMonies.Visible = False
			tssepPaymonies.Visible = False
		End If

	End Sub


	Private Sub InitaliseInternalNotes()
		RefreshInternalNotes()

		' The add-note panel shows only when there are no internal notes; otherwise the tab gets
		' image 0 and the panel is hidden.
		If String.IsNullOrEmpty(txtInternalNotes.Text) Then
			Me.pnAddInternalNote.Visible = True
		Else
			tpInternalNotes.ImageIndex = 0
			pnAddInternalNote.Visible = False
		End If
	End Sub

	Private Sub InitalisePaidControl()
		' The paid date can be edited only while Paid is ticked, and the starting paid state is
		' kept for later comparison.
		dtDatePaid.Enabled = cbPaid.Checked
		_originalPaidStatus = cbPaid.Checked
	End Sub


	#Region "Task Scheduler Integration"

	Private Sub UpdateCommentsCharsLeft()
		' The subtraction happens before the string join, so 12 typed characters gives "Max 50
		' chars - 38 left".
		lblCommentsCharsLeft.Text = "Max 50 chars - " & 50 - txtComments.TextLength & " left"
	End Sub

	Private Sub InitTaskScheduler()

		Try
			pnTaskScheduler.Controls.Clear()

			'If the tasks form is defined, close and dispose of it (Needed to refresh object)
			If Not _tasksForm Is Nothing Then
				_tasksForm.Close()
				_tasksForm.Dispose()
				_tasksForm = Nothing
			End If

			_tasksForm = New frmTasks
			_tasksForm.TopLevel = False

			_tasksForm.TaskSchedulerMode = frmTasks.TaskSchedulerModes.tsmPurchases

			' A new, unsaved purchase has PurchaseNo 0, so the task form gets no PurchaseId.
			If Me.PurchaseNo > 0 Then
				_tasksForm.PurchaseId = Me.PurchaseNo
			End If

			pnTaskScheduler.Controls.Add(_tasksForm)
			_tasksForm.Dock = DockStyle.Fill
			_tasksForm.Show()

			' Users without the task scheduler permission can still see the tasks, but the form is
			' disabled.
			If Not IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER") Then _
					_tasksForm.Enabled = False
		Catch ex As Exception
			Trace.TraceError("InitTaskScheduler() EXCEPTION: " & IXTETOR.Exceptions.ToString(ex))
			MessageBox.Show("InitTaskScheduler() EXCEPTION: " & IXTETOR.Exceptions.ToString(ex))
		End Try
	End Sub

	#End Region

	Private Sub InitaliseTaxControl()
		' A stored tax is shown in green with two decimals (17.5 becomes "17.50"); when no tax is
		' stored, the box is left as it is.
		If _purchase.Tax.HasValue Then
			txtVAT.ForeColor = Color.Green
			txtVAT.Text = Format(CDbl(_purchase.Tax), "0.00")
		End If
	End Sub

	Private Sub PurchasePropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
		' Property changes raised while binding, before _initialised is set, do not mark the
		' purchase as changed.
		If _initialised Then _purchaseHasChanged = True
	End Sub


	Private Sub PopulateSupplier()

		' The supplier lookup and the label updates run only when a supplier id is present.
		If _purchase.SupplierId.HasValue Then
            _supplier = IXTETOR.Suppliers.Supplier(If(_purchase.SupplierId, -1))

            ' An empty contact email shows a placeholder in the link instead of a blank link.
            If _supplier.ContactEmail = String.Empty Then
				lnkSupplierEmail.Text = "No email address"
			Else
				lnkSupplierEmail.Text = _supplier.ContactEmail
			End If

			lblSupplier.Text = _supplier.Name
		End If
	End Sub

	Private Sub BindToPurchase()

        ' Existing bindings are cleared first, because WinForms throws if the same control
        ' property is bound twice; this makes it safe to call again after _purchase is replaced.
        ' lvAssignUsers is cleared here but not bound again.
        txtComments.DataBindings.Clear()
        lblSupplier.DataBindings.Clear()
        txtNotesToSupplier.DataBindings.Clear()
        lvAssignUsers.DataBindings.Clear()
        dtDateReceived.DataBindings.Clear()
        dtDateExpected.DataBindings.Clear()
        dtDateRequired.DataBindings.Clear()
        dtDateOrdered.DataBindings.Clear()
        dtDateCreated.DataBindings.Clear()
        txtSerialNumbers.DataBindings.Clear()
        dtDatePaid.DataBindings.Clear()
        cbxPaymentTerms.DataBindings.Clear()
        txtSupplierInvoiceNo.DataBindings.Clear()
        cbxPurchaseTypes.DataBindings.Clear()
        dtSupplierInvoiceDate.DataBindings.Clear()
        dtDatePaymentDue.DataBindings.Clear()
        cbPaid.DataBindings.Clear()
        txtSupplierRef.DataBindings.Clear()
        cbxStatus.DataBindings.Clear()

        txtComments.DataBindings.Add(New Binding("Text", _purchase, "Comments", True))
        ' The supplier id is kept in the label's Tag, while PopulateSupplier sets the label's
        ' visible name.
        lblSupplier.DataBindings.Add(New Binding("Tag", _purchase, "SupplierId", True))
        txtNotesToSupplier.DataBindings.Add(New Binding("Text", _purchase, "NotesToSupplier", True))
        dtDateReceived.DataBindings.Add(New Binding("Value", _purchase, "DateReceived", True))
        dtDateExpected.DataBindings.Add(New Binding("Value", _purchase, "DateExpected", True))
        dtDateRequired.DataBindings.Add(New Binding("Value", _purchase, "DateRequired", True))
        dtDateOrdered.DataBindings.Add(New Binding("Value", _purchase, "DateOrdered", True))
        dtDateCreated.DataBindings.Add(New Binding("Value", _purchase, "DateCreated", True))
        txtSerialNumbers.DataBindings.Add(New Binding("Text", _purchase, "SerialNumbers", True))
        dtDatePaid.DataBindings.Add(New Binding("Value", _purchase, "DatePaid", True))
        cbxPaymentTerms.DataBindings.Add(New Binding("SelectedValue", _purchase, "PaymentTermsId", True))
        txtSupplierInvoiceNo.DataBindings.Add(New Binding("Text", _purchase, "SupplierInvoiceNo", True))
        cbxPurchaseTypes.DataBindings.Add(New Binding("SelectedValue", _purchase, "PurchaseTypeId", True))
        dtSupplierInvoiceDate.DataBindings.Add(New Binding("Value", _purchase, "DateInvoiced", True))
        dtDatePaymentDue.DataBindings.Add(New Binding("Value", _purchase, "DatePaymentDue", True))
        cbPaid.DataBindings.Add(New Binding("Checked", _purchase, "Paid", True))
        txtSupplierRef.DataBindings.Add(New Binding("Text", _purchase, "SupplierRef", True))
        cbxStatus.DataBindings.Add(New Binding("SelectedValue", _purchase, "PurchaseStatusId", True))

        ' Reset here because binding can raise property changes, so the newly bound purchase
        ' starts out unchanged.
        _purchaseHasChanged = False
	End Sub

    Private Sub InitEditPurchase()
        Try
            Me.Text = "Edit Purchase No. " & PurchaseNo

            ' Binding comes first, so the control-based snapshots below (status, VAT text, paid,
            ' invoice date) read the purchase's values rather than the designer defaults.
            BindToPurchase()

            _originalPurchaseStatus = cbxStatus.SelectedValue
            _originalComments = _purchase.Comments
            _originalSupplierId = _purchase.SupplierId
            _originalTxtVatText = txtVAT.Text
            _originalPaidStatus = cbPaid.Checked
            _originalInvoiceDate = dtSupplierInvoiceDate.Value

            PopulateSupplier()

            InitaliseTaxControl()
            InitaliseInternalNotes()

            ' The document browser gets its supplier and purchase only when document management is
            ' on and a supplier was loaded.
            If _documentManagementEnabled AndAlso Not _supplier Is Nothing Then
                DocumentForm.SupplierId = _supplier.SupplierId
                DocumentForm.PurchaseComments = _purchase.Comments
                DocumentForm.PurchaseNo = _purchase.PurchaseId
            End If

            UpdateTotals()

            PaymentPlanIdCommitted = True

            ' A purchase with a payment plan enables the plan button and locks the invoiced and
            ' paid controls.
            If _purchase.PaymentPlanId IsNot Nothing Then
                Me.PaymentPlansButton.Enabled = True
                DisableInvoicedAndPaidControls()
            End If

            ' A purchase already linked to a VAT return cannot have its invoice date changed.
            If _purchase.VatReturnId IsNot Nothing Then
                Me.dtSupplierInvoiceDate.Enabled = False
            End If

        Catch ex As Exception
            ' Only the exception message is traced and shown, and the rest of the setup after the
            ' failing step is skipped.
            Trace.TraceError("InitEditPurchase() EXCEPTION: " & ex.Message)
            MessageBox.Show("InitEditPurchase() EXCEPTION: " & ex.Message)
        End Try
    End Sub

	Private Sub InitNewPurchase()
        Try
            Me.Text = "New Purchase"

			' A new purchase starts unpaid and in the configured in-progress status, created by
			' the current user at the current time.
			_purchase = New Purchase With {.DateCreated = Now, .UserId = gCurrentUser.PelviriaUserId, .Paid = False, .PurchaseStatusId = IXTETOR.Config.SysDbPurchaseStatusInProgress}

            'Set the default Purchase Type
            Dim dfltPurchaseTypeId As Integer = IXTETOR.Config.PurchasesDefaultPurchaseTypeID
            ' The configured default type is applied only if it is in the loaded list; otherwise
            ' PurchaseTypeId keeps its default value.
            For Each pt As PurchaseType In Me._purchaseTypes
                If pt.PurchaseTypeId = dfltPurchaseTypeId Then _purchase.PurchaseTypeId = dfltPurchaseTypeId
            Next

            ' A positive RaiseNewPurchaseSupplierId fills in the supplier before binding, so the
            ' controls show it straight away.
            If RaiseNewPurchaseSupplierId > 0 Then RefreshSupplier(RaiseNewPurchaseSupplierId)

            Me.pnAddInternalNote.Visible = True

            BindToPurchase()

            ' Read after binding, so it reflects the new purchase's starting status.
            _originalPurchaseStatus = Me.cbxStatus.SelectedValue

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return
        End Try
    End Sub
#End Region

End Class
