' Sets up and runs the purchase editing form: it fills the lookup combo boxes, binds the edit
' controls to the shared Purchase object and loads the detail lines into DataGrid1. It also hosts
' the document browser and the task scheduler as child forms inside tabs, and enables the payment
' and task features only for users with the matching permission. Changes to Purchase mark
' PurchaseHasChanged only while _Initialised is True, and BindToPurchase resets that flag, so the
' purchase starts out unchanged once setup ends. Function keys open the stock picker, the
' suppliers window and payment taking.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window

Imports Pelviria.DataTablePaymentsExtensions
Imports IXTETOR.DatasetPurchase
Imports IXTETOR.db
Imports IXTETOR.Helpers
Imports IXTETOR.DocumentManagement
Imports IXTETOR.Purchases


Partial Public Class frmPurchase
    Inherits Form


#Region "Scoped Variables"




#End Region

#Region "Controls"

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Tab image 1 marks that documents exist. It is set only when the browser reports files after
    ''' an add.
    ''' </summary>
    Private Sub OnDocumentAdded() Handles DocumentForm.OnDocumentAdded

        If DocumentForm.HasFiles Then

            tpDocuments.ImageIndex = 1

        End If

    End Sub

    ''' <summary>
    ''' The marker is cleared only when the last file is gone. An ImageIndex of -1 shows no image.
    ''' </summary>
    Private Sub OnDocumentDeleted() Handles DocumentForm.OnDocumentDeleted

        If Not DocumentForm.HasFiles Then

            tpDocuments.ImageIndex = -1

        End If

    End Sub

    ''' <summary>
    ''' F3 opens the stock picker, F5 opens the suppliers window and F12 takes monies. Setting
    ''' e.Handled on each stops the key from being processed further.
    ''' </summary>
    Private Sub frmPurchase_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.F3 Then

            ' Order Stock Selector

            Dim SKUForm As New frmOrderStockPicker


            SKUForm.TradeMode = False

            ' Only an OK result adds the chosen SKU. A cancel leaves the order lines untouched.
            If SKUForm.ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' add to order
                AddItemBySKU(SKUForm.SKU)

            End If

            ' WinForms does not dispose a form closed after ShowDialog, so it is released here.
            SKUForm.Dispose()

            e.Handled = True


        ElseIf e.KeyCode = Keys.F5 Then

            ' A single suppliers window is reused. It is rebuilt only if it was never created or
            ' has been closed, since closing a non-modal form disposes it. It is shown as an MDI
            ' child beside this form.
            If SuppliersForm Is Nothing OrElse SuppliersForm.IsDisposed Then
                SuppliersForm = New frmSuppliers()
                SuppliersForm.MdiParent = Me.ParentForm
            End If

            SuppliersForm.Show()
            SuppliersForm.BringToFront()

            e.Handled = True

        ElseIf e.KeyCode = Keys.F12 Then


            ' The take-monies handler is called with Nothing as its EventArgs. Any exception is
            ' shown in a message box so it does not escape the key handler.
            Try

                tsbTakeMonies_Click(Me, Nothing)

            Catch ex As Exception

                MessageBox.Show(ex.Message)

            End Try

            e.Handled = True

        End If


    End Sub

#End Region

#Region "Subs"

    ''' <summary>
    ''' A blank PurchaseType is put at index 0 to give the combo an empty choice. Each call adds
    ''' another blank entry to PurchaseTypes.
    ''' </summary>
    Private Sub PopulatePurchaseTypes()

        Dim NullPurchType As New IXTETOR.db.PurchaseType

        PurchaseTypes.Insert(0, NullPurchType)

        cbxPurchaseTypes.DataSource = PurchaseTypes
        ' After the Insert, index 0 always exists (it is the blank entry), so PurchaseTypes(0)
        ' here only names the property for PropName.
        cbxPurchaseTypes.ValueMember = PropName(Function() PurchaseTypes(0).PurchaseTypeId)
        cbxPurchaseTypes.DisplayMember = PropName(Function() PurchaseTypes(0).Description)

    End Sub

    Private Sub PopulatePurchaseStatuses()

        cbxStatus.DataSource = PurchaseStatuses
        cbxStatus.ValueMember = PropName(Function() PurchaseStatuses(0).PurchaseStatusId)
        cbxStatus.DisplayMember = PropName(Function() PurchaseStatuses(0).Description)

    End Sub

    Private Sub PopulatePaymentTerms()

        cbxPaymentTerms.DataSource = PaymentTerms
        cbxPaymentTerms.ValueMember = PropName(Function() PaymentTerms(0).PaymentTermsId)
        cbxPaymentTerms.DisplayMember = PropName(Function() PaymentTerms(0).Description)

    End Sub

    ''' <summary>
    ''' Loads the purchase-type payments for _PurchaseNo and maps the designer columns 0 to 9 by
    ''' position to the view-model properties. The grid needs at least ten columns, and any failure,
    ''' including a missing column, is reported as an error message instead of being thrown.
    ''' </summary>
    Private Sub PopulatePaymentHistory()


        Try


            PaymentsReceived = IXTETOR.Payments.PaymentsReceivedList(_PurchaseNo, IXTETOR.Payments.PaymentType.Purchase, Nothing)

            ' This instance is only used as a source of property names for the column mappings.
            Dim listViewModel As New IXTETOR.Payments.PaymentsReceivedListView

            ' Clearing the bindings first means repeated calls do not stack up duplicate bindings.
            dgvPayments.DataBindings.Clear()

            dgvPayments.AutoGenerateColumns = False
            dgvPayments.DataSource = PaymentsReceived

            dgvPayments.Columns(0).DataPropertyName = PropName(Function() listViewModel.PaymentId)
            dgvPayments.Columns(1).DataPropertyName = PropName(Function() listViewModel.PaymentDate)
            dgvPayments.Columns(2).DataPropertyName = PropName(Function() listViewModel.MoneyTotalPurchase)
            dgvPayments.Columns(3).DataPropertyName = PropName(Function() listViewModel.PaymentMethod)
            dgvPayments.Columns(4).DataPropertyName = PropName(Function() listViewModel.AccountDescription)
            dgvPayments.Columns(5).DataPropertyName = PropName(Function() listViewModel.TransactionRef)
            dgvPayments.Columns(6).DataPropertyName = PropName(Function() listViewModel.Comments)
            dgvPayments.Columns(7).DataPropertyName = PropName(Function() listViewModel.PaymentAccountId)
            dgvPayments.Columns(8).DataPropertyName = PropName(Function() listViewModel.PaymentMethodId)
            dgvPayments.Columns(9).DataPropertyName = PropName(Function() listViewModel.PaymentMethodType)

        Catch ex As Exception

            MessageBox.Show("Could not load payment history - " & ex.Message, "Payment History", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try


    End Sub

    ''' <summary>
    ''' When document management is off, the tab is disabled and a hint label is added. Otherwise
    ''' the tab is emptied and the browser form is hosted in it, filling the tab, and is then given
    ''' the purchase context.
    ''' </summary>
    Private Sub InitialiseDMS()

        DocumentManagementEnabled = IXTETOR.Config.DocumentManagementEnabled

        If Not DocumentManagementEnabled Then

            tpDocuments.Enabled = False

            Dim lblInfo As New Label With {
              .Name = "lblEnableDMS",
              .Dock = DockStyle.Fill,
              .TextAlign = ContentAlignment.MiddleCenter,
              .Text = "Enable the Document Management System to start storing documents against orders, purchases, customer and suppliers." &
                      vbCrLf & vbCrLf & "Tools > Options > General > Document Management"
            }

            tpDocuments.Controls.Add(lblInfo)

        Else

            tpDocuments.Enabled = True

            ' frmDocumentBrowser
            tpDocuments.Controls.Clear()

            DocumentForm = New frmDocumentBrowser

            ' A Form can only be added to another control's Controls collection when TopLevel is
            ' False.
            DocumentForm.TopLevel = False
            DocumentForm.DocumentBrowserMode = frmDocumentBrowser.DocumentBrowserModes.dbmPurchases

            tpDocuments.Controls.Add(DocumentForm)

            DocumentForm.Dock = DockStyle.Fill
            DocumentForm.Show()

            PopulateDMS()

        End If

    End Sub

    ''' <summary>
    ''' DocumentForm exists only when document management is enabled, so the guard also prevents a
    ''' null reference. A missing supplier is passed on as -1.
    ''' </summary>
    Private Sub PopulateDMS()

        If DocumentManagementEnabled Then

            If Purchase.SupplierId Is Nothing Then
                DocumentForm.SupplierId = -1
            Else
                DocumentForm.SupplierId = Purchase.SupplierId
            End If
            DocumentForm.PurchaseComments = Purchase.Comments
            DocumentForm.PurchaseNo = _PurchaseNo


        End If

    End Sub

    ''' <summary>
    ''' The VAT column stores TaxId and shows the rate Code.
    ''' </summary>
    Private Sub PopulateTax()

        VAT.DataSource = TaxRates
        VAT.ValueMember = PropName(Function() TaxRates(0).TaxId)
        VAT.DisplayMember = PropName(Function() TaxRates(0).Code)


    End Sub

    ''' <summary>
    ''' Without accounts, the pay-monies button and its separator are hidden. Nothing in this file
    ''' shows them again.
    ''' </summary>
    Private Sub InitaliseAccounts()

        If Not AccountsEnabled Then

            tsbPayMonies.Visible = False
            tssepPaymonies.Visible = False

        End If

    End Sub

    Private Sub InitaliseScreenScaling()

        ' Converting to Integer uses banker's rounding, so a scaling of 1.5 gives 37.5, which
        ' becomes 38. Multiplying the row height compounds if this runs more than once.
        DataGrid1.RowHeadersWidth = 25 * gScreenScaling
        DataGrid1.RowTemplate.Height *= gScreenScaling


    End Sub

    ''' <summary>
    ''' Empty notes show the add-note panel. Existing notes hide it and flag the tab with image 0.
    ''' </summary>
    Private Sub InitaliseInternalNotes()

        RefreshInternalNotes()

        If String.IsNullOrEmpty(txtInternalNotes.Text) Then

            pnAddInternalNote.Visible = True

        Else

            tpInternalNotes.ImageIndex = 0  ' green flag
            pnAddInternalNote.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' _Initialised is held False during setup so that property changes fired while loading do not
    ''' mark the purchase as changed. It is set back to True at the end on both branches.
    ''' </summary>
    Private Sub InitalisePaymentHistory()

        _Initialised = False

        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_ACCOUNTS") Then

            tpPayment.Enabled = True
            tpPayment.ToolTipText = String.Empty

            ' Widths are multiplied in place, so each further call scales them again.
            For Each col As DataGridViewColumn In dgvPayments.Columns
                col.Width *= gScreenScaling
            Next

            PopulatePaymentHistory()


        Else

            ' Without the permission, the tab is disabled and the payment history is never loaded.
            tpPayment.Enabled = False

        End If

        _Initialised = True

    End Sub

    ''' <summary>
    ''' The date-paid controls follow the Paid checkbox, and the starting paid state is kept for
    ''' later comparison.
    ''' </summary>
    Private Sub InitalisePaidControl()

        dtDatePaid.Enabled = cbPaid.Checked
        lblDatePaid.Enabled = cbPaid.Checked
        _OriginalPaidStatus = cbPaid.Checked

    End Sub

    Private Sub UpdateCommentsCharsLeft()

        ' VB evaluates the subtraction before the concatenation, so 12 typed characters give "Max
        ' 50 chars - 38 left". Text longer than 50 gives a negative count.
        lblCommentsCharsLeft.Text = "Max 50 chars - " & 50 - txtComments.TextLength & " left"

    End Sub

    ''' <summary>
    ''' The task scheduler is hosted the same way as the document browser. PurchaseId is only set
    ''' for a positive _PurchaseNo. Users without the permission see the form, but it is disabled.
    ''' </summary>
    Private Sub InitTaskScheduler()

        pnTaskScheduler.Controls.Clear()

        TasksForm = New frmTasks

        TasksForm.TopLevel = False
        TasksForm.TaskSchedulerMode = frmTasks.TaskSchedulerModes.tsmPurchases
        If _PurchaseNo > 0 Then TasksForm.PurchaseId = _PurchaseNo

        pnTaskScheduler.Controls.Add(TasksForm)

        TasksForm.Dock = DockStyle.Fill
        TasksForm.Show()

        If Not IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER") Then
            TasksForm.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' A stored tax value such as 17.5 is shown in green as "17.50". When Tax is Nothing, the text
    ''' box is left as it is.
    ''' </summary>
    Private Sub InitaliseTaxControl()

        Dim tax = Purchase.Tax
        If tax IsNot Nothing Then
            txtVAT.ForeColor = Color.Green
            txtVAT.Text = Format(If(Purchase.Tax, 0.0), "0.00")
        End If

    End Sub

    Private Sub UpdateLastModified()

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Changes raised before initialisation finishes are ignored.
    ''' </summary>
    Private Sub PurchasePropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        If _Initialised = True Then
            PurchaseHasChanged = True
        End If
    End Sub

    ''' <summary>
    ''' With no SupplierId, the supplier label and email link keep whatever text they already have.
    ''' </summary>
    Private Sub PopulateSupplier()


        If Purchase.SupplierId IsNot Nothing Then

            Supplier = IXTETOR.Suppliers.Supplier(If(Purchase.SupplierId, -1), Nothing)

            If Supplier.ContactEmail = String.Empty Then
                lnkSupplierEmail.Text = "No email address"
            Else
                lnkSupplierEmail.Text = Supplier.ContactEmail
            End If
            lblSupplier.Text = Supplier.Name

        End If

    End Sub

    ''' <summary>
    ''' Every control is unbound before it is rebound, so the method can run again for a reloaded
    ''' purchase. The combo boxes bind SelectedValue to id properties, so their DataSource and
    ''' ValueMember must already be set up.
    ''' </summary>
    Private Sub BindToPurchase()

        ' clear bindings to avoid double databind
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


        txtComments.DataBindings.Add(New Binding("Text", Purchase, PropName(Function() Purchase.Comments), True))
        ' SupplierId is carried in the label's Tag rather than its Text. The Text is set from the
        ' supplier name in PopulateSupplier.
        lblSupplier.DataBindings.Add(New Binding("Tag", Purchase, PropName(Function() Purchase.SupplierId), True))  ' tag

        txtNotesToSupplier.DataBindings.Add(New Binding("Text", Purchase, PropName(Function() Purchase.NotesToSupplier), True))
        dtDateReceived.DataBindings.Add(New Binding("Value", Purchase, PropName(Function() Purchase.DateReceived), True))
        dtDateExpected.DataBindings.Add(New Binding("Value", Purchase, PropName(Function() Purchase.DateExpected), True))
        dtDateRequired.DataBindings.Add(New Binding("Value", Purchase, PropName(Function() Purchase.DateRequired), True))
        dtDateOrdered.DataBindings.Add(New Binding("Value", Purchase, PropName(Function() Purchase.DateOrdered), True))
        dtDateCreated.DataBindings.Add(New Binding("Value", Purchase, PropName(Function() Purchase.DateCreated), True))
        txtSerialNumbers.DataBindings.Add(New Binding("Text", Purchase, PropName(Function() Purchase.SerialNumbers), True))
        dtDatePaid.DataBindings.Add(New Binding("Value", Purchase, PropName(Function() Purchase.DatePaid), True))

        cbxPaymentTerms.DataBindings.Add(New Binding("SelectedValue", Purchase, PropName(Function() Purchase.PaymentTermsId), True))
        txtSupplierInvoiceNo.DataBindings.Add(New Binding("Text", Purchase, PropName(Function() Purchase.SupplierInvoiceNo), True))

        cbxPurchaseTypes.DataBindings.Add(New Binding("SelectedValue", Purchase, PropName(Function() Purchase.PurchaseTypeId), True))
        dtSupplierInvoiceDate.DataBindings.Add(New Binding("Value", Purchase, PropName(Function() Purchase.DateInvoiced), True))
        dtDatePaymentDue.DataBindings.Add(New Binding("Value", Purchase, PropName(Function() Purchase.DatePaymentDue), True))

        cbPaid.DataBindings.Add(New Binding("Checked", Purchase, PropName(Function() Purchase.Paid), True))

        txtSupplierRef.DataBindings.Add(New Binding("Text", Purchase, PropName(Function() Purchase.SupplierRef), True))

        cbxStatus.DataBindings.Add(New Binding("SelectedValue", Purchase, PropName(Function() Purchase.PurchaseStatusId), True))


        ' The purchase is treated as unchanged right after binding, whatever the binding itself
        ' triggered.
        PurchaseHasChanged = False

    End Sub

    Private Sub BindToPurchaseDetails()


        ' A new purchase starts from an empty table with its changes accepted, so every row added
        ' later has the Added state.
        If _Reason = FormCreateReasons.fcrNew Then
            ' creating a purchase

            dtPurchaseDetails = New IXTETOR.Purchases.PurchaseDetailsDataTable()
            dtPurchaseDetails.AcceptChanges()

        End If

        ' When editing, the loaded rows become the baseline, and a copy is kept in
        ' OriginalPurchaseDetails for comparison. For any other reason, the table is used exactly
        ' as it is.
        If _Reason = FormCreateReasons.fcrEdit Then
            ' editing a purchase

            dtPurchaseDetails.AcceptChanges()
            OriginalPurchaseDetails = dtPurchaseDetails.Copy()

        End If

        ' The columns are set up before the DataSource is assigned, so the grid binds to the
        ' prepared columns.
        InitaliseDataGridColumns()

        DataGrid1.DataSource = dtPurchaseDetails


    End Sub

#End Region

End Class
