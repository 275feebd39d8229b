' Declares an order-editing window that is a DPI-aware form and also subscribes to the message
' bus, keeping its controls and working state as fields. The controls sit on tab pages for
' schedule, hours, assignments, billing and order details. A toolbar carries print and
' stock-control drop-downs, and an ElementHost places a WPF view inside the WinForms window.
' Because the controls are declared WithEvents, handler methods can attach to their events with
' Handles clauses. The class's methods share the window's data: pairs of DataTable fields, lookup
' lists for statuses, types, payment terms and tax rates, an entity context and cached customer
' details.
Partial Public Class OrderForm
    Inherits Pelviria.Classes.DpiAwareForm
    Implements Pelviria.MessageBus.IMessageBusSubscriber

    ''' <summary>
    ''' Components added to this container can be disposed together with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tpSchedule As System.Windows.Forms.TabPage
    ''' <summary>
    ''' A second set of date, time and duration controls with the same types appears further down as
    ''' dtDate2, dtTime2 and nudDuration2, so any change to one set may need matching changes to the
    ''' other.
    ''' </summary>
    Friend WithEvents nudDuration As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblHrs As System.Windows.Forms.Label
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents dtTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents cbScheduled As System.Windows.Forms.CheckBox
    Friend WithEvents tpHours As System.Windows.Forms.TabPage
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents DsOrderHours As dsOrderHours
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents lblTotalHours As System.Windows.Forms.Label
    Friend WithEvents tpAssignments As System.Windows.Forms.TabPage
    Friend WithEvents lvAssignUsers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents dtTime2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents nudDuration2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDate2 As System.Windows.Forms.Label
    Friend WithEvents lblTime2 As System.Windows.Forms.Label
    Friend WithEvents lblDuration2 As System.Windows.Forms.Label
    Friend WithEvents lblHrs2 As System.Windows.Forms.Label
    Friend WithEvents dtDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtDate2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbViewCustomers As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbViewCustomer As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbViewStock As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbEditLineItemComments As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbAddInternalNote As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbPriceCalculator As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbShowProfit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbTakeMonies As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsddbPrint As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents cbxOrderTypes As System.Windows.Forms.ComboBox
    Friend WithEvents DsOrderTypesLookup2 As dsOrderTypesLookup2
    Friend WithEvents OrderTypesBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents OrderTypesTableAdapter As Pelviria.dsOrderTypesLookup2TableAdapters.OrderTypesTableAdapter
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblCommentsCharsLeft As System.Windows.Forms.Label
    Friend WithEvents timCharsLeftWarning As System.Windows.Forms.Timer
    Friend WithEvents PrintO3WorkshopCopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintO3QuoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintO3SanitisedQuoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cbSelectAllAssignedUsers As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' This control comes from an outside control library rather than System.Windows.Forms, so its
    ''' properties and events differ from the standard DateTimePicker.
    ''' </summary>
    Friend WithEvents dtInvoiced As AquilaCSharpControls.NullableDateTimePicker
    Friend WithEvents tpBilling As System.Windows.Forms.TabPage
    Friend WithEvents tsbPaymentPlan As ToolStripButton
    Friend WithEvents PaymentPlansButton As Button
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents ViewCustomersToolStripButton As ToolStripButton
    Friend WithEvents tpOrderDetails As TabPage
    ''' <summary>
    ''' An ElementHost hosts WPF content, which lets the order-details view run inside this WinForms
    ''' tab page.
    ''' </summary>
    Friend WithEvents OrderDetailsWpfElementHost As System.Windows.Forms.Integration.ElementHost
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents ToolStripDropDownButton2 As ToolStripDropDownButton
    Friend WithEvents AutoStockControlToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EnableAutoPurchaseMenuItem As ToolStripMenuItem
    Friend WithEvents hardHatImageList As ImageList

    ''' <summary>
    ''' As a Const this value cannot change at run time. It has the same value, 22, as
    ''' DROP_DOWN_ITEM_HEIGHT, but the two are separate, so changing one leaves the other as it is.
    ''' </summary>
    Private Const HoursDataGridRowHeight As Integer = 22

#Region "Member Variables"

    Private _messageBus As Pelviria.MessageBus.MessageBus

    Private _emailDynamic As IXTETOR.DAL.Interfaces.IEmailDynamic

    ''' <summary>
    ''' Typed as an interface, so any object that implements IOrder can be held here.
    ''' </summary>
    Private _order As Pelviria.Pro.WPF.ViewModels.Orders.Order.IOrder

    Private _orderDetailsProductsView As Pelviria.Pro.WPF.Views.Orders.OrderEditor.OrderDetailsProductsView
    Private _productsStockLevelsViewModel As Pelviria.Pro.WPF.ViewModels.Orders.OrderDetailsProductsStockLevelsViewModel

    Private _jobHoursUsersList As List(Of IXTETOR.db.User)

    Private _jobHours As List(Of IXTETOR.db.JobHours)

    ''' <summary>
    ''' Paired with _originalJobHours, just as _dtOrderDetails is paired with _originalOrderDetails,
    ''' which gives two separate DataTable references for each set of rows.
    ''' </summary>
    Private _dtJobHours As DataTable

    Private _originalJobHours As DataTable

    ''' <summary>
    ''' The entity context is a single instance held at class level, so every method that reads or
    ''' saves through it shares the same change tracking.
    ''' </summary>
    Private _orderContext As IXTETOR.db.PelviriaEntities

    Private _dtOrderDetails As DataTable
    Private _originalOrderDetails As DataTable
    ' The loyalty discount chosen with the Discount button, put on the order's lines when the order is saved.
    Private _loyaltyDiscountToApply As Decimal?

    Private _tasksForm As frmTasks

    Private _orderStatuses As List(Of IXTETOR.Orders.Statuses.StatusData)
    Private _orderTypes As List(Of IXTETOR.db.OrderType)
    Private _paymentTerms As List(Of IXTETOR.db.PaymentTerm)
    Private _text As String

    Private _columns As List(Of IXTETOR.Config.ListViews.ListViewColumnData)
    ''' <summary>
    ''' Holds Nothing until a Task is assigned, so code that awaits it or checks it must allow for
    ''' Nothing.
    ''' </summary>
    Private _cacheOrderDetailsAsyncTask As Task

