Imports System.Data.Entity
Imports System.Threading.Tasks
Imports IXTETOR.DAL.Interfaces
Imports Pelviria.Pro.WPF.Views.Purchases
Imports IXTETOR.db
Imports IXTETOR.Paperwork.Menus
Imports IXTETOR.Payments
Imports System.Data.Entity.Core.Objects
Imports Pelviria.MessageBus
Imports Pelviria.Pro.WPF.Views.Purchases.PurchaseEditor

Partial Public Class PurchaseForm
    Inherits Classes.DpiAwareForm
    Implements IMessageBusSubscriber

    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events through Handles clauses. Replacing a
    ''' control instance at run time moves those handlers to the new instance.
    ''' </summary>
    Private WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    ''' <summary>
    ''' DataGridTableStyle and DataGridTextBoxColumn belong to the older DataGrid control, not to
    ''' DataGridView. A table style applies to a grid only when its MappingName matches the name of
    ''' the table bound to that grid.
    ''' </summary>
    Private WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Private WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' A ToolStripButton raises its own Click event. Disabling it with Enabled set to False stops
    ''' Click but keeps it visible, while Visible set to False removes it from the strip layout.
    ''' </summary>
    Private WithEvents tsbViewSuppliers As System.Windows.Forms.ToolStripButton
    Private WithEvents tsbViewSupplier As System.Windows.Forms.ToolStripButton
    Private WithEvents tsbViewStock As System.Windows.Forms.ToolStripButton
    Private WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents tsbAddInternalNote As System.Windows.Forms.ToolStripButton
    Private WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents tsbPayMonies As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A separator is an item of its own. Hiding the button beside it does not hide the separator,
    ''' so its Visible has to be set as well, or a stray divider stays on the strip.
    ''' </summary>
    Private WithEvents tssepPaymonies As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Items added to the DropDownItems collection appear in the menu this button opens, and each
    ''' of those items raises its own Click event.
    ''' </summary>
    Private WithEvents tsddbPrint As System.Windows.Forms.ToolStripDropDownButton
    Private WithEvents lblCommentsCharsLeft As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread and only while Enabled is True. Interval
    ''' is in milliseconds and must be greater than zero.
    ''' </summary>
    Private WithEvents timCharsLeftWarning As System.Windows.Forms.Timer
    Private WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents tsbDeleteItem As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A tab page's ImageIndex or ImageKey picks an image from the ImageList assigned to the
    ''' TabControl's ImageList property. An index or key that matches no image shows none.
    ''' </summary>
    Private WithEvents imgTabs As System.Windows.Forms.ImageList
    ''' <summary>
    ''' SelectedIndex is -1 when the control has no pages. Selecting and SelectedIndexChanged fire
    ''' as the current tab changes, and setting Cancel in Selecting keeps the current tab.
    ''' </summary>
    Private WithEvents TabControl1 As System.Windows.Forms.TabControl
    Private WithEvents tpSchedule As System.Windows.Forms.TabPage
    Private WithEvents tpPayment As System.Windows.Forms.TabPage
    Private WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' CheckedChanged fires whenever Checked changes, including when code sets it, so a handler
    ''' cannot tell a user click from a change made in code without a separate flag.
    ''' </summary>
    Private WithEvents cbPaid As System.Windows.Forms.CheckBox
    Private WithEvents dtDateOrdered As AquilaCSharpControls.NullableDateTimePicker
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents dtDateExpected As AquilaCSharpControls.NullableDateTimePicker
    Private WithEvents dtDateRequired As AquilaCSharpControls.NullableDateTimePicker
    Private WithEvents Label10 As System.Windows.Forms.Label
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents dtDateReceived As AquilaCSharpControls.NullableDateTimePicker
    Private WithEvents Label12 As System.Windows.Forms.Label
    Private WithEvents dtDatePaymentDue As AquilaCSharpControls.NullableDateTimePicker
    Private WithEvents Label13 As System.Windows.Forms.Label
    Private WithEvents txtSupplierRef As System.Windows.Forms.TextBox
    Private WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents txtSupplierInvoiceNo As System.Windows.Forms.TextBox
    Private WithEvents Label15 As System.Windows.Forms.Label
    Private WithEvents tpSerialNumbers As System.Windows.Forms.TabPage
    ''' <summary>
    ''' MaxLength defaults to 32767 characters and limits only what the user types; text assigned
    ''' through the Text property in code is not cut to that length.
    ''' </summary>
    Private WithEvents txtSerialNumbers As System.Windows.Forms.TextBox
    Private WithEvents Panel3 As System.Windows.Forms.Panel
    Private WithEvents Label14 As System.Windows.Forms.Label
    ''' <summary>
    ''' While no entry is chosen, SelectedIndex is -1 and SelectedItem is Nothing. SelectedValue
    ''' reads the member named by ValueMember from the selected item.
    ''' </summary>
    Private WithEvents cbxPaymentTerms As System.Windows.Forms.ComboBox
    Private WithEvents dtSupplierInvoiceDate As AquilaCSharpControls.NullableDateTimePicker
    Private WithEvents lblInvoiceDate As System.Windows.Forms.Label
    Private WithEvents tpNotesToSupplier As System.Windows.Forms.TabPage
    Private WithEvents txtNotesToSupplier As System.Windows.Forms.TextBox
    Private WithEvents Panel4 As System.Windows.Forms.Panel
    Private WithEvents Label17 As System.Windows.Forms.Label
    Private WithEvents tpAssignUsers As System.Windows.Forms.TabPage
    Private WithEvents cbSelectAllAssignedUsers As System.Windows.Forms.CheckBox
    Private WithEvents Label18 As System.Windows.Forms.Label
    ''' <summary>
    ''' With CheckBoxes turned on, ItemChecked fires for every item whose check state changes,
    ''' including changes made in code, so checking many items at once raises one event for each.
    ''' </summary>
    Private WithEvents lvAssignUsers As System.Windows.Forms.ListView
    Private WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Private WithEvents dtDatePaid As AquilaCSharpControls.NullableDateTimePicker
    Private WithEvents tpDocuments As System.Windows.Forms.TabPage
    ''' <summary>
    ''' A DataGridViewTextBoxColumn reads cell values from the source member named by its
    ''' DataPropertyName. When that property is empty the cells are unbound and hold only values
    ''' that code puts into them.
    ''' </summary>
    Private WithEvents PurchaseDetailsIdD As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents PurchaseId As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents Description As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents OurSku As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents OurOrderNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents SupplierSku As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents Qty As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents PriceEach As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents TotalPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' A value in a DataGridViewComboBoxColumn cell has to match one of the column's items,
    ''' compared through ValueMember when it is set. A value with no match raises the grid's
    ''' DataError event when the cell is formatted.
    ''' </summary>
    Private WithEvents VAT As System.Windows.Forms.DataGridViewComboBoxColumn
    Private WithEvents VatRate As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents VatId As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' A check box cell's new value is committed only when the cell leaves edit mode. Until then
    ''' CellValueChanged does not fire, unless CommitEdit is called from
    ''' CurrentCellDirtyStateChanged.
    ''' </summary>
    Private WithEvents Received As System.Windows.Forms.DataGridViewCheckBoxColumn
    ''' <summary>
    ''' With AutoGenerateColumns left True, binding a DataSource adds a column for each source
    ''' member that no existing column already claims through DataPropertyName.
    ''' </summary>
    Private WithEvents dgvPayments As System.Windows.Forms.DataGridView
    Private WithEvents MoneyTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents lblPaymentHistory As System.Windows.Forms.Label
    Private WithEvents PaymentId As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents PaymentDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents MoneyTotalPurchase As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents PaymentMethod As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents AccountDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents TransactionRef As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents Comments As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents MoneyIn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents MoneyOut As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents PaymentAccountId As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents PaymentMethodId As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents tsbProductSearch As System.Windows.Forms.ToolStripButton
    Private WithEvents pnAddInternalNote As System.Windows.Forms.Panel
    Private WithEvents Panel5 As System.Windows.Forms.Panel
    Private WithEvents Label19 As System.Windows.Forms.Label
    Private WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Private WithEvents Label20 As System.Windows.Forms.Label
    Private WithEvents PelviriaHelpButton1 As AquilaControls.PelviriaHelpButton
    Private WithEvents Label21 As System.Windows.Forms.Label
    ''' <summary>
    ''' A button whose DialogResult is set closes a modal form with that result when clicked. The
    ''' form's AcceptButton and CancelButton properties map the Enter and Escape keys to buttons.
    ''' </summary>
    Private WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents btnOk As System.Windows.Forms.Button
    Private WithEvents pnFooter As System.Windows.Forms.Panel
    Private WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents lblSubTotalTag As System.Windows.Forms.Label
    Private WithEvents lblVATTag As System.Windows.Forms.Label
    Private WithEvents lblTotalTag As System.Windows.Forms.Label
    Private WithEvents lblSubTotal As System.Windows.Forms.Label
    Private WithEvents lblTotal As System.Windows.Forms.Label
    Private WithEvents pnItems As System.Windows.Forms.Panel
    Private WithEvents pnOrder As System.Windows.Forms.Panel
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents pnSupplier As System.Windows.Forms.Panel
    ''' <summary>
    ''' LinkClicked fires when the link area is clicked. The label opens nothing by itself, so any
    ''' action on the address has to come from a handler.
    ''' </summary>
    Private WithEvents lnkSupplierEmail As System.Windows.Forms.LinkLabel
    Private WithEvents lblSupplier As System.Windows.Forms.Label
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents btnApply As System.Windows.Forms.Button
    ''' <summary>
    ''' One ToolTip component serves many controls. SetToolTip attaches text to each control, and
    ''' passing Nothing or an empty string removes the tip.
    ''' </summary>
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents btnSupplier As System.Windows.Forms.Button
    Private WithEvents pnTaskScheduler As System.Windows.Forms.Panel
    Private WithEvents tsbSupplierPicker As System.Windows.Forms.ToolStripButton
    Private WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents tsbPaymentPlan As System.Windows.Forms.ToolStripButton
    Private WithEvents PaymentPlansButton As System.Windows.Forms.Button
    Private WithEvents ItemsToPurchaseTabPage As TabPage
    ''' <summary>
    ''' ElementHost shows a WPF element through its Child property. That element belongs to the
    ''' form's UI thread, so calls into it from any other thread have to go through its Dispatcher.
    ''' </summary>
    Private WithEvents PurchaseDetailsWpfElementHost As System.Windows.Forms.Integration.ElementHost
    Private WithEvents tsbReceivePurchase As ToolStripButton
    Private WithEvents ToolStripSeparator6 As ToolStripSeparator

