Partial Class frmPurchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every field is set to its starting value before InitializeComponent creates the controls.
    ''' The status flags below begin False, so handlers that check _Initialised do nothing until
    ''' loading has finished.
    ''' </summary>
    Public Sub New()
        CurrencyString = String.Empty
        DocumentForm = Nothing
        DocumentManagementEnabled = False
        Supplier = Nothing
        PaymentTerms = Nothing
        ReportMenuPrint = New IXTETOR.Paperwork.Menus.ReportsPrintMenu()
        TasksForm = Nothing
        TaskSchedulerEnabled = False
        PurchaseStatuses = Nothing
        PurchaseTypes = Nothing
        ' This list starts empty rather than Nothing, so cbPaid_Click can read its Count before
        ' any payment history has been loaded.
        PaymentsReceived = New List(Of IXTETOR.Payments.PaymentsReceivedListView)()
        TaxRates = Nothing
        Purchase = Nothing
        PurchaseHasChanged = False
        PurchaseContext = Nothing
        dtPurchaseDetails = Nothing
        OriginalPurchaseDetails = New IXTETOR.Purchases.PurchaseDetailsDataTable()
        ' A key press in txtVAT sets this to True, which records that the user has changed the VAT
        ' figure.
        _UserChangedVAT = False
        ' While this is False, CellValidating, RowValidating and cbPaid_Click exit straight away.
        ' cbPaid_Click also clears it briefly while it updates the paid fields.
        _Initialised = False
        _FormShown = False
        _OriginalTxtVatText = String.Empty
        CharsLeftWarningCounter = 6
        _OriginalPurchaseStatus = 0
        _OriginalPaidStatus = False
        _SelectAllChecked = False
        _AssignedUsersChanged = False
        _OriginalPurchaseAssignments = New ArrayList()
        _OriginalComments = String.Empty
        _OriginalSupplierId = -999
        _OriginalPurchaseType = -1
        _QuestionCloseAction = True
        _AskSaveChangesQuestion = True
        AccountsEnabled = False
        CachePurchaseDetailsAsyncTask = Nothing
        ScheduleTabInitialised = False
        JobAssignmentsTabInitialised = False
        PaymentTabInitialised = False
        DMSTabInitialised = False
        InternalNotesInitialised = False
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only when disposing is True, meaning the call came from Dispose
        ' rather than from finalization. The base class is disposed in both cases.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' IsPurchaseStatusActive, IsPurchaseStatusInactive and IsPurchaseStatusReceived compare this
    ''' box's SelectedValue with the configured purchase status values. The result decides whether
    ''' item rows may be deleted.
    ''' </summary>
    Friend WithEvents cbxStatus As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Any key press here, even an arrow key, marks the VAT as changed by the user.
    ''' </summary>
    Friend WithEvents txtVAT As System.Windows.Forms.TextBox
    Friend WithEvents cbxPaymentTerms As System.Windows.Forms.ComboBox
    Friend WithEvents dtSupplierInvoiceDate As AquilaCSharpControls.NullableDateTimePicker
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents tpNotesToSupplier As System.Windows.Forms.TabPage
    Friend WithEvents txtNotesToSupplier As System.Windows.Forms.TextBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents tpAssignUsers As System.Windows.Forms.TabPage
    Friend WithEvents cbSelectAllAssignedUsers As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lvAssignUsers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' cbPaid_Click enables this picker and its label only while the purchase is ticked as paid.
    ''' </summary>
    Friend WithEvents dtDatePaid As AquilaCSharpControls.NullableDateTimePicker
    Friend WithEvents tpDocuments As TabPage
    Friend WithEvents pnTaskScheduler As Panel
    Public Property reason As Globals.FormCreateReasons
    ''' <summary>
    ''' A value of 0 means the purchase has not been saved yet. In that case cbPaid_Click refuses to
    ''' change the paid state and reverts the tick.
    ''' </summary>
    Public Property PurchaseNo As Integer = 0
    Friend WithEvents PurchaseDetailsIdD As DataGridViewTextBoxColumn
    Friend WithEvents PurchaseId As DataGridViewTextBoxColumn
    Friend WithEvents Description As DataGridViewTextBoxColumn
    Friend WithEvents OurSku As DataGridViewTextBoxColumn
    ''' <summary>
    ''' An entry in this column is accepted only if Orders.Order finds a matching order number.
    ''' </summary>
    Friend WithEvents OurOrderNo As DataGridViewTextBoxColumn
    Friend WithEvents SupplierSku As DataGridViewTextBoxColumn
    Friend WithEvents Qty As DataGridViewTextBoxColumn
    Friend WithEvents PriceEach As DataGridViewTextBoxColumn
    Friend WithEvents TotalPrice As DataGridViewTextBoxColumn
    Friend WithEvents VAT As DataGridViewComboBoxColumn
    Friend WithEvents VatRate As DataGridViewTextBoxColumn
    ''' <summary>
    ''' When a product is picked by SKU or supplier SKU, CellValidating fills this column with the
    ''' product's TaxId.
    ''' </summary>
    Friend WithEvents VatId As DataGridViewTextBoxColumn
    ''' <summary>
    ''' GetItemReceivedChanges compares this flag's original value with its current one. Only a
    ''' change between the two produces a stock movement.
    ''' </summary>
    Friend WithEvents Received As DataGridViewCheckBoxColumn
    Friend WithEvents dgvPayments As DataGridView
    Friend WithEvents MoneyTotal As DataGridViewTextBoxColumn
    Friend WithEvents lblPaymentHistory As Label
    Friend WithEvents PaymentId As DataGridViewTextBoxColumn
    Friend WithEvents PaymentDate As DataGridViewTextBoxColumn
    Friend WithEvents MoneyTotalPurchase As DataGridViewTextBoxColumn
    Friend WithEvents PaymentMethod As DataGridViewTextBoxColumn
    Friend WithEvents AccountDescription As DataGridViewTextBoxColumn
    Friend WithEvents TransactionRef As DataGridViewTextBoxColumn
    Friend WithEvents Comments As DataGridViewTextBoxColumn
    Friend WithEvents MoneyIn As DataGridViewTextBoxColumn
    Friend WithEvents MoneyOut As DataGridViewTextBoxColumn
    Friend WithEvents PaymentAccountId As DataGridViewTextBoxColumn
    Friend WithEvents PaymentMethodId As DataGridViewTextBoxColumn
    Friend WithEvents tsbProductSearch As ToolStripButton
    Friend WithEvents pnAddInternalNote As Panel
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Label19 As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label20 As Label
    Friend WithEvents PelviriaHelpButton1 As AquilaControls.PelviriaHelpButton
    Friend WithEvents Label21 As Label
    Public Property RaiseNewPurchaseSupplierId As Integer = 0
    Public Property VatAmount As Decimal = 0D
End Class