#End Region

    Private _lastModified As String

#Region "Before Form Load"

    ''' <summary>
    ''' Nullable, so Nothing means no stock-control mode is held yet; code must check HasValue
    ''' before reading Value.
    ''' </summary>
    Private _stockControlMode As IXTETOR.Config.Products.StockControlModes?

#End Region

    Private _FormCreateReason As Globals.FormCreateReasons

    ''' <summary>
    ''' Like every Boolean field, it starts as False.
    ''' </summary>
    Private _suspendStatusComboBox As Boolean

    Private _paymentsReceived As List(Of IXTETOR.Payments.PaymentsReceivedListView)

#Region "Order Details Grid"

    Private _orderElementsStatuses As List(Of IXTETOR.Orders.OrderDetails.StatusData)

    Private _taxList As List(Of IXTETOR.db.TaxRate)


    Private _useTradeMargins As Boolean

#End Region

    ''' <summary>
    ''' A DataRowView refers to its row through a view, so reading it gives that row's current
    ''' values, not a snapshot. It is Nothing until set.
    ''' </summary>
    Private _rowToUpdate As DataRowView


    Private _userSettings As Pelviria.User.IUserSettings

    Private Const DROP_DOWN_ITEM_HEIGHT As Integer = 22
    ''' <summary>
    ''' Untyped ArrayList, so each item comes back as Object and must be cast to its real type.
    ''' </summary>
    Private _deletedAllocations As ArrayList
    Private _orderCustomer As IXTETOR.db.Customer

    ''' <summary>
    ''' Starts at 0 until assigned, and the name and email fields below start as Nothing, so code
    ''' reading them before they are set must allow for those values.
    ''' </summary>
    Private _customerId As Integer
    Private _customerFullName As String
    Private _customerEmail As String

    ''' <summary>
    ''' Like _customerId, this Integer starts at 0 until assigned.
    ''' </summary>
    Private _RaiseNewOrderCustomerNo As Integer

End Class
