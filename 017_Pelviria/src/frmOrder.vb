' Declares the state of an order-editing Windows Forms window as one part of the partial class
' frmOrder, with no methods in this part. The fields fall into groups: a PelviriaEntities instance
' and the Order entity, lists of statuses, order types, payment terms and tax rates, DataTables
' for order lines and job hours, many Boolean flags, and WithEvents controls for the schedule,
' hours and assignments tabs and a toolstrip. Every part of a partial class compiles into one
' type, so code in the other frmOrder files reads and writes these same fields.
Imports IXTETOR.OrderModel
Imports IXTETOR.HappyPaths
Imports IXTETOR.OrderModel.Utilities
Imports Pelviria.Pro.WPF.ViewModels.Orders.OrderDetailsProducts

Imports IXTETOR.OrderModel.Stock.Allocations
Imports IXTETOR.HappyPaths.frmOrderHappyPath
Imports IXTETOR.Payments
Imports IXTETOR.OrderModel.StateMonitor
Imports IXTETOR.OrderModel.Extensions
Imports Pelviria.DataAccess.Repositories
Imports Pelviria.DataGridViews
Imports IXTETOR
Imports System.Data.Entity

Partial Public Class frmOrder
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The field's type comes from a WPF view-model namespace, but it is held here as a plain field
    ''' of a class that inherits from the Windows Forms Form.
    ''' </summary>
    Private ProductsViewModel As Pelviria.Pro.WPF.ViewModels.Orders.OrderDetailsProductsViewModel



    ''' <summary>
    ''' Decimal keeps base-10 fractions exact, so a money total such as 0.10 plus 0.20 sums to
    ''' exactly 0.30.
    ''' </summary>
    Private TotalIncVat As Decimal

    Private JobHoursUsersList As List(Of IXTETOR.db.User)
    Private JobHours As List(Of IXTETOR.db.JobHours)
    Private dtJobHours As DataTable


    ''' <summary>
    ''' DataTable is a reference type. If this field is given the same instance as dtJobHours
    ''' instead of a copy made with DataTable.Copy, an edit made through one field also appears
    ''' through the other.
    ''' </summary>
    Private _OriginalJobHours As DataTable


    ''' <summary>
    ''' Like every reference-type field here, this holds Nothing until some code assigns it.
    ''' </summary>
    Private OrderContext As IXTETOR.db.PelviriaEntities
    Private Order As IXTETOR.db.Order

    ''' <summary>
    ''' Boolean fields start as False when the form is constructed.
    ''' </summary>
    Private OrderHasChanges As Boolean

    ''' <summary>
    ''' This is a separate field from _OriginalComments declared below. Setting one leaves the other
    ''' unchanged.
    ''' </summary>
    Private OriginalComments As String
    ''' <summary>
    ''' This is distinct from _OriginalCustomerNo and _CustomerId. Each field is its own storage.
    ''' </summary>
    Private OriginalCustomerId As Integer

    Private OrderDetails As List(Of IXTETOR.Orders.OrderDetails.OrderDetailRow)


    Private dtOrderDetails As DataTable
    ''' <summary>
    ''' As with the job-hours pair, this only stays separate from dtOrderDetails if it is given a
    ''' copy of the table rather than the same instance.
    ''' </summary>
    Private _OriginalOrderDetails As DataTable
    Private CurrencyString As String


    Private DocumentManagementEnabled As Boolean

    'This stores the reference to the tasks form
    Private TasksForm As frmTasks
    Private TaskSchedulerEnabled As Boolean

    'This is the order statuses as loaded from the database for sales level statuses...
    Private OrderStatuses As List(Of IXTETOR.Orders.Statuses.StatusData)

    Private OrderTypes As List(Of IXTETOR.db.OrderType)

    Private PaymentTerms As List(Of IXTETOR.db.PaymentTerm)

    Private OrderCustomer As IXTETOR.db.Customer

    Private TaxRates As List(Of IXTETOR.db.TaxRate)


    Private _Text As String


    Private _OriginalComments As String
    Private _CustomerNo As Integer
    Private _OriginalCustomerNo As Integer

    Private _OriginalPaymentTerms As Integer


    Private _AllocationsChanged As Boolean
    Private _SuspendValidation As Boolean

    ''' <summary>
    ''' ArrayList stores items as Object, so every item read back from it needs a cast to its real
    ''' type.
    ''' </summary>
    Private _DeletedAllocations As ArrayList
    Private _StockLevelChanges As ArrayList

    ''' <summary>
    ''' Declared As Object, this can hold any value, including Nothing or DBNull.Value, so a reader
    ''' must check the type before converting it.
    ''' </summary>
    Private _InvoicedValue As Object
    Private _DatePaidValue As Object

    Private Columns As List(Of IXTETOR.Config.ListViews.ListViewColumnData)
    ''' <summary>
    ''' The Task stays Nothing until one is assigned. Code that waits on it or checks its status
    ''' must allow for Nothing first.
    ''' </summary>
    Private CacheOrderDetailsAsyncTask As System.Threading.Tasks.Task
    Private OriginalAmountPaid As Decimal
    Private OriginalOrderTotal As Decimal
    Private HasOrderTotalChangedAfterFullPaymentTaken As Boolean

    Private _NewItemDraggedToOrder As Boolean

    Private _UserIsNotVATRegdButOrderItemsHaveVAT As Boolean

    Private _VATWarningpromptAlreadyGiven As Boolean
    ''' <summary>
    ''' An Integer counter that starts at zero.
    ''' </summary>
    Private CharsLeftWarningCounter As Integer

    Private _OriginalOrderStatus As Integer

    Private _OriginalElementStatus As String
    Private _OriginalPaidStatus As Boolean

    Private _OrderNo As Integer

    Private _CustomerId As Integer
    Private _CustomerFullName As String
    Private _CustomerEmail As String

    Private _OptConComments As String

    Private _LastModified As String

    Private _Initialised As Boolean

    Private _OriginalOrderType As Integer


    Private _Reason As Globals.FormCreateReasons
    Private _QuestionCloseAction As Boolean

    Private _AssignedUsersChanged As Boolean

    Private _InternalNotesChanged As Boolean
    Private _InternalNotes As String

    Private _OrderTypeLast As Boolean

    Private _SelectAllChecked As Boolean

    Private _OriginalJobAssignments As ArrayList

    ''' <summary>
    ''' Being Nullable, HasValue stays False until a mode is assigned. That unset state is different
    ''' from any enum value, zero included.
    ''' </summary>
    Private StockControlMode As IXTETOR.Config.Products.StockControlModes?

    Private RegionCurrencyTaxName As String

    Private IsOrderComplete As Boolean
    Private IsOrderInvoiced As Boolean


    ''' <summary>
    ''' With WithEvents, methods can attach to this control's events through Handles clauses.
    ''' Assigning a different control to the field moves those handlers onto the new instance.
    ''' </summary>
    Friend WithEvents Label14 As Label
    Private _RaiseNewOrderCustomerNo As Integer

    Private components As System.ComponentModel.IContainer
    Friend WithEvents tpSchedule As System.Windows.Forms.TabPage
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
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGridView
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
    ''' <summary>
    ''' Holds Nothing until a list is assigned. It is not an empty list by default.
    ''' </summary>
    Private _PaymentsReceived As List(Of IXTETOR.Payments.PaymentsReceivedListView)
    Private _IsDiscountsVisible As Boolean
    Private OrderElementsStatuses As List(Of IXTETOR.Orders.OrderDetails.StatusData)
    Private IsVatRegistered As Boolean
    Private TaxList As List(Of IXTETOR.db.TaxRate)
    Private DefaultTaxCode As Integer
    Private _QtyOnFocus As Integer
    Private _DisableDataGridChangeEvents As Boolean
    Private _NoteEditing As Boolean
    ''' <summary>
    ''' This flag and the four after it each start False when the form is constructed.
    ''' </summary>
    Private ScheduleTabInitialised As Boolean
    Private JobAssignmentsTabInitialised As Boolean
    Private PaymentTabInitialised As Boolean
    Private DMSTabInitialised As Boolean
    Private JobHoursInitalised As Boolean

End Class