#Region " Variables and Properties "

    ''' <summary>
    ''' Handlers bound to this field with a Handles clause fire only for the form the field
    ''' currently refers to. Assigning another form moves them to it, and setting the field to
    ''' Nothing detaches them.
    ''' </summary>
    Private WithEvents DocumentForm As frmDocumentBrowser
    Private _documentManagementEnabled As Boolean
    Private _emailDynamic As IEmailDynamic
    Private _supplier As Supplier

    ''' <summary>
    ''' Until a list is assigned to this field it is Nothing, and For Each or Count on it then
    ''' throws a NullReferenceException. The list fields below start out the same way.
    ''' </summary>
    Private _paymentTerms As List(Of PaymentTerm)

    ''' <summary>
    ''' ReadOnly, so it can be set only in a constructor or field initializer and stays fixed for
    ''' the life of the form.
    ''' </summary>
    Private ReadOnly _taskSchedulerEnabled As Boolean

#Region "Observable Member Variables"

    Private _purchaseStatuses As List(Of PurchaseStatus)
    Private _purchaseTypes As List(Of PurchaseType)
    Private _taxRates As List(Of TaxRate)
    Private _purchase As Purchase
    Private _purchaseHasChanged As Boolean
    Private _purchaseContext As PelviriaEntities
    Private _userChangedVat As Boolean
    Private _initialised As Boolean

    Private _formShown As Boolean


    ''' <summary>
    ''' Integer fields start at 0, so before this is assigned it cannot be told apart from a stored
    ''' status value of 0. The same holds for the Integer fields below.
    ''' </summary>
    Private _originalPurchaseStatus As Integer

    Private _originalPaidStatus As Boolean
    Private _assignedUsersChanged As Boolean

#End Region


    Private _purchaseStatusReceived As Integer

    Private _messageBus As MessageBus.MessageBus

    Private _purchaseDetailsProductsView As PurchaseDetailsProductsView
    Private _accountsEnabled As Boolean

    ''' <summary>
    ''' A Task that has already finished can be awaited again without its work running a second
    ''' time. Awaiting a faulted Task rethrows its exception on every await.
    ''' </summary>
    Private _cachePurchaseDetailsAsyncTask As Task
    ''' <summary>
    ''' An edit begun on a DataRowView with BeginEdit stays pending in the underlying DataRow until
    ''' EndEdit or CancelEdit is called, and the Row property returns that DataRow.
    ''' </summary>
    Private _rowToUpdate As DataRowView

    ''' <summary>
    ''' Boolean fields start as False, so each tab counts as not yet initialised until code sets its
    ''' flag.
    ''' </summary>
    Private _scheduleTabInitialised As Boolean
    Private _jobAssignmentsTabInitialised As Boolean
    Private _paymentTabInitialised As Boolean
    Private _dmsTabInitialised As Boolean
    Private _internalNotesInitialised As Boolean
    Private _defaultTaxId As Integer
    ''' <summary>
    ''' This rate is a Double while the totals are Decimal. In Visual Basic a Decimal multiplied by
    ''' a Double gives a Double, so an amount worked out from this rate has to be converted back to
    ''' Decimal before it goes into those totals.
    ''' </summary>
    Private _defaultTaxRate As Double

    ''' <summary>
    ''' Nothing is distinct from any date here. An = comparison against Nothing gives Nothing rather
    ''' than True or False, so a check for a changed date has to test HasValue as well.
    ''' </summary>
    Private _originalInvoiceDate As DateTime?
    Private _userSettings As User.IUserSettings

#End Region

End Class
